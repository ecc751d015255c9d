/*
 * Places structural columns into the Revit model and builds matching parameter lists for the same
 * columns without touching the model. PlaceColumnsWithProgress walks the frame members in up to
 * three passes: main columns, intermediate columns and footing columns, each pass gated by its own
 * setting. Each member goes to PlaceRcColumn or PlaceSteelColumn by its kind. These resolve
 * levels, the family type and offsets, create the instance, rotate it through RotateColumn, then
 * write parameters and material. BuildRcParams and BuildSteelParams repeat the same derivations
 * into ParamEntry lists, using MemberRegistry.Summaries for level names and elevations instead of
 * Revit levels.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using DalraVik;
using static GarroLor.FileFormat;
using GarroLor;
using App.Project;
using static App.Conversion.LogBuilder;
using DiffCommon;

namespace App.Conversion
{
    /// <summary>
    /// Revit内で柱の生成を行うクラス
    /// </summary>
    internal partial class FoundationBuilder
    {
        /// <summary>
        /// 指定レベルの順序インデックスを返す
        /// </summary>
        /// <param name="levelId"></param>
        /// <returns></returns>
        private static int FindLevelIndexById(ElementId levelId)
        {
            // Goes from a Revit level id to its name, then to that name's position in
            // MemberRegistry.Summaries. An unknown id gives the name "", so the result is -1
            // unless a summary has an empty key.
            string levelName = RevitModelHelper.Levels.Find(l => l.Id == levelId)?.Name ?? "";
            // Summaries is matched by Key only, so the index is the order of the level in that
            // list, not its Revit elevation order.
            int findIndex = MemberRegistry.Summaries.FindIndex(l => l.Key == levelName);
            return findIndex;
        }

        /// <summary>
        /// 指定したSIRBIMレベル名の順序インデックスを返す
        /// </summary>
        /// <param name="sirLevelName"></param>
        /// <returns></returns>
        private static int FindLevelIndexByName(string sirLevelName)
        {
            // Returns -1 when no summary has that key; callers that index Summaries with the
            // result then throw ArgumentOutOfRangeException.
            return MemberRegistry.Summaries.FindIndex(a => a.Key == sirLevelName);
        }

        /// <summary>
        /// 柱をRevitに作成する
        /// </summary>
        /// <param name="progress">進捗ダイアログ</param>
        /// <param name="createdElements">作成した基礎柱（キーは位置）</param>
        /// <returns></returns>
        #region WFバージョンVer.15

        private static bool PlaceColumnsWithProgress(FrmProgressBar progress, out Dictionary<string, Element> createdElements)
        {
            // Created before any setting is checked, so the out dictionary is empty, never null,
            // when footing columns are off. Only the footing pass adds to it.
            createdElements = new Dictionary<string, Element>();
            //①RC柱の成否
            if (AppState.Settings.IncludeColumn)
            {
                // Main pass: only members typed as columns, read by TypeIndex and SectionIndex
                // from the CCCSTA and CChai tables.
                List<FrameBuilder.FrameMember> members = FrameBuilder.Members.Where(x => x.MemberType == EnumBuzai.柱).ToList();
                int total = members.Count;
                // The bar maximum is reset at the start of each pass, so progress restarts at 1
                // for each column category.
                progress.progressBar.Maximum = total;
                // Select with the element index gives a zero-based index, shown as index + 1 so
                // the text reads "1 of total" to "total of total".
                foreach (var (x, index) in members.Select((x, t) => (x, t)))
                {
                    progress.AdvanceProgress(index + 1, FormatCountText(EnumBuzai.柱.ToText(false) + StringTable.LookupText283(), index + 1, total), "", "");
                    // The filter uses only the first end's grid cell, so a member is kept or
                    // dropped by its start position alone.
                    if (IsCellTupleAllowed(x.Ends[0].GridIndex, false))
                    {
                        //準備
                        CCCSTAxStructure column = GarroLor.JobData.CCCSTA[x.TypeIndex];
                        CCCHAIxStructure section = GarroLor.JobData.CChai[x.SectionIndex];
                        // RC and S are checked separately. A member of any other kind is counted
                        // in progress but nothing is placed for it.
                        if (x.Kind == EnumKind.RC)
                        {
                            (double, double, double, double, double) covers = (section.Kbr.U, section.Kbr.D, section.Kbr.R, section.Kbr.L, section.Kbr.M);
                            // Main RC columns take all five cover values from the section's Kbr
                            // data, in the order up, down, right, left, round.
                            PlaceRcColumn(x.Ends[0], x.Ends[1], section.AngleRC, x.Guid, covers, column, out var created, false, false);
                        }
                        if (x.Kind == EnumKind.S)
                        {
                            // The joint exists only when Flag is exactly 1. Any other value places
                            // the column with no joint even if Pos is set.
                            bool hasJoint = (section.Joint.Flag == 1);     //継手の有無
                            double jointPos = section.Joint.Pos;        //継手の位置
                            double steelAngle = JobLoader.GetAnglePattern(column, section, false);//鉄骨柱の角度
                            PlaceSteelColumn(x.Ends[0], x.Ends[1], steelAngle, section.GUID, hasJoint, jointPos, column, false, false);
                        }
                    }
                }
            }

            //②RC間柱の成否
            if (AppState.Settings.IncludeMidColumn)
            {
                // Intermediate pass: same loop shape as the main pass, but type and section come
                // from the PPPSTA and PPhai tables.
                List<FrameBuilder.FrameMember> members = FrameBuilder.Members.Where(x => x.MemberType == EnumBuzai.間柱).ToList();
                int total = members.Count;
                progress.progressBar.Maximum = total;
                foreach (var (x, index) in members.Select((x, t) => (x, t)))
                {
                    progress.AdvanceProgress(index + 1, FormatCountText(EnumBuzai.間柱.ToText(false) + StringTable.LookupText283(), index + 1, total), "", "");
                    if (IsCellTupleAllowed(x.Ends[0].GridIndex, false))
                    {
                        //準備
                        CCCSTAxStructure column = GarroLor.JobData.PPPSTA[x.TypeIndex];
                        PPTHAIxStructure section = GarroLor.JobData.PPhai[x.SectionIndex];

                        if (x.Kind == EnumKind.RC)
                        {
                            (double, double, double, double, double) covers = (40, 40, 40, 40, 40);
                            // isPlan is true here, which selects concrete index 7 and keeps these
                            // columns out of the detail boxes.
                            PlaceRcColumn(x.Ends[0], x.Ends[1], section.AngleRC, x.Guid, covers, column, out var created, true, false);
                        }
                        if (x.Kind == EnumKind.S)
                        {
                            // Intermediate steel columns are always placed without a joint;
                            // jointPos is 0 to match.
                            bool hasJoint = false;        //継手の有無
                            double jointPos = 0;        //継手の位置
                            // The intermediate section is converted to the main section type first
                            // so the same angle lookup can be used.
                            double steelAngle = JobLoader.GetAnglePattern(column, GarroLor.SetDataClass.SetCCChai(section), false);//鉄骨柱の角度
                            // Orders the ends so the base has the lower Z grid index. Example:
                            // Ends[0] at Z index 3 and Ends[1] at 2 gives base Ends[1] and top
                            // Ends[0]. Equal indices keep the stored order. The RC branch above
                            // does not reorder.
                            var (baseEnd, topEnd) = ((x.Ends[0].GridIndex.Item3 > x.Ends[1].GridIndex.Item3) ? (x.Ends[1], x.Ends[0]) : (x.Ends[0], x.Ends[1]));
                            PlaceSteelColumn(baseEnd, topEnd, steelAngle, section.GUID, hasJoint, jointPos, column, true, false);
                        }
                    }
                }
            }

            //③基礎RC柱の成否
            if (AppState.Settings.IncludeFootingColumn)
            {
                // Footing pass: type and section come from FCCSTA and FChai. Only RC members are
                // placed here, and each is recorded in createdElements.
                List<FrameBuilder.FrameMember> members = FrameBuilder.Members.Where(x => x.MemberType == EnumBuzai.基礎柱).ToList();
                int total = members.Count;
                progress.progressBar.Maximum = total;
                foreach (var (x, index) in members.Select((x, t) => (x, t)))
                {
                    progress.AdvanceProgress(index + 1, FormatCountText(EnumBuzai.基礎柱.ToText(false) + StringTable.LookupText283(), index + 1, total), "", "");
                    if (IsCellTupleAllowed(x.Ends[0].GridIndex, false))
                    {
                        //準備
                        CCCSTAxStructure column = GarroLor.JobData.FCCSTA[x.TypeIndex];
                        FCCHAIxStructure section = GarroLor.JobData.FChai[x.SectionIndex];
                        if (x.Kind == EnumKind.RC)
                        {
                            (double, double, double, double, double) covers = (40, 40, 40, 40, 40);
                            // isRebarDrawing is true, which picks concrete index 4, builds the
                            // type label in rebar mode and keeps the detail box on one Z level.
                            PlaceRcColumn(x.Ends[0], x.Ends[1], section.Angle, x.Guid, covers, column, out var created, false, true);
                            //辞書にデータを登録
                            string key = $"{x.Ends[0].GridIndex.Item1}{StringTable.Fragment4704Len2()}{x.Ends[0].GridIndex.Item2}{StringTable.Fragment4704Len2()}{x.Ends[0].GridIndex.Item3}";
                            // On a duplicate key the first column placed keeps the entry. The
                            // value may be null when PlaceRcColumn rejected a too-short column.
                            if (!createdElements.ContainsKey(key))
                            {
                                createdElements[key] = created;
                            }
                        }
                    }
                }
            }

            // Returns true on every path. Rejected columns are reported only through log entries.
            return true;
        }

        #endregion

        /// <summary>
        /// RC柱一本をRevitに配置する
        /// </summary>
        /// <param name="start">始点側データ</param>
        /// <param name="end">終点側データ</param>
        /// <param name="angle">配置回転角度</param>
        /// <param name="materialGuid">資材GUID</param>
        /// <param name="covers">かぶり厚さ（上・下・右・左・円形）</param>
        /// <param name="column">柱データ</param>
        /// <param name="created">作成した柱</param>
        /// <param name="isPlan">計画図作成用のフラグ</param>
        /// <param name="isRebarDrawing">配筋図作成用のフラグ(基礎のみで使用)</param>
        internal static void PlaceRcColumn(FrameBuilder.MemberEnd start, FrameBuilder.MemberEnd end, double angle, string materialGuid, (double, double, double, double, double) covers, CCCSTAxStructure column, out Element created, bool isPlan = false, bool isRebarDrawing = false)
        {
            // Set first so every early return leaves the caller with null.
            created = null;
            //長さが短すぎる柱はエラー
            if (Math.Abs(start.BasePoint.Z - end.BasePoint.Z) < RevitModelHelper.Document.Application.ShortCurveTolerance.Tomm())
            {
                // Logs the error with the material GUID so the rejected member can be found, then
                // skips all model changes.
                LogBuilder.entries.Add(new LogEntry(EnumLogType.エラー, StringTable.LookupText282(), materialGuid, ""));
                return;
            }

            //レベルとオフセット
            Level baseLevel = FindLevel(FrameBuilder.Grid.ZLevels[start.GridIndex.Item3 - 1].Item1);
            Level topLevel = FindLevel(FrameBuilder.Grid.ZLevels[end.GridIndex.Item3 - 1].Item1);
            // Offsets are in mm: for example, a base point at Z 3500 over a level at 3000 mm gives
            // 500. They are converted to feet only when passed to Revit.
            double baseOffset = start.BasePoint.Z - baseLevel.ProjectElevation.Tomm();
            double topOffset = end.BasePoint.Z - topLevel.ProjectElevation.Tomm();

            //ファミリとタイプ
            EnumFamily family = VALDANIAExt.GetFamilyRC(column);
            // The family is chosen from the column data and the RC column category. A pair missing
            // from MappingsByFamily throws KeyNotFoundException.
            MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(family, EnumMappingBuzai.RC柱)];
            Family revitFamily = RevitModelHelper.FindFamilyByName(mapping.FamilyName);
            // The type name combines the column label with the start Z index, so the same label on
            // different floors resolves to different family types.
            string typeName = BuildLabel(column.Fugo, start.GridIndex.Item3, isRebarDrawing, EnumOCI.no);
            FamilySymbol symbol = RevitModelHelper.FindFamilySymbolByName(revitFamily, typeName);
            // Regenerates so the found type is current in the document before an instance is
            // created from it.
            RevitModelHelper.Document.Regenerate();

            //配置と回転
            bool isSlanted = (end.BasePoint - start.BasePoint).ToXY().GetLength() > 0.1;
            // Both the base points and the adjusted points are passed, all converted from mm to
            // feet.
            FamilyInstance instance = RevitModelHelper.CreateFramingWithAnalytical(symbol, start.BasePoint.Toft(), end.BasePoint.Toft(), baseLevel, topLevel, baseOffset.Toft(), topOffset.Toft(), start.AdjustedPoint.Toft(), end.AdjustedPoint.Toft(), isSlanted, true);
            // The incoming angle is converted to radians here. The steel path uses
            // ToRadiansAdjusted instead, so only steel columns get a family-dependent correction.
            RotateColumn(instance, angle.ToRad(), isSlanted, start.BasePoint, end.BasePoint, true);
            RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.ZeroParamNameA()), 0, true, false, false);
            RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.ZeroParamNameB()), 0, true, false, false);
            RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.MaterialGuidParamName()), materialGuid, true, false, false);
            // Regenerates after placement and rotation so later parameter writes act on the
            // updated instance.
            RevitModelHelper.Document.Regenerate();

            //かぶり厚さのタイプ
            RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.CLEAR_COVER_BOTTOM), coverType.Id, true, false, false);
            RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.CLEAR_COVER_OTHER), coverType.Id, true, false, false);
            RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.CLEAR_COVER_TOP), coverType.Id, true, false, false);

            //位置の記録
            SetMappedParameters(instance, mapping, StringTable.Fragment12862Len14(), $"{StringTable.LookupText281()}{start.GridIndex.Item1}{StringTable.SeparatorA()}{start.GridIndex.Item2}{StringTable.SeparatorB()}{start.GridIndex.Item3}", true, false, false);

            //かぶり厚さの設定
            if (VALDANIAExt.IsRect(column))
            {
                SetMappedParameters(instance, mapping, StringTable.CoverUpParamName(), covers.Item1, true, false, false);
                SetMappedParameters(instance, mapping, StringTable.CoverDownParamName(), covers.Item2, true, false, false);
                SetMappedParameters(instance, mapping, StringTable.CoverRightParamName(), covers.Item3, true, false, false);
                SetMappedParameters(instance, mapping, StringTable.CoverLeftParamName(), covers.Item4, true, false, false);
            }
            else
            {
                SetMappedParameters(instance, mapping, StringTable.Fragment12562Len12(), covers.Item5, true, false, false);
            }

            //コンクリート強度の設定 4.基礎柱配筋図 5.通常 6.鉄骨充填 7.計画図
            int concreteIndex = isRebarDrawing ? 4 : isPlan ? 7 : ((column.TCFT == StringTable.ReadTextAt312Length2()) ? 6 : 5);
            // Concrete strength depends on the start floor as well as the index, so one column
            // type can get different concrete on different floors.
            string concrete = GarroLor.JobData.GetMateFC(start.GridIndex.Item3, concreteIndex);
            RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), concrete, true, true, false);
            // Assigned only after all parameters are written, so callers never get a
            // half-configured column from this method.
            created = instance;

            //詳細用の範囲を記録
            if (AppState.Settings.IsDetailed && !isPlan)
            {
                DetailCollector.DetailBox box = new DetailCollector.DetailBox()
                {
                    StartX = start.GridIndex.Item1,
                    StartY = start.GridIndex.Item2,
                    StartZ = start.GridIndex.Item3,
                    EndX = start.GridIndex.Item1,
                    EndY = start.GridIndex.Item2,
                    EndZ = isRebarDrawing ? start.GridIndex.Item3 : start.GridIndex.Item3 + 1,
                    ElementId = instance.Id,
                    StartPoint = start.BasePoint,
                    EndPoint = end.BasePoint
                };
                DetailCollector.DetailBoxes.Add(box);
            }
        }

        /// <summary>
        /// 鉄骨柱一本をRevitに配置する
        /// </summary>
        /// <param name="start">始点側データ</param>
        /// <param name="end">終点側データ</param>
        /// <param name="angle">配置回転角度</param>
        /// <param name="materialGuid">資材GUID</param>
        /// <param name="hasJoint">継手の有無</param>
        /// <param name="jointPos">継手の位置</param>
        /// <param name="column">柱データ</param>
        /// <param name="isPlan">計画図作成用のフラグ</param>
        /// <param name="isRebarDrawing">配筋図作成用のフラグ(基礎のみで使用)</param>
        internal static void PlaceSteelColumn(FrameBuilder.MemberEnd start, FrameBuilder.MemberEnd end, double angle, string materialGuid, bool hasJoint, double jointPos, CCCSTAxStructure column, bool isPlan = false, bool isRebarDrawing = false)
        {
            //長さが短すぎる柱はエラー
            if (Math.Abs(start.BasePoint.Z - end.BasePoint.Z) < RevitModelHelper.Document.Application.ShortCurveTolerance.Tomm())
            {
                // Same short-column rejection as the RC path. Nothing is created and there is no
                // out value, so callers cannot tell a skip from success.
                LogBuilder.entries.Add(new LogEntry(EnumLogType.エラー, StringTable.LookupText282(), materialGuid, ""));
                return;
            }

            //レベルとオフセット
            Level topLevel = FindLevel(FrameBuilder.Grid.ZLevels[end.GridIndex.Item3 - 1].Item1);
            Level baseLevel = FindLevel(FrameBuilder.Grid.ZLevels[start.GridIndex.Item3 - 1].Item1);
            double baseOffset = start.BasePoint.Z - baseLevel.ProjectElevation.Tomm();
            double topOffset = end.BasePoint.Z - topLevel.ProjectElevation.Tomm();

            //ファミリとタイプ
            EnumFamily family = VALDANIAExt.GetFamily(column, true);
            MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(family, EnumMappingBuzai.S柱)];
            Family revitFamily = RevitModelHelper.FindFamilyByName(mapping.FamilyName);
            string typeName = BuildLabel(column.Fugo, start.GridIndex.Item3, isRebarDrawing, EnumOCI.no);
            FamilySymbol symbol = RevitModelHelper.FindFamilySymbolByName(revitFamily, typeName);
            RevitModelHelper.Document.Regenerate();

            //配置と回転
            bool isSlanted = (end.BasePoint - start.BasePoint).ToXY().GetLength() > 0.1;
            FamilyInstance instance = RevitModelHelper.CreateFramingWithAnalytical(symbol, start.BasePoint.Toft(), end.BasePoint.Toft(), baseLevel, topLevel, baseOffset.Toft(), topOffset.Toft(), start.AdjustedPoint.Toft(), end.AdjustedPoint.Toft(), isSlanted, true);
            // Converts the angle using the Revit family name and the family enum, so the applied
            // rotation can differ from the raw angle by family.
            double rotation = ToRadiansAdjusted(angle, revitFamily.Name, family);
            RotateColumn(instance, rotation, isSlanted, start.BasePoint, end.BasePoint, true);
            RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.MaterialGuidParamName()), materialGuid, true, false, false);

            //フレアの設定（T形のみ）
            if (ExtEnum.GetShape(family) == EnumShapeClmS.T)
            {
                VALDANIAExt.GetTypeAndOffset(column, out EnumT flareType, out double flare, true);
                // Each flare type T1 to T4 selects its own parameter name. Any other type gives an
                // empty name.
                string flareParam = (flareType) switch { EnumT.T4 => StringTable.Fragment12540Len10(), EnumT.T3 => StringTable.Fragment12488Len10(), EnumT.T2 => StringTable.Fragment12400Len10(), EnumT.T1 => StringTable.Fragment12334Len10(), _ => "" };
                SetMappedParameters(instance, mapping, flareParam, flare, false, false, false);
            }

            //鉄骨材料
            string steel = GarroLor.JobData.GetMateSteel(column.TXShape.MM);
            RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), steel, true, false, true);

            //継手の設定
            SetMappedParameters(instance, mapping, StringTable.Fragment9468Len8(), (hasJoint ? jointPos : 0), true, false, false);
            SetMappedParameters(instance, mapping, StringTable.Fragment7432Len10(), (hasJoint ? 1 : 0), true, false, false);

            //位置の記録
            SetMappedParameters(instance, mapping, StringTable.Fragment12862Len14(), $"{StringTable.LookupText281()}{start.GridIndex.Item1}{StringTable.SeparatorA()}{start.GridIndex.Item2}{StringTable.SeparatorB()}{start.GridIndex.Item3}", true, false, false);
            // The two zero parameters are written last here, while the RC path writes them right
            // after rotation.
            RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.ZeroParamNameA()), 0, true, false, false);
            RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.ZeroParamNameB()), 0, true, false, false);
        }

        /// <summary>
        /// 柱を回転させる（傾斜柱は断面の回転角度で設定）
        /// </summary>
        /// <param name="instance">対象の柱</param>
        /// <param name="angle">回転角度(ラジアン)</param>
        /// <param name="isSlanted">傾斜柱か</param>
        /// <param name="start">始点(mm)</param>
        /// <param name="end">終点(mm)</param>
        /// <param name="skipNoRotation">回転なしの時は何もしない</param>
        private static void RotateColumn(FamilyInstance instance, double angle, bool isSlanted, XYZ start, XYZ end, bool skipNoRotation = true)
        {
            // With skipNoRotation, an angle of exactly 0 or exactly 2π leaves the column
            // unchanged. The comparison is exact, so values near 2π still rotate.
            if (skipNoRotation)
            {
                if (angle == 0 || angle == Math.PI * 2)
                {
                    return;
                }
            }
            // A slanted column is not rotated about its axis. Its section angle is written,
            // negated, to the bend-direction parameter instead, and no geometric rotation is
            // applied.
            if (isSlanted)
            {
                RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.STRUCTURAL_BEND_DIR_ANGLE), -angle, true, false, false);
                return;
            }
            // A vertical column is rotated about its own line. The axis starts at the start point
            // and runs one unit (mm) along the normalized direction before conversion to feet.
            XYZ direction = (end - start).Normalize();
            XYZ axisStart = start;
            XYZ axisEnd = start + direction;
            Line axis = Line.CreateBound(axisStart.Toft(), axisEnd.Toft());
            // Location.Rotate uses the angle in radians as given. Callers convert degrees first.
            instance.Location.Rotate(axis, angle);
        }

        #region テスト用【使用もOK】

        /// <summary>
        /// RC柱一本のパラメータを生成する
        /// </summary>
        /// <param name="column">柱データ</param>
        /// <param name="start">始点側データ</param>
        /// <param name="end">終点側データ</param>
        /// <param name="angle">配置回転角度</param>
        /// <param name="covers">かぶり厚さ（上・下・右・左・円形）</param>
        /// <param name="materialGuid">資材GUID</param>
        /// <param name="isPlan">計画図作成用のフラグ</param>
        /// <param name="isRebarDrawing">配筋図作成用のフラグ(基礎のみで使用)</param>
        /// <returns></returns>
        internal static List<ParamEntry> BuildRcParams(CCCSTAxStructure column, FrameBuilder.MemberEnd start, FrameBuilder.MemberEnd end, double angle, (double, double, double, double, double) covers, string materialGuid, bool isPlan = false, bool isRebarDrawing = false)
        {
            // Builds the same values PlaceRcColumn writes, as a list without creating anything in
            // Revit. Entries are grouped by parameter type in a fixed order.
            List<ParamEntry> paramList = new List<ParamEntry>();
            //01.部材符号---------------------
            MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(VALDANIAExt.GetFamilyRC(column), EnumMappingBuzai.RC柱)];
            EnumKind kind = EnumKind.RC;
            DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.部材の符号;
            AddEntry(paramList, StringTable.FamilyParamName(), mapping.FamilyName, paramType, kind, false, true, false);
            // The type label is built exactly as in PlaceRcColumn, so the entry matches the type
            // that placement would look up.
            AddEntry(paramList, StringTable.Fragment4054Len8(), BuildLabel(column.Fugo, start.GridIndex.Item3, isRebarDrawing, EnumOCI.no), paramType, kind, false, true, false);
            AddEntry(paramList, StringTable.FugoParamName(), column.Fugo, paramType, kind, true, false, false);

            //02.XY座標---
            paramType = DiffCommon.EnumParamType.部材のXY座標;
            // Stores the end points twice: flattened to plan for the XY entry, and full 3D in mm
            // for the points entry. The adjusted points are kept as raw XYZ.
            AddEntry(paramList, StringTable.XyPointsParamName(), new DiffCommon.Vector3D[] { GeometryFuncs.GeometryUtils.ToVector3D(start.BasePoint.ToXY()), GeometryFuncs.GeometryUtils.ToVector3D(end.BasePoint.ToXY()) }, paramType, kind, false, true, false);
            AddEntry(paramList, StringTable.PointsParamName(), new List<DiffCommon.Vector3D>() { GeometryFuncs.GeometryUtils.ToVector3D(start.BasePoint), GeometryFuncs.GeometryUtils.ToVector3D(end.BasePoint) }, paramType, kind, true, false, false);
            AddEntry(paramList, StringTable.AdjustedPointsParamName(), new List<XYZ>() { start.AdjustedPoint, end.AdjustedPoint }, paramType, kind, true, false, false);
            // Same grid-cell text as PlaceRcColumn writes, so a listed column can be matched to
            // its placed instance.
            AddMappedEntry(paramList, mapping, StringTable.Fragment12862Len14(), $"{StringTable.LookupText281()}{start.GridIndex.Item1}{StringTable.SeparatorA()}{start.GridIndex.Item2}{StringTable.SeparatorB()}{start.GridIndex.Item3}", paramType, kind, false, true, false);

            //03.レベルの建方
            paramType = DiffCommon.EnumParamType.部材のレベル;
            // Levels are resolved by name in MemberRegistry.Summaries, not as Revit Level
            // elements. A name not in Summaries gives -1, and the indexing below then throws.
            int startLevelIndex = FindLevelIndexByName(FrameBuilder.Grid.ZLevels[start.GridIndex.Item3 - 1].Item1);
            int endLevelIndex = FindLevelIndexByName(FrameBuilder.Grid.ZLevels[end.GridIndex.Item3 - 1].Item1);

            //03-1.レベルから建込
            AddEntry(paramList, StringTable.BaseLevelParamName(), MemberRegistry.Summaries[startLevelIndex].Key, paramType, kind, false, true, false);
            AddEntry(paramList, StringTable.LookupText280(), MemberRegistry.Summaries[endLevelIndex].Key, paramType, kind, false, true, false);

            //03-2.レベルからの長さ
            AddEntry(paramList, StringTable.Fragment11688Len20(), start.BasePoint.Z - MemberRegistry.Summaries[startLevelIndex].Amount, paramType, kind, false, true, false);
            AddEntry(paramList, StringTable.Fragment11584Len20(), end.BasePoint.Z - MemberRegistry.Summaries[endLevelIndex].Amount, paramType, kind, false, true, false);

            //03-3.Index配置基準レベル
            AddEntry(paramList, StringTable.Fragment11468Len20(), startLevelIndex, paramType, kind, false, false, false);
            AddEntry(paramList, StringTable.Fragment11318Len20(), endLevelIndex, paramType, kind, false, false, false);

            //04.回転【角度】
            paramType = DiffCommon.EnumParamType.部材の回転;
            // The angle is stored exactly as passed, with no unit conversion. PlaceRcColumn
            // converts the same value to radians before rotating.
            AddEntry(paramList, StringTable.RotationParamName(), angle, paramType, kind, false, true, false);

            //05.コンクリート強度の設定
            paramType = DiffCommon.EnumParamType.部材のコンクリート強度;
            // Same priority rule as PlaceRcColumn: rebar drawing 4, plan 7, otherwise 6 or 5 by
            // the TCFT text.
            int concreteIndex = (isRebarDrawing ? 4 : isPlan ? 7 :
                ((column.TCFT == StringTable.ReadTextAt312Length2()) ? 6 : 5));//⑱RC柱：④～⑪基礎柱の⑰コンクリート4.基礎柱配筋図 5.通常 6.鉄骨充填 7.計画図
            string concreteName = GarroLor.JobData.GetMateFC(start.GridIndex.Item3, concreteIndex);
            // Uses the material's name from the document when it exists, otherwise the raw name
            // from the job data, so the entry is never null.
            string materialName = (RevitModelHelper.FindMaterialByName(concreteName))?.Name ?? concreteName;
            AddEntry(paramList, StringTable.ConcreteParamName(), materialName, paramType, kind, false, true, false);

            //06.かぶり厚さの設定
            paramType = DiffCommon.EnumParamType.部材のかぶり;
            // All five covers are listed for every section shape. PlaceRcColumn writes only the
            // four sides or only the round cover, depending on shape.
            AddMappedEntry(paramList, mapping, StringTable.CoverUpParamName(), covers.Item1, paramType, kind, false, true, false);
            AddMappedEntry(paramList, mapping, StringTable.CoverDownParamName(), covers.Item2, paramType, kind, false, true, false);
            AddMappedEntry(paramList, mapping, StringTable.CoverRightParamName(), covers.Item3, paramType, kind, false, true, false);
            AddMappedEntry(paramList, mapping, StringTable.CoverLeftParamName(), covers.Item4, paramType, kind, false, true, false);
            AddMappedEntry(paramList, mapping, StringTable.Fragment12562Len12(), covers.Item5, paramType, kind, false, true, false);

            //07.補助データ
            paramType = DiffCommon.EnumParamType.部材その他;
            // The material GUID closes the list, as the same identifier the placed instance
            // carries.
            AddEntry(paramList, StringTable.MaterialGuidParamName(), materialGuid, paramType, kind, true, false, false);

            return paramList;
        }

        /// <summary>
        /// 鉄骨柱一本のパラメータを生成する(フレアは該当する時のみ含む)
        /// </summary>
        /// <param name="column">柱データ</param>
        /// <param name="start">始点側データ</param>
        /// <param name="end">終点側データ</param>
        /// <param name="angle">配置回転角度</param>
        /// <param name="hasJoint">継手の有無</param>
        /// <param name="jointPos">継手の位置</param>
        /// <param name="materialGuid">資材GUID</param>
        /// <param name="isPlan">計画図作成用のフラグ</param>
        /// <param name="isRebarDrawing">配筋図作成用のフラグ(基礎のみで使用)</param>
        /// <returns></returns>
        internal static List<ParamEntry> BuildSteelParams(CCCSTAxStructure column, FrameBuilder.MemberEnd start, FrameBuilder.MemberEnd end, double angle, bool hasJoint, double jointPos, string materialGuid, bool isPlan = false, bool isRebarDrawing = false)
        {
            // The steel version of BuildRcParams. It has the same level and point derivation, plus
            // joint, steel material and optional flare.
            List<ParamEntry> paramList = new List<ParamEntry>();
            //01.部材符号
            DalraVik.EnumFamily familyEnum = VALDANIAExt.GetFamily(column, true);
            // The family and mapping come from the same lookup PlaceSteelColumn uses, so both
            // resolve the same family.
            MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(familyEnum, EnumMappingBuzai.S柱)];
            EnumKind kind = EnumKind.S;
            DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.部材の符号;
            AddEntry(paramList, StringTable.FamilyParamName(), mapping.FamilyName, paramType, kind, false, true, false);
            // The label and grid-cell entries below match what PlaceSteelColumn writes, for the
            // same comparison against placed instances.
            AddEntry(paramList, StringTable.Fragment4054Len8(), BuildLabel(column.Fugo, start.GridIndex.Item3, isRebarDrawing, EnumOCI.no), paramType, kind, false, true, false);
            AddEntry(paramList, StringTable.FugoParamName(), column.Fugo, paramType, kind, true, false, false);

            //02.XY座標---
            paramType = DiffCommon.EnumParamType.部材のXY座標;
            AddEntry(paramList, StringTable.XyPointsParamName(), new DiffCommon.Vector3D[] { GeometryFuncs.GeometryUtils.ToVector3D(start.BasePoint.ToXY()), GeometryFuncs.GeometryUtils.ToVector3D(end.BasePoint.ToXY()) }, paramType, kind, false, true, false);
            AddEntry(paramList, StringTable.PointsParamName(), new List<DiffCommon.Vector3D>() { GeometryFuncs.GeometryUtils.ToVector3D(start.BasePoint), GeometryFuncs.GeometryUtils.ToVector3D(end.BasePoint) }, paramType, kind, true, false, false);
            AddEntry(paramList, StringTable.AdjustedPointsParamName(), new List<XYZ>() { start.AdjustedPoint, end.AdjustedPoint }, paramType, kind, true, false, false);
            AddMappedEntry(paramList, mapping, StringTable.Fragment12862Len14(), $"{StringTable.LookupText281()}{start.GridIndex.Item1}{StringTable.SeparatorA()}{start.GridIndex.Item2}{StringTable.SeparatorB()}{start.GridIndex.Item3}", paramType, kind, false, true, false);

            //03.レベルの建方
            paramType = DiffCommon.EnumParamType.部材のレベル;
            // Same level resolution by name as the RC list, with the same -1 behavior when a name
            // is not in Summaries.
            int startLevelIndex = FindLevelIndexByName(FrameBuilder.Grid.ZLevels[start.GridIndex.Item3 - 1].Item1);
            int endLevelIndex = FindLevelIndexByName(FrameBuilder.Grid.ZLevels[end.GridIndex.Item3 - 1].Item1);

            //03-1.レベルから建込
            AddEntry(paramList, StringTable.BaseLevelParamName(), MemberRegistry.Summaries[startLevelIndex].Key, paramType, kind, false, true, false);
            AddEntry(paramList, StringTable.LookupText280(), MemberRegistry.Summaries[endLevelIndex].Key, paramType, kind, false, true, false);

            //03-2.レベルからの長さ
            AddEntry(paramList, StringTable.Fragment11688Len20(), start.BasePoint.Z - MemberRegistry.Summaries[startLevelIndex].Amount, paramType, kind, false, true, false);
            AddEntry(paramList, StringTable.Fragment11584Len20(), end.BasePoint.Z - MemberRegistry.Summaries[endLevelIndex].Amount, paramType, kind, false, true, false);

            //03-3.Index配置基準レベル
            AddEntry(paramList, StringTable.Fragment11468Len20(), startLevelIndex, paramType, kind, true, false, false);
            AddEntry(paramList, StringTable.Fragment11318Len20(), endLevelIndex, paramType, kind, true, false, false);

            //04.回転【角度】
            paramType = DiffCommon.EnumParamType.部材の回転;
            // Applies the same family-dependent adjustment as placement, then converts back with
            // ToAng. The stored value is the angle actually used, not the raw input.
            AddEntry(paramList, StringTable.RotationParamName(), ToRadiansAdjusted(angle, mapping.FamilyName, familyEnum).ToAng(), paramType, kind, false, true, false);

            //05.継手の設定
            paramType = DiffCommon.EnumParamType.部材の継手;
            // Joint entries follow the placement rule: position and flag are both 0 when there is
            // no joint.
            AddMappedEntry(paramList, mapping, StringTable.Fragment9468Len8(), (hasJoint ? jointPos : 0), paramType, kind, false, true, false);
            AddMappedEntry(paramList, mapping, StringTable.Fragment7432Len10(), (hasJoint ? 1 : 0), paramType, kind, false, true, false);

            //06.補助データ& 鉄骨材料
            paramType = DiffCommon.EnumParamType.部材その他;
            AddEntry(paramList, StringTable.MaterialGuidParamName(), materialGuid, paramType, kind, true, false, false);
            // The steel material name is taken from the job data as is. Unlike concrete in the RC
            // list, it is not checked against document materials.
            AddEntry(paramList, StringTable.SteelParamName(), GarroLor.JobData.GetMateSteel(column.TXShape.MM), paramType, kind, true, false, true);

            //07.フレア（該当する時のみ）
            VALDANIAExt.GetTypeAndOffset(column, out EnumT flareType, out double flare, true);
            string flareParam = (flareType) switch { EnumT.T4 => StringTable.Fragment12540Len10(), EnumT.T3 => StringTable.Fragment12488Len10(), EnumT.T2 => StringTable.Fragment12400Len10(), EnumT.T1 => StringTable.Fragment12334Len10(), _ => "" };
            // An entry is added only when the flare type maps to a parameter name. Other types add
            // nothing.
            if (flareParam != "")
            {
                AddMappedEntry(paramList, mapping, flareParam, flare, paramType, kind, true, false, false);
            }

            return paramList;
        }

        #endregion
    }
}
