using Autodesk.Revit.DB;
using DiffCommon;
using System;
using System.Collections.Generic;
using System.Linq;
using App.Project;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;

namespace App.Conversion
{
    /// <summary>
    /// 全建物の部材の数値とObject情報を管理するクラス
    /// </summary>
    internal partial class FoundationBuilder
    {
        #region Plan

        /// <summary>
        /// 杭図
        /// </summary>
        internal static List<ParamEntry> CollectFoundationParams(FrameBuilder.MemberEnd sousuu, int FFforSTAIndex, string tag, string paramstr, Polygon3DArrayxStructure polygon)
        {
            // Footing entries are added first. Pile entries follow in blocks that each begin with
            // a type-name entry, and UpdatePileGroup splits the list at those entries.
            List<ParamEntry> ret = new List<ParamEntry>(); // 全建物の部材の数値とObject情報を管理
            //
            EnumKind kind = EnumKind.基礎;
            FFFSTAxStructure ffffsta = GarroLor.JobData.FFFSTA[FFforSTAIndex];
            var efamily = ffffsta.GetFamily();
            //

            MappingTable.MappingEntry mtsou = MappingTable.MappingsByFamily[(efamily, EnumMappingBuzai.基礎杭)];
            DiffCommon.EnumParamType iEnumParamType1 = DiffCommon.EnumParamType.部材の符号;

            AddEntry(ret, StringTable.FamilyParamName(), mtsou.FamilyName, iEnumParamType1, kind, false, true, false); //Family
            AddEntry(ret, StringTable.Fragment4054Len8(), BuildLabel(tag, -1, true, EnumOCI.no), iEnumParamType1, kind, false, true, false); //Type
            //
            DiffCommon.EnumParamType iEnumParamType2 = DiffCommon.EnumParamType.部材のXY座標;
            AddEntry(ret, StringTable.LookupText267(), GeometryFuncs.GeometryUtils.ToVector3D(sousuu.BasePoint.ToXY()), iEnumParamType2, kind, false, true, false); //座標(mm
            AddEntry(ret, StringTable.CoordinateParamName(), GeometryFuncs.GeometryUtils.ToVector3D(sousuu.BasePoint), iEnumParamType2, kind, false, false, false); //TXT(High Accuracy
            //
            if (efamily == EnumFamily.BOX基礎テーパ付 && ffffsta.CX > 0 && ffffsta.CY > 0)
            {
                // Solid 2 is the tapered box. Points 5 to 8 are taken as its four corners in
                // order, so edges 5-6 and 6-7 give the X and Y sizes.
                var xYZs = polygon.Solids[2].Points.Select(xs => xs.ToXYZ()).ToList();
                AddMappedEntry(ret, mtsou, StringTable.FootingSizeXParamName(), xYZs[5].DistanceTo(xYZs[6]), iEnumParamType2, kind, false, true, false);
                AddMappedEntry(ret, mtsou, StringTable.FootingSizeYParamName(), xYZs[6].DistanceTo(xYZs[7]), iEnumParamType2, kind, false, true, false);
                // Midpoints of the opposite edges 5-6 and 7-8 make a centre line across the box.
                // The base point's distance from that line is the X offset; the Y offset below
                // uses edges 5-8 and 6-7 the same way.
                XYZ mp1 = (xYZs[5] + xYZs[6]) / 2;
                XYZ mp2 = (xYZs[7] + xYZs[8]) / 2;
                GeometryUtils.ProjectPointOnLine(sousuu.BasePoint.ToXY(), mp1.ToXY(), mp2.ToXY(), out double distance, out XYZ foot, out double param, false);
                AddMappedEntry(ret, mtsou, StringTable.FootingOffsetXParamName(), distance, iEnumParamType2, kind, false, true, false);
                //
                mp1 = (xYZs[5] + xYZs[8]) / 2;
                mp2 = (xYZs[6] + xYZs[7]) / 2;
                GeometryUtils.ProjectPointOnLine(sousuu.BasePoint.ToXY(), mp1.ToXY(), mp2.ToXY(), out distance, out foot, out param, false);
                AddMappedEntry(ret, mtsou, StringTable.FootingOffsetYParamName(), distance, iEnumParamType2, kind, false, true, false);
            }
            //
            iEnumParamType2 = DiffCommon.EnumParamType.部材のレベル;
            // GridIndex.Item3 is a 1-based storey number and Stories is 0-based, so storey 1 reads
            // Stories[0].
            int iLevel = FindLevelIndexByName(FrameBuilder.Grid.ZLevels[sousuu.GridIndex.Item3 - 1].Item1);
            AddEntry(ret, StringTable.LevelParamName(), MemberRegistry.Summaries[iLevel].Key, iEnumParamType2, kind, false, true, false); //レベル
            // The offset is measured from the design level. The export level is only used for the
            // level name.
            AddEntry(ret, StringTable.OffsetParamName(), sousuu.BasePoint.Z - MemberRegistry.Summaries[iLevel].Amount, iEnumParamType2, kind, false, true, false); //オフセット
            AddEntry(ret, StringTable.LevelIndexParamName(), iLevel, iEnumParamType2, kind, false, false, false); //自由(整数
                                                                    //
            AddEntry(ret, StringTable.RotationParamName(), VALDANIAExt.GetFoundationAngle(polygon, ffffsta).ToAng(), DiffCommon.EnumParamType.部材の回転, kind, false, true, false); // 計算で求めた回転角
            //
            iEnumParamType1 = DiffCommon.EnumParamType.部材のコンクリート強度;
            int iKeisoSTB = 1;
            // The second argument picks the material kind: 1 here for the footing concrete, 2
            // below for the piles.
            string mojiData = GarroLor.JobData.GetMateFC(sousuu.GridIndex.Item3, iKeisoSTB);
            // Uses the model's material name if one matches, and falls back to the raw text
            // otherwise.
            string fcText = RevitModelHelper.FindMaterialByName(mojiData)?.Name ?? mojiData;
            AddEntry(ret, StringTable.ConcreteStrengthParamName(), fcText, iEnumParamType1, kind, false, true, false); //Txt
            //
            iEnumParamType1 = DiffCommon.EnumParamType.部材その他;
            AddEntry(ret, StringTable.UserIdParamName(), paramstr, iEnumParamType1, kind, false, false, false); //UserID：小施工面の記号

            //
            var bs = FrameBuilder.FindPolygonByGuid(paramstr, 2052);
            var mtsou2 = MappingTable.MappingsByFamily[(EnumFamily.杭, EnumMappingBuzai.基礎杭)];
            // With no pile polygon, or no pile family mapped, only the footing entries are
            // returned.
            if (bs == null || mtsou2.FamilyName == "")
            {
                return ret;
            }
            kind = EnumKind.杭;
            DiffCommon.EnumParamType iEnumParamType3 = DiffCommon.EnumParamType.部材のXY座標;
            DiffCommon.EnumParamType iEnumParamType4 = DiffCommon.EnumParamType.部材のレベル;
            int iKuizutugi = 2;
            mojiData = GarroLor.JobData.GetMateFC(sousuu.GridIndex.Item3, iKuizutugi);
            fcText = RevitModelHelper.FindMaterialByName(mojiData)?.Name ?? mojiData;
            // Starts at 1 because solid 0 is not a pile. Each later solid adds one pile block.
            for (int i = 1; i < bs.Solids.Count(); i++)
            {
                iEnumParamType1 = DiffCommon.EnumParamType.部材の符号;
                AddEntry(ret, StringTable.Fragment4054Len8(), BuildLabel(tag, -1, true, EnumOCI.no), iEnumParamType1, kind, false, true, false); //Type
                // Point 2 of each solid is used as the pile's placement point, shifted by the
                // project origin.
                XYZ xyz = bs.Solids[i].Points[2].ToXYZ() + AppState.Settings.Offset;
                AddEntry(ret, StringTable.LookupText267(), GeometryFuncs.GeometryUtils.ToVector3D(xyz.ToXY()), iEnumParamType3, kind, false, true, false); //座標(mm
                AddEntry(ret, StringTable.CoordinateParamName(), GeometryFuncs.GeometryUtils.ToVector3D(xyz), iEnumParamType3, kind, false, false, false); //TXT(High Accuracy
                //                                                
                AddEntry(ret, StringTable.LevelParamName(), MemberRegistry.Summaries[iLevel].Key, iEnumParamType4, kind, false, true, false); //レベル
                // The pile offset is also lowered by KUIDep. For example, a pile point at 1000 on
                // a level at 0 with KUIDep 300 gives an offset of 700.
                AddEntry(ret, StringTable.OffsetParamName(), xyz.Z - MemberRegistry.Summaries[iLevel].Amount - ffffsta.KUIDep, iEnumParamType4, kind, false, true, false); //オフセット
                AddEntry(ret, StringTable.LevelIndexParamName(), iLevel, iEnumParamType4, kind, false, false, false); //自由(整数
                //
                iEnumParamType1 = DiffCommon.EnumParamType.部材のコンクリート強度;
                AddEntry(ret, StringTable.ConcreteStrengthParamName(), fcText, iEnumParamType1, kind, false, true, false); //Txt
                //
                iEnumParamType1 = DiffCommon.EnumParamType.部材その他;
                AddMappedEntry(ret, mtsou2, StringTable.PileDiameterParamName(), ffffsta.KEI, iEnumParamType1, kind, false, false, false); //自由
                AddMappedEntry(ret, mtsou2, StringTable.PileLengthParamName(), ffffsta.KUIL, iEnumParamType1, kind, false, false, false); //自由
                AddEntry(ret, StringTable.UserIdParamName(), paramstr, iEnumParamType1, kind, false, false, false); //UserID：小施工面の記号
            }
            return ret;
        }
        #endregion

        #region Struct

        /// <summary>
        /// Applies one foundation change to the model: the footing is Elements[0], and the pile
        /// blocks in Params line up in order with Elements[1..].
        /// </summary>
        internal static void UpdatePileGroup(MemberRegistry.MemberChange columnData)
        {
            // With no elements there is no footing to update, so nothing is done.
            if (!columnData.Elements.Any())
            {
                return;
            }

            FamilyInstance kisoIns = (FamilyInstance)columnData.Elements[0]; // 杭基礎

            List<MemberRegistry.ParamValue> ctrlList = columnData.Params.Where(a => a.Kind == DiffCommon.EnumParamKind.基礎).ToList();

            EnumFamily efamilyPile = FindFamilyByMapping(((ElementType)kisoIns.Symbol).FamilyName, EnumMappingBuzai.基礎杭);
            MappingTable.MappingEntry mtsouPile = MappingTable.MappingsByFamily[(efamilyPile, EnumMappingBuzai.基礎杭)];

            //
            MemberRegistry.ParamValue baceASection = ctrlList.Find(a => a.Name == StringTable.CoordinateParamName());
            // Value holds the new position and Args[0] the one in the model now; MoveFamilyBy moves
            // from Args[0] to Value, so the rotation axis goes through the final position.
            var valA = ((Vector3D)baceASection.Value).ToXYZ();

            if (columnData.IsNameChanged)
            { // 断面
                MemberRegistry.ParamValue baceA = ctrlList.Find(a => a.Name == StringTable.FamilyParamName());
                MemberRegistry.ParamValue baceB = ctrlList.Find(a => a.Name == StringTable.Fragment4054Len8());

                string type1 = (string)baceA.Value;
                string type2 = (string)baceB.Value;

                FamilySymbol newSymbol = RevitModelHelper.FindFamilySymbolByName(RevitModelHelper.FindFamilyByName(type1), type2);

                // Once the type changes, the family can change too, so the mapping is looked up
                // again for the new symbol.
                kisoIns.ChangeTypeId(newSymbol.Id);
                efamilyPile = FindFamilyByMapping(((ElementType)kisoIns.Symbol).FamilyName, EnumMappingBuzai.基礎杭);
                mtsouPile = MappingTable.MappingsByFamily[(efamilyPile, EnumMappingBuzai.基礎杭)];
            }
            // Regenerates so that type changes take effect before the move and parameter steps
            // below.
            RevitModelHelper.Document.Regenerate();

            bool bModFlg = false;
            if (columnData.IsSizeChanged)
            { // 位置
                XYZ basePoint1 = ((Vector3D)baceASection.Value).ToXYZ();
                XYZ toPoint1 = ((Vector3D)baceASection.Args[0]).ToXYZ();

                // If the move fails, the footing is deleted and placed again. bModFlg then makes
                // every later step run as well.
                if (!MoveFamilyBy(ref kisoIns, basePoint1, toPoint1))
                {
                    bModFlg = true;
                    FamilySymbol fsBase = kisoIns.Symbol;

                    RevitModelHelper.Document.Delete(kisoIns.Id);

                    // The re-placement uses Args[0], the previous level and offset; the current
                    // Value ones are applied by the length step below.
                    int levelIndexInt = (int)ctrlList.Find(a => a.Name == StringTable.LevelIndexParamName()).Args[0];
                    Level cLevel = RevitModelHelper.Levels[levelIndexInt];

                    double dOffsetLength = (double)ctrlList.Find(a => a.Name == StringTable.OffsetParamName()).Args[0];
                    // Uses valA (Value), the position the move was meant to reach.
                    kisoIns = RevitModelHelper.CreateFoundationInstance(fsBase, valA.Toft(), cLevel, dOffsetLength);
                }
                SetMappedParameters(kisoIns, mtsouPile, StringTable.FootingSizeXParamName(), ctrlList.Find(a => a.Name == StringTable.FootingSizeXParamName())?.ValueOutput);
                SetMappedParameters(kisoIns, mtsouPile, StringTable.FootingSizeYParamName(), ctrlList.Find(a => a.Name == StringTable.FootingSizeYParamName())?.ValueOutput);
                SetMappedParameters(kisoIns, mtsouPile, StringTable.FootingOffsetXParamName(), ctrlList.Find(a => a.Name == StringTable.FootingOffsetXParamName())?.ValueOutput);
                SetMappedParameters(kisoIns, mtsouPile, StringTable.FootingOffsetYParamName(), ctrlList.Find(a => a.Name == StringTable.FootingOffsetYParamName())?.ValueOutput);

                RevitModelHelper.SetParameterValue(kisoIns.LookupParameter(StringTable.UserIdParamName()), ctrlList.Find(a => a.Name == StringTable.UserIdParamName()).ValueOutput, true, false, false);
            }

            if (bModFlg || columnData.IsParamChanged)
            { // 長さ
                int levelIndexInt = (int)ctrlList.Find(a => a.Name == StringTable.LevelIndexParamName()).Value;
                Level cLevel = RevitModelHelper.Levels[levelIndexInt];

                double dOffsetLength = (double)ctrlList.Find(a => a.Name == StringTable.OffsetParamName()).Value;
                RevitModelHelper.SetParameterValue(kisoIns.get_Parameter(BuiltInParameter.FAMILY_LEVEL_PARAM), cLevel.Id, true, false, false);
                RevitModelHelper.SetParameterValue(kisoIns.get_Parameter(BuiltInParameter.INSTANCE_FREE_HOST_OFFSET_PARAM), dOffsetLength, true, false, false);
            }
            if (bModFlg || columnData.IsAdded)
            { // 水平角度
                MemberRegistry.ParamValue angleData = ctrlList.Find(a => a.Name == StringTable.RotationParamName());
                double diffAngle;
                if (bModFlg)
                {
                    // A new instance starts with no rotation, so it needs the full angle.
                    // Otherwise it uses Args[0], the angle the deleted instance had.
                    diffAngle = columnData.IsAdded ? (double)angleData.Value : (double)angleData.Args[0];
                }
                else
                {
                    // A plain update rotates by the difference between the new angle and the old
                    // one.
                    diffAngle = (double)angleData.Value - (double)angleData.Args[0];
                }
                // Rotates about a vertical axis through the footing's final position, converted to
                // feet.
                Line axis = Line.CreateBound(valA.Toft(), valA.Toft() + XYZ.BasisZ);
                kisoIns.Location.Rotate(axis, diffAngle.ToRad());
            }
            if (bModFlg || columnData.IsRebarChanged)
            {
                RevitModelHelper.SetParameterValue(kisoIns.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), ctrlList.Find(a => a.Name == StringTable.ConcreteStrengthParamName())?.ValueOutput, true, true, false);
            }

            // From here the pile-family mapping is used, not the footing's.
            mtsouPile = MappingTable.MappingsByFamily[(EnumFamily.杭, EnumMappingBuzai.基礎杭)];

            List<List<MemberRegistry.ParamValue>> listList = new List<List<MemberRegistry.ParamValue>>();
            var SxList = columnData.Params.Where(a => a.Kind == DiffCommon.EnumParamKind.杭).ToList();
            var dataList = SxList.Select((a, index) => (data: a, index)).Where(a => a.data.Name == StringTable.Fragment4054Len8()).ToList();
            for (int i = 0; i < dataList.Count; i++)
            {
                int start = dataList[i].index;
                // Each pile's block runs from one type-name entry up to the next, or to the end of
                // the list for the last block, so every block must start with a type-name entry.
                int end = i == dataList.Count - 1 ? SxList.Count : dataList[i + 1].index;
                List<MemberRegistry.ParamValue> tempV = SxList.Skip(start).Take(end - start).ToList();
                listList.Add(tempV);
            }
            for (int i = 0; i < listList.Count; i++)
            {
                List<MemberRegistry.ParamValue> cts = listList[i];
                var tagData = cts[0];
                // Args that are not null mark a pile that is already in the model; null marks a
                // new pile to create. A null Value on an existing pile means it has been removed.
                if (tagData.Args != null)
                {
                    // The i-th block maps to Elements[i + 1]. That index stays correct only if the
                    // block order matches the element order.
                    FamilyInstance kyes = (FamilyInstance)columnData.Elements[i + 1];
                    if (tagData.Value != null)
                    {
                        baceASection = cts.Find(a => a.Name == StringTable.CoordinateParamName());
                        var value = ((Vector3D)baceASection.Value).ToXYZ();

                        if (columnData.IsNameChanged)
                        { // 断面
                            string wa0W = (string)cts.Find(a => a.Name == StringTable.Fragment4054Len8()).Value;
                            FamilySymbol newSymbol = RevitModelHelper.FindFamilySymbolByName(RevitModelHelper.FindFamilyByName(mtsouPile.FamilyName), wa0W);
                            kyes.ChangeTypeId(newSymbol.Id);
                        }
                        RevitModelHelper.Document.Regenerate();

                        bool bModFlg2 = false;
                        if (columnData.IsSizeChanged)
                        { // 位置
                            XYZ basePoint = ((Vector3D)baceASection.Value).ToXYZ();
                            XYZ toPoint = ((Vector3D)baceASection.Args[0]).ToXYZ();

                            if (!MoveFamilyBy(ref kyes, basePoint, toPoint))
                            {
                                bModFlg2 = true;
                                FamilySymbol fsBase = kyes.Symbol;

                                RevitModelHelper.Document.Delete(kyes.Id);

                                int levelIndexInt = (int)cts.Find(a => a.Name == StringTable.LevelIndexParamName()).Args[0];
                                Level cLevel = RevitModelHelper.Levels[levelIndexInt];

                                double dOffsetLength = (double)cts.Find(a => a.Name == StringTable.OffsetParamName()).Args[0];
                                kyes = RevitModelHelper.CreateFoundationInstance(fsBase, value.Toft(), cLevel, dOffsetLength);
                                RevitModelHelper.SetParameterValue(kyes.LookupParameter(StringTable.UserIdParamName()), cts.Find(a => a.Name == StringTable.UserIdParamName()).ValueOutput, true, false, false);
                            }
                        }

                        if (bModFlg2 || columnData.IsParamChanged)
                        { // 長さ
                            int levelIndexInt = (int)cts.Find(a => a.Name == StringTable.LevelIndexParamName()).Value;
                            Level cLevel = RevitModelHelper.Levels[levelIndexInt];
                            double dOffsetLength = (double)cts.Find(a => a.Name == StringTable.OffsetParamName()).Value;
                            RevitModelHelper.SetParameterValue(kyes.get_Parameter(BuiltInParameter.FAMILY_LEVEL_PARAM), cLevel.Id, true, false, false);
                            RevitModelHelper.SetParameterValue(kyes.get_Parameter(BuiltInParameter.INSTANCE_FREE_HOST_OFFSET_PARAM), dOffsetLength, true, false, false);
                        }

                        if (bModFlg2 || columnData.IsRebarChanged)
                        {
                            RevitModelHelper.SetParameterValue(kyes.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), cts.Find(a => a.Name == StringTable.ConcreteStrengthParamName())?.ValueOutput, true, true, false);
                        }
                        bool bRota = false;
                        if (bModFlg2)
                        {
                            bRota = true;
                        }
                        else if (columnData.IsNameChanged)
                        {
                            bRota = true;
                        }
                        else
                        {
                            // Pile size parameters are also reset when the footing record, matched
                            // by type name, was added or modified.
                            var matData = MemberRegistry.Records.Find(a => a.TypeName == kisoIns.Name);

                            if (matData != null)
                            {
                                if (matData.State == EnumState.追加)
                                {
                                    bRota = true;
                                }
                                else if (matData.IsFlagged)
                                {
                                    bRota = true;
                                }
                            }
                        }
                        if (bRota)
                        {
                            var data4 = cts.Find(a => a.Name == StringTable.PileDiameterParamName());
                            if (data4 != null)
                            {
                                SetMappedParameters(kyes, mtsouPile, StringTable.PileDiameterParamName(), data4.ValueOutput);
                            }
                            var data5 = cts.Find(a => a.Name == StringTable.PileLengthParamName());
                            if (data5 != null)
                            {
                                SetMappedParameters(kyes, mtsouPile, StringTable.PileLengthParamName(), data5.ValueOutput);
                            }
                        }
                    }
                    else
                    {
                        RevitModelHelper.Document.Delete(kyes.Id);
                    }
                }
                else
                {
                    Family pileFamily = RevitModelHelper.FindFamilyByName(mtsouPile.FamilyName);
                    string typeName = (string)cts.Find(a => a.Name == StringTable.Fragment4054Len8()).Value;
                    FamilySymbol pileSymbol = RevitModelHelper.FindFamilySymbolByName(pileFamily, typeName);
                    XYZ position = ((Vector3D)cts.Find(a => a.Name == StringTable.CoordinateParamName()).Value).ToXYZ();
                    double dOffsetLength = (double)cts.Find(a => a.Name == StringTable.OffsetParamName()).Value;
                    int levelIndexInt = (int)cts.Find(a => a.Name == StringTable.LevelIndexParamName()).Value;
                    Level cLevel = RevitModelHelper.Levels[levelIndexInt];
                    // Regenerates before creating the new pile so that it is placed against the
                    // current state of the model.
                    RevitModelHelper.Document.Regenerate();
                    FamilyInstance newPile = RevitModelHelper.CreateFoundationInstance(pileSymbol, position.Toft(), cLevel, dOffsetLength);
                    var diameterData = cts.Find(a => a.Name == StringTable.PileDiameterParamName());
                    if (diameterData != null)
                    {
                        SetMappedParameters(newPile, mtsouPile, StringTable.PileDiameterParamName(), (double)diameterData.Value);
                    }
                    var lengthData = cts.Find(a => a.Name == StringTable.PileLengthParamName());
                    if (lengthData != null)
                    {
                        SetMappedParameters(newPile, mtsouPile, StringTable.PileLengthParamName(), (double)lengthData.Value);
                    }
                    var materialData = cts.Find(a => a.Name == StringTable.ConcreteStrengthParamName());
                    if (materialData != null)
                    {
                        RevitModelHelper.SetParameterValue(newPile.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), (string)materialData.Value, true, true, false);
                    }
                    RevitModelHelper.SetParameterValue(newPile.LookupParameter(StringTable.UserIdParamName()), (string)cts.Find(a => a.Name == StringTable.UserIdParamName()).Value, true, false, false);
                }
            }

        }


        #endregion

        #region Etc

        /// <summary>
        /// 設置判定
        /// </summary>
        internal static bool CellsOverlap(FrameBuilder.MemberEnd target1, FrameBuilder.MemberEnd target2, bool is8, int levelMin = -1, int levelMax = -1)
        {
            if (is8)
            {
                // In this mode the storey is taken from the lower end's Z height instead of the
                // grid index, and the looser same-storey rule is not applied.
                int LevelValue = FindDiffIndex(Math.Min(target1.BasePoint.Z, target2.BasePoint.Z));
                return AnyCellInRange(Math.Min(target1.GridIndex.Item1, target2.GridIndex.Item1)
                         , Math.Max(target1.GridIndex.Item1, target2.GridIndex.Item1)
                         , Math.Min(target1.GridIndex.Item2, target2.GridIndex.Item2)
                         , Math.Max(target1.GridIndex.Item2, target2.GridIndex.Item2)
                         , LevelValue, false);
            }
            else
                return AnyCellInRange(Math.Min(target1.GridIndex.Item1, target2.GridIndex.Item1)
                         , Math.Max(target1.GridIndex.Item1, target2.GridIndex.Item1)
                         , Math.Min(target1.GridIndex.Item2, target2.GridIndex.Item2)
                         , Math.Max(target1.GridIndex.Item2, target2.GridIndex.Item2)
                         , levelMin != -1 && levelMax != -1 ? Math.Min(levelMin, levelMax) : Math.Min(target1.GridIndex.Item3, target2.GridIndex.Item3), true);
        }

        /// <summary>
        /// 設置判定
        /// </summary>
        internal static bool AnyCellInRange(int xLow, int xHigh, int yLow, int yHigh, int LevelVol, bool is5)
        {
            // Checks each grid cell in the inclusive rectangle. It returns true at the first cell
            // that is within the selection.
            for (int i = xLow; i <= xHigh; i++)
            {
                for (int j = yLow; j <= yHigh; j++)
                {
                    if (IsCellInBounds(i, j, LevelVol, is5))
                        return true;
                }
            }
            return false;
        }

        /// <summary>
        /// 設置判定
        /// </summary>
        internal static bool IsCellAllowed(int LevelVol, bool allFSbl = false)
        {
            // Checks only the lower corner of the selected X and Y range at the given level.
            return IsCellInBounds(AppState.Settings.HeightRange.Item1, AppState.Settings.SpanRange.Item1, LevelVol, allFSbl);
        }
        internal static bool IsCellTupleAllowed((int, int, int) item, bool allFSbl = false)
        {
            return IsCellInBounds(item.Item1, item.Item2, item.Item3, allFSbl);
        }

        /// <summary>
        /// 設置判定
        /// </summary>
        private static bool IsCellInBounds(int xValue, int yValue, int LevelVol, bool allFSbl = false)
        {
            // With the range unused (the dialog's range box off) everything passes.
            if (!AppState.Settings.IsEnabled)
                return true;

            if (!allFSbl)
            {
                if (AppState.Settings.HeightRange.Item1 <= xValue && xValue <= AppState.Settings.HeightRange.Item2
                 && AppState.Settings.SpanRange.Item1 <= yValue && yValue <= AppState.Settings.SpanRange.Item2
                 && AppState.Settings.DepthRange.Item1 <= LevelVol && LevelVol <= AppState.Settings.DepthRange.Item2)
                    return true;
            }
            else
            {
                if (AppState.Settings.HeightRange.Item1 <= xValue && xValue <= AppState.Settings.HeightRange.Item2
                 && AppState.Settings.SpanRange.Item1 <= yValue && yValue <= AppState.Settings.SpanRange.Item2)
                {
                    if (AppState.Settings.IncludeSameLevel && AppState.Settings.DepthRange.Item1 <= LevelVol && LevelVol <= AppState.Settings.DepthRange.Item2) //指定の構造階
                        return true;

                    else
                    {
                        // A member is also accepted when the storey below it is in range. LevelVol
                        // >= 1 stops this from reaching below 0; for example, LevelVol 3 passes
                        // when the level range covers 2.
                        if (LevelVol >= 1 && AppState.Settings.DepthRange.Item1 <= LevelVol - 1 && LevelVol - 1 <= AppState.Settings.DepthRange.Item2) // 下端の構造階
                            return true;
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// 値の設定
        /// </summary>
        internal static void SetMappedParameters(Element card, MappingTable.MappingEntry mtsou, string name, object value, bool bAllow = true, bool dBarLength = false, bool bSelect = false)
        {
            // A null value or a name with no mapping is ignored without error, so optional entries
            // can be passed straight through.
            if (value == null)
            { return; }
            if (!mtsou.ComponentLists.ContainsKey(name))
            { return; }
            foreach (var pname in mtsou.ComponentLists[name].Item1)
            {
                // One logical name can map to several family parameters, and each one gets the
                // same value.
                RevitModelHelper.SetParameterValue(card.LookupParameter(pname), value, bAllow, dBarLength, bSelect);
            }
        }

        /// <summary>
        /// 値の設定
        /// </summary>
        private static void SetMappedTextParameters(Element e, MappingTable.MappingEntry mtsou, string name, string data, string reject = "")
        {
            // The mapping is looked up by data, not name; name is the text that gets written. A
            // missing key throws here, while SetMappedParameters would skip it.
            foreach (var pname in mtsou.ComponentLists[data].Item1)
            {
                Parameter paramToCheck = e.LookupParameter(pname);
                // Stops at the first parameter that is missing or read-only, so the remaining
                // mapped parameters are not set.
                if (paramToCheck == null || paramToCheck.IsReadOnly)
                    return;

                if (paramToCheck.StorageType == StorageType.String)
                {
                    RevitModelHelper.SetParameterValue(paramToCheck, name, true, false, false);
                }
                else
                {
                    // For a number-type parameter the numeric part of the text is written. The
                    // unit text that is left over goes to the reject mapping, if one is given.
                    JobLoader.SplitUnitText(name, out string str, out double num);
                    RevitModelHelper.SetParameterValue(paramToCheck, num, false, false, false);

                    if (reject != "")
                    {
                        SetMappedParameters(e, mtsou, reject, str);
                    }
                }
            }
        }
        #endregion
    }
}
