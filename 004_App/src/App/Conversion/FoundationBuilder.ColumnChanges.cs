using App.Project;
using static GarroLor.FileFormat;
using DalraVik;
using System;
using System.Collections.Generic;
using System.Linq;

// 内部反映

namespace App.Conversion
{
    internal partial class FoundationBuilder
    {
        private const Autodesk.Revit.DB.BuiltInParameter ColumnBaseLevelParam = (Autodesk.Revit.DB.BuiltInParameter)(-1001350);
        private const Autodesk.Revit.DB.BuiltInParameter ColumnTopLevelParam = (Autodesk.Revit.DB.BuiltInParameter)(-1001351);
        private const Autodesk.Revit.DB.BuiltInParameter ColumnBaseOffsetParam = (Autodesk.Revit.DB.BuiltInParameter)(-1001357);
        private const Autodesk.Revit.DB.BuiltInParameter ColumnTopOffsetParam = (Autodesk.Revit.DB.BuiltInParameter)(-1001358);
        private const Autodesk.Revit.DB.BuiltInParameter StructuralMaterialParam = (Autodesk.Revit.DB.BuiltInParameter)(-1005500);
        private const Autodesk.Revit.DB.BuiltInParameter AnalyticalFlagParam = (Autodesk.Revit.DB.BuiltInParameter)(-1013453);

        /// <summary>
        /// 画面：部材編集時、パラメータを取得
        /// </summary>
        internal static List<ParamEntry> BuildParameterList(
            Autodesk.Revit.DB.FamilyInstance g, DalraVik.EnumFamily h, List<Autodesk.Revit.DB.XYZ> i, DalraVik.EnumKind j)
        {
            var j1s = new List<ParamEntry>();

            // The kind selects the column mapping: RC, S, or SRC for every other kind.
            DalraVik.EnumMappingBuzai j2 =
                j == DalraVik.EnumKind.RC ? DalraVik.EnumMappingBuzai.RC柱 : j == DalraVik.EnumKind.S ? DalraVik.EnumMappingBuzai.S柱 : DalraVik.EnumMappingBuzai.SRC柱;

            // The lookup throws when the family has no mapping for this column kind.
            MappingTable.MappingEntry j3 = MappingTable.MappingsByFamily[(h, j2)];

            DiffCommon.EnumParamType j4 = DiffCommon.EnumParamType.部材の符号;

            // 符号
            j1s.Add(new ParamEntry(StringTable.ҝ(), g.Symbol.FamilyName, j4, j, false, false, true));

            // タイプ名
            j1s.Add(new ParamEntry(StringTable.Fragment4054Len8(), g.Symbol.Name, j4, j, false, false, true));

            // 名称
            AddGroupValues(j1s, j3, g.Symbol, StringTable.Έ(), j4, j, false, false);

            j4 = DiffCommon.EnumParamType.部材のXY座標;

            // 座標
            j1s.Add(new ParamEntry(StringTable.Ζ(), new DiffCommon.Vector3D[] { GeometryFuncs.GeometryUtils.ToVector3D(i[0].ToXY()), GeometryFuncs.GeometryUtils.ToVector3D(i[1].ToXY()) }, j4, j, false, false, true));

            // 座標(編集可能)
            j1s.Add(new ParamEntry(StringTable.ү(), new List<DiffCommon.Vector3D> { GeometryFuncs.GeometryUtils.ToVector3D(i[0]), GeometryFuncs.GeometryUtils.ToVector3D(i[1]) }, j4, j, true, false, false));

            // 座標見上
            j1s.Add(new ParamEntry(StringTable.Η(), RevitModelHelper.GetMemberEndpoints(g), j4, j, true, false, false));

            // 柱に対する反対側の階(伏図階)
            AddGroupValues(j1s, j3, g, StringTable.Fragment12862Len14(), j4, j, false, true);

            j4 = DiffCommon.EnumParamType.部材のレベル;

            // 材料レベル
            int j5 = FindLevelIndexById(g.get_Parameter(ColumnBaseLevelParam).AsElementId());

            int j6 = FindLevelIndexById(g.get_Parameter(ColumnTopLevelParam).AsElementId());

            j1s.Add(new ParamEntry(StringTable.е(), MemberRegistry.Summaries[j5].Key, j4, j, false, false, true));
            j1s.Add(new ParamEntry(StringTable.LookupText280(), MemberRegistry.Summaries[j6].Key, j4, j, false, false, true));
            j1s.Add(new ParamEntry(StringTable.Fragment11468Len20(), j5, j4, j, true, false, false));
            j1s.Add(new ParamEntry(StringTable.Fragment11318Len20(), j6, j4, j, true, false, false));
            j1s.Add(new ParamEntry(StringTable.Fragment11688Len20(), RevitModelHelper.GetParameterNumber(g, ColumnBaseOffsetParam, false), j4, j, false, false, true));
            j1s.Add(new ParamEntry(StringTable.Fragment11584Len20(), RevitModelHelper.GetParameterNumber(g, ColumnTopOffsetParam, false), j4, j, false, false, true));

            j4 = DiffCommon.EnumParamType.部材の回転;

            // 角度
            j1s.Add(new ParamEntry(StringTable.Ҝ(), RevitModelHelper.GetRotationAngle(g), j4, j, false, false, true));

            // Concrete strength and cover rows apply to RC and SRC, so an SRC column gets both
            // these and the steel rows below.
            if (j == DalraVik.EnumKind.RC || j == DalraVik.EnumKind.SRC)
            {
                j4 = DiffCommon.EnumParamType.部材のコンクリート強度;

                // Fc
                j1s.Add(new ParamEntry(StringTable.ҳ(), RevitModelHelper.GetParameterText(g, StructuralMaterialParam), j4, j, false, false, true));

                j4 = DiffCommon.EnumParamType.部材のかぶり;

                // 柱かぶり
                AddGroupWithMode(j1s, j3, g, StringTable.Ξ(), j4, j, false, true);
                AddGroupWithMode(j1s, j3, g, StringTable.Ο(), j4, j, false, true);
                AddGroupWithMode(j1s, j3, g, StringTable.Π(), j4, j, false, true);
                AddGroupWithMode(j1s, j3, g, StringTable.Μ(), j4, j, false, true);
                AddGroupWithMode(j1s, j3, g, StringTable.Fragment12562Len12(), j4, j, false, true);
            }

            if (j == DalraVik.EnumKind.S || j == DalraVik.EnumKind.SRC)
            {
                j4 = DiffCommon.EnumParamType.部材の継手;

                // 符号
                AddGroupWithMode(j1s, j3, g, StringTable.Fragment9468Len8(), j4, j, false, true);

                // 継手位置
                AddGroupIdValues(j1s, j3, g, StringTable.Fragment7432Len10(), j4, j, true);

                j4 = DiffCommon.EnumParamType.部材その他;

                // コンクリート強度
                if (g.get_Parameter(StructuralMaterialParam).HasValue)
                {
                    j1s.Add(new ParamEntry(StringTable.Λ(), RevitModelHelper.GetParameterText(g, StructuralMaterialParam), j4, j, false, true, false));
                }

                // 円形の場合
                if (DalraVik.ExtEnum.GetShape(h) == DalraVik.EnumShapeClmS.T)
                {
                    // 補剛輪_仕口下上
                    AddGroupWithMode(j1s, j3, g, StringTable.Fragment12334Len10(), j4, j, false, false);

                    // 補剛輪_仕口下下
                    AddGroupWithMode(j1s, j3, g, StringTable.Fragment12400Len10(), j4, j, false, false);

                    // 補剛輪_仕口上上
                    AddGroupWithMode(j1s, j3, g, StringTable.Fragment12488Len10(), j4, j, false, false);

                    // 補剛輪_仕口上下
                    AddGroupWithMode(j1s, j3, g, StringTable.Fragment12540Len10(), j4, j, false, false);
                }
            }

            j4 = DiffCommon.EnumParamType.部材その他;

            // 注記
            j1s.Add(new ParamEntry(StringTable.Θ(), RevitModelHelper.GetParameterTextByName(g, StringTable.Θ()), j4, j, true, false, false));

            return j1s;
        }

        /// <summary>
        /// Converts the elements to family instances, keeps the valid ones, and returns the first
        /// usable one when h is true or the first unusable one when h is false; it returns null
        /// when none matches.
        /// </summary>
        internal static Autodesk.Revit.DB.FamilyInstance FindFamilyInstance(List<Autodesk.Revit.DB.Element> g, bool h)
        {
            var i1 = g.Select(DelegateCache.Instance.ToFamilyInstance).Where(DelegateCache.Instance.IsValidFamilyInstance).ToList();

            if (h == false)
            {
                return i1.Find(DelegateCache.Instance.IsUnusableFamilyInstance);
            }
            else
            {
                return i1.Find(DelegateCache.Instance.IsUsableFamilyInstance);
            }
        }

        /// <summary>
        /// Writes the edited values of one change record back to the column and the stud it refers
        /// to, rebuilding an instance when it cannot be moved.
        /// </summary>
        internal static void SyncFrameMembers(MemberRegistry.MemberChange g)
        {
            // Pass 0 handles the column (c == 0) and pass 1 the stud, each looking up its own
            // instance and its own parameter kind from the same change record.
            for (int c = 0; c <= 1; c++)
            {
                // 柱、間柱
                bool j1 = c == 0;
                InstanceBinding2 j0 = new InstanceBinding2();
                j0.Instance = FindFamilyInstance(g.Elements, j1);
                j0.paramKind = j1 == true ? DiffCommon.EnumParamKind.柱の取込み : DiffCommon.EnumParamKind.間柱の取込み;
                Autodesk.Revit.DB.FamilyInstance j2 = j0.Instance;

                List<MemberRegistry.ParamValue> j5 = g.Params.Where(j0.MatchesParamKind).ToList();
                bool j6 = j5.Any(DelegateCache.Instance.HasDetail);

                // With no matching instance in the model, the member is written as a new one, RC
                // for the column pass and S for the stud pass, and the remaining steps are skipped
                // for this pass.
                if (j2 == null)
                {
                    ModelSync.WriteMember(g, j1 == true ? DalraVik.EnumKind.RC : DalraVik.EnumKind.S);
                    continue;
                }
                else if (j6 == false)
                {
                    // 変更されていない場合
                    RevitModelHelper.DeleteWithAnalytical(j2);
                    continue;
                }

                bool j7 = false;

                // The document is regenerated before reading or moving geometry so that parameter
                // and location values reflect earlier edits in this transaction.
                RevitModelHelper.Document.Regenerate();

                // Size and parameter changes share one block because both need the level indices
                // and offsets read here; each ParamValue keeps the edited value in Value and the
                // previous one in Args[0].
                if (g.IsSizeChanged == true || g.IsParamChanged == true)
                {
                    MemberRegistry.ParamValue j8 = j5.Find(DelegateCache.Instance.IsYKind);

                    MemberRegistry.ParamValue j9 = j5.Find(DelegateCache.Instance.IsCtnKind);

                    MemberRegistry.ParamValue k1 = j5.Find(DelegateCache.Instance.IsCtmKind);

                    MemberRegistry.ParamValue etaValue = j5.Find(DelegateCache.Instance.IsEtaKind);

                    List<Autodesk.Revit.DB.XYZ> k3s = (List<Autodesk.Revit.DB.XYZ>)etaValue.Value;

                    List<Autodesk.Revit.DB.XYZ> k4s = (List<Autodesk.Revit.DB.XYZ>)etaValue.Args[0];

                    List<Autodesk.Revit.DB.XYZ> k5s = ((List<DiffCommon.Vector3D>)j8.Value).Select(DelegateCache.Instance.ConvertDiffPointToXyz).ToList();

                    List<Autodesk.Revit.DB.XYZ> k6s = ((List<DiffCommon.Vector3D>)j8.Args[0]).Select(DelegateCache.Instance.ConvertDiffPointToXyzAlternate).ToList();

                    int k8 = (int)j9.Value;

                    int k9 = (int)k1.Value;

                    Autodesk.Revit.DB.Level l1 = RevitModelHelper.Levels[k8];

                    Autodesk.Revit.DB.Level l2 = RevitModelHelper.Levels[k9];

                    Autodesk.Revit.DB.Level l3 = RevitModelHelper.Levels[(int)j9.Args[0]];

                    Autodesk.Revit.DB.Level l4 = RevitModelHelper.Levels[(int)k1.Args[0]];

                    MemberRegistry.ParamValue l5 = j5.Find(DelegateCache.Instance.IsKindCtl);

                    MemberRegistry.ParamValue l6 = j5.Find(DelegateCache.Instance.IsKindCtk);

                    if (g.IsSizeChanged == true)
                    {
                        // 座標が変更されている場合

                        bool l7 = MoveFamilyInstance(ref j2, k5s, k6s, k3s, k4s);

                        // Regenerate after the move so the following parameter writes see the
                        // moved element.
                        RevitModelHelper.Document.Regenerate();

                        if (l7 == false)
                        {
                            // The type is captured before deletion because the rebuilt instance
                            // must use the same symbol.
                            Autodesk.Revit.DB.FamilySymbol l8 = j2.Symbol;

                            RevitModelHelper.DeleteWithAnalytical(j2);

                            // A column is rebuilt as a line-based (slanted) column when its two
                            // ends differ by more than 0.1 in plan, otherwise as a point-placed
                            // column at the second end; for example ends (0,0,0) and (0,0.05,3)
                            // give a plan length of 0.05 and a vertical column.
                            bool l9 = (k5s[1] - k5s[0]).ToXY().GetLength() > 0.1;

                            // The setting chooses whether the rebuilt column is hosted on the
                            // edited base level or the previous one.
                            int m1 = AppState.Settings.Changes.IncludeFlags ? (int)j9.Value : (int)j9.Args[0];

                            Autodesk.Revit.DB.Level m2 = RevitModelHelper.Levels[m1];

                            // NewFamilyInstance needs an active symbol, so an inactive type is
                            // activated first.
                            if (l8.IsActive == false)
                            {
                                l8.Activate();
                            }

                            j2 = l9 == true ?
                                RevitModelHelper.Document.Create.NewFamilyInstance(Autodesk.Revit.DB.Line.CreateBound(k5s[0].Toft(), k5s[1].Toft()), l8, m2, Autodesk.Revit.DB.Structure.StructuralType.Column)
                                : RevitModelHelper.Document.Create.NewFamilyInstance(k5s[1].Toft(), l8, m2, Autodesk.Revit.DB.Structure.StructuralType.Column);

                            // A fresh analytical member is created from the analytical endpoints
                            // and associated with the new physical column, replacing the one
                            // removed with the old instance.
                            Autodesk.Revit.DB.Structure.AnalyticalMember m3 = Autodesk.Revit.DB.Structure.AnalyticalMember.Create(RevitModelHelper.Document, Autodesk.Revit.DB.Line.CreateBound(k3s[0].Toft(), k3s[1].Toft()));

                            Autodesk.Revit.DB.Parameter m4 = m3.get_Parameter(AnalyticalFlagParam);

                            // The flag is set only when the analytical member exposes this
                            // parameter.
                            if (m4 != null)
                            {
                                m4.Set(1);
                            }

                            Autodesk.Revit.DB.Structure.AnalyticalToPhysicalAssociationManager.GetAnalyticalToPhysicalAssociationManager(RevitModelHelper.Document).AddAssociation(m3.Id, j2.Id);

                            // After a rebuild, edited parameters take the new levels and offsets;
                            // otherwise the previous values from Args[0] restore the column as it
                            // was before the move.
                            if (g.IsParamChanged == true)
                            {
                                // 上端レベル
                                RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnTopLevelParam), RevitModelHelper.Levels[k9].Id, true, false, false);

                                // 下端レベル
                                RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnBaseLevelParam), RevitModelHelper.Levels[k8].Id, true, false, false);

                                // 下端のオフセット量
                                RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnBaseOffsetParam), (double)l5.Value, true, false, false);

                                // 上端のオフセット量
                                RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnTopOffsetParam), (double)l6.Value, true, false, false);
                            }
                            else
                            {
                                // 上端レベル
                                RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnTopLevelParam), l4.Id, true, false, false);

                                // 下端レベル
                                RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnBaseLevelParam), l3.Id, true, false, false);

                                // 下端のオフセット量
                                RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnBaseOffsetParam), (double)l5.Args[0], true, false, false);

                                // 上端のオフセット量
                                RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnTopOffsetParam), (double)l6.Args[0], true, false, false);
                            }

                            // The note value is copied onto the rebuilt instance, which otherwise
                            // starts without it.
                            RevitModelHelper.SetParameterValue(j2.LookupParameter(StringTable.Θ()), j5.Find(DelegateCache.Instance.IsKindTheta).ValueOutput, true, false, false);

                            // From here on j7 forces the plan level, rotation, rebar, joint, cover
                            // and section mark steps to be rewritten on the new instance.
                            j7 = true;
                        }
                        else
                        {
                            // The move succeeded, so only edited levels and offsets need writing;
                            // nothing is written when only the size changed.
                            if (g.IsParamChanged == true)
                            {
                                // 上端レベル
                                RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnTopLevelParam), l2.Id, true, false, false);

                                // 下端レベル
                                RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnBaseLevelParam), l1.Id, true, false, false);

                                // 下端のオフセット量
                                RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnBaseOffsetParam), (double)l5.Value, true, false, false);

                                // 上端のオフセット量
                                RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnTopOffsetParam), (double)l6.Value, true, false, false);
                            }
                        }
                    }
                    else
                    {
                        // Parameters changed without a size change, so the levels and offsets are
                        // written in place.
                        if (g.IsParamChanged == true)
                        {
                            // 上端レベル
                            RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnTopLevelParam), l2.Id, true, false, false);

                            // 下端レベル
                            RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnBaseLevelParam), l1.Id, true, false, false);

                            // 下端のオフセット量
                            RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnBaseOffsetParam), (double)l5.Value, true, false, false);

                            // 上端のオフセット量
                            RevitModelHelper.SetParameterValue(j2.get_Parameter(ColumnTopOffsetParam), (double)l6.Value, true, false, false);
                        }
                    }
                }

                // パラメータを変更する
                if (g.IsNameChanged == true)
                {
                    string j8 = (string)j5.Find(DelegateCache.Instance.IsKindKa).Value;

                    string j9 = (string)j5.Find(DelegateCache.Instance.IsKindCsg).Value;

                    // 族・タイプのパラメータの変更
                    Autodesk.Revit.DB.FamilySymbol k1 = RevitModelHelper.FindFamilySymbolByName(RevitModelHelper.FindFamilyByName(j8), j9);

                    // タイプを指定して、族を編集する
                    j2.ChangeTypeId(k1.Id);
                }

                // The family entry is looked up after a possible type change so the mapping
                // follows the instance's current family.
                DalraVik.EnumFamily k2 = FindFamilyByMapping(j2.Symbol.FamilyName, j1 == true ? DalraVik.EnumMappingBuzai.RC柱 : DalraVik.EnumMappingBuzai.S柱);

                MappingTable.MappingEntry k3 = MappingTable.MappingsByFamily[(k2, j1 == true ? DalraVik.EnumMappingBuzai.RC柱 : DalraVik.EnumMappingBuzai.S柱)];

                // 判定、または移動
                if (j7 == true || g.IsSizeChanged == true || AppState.Settings.Changes.IncludeNames == true)
                {
                    // 座標が変更されているか、他の画面で座標が変更になった場合

                    // 伏図階
                    SetMappedParameters(j2, k3, StringTable.Fragment12862Len14(), j5.Find(DelegateCache.Instance.IsKindCta)?.ValueOutput, true, false, false);
                }

                // 回転
                if (g.IsAdded == true || j7 == true)
                {
                    double k4;

                    // 移動量Z
                    MemberRegistry.ParamValue k5 = j5.Find(DelegateCache.Instance.IsKindKaCap);

                    // A rebuilt instance takes the edited angle if the member is newly added and
                    // the previous angle otherwise, with no correction because the new instance
                    // starts unrotated.
                    if (j7 == true)
                    {
                        k4 = g.IsAdded == true ? (double)k5.Value : (double)k5.Args[0];
                    }
                    else
                    {
                        // 角度をそのまま回転に
                        k4 = (double)k5.Value;

                        // 角度補正
                        if (j2.IsSlantedColumn == false)
                        {
                            // XY平面上で、X軸と柱のHandOrientationとのなす角を求める
                            double k7 = Autodesk.Revit.DB.XYZ.BasisX.AngleOnPlaneTo(
                                j2.HandOrientation, Autodesk.Revit.DB.XYZ.BasisZ).ToAng();

                            k4 -= k7;
                        }
                    }

                    // The column endpoints are read after any rebuild and give the rotation axis.
                    List<Autodesk.Revit.DB.XYZ> k6 = RevitModelHelper.GetColumnEndpoints(j2);

                    // 部材を回転させる
                    RotateColumn(j2, k4.ToRad(), j2.IsSlantedColumn, k6[0], k6[1], false);
                }

                // 外周主筋形状
                if (j1 == true && (j7 == true || g.IsRebarChanged == true))
                {
                    // The rebar-related value is written only for columns, and only after a
                    // rebuild or a rebar change.
                    RevitModelHelper.SetParameterValue(j2.get_Parameter(StructuralMaterialParam), j5.Find(DelegateCache.Instance.IsKindSha)?.ValueOutput, true, true, false);
                }

                // Joint marks and positions apply only to studs.
                if (j1 == false)
                {
                    // 継手
                    if (j7 == true || g.IsStateChanged == true)
                    {
                        SetMappedParameters(j2, k3, StringTable.Fragment9468Len8(), j5.Find(DelegateCache.Instance.IsKindCtj)?.ValueOutput, true, false, false);
                        SetMappedParameters(j2, k3, StringTable.Fragment7432Len10(), j5.Find(DelegateCache.Instance.IsKindCti)?.ValueOutput, true, false, false);
                    }
                }

                // Cover values apply only to columns and are written after a rebuild or when the
                // change record marks a steel change.
                if (j1 == true)
                {
                    if (j7 == true || g.IsSteelChanged == true)
                    {
                        // 柱かぶり
                        SetMappedParameters(j2, k3, StringTable.Ξ(), j5.Find(DelegateCache.Instance.IsKindXi)?.ValueOutput, true, false, false);
                        SetMappedParameters(j2, k3, StringTable.Ο(), j5.Find(DelegateCache.Instance.IsKindOmicron)?.ValueOutput, true, false, false);
                        SetMappedParameters(j2, k3, StringTable.Π(), j5.Find(DelegateCache.Instance.IsKindPi)?.ValueOutput, true, false, false);
                        SetMappedParameters(j2, k3, StringTable.Μ(), j5.Find(DelegateCache.Instance.IsKindMu)?.ValueOutput, true, false, false);
                        SetMappedParameters(j2, k3, StringTable.Fragment12562Len12(), j5.Find(DelegateCache.Instance.IsKindCth)?.ValueOutput, true, false, false);
                    }
                }

                // 符号
                if (j1 == false)
                {
                    // 初期値反映時、取込み時または手入力時に対象とする。
                    bool j11 = false;
                    bool j12 = false;

                    // 初期値反映時
                    if (j7 == true)
                    {
                        j11 = true;
                        j12 = true;
                    }
                    // 柱の取込み時
                    else if (g.IsNameChanged == true)
                    {
                        j11 = true;
                        j12 = true;
                    }
                    else
                    {
                        // 自動採番された部材、それ以外
                        j0.Instance = j2;
                        // Otherwise the stored record decides: an added record writes both marks,
                        // a linked record writes the section mark, and a fixed record writes the
                        // steel mark. With no record, neither mark is written.
                        MemberRegistry.MemberRecord j13 = MemberRegistry.Records.Find(j0.MatchesTypeName);

                        if (j13 != null)
                        {
                            if (j13.State == DiffCommon.EnumState.追加)
                            {
                                j11 = true;
                                j12 = true;
                            }
                            else
                            {
                                if (j13.IsLinked == true)
                                {
                                    j11 = true;
                                }
                                if (j13.IsFixed == true)
                                {
                                    j12 = true;
                                }
                            }
                        }
                    }

                    // 断面符号
                    if (j11 == true)
                    {
                        RevitModelHelper.SetParameterValue(j2.get_Parameter(StructuralMaterialParam), j5.Find(DelegateCache.Instance.IsKindLambda)?.ValueOutput, true, false, true);
                    }

                    // 鉄骨符号
                    if (j12 == true)
                    {
                        MemberRegistry.ParamValue j13 = j5.Find(DelegateCache.Instance.IsKindCtg);

                        // The first steel mark value found is used, tried in the order g, f, e, d
                        // of the kinds; when none is present no mark is written.
                        MemberRegistry.ParamValue j14 = j13 ?? j5.Find(DelegateCache.Instance.IsKindCtf) ?? j5.Find(DelegateCache.Instance.IsKindCte) ?? j5.Find(DelegateCache.Instance.IsKindCtd);

                        // 断面選択が指定されている場合
                        if (j14 != null)
                        {
                            SetMappedParameters(j2, k3, j14.Name, j14.ValueOutput, true, false, false);
                        }
                    }
                }

                // 修正フラグを戻す
                RevitModelHelper.SetParameterValue(j2.LookupParameter(StringTable.ә()), 0, true, false, false);
                RevitModelHelper.SetParameterValue(j2.LookupParameter(StringTable.Ә()), 0, true, false, false);
            }
        }

        /// <summary>
        /// グローバル配置基準の大梁と小梁の取込みを行う
        /// </summary>
        private static bool PlaceBeamsWithProgress(DalraVik.FrmProgressBar g)
        {
            // 取込む場合
            if (AppState.Settings.IncludeGirder == true)
            {
                var h1s = FrameBuilder.Members.Where(DelegateCache.Instance.SelectGir).ToList();
                int h2 = h1s.Count;

                // プログレスバーを開始する
                g.progressBar.Maximum = h2;

                foreach (var (i1, j2) in h1s.Select((v, i) => (v, i)))
                {
                    // プログレスバーを更新する
                    g.AdvanceProgress(j2 + 1, FormatCountText(StringTable.ReadTextAt10910Length8(), j2 + 1, h2), "", "");

                    // 座標情報が未設定はスキップ
                    if (CellsOverlap(i1.Ends[0], i1.Ends[1], false, -1, -1) == false)
                    {
                        continue;
                    }

                    GGGSTAxStructure j6 = i1.MemberType == DalraVik.EnumBuzai.基礎大梁 ? GarroLor.JobData.FGGSTA[i1.TypeIndex] : i1.MemberType == DalraVik.EnumBuzai.大梁 ? GarroLor.JobData.GGGSTA[i1.TypeIndex] : i1.MemberType == DalraVik.EnumBuzai.片持基礎大梁 ? GarroLor.JobData.CFGSTA[i1.TypeIndex] : i1.MemberType == DalraVik.EnumBuzai.片持大梁 ? GarroLor.JobData.CGGSTA[i1.TypeIndex] : null;
                    if (j6 == null)
                    {
                        continue;
                    }

                    GGGHAIxStructure j7 = GarroLor.JobData.GGhai[i1.SectionIndex];

                    // 基礎梁？
                    bool j8 = i1.MemberType == DalraVik.EnumBuzai.基礎大梁 || i1.MemberType == DalraVik.EnumBuzai.片持基礎大梁;

                    // ファミリ
                    DalraVik.EnumFamily j9, j2s;

                    DalraVik.EnumOCI k1;

                    ResolveFamilyPair(j6, j7, out j9, out j2s, out k1);

                    // A failure while placing one girder is logged and the loop goes on to the
                    // next member.
                    try
                    {
                        // RC情報
                        if (i1.Kind == DalraVik.EnumKind.RC)
                        {
                            // かぶり厚さ
                            var k2 = (j7.Kbr.U, j7.Kbr.D, j7.Kbr.R, j7.Kbr.L);

                            // RC情報
                            PlaceRcBeam(i1.Ends[0], i1.Ends[1], i1.MemberType, j7.GUID, j7.SUIHEIRC.S, j7.SUIHEIRC.E, k2, j6, j9, k1, false, j8, 0, 0);
                        }

                        // S情報
                        if (i1.Kind == DalraVik.EnumKind.S)
                        {
                            // 継手情報
                            var k9 = (j7.Joint.SF, j7.Joint.SL, j7.Joint.EF, j7.Joint.EL);

                            // 鉄骨情報
                            PlaceSteelBeam(i1.Ends[0], i1.Ends[1], i1.MemberType, j7.GUID, j7.SUIHEIS.S, j7.SUIHEIS.E, j7.DeLengS, j7.Sigu.S, j7.Sigu.E, k9, j6, j2s, k1, false, j8, 0, 0);
                        }
                    }
                    catch (Exception es)
                    {
                        CommonHelpers.LogException(es, "");
                    }
                }
            }

            // 取込む場合
            if (AppState.Settings.IncludeSmallBeam == true)
            {
                // 小梁取込み対象の明細
                var s1s = FrameBuilder.Members.Where(DelegateCache.Instance.SelectBeam).ToList();

                // 小梁取込み対象の件数
                int s2 = s1s.Count;

                // プログレスバーを開始する
                g.progressBar.Maximum = s2;

                foreach (var (i1, j2) in s1s.Select((v, i) => (v, i)))
                {
                    // プログレスバーを更新する
                    g.AdvanceProgress(j2 + 1, FormatCountText(StringTable.ReadTextAt10838Length8(), j2 + 1, s2), "", "");

                    // 座標情報が未設定はスキップ
                    if (CellsOverlap(i1.Ends[0], i1.Ends[1], true, -1, -1) == false)
                    {
                        continue;
                    }

                    // 材の種類
                    GGGSTAxStructure j6 = i1.MemberType == DalraVik.EnumBuzai.基礎小梁 ? GarroLor.JobData.FBBSTA[i1.TypeIndex] : i1.MemberType == DalraVik.EnumBuzai.小梁 ? GarroLor.JobData.BBBSTA[i1.TypeIndex] : i1.MemberType == DalraVik.EnumBuzai.片持基礎小梁 ? GarroLor.JobData.CFBSTA[i1.TypeIndex] : i1.MemberType == DalraVik.EnumBuzai.片持小梁 ? GarroLor.JobData.CBBSTA[i1.TypeIndex] : null;

                    KOBTHAIxStructure j7 = GarroLor.JobData.KOBAhai[i1.SectionIndex];

                    // 基礎梁？
                    bool j8 = i1.MemberType == DalraVik.EnumBuzai.基礎小梁 || i1.MemberType == DalraVik.EnumBuzai.片持基礎小梁;

                    // ファミリ
                    DalraVik.EnumFamily j9, j2s;

                    DalraVik.EnumOCI k1;

                    ResolveFamilyPair(j6, null, out j9, out j2s, out k1);

                    // RC情報
                    if (i1.Kind == DalraVik.EnumKind.RC)
                    {
                        // かぶり厚さ
                        var k2 = (40d, 40d, 40d, 40d);

                        // RC情報
                        PlaceRcBeam(i1.Ends[0], i1.Ends[1], i1.MemberType, j7.GUID, 0, 0, k2, j6, j9, k1, true, j8, j7.Angle, j6.CDD);
                    }

                    // S情報
                    if (i1.Kind == DalraVik.EnumKind.S)
                    {
                        // 継手情報
                        var k9 = (0, 0d, 0, 0d);

                        // 鉄骨情報
                        PlaceSteelBeam(i1.Ends[0], i1.Ends[1], i1.MemberType, j7.GUID, 0, 0, 0, j7.Sigu.S, j7.Sigu.E, k9, j6, j2s, k1, true, j8, j7.Angle, j6.CShape.BB);
                    }
                }
            }

            return true;
        }
    }
}
