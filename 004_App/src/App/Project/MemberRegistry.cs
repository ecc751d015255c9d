/*
 * Holds shared, static lists of member records, member changes and member summaries, plus the
 * types that fill them. A MemberRecord keeps a member's type code, state flags and ParamValue
 * list, and splits that list by parameter type. A MemberChange pairs an index into
 * ModelViewer.Members with one into ModelViewer.DiffMembers (-1 when a side is absent), together
 * with change flags and parameters. Each ParamValue compares its Value against its Args with
 * tolerances chosen by the value's runtime shape. ReportBuilder writes a text header of report
 * options.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows.Forms;

using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using Autodesk.Revit.UI;

using Microsoft.VisualBasic.CompilerServices;

using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using Application = Autodesk.Revit.ApplicationServices.Application;
using Document = Autodesk.Revit.DB.Document;
using Line = Autodesk.Revit.DB.Line;
using Element = Autodesk.Revit.DB.Element;

using Path = System.IO.Path;
using Rectangle = System.Drawing.Rectangle;
using App.Conversion;
using App.Project;
using GeometryFuncs;
using DiffCommon;
using static System.Windows.Forms.VisualStyles.VisualStyleElement.TrackBar;
using static Autodesk.Revit.DB.SpecTypeId;
using System.Linq;
using GeometryObject = Autodesk.Revit.DB.GeometryObject;

namespace App.Project
{
    class MemberRegistry
    {
        /// <summary>
        /// Static and shared by every caller, so all code that reads or writes these lists sees the
        /// same contents.
        /// </summary>
        internal static List<MemberRegistry.MemberSummary> Summaries;
        internal static List<MemberRegistry.MemberRecord> Records;
        internal static List<MemberRegistry.MemberChange> Changes;

        /// <summary>
        /// One member's identity and parameters; the constructor sets every field except ExtraInfo,
        /// which stays null until assigned.
        /// </summary>
        internal class MemberRecord
        {
            public MemberRecord(DiffCommon.EnumBuzaiType buzaiType, string codePrefix, string codeSuffix, DiffCommon.EnumState state, bool isFlagged, bool isFixed, bool isLinked, List<MemberRegistry.ParamValue> parameters)
            {
                BuzaiType = buzaiType;
                CodePrefix = codePrefix;
                CodeSuffix = codeSuffix;
                State = state;
                IsFlagged = isFlagged;
                IsFixed = isFixed;
                IsLinked = isLinked;
                Parameters = parameters;
            }
            /// <summary>
            /// Builds a new filtered list on each read, so adding to the result does not change
            /// Parameters.
            /// </summary>
            public List<MemberRegistry.ParamValue> SizeParams
            {
                get
                {
                    return this.Parameters.Where((MemberRegistry.ParamValue p) => p.ParamType == DiffCommon.EnumParamType.断面寸法).ToList<MemberRegistry.ParamValue>();
                }
            }
            public List<MemberRegistry.ParamValue> RebarParams
            {
                get
                {
                    return this.Parameters.Where((MemberRegistry.ParamValue p) => p.ParamType == DiffCommon.EnumParamType.配筋情報).ToList<MemberRegistry.ParamValue>();
                }
            }
            public List<MemberRegistry.ParamValue> SteelParams
            {
                get
                {
                    return this.Parameters.Where((MemberRegistry.ParamValue p) => p.ParamType == DiffCommon.EnumParamType.鉄骨強度).ToList<MemberRegistry.ParamValue>();
                }
            }
            /// <summary>
            /// Joins the two code parts with no separator, e.g. prefix "C" and suffix "12" give
            /// "C12".
            /// </summary>
            public string TypeName
            {
                get
                {
                    return this.CodePrefix + this.CodeSuffix;
                }
            }
            internal DiffCommon.EnumBuzaiType BuzaiType;
            internal string CodePrefix;
            internal string CodeSuffix;
            internal DiffCommon.EnumState State;
            internal bool IsFlagged;
            internal bool IsFixed;
            internal bool IsLinked;
            internal List<MemberRegistry.ParamValue> Parameters;
            internal FoundationBuilder.RebarRecord ExtraInfo;
        }

        /// <summary>
        /// Links a member at memberIndex in ModelViewer.Members and at diffMemberIndex in
        /// ModelViewer.DiffMembers, where -1 on either side means no member there.
        /// </summary>
        internal class MemberChange
        {
            public MemberChange(int memberIndex, int diffMemberIndex, DiffCommon.EnumBuzaiType buzaiType, string codePrefix, string codeSuffix, DiffCommon.EnumState state, bool isNameChanged, bool isSizeChanged, bool isParamChanged, bool isAdded, bool isRebarChanged, bool isSteelChanged, bool isStateChanged, bool isFlagChanged, bool isDeleted, List<MemberRegistry.ParamValue> parameters, List<Element> elements = null)
            {
                this.memberIndex = memberIndex;
                this.diffMemberIndex = diffMemberIndex;
                BuzaiType = buzaiType;
                CodePrefix = codePrefix;
                CodeSuffix = codeSuffix;
                State = state;
                IsNameChanged = isNameChanged;
                IsSizeChanged = isSizeChanged;
                IsParamChanged = isParamChanged;
                IsAdded = isAdded;
                IsRebarChanged = isRebarChanged;
                IsSteelChanged = isSteelChanged;
                IsStateChanged = isStateChanged;
                IsFlagChanged = isFlagChanged;
                IsDeleted = isDeleted;
                // Null lists become empty ones, so callers can enumerate Elements and Params
                // without null checks.
                Elements = elements ?? new List<Element>();
                Params = parameters ?? new List<MemberRegistry.ParamValue>();
            }

            /// <summary>
            /// Hidden parameters are skipped, and an empty or all-hidden list counts as equal.
            /// </summary>
            public bool AllParamsEqual()
            {
                return !this.Params
                    .Where((MemberRegistry.ParamValue p) => !p.IsHidden)
                    .Any((MemberRegistry.ParamValue p) => !p.ValuesEqual);
            }

            /// <summary>
            /// Returns true when no visible parameter of the given type has unequal values, which
            /// includes the case where no parameter of that type exists at all.
            /// </summary>
            public bool LacksParamType(DiffCommon.EnumParamType paramType)
            {
                return !this.Params
                    .Where((MemberRegistry.ParamValue p) => p.ParamType == paramType && !p.IsHidden)
                    .Any((MemberRegistry.ParamValue p) => !p.ValuesEqual);
            }

            /// <summary>
            /// Clears highlights first, then flags whichever sides are present. Any exception, such
            /// as an index past the end of either list, is caught and ignored, so the method never
            /// throws.
            /// </summary>
            public void MarkInTargets()
            {
                ModelViewer.ResetMemberHighlights();
                try
                {
                    if (this.memberIndex != -1)
                    {
                        ModelViewer.Members[this.memberIndex].IsHighlighted = true;
                    }
                    if (this.diffMemberIndex != -1)
                    {
                        ModelViewer.DiffMembers[this.diffMemberIndex].IsHighlighted = true;
                    }
                }
                catch
                {
                }
            }

            /// <summary>
            /// With index -1 this returns true for a side that has no member, because absent sides
            /// store -1.
            /// </summary>
            public bool IsIndexOf(int index, bool inMembers)
            {
                return index == (inMembers ? this.memberIndex : this.diffMemberIndex);
            }

            /// <summary>
            /// IsAdded is left out, so a change that is only an addition reads as false here.
            /// </summary>
            public bool IsChange
            {
                get
                {
                    return this.IsNameChanged || this.IsSizeChanged || this.IsParamChanged || this.IsRebarChanged || this.IsSteelChanged || this.IsStateChanged || this.IsFlagChanged || this.IsDeleted;
                }
            }

            /// <summary>
            /// Returns the ModelViewer.Members entry, or null when this change has no member on
            /// that side.
            /// </summary>
            public ModelViewer.StructMember BuzaiSb
            {
                get
                {
                    if (this.memberIndex != -1)
                    {
                        return ModelViewer.Members[this.memberIndex];
                    }
                    return null;
                }
            }

            /// <summary>
            /// Returns the ModelViewer.DiffMembers entry, or null when this change has no member on
            /// that side.
            /// </summary>
            public ModelViewer.StructMember BuzaiRvtAc
            {
                get
                {
                    if (this.diffMemberIndex != -1)
                    {
                        return ModelViewer.DiffMembers[this.diffMemberIndex];
                    }
                    return null;
                }
            }

            private int memberIndex;
            private int diffMemberIndex;
            public DiffCommon.EnumBuzaiType BuzaiType;
            public string CodePrefix;
            public string CodeSuffix;
            public DiffCommon.EnumState State;
            public bool IsNameChanged;
            public bool IsSizeChanged;
            public bool IsParamChanged;
            public bool IsAdded;
            public bool IsRebarChanged;
            public bool IsSteelChanged;
            public bool IsStateChanged;
            public bool IsFlagChanged;
            public bool IsDeleted;
            public List<MemberRegistry.ParamValue> Params;
            public List<Element> Elements;
        }

        /// <summary>
        /// A named parameter whose Value is compared against the values in Args by ValuesEqual.
        /// </summary>
        internal class ParamValue
        {
            internal ParamValue(string name, object[] args, object value, DiffCommon.EnumParamType paramType, bool isHidden = false, DiffCommon.EnumParamKind kind = DiffCommon.EnumParamKind.no)
            {
                this.ParamType = paramType;
                this.Kind = kind;
                this.Name = name;
                this.Args = args;
                // Only a boxed double is rounded to 10 decimal places, which removes float noise:
                // 0.1 + 0.2 = 0.30000000000000004 is stored as 0.3. Other types are stored
                // unchanged.
                if (value != null && value.GetType() == typeof(double))
                {
                    double number = (double)value;
                    double rounded = Math.Round(number, 10);
                    if (number != rounded)
                    {
                        value = rounded;
                    }
                }
                this.Value = value;
                this.IsHidden = isHidden;

                // When AppState.IsAzs is set and the name matches this table entry, a single
                // string argument that contains the value, ignoring case, replaces it. For
                // example, argument "ABC-1" with value "abc" stores "ABC-1", so the fallback
                // Equals check in ValuesEqual then succeeds.
                if (AppState.IsAzs && name == StringTable.Fragment19228Len16())
                {
                    if (this.Args is not null && Args.Length == 1 && this.Args[0] is not null && this.Value is not null && this.Args[0].GetType() == typeof(string) && this.Value.GetType() == typeof(string))
                    {
                        string argText = (string)this.Args[0];
                        string valueText = (string)this.Value;
                        if (argText.ToUpper().Contains(valueText.ToUpper())) { this.Value = argText; }
                    }
                }
                else if (name == StringTable.Fragment4054Len8() &&
                      this.Args is not null && Args.Length == 1 && this.Args[0] is not null && this.Value is not null && this.Args[0].GetType() == typeof(string) && this.Value.GetType() == typeof(string))
                {
                    string argText = (string)this.Args[0];
                    string valueText = (string)this.Value;
                    if (argText.ToUpper() == valueText.ToUpper()) { this.Value = argText; }
                }
            }

            /// <summary>
            /// Picks a comparison by Value's runtime type. A null Value or null Args always counts
            /// as unequal.
            /// </summary>
            public bool ValuesEqual
            {
                get
                {
                    // This looser tolerance is used only for the point-list comparisons below. For
                    // example, a setting of 0.5 gives 0.51, while the single-vector and double
                    // cases use a fixed 0.1.
                    double tolerance = AppState.Settings.Tolerance + 0.01;
                    if (this.Value == null)
                    {
                        return false;
                    }
                    if (this.Args == null)
                    {
                        return false;
                    }
                    // Each argument must also be a Vector3D near Value within 0.1. An empty Args
                    // array leaves the loop without a mismatch and returns true.
                    if (this.Value.GetType() == typeof(DiffCommon.Vector3D))
                    {
                        foreach (object obj in this.Args)
                        {
                            if (obj.GetType() != typeof(DiffCommon.Vector3D))
                            {
                                return false;
                            }
                            DiffCommon.Vector3D xyz = (DiffCommon.Vector3D)this.Value;
                            DiffCommon.Vector3D xyz2 = (DiffCommon.Vector3D)obj;
                            if (!xyz.IsNear(xyz2, 0.1))
                            {
                                return false;
                            }
                        }
                    }
                    else if (this.Value.GetType() == typeof(double) && this.Args.Length == 1 && this.Args[0].GetType() == typeof(double))
                    {
                        double valueNumber = (double)this.Value;
                        double argNumber = (double)this.Args[0];
                        return Math.Abs(valueNumber - argNumber) < 0.1;
                    }
                    else if (this.Value.GetType() == typeof(List<DiffCommon.Vector3D>) && this.Args.Length == 1 && this.Args[0].GetType() == typeof(List<DiffCommon.Vector3D>))
                    {
                        DiffCommon.Vector3D[] array = (Value as List<DiffCommon.Vector3D>).ToArray();
                        DiffCommon.Vector3D[] array2 = (Args[0] as List<DiffCommon.Vector3D>).ToArray();
                        // Three or more points are compared as polygons, exactly two go to the
                        // list overload of PointsMatch, and fewer than two go to the array
                        // overload.
                        if (array.Length >= 3)
                        {
                            return LevelComparer.PolygonsMatch(array.ToList(), array2.ToList(), tolerance);
                        }
                        else if (array.Length == 2)
                        {
                            return LevelComparer.PointsMatch(array.ToList(), array2.ToList(), tolerance);
                        }
                        return LevelComparer.PointsMatch(array, array2, tolerance);
                    }
                    else if (this.Value.GetType() == typeof(DiffCommon.Vector3D[]) && this.Args.Length == 1 && this.Args[0].GetType() == typeof(DiffCommon.Vector3D[]))
                    {
                        var handan1 = (this.Value as DiffCommon.Vector3D[]).ToArray();
                        var handan2 = (this.Args[0] as DiffCommon.Vector3D[]).ToArray();
                        // For two-point arrays the endpoints may match in either order, so A to B
                        // equals B to A within 0.1.
                        if (handan1.Length == 2 && handan2.Length == 2)
                        {
                            double hankei = 0.1;
                            return handan1[0].IsNear(handan2[0], hankei) && handan1[1].IsNear(handan2[1], hankei) ||
                                    handan1[0].IsNear(handan2[1], hankei) && handan1[1].IsNear(handan2[0], hankei);
                        }
                        return LevelComparer.PointsMatch(handan1, handan2, 0.1);
                    }
                    else if (this.Value.GetType() == typeof(List<DiffCommon.Vector3D[]>) && this.Args.Length == 1 && this.Args[0].GetType() == typeof(List<DiffCommon.Vector3D[]>))
                    {
                        var t1 = (Value as List<DiffCommon.Vector3D[]>).ToArray();
                        var t2 = (Args[0] as List<DiffCommon.Vector3D[]>).ToArray();
                        // Lists of different lengths never match. Otherwise pairs are compared by
                        // position, and only the first two points of each inner array are used, so
                        // every inner array must hold at least two points.
                        if (t1.Length != t2.Length) { return false; }

                        for (int i = 0; i < t1.Length; i++)
                        {
                            DiffCommon.Vector3D[] t3 = new[] { t1[i][0], t1[i][1] };
                            DiffCommon.Vector3D[] t4 = new[] { t2[i][0], t2[i][1] };
                            if (!LevelComparer.PointsMatch(t3, t4, tolerance)) { return false; }
                        }
                        return true;
                    }
                    else if (this.Value.GetType() == typeof(List<XYZ>) && this.Args.Length == 1 && this.Args[0].GetType() == typeof(List<XYZ>))
                    {
                        // Revit XYZ points are converted to Vector3D so they can share the same
                        // point comparison and tolerance.
                        var t1 = (Value as List<XYZ>).Select(p => GeometryFuncs.GeometryUtils.ToVector3D(p)).ToArray();
                        var t2 = (Args[0] as List<XYZ>).Select(p => GeometryFuncs.GeometryUtils.ToVector3D(p)).ToArray();
                        return LevelComparer.PointsMatch(t1, t2, tolerance);
                    }
                    else if (this.Value.GetType() == typeof(double) && this.Args.GetType() == typeof(List<double>))
                    {
                    }
                    else
                    {
                        // For any other type, Value must equal every argument under its own
                        // Equals. An empty Args array returns true.
                        foreach (object obj2 in this.Args)
                        {
                            if (!this.Value.Equals(obj2))
                            {
                                return false;
                            }
                        }
                    }
                    return true;
                }
            }

            public object ValueOutput
            {
                get
                {
                    return this.Value;
                }
            }

            /// <summary>
            /// True for exactly the three parameter types that SizeParams, RebarParams and
            /// SteelParams split out.
            /// </summary>
            public bool IsSecParam
            {
                get
                {
                    return this.ParamType == DiffCommon.EnumParamType.断面寸法 || this.ParamType == DiffCommon.EnumParamType.配筋情報 || this.ParamType == DiffCommon.EnumParamType.鉄骨強度;
                }
            }
            public DiffCommon.EnumParamKind Kind;
            public DiffCommon.EnumParamType ParamType;
            public string Name;
            public object[] Args;
            public object Value;
            public bool IsHidden;
        }

        /// <summary>
        /// Writes a text header that records the report options.
        /// </summary>
        internal class ReportBuilder
        {
            internal ReportBuilder()
            {
                // Names, flags and details are on by default, and Smz is off.
                this.IncludeNames = true;
                this.IncludeFlags = true;
                this.IncludeDetails = true;
                this.IncludeSmz = false;
            }
            /// <summary>
            /// Writes a fixed title line, the format version (currently 1), and one line per option
            /// showing the label followed by True or False. The Smz line appears only when
            /// LicenseManager.HasSmzFeature is set. A blank line at the end separates the header
            /// from what follows.
            /// </summary>
            public string BuildReport()
            {
                StringBuilder stringBuilder = new StringBuilder();
                stringBuilder.AppendLine(StringTable.Fragment17314Len20());
                stringBuilder.AppendLine($"{StringTable.VersionLabel()}{FormatVersion}");
                stringBuilder.AppendLine($"{StringTable.Fragment23398Len10()}{this.IncludeNames}");
                stringBuilder.AppendLine($"{StringTable.Fragment23332Len28()}{this.IncludeFlags}");
                stringBuilder.AppendLine($"{StringTable.Fragment23120Len8()}{this.IncludeDetails}");
                if (LicenseManager.HasSmzFeature)
                {
                    stringBuilder.AppendLine($"{StringTable.Fragment23054Len8()}{this.IncludeSmz}");
                }
                stringBuilder.AppendLine();
                return stringBuilder.ToString();
            }

            private const int FormatVersion = 1;

            public bool IncludeNames;
            public bool IncludeFlags;
            public bool IncludeDetails;
            public bool IncludeSmz;
        }

        /// <summary>
        /// A keyed entry with an amount, a weight, a label and an enabled flag. The parameterless
        /// constructor leaves every field at its default, with IsEnabled false.
        /// </summary>
        internal class MemberSummary
        {
            public MemberSummary()
            {
                this.IsEnabled = false;
            }

            public MemberSummary(string key, double amount, bool isEnabled, string label, double weight)
            {
                Key = key;
                Amount = amount;
                IsEnabled = isEnabled;
                Label = label;
                Weight = weight;
            }

            public string Key;

            public double Amount;

            public bool IsEnabled;

            public string Label;

            public double Weight;
        }
    }
}
