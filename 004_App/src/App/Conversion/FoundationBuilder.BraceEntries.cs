/*
 * Builds conversion records from the job's brace data and converts wall lists while reporting
 * progress, both feeding state shared by the FoundationBuilder class. CollectBraceEntries walks
 * the braces from JobData.BRACSTA. For each one it resolves a family and its mapping, then builds
 * one RebarRecord whose single ParameterSet holds the symbol, the section text and the shape
 * values that family uses, and appends the record to Records. ConvertStructureList sets up the
 * progress bar, then calls CreateWall once per wall. Both methods return true on every path that
 * runs to the end.
 */
using DiffCommon;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;
using System;
using System.Collections.Generic;
using System.Linq;

namespace App.Conversion

{
    internal partial class FoundationBuilder
    {
        #region 鋼材帳

        /// <summary>
		/// 帳票
		/// </summary>
		private static bool CollectBraceEntries()
        {
            // Remove0 is applied before ToList, and the Select pairs each brace with its
            // zero-based position; the loop below reads only data from each pair.
            var braces = GarroLor.JobData.BRACSTA.Remove0().ToList().
                Select((x, i) =>
                {
                    return new { data = x, index = i };
                });

            foreach (var item in braces)
            {
                //ブレース情報
                GarroLor.FileFormat.BRACSTAxStructure brace = item.data;

                // Both flags are filled by ReadBraceFlags; hasLeft later decides whether this
                // brace produces a record at all.
                bool hasLeft;
                bool hasRight;
                ReadBraceFlags(brace, out hasLeft, out hasRight);

                // The trimmed symbol feeds the label, the record key and the symbol parameter, so
                // all three share one spelling without surrounding blanks.
                string fugo = brace.Fugo.Trim();

                // The family chosen here drives the mapping lookup, the parameter set's type and
                // the branch chain below, so all three stay consistent for one brace.
                DalraVik.EnumFamily family = brace.GetFamilyBrace();
                // The mapping is found by the pair of brace family and brace member kind, with no
                // fallback when the pair is absent; every AddMappedEntry call for this brace goes
                // through this one entry.
                MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(family, DalraVik.EnumMappingBuzai.ブレース)];
                RevitModelHelper.FindFamilyByName(mapping.FamilyName);
                //左右
                for (int i = 0; i < 2; i++)
                {
                    // Pass 1 is skipped unconditionally, so the body runs for pass 0 alone and
                    // only when hasLeft is true; each brace therefore yields at most one record.
                    if (i == 1) continue;
                    if (i == 0) if (!hasLeft) continue;
                    if (i == 1) if (!hasRight) continue;


                    //左右
                    bool isReverse = i == 1;

                    // The label is built from the trimmed symbol with -1, true and EnumOCI.no, and
                    // the same -1 is passed to the RebarRecord below.
                    string label = BuildLabel(fugo, -1, true
                        , DalraVik.EnumOCI.no
                        );

                    if (isReverse)
                    {
                        label += StringTable.LookupReverseSuffix();
                    }

                    // The record is keyed by the trimmed symbol and tagged as a brace; it is
                    // filled through paramSet and only joins Records at the end of the pass.
                    RebarRecord record = new RebarRecord(fugo, label, DalraVik.EnumBuzai.ブレース, -1);

                    // One parameter set per record, typed by the brace family.
                    var paramSet = new RebarRecord.ParameterSet(family);


                    // paramType is no for the symbol and 断面寸法 for the section; it is never reset
                    // afterwards, so every shape value and the material entry below are added as
                    // 断面寸法.
                    DiffCommon.EnumParamType paramType;

                    // 記号
                    paramType = DiffCommon.EnumParamType.no;
                    // The symbol entry is added first, through the mapping and with the trailing
                    // flags false, true, false shared by every mapped entry in this method.
                    AddMappedEntry(paramSet.Parameters, mapping,
                        StringTable.LookupSymbolKey(), fugo,
                        paramType
                        , EnumKind.no
                        , false, true, false
                        );

                    // 断面
                    paramType = DiffCommon.EnumParamType.断面寸法;
                    // The section text KEI is added for every family, so a family that matches
                    // none of the branches below ends up with only the symbol and the section.
                    AddMappedEntry(paramSet.Parameters, mapping,
                        StringTable.LookupText336(), brace.Shape.KEI
                        , paramType
                        , EnumKind.no
                        , false, true, false
                        );


                    // The chain picks which of P1 to P5 are written and under which StringTable
                    // keys; the keys repeat across branches, but what a key holds depends on the
                    // family, as the width and depth placement in the rolled and channel branches
                    // shows.
                    if (family == EnumFamily.ﾌﾞﾚｰｽRollL
                        || family == EnumFamily.ﾌﾞﾚｰｽRoll2L)
                    {
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17528Length4(), brace.Shape.P1
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17500Length4(), brace.Shape.P2
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt20264Length4(), brace.Shape.P3
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );

                        //外寸を求めて入力
                        double width, depth;
                        // The outer width and depth are derived from P1 to P3; the width goes
                        // under the key that holds P4 in the four-value branches, and the depth
                        // under ReadTextAt17426Length4.
                        JobLoader.FindRolledSteel(
                            brace.Shape.P1, brace.Shape.P2, brace.Shape.P3,
                            out width, out depth
                            );

                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17246Length4(), width
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17426Length4(), depth
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                    }

                    else if (family == EnumFamily.ﾌﾞﾚｰｽM
                        || family == EnumFamily.ﾌﾞﾚｰｽ2M)
                    {

                        // The channel branch writes P1 to P4 directly before adding the derived
                        // outer sizes.
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17528Length4(), brace.Shape.P1
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17500Length4(), brace.Shape.P2
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt20264Length4(), brace.Shape.P3
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17246Length4(), brace.Shape.P4
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );

                        //外寸を求めて入力
                        double width, depth;
                        // With P4 already under ReadTextAt17246Length4, the width and depth move
                        // one key on compared with the rolled branch: width under
                        // ReadTextAt17426Length4 and depth under ReadTextAt17398Length4.
                        JobLoader.FindChannelSteel(
                            brace.Shape.P1, brace.Shape.P2, brace.Shape.P3, brace.Shape.P4,
                            out width, out depth
                            );

                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17426Length4(), width
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17398Length4(), depth
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                    }


                    else if (family == EnumFamily.ﾌﾞﾚｰｽB)
                    {
                        // B writes the first three shape values; BH below uses the same keys and
                        // adds P4.
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17528Length4(), brace.Shape.P1
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17500Length4(), brace.Shape.P2
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt20264Length4(), brace.Shape.P3
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                    }


                    else if (family == EnumFamily.ﾌﾞﾚｰｽBH)
                    {
                        // BH writes the same three keys as B plus P4, and after the chain it may
                        // get one more entry set to zero.
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17528Length4(), brace.Shape.P1
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17500Length4(), brace.Shape.P2
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt20264Length4(), brace.Shape.P3
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17246Length4(), brace.Shape.P4
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                    }


                    // ﾘｯﾌﾟ形鋼の場合以下を細分化させる
                    else if (family == EnumFamily.ﾌﾞﾚｰｽLipC
                        || family == EnumFamily.ﾌﾞﾚｰｽLip2C)
                    {
                        // Both lip variants write P1 to P4 under the same four keys as BH.
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17528Length4(), brace.Shape.P1
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17500Length4(), brace.Shape.P2
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt20264Length4(), brace.Shape.P3
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17246Length4(), brace.Shape.P4
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                    }


                    // H型鋼の場合以下を細分化させる
                    else if (family == EnumFamily.ﾌﾞﾚｰｽH)
                    {
                        // H writes P1 to P4 like the four-value branches and then a fifth value
                        // under ReadTextAt17426Length4.
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17528Length4(), brace.Shape.P1
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17500Length4(), brace.Shape.P2
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt20264Length4(), brace.Shape.P3
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17246Length4(), brace.Shape.P4
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        // A zero P5 is replaced with 0.5 before it is stored, while any other
                        // value passes through unchanged: P5 = 0 stores 0.5 and P5 = 1.2 stores
                        // 1.2.
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17426Length4(), brace.Shape.P5 == 0 ? 0.5 : brace.Shape.P5
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                    }


                    else if (family == EnumFamily.ﾌﾞﾚｰｽP)
                    {
                        // P writes only P1 and P2.
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17528Length4(), brace.Shape.P1
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17500Length4(), brace.Shape.P2
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                    }


                    else if (family == EnumFamily.ﾌﾞﾚｰｽR)
                    {
                        // R writes only P1.
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17528Length4(), brace.Shape.P1
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                    }


                    else if (family == EnumFamily.ﾌﾞﾚｰｽRollT)
                    {
                        // RollT follows the same pattern as H, five keys in the same order.
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17528Length4(), brace.Shape.P1
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17500Length4(), brace.Shape.P2
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt20264Length4(), brace.Shape.P3
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17246Length4(), brace.Shape.P4
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        // As in the H branch, a zero P5 is stored as 0.5.
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17426Length4(), brace.Shape.P5 == 0 ? 0.5 : brace.Shape.P5
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                    }


                    // FB型鋼の場合以下を細分化させる
                    else if (family == EnumFamily.ﾌﾞﾚｰｽFB)
                    {
                        // FB writes only P1 and P2, matching the P branch.
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17528Length4(), brace.Shape.P1
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                        AddMappedEntry(paramSet.Parameters, mapping,
                            StringTable.ReadTextAt17500Length4(), brace.Shape.P2
                            , paramType
                            , EnumKind.no
                            , false, true, false
                            );
                    }

                    // This check runs after the chain, so for BH the zero entry is added after its
                    // P1 to P4 entries.
                    if (family == EnumFamily.ﾌﾞﾚｰｽBH)
                    {
                        //もし、ブレース(B)とブレース(BH)のマッピング先ファミリが同じなら
                        EnumFamily plainFamily = EnumFamily.ﾌﾞﾚｰｽB;
                        // The B mapping is also read by indexer, so a BH brace needs a (ﾌﾞﾚｰｽB,
                        // ブレース) entry as well. If both pairs map to the same family name,
                        // ReadTextAt17426Length4 is written as 0 for BH; if the names differ,
                        // nothing is added here.
                        if (MappingTable.MappingsByFamily[(plainFamily, DalraVik.EnumMappingBuzai.ブレース)].FamilyName == mapping.FamilyName)
                        {
                            //それぞれが登録される場所が同じだから「0」に登録する
                            AddMappedEntry(paramSet.Parameters, mapping,
                                StringTable.ReadTextAt17426Length4(), 0
                                , paramType
                                , EnumKind.no
                                , false, true, false
                                );
                        }
                    }

                    // The material entry is added only when AppState.IsAzs is set, and it uses
                    // AddEntry without the mapping.
                    if (AppState.IsAzs)
                    {
                        // The value comes from JobData.GetMateSteel for the shape's MM, and the
                        // last flag is true where every mapped entry above passes false.
                        AddEntry(paramSet.Parameters,
                            StringTable.ReadTextAt17362Length24(), GarroLor.JobData.GetMateSteel(brace.Shape.MM),
                            paramType
                            , EnumKind.no
                            , false, true, true
                            );
                    }

                    // The set is attached and the record appended to the shared Records only after
                    // all entries are built, so an exception earlier in the pass leaves Records
                    // holding just the records of braces already finished.
                    record.Families.Add(paramSet);
                    Records.Add(record);

                }
            }

            // Returns true whenever the loop completes, including when no braces remain after
            // Remove0.
            return true;
        }

        /// <summary>
        /// 壁情報一覧を元に壁を作成
        /// </summary>
        /// <param name="progress"></param>
        /// <param name="walls"></param>
		private static bool ConvertStructureList(DalraVik.FrmProgressBar progress, List<GarroLor.FileFormat.WWWSTAxStructure> walls, EnumBuzai enumBuzai)
        {

            // The count is read once and used as the bar's maximum, so the last wall's 1-based
            // step equals Maximum; an empty list sets Maximum to 0 and skips the loop.
            int count = walls.Count;
            progress.progressBar.Maximum = count;

            // Each wall is paired with its zero-based position, which gives the progress step and
            // the counter shown in the text.
            foreach (var item in walls.Select((x, i) => { return new { data = x, index = i }; }))
            {
                GarroLor.FileFormat.WWWSTAxStructure wall = item.data;
                int index = item.index;

                // The step and the text use the 1-based position, so the third of five walls
                // reports 3 with a count of 5; the text joins the member kind's text with
                // LookupText332 and adds the wall's symbol.
                progress.AdvanceProgress(index + 1, BuildProgressText(DiffCommon.ExtEnumText.ToText(enumBuzai, true) + StringTable.LookupText332()
                    , wall.Fugo, index + 1, count), "", "");

                // CreateWall gets the same enumBuzai shown in the progress text, so one call to
                // this method converts a list of a single member kind.
                CreateWall(wall, enumBuzai);

            }

            // Returns true once every wall has been passed to CreateWall; nothing here catches
            // exceptions, so a throw from CreateWall leaves this method.
            return true;


        }

        #endregion
    }
}
