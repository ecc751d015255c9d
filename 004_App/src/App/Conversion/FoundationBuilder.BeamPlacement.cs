/*
 * Places RC and steel beam members in the Revit document and builds parameter lists that describe
 * a beam, one read from a placed instance and one derived from input data. PlaceRcBeam and
 * PlaceSteelBeam share the same sequence: reject very short members, resolve level, mapping,
 * family and type, create the framing through RevitModelHelper.CreateBracedFraming, then write
 * rotation, fugo, geometry-derived lengths and grid labels through SetMappedParameters.
 * BuildBeamParams reads the same parameter names back from an existing FamilyInstance.
 * CollectRcBeamParams computes the entries an RC beam placed from the same arguments should carry,
 * without creating an instance. Both produce ParamEntry lists grouped by DiffCommon.EnumParamType,
 * so the rules used to place a beam and to compute its expected entries must stay in step.
 */
using Autodesk.Revit.DB;
using DiffCommon;
using DalraVik;
using App.Project;
using GarroLor;
using static GarroLor.FileFormat;
using System.Collections.Generic;
using XYZ = Autodesk.Revit.DB.XYZ;
using static DalraVik.Ext;

namespace App.Conversion { 
    partial class FoundationBuilder
    {
        /// <summary>
        /// Creates one RC beam between two member ends and fills its family parameters. Nothing is
        /// returned; when the ends are too close, an error log entry is added and no instance is
        /// created. Haunch-family kinds also get end lengths and haunch lengths. Non-late members
        /// get grid-axis labels. With detailed settings on, a DetailBox is queued for later
        /// processing. Parameter names and values here must match what CollectRcBeamParams builds
        /// for the same arguments.
        /// </summary>
        internal static void PlaceRcBeam(FrameBuilder.MemberEnd start, FrameBuilder.MemberEnd end, EnumBuzai buzai, string buzaiFugo, double haunchStart, double haunchEnd, (double, double, double, double) covers, GGGSTAxStructure axis, EnumFamily familyKind, EnumOCI oci, bool isLate, bool labelFlag, double rotation, double offset)
        {
            // The document's short-curve tolerance, passed through Ext.Tomm, is the lower bound on
            // member length. A shorter beam would be a degenerate curve for Revit, so the method
            // logs an error with buzaiFugo and stops before touching the model.
            if (start.BasePoint.DistanceTo(end.BasePoint) < Ext.Tomm(RevitModelHelper.Document.Application.ShortCurveTolerance))
            {
                LogBuilder.entries.Add(new LogBuilder.LogEntry(EnumLogType.エラー, StringTable.LookupText278(),
                    buzaiFugo, ""));
                return;
            }
            // GridIndex components are 1-based, so each one is reduced by one before indexing the
            // grid lists. For example, a Z index of 3 reads ZLevels[2]. The level of the end point
            // is the one used for placement.
            FindLevel(FrameBuilder.Grid.ZLevels[start.GridIndex.Item3 - 1].Item1);
            var level = FindLevel(
                FrameBuilder.Grid.ZLevels[end.GridIndex.Item3 - 1].Item1);

            //部材タイプ取得.
            var mapping = MappingTable.MappingsByFamily[(familyKind, EnumMappingBuzai.壁)];

            //ファミリ取得.
            var familyElement = RevitModelHelper.FindFamilyByName(mapping.GetFamilyName(buzai));

            //タイプ取得.
            var typeName = BuildLabel(axis.Fugo, start.GridIndex.Item3, isLate | labelFlag, EnumOCI.no);
            // BuildLabel is called with EnumOCI.no, and the orientation suffix from oci is
            // appended separately. The symbol lookup therefore depends on both the fugo label and
            // oci.
            typeName += oci.ToText();
            var symbol = RevitModelHelper.FindFamilySymbolByName(familyElement, typeName);

            // The sign of the input rotation is flipped once here. With an input of 15 the
            // bend-direction angle is set from -15, and CollectRcBeamParams applies the same
            // negation so both sides agree.
            rotation = rotation * -1;

            // Regenerate brings the document up to date before the new instance is created.
            RevitModelHelper.Document.Regenerate();

            // These local endpoints feed placement, while start.BasePoint and end.BasePoint stay
            // in use for length checks and detail data further down.
            var startPoint = GeometryFuncs.GeometryUtils.CopyPoint(start.BasePoint);
            var endPoint = GeometryFuncs.GeometryUtils.CopyPoint(end.BasePoint);

            //配置
            var instance = RevitModelHelper.CreateBracedFraming(symbol, Ext.Toft(startPoint), Ext.Toft(endPoint), Ext.Toft(start.AdjustedPoint), Ext.Toft(end.AdjustedPoint), level, isLate);

            //回転.
            if (rotation != 0)
            {
                // STRUCTURAL_BEND_DIR_ANGLE is written only when a rotation exists, so unrotated
                // beams keep the family default.
                RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.STRUCTURAL_BEND_DIR_ANGLE), Ext.ToRad(rotation), true, false, false);
            }

            //配置情報を登録.
            RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.Θ()), buzaiFugo, true, false, false);

            // A second regenerate follows creation, rotation and fugo, before cover and material
            // parameters are written.
            RevitModelHelper.Document.Regenerate();

            RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.CLEAR_COVER_BOTTOM), coverType.Id, true, false, false);
            RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.CLEAR_COVER_OTHER), coverType.Id, true, false, false);
            RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.CLEAR_COVER_TOP), coverType.Id, true, false, false);
            // The four cover values go to the mapped parameters in tuple order (Item1 to Item4).
            // The same order is used in CollectRcBeamParams and BuildBeamParams.
            SetMappedParameters(instance, mapping, StringTable.Ξ(), covers.Item1, true, false, false);
            SetMappedParameters(instance, mapping, StringTable.Ο(), covers.Item2, true, false, false);
            SetMappedParameters(instance, mapping, StringTable.Π(), covers.Item3, true, false, false);
            SetMappedParameters(instance, mapping, StringTable.Μ(), covers.Item4, true, false, false);

            // Concrete strength is looked up by the end point's Z grid index and the member's
            // buzai code, then set as the structural material.
            var concreteFc = //コンクリート強度.
                        JobData.GetMateFC(end.GridIndex.Item3, GetBuzaiCode(buzai));
            RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), concreteFc, true, true, false);

            // End lengths apply only to the four haunched RC kinds. Cantilever kinds are left out
            // here, although they do receive haunch lengths below.
            if (familyKind == EnumFamily.RC梁ドロップハンチ付 || familyKind == EnumFamily.RC梁ハンチ付 || familyKind == EnumFamily.RC梁ハンチ付Plus || familyKind == EnumFamily.RC梁ハンチ付Minus)
            {
                double leftLength = axis.RLLRC;
                double rightLength = axis.LLLRC;

                // leftLength starts from axis.RLLRC and rightLength from axis.LLLRC. Both go by
                // reference to SwapByOrientation with oci, so their final values can depend on
                // orientation.
                SwapByOrientation(oci, ref leftLength, ref rightLength);

                var length = start.BasePoint.DistanceTo(end.BasePoint);

                // A zero end length falls back to a quarter of the span. For example, with length
                // 8000, left 0 and right 3000, the result is left 2000 and right 3000.
                if (leftLength == 0)
                {
                    leftLength = length / 4.0;
                }
                if (rightLength == 0)
                {
                    rightLength = length / 4.0;
                }

                // If both end lengths together fill or exceed the span, no middle part remains, so
                // both are reset to a quarter. For example, with length 8000, left 5000 and right
                // 4000, 8000-9000 is at most 0, so both become 2000.
                if (length - leftLength - rightLength <= 0)
                {
                    leftLength = length / 4.0;
                    rightLength = length / 4.0;
                }

                //左端寄長さ
                SetMappedParameters(instance, mapping, StringTable.Fragment10502Len8(), leftLength, true, false, false);
                //右端寄長さ
                SetMappedParameters(instance, mapping, StringTable.Fragment10388Len8(), rightLength, true, false, false);
            }
            // The haunched and cantilever RC kinds get haunch lengths. ComputeDirectionalOffsets
            // derives the right and left values from oci and the haunchStart and haunchEnd inputs.
            if (familyKind == EnumFamily.RC梁ハンチ付 || familyKind == EnumFamily.RC梁ドロップハンチ付 || familyKind ==EnumFamily.RC梁ハンチ付Plus || 
                familyKind == EnumFamily.RC梁ハンチ付Minus || familyKind== EnumFamily.RC梁右跳出梁 || familyKind== EnumFamily.RC梁左跳出梁)
            {
                ComputeDirectionalOffsets(oci, EnumKind.RC, start, end,
                    haunchStart, haunchEnd, out double rightHaunch, out double leftHaunch);

                //左ハンチ長
                SetMappedParameters(instance, mapping, StringTable.Fragment10384Len4(), leftHaunch, true, false, false);
                //右ハンチ長
                SetMappedParameters(instance, mapping, StringTable.Fragment8798Len4(), rightHaunch, true, false, false);
            }
            // The common label joins a late or normal prefix and the 1-based grid indices: start
            // X, end X, start Y, end Y and the start Z index. This exact text is rebuilt in
            // CollectRcBeamParams and read back in BuildBeamParams.
            SetMappedParameters(instance, mapping, StringTable.Fragment12862Len14(), (isLate ? StringTable.В() : StringTable.Б()) + StringTable.LookupText279() +
                start.GridIndex.Item1 + StringTable.п() + end.GridIndex.Item1 + 
                StringTable.о() + start.GridIndex.Item2 + StringTable.о() + 
                end.GridIndex.Item2 + StringTable.л() + 
                start.GridIndex.Item3,true,false,false);

            if (!isLate)
            {
                // The plus, minus and cantilever kinds get empty strings for all four grid-axis
                // labels. Other kinds take axis names from Grid.XAxes and Grid.YAxes using the
                // 1-based start and end indices.
                var noGrid = familyKind == EnumFamily.RC梁ハンチ付Plus || familyKind == EnumFamily.RC梁ハンチ付Minus || familyKind == EnumFamily.RC梁右跳出梁 || familyKind == EnumFamily.RC梁左跳出梁;

                SetMappedParameters(instance, mapping, StringTable.Fragment10322Len12(), noGrid ? "" : FrameBuilder.Grid.XAxes[start.GridIndex.Item1 - 1].Item1, true, false, false);
                SetMappedParameters(instance, mapping, StringTable.Fragment10230Len12(), noGrid ? "" : FrameBuilder.Grid.YAxes[start.GridIndex.Item2 - 1].Item1, true, false, false);
                SetMappedParameters(instance, mapping, StringTable.Fragment10202Len12(), noGrid ? "" : FrameBuilder.Grid.XAxes[end.GridIndex.Item1 - 1].Item1, true, false, false);
                SetMappedParameters(instance, mapping, StringTable.Fragment9984Len12(), noGrid ? "" : FrameBuilder.Grid.YAxes[end.GridIndex.Item2 - 1].Item1, true, false, false);
            }

            // With detailed settings on, the instance id, grid indices and base points are
            // recorded for later detail processing.
            if (AppState.Settings.IsDetailed)
            {
                DetailCollector.DetailBox box = new ()
                {
                    StartX = start.GridIndex.Item1,
                    StartY = start.GridIndex.Item2,
                    StartZ = start.GridIndex.Item3,
                    EndX = end.GridIndex.Item1,
                    EndY = end.GridIndex.Item2,
                    EndZ = start.GridIndex.Item3,
                    ElementId = instance.Id,
                    StartPoint = start.BasePoint,
                    EndPoint = end.BasePoint
                };

                // Late members are queued with column boxes and the rest with beam boxes, so the
                // two are handled by separate lists.
                if (isLate)
                {
                    DetailCollector.ColumnBoxes.Add(box);
                }
                else
                {
                    DetailCollector.BeamBoxes.Add(box);
                }

            }
        }

        /// <summary>
        /// Creates one steel beam between two member ends. It follows the same checks and lookup
        /// steps as PlaceRcBeam, then moves the endpoints for rotation and writes end lengths,
        /// haunches, opening labels and joints for non-late members. It also writes steel material,
        /// grid labels and, when the license feature is present, stud or top-joint settings. When
        /// the ends are too close, an error is logged and nothing is created.
        /// </summary>
        internal static void PlaceSteelBeam(FrameBuilder.MemberEnd start, FrameBuilder.MemberEnd end, EnumBuzai buzai, string buzaiFugo, double haunchStart, double haunchEnd,
            double length, int startOpening, int endOpening,(int,double,int,double) joints, GGGSTAxStructure axis,  EnumFamily familyKind, EnumOCI oci, bool isLate, bool labelFlag, double rotation, double offset)
        {
            if (start.BasePoint.DistanceTo(end.BasePoint) < Ext.Tomm(RevitModelHelper.Document.Application.ShortCurveTolerance))
            {
                LogBuilder.entries.Add(new LogBuilder.LogEntry(EnumLogType.エラー, StringTable.LookupText278(),
                    buzaiFugo, ""));
                return;
            }
            FindLevel(FrameBuilder.Grid.ZLevels[start.GridIndex.Item3 - 1].Item1);
            var level = FindLevel(
                FrameBuilder.Grid.ZLevels[end.GridIndex.Item3 - 1].Item1);

            //部材タイプ取得.
            var mapping = MappingTable.MappingsByFamily[(familyKind,EnumMappingBuzai.壁)];

            //ファミリ.
            var familyElement = RevitModelHelper.FindFamilyByName(mapping.GetFamilyName(buzai));

            //タイプ.
            var typeName = BuildLabel(axis.Fugo, start.GridIndex.Item3, isLate | labelFlag, EnumOCI.no);
            typeName += oci.ToText();
            var symbol = RevitModelHelper.FindFamilySymbolByName(familyElement, typeName);

            // Rotation is negated here as in the RC path. The negated value drives both
            // AdjustForRotation and the bend-direction angle.
            rotation = rotation * -1;

            RevitModelHelper.Document.Regenerate();

            var startPoint = GeometryFuncs.GeometryUtils.CopyPoint(start.BasePoint);

            var endPoint = GeometryFuncs.GeometryUtils.CopyPoint(end.BasePoint);

            // AdjustForRotation receives the local endpoints by reference and may move them using
            // offset and rotation. Its returned kind is kept for ApplyZJustification after the
            // instance exists.
            var rotateKind = AdjustForRotation(ref startPoint, ref endPoint, offset, rotation, familyKind, isLate);

            //配置
            var instance = RevitModelHelper.CreateBracedFraming(symbol, 
                Ext.Toft(startPoint), Ext.Toft(endPoint), Ext.Toft(start.AdjustedPoint), Ext.Toft(end.AdjustedPoint), level, isLate);

            //角度補正.
            if (rotation != 0)
            {
                // Z justification is applied only for rotated beams, and it happens before the
                // bend angle is set.
                ApplyZJustification(rotateKind, instance);
                RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.STRUCTURAL_BEND_DIR_ANGLE), Ext.ToRad(rotation), true, false, false);
            }

            //配置情報を登録.
            RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.Θ()), buzaiFugo, true, false, false);

            // Unlike the RC path, steel end lengths are written unconditionally and without the
            // quarter-span fallback. Zero values stay zero.
            double rightLength = axis.LLLS;
            double leftLength = axis.RLLS;

            SwapByOrientation(oci, ref leftLength, ref rightLength);

            SetMappedParameters(instance, mapping, StringTable.Fragment10502Len8(), leftLength, true, false, false);
            SetMappedParameters(instance, mapping, StringTable.Fragment10388Len8(), rightLength, true, false, false);

            // Steel haunch lengths are written for every steel kind, computed with EnumKind.S.
            ComputeDirectionalOffsets(oci, EnumKind.S, start, end,
                haunchStart, haunchEnd, out double rightHaunch, out double leftHaunch);

            //左ハンチ長
            SetMappedParameters(instance, mapping, StringTable.Fragment10384Len4(), leftHaunch, true, false, false);
            //右ハンチ長
            SetMappedParameters(instance, mapping, StringTable.Fragment8798Len4(), rightHaunch, true, false, false);

            //始端側開口
            SetMappedParameters(instance, mapping, StringTable.Fragment9906Len14(), JobLoader.GetOrientationLabel(startOpening), true, false, false);
            //終端側開口
            SetMappedParameters(instance, mapping, StringTable.Fragment9820Len14(), JobLoader.GetOrientationLabel(endOpening), true, false, false);

            // Both end elevation offsets are forced to zero.
            RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.STRUCTURAL_BEAM_END0_ELEVATION), 0, false, false, false);
            RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.STRUCTURAL_BEAM_END1_ELEVATION), 0, false, false, false);

            // Joint type and joint length are written only for non-late members. A length is kept
            // only when its joint type equals 1. For example, joints (1, 450, 2, 300) gives a left
            // length of 450 and a right length of 0.
            if (!isLate)
            {
                //継手左タイプ
                SetMappedParameters(instance, mapping, StringTable.Fragment9762Len16(), joints.Item1, false, false, false);
                //左継手長
                SetMappedParameters(instance, mapping, StringTable.Fragment16576Len14(), joints.Item1 == 1 ? joints.Item2 : 0, true, false, false);
                //継手右タイプ
                SetMappedParameters(instance, mapping, StringTable.Fragment7426Len16(), joints.Item3, false, false, false);
                //右継手長
                SetMappedParameters(instance, mapping, StringTable.Fragment9462Len14(), joints.Item3 == 1 ? joints.Item4 : 0, true, false, false);
            }

            // Steel material is looked up from axis.CShape.MM rather than from grid position as
            // for concrete.
            var steelMaterial = JobData.GetMateSteel(axis.CShape.MM);
            RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), steelMaterial, true, false, true);
            // This common label uses the same format as in PlaceRcBeam, so readback and comparison
            // treat both member types alike.
            SetMappedParameters(instance, mapping, StringTable.Fragment12862Len14(), (isLate ? StringTable.В() : StringTable.Б()) + StringTable.LookupText279() +
                start.GridIndex.Item1 + StringTable.п() + end.GridIndex.Item1 +
                StringTable.о() + start.GridIndex.Item2 + StringTable.о() +
                end.GridIndex.Item2 + StringTable.л() +
                start.GridIndex.Item3, true, false, false);

            if (!isLate)
            {
                // For steel, only the four H and BH cantilever kinds suppress the grid-axis
                // labels.
                var noGrid = familyKind == EnumFamily.S梁右跳出梁H || familyKind == EnumFamily.S梁右跳出梁BH || familyKind == EnumFamily.S梁左跳出梁H ||
                    familyKind == EnumFamily.S梁左跳出梁BH;

                SetMappedParameters(instance, mapping, StringTable.Fragment10322Len12(), noGrid ? "" : FrameBuilder.Grid.XAxes[start.GridIndex.Item1 - 1].Item1, true, false, false);
                SetMappedParameters(instance, mapping, StringTable.Fragment10230Len12(), noGrid ? "" : FrameBuilder.Grid.YAxes[start.GridIndex.Item2 - 1].Item1, true, false, false);

                SetMappedParameters(instance, mapping, StringTable.Fragment10202Len12(), noGrid ? "" : FrameBuilder.Grid.XAxes[end.GridIndex.Item1 - 1].Item1, true, false, false);
                SetMappedParameters(instance, mapping, StringTable.Fragment9984Len12(), noGrid ? "" : FrameBuilder.Grid.YAxes[end.GridIndex.Item2 - 1].Item1, true, false, false);
            }

            // Stud and top-joint parameters are written only when HasSmzFeature is set. They are
            // set by name through LookupParameter rather than through the mapping.
            if (LicenseManager.HasSmzFeature)
            {
                // Late members get stud flags, with opening value 1 mapping to 0 and any other
                // value to 1. Other members store the raw opening values as joint types.
                if (isLate)
                {
                    //始端側上側スタッド有無
                    RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.Fragment9342Len18()),
                        startOpening == 1 ? 0 : 1, false, false, false);
                    //終端側上側スタッド有無
                    RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.Fragment9228Len18()),
                        endOpening == 1 ? 0 : 1, false, false, false);
                }
                else
                {
                    //始端側上端接合部タイプ
                    RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.Fragment13564Len20()), startOpening, false, false, false);
                    //終端側上端接合部タイプ
                    RevitModelHelper.SetParameterValue(instance.LookupParameter(StringTable.Fragment8844Len20()), endOpening, false, false, false);
                }
            }
        }

        /// <summary>
        /// Reads a placed beam's parameters into ParamEntry lists grouped by parameter type.
        /// Entries cover type and family, XY coordinates and endpoints, grid labels, haunch
        /// lengths, level and Z values, and rotation. Depending on kind, concrete strength and
        /// covers or steel joints, openings and material follow. The fugo, end lengths and, under
        /// the license feature, stud or joint flags come last. Which entries appear depends on
        /// isLate, kind and the license flag, mirroring the placement methods.
        /// </summary>
        internal static List<ParamEntry> BuildBeamParams(bool isLate, FamilyInstance instance,EnumFamily familyKind,
            List<XYZ> points, EnumKind kind, EnumMappingBuzai mappingBuzai)
        {

            List<ParamEntry> result = [];

            // The mapping is keyed by familyKind and the caller's mappingBuzai, not fixed as in
            // the placement methods. A missing pair throws from the dictionary indexer.
            var mapping = MappingTable.MappingsByFamily[(familyKind, mappingBuzai)];

            var paramType = DiffCommon.EnumParamType.部材の符号;
            // Family name and type name are the first entries under the fugo parameter type.
            result.Add(new ParamEntry(StringTable.ҝ(), instance.Symbol.FamilyName, paramType, kind, false, false, true));

                // In the IsAzs case, the type label is read from a named text parameter instead of
                // the symbol name.
                if (AppState.IsAzs)
                {
                    //リンクモデルの場合は、コメント取得できない場合がある
                    var comment = RevitModelHelper.GetParameterTextByName(instance, StringTable.ReadTextAt8760Length14());
                    // A blank text value falls back to the type name, so the entry is never empty
                    // just because the parameter was unset.
                    if(comment.Trim() =="")
                    {
                        comment = instance.Symbol.Name;
                    }
                    result.Add(new ParamEntry(StringTable.Fragment4054Len8(), comment, paramType, kind, false, false, true));
                }
                else
                {
                    result.Add(new ParamEntry(StringTable.Fragment4054Len8(), instance.Symbol.Name, paramType, kind, false, false, true));
                }

            // AddGroupValues is given the type (Symbol) here, so this group is read from type
            // parameters. Later calls pass the instance itself.
            AddGroupValues(result, mapping, instance.Symbol, StringTable.Έ(), paramType, kind, false, false);

            paramType = DiffCommon.EnumParamType.部材のXY座標;
            // The first XY entry comes from the caller's points, projected to XY. The second comes
            // from the instance's own endpoints through GetMemberEndpoints.
            result.Add(new ParamEntry(StringTable.Ζ(),
                new List<DiffCommon.Vector3D> { GeometryFuncs.GeometryUtils.ToVector3D(points[0].ToXY()), GeometryFuncs.GeometryUtils.ToVector3D(points[1].ToXY()) }, paramType, kind, false, false, true));
            // The endpoint entry is read from the instance rather than from the caller's points.
            result.Add(new ParamEntry(StringTable.Η(), RevitModelHelper.GetMemberEndpoints(instance), paramType, kind, true, false, false));

            //共通
            AddGroupValues(result, mapping, instance, StringTable.Fragment12862Len14(), paramType, kind, false, true);

            // Grid-axis labels are read only for non-late members, matching the placement methods
            // that write them only in that case.
            if (!isLate)
            {
                AddGroupValues(result, mapping, instance, StringTable.Fragment10322Len12(), paramType, kind, false, true);
                AddGroupValues(result, mapping, instance, StringTable.Fragment10230Len12(), paramType, kind, false, true);

                AddGroupValues(result, mapping, instance, StringTable.Fragment10202Len12(), paramType, kind, false, true);
                AddGroupValues(result, mapping, instance, StringTable.Fragment9984Len12(), paramType, kind, false, true);
            }

            //ハンチ長

            AddGroupWithMode(result, mapping, instance, StringTable.Fragment10384Len4(), paramType, kind, false, true);
            AddGroupWithMode(result, mapping, instance, StringTable.Fragment8798Len4(), paramType, kind, false, true);

            paramType = DiffCommon.EnumParamType.部材のレベル;
            // The level index comes from the instance's base level id. It then indexes
            // MemberRegistry.Summaries for the level key, so it must be a valid position in that
            // list.
            var levelIndex = FindLevelIndexById(instance.get_Parameter(BuiltInParameter.FAMILY_BASE_LEVEL_PARAM).AsElementId());
            result.Add(new ParamEntry(StringTable.д(), MemberRegistry.Summaries[levelIndex].Key, paramType, kind, true, false, false));
            result.Add(new ParamEntry(StringTable.Fragment8606Len20(), levelIndex, paramType, kind, true, false, false));

            // Start and end Z values come from the caller's points, not from the instance.
            result.Add(new ParamEntry(StringTable.Fragment8474Len14(), points[0].Z, paramType, kind, false, false, true));
            result.Add(new ParamEntry(StringTable.Fragment8360Len14(), points[1].Z, paramType, kind, false, false, true));

            //回転
            paramType = DiffCommon.EnumParamType.部材の回転;
            // The bend-direction angle is read back and converted with ToAng, to compare with the
            // negated rotation stored by the placement methods.
            result.Add(new ParamEntry(StringTable.Ҝ(), RevitModelHelper.GetParameterNumber(instance, BuiltInParameter.STRUCTURAL_BEND_DIR_ANGLE, false).ToAng(),
                paramType, kind, false, false, true));

            // Concrete strength and covers belong to RC and SRC kinds. Strength is added only if
            // the material parameter actually holds a value.
            if (kind == EnumKind.RC || kind == EnumKind.SRC)
            {
                paramType = DiffCommon.EnumParamType.部材のコンクリート強度;
                if (instance.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM).HasValue)
                {
                    result.Add(new ParamEntry(StringTable.ҳ(), RevitModelHelper.GetParameterText(instance, BuiltInParameter.STRUCTURAL_MATERIAL_PARAM),
                        paramType, kind, false, false, true));
                }

                paramType = DiffCommon.EnumParamType.部材のかぶり;
                //梁のかぶり

                AddGroupWithMode(result, mapping, instance, StringTable.Ξ(), paramType, kind, false, true);
                AddGroupWithMode(result, mapping, instance, StringTable.Ο(), paramType, kind, false, true);
                AddGroupWithMode(result, mapping, instance, StringTable.Π(), paramType, kind, false, true);
                AddGroupWithMode(result, mapping, instance, StringTable.Μ(), paramType, kind, false, true);
            }

            // Steel joints, openings and steel material belong to S and SRC kinds, so SRC beams
            // collect both groups.
            if (kind == EnumKind.S || kind == EnumKind.SRC)
            {
                paramType = DiffCommon.EnumParamType.部材の継手;
                //鉄骨継手
                if (!isLate)
                {

                    // Joint types use AddGroupIdValues, unlike the numeric joint lengths.
                    AddGroupIdValues(result, mapping, instance, StringTable.Fragment9762Len16(), paramType, kind, true);
                    AddGroupWithMode(result, mapping, instance, StringTable.Fragment16576Len14(), paramType, kind, false, true);
                    AddGroupIdValues(result, mapping, instance, StringTable.Fragment7426Len16(), paramType, kind, true);
                    AddGroupWithMode(result, mapping, instance, StringTable.Fragment9462Len14(), paramType, kind, false, true);
                }

                //開口長さ
                AddGroupValues(result, mapping, instance, StringTable.Fragment9906Len14(), paramType, kind,false, true);
                // Opening entries are collected for late and non-late steel members alike, like
                // the opening labels written at placement.
                AddGroupValues(result, mapping, instance, StringTable.Fragment9820Len14(), paramType, kind, false, true);

                paramType = DiffCommon.EnumParamType.部材その他;
                //鉄骨梁強度
                if (instance.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM).HasValue)
                {
                    result.Add(new ParamEntry(StringTable.Λ(), RevitModelHelper.GetParameterText(instance, BuiltInParameter.STRUCTURAL_MATERIAL_PARAM),
                        paramType, kind, false, true, false));
                }
            }

            // The fugo, read by name, and the two end lengths are appended for every kind.
            paramType = DiffCommon.EnumParamType.部材その他;

            result.Add(new ParamEntry(StringTable.Θ(), RevitModelHelper.GetParameterTextByName(instance, StringTable.Θ()),
                paramType, kind, true, false, false));
            AddGroupWithMode(result, mapping, instance, StringTable.Fragment10502Len8(), paramType, kind, false, false);
            AddGroupWithMode(result, mapping, instance, StringTable.Fragment10388Len8(), paramType, kind, false, false);

            // Stud and joint flags are read only for pure S beams under the license feature. Each
            // one is added only if the instance has that parameter as writable, so families
            // without it add no entry.
            if(LicenseManager.HasSmzFeature && kind == EnumKind.S)
            {
                paramType = DiffCommon.EnumParamType.部材の継手;
                //スタッド 始端側上側スタッド有無
                if (isLate)
                {
                    if (RevitModelHelper.HasWritableParameter(instance, StringTable.Fragment9342Len18()))
                    {
                        result.Add(new ParamEntry(StringTable.Fragment9342Len18(), RevitModelHelper.GetParameterIntByName(instance, StringTable.Fragment9342Len18()),
                            paramType, kind, false, false,true));
                    } 
                    //終端側上側スタッド有無
                    if (RevitModelHelper.HasWritableParameter(instance, StringTable.Fragment9228Len18()))
                    {
                        result.Add(new ParamEntry(StringTable.Fragment9228Len18(), RevitModelHelper.GetParameterIntByName(instance, StringTable.Fragment9228Len18()),
                            paramType, kind, false, false, true));
                    }
                }
                else
                {
                    // Non-late members carry the top-joint type parameters instead of the stud
                    // flags.
                    if (RevitModelHelper.HasWritableParameter(instance, StringTable.Fragment13564Len20()))
                    {
                        result.Add(new ParamEntry(StringTable.Fragment13564Len20(), RevitModelHelper.GetParameterIntByName(instance, StringTable.Fragment13564Len20()),
                            paramType, kind, false, false, true));
                    }
                    if (RevitModelHelper.HasWritableParameter(instance, StringTable.Fragment8844Len20()))
                    {
                        result.Add(new ParamEntry(StringTable.Fragment8844Len20(), RevitModelHelper.GetParameterIntByName(instance, StringTable.Fragment8844Len20()),
                            paramType, kind, false, false, true));
                    }
                }
            }

            // The list order follows the order of the calls above.
            return result;
        }

        /// <summary>
        /// Builds the ParamEntry list an RC beam placed by PlaceRcBeam with the same arguments is
        /// expected to have, without creating an instance. The label, grid, haunch, level,
        /// rotation, material, cover and end-length steps repeat the placement logic. A change to
        /// one method's rules must be matched in the other.
        /// </summary>
        internal static List<ParamEntry> CollectRcBeamParams(FrameBuilder.MemberEnd start, FrameBuilder.MemberEnd end, EnumBuzai buzai, string buzaiFugo, double haunchStart, double haunchEnd, (double, double, double, double) covers, GGGSTAxStructure axis, EnumFamily familyKind, EnumOCI oci, bool isLate, bool labelFlag, double rotation, double offset)
        {
            List <ParamEntry> result = [];

            // The level is resolved by name from the end point's Z index, with the same 1-based
            // indexing as placement.
            FindLevel(
                FrameBuilder.Grid.ZLevels[end.GridIndex.Item3 - 1].Item1);

            //部材タイプ取得.
            var mapping = MappingTable.MappingsByFamily[(familyKind, EnumMappingBuzai.壁)];

            var kind = EnumKind.RC;

            // Negated as in PlaceRcBeam, so a 15 input is recorded as -15, matching the value
            // BuildBeamParams reads back.
            rotation = rotation * -1;

            var startPoint = GeometryFuncs.GeometryUtils.CopyPoint(start.BasePoint);
            var endPoint = GeometryFuncs.GeometryUtils.CopyPoint(end.BasePoint);

            var paramType = DiffCommon.EnumParamType.部材の符号;
            // The type name is built exactly as for symbol lookup during placement.
            var typeName = BuildLabel(axis.Fugo, start.GridIndex.Item3, isLate | labelFlag, EnumOCI.no) + oci.ToText();

            // Family name comes from the mapping rather than from an instance, since no instance
            // exists here.
            AddEntry(result, StringTable.ҝ(), mapping.FamilyName, paramType, kind, false, true, false);
            AddEntry(result, StringTable.Fragment4054Len8(), typeName, paramType, kind, false, true, false);
            AddEntry(result, StringTable.Έ(), axis.Fugo, paramType, kind, true, false, false);

            paramType = DiffCommon.EnumParamType.部材のXY座標;
            // XY coordinates come from the member ends' base points.
            AddEntry(result, StringTable.Ζ(), new List<DiffCommon.Vector3D> { GeometryFuncs.GeometryUtils.ToVector3D(startPoint.ToXY()), GeometryFuncs.GeometryUtils.ToVector3D(endPoint.ToXY()) }, paramType, kind, false, true, false);

            //共通
            AddMappedEntry(result, mapping, StringTable.Fragment12862Len14(), (isLate ? StringTable.В() : StringTable.Б()) + StringTable.LookupText279() +
                start.GridIndex.Item1 + StringTable.п() + end.GridIndex.Item1 +
                StringTable.о() + start.GridIndex.Item2 + StringTable.о() +
                end.GridIndex.Item2 + StringTable.л() +start.GridIndex.Item3, paramType, kind, false, true, false);

            if (!isLate)
            {
                // Same rule as in PlaceRcBeam: these four kinds record empty grid-axis labels.
                var noGrid = familyKind == EnumFamily.RC梁ハンチ付Plus || familyKind == EnumFamily.RC梁ハンチ付Minus || familyKind == EnumFamily.RC梁右跳出梁 || familyKind == EnumFamily.RC梁左跳出梁;

                AddMappedEntry(result, mapping, StringTable.Fragment10322Len12(), noGrid ? "" : FrameBuilder.Grid.XAxes[start.GridIndex.Item1 - 1].Item1, paramType, kind, false, true, false);
                AddMappedEntry(result, mapping, StringTable.Fragment10230Len12(), noGrid ? "" : FrameBuilder.Grid.YAxes[start.GridIndex.Item2 - 1].Item1, paramType, kind, false, true, false);
                AddMappedEntry(result, mapping, StringTable.Fragment10202Len12(), noGrid ? "" : FrameBuilder.Grid.XAxes[end.GridIndex.Item1 - 1].Item1, paramType, kind, false, true, false);
                AddMappedEntry(result, mapping, StringTable.Fragment9984Len12(), noGrid ? "" : FrameBuilder.Grid.YAxes[end.GridIndex.Item2 - 1].Item1, paramType, kind, false, true, false);
            }

            //ハンチ長

            if (familyKind == EnumFamily.RC梁ハンチ付 || familyKind == EnumFamily.RC梁ドロップハンチ付 || familyKind == EnumFamily.RC梁ハンチ付Plus ||
                familyKind == EnumFamily.RC梁ハンチ付Minus || familyKind == EnumFamily.RC梁右跳出梁 || familyKind == EnumFamily.RC梁左跳出梁)
            {
                // Haunch values come from the same call and kinds as placement, so expected and
                // placed haunches agree.
                ComputeDirectionalOffsets(oci, kind, start, end,
                    haunchStart, haunchEnd, out double rightHaunch, out double leftHaunch);

                //左ハンチ長
                AddMappedEntry(result, mapping, StringTable.Fragment10384Len4(), leftHaunch, paramType, kind, false, true, false);
                //右ハンチ長
                AddMappedEntry(result, mapping, StringTable.Fragment8798Len4(), rightHaunch, paramType, kind, false, true, false);
            }

            paramType = DiffCommon.EnumParamType.部材のレベル;
            // The level index is found by level name and then indexes MemberRegistry.Summaries for
            // the key.
            int levelIndex = FindLevelIndexByName(
                FrameBuilder.Grid.ZLevels[end.GridIndex.Item3 - 1].Item1);
            AddEntry(result, StringTable.Fragment8606Len20(), levelIndex, paramType, kind, true, false, false);
            AddEntry(result, StringTable.д(), MemberRegistry.Summaries[levelIndex].Key, paramType, kind, true, false, false);
            AddEntry(result, StringTable.Fragment8474Len14(), startPoint.Z, paramType, kind, false, true, false);
            AddEntry(result, StringTable.Fragment8360Len14(), endPoint.Z, paramType, kind, false, true, false);

            //回転
            paramType = DiffCommon.EnumParamType.部材の回転;
            // The negated rotation is recorded in the same units it was passed in.
            AddEntry(result, StringTable.Ҝ(), rotation, paramType, kind, false, true, false);

            paramType = DiffCommon.EnumParamType.部材のコンクリート強度;
            var concreteFc = JobData.GetMateFC(end.GridIndex.Item3, GetBuzaiCode(buzai));
            // If no material with the strength name exists in the document, the raw strength text
            // becomes the expected value.
            var materialName = RevitModelHelper.FindMaterialByName(concreteFc)?.Name ?? concreteFc;
            AddEntry(result, StringTable.ҳ(), materialName, paramType, kind, false, true, false);

            paramType = DiffCommon.EnumParamType.部材のかぶり;
            // Cover entries use the same tuple order as placement.
            AddMappedEntry(result, mapping, StringTable.Ξ(), covers.Item1, paramType, kind, false, true, false);
            AddMappedEntry(result, mapping, StringTable.Ο(), covers.Item2, paramType, kind, false, true, false);
            AddMappedEntry(result, mapping, StringTable.Π(), covers.Item3, paramType, kind, false, true, false);
            AddMappedEntry(result, mapping, StringTable.Μ(), covers.Item4, paramType, kind, false, true, false);

            paramType = DiffCommon.EnumParamType.部材その他;
            AddEntry(result, StringTable.Θ(), buzaiFugo, paramType, kind, false, false, false);

            // End lengths repeat the placement rule: quarter-span defaults for zeros, and a reset
            // when the ends fill the span. For example, length 6000 with left 0 and right 0 gives
            // 1500 each.
            if (familyKind == EnumFamily.RC梁ドロップハンチ付 || familyKind == EnumFamily.RC梁ハンチ付 || familyKind == EnumFamily.RC梁ハンチ付Plus || familyKind == EnumFamily.RC梁ハンチ付Minus)
            {
                double leftLength = axis.RLLRC;
                double rightLength = axis.LLLRC;

                SwapByOrientation(oci, ref leftLength, ref rightLength);

                var length = start.BasePoint.DistanceTo(end.BasePoint);

                // A zero left value becomes a quarter of the span, as in PlaceRcBeam.
                if (leftLength == 0)
                {
                    leftLength = length / 4.0;
                }
                if (rightLength == 0)
                {
                    rightLength = length / 4.0;
                }

                // Overlapping or touching end lengths reset both to a quarter of the span.
                if (length - leftLength - rightLength <= 0)
                {
                    leftLength = length / 4.0;
                    rightLength = length / 4.0;
                }

                //左端寄長さ
                AddMappedEntry(result, mapping, StringTable.Fragment10502Len8(), leftLength, paramType, kind, true, false, false);
                //右端寄長さ
                AddMappedEntry(result, mapping, StringTable.Fragment10388Len8(), rightLength, paramType, kind, true, false, false);
            }


            // Non-haunched kinds end without end-length entries, matching placement, which writes
            // none for them.
            return result;
        }
    }
}
