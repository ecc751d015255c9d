/*
 * Builds the STB beam section lists (RC, steel and SRC) from the model's beam sections and writes
 * each section's name back to its family types. ExportBeamSections keeps only girder or beam
 * sections from AllSections and pools the beam and sub-beam member groups. For each section it
 * finds the member group whose families match, reads that family type's parameters, and fills one
 * STB section object of the matching kind. It adds that object to the list for that kind. Those
 * lists must be created before the loop, and any exception that escapes a section stops the export
 * and is logged as a failure.
 */
using DalraVik;
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using System.Windows.Forms;
using System.Security.Cryptography;

namespace App.Conversion
{
    using BeamRc = STBclass14.StbModelClass.StbSectionsClass.StbSecBeam_RC;
    using BeamS = STBclass14.StbModelClass.StbSectionsClass.StbSecBeam_S;
    using BeamSrc = STBclass14.StbModelClass.StbSectionsClass.StbSecBeam_SRC;

    // モデルの断面情報をSTBデータへ出力するクラス
    internal partial class StbExporter
    {
        #region 梁断面リストを作成
        // ==============================
        /// <summary>
        /// STBの梁断面リストを作成
        /// </summary>
        /// <param name="progress">FrmProgressBar</param>
        /// <returns>成功（true）または失敗（false）</returns>
        // ==============================

        bool ExportBeamSections(DalraVik.FrmProgressBar progress)
        {
            // 処理が成功したか判定
            bool succeeded = true;
            // 進捗メッセージの文字列を取得
            string progressText = StringTable.ReadTextAt13234Length6();

            // 梁の断面情報を取得
            List<SectionInfo> sections = AllSections.Where(DelegateCache.Instance.IsGirderOrBeam).ToList();

            // モデリング対象フレームファミリデータのリストを取得
            List<RevitModelHelper.MemberRecord[]> groups = new List<RevitModelHelper.MemberRecord[]>(ModelSync.CurrentGroups.BeamGroups);
            // Sub-beam groups are appended after the beam groups, so List.Find checks every beam
            // group before any sub-beam group and returns the first match.
            groups.AddRange(ModelSync.CurrentGroups.SubBeamGroups);

            // Each of the three STB lists is created only when at least one section of that part
            // kind exists. The Add calls further down depend on their list having been created
            // here.
            if (sections.Any(DelegateCache.Instance.IsRcPart))
            {
                // STBクラス.STB部材断面リストクラス.RC梁断面リスト　の初期化
                StbData.StbModel.StbSections.StbSecBeams_RC = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecBeam_RC>();
            }
            // Creates the steel list, with the same rule as the RC list above.
            if (sections.Any(DelegateCache.Instance.IsSteelPart))
            {
                // STBクラス.STB部材断面リストクラス.S梁断面リスト　の初期化
                StbData.StbModel.StbSections.StbSecBeams_S = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecBeam_S>();
            }
            // Creates the SRC list, with the same rule as the RC list above.
            if (sections.Any(DelegateCache.Instance.IsSrcPart))
            {
                // STBクラス.STB部材断面リストクラス.SRC梁断面リスト　の初期化
                StbData.StbModel.StbSections.StbSecBeams_SRC = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecBeam_SRC>();
            }

            // Every exception raised inside this block ends the whole loop. Sections already added
            // to the STB lists stay there, but the method then returns false.
            try
            {
                // プログレスバー部品の最大値を指定
                int count = groups.Count;
                // The bar's maximum is the number of member groups, while the loop below reports
                // progress once per section as i + 1.
                progress.progressBar.Maximum = count;

                // 断面ごとにSTBの梁断面を作成
                foreach (var item in sections.Select((a, i) => new { Value = a, Index = i }))
                {
                    // The checker holds the current section so that its MatchesFamiliesB predicate
                    // can be passed to List.Find. The RC branch also hands it to the concrete
                    // filter as SectionRef.
                    FamilyMatchChecker checker = new FamilyMatchChecker()
                    {
                        sec = item.Value,
                    };
                    // Index and section come from the Select projection, so i starts at 0 and the
                    // progress text shows the 1-based position.
                    int i = item.Index;
                    // The section is read back from the checker, so both refer to the same object.
                    SectionInfo sec = checker.sec;

                    // プログレスバーのメッセージを更新
                    progress.AdvanceProgress(i + 1, FoundationBuilder.FormatCountText(progressText, i + 1, count), "", "");

                    // ファミリ要素が含まれるモデリング対象フレームファミリデータを取得
                    RevitModelHelper.MemberRecord[] frames = groups.Find(checker.MatchesFamiliesB);

                    // The section's EnumKind picks one of three branches. A kind that is none of
                    // them adds nothing, but it still reaches the family-type name update at the
                    // end of the loop body.
                    if (sec.EnumKind == EnumKind.RC)
                    {
                        // ==============================
                        // RC梁
                        // ==============================
                        ConcreteBuzaiFilter filter = new ConcreteBuzaiFilter() { SectionRef = checker };
                        // Only the first member of the matched group supplies the instance, symbol
                        // and parameters. If Find matched no group, frames is null, the indexing
                        // throws, and the outer catch ends the export.
                        FamilyInstance inst = (FamilyInstance)frames[0].Element;
                        // A section whose BuzaiEnum is 大梁 maps to RC梁. Every other value maps to
                        // RC小梁, and that mapping selects which type parameters GetElementParts
                        // returns.
                        EnumMappingBuzai mapping = sec.BuzaiEnum == EnumBuzaiSB.大梁 ? EnumMappingBuzai.RC梁 : EnumMappingBuzai.RC小梁;
                        // typeParams is the list from which every shape dimension and bar layout
                        // of this section is read.
                        List<FoundationBuilder.ParamEntry> typeParams = FoundationBuilder.GetElementParts(inst.Symbol, mapping, frames[0].Family);
                        // The cover tuple is read in the order top, bottom, left, right, matching
                        // the property assignments in the initializer below.
                        var covers = GetDefaultDimensions(frames[0].Parameters);
                        // buzai is worked out from the symbol, the section's BuzaiEnum and the
                        // family name. It drives the floor, foundation, cantilever and kind label
                        // fields.
                        EnumBuzai buzai = RevitModelHelper.GetBuzaiType(inst.Symbol, sec.BuzaiEnum, inst.Symbol.FamilyName);

                        // コンクリート強度を取得する部材種別（片持は通常の梁として扱う）
                        filter.concBuzaiEnum = buzai == EnumBuzai.基礎大梁 || buzai == EnumBuzai.片持基礎大梁 ? EnumBuzai.基礎大梁
                            : buzai == EnumBuzai.大梁 || buzai == EnumBuzai.片持大梁 ? EnumBuzai.大梁
                            : buzai == EnumBuzai.基礎小梁 || buzai == EnumBuzai.片持基礎小梁 ? EnumBuzai.基礎小梁
                            : EnumBuzai.小梁;
                        // If no floor group matches, floorGroup is null and reading Dominant throws,
                        // which ends the export through the outer catch.
                        RebarCollector.MemberGroup floorGroup = RebarCollector.FloorGroups.Find(filter.MatchesConcreteBuzai);

                        // The bar names and strengths set here are placeholders. For families that
                        // pass the figure check below, they are replaced with values taken from
                        // the center bar layout.
                        BeamRc rc = new BeamRc()
                        {
                            id = sec.Serial,
                            name = sec.Key.PrimaryKey,
                            floor = IsSmallBeam(buzai) ? "" : sec.Key.SecondaryKey,
                            isFoundation = IsFoundationBeam(buzai),
                            isCanti = IsCantileverBeam(buzai),
                            kind_beam = GetBuzaiLabel(buzai),
                            D_reinforcement_main = StringTable.ReadTextAt14318Length6(),
                            D_reinforcement_2nd_main = StringTable.ReadTextAt14242Length6(),
                            D_reinforcement_web = StringTable.ReadTextAt14318Length6(),
                            D_stirrup = StringTable.ReadTextAt14318Length6(),
                            depth_cover_left = covers.Item3,
                            depth_cover_right = covers.Item4,
                            depth_cover_top = covers.Item1,
                            depth_cover_bottom = covers.Item2,
                            strength_concrete = floorGroup.Dominant,
                            strength_reinforcement_main = "",
                            strength_reinforcement_2nd_main = "",
                            strength_stirrup = "",
                            strength_bar_spacing = "",
                            strength_reinforcement_web = "",
                        };

                        // 断面形状（始端・中央・終端）
                        rc.StbSecFigure = new BeamRc.StbSecFigureClass();
                        // Each tuple holds start, center and end in that order, as the haunch case
                        // shows. 0 is passed as the fallback to GetDoubleParam for each lookup.
                        var depths = (GetDoubleParam(typeParams, StringTable.ReadTextAt5126Length4(), 0d), GetDoubleParam(typeParams, StringTable.ReadCenterDepthKey(), 0d), GetDoubleParam(typeParams, StringTable.ReadTextAt4992Length4(), 0d));
                        // Widths use the same start, center, end order as depths, so Item1 to
                        // Item3 line up between the two tuples.
                        var widths = (GetDoubleParam(typeParams, StringTable.ReadTextAt20768Length4(), 0d), GetDoubleParam(typeParams, StringTable.ReadCenterWidthKey(), 0d), GetDoubleParam(typeParams, StringTable.ReadTextAt4976Length4(), 0d));
                        // A failure while building the figure is only logged. The loop goes on,
                        // and the figure object may stay without a shape.
                        try
                        {
                            // Only the first family of the section selects the figure shape.
                            switch (sec.Families[0])
                            {
                                case EnumFamily.RC梁:
                                    // A straight RC beam takes just the center depth and width.
                                    rc.StbSecFigure.StbSecStraight = new BeamRc.StbSecFigureClass.StbSecStraightClass() { depth = depths.Item2, width = widths.Item2 };
                                    break;
                                case EnumFamily.RC梁ハンチ付:
                                case EnumFamily.RC梁ドロップハンチ付:
                                    // Haunched and drop-haunched beams write all three positions,
                                    // each taken from the matching tuple item.
                                    rc.StbSecFigure.StbSecHaunch = new BeamRc.StbSecFigureClass.StbSecHaunchClass()
                                    {
                                        depth_center = depths.Item2,
                                        width_center = widths.Item2,
                                        depth_start = depths.Item1,
                                        width_start = widths.Item1,
                                        depth_end = depths.Item3,
                                        width_end = widths.Item3,
                                    };
                                    break;
                                case EnumFamily.RC梁ハンチ付Plus:
                                case EnumFamily.RC梁左跳出梁:
                                    // Plus and left-cantilever families taper from the start
                                    // values (Item1) to the center values (Item2).
                                    rc.StbSecFigure.StbSecTaper = new BeamRc.StbSecFigureClass.StbSecTaperClass() { depth_start = depths.Item1, width_start = widths.Item1, depth_end = depths.Item2, width_end = widths.Item2 };
                                    break;
                                case EnumFamily.RC梁ハンチ付Minus:
                                case EnumFamily.RC梁右跳出梁:
                                    // Minus and right-cantilever families instead take the end
                                    // values (Item3) as the taper's start, with the center values
                                    // as its end.
                                    rc.StbSecFigure.StbSecTaper = new BeamRc.StbSecFigureClass.StbSecTaperClass() { depth_start = depths.Item3, width_start = widths.Item3, depth_end = depths.Item2, width_end = widths.Item2 };
                                    break;
                            }
                        }
                        catch (Exception ex)
                        {
                            // The exception is logged with an empty second argument, and control
                            // continues to the bar arrangement.
                            CommonHelpers.LogException(ex, "");
                        }

                        // 配筋情報
                        rc.StbSecBar_Arrangement = new BeamRc.StbSecBar_ArrangementClass();
                        // The arrangement type is fixed to 2 for every RC beam this method writes.
                        rc.StbSecBar_Arrangement.StbSecBar_ArrangementType = 2;
                        EnumFamily family = sec.Families[0];
                        // Families without a figure case above skip the bar layout and are never
                        // added to StbSecBeams_RC, and the continue also skips writing the section
                        // name back to the family types below.
                        if (family != EnumFamily.RC梁 && family != EnumFamily.RC梁ハンチ付 && family != EnumFamily.RC梁ドロップハンチ付
                            && family != EnumFamily.RC梁ハンチ付Plus && family != EnumFamily.RC梁左跳出梁
                            && family != EnumFamily.RC梁ハンチ付Minus && family != EnumFamily.RC梁右跳出梁)
                        {
                            continue;
                        }

                        // Layout indices 0, 1 and 2 pair with positions[0..2]. The S branch uses
                        // these same three position strings as start, center and end, so the
                        // layouts follow that order too.
                        BarLayout[] bars =
                        {
                            new BarLayout(typeParams, 0, sec.Key.SecondaryKey, buzai),
                            new BarLayout(typeParams, 1, sec.Key.SecondaryKey, buzai),
                            new BarLayout(typeParams, 2, sec.Key.SecondaryKey, buzai),
                        };
                        // These strings are the same ones the S and SRC branches use for the
                        // start, center and end positions.
                        string[] positions =
                        {
                            StringTable.ReadTextAt13212Length10(),
                            StringTable.ReadTextAt7976Length12(),
                            StringTable.ReadTextAt7770Length6(),
                        };
                        // The array is sized to exactly three, matching the loop bound n <= 2 and
                        // the three layouts above.
                        rc.StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section = new BeamRc.StbSecBar_ArrangementClass.StbSecBeam_Start_Center_End_SectionClass[3];
                        // Each pass writes one position's section from the layout with the same
                        // index.
                        for (int n = 0; n <= 2; n++)
                        {
                            // Each layout exposes its values as pairs: Item1 fills the main-bar
                            // counts and Item2 fills the second-main-bar counts of the same slot.
                            BarLayout bar = bars[n];
                            rc.StbSecBar_Arrangement.StbSecBeam_Start_Center_End_Section[n] = new BeamRc.StbSecBar_ArrangementClass.StbSecBeam_Start_Center_End_SectionClass()
                            {
                                pos = positions[n],
                                D_reinforcement_main = bar.MainBarNames.Item1,
                                D_reinforcement_2nd_main = bar.MainBarNames.Item2,
                                count_main_top_1st = bar.BarSizes.Item1,
                                count_main_top_2nd = bar.SpacingPair.Item1,
                                count_main_top_3rd = bar.LengthPair.Item1,
                                count_main_bottom_1st = bar.OffsetPair.Item1,
                                count_main_bottom_2nd = bar.ExtraPair.Item1,
                                count_main_bottom_3rd = bar.CountPair.Item1,
                                count_2nd_main_top_1st = bar.BarSizes.Item2,
                                count_2nd_main_top_2nd = bar.SpacingPair.Item2,
                                count_2nd_main_top_3rd = bar.LengthPair.Item2,
                                count_2nd_main_bottom_1st = bar.OffsetPair.Item2,
                                count_2nd_main_bottom_2nd = bar.ExtraPair.Item2,
                                count_2nd_main_bottom_3rd = bar.CountPair.Item2,
                                count_stirrup = bar.Layers,
                                pitch_stirrup = bar.Pitch,
                                count_web = GetIntParam(typeParams, StringTable.ReadTextAt19622Length8(), 0),
                            };
                        }

                        // 中央断面の鉄筋を代表値とする
                        BarLayout centerBar = bars[1];
                        // The center layout (index 1) supplies the section-level bar names and
                        // strengths. This overwrites the placeholders set in the initializer.
                        rc.D_reinforcement_main = centerBar.MainBarNames.Item1;
                        rc.D_reinforcement_2nd_main = centerBar.MainBarNames.Item2;
                        rc.D_stirrup = centerBar.Label;
                        rc.strength_reinforcement_main = centerBar.ShearBarNames.Item1;
                        rc.strength_reinforcement_2nd_main = centerBar.ShearBarNames.Item2;
                        rc.strength_stirrup = centerBar.ShearBarName;
                        // The section is added only after its shape and all three positions are
                        // filled. This relies on the RC list created before the loop.
                        StbData.StbModel.StbSections.StbSecBeams_RC.Add(rc);
                    }
                    else if (sec.EnumKind == EnumKind.S)
                    {
                        // ==============================
                        // S梁
                        // ==============================
                        FamilyInstance inst = (FamilyInstance)frames[0].Element;
                        // As in the RC branch, 大梁 selects the S梁 mapping and every other value
                        // selects S小梁.
                        EnumMappingBuzai mapping = sec.BuzaiEnum == EnumBuzaiSB.大梁 ? EnumMappingBuzai.S梁 : EnumMappingBuzai.S小梁;
                        // Steel sections take no cover or concrete lookup. Their dimensions come
                        // only from these type parameters.
                        List<FoundationBuilder.ParamEntry> typeParams = FoundationBuilder.GetElementParts(inst.Symbol, mapping, frames[0].Family);
                        // Here buzai sets only the kind label and the cantilever flag. Steel beams
                        // have no foundation flag, and the floor is always the SecondaryKey.
                        EnumBuzai buzai = RevitModelHelper.GetBuzaiType(inst.Symbol, sec.BuzaiEnum, inst.Symbol.FamilyName);
                        BeamS steel = new BeamS()
                        {
                            id = sec.Serial,
                            name = sec.Key.PrimaryKey,
                            floor = sec.Key.SecondaryKey,
                            kind_beam = GetBuzaiLabel(buzai),
                            isCanti = IsCantileverBeam(buzai),
                        };

                        // 中央・終端・始端の断面寸法
                        SectionDims center = new SectionDims(typeParams, "", StringTable.ReadCenterSteelKey());
                        // The center uses an empty prefix. End and start each pass their own
                        // prefix and key, so each reads its own set of dimensions from typeParams.
                        SectionDims end = new SectionDims(typeParams, StringTable.ReadTextAt1050Length2(), StringTable.ReadEndSteelKey());
                        SectionDims start = new SectionDims(typeParams, StringTable.ReadTextAt1784Length2(), StringTable.ReadStartSteelKey());

                        // posSame labels single-entry sections. The other three labels are used
                        // for start, center and end entries.
                        string posSame = StringTable.ReadTextAt13344Length6();
                        string posStart = StringTable.ReadTextAt13212Length10();
                        string posCenter = StringTable.ReadTextAt7976Length12();
                        string posEnd = StringTable.ReadTextAt7770Length6();

                        // The first family picks both the profile builder and how many entries are
                        // written. Uniform profiles give one entry, three-section families give
                        // three, and cantilever families give two.
                        switch (sec.Families[0])
                        {
                            case EnumFamily.S梁H:
                                // Rolled and built-up H profiles differ only in the builder
                                // called. Each entry takes its strength_main from the same
                                // SectionDims as its shape.
                                steel.StbSecSteelBeam = new[] { new BeamS.StbSecSteelBeamClass() { pos = posSame, shape = AddRollHSection(center), strength_main = center.SectionCode } };
                                break;
                            case EnumFamily.S梁BH:
                                steel.StbSecSteelBeam = new[] { new BeamS.StbSecSteelBeamClass() { pos = posSame, shape = AddBuildHSection(center), strength_main = center.SectionCode } };
                                break;
                            case EnumFamily.S梁3断面H:
                            case EnumFamily.S梁3断面Hドロップハンチ:
                                // Three-section and drop-haunch families write separate start,
                                // center and end entries, each built from its own dimensions.
                                steel.StbSecSteelBeam = new[]
                                {
                                    new BeamS.StbSecSteelBeamClass() { pos = posStart, shape = AddRollHSection(start), strength_main = start.SectionCode },
                                    new BeamS.StbSecSteelBeamClass() { pos = posCenter, shape = AddRollHSection(center), strength_main = center.SectionCode },
                                    new BeamS.StbSecSteelBeamClass() { pos = posEnd, shape = AddRollHSection(end), strength_main = end.SectionCode },
                                };
                                break;
                            case EnumFamily.S梁3断面BH:
                            case EnumFamily.S梁3断面BHドロップハンチ:
                                steel.StbSecSteelBeam = new[]
                                {
                                    new BeamS.StbSecSteelBeamClass() { pos = posStart, shape = AddBuildHSection(start), strength_main = start.SectionCode },
                                    new BeamS.StbSecSteelBeamClass() { pos = posCenter, shape = AddBuildHSection(center), strength_main = center.SectionCode },
                                    new BeamS.StbSecSteelBeamClass() { pos = posEnd, shape = AddBuildHSection(end), strength_main = end.SectionCode },
                                };
                                break;
                            case EnumFamily.S梁B:
                                // Box and pipe beams are single-entry sections built from the
                                // center dimensions.
                                steel.StbSecSteelBeam = new[] { new BeamS.StbSecSteelBeamClass() { pos = posSame, shape = AddBoxSection(center), strength_main = center.SectionCode } };
                                break;
                            case EnumFamily.S梁P:
                                steel.StbSecSteelBeam = new[] { new BeamS.StbSecSteelBeamClass() { pos = posSame, shape = AddPipeSection(center), strength_main = center.SectionCode } };
                                break;
                            case EnumFamily.S梁RollC:
                            case EnumFamily.S梁RollCL:
                                // Plain and CL rolled channels share one builder, and the
                                // double-channel family uses a separate one.
                                steel.StbSecSteelBeam = new[] { new BeamS.StbSecSteelBeamClass() { pos = posSame, shape = AddRollCSection(center), strength_main = center.SectionCode } };
                                break;
                            case EnumFamily.S梁Roll2C:
                                steel.StbSecSteelBeam = new[] { new BeamS.StbSecSteelBeamClass() { pos = posSame, shape = AddRollCAltSection(center), strength_main = center.SectionCode } };
                                break;
                            case EnumFamily.S梁3断面RollC:
                                steel.StbSecSteelBeam = new[]
                                {
                                    new BeamS.StbSecSteelBeamClass() { pos = posStart, shape = AddRollCSection(start), strength_main = start.SectionCode },
                                    new BeamS.StbSecSteelBeamClass() { pos = posCenter, shape = AddRollCSection(center), strength_main = center.SectionCode },
                                    new BeamS.StbSecSteelBeamClass() { pos = posEnd, shape = AddRollCSection(end), strength_main = end.SectionCode },
                                };
                                break;
                            case EnumFamily.S梁右跳出梁H:
                                // The two cantilever entries are labeled start and end, and
                                // strength_main comes from the start and end dimensions in that
                                // order.
                                steel.StbSecSteelBeam = new[]
                                {
                                    new BeamS.StbSecSteelBeamClass() { pos = posStart, shape = AddRollHSection(end), strength_main = start.SectionCode },
                                    new BeamS.StbSecSteelBeamClass() { pos = posEnd, shape = AddRollHSection(center), strength_main = end.SectionCode },
                                };
                                break;
                            case EnumFamily.S梁左跳出梁H:
                                // For the left cantilever, the start entry's shape comes from the
                                // start dimensions and the end entry's shape from the center
                                // dimensions.
                                steel.StbSecSteelBeam = new[]
                                {
                                    new BeamS.StbSecSteelBeamClass() { pos = posStart, shape = AddRollHSection(start), strength_main = start.SectionCode },
                                    new BeamS.StbSecSteelBeamClass() { pos = posEnd, shape = AddRollHSection(center), strength_main = end.SectionCode },
                                };
                                break;
                            case EnumFamily.S梁右跳出梁BH:
                                steel.StbSecSteelBeam = new[]
                                {
                                    new BeamS.StbSecSteelBeamClass() { pos = posStart, shape = AddBuildHSection(end), strength_main = start.SectionCode },
                                    new BeamS.StbSecSteelBeamClass() { pos = posEnd, shape = AddBuildHSection(center), strength_main = end.SectionCode },
                                };
                                break;
                            case EnumFamily.S梁左跳出梁BH:
                                steel.StbSecSteelBeam = new[]
                                {
                                    new BeamS.StbSecSteelBeamClass() { pos = posStart, shape = AddBuildHSection(start), strength_main = start.SectionCode },
                                    new BeamS.StbSecSteelBeamClass() { pos = posEnd, shape = AddBuildHSection(center), strength_main = end.SectionCode },
                                };
                                break;
                            case EnumFamily.S梁LipC:
                            case EnumFamily.S梁Lip2C:
                                // Single and double lip channels share one builder, and so do
                                // single and double angles.
                                steel.StbSecSteelBeam = new[] { new BeamS.StbSecSteelBeamClass() { pos = posSame, shape = AddRollLipChannel(center), strength_main = center.SectionCode } };
                                break;
                            case EnumFamily.S梁RollL:
                            case EnumFamily.S梁Roll2L:
                                steel.StbSecSteelBeam = new[] { new BeamS.StbSecSteelBeamClass() { pos = posSame, shape = AddRollAngle(center), strength_main = center.SectionCode } };
                                break;
                            case EnumFamily.S梁RollT:
                                steel.StbSecSteelBeam = new[] { new BeamS.StbSecSteelBeamClass() { pos = posSame, shape = AddRollTSection(center), strength_main = center.SectionCode } };
                                break;
                        }
                        // A family with none of these cases leaves StbSecSteelBeam unset, but the
                        // beam is still added to the list.
                        StbData.StbModel.StbSections.StbSecBeams_S.Add(steel);
                    }
                    else if (sec.EnumKind == EnumKind.SRC)
                    {
                        // ==============================
                        // SRC梁
                        // ==============================
                        if (sec.Families.Length != 1)
                        {
                            // An SRC section with any family count other than one is skipped
                            // entirely, and its family types are not renamed below.
                            continue;
                        }
                        // SRC uses the same 大梁 rule as the other kinds, choosing between SRC梁 and
                        // SRC小梁.
                        EnumMappingBuzai mapping = sec.BuzaiEnum == EnumBuzaiSB.大梁 ? EnumMappingBuzai.SRC梁 : EnumMappingBuzai.SRC小梁;
                        FamilyInstance inst = (FamilyInstance)frames[0].Element;
                        List<FoundationBuilder.ParamEntry> typeParams = FoundationBuilder.GetElementParts(inst.Symbol, mapping, frames[0].Family);
                        // RC部分と鉄骨部分のパラメータに分ける
                        List<FoundationBuilder.ParamEntry> rcParams = typeParams.Where(DelegateCache.Instance.IsRcKindB).ToList();
                        // One parameter list is split by two predicates. Concrete dimensions are
                        // read from rcParams and steel dimensions from steelParams, so each can
                        // use the same keys without mixing.
                        List<FoundationBuilder.ParamEntry> steelParams = typeParams.Where(DelegateCache.Instance.IsSteelKindB).ToList();
                        EnumBuzai buzai = RevitModelHelper.GetBuzaiType(inst.Symbol, sec.BuzaiEnum, inst.Symbol.FamilyName);
                        // The covers are read in the same top, bottom, left, right order as in the
                        // RC branch.
                        var covers = GetDefaultDimensions(frames[0].Parameters);

                        BeamSrc src = new BeamSrc()
                        {
                            id = sec.Serial,
                            name = sec.Key.PrimaryKey,
                            floor = sec.Key.SecondaryKey,
                            isCanti = IsCantileverBeam(buzai),
                            isFoundation = IsFoundationBeam(buzai),
                            depth_cover_left = covers.Item3,
                            depth_cover_right = covers.Item4,
                            depth_cover_top = covers.Item1,
                            depth_cover_bottom = covers.Item2,
                        };

                        // 断面形状
                        src.StbSecFigure = new BeamSrc.StbSecFigureClass();
                        // A failure here is only logged, as in the RC figure, so the section can
                        // still be added without a haunch.
                        try
                        {
                            // SRC is always written as a haunch with start, center and end values.
                            src.StbSecFigure.StbSecHaunch = new BeamSrc.StbSecFigureClass.StbSecHaunchClass()
                            {
                                depth_center = GetDoubleParam(rcParams, StringTable.ReadCenterDepthKey(), 0d),
                                width_center = GetDoubleParam(rcParams, StringTable.ReadCenterWidthKey(), 0d),
                                depth_start = GetDoubleParam(rcParams, StringTable.ReadTextAt5126Length4(), 0d),
                                width_start = GetDoubleParam(rcParams, StringTable.ReadTextAt20768Length4(), 0d),
                                depth_end = GetDoubleParam(rcParams, StringTable.ReadTextAt4992Length4(), 0d),
                                width_end = GetDoubleParam(rcParams, StringTable.ReadTextAt4976Length4(), 0d),
                            };
                        }
                        catch (Exception ex)
                        {
                            // The exception is logged and processing continues with the steel
                            // part.
                            CommonHelpers.LogException(ex, "");
                        }

                        // 鉄骨断面（始端・中央・終端）
                        SectionDims center = new SectionDims(steelParams, "", StringTable.ReadCenterSteelKey());
                        // These are built the same way as the steel branch's dimensions, but only
                        // from the steel-kind parameters.
                        SectionDims end = new SectionDims(steelParams, StringTable.ReadTextAt1050Length2(), StringTable.ReadEndSteelKey());
                        SectionDims start = new SectionDims(steelParams, StringTable.ReadTextAt1784Length2(), StringTable.ReadStartSteelKey());
                        // The steel part is always written as three rolled-H entries, whatever the
                        // family.
                        src.StbSecSteelBeam = new[]
                        {
                            new BeamSrc.StbSecSteelBeamClass() { pos = StringTable.ReadTextAt13212Length10(), shape = AddRollHSection(start), strength_main = start.SectionCode },
                            new BeamSrc.StbSecSteelBeamClass() { pos = StringTable.ReadTextAt7976Length12(), shape = AddRollHSection(center), strength_main = center.SectionCode },
                            new BeamSrc.StbSecSteelBeamClass() { pos = StringTable.ReadTextAt7770Length6(), shape = AddRollHSection(end), strength_main = end.SectionCode },
                        };
                        // This relies on the SRC list created before the loop.
                        StbData.StbModel.StbSections.StbSecBeams_SRC.Add(src);
                    }

                    // 断面名をファミリタイプのパラメータに設定
                    foreach (FamilySymbol symbol in sec.SecElements)
                    {
                        // The section's PrimaryKey, which is also its STB name, is written to the
                        // looked-up parameter of each family type listed for the section. RC
                        // families without a figure case and SRC sections with more than one
                        // family skip this step.
                        RevitModelHelper.SetParameterValue(symbol.LookupParameter(StringTable.ReadTextAt5386Length18()), sec.Key.PrimaryKey, true, false, false);
                    }
                }
            }
            catch (Exception ex)
            {
                // The method reports failure, but STB entries already added are not removed.
                succeeded = false;
                // The error entry is built from the progress text and the exception.
                LogBuilder.AddEntry(DalraVik.EnumLogType.エラー, FormatError(progressText, ex), "", "");
            }

            // 処理が成功したか判定
            return succeeded;
        }
        #endregion
    }
}
