/*
 * Converts the job's foundation (FFFSTA) and pile (KUISTA) data into Revit pile family types and
 * into RebarRecord parameter lists, and reads the same parameters back from model elements.
 * PlaceFoundationFamilies finds or creates one pile type for each foundation, named from its Fugo,
 * and writes the values straight onto that symbol. CollectFoundationRecords walks the same
 * foundation list and, for each foundation, fills one RebarRecord through FillFoundationRecord and
 * then FillPileRecord, in that order. BuildFoundationParams and BuildPileParams read values from
 * an element using the same StringTable names and EnumParamType groups as the record builders.
 * AddPileFamily lists the family kinds the records need.
 */
using Autodesk.Revit.DB;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;
using DiffCommon;
using System.Collections.Generic;
using System.Linq;

namespace App.Conversion
{
    internal partial class FoundationBuilder
    {
        /// <summary>
        /// 杭読込み
        /// </summary>
        private static void PlaceFoundationFamilies(FrmProgressBar progress)
        {
            // An empty FamilyName means no pile family is mapped, and then no pile types are
            // created or changed for any foundation.
            var pileMapping = MappingTable.MappingsByFamily[(EnumFamily.杭, EnumMappingBuzai.基礎杭)];
            if (pileMapping.FamilyName == "") return;
            // This one list sets the progress maximum and drives the loop, so the bar reaches its
            // maximum on the last foundation.
            var foundations = JobData.FFFSTA.Remove0().ToList();
            var count = foundations.Count;
            progress.progressBar.Maximum = count;
            // Pairs each foundation with its zero-based position, and progress shows the position
            // plus one. For example, the third of five foundations reports 3 of 5.
            foreach (var item in foundations.Select((sta, index) => (sta, index)))
            {
                var request = new KisoStaHolder();
                request.kisoSta = item.sta;
                var index = item.index;
                progress.AdvanceProgress(index + 1, BuildProgressText(StringTable.LookupText331(), request.kisoSta.Fugo, index + 1, count));
                // MatchesFugo depends on the kisoSta assigned just above, so that assignment must
                // come first. List.Find returns the first matching pile, or null when none
                // matches.
                var kuiSta = JobData.KUISTA.Remove0().ToList().Find(request.MatchesFugo);
                var family = RevitModelHelper.FindFamilyByName(pileMapping.FamilyName);
                var fugo = request.kisoSta.Fugo.Trim();
                // Same BuildLabel call as in CollectFoundationRecords, so the type name equals the
                // record label. For example, a Fugo of " F1 " is trimmed before the label is
                // built.
                var typeName = BuildLabel(fugo, -1, isOmit: true);
                var symbol = RevitModelHelper.FindFamilySymbolByName(family, typeName);
                // When no type has this name, the family's first symbol is duplicated under it.
                // Foundations that share a Fugo therefore share one type, and the last one
                // processed sets its values.
                if (symbol == null)
                {
                    symbol = RevitModelHelper.DuplicateFirstFamilySymbol(family, typeName);
                }
                // Revit requires a family symbol to be activated before it is used to place
                // instances.
                if (!symbol.IsActive)
                {
                    symbol.Activate();
                }
                // The label parameter is first set to the foundation Fugo. When a matching pile
                // exists, it is overwritten below with the pile's own KuiFugo, trimmed the same
                // way as in the record path.
                SetMappedParameters(symbol, pileMapping, StringTable.Έ(), fugo, true);
                // Both level parameters get Item1 of the first Z level.
                SetMappedParameters(symbol, pileMapping, StringTable.LookupText285(), FrameBuilder.Grid.ZLevels[0].Item1, true);
                SetMappedParameters(symbol, pileMapping, StringTable.LookupText286(), FrameBuilder.Grid.ZLevels[0].Item1, true);
                // Without a matching pile, only the label, the two levels and the embedment depth
                // are written.
                if (kuiSta != null)
                {
                    // If any pile setting below throws, the remaining ones are skipped for this
                    // foundation. Values already written stay, and the embedment depth below is
                    // still set.
                    try
                    {
                        SetMappedParameters(symbol, pileMapping, StringTable.Έ(), kuiSta.KuiFugo.Trim(), true);
                        // 仮筋数
                        SetMappedParameters(symbol, pileMapping, StringTable.LookupText287(), kuiSta.GetN(topFlg: true, 1), false);
                        SetMappedParameters(symbol, pileMapping, StringTable.LookupText288(), kuiSta.GetN(topFlg: true, 2), false);
                        SetMappedParameters(symbol, pileMapping, StringTable.LookupText289(), kuiSta.GetN(topFlg: false, 1), false);
                        SetMappedParameters(symbol, pileMapping, StringTable.LookupText290(), kuiSta.GetN(topFlg: false, 2), false);
                        // 仮筋径
                        SetMappedTextParameters(symbol, pileMapping, kuiSta.GetD(topFlg: true, 1), StringTable.LookupText291());
                        SetMappedTextParameters(symbol, pileMapping, kuiSta.GetD(topFlg: true, 2), StringTable.LookupText292());
                        SetMappedTextParameters(symbol, pileMapping, kuiSta.GetD(topFlg: false, 1), StringTable.LookupText293());
                        SetMappedTextParameters(symbol, pileMapping, kuiSta.GetD(topFlg: false, 2), StringTable.LookupText294());
                        // 仮筋PIT
                        SetMappedParameters(symbol, pileMapping, StringTable.LookupText295(), kuiSta.THOOP.PIT, false);
                        SetMappedParameters(symbol, pileMapping, StringTable.LookupText296(), kuiSta.BHOOP.PIT, false);
                        // 仮筋鉄筋機械式継手
                        SetMappedTextParameters(symbol, pileMapping, kuiSta.THOOP.KEI, StringTable.LookupText297());
                        SetMappedTextParameters(symbol, pileMapping, kuiSta.BHOOP.KEI, StringTable.LookupText298());
                        // 仮筋始端定着長さ
                        SetMappedParameters(symbol, pileMapping, StringTable.LookupText299(), JobLoader.GetRebarSpec(0, 2, 0, 0, kuiSta.GetD(topFlg: true, 1)), true);
                        SetMappedParameters(symbol, pileMapping, StringTable.LookupText300(), JobLoader.GetRebarSpec(0, 2, 0, 0, kuiSta.GetD(topFlg: true, 2)), true);
                        SetMappedParameters(symbol, pileMapping, StringTable.LookupText301(), JobLoader.GetRebarSpec(0, 2, 0, 0, kuiSta.GetD(topFlg: false, 1)), true);
                        SetMappedParameters(symbol, pileMapping, StringTable.LookupText302(), JobLoader.GetRebarSpec(0, 2, 0, 0, kuiSta.GetD(topFlg: false, 2)), true);
                        // 仮筋本数
                        SetMappedParameters(symbol, pileMapping, StringTable.LookupText303(), JobLoader.GetRebarSpec(0, 2, 1, 0, kuiSta.THOOP.KEI), true);
                        SetMappedParameters(symbol, pileMapping, StringTable.LookupText304(), JobLoader.GetRebarSpec(0, 2, 1, 0, kuiSta.BHOOP.KEI), true);
                    }
                    catch
                    {
                        fugo ??= "";
                    }
                }
                //根入れ長さ
                SetMappedParameters(symbol, pileMapping, StringTable.LookupText305(), request.kisoSta.KUIDep, true);
            }
        }
        /// <summary>
        /// 基礎データ用配列作成
        /// </summary>
        private static void CollectFoundationRecords()
        {
            // Same IsCellAllowed(1) gate as AddPileFamily, so records and the family list are
            // skipped together.
            if (!IsCellAllowed(1)) return;
            foreach (var item in JobData.FFFSTA.Remove0().ToList().Select((sta, index) => (sta, index)))
            {
                var foundation = item.sta;
                var fugo = foundation.Fugo.Trim();
                var label = BuildLabel(fugo, -1, isOmit: true);
                // The trimmed Fugo becomes the record Title. FillFoundationRecord uses it as the
                // label value, and FillPileRecord falls back to it when no pile matches.
                var record = new RebarRecord(fugo, label, EnumBuzai.基礎);
                // Foundation parameters are added before pile parameters, so Families holds the
                // foundation set first. The pile set follows only when a pile family is mapped.
                FillFoundationRecord(record, foundation);
                FillPileRecord(record, foundation);
                Records.Add(record);
            }
        }
        /// <summary>
        /// ファミリ用配列作成
        /// </summary>
        private static void AddPileFamily(ref List<EnumFamily> families)
        {
            if (!IsCellAllowed(1)) return;
            var foundations = JobData.FFFSTA.Remove0().ToList();
            // Builds a new list, which is why the parameter is passed by ref. Distinct removes
            // repeats only among the newly added foundation families, not against entries already
            // in the list.
            families = [.. families, .. foundations.Select(sta => sta.GetFamily()).Distinct().ToList()];
            // The pile kind is added even when there are no foundations and even if it is already
            // in the list.
            families.Add(EnumFamily.杭);
        }
        /// <summary>
        /// 基礎ファミリ設定
        /// </summary>
        private static void FillFoundationRecord(RebarRecord record, FFFSTAxStructure foundation)
        {
            // MatchesFugo, used for the hai lookup further down, works from SourceSta, so
            // SourceSta is set first.
            var request = new FoundationContext2();
            request.SourceSta = foundation;
            EnumKind kind = EnumKind.基礎;
            EnumFamily family = request.SourceSta.GetFamily();
            var mapping = MappingTable.MappingsByFamily[(family, EnumMappingBuzai.基礎杭)];
            // The family's first symbol is passed to every AddPairedParameters call in this
            // method.
            var symbol = RevitModelHelper.GetFirstFamilySymbol(RevitModelHelper.FindFamilyByName(mapping.FamilyName));
            var parameterSet = new RebarRecord.ParameterSet(family);
            // paramType moves through three groups in turn (no, then 断面寸法, then 配筋情報), and each
            // entry is tagged with the group current at the time it is added.
            DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.no;
            // 符号,数量,階を追加する
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.Έ(), record.Title, paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText285(), FrameBuilder.Grid.ZLevels[0].Item1, paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText286(), FrameBuilder.Grid.ZLevels[0].Item1, paramType, kind);
            // 断面寸法 のみ
            paramType = DiffCommon.EnumParamType.断面寸法;
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText306(), request.SourceSta.BB1, paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText307(), request.SourceSta.BB2, paramType, kind);
            // 基礎下面天端厚変更
            if (family == EnumFamily.BOX基礎テーパ付)
            {
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText308(), request.SourceSta.FH1, paramType, kind);
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText309(), request.SourceSta.FH2, paramType, kind);
            }
            else
            {
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.Ө(), request.SourceSta.FH1, paramType, kind);
            }
            //特定形状のディメンションを変更する
            if (family == EnumFamily.基礎３１
             || family == EnumFamily.基礎３２
             || family == EnumFamily.基礎３３
             || family == EnumFamily.基礎４１Ｘ
             || family == EnumFamily.基礎４１Ｙ
             || family == EnumFamily.六角基礎Ｘ
             || family == EnumFamily.六角基礎Ｙ)
            {
                // Only these seven shapes get extra dimensions. The hai record is matched by Fugo,
                // and the polygon is then matched by line and guid through that record.
                var polygonFilter = new PolygonByHaiGuidFilter();
                polygonFilter.SourceHai = JobData.FFhai.Remove0().ToList().Find(request.MatchesFugo);
                // With no matching hai record, the shape-specific dimensions are left out and only
                // the standard dimensions remain.
                if (polygonFilter.SourceHai != null)
                {
                    // The cases below index up to outline[6], so they rely on Solids[1] of the
                    // polygon having at least that many points once converted to XYZ.
                    var outline = JobData.PolygonArray.Remove0().ToList().Find(polygonFilter.MatchesLineAndGuid).Solids[1].Points.Select(DelegateCache.Instance.ConvertPolygonPointToXyzAlternateTwo).ToList();

                    if (family == EnumFamily.基礎３１)
                    {
                        // The axis runs from the midpoint of points 1 and 6 to the midpoint of
                        // points 3 and 4. The second output of ProjectPointOnLine is used as the
                        // projected point throughout.
                        var XYZ_a = (outline[1] + outline[6]) / 2; var XYZ_b = (outline[3] + outline[4]) / 2;
                        GeometryUtils.ProjectPointOnLine(outline[2], XYZ_a, XYZ_b, out _, out var XYZ_c, out _);
                        GeometryUtils.ProjectPointOnLine(outline[3], XYZ_a, XYZ_b, out _, out var XYZ_d, out _);
                        // Shape dimensions are tagged EnumKind.no rather than the foundation kind.
                        // Example: for an axis from (0,0) to (10,0), point 2 at (3,5) projects to
                        // (3,0) and point 3 at (7,2) projects to (7,0), giving a length of 4.
                        AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText310(), (XYZ_c - XYZ_d).GetLength(), paramType, EnumKind.no);
                        GeometryUtils.ProjectPointOnLine(outline[2], outline[3], outline[4], out _, out var XYZ_e, out _);
                        // This length is the distance from point 3 to the projection of point 2
                        // onto the line through points 3 and 4.
                        AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText311(), (XYZ_e - outline[3]).GetLength(), paramType, EnumKind.no);
                        GeometryUtils.ProjectPointOnLine(outline[2], outline[3], outline[4], out _, out var XYZ_f, out _);
                        GeometryUtils.ProjectPointOnLine(outline[1], outline[3], outline[4], out _, out var XYZ_g, out _);
                        // This length is the distance between the projections of points 2 and 1
                        // onto the line through points 3 and 4.
                        AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText312(), (XYZ_f - XYZ_g).GetLength(), paramType, EnumKind.no);
                    }
                    else if (family == EnumFamily.基礎３２)
                    {
                        // Projects point 4 onto the line through points 2 and 3. Example: with
                        // point 2 at (0,0), point 3 at (10,0) and point 4 at (6,3), the projection
                        // is (6,0), so the first length is 4 and the second is 3.
                        GeometryUtils.ProjectPointOnLine(outline[4], outline[2], outline[3], out _, out var XYZ_a, out _);
                        AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText310(), (XYZ_a - outline[3]).GetLength(), paramType, EnumKind.no);
                        AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText311(), (XYZ_a - outline[4]).GetLength(), paramType, EnumKind.no);
                    }
                    else if (family == EnumFamily.基礎３３)
                    {
                        // Projects point 2 onto the line through points 1 and 6. The first length
                        // runs along that line from point 1, and the second is the offset of point
                        // 2 from the line.
                        GeometryUtils.ProjectPointOnLine(outline[2], outline[1], outline[6], out var _, out var XYZ_a, out _);
                        AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText310(), (XYZ_a - outline[1]).GetLength(), paramType, EnumKind.no);
                        AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText311(), (XYZ_a - outline[2]).GetLength(), paramType, EnumKind.no);
                    }
                    else if (family == EnumFamily.基礎４１Ｘ)
                    {
                        // Projects point 2 onto the line through points 3 and 4. The first length
                        // is measured from point 3, and the second is the offset of point 2.
                        GeometryUtils.ProjectPointOnLine(outline[2], outline[3], outline[4], out _, out var XYZ_a, out _);
                        AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText310(), (XYZ_a - outline[3]).GetLength(), paramType, EnumKind.no);
                        AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText311(), (XYZ_a - outline[2]).GetLength(), paramType, EnumKind.no);
                    }
                    else if (family == EnumFamily.基礎４１Ｙ)
                    {
                        // Same construction as the 基礎３２ case, with point 4 projected onto the line
                        // through points 2 and 3.
                        GeometryUtils.ProjectPointOnLine(outline[4], outline[2], outline[3], out _, out var XYZ_a, out _);
                        AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText310(), (XYZ_a - outline[3]).GetLength(), paramType, EnumKind.no);
                        AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText311(), (XYZ_a - outline[4]).GetLength(), paramType, EnumKind.no);
                    }
                    else if (family == EnumFamily.六角基礎Ｘ
                        || family == EnumFamily.六角基礎Ｙ)
                    {
                        // Both hexagon orientations use one construction: point 1 is projected
                        // onto the line through points 2 and 3, and only the distance from point 2
                        // is recorded.
                        GeometryUtils.ProjectPointOnLine(outline[1], outline[2], outline[3], out _, out var XYZ_a, out _);
                        AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText310(), (XYZ_a - outline[2]).GetLength(), paramType, EnumKind.no);
                    }
                }
            }
            // 配筋情報 のみ
            paramType = DiffCommon.EnumParamType.配筋情報;
            // UKIN and DKIN each give three counts (YNUM, TNUM, NNUM) that match the three
            // diameters (YKEI, TKEI, NKEI) used further down.
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText313(), request.SourceSta.UKIN.YNUM, paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText314(), request.SourceSta.UKIN.TNUM, paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText315(), request.SourceSta.UKIN.NNUM, paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText316(), request.SourceSta.DKIN.YNUM, paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText317(), request.SourceSta.DKIN.TNUM, paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText318(), request.SourceSta.DKIN.NNUM, paramType, kind);
            // Diameters go through AddPairedParameters, which also receives the family's first
            // symbol.
            AddPairedParameters(parameterSet.Parameters, mapping, symbol, request.SourceSta.UKIN.YKEI, paramType, StringTable.LookupText319(), kind);
            AddPairedParameters(parameterSet.Parameters, mapping, symbol, request.SourceSta.UKIN.TKEI, paramType, StringTable.LookupText320(), kind);
            AddPairedParameters(parameterSet.Parameters, mapping, symbol, request.SourceSta.UKIN.NKEI, paramType, StringTable.LookupText321(), kind);
            AddPairedParameters(parameterSet.Parameters, mapping, symbol, request.SourceSta.DKIN.YKEI, paramType, StringTable.LookupText322(), kind);
            AddPairedParameters(parameterSet.Parameters, mapping, symbol, request.SourceSta.DKIN.TKEI, paramType, StringTable.LookupText323(), kind);
            AddPairedParameters(parameterSet.Parameters, mapping, symbol, request.SourceSta.DKIN.NKEI, paramType, StringTable.LookupText324(), kind);
            // Foundation specs use mode 0 and scale 1, while the pile specs in this file pass 0
            // and 2.
            int specMode = 0;
            int specScale = 1;
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText325(), JobLoader.GetRebarSpec(specMode, specScale, 0, 0, request.SourceSta.UKIN.YKEI), paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText326(), JobLoader.GetRebarSpec(specMode, specScale, 0, 0, request.SourceSta.UKIN.TKEI), paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText327(), JobLoader.GetRebarSpec(specMode, specScale, 0, 0, request.SourceSta.UKIN.NKEI), paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText328(), JobLoader.GetRebarSpec(specMode, specScale, 0, 0, request.SourceSta.DKIN.YKEI), paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText329(), JobLoader.GetRebarSpec(specMode, specScale, 0, 0, request.SourceSta.DKIN.TKEI), paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText330(), JobLoader.GetRebarSpec(specMode, specScale, 0, 0, request.SourceSta.DKIN.NKEI), paramType, kind);
            // The set is appended only after all its entries are added, so the order of Families
            // follows the call order in CollectFoundationRecords.
            record.Families.Add(parameterSet);
        }
        /// <summary>
        /// 杭ファミリ設定
        /// </summary>
        private static void FillPileRecord(RebarRecord record, FFFSTAxStructure foundation)
        {
            var request = new KuisByFugoMatcher();
            request.kisoSta = foundation;
            EnumKind kind = EnumKind.杭;
            var mapping = MappingTable.MappingsByFamily[(EnumFamily.杭, EnumMappingBuzai.基礎杭)];
            // With no pile family mapped, no pile set is added and the record holds only the
            // foundation set.
            if (mapping.FamilyName == "") return;
            var symbol = RevitModelHelper.GetFirstFamilySymbol(RevitModelHelper.FindFamilyByName(mapping.FamilyName));
            var parameterSet = new RebarRecord.ParameterSet(EnumFamily.杭);
            // MatchesFugo depends on the kisoSta set above. Find yields null when no pile matches.
            var kuiSta = JobData.KUISTA.Remove0().ToList().Find(request.MatchesFugo);
            DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.no;
            // 符号,数量,階を追加する
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.Έ(), kuiSta?.KuiFugo.Trim() ?? record.Title, paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText285(), FrameBuilder.Grid.ZLevels[0].Item1, paramType, kind);
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText286(), FrameBuilder.Grid.ZLevels[0].Item1, paramType, kind);
            // 配筋情報 のみ
            paramType = DiffCommon.EnumParamType.配筋情報;
            // Without a pile, the set holds only the label, the two levels and the embedment
            // depth.
            if (kuiSta is not null)
            {
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText287(), kuiSta.GetN(topFlg: true, 1), paramType, kind);
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText288(), kuiSta.GetN(topFlg: true, 2), paramType, kind);
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText289(), kuiSta.GetN(topFlg: false, 1), paramType, kind);
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText290(), kuiSta.GetN(topFlg: false, 2), paramType, kind);
                AddPairedParameters(parameterSet.Parameters, mapping, symbol, kuiSta.GetD(topFlg: true, 1), paramType, StringTable.LookupText291(), kind);
                AddPairedParameters(parameterSet.Parameters, mapping, symbol, kuiSta.GetD(topFlg: true, 2), paramType, StringTable.LookupText292(), kind);
                AddPairedParameters(parameterSet.Parameters, mapping, symbol, kuiSta.GetD(topFlg: false, 1), paramType, StringTable.LookupText293(), kind);
                AddPairedParameters(parameterSet.Parameters, mapping, symbol, kuiSta.GetD(topFlg: false, 2), paramType, StringTable.LookupText294(), kind);
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText295(), kuiSta.THOOP.PIT, paramType, kind);
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText296(), kuiSta.BHOOP.PIT, paramType, kind);
                AddPairedParameters(parameterSet.Parameters, mapping, symbol, kuiSta.THOOP.KEI, paramType, StringTable.LookupText297(), kind);
                AddPairedParameters(parameterSet.Parameters, mapping, symbol, kuiSta.BHOOP.KEI, paramType, StringTable.LookupText298(), kind);
                // GetRebarSpec arguments match those in PlaceFoundationFamilies, so the recorded
                // values equal the ones written to the symbol.
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText299(), JobLoader.GetRebarSpec(0, 2, 0, 0, kuiSta.GetD(topFlg: true, 1)), paramType, kind);
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText300(), JobLoader.GetRebarSpec(0, 2, 0, 0, kuiSta.GetD(topFlg: true, 2)), paramType, kind);
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText301(), JobLoader.GetRebarSpec(0, 2, 0, 0, kuiSta.GetD(topFlg: false, 1)), paramType, kind);
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText302(), JobLoader.GetRebarSpec(0, 2, 0, 0, kuiSta.GetD(topFlg: false, 2)), paramType, kind);
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText303(), JobLoader.GetRebarSpec(0, 2, 1, 0, kuiSta.THOOP.KEI), paramType, kind);
                AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText304(), JobLoader.GetRebarSpec(0, 2, 1, 0, kuiSta.BHOOP.KEI), paramType, kind);

            }
            // The embedment depth comes from the foundation and is tagged with the rebar group
            // here, because paramType was already switched above.
            AddMappedEntry(parameterSet.Parameters, mapping, StringTable.LookupText305(), request.kisoSta.KUIDep, paramType, kind);
            record.Families.Add(parameterSet);
        }
        /// <summary>
        /// Reads every dimension name from the element, including the FH pair, the single FH and
        /// all three shape lengths, whatever its family, while FillFoundationRecord adds only the
        /// ones that apply. Counts are read with AddGroupIdValues, diameters with
        /// AddParameterValues, and specs with AddGroupValues, in the same order as the record
        /// builder.
        /// </summary>
        private static List<ParamEntry> BuildFoundationParams(Element element, MappingTable.MappingEntry mapping)
        {
            List<ParamEntry> entries = [];
            // 符号,数量,階を取得
            DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.no;
            AddGroupValues(entries, mapping, element, StringTable.Έ(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText285(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText286(), paramType);
            // 断面寸法 
            paramType = DiffCommon.EnumParamType.断面寸法;
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText306(), paramType);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText307(), paramType);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText308(), paramType);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText309(), paramType);
            // Both the tapered thickness pair above and the single thickness here are requested,
            // so either layout can be read.
            AddGroupWithMode(entries, mapping, element, StringTable.Ө(), paramType);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText310(), paramType);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText311(), paramType);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText312(), paramType);
            // 配筋情報
            paramType = DiffCommon.EnumParamType.配筋情報;
            // Counts are read with EnumKind.no and the flag true, unlike the other readers in this
            // method.
            AddGroupIdValues(entries, mapping, element, StringTable.LookupText313(), paramType, EnumKind.no, true);
            AddGroupIdValues(entries, mapping, element, StringTable.LookupText314(), paramType, EnumKind.no, true);
            AddGroupIdValues(entries, mapping, element, StringTable.LookupText315(), paramType, EnumKind.no, true);
            AddGroupIdValues(entries, mapping, element, StringTable.LookupText316(), paramType, EnumKind.no, true);
            AddGroupIdValues(entries, mapping, element, StringTable.LookupText317(), paramType, EnumKind.no, true);
            AddGroupIdValues(entries, mapping, element, StringTable.LookupText318(), paramType, EnumKind.no, true);
            AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText319());
            AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText320());
            AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText321());
            AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText322());
            AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText323());
            AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText324());
            AddGroupValues(entries, mapping, element, StringTable.LookupText325(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText326(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText327(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText328(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText329(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText330(), paramType);
            return entries;
        }
        /// <summary>
        /// Mirrors FillPileRecord but requests every pile parameter without checking for a matching
        /// pile, then reads the embedment depth last.
        /// </summary>
        private static List<ParamEntry> BuildPileParams(Element element, MappingTable.MappingEntry mapping)
        {
            List<ParamEntry> entries = [];
            // 符号,数量,階を取得
            DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.no;
            AddGroupValues(entries, mapping, element, StringTable.Έ(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText285(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText286(), paramType);
            // 配筋情報
            paramType = DiffCommon.EnumParamType.配筋情報;
            AddGroupIdValues(entries, mapping, element, StringTable.LookupText287(), paramType, EnumKind.no, true);
            AddGroupIdValues(entries, mapping, element, StringTable.LookupText288(), paramType, EnumKind.no, true);
            AddGroupIdValues(entries, mapping, element, StringTable.LookupText289(), paramType, EnumKind.no, true);
            AddGroupIdValues(entries, mapping, element, StringTable.LookupText290(), paramType, EnumKind.no, true);
            AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText291());
            AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText292());
            AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText293());
            AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText294());
            // Pitches and the embedment depth are read with AddGroupWithMode, while the record
            // builder adds them with AddMappedEntry.
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText295(), paramType); 
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText296(), paramType);
            AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText297());
            AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText298());
            AddGroupValues(entries, mapping, element, StringTable.LookupText299(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText300(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText301(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText302(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText303(), paramType);
            AddGroupValues(entries, mapping, element, StringTable.LookupText304(), paramType);
            AddGroupWithMode(entries, mapping, element, StringTable.LookupText305(), paramType);
            return entries;
        }
    }
}
