/*
 * Holds static lists of DetailBox records, one general list and one per member category, and runs
 * a detail pass over the job's detail array inside a Revit transaction while a progress window is
 * shown. ResetBoxes must run before CollectDetails, because the lists start as null and the pass
 * searches DetailBoxes. The pass commits the transaction when it finishes. On an exception it
 * shows the error, logs it, rolls the transaction back and returns false.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using static GarroLor.FileFormat;
using DalraVik;
using DiffCommon;

namespace App.Conversion
{
    class DetailCollector
    {
        /// <summary>
        /// These lists stay null until ResetBoxes runs, so calling Find on DetailBoxes before that
        /// throws NullReferenceException.
        /// </summary>
        internal static List<DetailBox> DetailBoxes = null;
        internal static List<DetailBox> BeamBoxes = null;
        internal static List<DetailBox> ColumnBoxes = null;
        internal static List<DetailBox> WallBoxes = null;
        internal static List<DetailBox> FloorBoxes = null;

        /// <summary>
        /// Each call replaces all five lists with new empty ones, so any boxes gathered earlier are
        /// dropped.
        /// </summary>
        internal static void ResetBoxes()
        {
            DetailBoxes = new List<DetailBox>();
            BeamBoxes = new List<DetailBox>();
            ColumnBoxes = new List<DetailBox>();
            WallBoxes = new List<DetailBox>();
            FloorBoxes = new List<DetailBox>();
        }

        /// <summary>
        /// SBIM JobDataの詳細情報を照合する
        /// </summary>
        internal static bool CollectDetails()
        {
            bool res = true;
            // When the detailed setting is off, no transaction or progress window is opened, and the call
            // reports success.
            if (!AppState.Settings.IsDetailed) return res;

            Autodesk.Revit.DB.Transaction transactionAnalysis
                = new Autodesk.Revit.DB.Transaction(RevitModelHelper.Document, StringTable.LookupText111());
            transactionAnalysis.Start();
            // max is the range given to the progress window; each AdvanceProgress call below
            // passes calcPhase, which is 1.
            int max = 10;
            using (DalraVik.FrmProgressBar f = new DalraVik.FrmProgressBar(StringTable.LookupText112(), "", max, "", ""))
            {
                f.Show();
                try
                {
                    int calcPhase = 1;
                    f.AdvanceProgress(calcPhase, StringTable.LookupText113(), "", "");
                    f.AdvanceProgress(calcPhase, StringTable.LookupText114(), "", "");
                    f.AdvanceProgress(calcPhase, StringTable.LookupText115(), "", "");

                    // Remove0 is applied to DetailArray first, and then only details whose BzType
                    // is 1 are visited.
                    foreach (var clmDetail in GarroLor.JobData.DetailArray.Remove0().Where(d => d.BzType == 1).ToList())
                    {
                        DetailBoxes.Find(box =>
                            box.StartX == clmDetail.StartX &&
                            box.StartY == clmDetail.StartY &&
                            box.StartZ == clmDetail.StartZ &&
                            box.EndX == clmDetail.EndX &&
                            box.EndY == clmDetail.EndY &&
                            box.EndZ == clmDetail.EndZ);
                    }

                    // Commit is reached only when every step above completes; an exception skips
                    // it, rolls the transaction back and sets res to false.
                    transactionAnalysis.Commit();
                }
                catch (Exception ex)
                {
                    res = false;
                    // The message starts with the progress label's text at the moment of failure,
                    // so it shows which phase was running.
                    ConfigFormHandler.ShowErrorMessage(f.labelMessage.Text + StringTable.LookupText116(), ex);
                    CommonHelpers.LogException(ex, "");
                    transactionAnalysis.RollBack();
                }
                // The window is closed on both the success and failure paths before the using
                // block disposes it.
                f.Close();
            }

            return res;
        }

        /// <summary>
        /// 詳細の識別情報
        /// </summary>
        internal class DetailBox
        {
            /// <summary>
            /// These integer corners are compared for exact equality when a box is looked up;
            /// StartPoint, EndPoint and ElementId take no part in that match.
            /// </summary>
            internal int StartX;
            internal int StartY;
            internal int StartZ;
            internal int EndX;
            internal int EndY;
            internal int EndZ;
            internal Autodesk.Revit.DB.XYZ StartPoint;
            internal Autodesk.Revit.DB.XYZ EndPoint;
            internal Autodesk.Revit.DB.ElementId ElementId;
        }
    }
}
