/*
 * Builds the STB member and section records for braces, girders, beams, steel brace sections and
 * RC wall sections from the grouped Revit elements in ModelSync.CurrentGroups and the shared
 * AllSections list. Each of the five methods follows the same pattern. It returns true at once
 * when there is nothing to process, then replaces its target list in StbData with a new one and
 * sets the progress bar maximum. It then builds one record per item and appends it. The member
 * methods take their id from the shared nextMemberId counter, so braces, girders and beams get
 * consecutive ids in the order the methods are called, and they look up the section record by
 * Serial in AllSections. Every method except the wall one writes a key or export value back onto a
 * Revit parameter after adding its record. Any exception is logged once through LogBuilder and
 * turns the result into false.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using Autodesk.Revit.DB;
using DalraVik;
using DiffCommon;

namespace App.Conversion
{
    /// <summary>
    /// STB出力処理
    /// </summary>
    internal partial class StbExporter
    {
        /// <summary>
        /// ブレース情報の取得
        /// </summary>
        private bool AddBraces(FrmProgressBar progress)
        {
            //処理結果
            bool result = true;

            //インスタンス情報の追加
            string progressText = StringTable.ReadTextAt6548Length12();

            //ブレースがなければ抜ける
            if(!ModelSync.CurrentGroups.BraceFrames.Any()) { return result; }

            // Everything after the empty check runs inside one try, including the list reset and
            // the progress setup, so a failure there is logged the same way as a failure on a
            // single brace.
            try
            {
                //処理対象
                int count = ModelSync.CurrentGroups.BraceFrames.Count();
                // The progress maximum equals the item count, and the loop reports n + 1, so the
                // last item fills the bar exactly.
                progress.progressBar.Maximum = count;

                //ブレース情報初期化
                StbData.StbModel.StbMembers.StbBraces = new List<STBclass14.StbModelClass.StbMembersClass.StbBrace>();

                // Select pairs each brace with its zero-based position. The order of BraceFrames
                // therefore decides the order of records and ids in the output.
                foreach (var entry in ModelSync.CurrentGroups.BraceFrames.Select((val, idx) => new { val, idx }))
                {
                    // A brace is a single MemberRecord, while girders and beams arrive as arrays
                    // of records that make up one member.
                    RevitModelHelper.MemberRecord brace = entry.val;
                    // n is zero-based and is used only for the progress display, so with 5 braces
                    // the bar reports 1 through 5.
                    int n = entry.idx;

                    //プログレスバーの更新
                    progress.AdvanceProgress(n + 1, FoundationBuilder.FormatCountText(progressText, n + 1, count), "", "");

                    //GUIDの取得
                    string guid = (string)brace.Parameters.Find(a => a.OriginalName == StringTable.cdl()).Values[0];
                    // The guid is passed by ref, so AssignSharedGuid may replace the value read
                    // from the XMLID parameter before it is written into the record.
                    AssignSharedGuid(ref guid, new List<Element> { brace.Element });

                    //対応する断面情報を取得
                    SectionInfo sec = AllSections.Find(o => o.Serial == brace.SectionIndex);

                    //始終点情報
                    List<XYZ> basePoints = (List<XYZ>)brace.Parameters.Find(m => m.OriginalName == StringTable.bou()).Values[0];
                    // The stored pair is the reference line only when it holds exactly two points.
                    // Otherwise the element's own end points are used, which makes both offsets
                    // zero.
                    XYZ bs = basePoints.Count == 2 ? basePoints[0] : brace.Points[0];
                    XYZ be = basePoints.Count == 2 ? basePoints[1] : brace.Points[1];
                    // Node ids come straight from the record's Indices. Index 0 is the start node
                    // and index 1 the end node, matching Points[0] and Points[1].
                    int ns = brace.Indices[0];
                    int ne = brace.Indices[1];
                    // The offset is the element end minus the reference end. For example,
                    // Points[0] = (100,0,50) and bs = (100,0,0) give an offset of (0,0,50).
                    XYZ os = brace.Points[0] - bs;
                    // The end offset uses the same subtraction. The points are used as stored,
                    // with no unit conversion here, so any scaling must already be present in
                    // Points and in the stored reference points.
                    XYZ oe = brace.Points[1] - be;

                    //ブレースデータから各種データを取得
                    STBclass14.StbModelClass.StbMembersClass.StbBrace stbBraceTmp = new STBclass14.StbModelClass.StbMembersClass.StbBrace()
                    {                        
                        id = nextMemberId,
                        guid = guid,
                        id_section = sec.Serial,
                        name = brace.Name,
                        idNode_start = ns,
                        idNode_end = ne,
                        kind_structure = StringTable.ReadTextAt100Length2(),
                        offset_start_X = os.X,
                        offset_start_Y = os.Y,
                        offset_start_Z = os.Z,
                        offset_end_X = oe.X,
                        offset_end_Y = oe.Y,
                        offset_end_Z = oe.Z,
                        rotate = 0,
                        condition_start = "",
                        condition_end = "",
                    };

                    // The counter advances only after a record has been built, so a brace that
                    // throws before this point uses up no id. The next member method carries on
                    // from the value left here.
                    nextMemberId++;

                    //STB情報に登録
                    StbData.StbModel.StbMembers.StbBraces.Add(stbBraceTmp);

                    //通し番号インスタンスの要素番号に書き込み
                    RevitModelHelper.SetParameterValue(brace.Element.LookupParameter(StringTable.ReadTextAt8760Length14()), brace.ExportValue, true, false, false);
                }
            }
            catch (Exception err)
            {
                // Any exception ends the whole loop. Records already added stay in the list, and
                // the caller sees false together with one logged error.
                result = false;
                // The progress label is passed to FormatError together with the exception, so the
                // one log entry is tied to the member kind being exported.
                LogBuilder.AddEntry(EnumLogType.エラー, FormatError(progressText, err), "", "");
            }

            // True means every brace was written or there were none. False means the loop stopped
            // at the first failure.
            return result;
        }

        /// <summary>
        /// 大梁の取得
        /// </summary>
        private bool AddGirders(FrmProgressBar progress)
        {
            //処理結果
            bool result = true;

            //インスタンス情報の追加
            string progressText = StringTable.ReadTextAt10910Length8();

            //大梁がなければ抜ける
            if (!ModelSync.CurrentGroups.BeamGroups.Any()) { return result; }

            // As with braces, one try covers the list reset, the progress setup and the whole loop
            // over girder groups.
            try
            {
                //処理対象
                int count = ModelSync.CurrentGroups.BeamGroups.Count();
                // The maximum counts groups, not elements, so a girder made of three segments
                // advances the bar by one step.
                progress.progressBar.Maximum = count;

                //大梁情報初期化
                StbData.StbModel.StbMembers.StbGirders = new List<STBclass14.StbModelClass.StbMembersClass.StbGirder>();

                // Each entry is an array of MemberRecord, and its index is used only for the
                // progress text.
                foreach (var entry in ModelSync.CurrentGroups.BeamGroups.Select((val, idx) => new { val, idx }))
                {
                    // Each group is an array whose first record supplies the name, guid, nodes and
                    // reference points for the whole girder.
                    RevitModelHelper.MemberRecord[] girder = entry.val;
                    // Progress is reported as n + 1 of count, the same as for braces.
                    int n = entry.idx;

                    //プログレスバーの更新
                    progress.AdvanceProgress(n + 1, FoundationBuilder.FormatCountText(progressText, n + 1, count), "", "");

                    //パラメータ一覧
                    List<FoundationBuilder.ParamEntry> insParamList = new List<FoundationBuilder.ParamEntry>();
                    // Parameters from every record in the group are merged into one list, so the
                    // lookups below see values from all segments of the girder.
                    girder.ToList().ForEach(a => insParamList.AddRange(a.Parameters));

                    //GUIDの取得
                    string guid = (string)girder[0].Parameters.Find(m => m.OriginalName == StringTable.cdl()).Values[0];
                    // All elements in a girder group share one guid, and it is taken from the
                    // first record.
                    AssignSharedGuid(ref guid, girder.Select(m => m.Element).ToList());

                    //始終点情報
                    List<XYZ> basePoints = (List<XYZ>)girder[0].Parameters.Find(m => m.OriginalName == StringTable.bou()).Values[0];
                    // Only the first record of the group is checked for a two-point reference
                    // line, even when the group holds several segments.
                    XYZ bs = basePoints.Count == 2 ? basePoints[0] : girder[0].Points[0];
                    XYZ be = basePoints.Count == 2 ? basePoints[1] : girder[0].Points[1];
                    // The start and end node ids also come from the first record alone. A
                    // multi-segment girder is therefore written as a single member from
                    // girder[0]'s Indices.
                    int ns = girder[0].Indices[0];
                    int ne = girder[0].Indices[1];
                    // The offsets are measured from girder[0]'s own end points. With no stored
                    // reference pair they are (0,0,0).
                    XYZ os = girder[0].Points[0] - bs;
                    XYZ oe = girder[0].Points[1] - be;

                    //対応する断面情報を取得
                    SectionInfo sec = AllSections.Find(o => o.Serial == girder[0].SectionIndex);

                    //ドロップハンチの判定
                    var dropList = new List<EnumFamily> { EnumFamily.RC梁ドロップハンチ付, EnumFamily.S梁3断面Hドロップハンチ, EnumFamily.S梁3断面BHドロップハンチ };
                    // A section belongs to the drop haunch case if any of its families is in
                    // dropList. This changes only the kind text chosen for haunches of positive
                    // length.
                    bool isDrop = sec.Families.Any(x => dropList.Contains(x));

                    //ハンチ寸法の取得
                    double kp_haunch11 = Math.Max(GetDoubleParam(insParamList.Where(a => a.Kind == EnumKind.RC).ToList(), StringTable.Fragment10502Len8(), 0), GetDoubleParam(insParamList.Where(a => a.Kind == EnumKind.S).ToList(), StringTable.Fragment10502Len8(), 0));
                    // Each haunch length takes the larger of the RC-tagged and S-tagged lookups,
                    // and each lookup defaults to 0 when missing. If only the S entry holds 300
                    // the result is 300, and if neither exists it is 0.
                    double kp_haunch12 = Math.Max(GetDoubleParam(insParamList.Where(a => a.Kind == EnumKind.RC).ToList(), StringTable.Fragment10388Len8(), 0), GetDoubleParam(insParamList.Where(a => a.Kind == EnumKind.S).ToList(), StringTable.Fragment10388Len8(), 0));

                    // double.MaxValue is the default for a missing height, so an absent value can
                    // be told apart from a real zero.
                    double kp_haunch_height11 = GetDoubleParam(insParamList.Where(a => a.Kind == EnumKind.RC).ToList(), StringTable.Fragment10384Len4(), double.MaxValue);
                    // Both RC heights are read only from entries whose Kind is RC, so an S-tagged
                    // entry with the same name does not affect them.
                    double kp_haunch_height12 = GetDoubleParam(insParamList.Where(a => a.Kind == EnumKind.RC).ToList(), StringTable.Fragment8798Len4(), double.MaxValue);

                    // The RC heights go in together with the reference points bs and be. The out
                    // start value is then checked against the MinValue and MaxValue sentinels
                    // below.
                    FoundationBuilder.ComputeVectorOffsets(EnumKind.RC, bs, be, kp_haunch_height12, kp_haunch_height11, out double startHight_12, out double endHight_12);
                    // These S heights use the same parameter names as the RC ones but are filtered
                    // to S-tagged entries.
                    double kp_haunch_height22 = GetDoubleParam(insParamList.Where(a => a.Kind == EnumKind.S).ToList(), StringTable.Fragment10384Len4(), double.MaxValue);
                    double kp_haunch_height21 = GetDoubleParam(insParamList.Where(a => a.Kind == EnumKind.S).ToList(), StringTable.Fragment8798Len4(), double.MaxValue);
                    // The start value produced here is used only when the RC start value is a
                    // sentinel.
                    FoundationBuilder.ComputeVectorOffsets(EnumKind.RC, bs, be, kp_haunch_height21, kp_haunch_height22, out double startHight_21, out double endHight_21);
                    // The first height that is neither double.MinValue nor double.MaxValue wins,
                    // RC before S. If neither qualifies, double.MinValue marks that there is no
                    // height.
                    double haunch_height_h = startHight_12 != double.MinValue && startHight_12 != double.MaxValue ? startHight_12 : startHight_21 != double.MinValue && startHight_21 != double.MaxValue ? startHight_21 : double.MinValue;

                    //H種別
                    string haunch_height_type = haunch_height_h == double.MinValue ? "" : haunch_height_h > 0 ? StringTable.ReadTextAt12760Length10() : haunch_height_h < 0 ? StringTable.ReadTextAt12786Length8() : StringTable.ReadTextAt12816Length8();

                    //断面の内外区分
                    var typeName = sec.TypeName;
                    EnumOCI kind = typeName.EndsWith(StringTable.ReadTextAt180Length2() + EnumOCI.OCI.ToText()) ? EnumOCI.OCI 
                        :  typeName.EndsWith(StringTable.ReadTextAt180Length2() + EnumOCI.ICO.ToText()) ? EnumOCI.ICO 
                        :  typeName.EndsWith(StringTable.ReadTextAt180Length2() + EnumOCI.ICI.ToText()) ? EnumOCI.ICI 
                        :  typeName.EndsWith(StringTable.ReadTextAt180Length2() + EnumOCI.OCO.ToText()) ? EnumOCI.OCO : EnumOCI.no;
                    kind = EnumOCI.no;     //ここで無しのやつを閉鎖じゃなく表示させる
                    string startsection_io = "";
                    // Both section sides stay empty unless the switch below matches kind.
                    string endsection_io = "";
                    switch (kind)
                    {
                        case EnumOCI.OCI:
                            startsection_io = StringTable.ReadTextAt12730Length6();
                            endsection_io = StringTable.ReadTextAt248Length4();
                            break;
                        case EnumOCI.ICO:
                            startsection_io = StringTable.ReadTextAt248Length4();
                            endsection_io = StringTable.ReadTextAt12730Length6();
                            break;
                        case EnumOCI.ICI:
                            startsection_io = StringTable.ReadTextAt248Length4();
                            endsection_io = StringTable.ReadTextAt248Length4();
                            break;
                        case EnumOCI.OCO:
                            startsection_io = StringTable.ReadTextAt12730Length6();
                            endsection_io = StringTable.ReadTextAt12730Length6();
                            break;
                    }
                    // SwapByOrientation may exchange the start and end haunch lengths depending on
                    // kind, so the haunch values must be final before this call.
                    FoundationBuilder.SwapByOrientation(kind, ref kp_haunch11, ref kp_haunch12);

                    //ジョイント長さの取得
                    double joint_start = GetBoolParam(insParamList, StringTable.Fragment9762Len16(), true) ? GetDoubleParam(insParamList, StringTable.Fragment16576Len14(), 0) : 0;
                    // The switch parameter defaults to true, so when it is absent the joint length
                    // is still read, with 0 if that length is also missing. An explicit false
                    // forces 0 whatever length is stored.
                    double joint_end = GetBoolParam(insParamList, StringTable.Fragment7426Len16(), true) ? GetDoubleParam(insParamList, StringTable.Fragment9462Len14(), 0) : 0;

                    //梁データから各種データを取得
                    STBclass14.StbModelClass.StbMembersClass.StbGirder stbGirderTmp = new STBclass14.StbModelClass.StbMembersClass.StbGirder()
                    {
                        id = nextMemberId,
                        guid = guid,
                        id_section = sec.Serial,
                        name = girder[0].Name,
                        idNode_start = ns,
                        idNode_end = ne,
                        offset_start_X = os.X,
                        offset_start_Y = os.Y,
                        offset_start_Z = os.Z,
                        offset_end_X = oe.X,
                        offset_end_Y = oe.Y,
                        offset_end_Z = oe.Z,
                        offset = 0,
                        isFoundation = sec.EnumBuzai == EnumBuzai.基礎大梁 || sec.EnumBuzai == EnumBuzai.片持基礎大梁,
                        kind_structure = sec.EnumKind.ToText(),
                        condition_start = GetStringParam(insParamList, StringTable.Fragment9906Len14(), ""),
                        condition_end = GetStringParam(insParamList, StringTable.Fragment9820Len14(), ""),

                        //ハンチ起終点
                        haunch_start = kp_haunch11,
                        haunch_end = kp_haunch12,
                        type_haunch_H = haunch_height_type,
                        kind_haunch_start = kp_haunch11 > 0 ? (isDrop ? StringTable.ReadTextAt12606Length8() : StringTable.ReadTextAt12678Length10()) : "",
                        kind_haunch_end = kp_haunch12 > 0 ? (isDrop ? StringTable.ReadTextAt12606Length8() : StringTable.ReadTextAt12678Length10()) : "",
                        section_io_start = startsection_io,
                        section_io_end = endsection_io,
                        joint_start = joint_start,
                        joint_end = joint_end,
                        thickness_ex_left = 0,
                        thickness_ex_right = 0,
                        thickness_ex_top = 0,
                        thickness_ex_bottom = 0,
                        rotate = GetDoubleParam(insParamList, StringTable.RotationText(), 0),
                    };

                    // The member id counter is shared with braces and beams. After the record is
                    // added, the section's primary key is written onto every element of the group,
                    // not only the first.
                    nextMemberId++;

                    //STB情報に登録
                    StbData.StbModel.StbMembers.StbGirders.Add(stbGirderTmp);

                    //通し番号インスタンスの要素番号に書き込み
                    foreach (var item in girder)
                    {
                        //インスタンス情報に登録
                        RevitModelHelper.SetParameterValue(item.Element.LookupParameter(StringTable.ReadTextAt8760Length14()), sec.Key.PrimaryKey, true, false, false);
                    }
                }
            }
            catch (Exception err)
            {
                // Girders already appended before the failure stay in StbGirders, and the
                // remaining groups are skipped.
                result = false;
                // One entry is logged per failed call, not one per girder.
                LogBuilder.AddEntry(EnumLogType.エラー, FormatError(progressText, err), "", "");
            }

            // The caller only gets a bool and has to check the log for the reason.
            return result;
        }

        /// <summary>
        /// 小梁の取得
        /// </summary>
        private bool AddBeams(FrmProgressBar progress)
        {
            //処理結果
            bool result = true;

            //インスタンス情報の追加
            string progressText = StringTable.ReadTextAt10838Length8();

            //小梁がなければ抜ける
            if (!ModelSync.CurrentGroups.BeamGroups.Any()) { return result; }

            // The beam path repeats the girder steps without orientation, haunch heights or joint
            // lengths, and it builds StbBeam records instead.
            try
            {
                //処理対象
                int count = ModelSync.CurrentGroups.BeamGroups.Count();
                // The progress bar is reset to this method's count, because the maximum set by the
                // previous method is overwritten here.
                progress.progressBar.Maximum = count;

                //小梁情報初期化
                StbData.StbModel.StbMembers.StbBeams = new List<STBclass14.StbModelClass.StbMembersClass.StbBeam>();

                // Each iteration handles one array of records, and its zero-based index drives the
                // progress text.
                foreach (var entry in ModelSync.CurrentGroups.BeamGroups.Select((val, idx) => new { val, idx }))
                {
                    // beam[0] supplies the name, guid, nodes, reference line and section for the
                    // whole group.
                    RevitModelHelper.MemberRecord[] beam = entry.val;
                    // n is used only for the progress update.
                    int n = entry.idx;

                    //プログレスバーの更新
                    progress.AdvanceProgress(n + 1, FoundationBuilder.FormatCountText(progressText, n + 1, count), "", "");

                    //GUIDの取得
                    string guid = (string)beam[0].Parameters.Find(m => m.OriginalName == StringTable.cdl()).Values[0];
                    // The guid may be replaced by the shared value for all elements of the beam.
                    AssignSharedGuid(ref guid, beam.Select(m => m.Element).ToList());

                    //始終点情報
                    List<FoundationBuilder.ParamEntry> insParamList = new List<FoundationBuilder.ParamEntry>();
                    // As with girders, parameters from all records of the beam are merged before
                    // the haunch and condition lookups.
                    beam.ToList().ForEach(a => insParamList.AddRange(a.Parameters));
                    // The reference points are read from beam[0]'s parameters only, not from the
                    // merged list.
                    List<XYZ> basePoints = (List<XYZ>)beam[0].Parameters.Find(m => m.OriginalName == StringTable.bou()).Values[0];
                    // Only a stored pair of exactly two points replaces the element's own end
                    // points.
                    XYZ bs = basePoints.Count == 2 ? basePoints[0] : beam[0].Points[0];
                    XYZ be = basePoints.Count == 2 ? basePoints[1] : beam[0].Points[1];
                    // The node ids come from the first record of the group.
                    int ns = beam[0].Indices[0];
                    int ne = beam[0].Indices[1];
                    // With no stored reference pair both offsets become (0,0,0), because each
                    // point is subtracted from itself.
                    XYZ os = beam[0].Points[0] - bs;
                    XYZ oe = beam[0].Points[1] - be;

                    //対応する断面情報を取得
                    SectionInfo sec = AllSections.Find(o => o.Serial == beam[0].SectionIndex);

                    //ハンチ寸法の取得
                    double kp_haunch11 = Math.Max(GetDoubleParam(insParamList.Where(a => a.Kind == EnumKind.RC).ToList(), StringTable.Fragment10502Len8(), 0), GetDoubleParam(insParamList.Where(a => a.Kind == EnumKind.S).ToList(), StringTable.Fragment10502Len8(), 0));
                    // A beam haunch takes the larger of the RC and S values. A haunch kind is
                    // written only for a length greater than 0, and beams never use the drop
                    // haunch text.
                    double kp_haunch12 = Math.Max(GetDoubleParam(insParamList.Where(a => a.Kind == EnumKind.RC).ToList(), StringTable.Fragment10388Len8(), 0), GetDoubleParam(insParamList.Where(a => a.Kind == EnumKind.S).ToList(), StringTable.Fragment10388Len8(), 0));

                    //梁データから各種データを取得
                    STBclass14.StbModelClass.StbMembersClass.StbBeam stbBeamTmp = new STBclass14.StbModelClass.StbMembersClass.StbBeam()
                    {
                        id = nextMemberId,
                        guid = guid,
                        id_section = sec.Serial,
                        name = beam[0].Name,
                        idNode_start = ns,
                        idNode_end = ne,
                        offset_start_X = os.X,
                        offset_start_Y = os.Y,
                        offset_start_Z = os.Z,
                        offset_end_X = oe.X,
                        offset_end_Y = oe.Y,
                        offset_end_Z = oe.Z,
                        offset = 0,
                        isFoundation = sec.EnumBuzai == EnumBuzai.基礎小梁 || sec.EnumBuzai == EnumBuzai.片持基礎小梁,
                        kind_structure = sec.EnumKind.ToText(),
                        condition_start = GetStringParam(insParamList, StringTable.Fragment9906Len14(), ""),
                        condition_end = GetStringParam(insParamList, StringTable.Fragment9820Len14(), ""),

                        //ハンチ起終点
                        haunch_start = kp_haunch11,
                        haunch_end = kp_haunch12,
                        kind_haunch_start = kp_haunch11 > 0 ? StringTable.ReadTextAt12678Length10() : "",
                        kind_haunch_end = kp_haunch12 > 0 ? StringTable.ReadTextAt12678Length10() : "",
                        thickness_ex_left = 0,
                        thickness_ex_right = 0,
                        thickness_ex_top = 0,
                        thickness_ex_bottom = 0,
                        rotate = GetDoubleParam(insParamList, StringTable.RotationText(), 0)
                    };

                    // The id advances once per beam group, whatever the number of records in the
                    // group.
                    nextMemberId++;

                    //STB情報に登録
                    StbData.StbModel.StbMembers.StbBeams.Add(stbBeamTmp);

                    //通し番号インスタンスの要素番号に書き込み
                    foreach (var item in beam)
                    {
                        //インスタンス情報に登録
                        RevitModelHelper.SetParameterValue(item.Element.LookupParameter(StringTable.ReadTextAt8760Length14()), sec.Key.PrimaryKey, true, false, false);
                    }
                }
            }
            catch (Exception err)
            {
                // An exception stops the remaining beams. Beams already added remain and false is
                // returned.
                result = false;
                // The log text is built from the beam progress label and the exception.
                LogBuilder.AddEntry(EnumLogType.エラー, FormatError(progressText, err), "", "");
            }

            // True if all groups were written or there were none.
            return result;
        }

        /// <summary>
        /// ブレース断面情報
        /// </summary>
        private bool AddBraceSections(FrmProgressBar progress)
        {
            //処理結果
            bool result = true;

            //インスタンス情報の追加
            string progressText = StringTable.ReadTextAt12574Length12();

            //ブレース断面
            List<SectionInfo> sections = AllSections.Where(m => m.EnumBuzai == EnumBuzai.ブレース).ToList();
            // With no brace sections the list is left untouched and the result is true.
            if (!sections.Any()) { return result; }

            // The brace section list is replaced inside the try. A failure part way through leaves
            // the new list holding only the sections added so far.
            try
            {
                //ブレース断面初期化
                StbData.StbModel.StbSections.StbSecBraces_S = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecBrace_S>();

                //処理対象
                int count = sections.Count();
                progress.progressBar.Maximum = count;

                // Sections are handled in AllSections order, filtered to the brace member type.
                foreach (var entry in sections.Select((val, idx) => new { val, idx }))
                {
                    // sec and entry.val are the same object, and both names are used below.
                    SectionInfo sec = entry.val;

                    //SEC情報取得
                    RevitModelHelper.MemberRecord brace = ModelSync.CurrentGroups.BraceFrames.Find(m => m.SectionIndex == entry.val.Serial);
                    // The first brace whose SectionIndex equals this section's Serial stands in
                    // for the section. Its element is cast to FamilyInstance so that the type's
                    // parameters can be read through Symbol.
                    FamilyInstance instance = (FamilyInstance)brace.Element;

                    //族情報の取得
                    List<FoundationBuilder.ParamEntry> typeParams = FoundationBuilder.GetElementParts(instance.Symbol, EnumMappingBuzai.ブレース, brace.Family);

                    //ブレース断面の種類
                    EnumFamily family = sec.Families[0];

                    //材料強度
                    string strength_kind = "";
                    // A strength is taken from the element only when the parameter exists and is
                    // non-empty; otherwise it stays "".
                    FoundationBuilder.ParamEntry strengthParam = brace.Parameters.Find(m => m.OriginalName == StringTable.ReadTextAt17362Length24());
                    // The strength comes from the instance-level parameter list of that one brace,
                    // while the dimensions below come from its type parameters.
                    if (strengthParam != null)
                    {
                        // An empty export string is treated the same as a missing parameter.
                        if (strengthParam.ExportValueStr != "")
                        {
                            // The export string is copied as it is and later written as
                            // strength_main.
                            strength_kind = strengthParam.ExportValueStr;
                        }
                    }
                    // When AppState.IsAzs is set, the strength is always read from the type
                    // parameter, overriding the value found above.
                    if (AppState.IsAzs) { strength_kind = RevitModelHelper.GetParameterTextByName(instance.Symbol, StringTable.ReadTextAt17362Length24()); }


                    //形状情報
                    SectionDims dims = null;
                    // shape receives the text returned by the chosen builder and is stored in the
                    // single steel entry below.
                    string shape = "";
                    // The family picks which dimension parameters are read and which shape builder
                    // runs. The single and double variants differ only in the section name passed
                    // in.
                    if (family == EnumFamily.ﾌﾞﾚｰｽRollL || family == EnumFamily.ﾌﾞﾚｰｽRoll2L)
                    {
                        // isL only chooses between two section names. The dimension reads are the
                        // same for the single and double angle.
                        bool isL = family == EnumFamily.ﾌﾞﾚｰｽRollL;
                        // Every dimension lookup defaults to 0, so a missing type parameter gives
                        // a zero dimension instead of an error.
                        dims = new SectionDims()
                        {
                            SectionName = isL ? StringTable.AngleFormatText() : StringTable.ReadTextAt5430Length4(),
                            WidthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17528Length4(), 0),
                            DepthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17500Length4(), 0),
                            FlangeValue = GetDoubleParam(typeParams, StringTable.ReadTextAt20264Length4(), 0),
                            WebValue = GetDoubleParam(typeParams, StringTable.ReadTextAt20264Length4(), 0),
                            LengthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17246Length4(), 0),
                            SpareValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17426Length4(), 0),
                            SectionCode = strength_kind,
                        };
                        // AddRollAngle gets the whole dims object, including the strength in
                        // SectionCode, and returns the shape text.
                        shape = AddRollAngle(dims);
                    }
                    else if (family == EnumFamily.ﾌﾞﾚｰｽM || family == EnumFamily.ﾌﾞﾚｰｽ2M)
                    {
                        // isM chooses both the section name and the builder used below.
                        bool isM = family == EnumFamily.ﾌﾞﾚｰｽM;
                        // The M families read six dimension values, so the builder gets one more
                        // value than the angle case.
                        dims = new SectionDims()
                        {
                            SectionName = isM ? StringTable.ReadTextAt104Length2() : StringTable.ReadTextAt4814Length4(),
                            WidthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17528Length4(), 0),
                            DepthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17500Length4(), 0),
                            FlangeValue = GetDoubleParam(typeParams, StringTable.ReadTextAt20264Length4(), 0),
                            WebValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17246Length4(), 0),
                            LengthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17426Length4(), 0),
                            SpareValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17398Length4(), 0),
                            SectionCode = strength_kind,
                        };
                        // The single and double M families use different shape builders.
                        shape = isM ? AddRollCSection(dims) : AddRollCAltSection(dims);
                    }
                    else if (family == EnumFamily.ﾌﾞﾚｰｽB)
                    {
                        // A box section reads only width, depth and flange, and it sets no section
                        // name.
                        dims = new SectionDims()
                        {
                            WidthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17528Length4(), 0),
                            DepthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17500Length4(), 0),
                            FlangeValue = GetDoubleParam(typeParams, StringTable.ReadTextAt20264Length4(), 0),
                            SectionCode = strength_kind,
                        };
                        // AddBoxSection builds the shape text from these three values and the
                        // strength.
                        shape = AddBoxSection(dims);

                    }
                    else if (family == EnumFamily.ﾌﾞﾚｰｽBH)
                    {
                        // A built-up H reads four values and also sets no section name.
                        dims = new SectionDims()
                        {
                            WidthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17528Length4(), 0),
                            DepthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17500Length4(), 0),
                            FlangeValue = GetDoubleParam(typeParams, StringTable.ReadTextAt20264Length4(), 0),
                            WebValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17246Length4(), 0),
                            SectionCode = strength_kind,
                        };
                        // AddBuildHSection returns the shape text stored for this section.
                        shape = AddBuildHSection(dims);

                    }
                    else if (family == EnumFamily.ﾌﾞﾚｰｽLipC || family == EnumFamily.ﾌﾞﾚｰｽLip2C)
                    {
                        //CのWDから形状選定
                        dims = new SectionDims()
                        {
                            SectionName = (family == EnumFamily.ﾌﾞﾚｰｽLipC) ? StringTable.ReadTextAt104Length2() : StringTable.ReadTextAt4814Length4(),
                            WidthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17528Length4(), 0),
                            DepthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17500Length4(), 0),
                            FlangeValue = GetDoubleParam(typeParams, StringTable.ReadTextAt20264Length4(), 0),
                            WebValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17246Length4(), 0),
                            SectionCode = strength_kind,
                        };
                        // Single and double lip channels share one builder and differ only in the
                        // SectionName passed in, which is the same pair of texts used for the M
                        // families.
                        shape = AddRollLipChannel(dims);
                    }
                    else if (family == EnumFamily.ﾌﾞﾚｰｽH)
                    {
                        //H型鋼からの形状選定
                        dims = new SectionDims()
                        {
                            WidthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17528Length4(), 0),
                            DepthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17500Length4(), 0),
                            FlangeValue = GetDoubleParam(typeParams, StringTable.ReadTextAt20264Length4(), 0),
                            WebValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17246Length4(), 0),
                            LengthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17426Length4(), 0),
                            SectionCode = strength_kind,
                        };
                        // AddRollHSection receives five dimension values plus the strength.
                        shape = AddRollHSection(dims);
                    }
                    else if (family == EnumFamily.ﾌﾞﾚｰｽP)
                    {
                        // For a pipe, the parameter that other branches read into DepthValue is
                        // stored in FlangeValue instead, and DepthValue stays at its default.
                        dims = new SectionDims()
                        {
                            WidthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17528Length4(), 0),
                            FlangeValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17500Length4(), 0),
                            SectionCode = strength_kind,
                        };
                        // AddPipeSection builds the shape from the width and that second value.
                        shape = AddPipeSection(dims);
                    }
                    else if (family == EnumFamily.ﾌﾞﾚｰｽRollT)
                    {
                        //Tの形を取得
                        dims = new SectionDims()
                        {
                            WidthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17528Length4(), 0),
                            DepthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17500Length4(), 0),
                            FlangeValue = GetDoubleParam(typeParams, StringTable.ReadTextAt20264Length4(), 0),
                            WebValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17246Length4(), 0),
                            LengthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17426Length4(), 0),
                            SectionCode = strength_kind,
                        };
                        // AddRollTSection receives the same five values that the H branch reads.
                        shape = AddRollTSection(dims);
                    }
                    else if (family == EnumFamily.ﾌﾞﾚｰｽFB)
                    {
                        // A flat bar reads only width and depth.
                        dims = new SectionDims()
                        {
                            WidthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17528Length4(), 0),
                            DepthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17500Length4(), 0),
                            SectionCode = strength_kind,
                        };
                        // AddRollFlatBar returns the shape text for the two-value section.
                        shape = AddRollFlatBar(dims);
                    }
                    else
                    {
                        // Any family not listed above is written as a plain bar with only a width.
                        dims = new SectionDims()
                        {
                            WidthValue = GetDoubleParam(typeParams, StringTable.ReadTextAt17528Length4(), 0),
                            SectionCode = strength_kind,
                        };
                        // AddRollBar gets only the width and the strength.
                        shape = AddRollBar(dims);
                    }

                    // The record id is the section Serial and its name is the primary key. After
                    // the record is added, the same key is written onto the first entry of
                    // SecElements, cast to FamilySymbol.
                    STBclass14.StbModelClass.StbSectionsClass.StbSecBrace_S stbSecBrace_STmp = new STBclass14.StbModelClass.StbSectionsClass.StbSecBrace_S()
                    {
                        id = entry.val.Serial,
                        name = entry.val.Key.PrimaryKey,
                        floor = "",
                        StbSecSteelBrace = new STBclass14.StbModelClass.StbSectionsClass.StbSecBrace_S.StbSecSteelBraceClass[]{new STBclass14.StbModelClass.StbSectionsClass.StbSecBrace_S.StbSecSteelBraceClass(){
                            // Each section holds exactly one steel entry, and strength_main copies
                            // the strength chosen above.
                            pos = StringTable.ReadTextAt13344Length6(),
                            shape = shape,
                            strength_main = dims.SectionCode,
                        },
                    }
                    };

                    //ブレースの断面データ出力
                    StbData.StbModel.StbSections.StbSecBraces_S.Add(stbSecBrace_STmp);

                    //通し番号
                    RevitModelHelper.SetParameterValue(((FamilySymbol)sec.SecElements[0]).LookupParameter(StringTable.ReadTextAt5386Length18()), sec.Key.PrimaryKey, true, false, false);
                }
            }
            catch (Exception err)
            {
                // Sections appended before the failure stay in StbSecBraces_S.
                result = false;
                // The log entry carries the brace section progress label.
                LogBuilder.AddEntry(EnumLogType.エラー, FormatError(progressText, err), "", "");
            }

            // False means the remaining brace sections were not written.
            return result;
        }

        /// <summary>
        /// 壁寸法情報
        /// </summary>
        private bool AddWallSections(FrmProgressBar progress)
        {
            //処理結果
            bool result = true;

            //インスタンス情報の追加
            string progressText = StringTable.ReadTextAt12550Length6();

            //壁断面
            List<SectionInfo> sections = AllSections.Where(m => m.Families.Contains(EnumFamily.壁)).ToList();
            // Wall sections are those whose Families contain the wall family. With none, the wall
            // list in StbData is left as it was.
            if (!sections.Any()) { return result; }

            // The reset and the loop share one try, as in the other methods.
            try
            {
                //壁断面初期化
                StbData.StbModel.StbSections.StbSecWalls_RC = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecWall_RC>();

                //処理対象
                int count = sections.Count();
                // The progress maximum equals the number of wall sections.
                progress.progressBar.Maximum = count;

                // Sections are handled in AllSections order.
                foreach (var entry in sections.Select((val, idx) => new { val, idx }))
                {
                    // The first wall in WallFrames with a matching SectionIndex supplies the
                    // WallType that the thickness is read from.
                    SectionInfo sec = entry.val;
                    // n is used only for the progress report.
                    int n = entry.idx;

                    //プログレスバーの更新
                    progress.AdvanceProgress(n + 1, FoundationBuilder.FormatCountText(progressText, n + 1, count), "", "");

                    //壁厚さ
                    FoundationBuilder.ParamEntry thicknessParam = FoundationBuilder.GetElementParts(((Wall)ModelSync.CurrentGroups.WallFrames.Find(m => m.SectionIndex == sec.Serial).Element).WallType, EnumMappingBuzai.壁, EnumFamily.壁).Find(a => a.OriginalName == StringTable.ThicknessText());
                    // A missing thickness parameter gives a depth of 0 instead of an error.
                    double depth = thicknessParam?.ExportValueDbl ?? 0;

                    //壁データの登録
                    STBclass14.StbModelClass.StbSectionsClass.StbSecWall_RC stbSecWall_RC = new STBclass14.StbModelClass.StbSectionsClass.StbSecWall_RC()
                    {
                        id = sec.Serial,
                        name = sec.Key.PrimaryKey,
                        depth = depth,              //断面情報の追加
                    };

                    // Unlike the member methods, this method writes nothing back onto the model.
                    StbData.StbModel.StbSections.StbSecWalls_RC.Add(stbSecWall_RC);
                }
            }
            catch (Exception err)
            {
                // Walls added before the failure stay in StbSecWalls_RC.
                result = false;
                // One log entry is written for the whole call.
                LogBuilder.AddEntry(EnumLogType.エラー, FormatError(progressText, err), "", "");
            }
            // True when all wall sections were written or there were none.
            return result;
        }

    }
}
