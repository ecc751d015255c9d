/*
 * Converts Revit floor data and steel section dimensions into objects in the STB model held in
 * StbData. AddPrecastSection turns one SectionInfo's parameter list into a precast slab section.
 * That section carries either a four-entry one-way bar arrangement or a twelve-entry standard one.
 * ImportSlabs walks ModelSync.CurrentGroups.SlabFrames and builds slab members that point at
 * sections from AllSections through their Serial, with node ids and per-node offsets. Each steel
 * helper creates any missing section containers, builds a name from the dimensions, appends an
 * entry only when that name is new, and returns the name. Both slab methods also write section
 * keys back into Revit parameters, so they change the model as well as the output.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using Autodesk.Revit.DB;
using DalraVik;

namespace App.Conversion
{
    /// <summary>
    /// STBファイル出力機能
    /// </summary>
    internal partial class StbExporter
    {
        #region 床出力

        /// <summary>
        /// Stb断面床の追加
        /// </summary>
        private void AddPrecastSection(SectionInfo section)
        {
            // Every value below is read from the section's parameter list. A missing key falls
            // back to the default given as the last argument: 0 for the numbers and
            // DeckNameDefault for the deck name.
            var paramList = section.SecParamList;

            // STBに出力する厚さ
            double depth = GetDoubleParam(section.SecParamList, StringTable.OutputDepthKey(), 0);

            // デッキ名
            string deckName = GetStringParam(section.SecParamList, StringTable.ReadTextAt17132Length18(), StringTable.DeckNameDefault());

            // 床が直交する辺の座標(開口を考慮しない)
            double crossCoord = GetDoubleParam(paramList, StringTable.ReadTextAt4034Length12(), 0);

            // 床が直交する辺の座標(開口を考慮すする)
            double crossCoordOpening = GetDoubleParam(paramList, StringTable.ReadTextAt3946Length16(), 0);
            // The absolute value is taken because the crossing coordinate can be negative, while
            // the depth it is compared with is a thickness.
            double absCrossCoord = Math.Abs(crossCoord);

            // stb断面プレキャスト床
            if (crossCoordOpening != 0 && crossCoord != 0 && depth != absCrossCoord)
            {
                // The warning is logged only when both crossing coordinates are non-zero and the
                // output depth differs from the unsigned crossing coordinate. For example, depth
                // 200, crossCoord -180 and crossCoordOpening 10 give 200 ≠ 180, so a warning is
                // written. If either coordinate is 0, no check is made. Export continues either
                // way.
                LogBuilder.AddEntry( EnumLogType.警告,
                    StringTable.ReadTextAt6392Length72() + section.Key.PrimaryKey + StringTable.ReadTextAt23246Length4(), "", "");
            }

            // The layout is built from the same parameter list. Its groups supply each bar entry's
            // diameter (Key), pitch (Size) and strength label (GetLabel).
            ReinforcementLayout layout = new ReinforcementLayout(section.SecParamList);
            // Both the id and the name come from the section. ImportSlabs later points slab
            // members at this entry through the same Serial, so the two must stay in step.
            var precast = new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast
            {
                id = section.Serial,
                name = section.Key.PrimaryKey,
                depth_concrete = depth, // stbに出力する厚さを使用
                StbSecBar_Arrangement = new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass()
            };

            // The section's primary key is written into a parameter of the first Revit element
            // behind the section. The cast requires that element to be a FloorType, and the flags
            // are passed through to RevitModelHelper unchanged.
            RevitModelHelper.SetParameterValue(((FloorType)section.SecElements[0]).LookupParameter(StringTable.ReadTextAt5386Length18()), section.Key.PrimaryKey, true, false, false);


            // 1方向が主筋ならば
            bool isOneWay = layout.AllMatch();
            // When every group in the layout matches (AllMatch), only four positions are written:
            // groups 5, 6, A and B. Otherwise the twelve-position standard arrangement is written.
            // Exactly one of the two arrays is set on the arrangement object, and the other stays
            // unassigned.
            if (isOneWay)
            {
                // The one-way array holds four entries, each pairing a fixed position label from
                // StringTable with one layout group.
                precast.StbSecBar_Arrangement.StbSec1Way_Slab = new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSec1Way_Slab_Class[]
                {
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSec1Way_Slab_Class
                    {
                        // The position string and the group used must stay paired. Swapping either
                        // one moves that group's diameter, pitch and strength to a different
                        // position in the file.
                        pos =StringTable.ReadTextAt10964Length16(),
                        D = layout.Group5.Key,
                        pitch = layout.Group5.Size,
                        strength = layout.Group5.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSec1Way_Slab_Class
                    {
                        pos =StringTable.ReadTextAt10888Length22(),
                        D = layout.Group6.Key,
                        pitch = layout.Group6.Size,
                        strength = layout.Group6.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSec1Way_Slab_Class
                    {
                        pos =StringTable.ReadTextAt10634Length26(),
                        D = layout.GroupA.Key,
                        pitch = layout.GroupA.Size,
                        strength = layout.GroupA.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSec1Way_Slab_Class
                    {
                        pos =StringTable.ReadTextAt10510Length32(),
                        D = layout.GroupB.Key,
                        pitch = layout.GroupB.Size,
                        strength = layout.GroupB.GetLabel()
                    },
                };
            }
            else
            {
                // The standard array holds twelve entries, taking groups in the order 5, 3, 1, 6,
                // 4, 2, A, 9, 7, B, 10, 8. Each group is tied to the position label written beside
                // it, so reordering the groups without their labels changes the output.
                precast.StbSecBar_Arrangement.StbSecStandard_Slab = new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class[]
                {
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
                    {
                        // Each entry reads Key, Size and GetLabel from the same group, so the
                        // three fields of one position always describe a single bar group.
                        pos =StringTable.ReadTextAt10334Length32(),
                        D = layout.Group5.Key,
                        pitch = layout.Group5.Size,
                        strength = layout.Group5.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
                    {
                        pos =StringTable.ReadTextAt10162Length40(),
                        D = layout.Group3.Key,
                        pitch = layout.Group3.Size,
                        strength = layout.Group3.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
                    {
                        pos =StringTable.ReadTextAt12924Length34(),
                        D = layout.Group1.Key,
                        pitch = layout.Group1.Size,
                        strength = layout.Group1.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
                    {
                        pos =StringTable.ReadTextAt9616Length38(),
                        D = layout.Group6.Key,
                        pitch = layout.Group6.Size,
                        strength = layout.Group6.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
                    {
                        pos =StringTable.ReadTextAt9402Length46(),
                        D = layout.Group4.Key,
                        pitch = layout.Group4.Size,
                        strength = layout.Group4.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
                    {
                        pos =StringTable.ReadTextAt9024Length40(),
                        D = layout.Group2.Key,
                        pitch = layout.Group2.Size,
                        strength = layout.Group2.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
                    {
                        pos =StringTable.ReadTextAt8800Length30(),
                        D = layout.GroupA.Key,
                        pitch = layout.GroupA.Size,
                        strength = layout.GroupA.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
                    {
                        pos =StringTable.ReadTextAt8568Length38(),
                        D = layout.Group9.Key,
                        pitch = layout.Group9.Size,
                        strength = layout.Group9.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
                    {
                        pos =StringTable.ReadTextAt8328Length32(),
                        D = layout.Group7.Key,
                        pitch = layout.Group7.Size,
                        strength = layout.Group7.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
                    {
                        pos =StringTable.ReadTextAt8094Length36(),
                        D = layout.GroupB.Key,
                        pitch = layout.GroupB.Size,
                        strength = layout.GroupB.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
                    {
                        pos =StringTable.ReadTextAt7944Length44(),
                        D = layout.Group10.Key,
                        pitch = layout.Group10.Size,
                        strength = layout.Group10.GetLabel()
                    },
                    new STBclass14.StbModelClass.StbSectionsClass.StbSecSlab_Precast.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
                    {
                        pos =StringTable.ReadTextAt7738Length38(),
                        D = layout.Group8.Key,
                        pitch = layout.Group8.Size,
                        strength = layout.Group8.GetLabel()
                    }
                };
            }

            // The deck name is compared against two fixed StringTable values, and only those two
            // produce a warning; any other name passes silently.
            if (deckName == StringTable.ReadTextAt104Length2())
            {
                // The first warning message includes which arrangement was chosen, through the
                // isOneWay flag, together with the section key.
                LogBuilder.AddEntry(EnumLogType.警告,
                    StringTable.ReadTextAt7544Length28() + (isOneWay ? StringTable.ReadTextAt7334Length6() : StringTable.ReadTextAt282Length4()) + StringTable.ReadTextAt10980Length30() + section.Key.PrimaryKey + StringTable.ReadTextAt23246Length4(), "", "");
            }
            else if (deckName == StringTable.ReadTextAt100Length2())
                {
                // The second deck-name match logs a different message that carries only the
                // section key.
                LogBuilder.AddEntry(EnumLogType.警告,
                    StringTable.ReadTextAt7152Length42() + section.Key.PrimaryKey + StringTable.ReadTextAt23246Length4(), "", "");
            }

            // The section is added after both warnings. It is added whatever was logged, because
            // the warnings never stop the export. The precast list must already exist at this
            // point.
            StbData.StbModel.StbSections.StbSecSlabs_Precast.Add(precast);
        }

        /// <summary>
        /// stb床出力
        /// </summary>
        private bool ImportSlabs(FrmProgressBar progress)
        {
            // Returns true on success, and also when there are no slabs. Any exception inside the
            // loop turns it false.
            bool result = true;
            // The title is reused for the progress text and for the error message logged in the
            // catch block.
            string title = StringTable.ReadTextAt17780Length10();
            // With no slab frames the method returns before replacing StbSlabs, so an existing
            // slab list is left untouched.
            if (!ModelSync.CurrentGroups.SlabFrames.Any()) return result;
            // The slab list is replaced on each call that has slabs, so slabs from an earlier call
            // are dropped.
            StbData.StbModel.StbMembers.StbSlabs = new List<STBclass14.StbModelClass.StbMembersClass.StbSlab>();
            // One try block covers the whole loop. The first failing slab stops the remaining
            // ones, but slabs added before it stay in StbSlabs.
            try
            {
                // The bar maximum equals the slab count, so passing k + 1 as the 1-based position
                // fills it exactly on the last slab.
                int count = ModelSync.CurrentGroups.SlabFrames.Count;
                progress.progressBar.Maximum = count;

                // Select pairs each slab frame with its zero-based index k, which is used only for
                // progress reporting.
                foreach (var (slab, k) in ModelSync.CurrentGroups.SlabFrames.Select((x, y) => (x, y)))
                {
                    // The same 1-based count and the total go into the progress text through
                    // FormatCountText.
                    progress.AdvanceProgress(k + 1, FoundationBuilder.FormatCountText(title, k + 1, count), "", "");

                    //床GUID
                    string guid = (string)slab.Parameters.Find(x => x.OriginalName == ParamKeys.GuidKey()).Values[0];

                    // The guid is passed by reference, so AssignSharedGuid may replace the value
                    // read from the parameter before it is written out.
                    AssignSharedGuid(ref guid, new List<Element>() { slab.Element });

                    //床外形
                    List<XYZ> outline = (List<XYZ>)slab.Parameters.Find(y => y.OriginalName == ParamKeys.OutlineKey()).Values[0];

                    //床開口情報
                    List<XYZ> openings = ((List<DiffCommon.Vector3D>)slab.Parameters.Find(z => z.OriginalName == StringTable.OpeningCoordinatesKey()).Values[0]).Select(a => a.ToXYZ()).ToList();

                    // The section is matched on its primary key equalling the slab's name. If no
                    // section matches, section is null, and the next line throws into the catch,
                    // which ends the whole export.
                    SectionInfo section = AllSections.Find(i => i.Key.PrimaryKey == slab.Name);
                    // stb出力の際は厚さは床荷重の厚さではなく床の厚さを使用
                    double crossCoord = GetDoubleParam(section.SecParamList, StringTable.ReadTextAt4034Length12(), 0); // 影響する座標
                    // The crossing coordinate and the output depth come from the section, not from
                    // the slab. All slabs that share a section therefore get the same haunch type.
                    double outputDepth = GetDoubleParam(section.SecParamList, StringTable.OutputDepthKey(), 0);   // 出力する厚さ
                    // The haunch type has three cases. A negative crossCoord gives the first type.
                    // Otherwise, a positive outputDepth that differs from crossCoord gives the
                    // second. Anything else gives an empty string. For example, -150 gives the
                    // first type; crossCoord 150 with outputDepth 200 gives the second; 200 and
                    // 200, or an outputDepth of 0, give an empty string.
                    string haunchType = crossCoord < 0 ? StringTable.ReadTextAt5434Length6() : (outputDepth != crossCoord && outputDepth > 0) ? StringTable.ReadTextAt7748Length12() : "";

                    // stb床クラス
                    var isFoundation = false;
                    // The structure kind and slab kind are fixed StringTable values, so every slab
                    // written here gets the same two kinds, and isFoundation is always false.
                    var kindStructure = StringTable.ReadTextAt1778Length4();
                    var kindSlab = StringTable.ReadTextAt5404Length12();

                    // The member id comes from the shared counter nextMemberId, which is advanced
                    // right after. Each slab therefore gets a distinct id, continuing from
                    // whatever other members already used.
                    var stbslabs = new STBclass14.StbModelClass.StbMembersClass.StbSlab
                    {
                        id = nextMemberId,                                                                                  // 部材ID
                        guid = guid,                                                         // GUID
                        id_section = section.Serial,                                               // 断面リストID
                        name = slab.Name,                                                  // 階, 梁成, 位置情報を含む断面名
                        StbNodeid_List = new List<STBclass14.StbNodeid>(),                            // 節点リスト
                        StbSlabOffset_List = new List<STBclass14.StbModelClass.StbMembersClass.StbSlab.StbSlabOffset>(),    // 節点位置オフセットリスト
                        isFoundation = isFoundation,                          // フーチング区分ブール値
                        kind_structure = kindStructure,                    // 構造種別
                        kind_slab = kindSlab,                                  // 床種別
                        type_haunch = haunchType
                    };

                    // ID進める
                    nextMemberId++;


                    // The outline points drive the loop when there are any. If the outline is
                    // empty, the opening points are used instead.
                    var internalPoints = outline.Any() ? outline : openings;

                    // internalPointsの要素数にoutlineの要素数が足りている場合outlineを使う. 開口があったらoutlineにはないから
                    for (int i = 0; i < internalPoints.Count; i++)
                    {
                        // The node ids come from slab.Indices by position, so Indices must hold at
                        // least as many entries as internalPoints.
                        int nodeId = slab.Indices[i];

                        // The node ids are added in point order, and the matching offsets are
                        // added at the same index, so the two lists stay parallel.
                        stbslabs.StbNodeid_List.Add(new STBclass14.StbNodeid { id = nodeId });

                        // The offset is non-zero only when the outline is used and has exactly as
                        // many points as the openings. It is then openings[i] minus outline[i].
                        // For example, outline point (0,0,0) with opening point (100,0,0) gives
                        // offset (100,0,0). In every other case the point is subtracted from
                        // itself, giving a zero offset.
                        XYZ offset = (internalPoints.Count() == openings.Count() ? openings[i] : internalPoints[i]) - internalPoints[i];
                        // The offset's X, Y and Z are copied unchanged into the STB offset fields.
                        var nodeOffsetPosition = new STBclass14.StbModelClass.StbMembersClass.StbSlab.StbSlabOffset
                        {
                            offset_X = offset.X,
                            offset_Y = offset.Y,
                            offset_Z = offset.Z
                        };

                        // One offset is added per node, so StbSlabOffset_List always has as many
                        // entries as StbNodeid_List.
                        stbslabs.StbSlabOffset_List.Add(nodeOffsetPosition);
                    }

                    // 床データを追加
                    StbData.StbModel.StbMembers.StbSlabs.Add(stbslabs);

                    // The matched section's key is written to a parameter on the slab's Revit
                    // element. This happens only after the slab has been added to the output.
                    RevitModelHelper.SetParameterValue(slab.Element.LookupParameter(StringTable.ReadTextAt8760Length14()), section.Key.PrimaryKey, true, false, false);

                }
            }
            catch (Exception ex)
            {
                // Any exception here, including a missing parameter or section, turns the result
                // false. The error is logged with the title, not rethrown.
                result = false;
                LogBuilder.AddEntry(EnumLogType.エラー, FormatError(title, ex), "", "");
            }

            // The caller gets false when the loop was cut short. Slabs added before the failure
            // remain in the list.
            return result;
        }

        #endregion 床出力



        #region 用途クラスを使ったメソッド

        private void ResetState() { }

        private void ReleaseResources() { }

        private void FlushCache() { }

        private void ShutdownHandlers() { }

        #endregion



        #region 型鋼断面リスト作成

        /// <summary>
        /// 型鋼-H形鋼
        /// </summary>
        private string AddRollHSection(SectionDims dims)
        {
            // The sections object, the steel container and the rolled H list are each created only
            // when null. The method can therefore be the first to add steel, without a separate
            // setup call.
            if (StbData.StbModel.StbSections == null)
            {
                StbData.StbModel.StbSections = new STBclass14.StbModelClass.StbSectionsClass();
            }

            if (StbData.StbModel.StbSections.StbSecSteel == null)
            {
                StbData.StbModel.StbSections.StbSecSteel = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class();
            }

            if (StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_H == null)
            {
                StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_H = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_H_Class>();
            }

            // 材質によって接頭の文字を変える
            string type = dims.SectionName == StringTable.ReadTextAt5224Length4() ? StringTable.ReadTextAt5224Length4() : StringTable.RollHTypeDefault();
            // The name is the type prefix, a fixed fragment and the five dimensions joined by the
            // same separator. Two calls with equal dimensions and type produce the same name.
            string name = $"{type}{StringTable.Fragment4704Len2()}{dims.WidthValue}{StringTable.ReadTextAt178Length2()}{dims.DepthValue}{StringTable.ReadTextAt178Length2()}{dims.FlangeValue}{StringTable.ReadTextAt178Length2()}{dims.WebValue}{StringTable.ReadTextAt178Length2()}{dims.LengthValue}"; // 名称作成

            // 断面についてすでにstbに出力リストにあるか判定
            if (!StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_H.Any(aha => aha.name == name && aha.type == type))
            {
                // 出力がなかったら追加
                var res = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_H_Class
                {
                    type = type,
                    name = name,
                    A = dims.WidthValue,
                    B = dims.DepthValue,
                    t1 = dims.FlangeValue,
                    t2 = dims.WebValue,
                    r = dims.LengthValue
                };
                // The dimensions map to the fields in order: Width to A, Depth to B, Flange to t1,
                // Web to t2 and Length to r.
                StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_H.Add(res);
            }

            // The name is returned whether or not a new entry was added, and callers use it as the
            // section reference.
            return name;
        }

        /// <summary>
        /// 型鋼-組H形鋼
        /// </summary>
        private string AddBuildHSection(SectionDims dims)
        {
            // The containers are created when missing, in the same way as for rolled H.
            if (StbData.StbModel.StbSections == null)
            {
                StbData.StbModel.StbSections = new STBclass14.StbModelClass.StbSectionsClass();
            }

            if (StbData.StbModel.StbSections.StbSecSteel == null)
            {
                StbData.StbModel.StbSections.StbSecSteel = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class();
            }

            if (StbData.StbModel.StbSections.StbSecSteel.StbSecBuild_H == null)
            {
                StbData.StbModel.StbSections.StbSecSteel.StbSecBuild_H = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_H_Class>();
            }


            // The built-up H name uses only four dimensions, with no length, so dims differing
            // only in LengthValue map to one section.
            string name = $"{StringTable.ReadTextAt5262Length6()}{dims.WidthValue}{StringTable.ReadTextAt178Length2()}{dims.DepthValue}{StringTable.ReadTextAt178Length2()}{dims.FlangeValue}{StringTable.ReadTextAt178Length2()}{dims.WebValue}"; // 名称作成

            // 断面についてすでにstbに出力リストにあるか判定
            if (!StbData.StbModel.StbSections.StbSecSteel.StbSecBuild_H.Any(aha => aha.name == name))
            {
                // 出力がなかったら追加
                var res = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_H_Class
                {
                    name = name,
                    A = dims.WidthValue,
                    B = dims.DepthValue,
                    t1 = dims.FlangeValue,
                    t2 = dims.WebValue
                };
                StbData.StbModel.StbSections.StbSecSteel.StbSecBuild_H.Add(res);
            }

            return name;
        }

        /// <summary>
        /// 型鋼-角形鋼
        /// </summary>
        private string AddBoxSection(SectionDims dims)
        {
            // The name is assigned in both branches, so the return below always has a value.
            string name;

            if (StbData.StbModel.StbSections == null)
            {
                StbData.StbModel.StbSections = new STBclass14.StbModelClass.StbSectionsClass();
            }

            if (StbData.StbModel.StbSections.StbSecSteel == null)
            {
                StbData.StbModel.StbSections.StbSecSteel = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class();
            }

            // A positive LengthValue selects the rolled box list, with the length as corner radius
            // R. Zero or negative selects the built box list, which uses WebValue instead.
            if (dims.LengthValue > 0) // 角パイプ
            {
                if (StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX == null)
                {
                    StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_BOX_Class>();
                }
                // Both box branches use the same name prefix but a different last dimension. Each
                // list then checks for duplicates only within itself.
                name = $"{StringTable.ReadTextAt5194Length4()}{dims.WidthValue}{StringTable.ReadTextAt178Length2()}{dims.DepthValue}{StringTable.ReadTextAt178Length2()}{dims.FlangeValue}{StringTable.ReadTextAt178Length2()}{dims.LengthValue}"; // 名称作成

                // 冷間ロールか溶接かを名称から仮判定する
                var boxType = dims.SectionCode.Contains(StringTable.ReadTextAt16346Length6()) ? StringTable.ReadTextAt16346Length6() : dims.SectionCode.Contains(StringTable.ReadTextAt3102Length6()) ? StringTable.ReadTextAt3102Length6() : dims.SectionCode.Contains(StringTable.ReadTextAt5118Length8()) ? StringTable.ReadTextAt5118Length8() : StringTable.ReadTextAt4996Length8();

                // Duplicates are checked by name only, so two codes that give different box types
                // but equal dimensions keep the type of the first one added.
                if (!StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX.Any(aha => aha.name == name))
                {
                    // 出力がなかったら追加
                    var res = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_BOX_Class()
                    {
                        name = name,
                        type = boxType,
                        A = dims.WidthValue,
                        B = dims.DepthValue,
                        t = dims.FlangeValue,
                        R = dims.LengthValue
                    };
                    StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX.Add(res);
                }
            }
            else
            {
                if (StbData.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX == null)
                {
                    StbData.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_BOX_Class>();
                }
                // The built box name ends in WebValue, which is also written as t2, whereas the
                // rolled box name ends in the corner radius.
                name = $"{StringTable.ReadTextAt5194Length4()}{dims.WidthValue}{StringTable.ReadTextAt178Length2()}{dims.DepthValue}{StringTable.ReadTextAt178Length2()}{dims.FlangeValue}{StringTable.ReadTextAt178Length2()}{dims.WebValue}"; // 名称作成


                if (!StbData.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX.Any(aha => aha.name == name))
                {
                    // 出力がなかったら追加
                    var res = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecBuild_BOX_Class
                    {
                        name = name,
                        A = dims.WidthValue,
                        B = dims.DepthValue,
                        t1 = dims.FlangeValue,
                        t2 = dims.WebValue
                    };
                    StbData.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX.Add(res);
                }
            }

            return name;
        }

        /// <summary>
        /// 型鋼-丸形鋼
        /// </summary>
        private string AddPipeSection(SectionDims dims)
        {
            if (StbData.StbModel.StbSections == null)
            {
                StbData.StbModel.StbSections = new STBclass14.StbModelClass.StbSectionsClass();
            }

            if (StbData.StbModel.StbSections.StbSecSteel == null)
            {
                StbData.StbModel.StbSections.StbSecSteel = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class();
            }

            if (StbData.StbModel.StbSections.StbSecSteel.StbSecPipe == null)
            {
                StbData.StbModel.StbSections.StbSecSteel.StbSecPipe = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecPipe_Class>();
            }


            // The pipe name uses only width and flange, stored as diameter D and thickness t.
            // Depth, web and length do not affect the name or the entry.
            string name = $"{StringTable.ReadTextAt4972Length4()}{dims.WidthValue}{StringTable.ReadTextAt178Length2()}{dims.FlangeValue}"; // 名称作成

            // 断面についてすでにstbに出力リストにあるか判定
            if (!StbData.StbModel.StbSections.StbSecSteel.StbSecPipe.Any(aha => aha.name == name))
            {
                // 出力がなかったら追加
                var res = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecPipe_Class
                {
                    name = name,
                    D = dims.WidthValue,
                    t = dims.FlangeValue
                };
                StbData.StbModel.StbSections.StbSecSteel.StbSecPipe.Add(res);
            }

            return name;
        }

        /// <summary>
        /// 型鋼-T形鋼
        /// </summary>
        private string AddRollTSection(SectionDims dims)
        {
            if (StbData.StbModel.StbSections == null)
            {
                StbData.StbModel.StbSections = new STBclass14.StbModelClass.StbSectionsClass();
            }

            if (StbData.StbModel.StbSections.StbSecSteel == null)
            {
                StbData.StbModel.StbSections.StbSecSteel = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class();
            }

            if (StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_T == null)
            {
                StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_T = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_T_Class>();
            }


            // The rolled T name is built from all five dimensions, in the same way as rolled H.
            // The duplicate check, however, is on name only.
            string name = $"{StringTable.ReadTextAt4936Length4()}{dims.WidthValue}{StringTable.ReadTextAt178Length2()}{dims.DepthValue}{StringTable.ReadTextAt178Length2()}{dims.FlangeValue}{StringTable.ReadTextAt178Length2()}{dims.WebValue}{StringTable.ReadTextAt178Length2()}{dims.LengthValue}"; // 名称作成

            // 断面についてすでにstbに出力リストにあるか判定
            if (!StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_T.Any(aha => aha.name == name))
            {
                // 出力がなかったら追加
                var res = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_T_Class
                {
                    name = name,
                    A = dims.WidthValue,
                    B = dims.DepthValue,
                    t1 = dims.FlangeValue,
                    t2 = dims.WebValue,
                    r = dims.LengthValue
                };
                StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_T.Add(res);
            }

            return name;
        }

        /// <summary>
        /// 型鋼-溝形鋼
        /// </summary>
        private string AddRollCSection(SectionDims dims)
        {
            if (StbData.StbModel.StbSections == null)
            {
                StbData.StbModel.StbSections = new STBclass14.StbModelClass.StbSectionsClass();
            }

            if (StbData.StbModel.StbSections.StbSecSteel == null)
            {
                StbData.StbModel.StbSections.StbSecSteel = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class();
            }

            if (StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_C == null)
            {
                StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_C = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_C_Class>();
            }

            // FindChannelSteel supplies both radii through out parameters. The radii go into the
            // name, so equal dimensions with different looked-up radii give separate entries.
            JobLoader.FindChannelSteel(dims.WidthValue, dims.DepthValue, dims.FlangeValue, dims.WebValue, out var radius1, out var radius2);
            // Prefix, four dimensions and both radii are joined with the common separator.
            string name = $"{StringTable.ReadTextAt4816Length4()}{dims.WidthValue}{StringTable.ReadTextAt178Length2()}{dims.DepthValue}{StringTable.ReadTextAt178Length2()}{dims.FlangeValue}{StringTable.ReadTextAt178Length2()}{dims.WebValue}{StringTable.ReadTextAt178Length2()}{radius1}{StringTable.ReadTextAt178Length2()}{radius2}"; // 名称作成

            // 断面についてすでにstbに出力リストにあるか判定
            if (!StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_C.Any(aha => aha.name == name))
            {
                // 出力がなかったら追加
                var res = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_C_Class()
                {
                    type = StringTable.ReadTextAt104Length2(),
                    name = name,
                    A = dims.WidthValue,
                    B = dims.DepthValue,
                    t1 = dims.FlangeValue,
                    t2 = dims.WebValue,
                    r1 = radius1,
                    r2 = radius2
                };
                StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_C.Add(res);
            }

            return name;
        }

        /// <summary>
        /// 型鋼-溝形鋼
        /// </summary>
        private string AddRollCAltSection(SectionDims dims)
        {
            if (StbData.StbModel.StbSections == null)
            {
                StbData.StbModel.StbSections = new STBclass14.StbModelClass.StbSectionsClass();
            }

            if (StbData.StbModel.StbSections.StbSecSteel == null)
            {
                StbData.StbModel.StbSections.StbSecSteel = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class();
            }

            if (StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_C == null)
            {
                StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_C = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_C_Class>();
            }

            // The radii lookup and name layout match AddRollCSection. Only the prefix differs, and
            // it comes from a different StringTable entry.
            JobLoader.FindChannelSteel(dims.WidthValue, dims.DepthValue, dims.FlangeValue, dims.WebValue, out var radius1, out var radius2);
            string name = $"{StringTable.ReadTextAt4814Length6()}{dims.WidthValue}{StringTable.ReadTextAt178Length2()}{dims.DepthValue}{StringTable.ReadTextAt178Length2()}{dims.FlangeValue}{StringTable.ReadTextAt178Length2()}{dims.WebValue}{StringTable.ReadTextAt178Length2()}{radius1}{StringTable.ReadTextAt178Length2()}{radius2}"; // 名称作成

            // 断面についてすでにstbに出力リストにあるか判定
            if (!StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_C.Any(aha => aha.name == name))
            {
                // 出力がなかったら追加
                var res = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_C_Class()
                {
                    type = StringTable.ReadTextAt4814Length4(),
                    name = name,
                    A = dims.WidthValue,
                    B = dims.DepthValue,
                    t1 = dims.FlangeValue,
                    t2 = dims.WebValue,
                    r1 = radius1,
                    r2 = radius2
                };
                StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_C.Add(res);
            }

            // The name is returned even when an equally named entry already existed.
            return name;
        }
        #endregion
    }
}
