/*
 * Builds the column list of the exported STB model from grouped Revit member records, and supplies
 * helpers that read section sizes, count bar totals, copy column settings and format parameter
 * text. ImportColumns keeps only groups whose first member has at least two points. For each group
 * it merges all members' parameters into one list and takes the GUID, base points and node indices
 * from the first member. It then appends a column whose id comes from the shared nextMemberId
 * counter, advancing the counter each time. Progress is reported per group, and any exception ends
 * the loop, logs an error and returns false.
 */
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using DalraVik;

namespace App.Conversion
{
    internal partial class StbExporter
    {
        /// <summary>
        /// For RC角柱, four separately named parameters give the four sizes; any other family reads
        /// one parameter and copies it into all four. A parameter that is absent from the list
        /// falls back to 40.0.
        /// </summary>
        private void ReadRcSectionSizes(List<FoundationBuilder.ParamEntry> paramList, EnumFamily family, out double size1, out double size2, out double size3, out double size4)
        {
            if (family == EnumFamily.RC角柱)
            {
                // Each side falls back to 40.0 on its own, so a partly filled list mixes stored
                // values with defaults.
                size1 = (double)(paramList.Find((FoundationBuilder.ParamEntry entry) => entry.OriginalName == StringTable.Ԏ())?.ExportValue ?? 40.0);
                size2 = (double)(paramList.Find((FoundationBuilder.ParamEntry entry) => entry.OriginalName == StringTable.Ҍ())?.ExportValue ?? 40.0);
                size3 = (double)(paramList.Find((FoundationBuilder.ParamEntry entry) => entry.OriginalName == StringTable.Ԑ())?.ExportValue ?? 40.0);
                size4 = (double)(paramList.Find((FoundationBuilder.ParamEntry entry) => entry.OriginalName == StringTable.Җ())?.ExportValue ?? 40.0);
            }
            else
            {
                var size = (double)(paramList.Find((FoundationBuilder.ParamEntry entry) => entry.OriginalName == StringTable.Ԓ())?.ExportValue ?? 40.0);
                size1 = size;
                size2 = size;
                size3 = size;
                size4 = size;
            }
        }

        /// <summary>
        /// Sums a corner count, two side counts and two paired extras. Example: value1=4, value5=4,
        /// value3=2, others 0 gives corner 8, sideX 0 and sideY 2, doubled to 0 and 4, so the total
        /// is 12.
        /// </summary>
        private static int CalcRebarLength(int value1, int value2, int value3, int value4, int value5, int value6, int value7, int value8)
        {
            var corner = 0;
            var sideX = 0;
            var sideY = 0;
            // Without a positive value1 or value5 the base corners are skipped, and both sides
            // start at 0 before the adjustments below.
            if (value1 > 0 || value5 > 0)
            {
                corner = 4;
                sideX = value5 - 2;
                sideY = value1 - 2;
            }

            // A value3 of 2 or more adds four corners, takes two from sideX and adds value3-2 to
            // sideY. A value3 of 1 adds two corners and takes one from sideX, and its sideY term
            // is zero.
            if (value3 >= 2)
            {
                corner += 4;
                sideX -= 2;
                sideY += value3 - 2;
            }
            else if (value3 == 1)
            {
                corner += 2;
                sideX--;
                sideY += value3 - 1;
            }

            // Mirrors the value3 step with the roles of sideX and sideY swapped.
            if (value7 >= 2)
            {
                corner += 4;
                sideX += value7 - 2;
                sideY -= 2;
            }
            else if (value7 == 1)
            {
                corner += 2;
                sideX += value7 - 1;
                sideY--;
            }

            sideX *= 2;
            sideY *= 2;
            var extra = 0;
            // Each extra counts only when its leading value is positive. For example, value2=3 and
            // value4=1 give extraB (3+1)*2 = 8, while value4 alone adds nothing. extra stays 0.
            var extraA = value6 > 0 ? (value6 + value8) * 2 : 0;
            var extraB = value2 > 0 ? (value2 + value4) * 2 : 0;
            return corner + sideX + sideY + extra + extraA + extraB;
        }

        /// <summary>
        /// The three reserved parameters are never assigned, so they keep whatever values the
        /// caller passed in.
        /// </summary>
        private static void CopyColumnParams(ColumnParams source, ref string family, ref string grade, ref string steelGrade, ref string shape, ref int depth,
            ref int radius, ref int webThickness, ref int pitch, ref int width, ref int length, ref int flangeThickness, ref int count,
            ref int mainNum, ref string reservedText1, ref string reservedText2, ref int reservedCount, ref string material, ref string finish,
            ref int rows, ref int columns, ref double cover)
        {
            family = source.Family;
            grade = source.Grade;
            steelGrade = source.SteelGrade;
            shape = source.Shape;
            depth = source.Depth;
            radius = source.Radius;
            webThickness = source.WebThickness;
            pitch = source.Pitch;
            width = source.Width;
            length = source.Length;
            flangeThickness = source.FlangeThickness;
            count = source.Count;
            mainNum = source.MainNum;
            material = source.Material;
            finish = source.Finish;
            rows = source.Rows;
            columns = source.Columns;
            cover = source.Cover;
        }

        /// <summary>
        /// With no symbol name, a numeric value gets the Ө() prefix and other values are returned
        /// as their text. A missing entry gives empty text. With a symbol name, the symbol
        /// parameter's value supplies the prefix for numeric values.
        /// </summary>
        private static string ReadParamText(List<FoundationBuilder.ParamEntry> paramList, string valueName, string kigoName = "")
        {
            var lookup = new ParamLookup();
            lookup.keiValueText = valueName;
            lookup.keiKigoText = kigoName;
            // An empty kigoName, which is the default, selects the single-lookup path.
            if (lookup.keiKigoText == "")
            {
                object value = paramList.Find((FoundationBuilder.ParamEntry entry) => entry.OriginalName == lookup.keiValueText)?.ExportValue ?? "";
                if (value.GetType() == typeof(int) || value.GetType() == typeof(double))
                {
                    return StringTable.Ө() + value.ToStr();
                }

                return value.ToStr();
            }

            var kigoItem = paramList.Find((FoundationBuilder.ParamEntry entry) => entry.OriginalName == lookup.keiKigoText);
            var itemValue = paramList.Find((FoundationBuilder.ParamEntry entry) => entry.OriginalName == lookup.keiValueText);
            var str = itemValue?.ExportValue?.ToStr() ?? "";
            // Text values skip the symbol prefix. A missing value parameter or value gives
            // empty text.
            if (itemValue?.ExportValue == null || itemValue.ExportValue.GetType() == typeof(string))
            {
                return str;
            }

            if (kigoItem == null)
            {
                // The symbol parameter is absent, so the default prefix is used instead.
                return StringTable.Ө() + str;
            }

            // The symbol entry's ExportValue is cast to string and placed before the value text.
            return (string)kigoItem.ExportValue + str;
        }

        private bool ImportColumns(FrmProgressBar progress)
        {
            bool succeeded = true;
            var progressText = StringTable.ReadTextAt13266Length6();
            // Only groups whose first member has both end points are exported; with none, the
            // method returns true without touching the column list.
            List<RevitModelHelper.MemberRecord[]> groups = ModelSync.CurrentGroups.ColumnGroups.Where((members) => members[0].Points.Count >= 2).ToList();
            if (!groups.Any())
            {
                return succeeded;
            }

            try
            {
                int count = groups.Count;
                progress.progressBar.Maximum = count;
                // The column list is replaced here, so columns from any earlier run are dropped
                // once at least one group exists.
                StbData.StbModel.StbMembers.StbColumns = new List<STBclass14.StbModelClass.StbMembersClass.StbColumn>();
                foreach ((RevitModelHelper.MemberRecord[] members, int i) in groups.Select((members, i) => (members, i)))
                {
                    var group = new ColumnGroup();
                    group.Beams = members;
                    // The loop index is zero-based, so it is shifted to give a one-based count.
                    progress.AdvanceProgress(i + 1, FoundationBuilder.FormatCountText(progressText, i + 1, count), "", "");
                    var paramSet = new ColumnParamSet();
                    paramSet.insParamList = new List<FoundationBuilder.ParamEntry>();
                    // Parameters from every member feed the merged list that the joint and rotate
                    // lookups read, while the GUID and base points come from the first member
                    // only.
                    members.ToList().ForEach(paramSet.AddParams);
                    List<FoundationBuilder.ParamEntry> list = paramSet.insParamList;
                    // The first member's GUID is passed by ref, and AssignSharedGuid may replace
                    // it using the group's elements.
                    string guid = (string)members[0].Parameters.Find((FoundationBuilder.ParamEntry entry) => entry.OriginalName == StringTable.cdl()).Values[0];
                    AssignSharedGuid(ref guid, members.Select((member) => DelegateCache.Instance.GetElement(member)).ToList());
                    List<XYZ> basePoints =
                        (List<XYZ>)members[0].Parameters.Find((FoundationBuilder.ParamEntry entry) => entry.OriginalName == StringTable.bou()).Values[0];
                    // Exactly two stored base points set the bottom and top. Otherwise the
                    // member's own end points are used, which makes both offsets zero.
                    XYZ bottomPoint = ((basePoints.Count == 2) ? basePoints[0] : members[0].Points[0]);
                    XYZ topPoint = ((basePoints.Count == 2) ? basePoints[1] : members[0].Points[1]);
                    int bottomNodeId = members[0].Indices[0];
                    int topNodeId = members[0].Indices[1];
                    // Each offset is the member point minus its base point. For example, a member
                    // bottom at (0,0,100) over a base at (0,0,0) gives offset_bottom_Z 100.
                    XYZ bottomOffset = members[0].Points[0] - bottomPoint;
                    XYZ topOffset = members[0].Points[1] - topPoint;
                    // The joint distance is read only when the flag parameter equals 1, and is 0.0
                    // otherwise.
                    double jointBottom = GetIntParam(list, StringTable.Fragment7432Len10(), 0) == 1
                        ? GetDoubleParam(list, StringTable.Fragment9468Len8(), 0.0)
                        : 0.0;
                    // If no section matches, section is null and reading Serial throws, so the
                    // catch below handles it.
                    SectionInfo section = AllSections.Find(group.MatchesPlacementId);
                    // kind_structure picks one text for a single RC member. A single S member gets
                    // one of two texts depending on IsCFT_SClm. Groups with several members, or a
                    // single member of any other role, get a fourth text.
                    STBclass14.StbModelClass.StbMembersClass.StbColumn column =
                        new STBclass14.StbModelClass.StbMembersClass.StbColumn
                        {
                            id = nextMemberId,
                            guid = guid,
                            id_section = section.Serial,
                            name = members[0].Name,
                            idNode_bottom = bottomNodeId,
                            idNode_top = topNodeId,
                            offset_bottom_X = bottomOffset.X,
                            offset_bottom_Y = bottomOffset.Y,
                            offset_bottom_Z = bottomOffset.Z,
                            offset_top_X = topOffset.X,
                            offset_top_Y = topOffset.Y,
                            offset_top_Z = topOffset.Z,
                            kind_structure = (members.Length == 1 && members[0].Role == EnumKind.RC) ? StringTable.ReadTextAt1778Length4() :
                                (members.Length == 1 && members[0].Role == EnumKind.S) ? members[0].Family.IsCFT_SClm() ? StringTable.ReadTextAt5606Length6() : StringTable.ReadTextAt100Length2() : StringTable.ReadTextAt6208Length6(),
                            joint_bottom = jointBottom,
                            condition_bottom = "",
                            condition_top = "",
                            thickness_ex_start_X = 0,
                            thickness_ex_start_Y = 0,
                            thickness_ex_end_X = 0,
                            thickness_ex_end_Y = 0,
                            rotate = GetDoubleParam(list, StringTable.Ҝ(), 0.0)
                        };
                    // The counter advances only after a column is built, so the next exported
                    // member receives the following id.
                    nextMemberId++;
                    StbData.StbModel.StbMembers.StbColumns.Add(column);
                }
            }
            catch (System.Exception ex)
            {
                // One failure stops all remaining groups, but columns added before it stay in the
                // list.
                succeeded = false;
                LogBuilder.AddEntry(EnumLogType.エラー, FormatError(progressText, ex), "", "");
            }

            return succeeded;
        }
    }
}
