/*
 * Runs two pre-conversion checks over the tables on GarroLor.JobData, and each reports to the user
 * in a modal window. CheckJobNames collects names from the axis name lists and the section tables,
 * and shows them in a message box if any exist. ConfirmConversion logs wall and slab rows, as
 * AppState.Settings allows, and shows the log in FrmLog. Their results point opposite ways: true
 * from CheckJobNames means something was reported, while true from ConfirmConversion means nothing
 * was.
 */
namespace App.Conversion
{
    using System.Collections.Generic;
    using System.Linq;
    using System.Windows.Forms;
    using DalraVik;
using DiffCommon;


    internal partial class FoundationBuilder
    {
        /// <summary>
        /// Returns true only after showing the message; if no non-empty name was collected, it
        /// returns false without a dialog.
        /// </summary>
        internal static bool CheckJobNames()
        {
            List<string> errList = new List<string>();

            // Axis names are added without Distinct, so a name repeated within one list appears
            // repeatedly in the message.
            errList.AddRange(GarroLor.JobData.JikuName.Xname.Remove0().Where(a => a != "").ToList());

            errList.AddRange(GarroLor.JobData.JikuName.Yname.Remove0().Where(a => a != "").ToList());

            errList.AddRange(GarroLor.JobData.JikuName.Zname.Remove0().Where(a => a != "").ToList());

            // Distinct works per table only, so a 属性名 used in both CCCSTA and FCCSTA is listed
            // once for each table.
            errList.AddRange(GarroLor.JobData.CCCSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ



            errList.AddRange(GarroLor.JobData.FCCSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ



            errList.AddRange(GarroLor.JobData.PPPSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ


            errList.AddRange(GarroLor.JobData.GGGSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ


            errList.AddRange(GarroLor.JobData.CGGSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ


            errList.AddRange(GarroLor.JobData.FGGSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ


            errList.AddRange(GarroLor.JobData.CFGSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ


            errList.AddRange(GarroLor.JobData.BBBSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ


            errList.AddRange(GarroLor.JobData.CBBSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ


            errList.AddRange(GarroLor.JobData.FBBSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ


            errList.AddRange(GarroLor.JobData.CFBSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ

            // BRACSTA contributes its 階名 values instead of 属性名.
            errList.AddRange(GarroLor.JobData.BRACSTA.Remove0().Select(a => a.階名).Distinct().Where(a => a != "").ToList()); //フィルタ

            errList.AddRange(GarroLor.JobData.WWWSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ



            errList.AddRange(GarroLor.JobData.OWWSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ


            errList.AddRange(GarroLor.JobData.SSSSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ

            errList.AddRange(GarroLor.JobData.FFFSTA.Remove0().Select(a => a.属性名).Distinct().Where(a => a != "").ToList()); //フィルタ


            if (errList.Any())
            {
                // The names are joined with the Fragment3892Len2 separator and appended after the
                // LookupText266 heading.
                MessageBox.Show(StringTable.LookupText266() + errList.ConcatWith(StringTable.Fragment3892Len2()), DalraVik.ClsMain.SystemName, MessageBoxButtons.OK, MessageBoxIcon.Stop);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Returns false once logged entries have been shown, and true when nothing was logged,
        /// including when both IncludeWall and IncludeSlab are off.
        /// </summary>
        internal static bool ConfirmConversion(DalraVik.EnumTransType transType)
        {
            // A fresh list is assigned first so that entries from an earlier run cannot make this
            // check fail.
            LogBuilder.entries = new List<LogBuilder.LogEntry>();

            if (AppState.Settings.IncludeWall)
            {
                // Only rows passing the DelegateCache predicate reach the logging delegate; OWWSTA
                // uses its own pair of delegates.
                GarroLor.JobData.WWWSTA.Remove0().Where(DelegateCache.Instance.IsAtuUnset).ToList().ForEach(DelegateCache.Instance.LogWwwAtu);
                GarroLor.JobData.OWWSTA.Remove0().Where(DelegateCache.Instance.IsAtuUnsetAlt).ToList().ForEach(DelegateCache.Instance.LogWwwAtuAlt);
            }

            if (AppState.Settings.IncludeSlab == true)
            {
                GarroLor.JobData.SSSSTA.Remove0().Where(DelegateCache.Instance.IsAtuUnsetSss).ToList().ForEach(DelegateCache.Instance.LogSssAtu);
            }

            // ShowDialog blocks until the log window closes, and the using block then disposes the
            // form.
            if (LogBuilder.entries.Any())
            {
                using (var form = new FrmLog(EnumLog.初期変換_変換前確認_断面, transType))
                {
                    form.ShowDialog();
                }
                return false;
            }
            return true;
        }
    }
}
