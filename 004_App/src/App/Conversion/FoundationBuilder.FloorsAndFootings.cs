/*
 * Moves floors, footings and piles between the Revit model and lists of ParamEntry values.
 * BuildFloorParameters, BuildFootingParameters and BuildPileParameters read an element into
 * entries grouped by EnumParamType. ApplyFloorRequest writes a MemberChange back onto a floor: it
 * changes the type, moves or rebuilds the outline, and changes the level.
 * CreatePileGroupsWithProgress calls CreatePileGroup for each foundation member, which places the
 * piles, then the footing, then joins and groups them. All of these share
 * RevitModelHelper.Document, the MappingTable entries, the FrameBuilder grid and AppState
 * settings.
 */
using System;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;
using System.Collections;
using System.IO;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Numerics;
using System.Runtime.Versioning;
using System.Linq;
using System.IO.Compression;
using App.Project;
using Curve = Autodesk.Revit.DB.Curve;

namespace App.Conversion
{
    /// <summary>
    /// 同期インポート
    /// </summary>
    internal partial class FoundationBuilder
    {
        #region [取込処理]

        /// <summary>
        /// [床]取込処理をセットする配列を作成する。
        /// </summary>
        /// <param name="floor"></param>
        /// <param name="rvtPoints"></param>
        /// <param name="rvtPointsHeight"></param>
        /// <returns></returns>
        internal static List<ParamEntry> BuildFloorParameters(Floor floor, List<XYZ> rvtPoints, List<XYZ> rvtPointsHeight)
        {
            // Entries are added in a fixed order and grouped by the etype value set just before
            // them: mark, XY coordinates, level, then other.
            var res = new List<ParamEntry>();

            var etype = DiffCommon.EnumParamType.部材の符号;
            if (AppState.IsAzs)
            {
                //AZS450の板（床）の情報を取り込む場合は、文書の値を取得し、
                //取得できない場合は、床の名称を取り込む
                string name = RevitModelHelper.GetParameterTextByName(floor, StringTable.ReadTextAt8760Length14());
                // A value that is empty or only whitespace after Trim falls back to the Revit
                // floor name, so "  " becomes floor.Name.
                if (name.Trim() == "")
                {
                    name = floor.Name;
                }
                res.Add(new ParamEntry(StringTable.Fragment4054Len8(), name, etype, EnumKind.no, false, false, true));
            }
            else
            {
                res.Add(new ParamEntry(StringTable.Fragment4054Len8(), floor.Name, etype, EnumKind.no, false, false, true));
            }

            // Adds the floor type's values from the (床, 床) mapping under the Ή group, keeping the
            // mark etype.
            AddGroupValues(res, MappingTable.MappingsByFamily[(EnumFamily.床, EnumMappingBuzai.床)], floor.FloorType, StringTable.Ή(), etype, EnumKind.no, false, false);

            etype = DiffCommon.EnumParamType.部材のXY座標;
            // Outline points are stored as Vector3D and height points as plain XYZ, matching the
            // casts ApplyFloorRequest applies to Value and Args[0] when it reads them back.
            res.Add(new ParamEntry(StringTable.Ζ(), rvtPoints.Select(GeometryFuncs.GeometryUtils.ToVector3D).ToList(), etype, EnumKind.no, false, false, true));
            res.Add(new ParamEntry(StringTable.Η(), rvtPointsHeight, etype, EnumKind.no, true, false, false));

            etype = DiffCommon.EnumParamType.部材のレベル;
            // The level index found here picks the key from MemberRegistry.Summaries and is stored
            // under Һ, which ApplyFloorRequest later uses to index RevitModelHelper.Levels.
            var pos = FindLevelIndexById(floor.get_Parameter(BuiltInParameter.LEVEL_PARAM).AsElementId());
            if (!AppState.IsAzs)
            {
                // Outside AZS mode the г entry gets true as its last flag and the Һ entry gets
                // true as its first flag; the AZS branch passes false for both.
                res.Add(new ParamEntry(StringTable.г(), MemberRegistry.Summaries[pos].Key, etype, EnumKind.no, false, false, true));
                res.Add(new ParamEntry(StringTable.Һ(), pos, etype, EnumKind.no, true, false, false));
            }
            else
            {
                //AZS450では"軸組符号"を書き出さない
                res.Add(new ParamEntry(StringTable.г(), MemberRegistry.Summaries[pos].Key, etype, EnumKind.no, false, false, false));
                res.Add(new ParamEntry(StringTable.Һ(), pos, etype, EnumKind.no, false, false, false));
            }


            etype = DiffCommon.EnumParamType.部材その他;
            // The Θ entry carries the text read from the parameter of that name; ApplyFloorRequest
            // reads it back both as the warning key and as the value to write to the rebuilt
            // floor.
            res.Add(new ParamEntry(StringTable.Θ(), RevitModelHelper.GetParameterTextByName(floor, StringTable.Θ()), etype, EnumKind.no, true, false, false));
            return res;
        }

        /// <summary>
        /// [床]取込処理の処理を行います。
        /// </summary>
        /// <param name="change"></param>
        internal static void ApplyFloorRequest(MemberRegistry.MemberChange change)
        {
            // A change with no elements is ignored; otherwise only the first element is edited.
            if (!change.Elements.Any()) { return; }

            var rvtItem = change.Elements[0];
            var parameters = change.Params;
            if (change.IsNameChanged)
            {
                // The type is looked up by the name held in the Fragment4054Len8 entry, which
                // BuildFloorParameters filled. A name with no matching floor type makes newType.Id
                // throw.
                var newType = RevitModelHelper.FindFloorTypeByName((string)parameters.Find(s => s.Name == StringTable.Fragment4054Len8()).Value)!;
                rvtItem.ChangeTypeId(newType.Id);
            }
            // Regenerates so that the type change is applied to the document before the geometry
            // is moved or rebuilt below.
            RevitModelHelper.Document.Regenerate();
            if (change.IsSizeChanged)
            {
                var pointsParam = parameters.Find(s => s.Name == StringTable.Ζ());
                var heightsParam = parameters.Find(s => s.Name == StringTable.Η());
                // Value holds the requested outline and Args[0] holds the outline before the
                // change; both are converted from Vector3D back to XYZ.
                var newPoints = ((List<DiffCommon.Vector3D>)pointsParam.Value).Select(s => s.ToXYZ()).ToList();
                var oldPoints = ((List<DiffCommon.Vector3D>)pointsParam.Args[0]).Select(s => s.ToXYZ()).ToList();
                var heightPoints = (List<XYZ>)heightsParam.Value;
                // MovePanelInstance is tried first and may replace rvtItem through ref; the floor
                // is rebuilt from scratch only when it returns false.
                if (!MovePanelInstance(ref rvtItem, newPoints, oldPoints, heightPoints, (List<XYZ>)heightsParam.Args[0]))
                {
                    // Type and level are captured now because the element is deleted further down
                    // and cannot be queried after that.
                    var floorType = ((Floor)rvtItem).FloorType;
                    var levelId = rvtItem.get_Parameter(BuiltInParameter.LEVEL_PARAM).AsElementId();
                    List<Curve> list = new List<Curve>();

                    #region 傾斜フロアの場合

                    // The new outline must lie on one plane. If it does not, the old floor is
                    // kept, so a warning naming the failing point and the comment key
                    // is logged and nothing is rebuilt for this member.
                    if (!RevitModelHelper.TryGetPlaneFromOutline(newPoints.ToList(), out var normalVec, out var errorIndex))
                    {
                        string pkey = (string)parameters.Find(s => s.Name == StringTable.Θ()).Value;
                        LogPlacementWarning(errorIndex, pkey, EnumBuzai.床);
                        return;
                    }

                    #endregion

                    // Deletes the old floor together with its analytical panel; rvtItem then
                    // refers to a deleted element until Floor.Create reassigns it.
                    RevitModelHelper.DeleteWithAnalyticalPanel(rvtItem);

                    #region レベル/参照レベルの取得
                    var level = RevitModelHelper.Document.GetElement(levelId) as Level;
                    #endregion

                    #region 最小の高さを取得
                    // The lowest vertex height is the base of a sloped sketch and also the source
                    // of the level offset set at the end.
                    var minLayoutZ = newPoints.Min(x => x.Z);
                    #endregion

                    //傾斜部材
                    var isSlope = normalVec.CrossProduct(XYZ.BasisZ).GetLength() > 0.001;

                    #region 3次元線分の外周を作成(X-Y平面)
                    //線分の作成
                    for (int i = 0; i < newPoints.Count; i++)
                    {
                        XYZ PA = newPoints[i];
                        // The last vertex joins back to the first to close the loop; with 4
                        // points, i = 3 joins point 3 to point 0.
                        XYZ PB = (i == newPoints.Count - 1) ? newPoints[0] : newPoints[i + 1];

                        // isSlope is true when the plane normal is not vertical. For example,
                        // normal (0, 0.6, 0.8) crossed with BasisZ gives (0.6, 0, 0), whose length
                        // 0.6 exceeds 0.001, while (0, 0, 1) gives 0. A sloped outline is dropped
                        // to minLayoutZ so the sketch is horizontal, and the tilt comes from the
                        // axis and angle passed to Floor.Create.
                        if (isSlope) //傾斜部材
                        {
                            PA = new XYZ(PA.X, PA.Y, minLayoutZ);
                            PB = new XYZ(PB.X, PB.Y, minLayoutZ);
                        }

                        // Segments no longer than the application's ShortCurveTolerance are
                        // skipped, for example between repeated consecutive points, because
                        // Line.CreateBound rejects curves that short.
                        if (PA.DistanceTo(PB).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                        {
                            list.Add(Line.CreateBound(PA.Toft(), PB.Toft()));
                        }
                    }
                    // The remaining segments form one CurveLoop, which CurveLoop.Create requires
                    // to join end to end.
                    List<CurveLoop> list2 = new List<CurveLoop> { CurveLoop.Create(list) };
                    #endregion

                    List<Curve> list3 = new List<Curve>();
                    // The analytical loop is built from the stored heightPoints, not from the
                    // flattened outline, so a sloped panel keeps its true 3D shape.
                    for (int j = 0; j < heightPoints.Count; j++)
                    {
                        // Uses the same closing rule and tolerance as the sketch loop above, but
                        // keeps each point's own Z.
                        XYZ PA = heightPoints[j];
                        XYZ PB = (j == heightPoints.Count - 1) ? heightPoints[0] : heightPoints[j + 1];

                        if (PA.DistanceTo(PB).Toft() > RevitModelHelper.Document.Application.ShortCurveTolerance)
                        {
                            list3.Add(Line.CreateBound(PA.Toft(), PB.Toft()));
                        }
                    }
                    CurveLoop analyticalLoop = CurveLoop.Create(list3);

                    #region 傾斜部材

                    if (isSlope)
                    {
                        // Traced for normal (0, 0.6, 0.8): right = BasisZ × n = (-1, 0, 0), up = n
                        // × right = (0, -0.8, 0.6), the in-plane direction of rise, and dir is its
                        // horizontal part normalized, (0, -1, 0).
                        var right = XYZ.BasisZ.CrossProduct(normalVec).Normalize();
                        var up = normalVec.CrossProduct(right).Normalize();
                        var dir = new XYZ(up.X, up.Y, 0).Normalize();

                        // The exact equality finds a vertex because minLayoutZ was taken from this
                        // same list; the slope axis starts at that lowest point and runs along
                        // dir.
                        var p = newPoints.Find(x => x.Z == minLayoutZ).Toft();

                        Line axis = Line.CreateBound(p, p + dir);

                        // For the trace above, the angle between up (0, -0.8, 0.6) and dir (0, -1,
                        // 0) is acos(0.8), about 0.6435 rad. It stays positive because up.Z is
                        // 0.6; a negative up.Z flips its sign.
                        var angle = up.AngleTo(dir);
                        if (up.Z < 0)
                        {
                            angle = -angle;
                        }

                        // Creates a structural floor from the horizontal loop, passing the axis
                        // line and angle as the slope arguments.
                        rvtItem = Floor.Create(RevitModelHelper.Document, list2, floorType.Id, level.Id, true, axis, angle);
                    }

                    #endregion
                    else
                    {
                        // A flat floor gets no slope line and a slope of 0.
                        rvtItem = Floor.Create(RevitModelHelper.Document, list2, floorType.Id, level.Id, true, null, 0);
                    }



                    // The analytical panel is built from the 3D heightPoints loop. When creation
                    // returns a panel, its structural role parameter is set to 5 and the panel is
                    // linked to the new floor through the association manager.
                    AnalyticalPanel analyticalPanel = AnalyticalPanel.Create(RevitModelHelper.Document, analyticalLoop);
                    if (analyticalPanel != null)
                    {
                        var roleParam = analyticalPanel.get_Parameter(BuiltInParameter.ANALYTICAL_ELEMENT_STRUCTURAL_ROLE);
                        if (roleParam != null)
                        {
                            roleParam.Set(5);
                        }
                        AnalyticalToPhysicalAssociationManager analyticalToPhysicalAssociationManager = AnalyticalToPhysicalAssociationManager.GetAnalyticalToPhysicalAssociationManager(RevitModelHelper.Document);

                        analyticalToPhysicalAssociationManager.AddAssociation(analyticalPanel.Id, rvtItem.Id);
                    }

                    //高さ
                    var heightOffset = minLayoutZ.Toft() - level.ProjectElevation;
                    // The offset is the lowest vertex in feet minus the level's ProjectElevation;
                    // a vertex at 10.5 ft over a level at 9.0 ft gives 1.5 ft.
                    RevitModelHelper.SetParameterValue(rvtItem.get_Parameter(BuiltInParameter.FLOOR_HEIGHTABOVELEVEL_PARAM), heightOffset, false, false, false);

                    //コメント
                    RevitModelHelper.SetParameterValue(rvtItem.LookupParameter(StringTable.Θ()), parameters.Find(s => s.Name == StringTable.Θ()).ValueOutput, true, false, false);
                }
            }

            if (change.IsParamChanged)
            {
                // A level change reads the index stored under Һ and uses it directly as a position
                // in RevitModelHelper.Levels, so the index must follow that list's order.
                var sLevel = parameters.Find(s => s.Name == StringTable.Һ());
                var pos = (int)(change.IsParamChanged ? sLevel.Value : sLevel.Args[0]);

                var level_new = RevitModelHelper.Levels[pos];
                RevitModelHelper.SetParameterValue(rvtItem.get_Parameter(BuiltInParameter.LEVEL_PARAM), level_new.Id, true, false, false);
            }
        }

        #endregion

        #region プロジェクトのエレメント作成メソッド

        /// <summary>
        /// Runs CreatePileGroup for every frame member flagged IsFoundation and advances the
        /// progress bar once per member; every path returns true.
        /// </summary>
        private static bool CreatePileGroupsWithProgress(FrmProgressBar progress, Dictionary<string, Element> basePlates)
        {
            // When the footing setting is off, no footings or piles are created, and the method still
            // reports success.
            if (!AppState.Settings.IncludeFootingBase)
            {
                return true;
            }

            // The list is materialized so that its Count can set the bar's Maximum before the
            // loop. The text shows 1-based positions, such as member 3 of 10.
            var items = FrameBuilder.Members.Where(r => r.IsFoundation).ToList();
            int count = items.Count;
            progress.progressBar.Maximum = count;
            foreach (var (member, i) in items.Select((member, i) => (member, i)))
            {
                progress.AdvanceProgress(i + 1, FormatCountText(StringTable.LookupText268(), i + 1, count), "", "");
                CreatePileGroup(member, basePlates);
            }
            return true;
        }

        internal static void CreatePileGroup(FrameBuilder.FrameMember member, Dictionary<string, Element> basePlates = null)
        {
            // Members whose cell position fails IsCellTupleAllowed are skipped. GridIndex supplies the
            // X, Y and Z grid indices used for the level lookup and the join key.
            if (!IsCellTupleAllowed(member.Ends[0].GridIndex, false)) { return; }

            var gridX = member.Ends[0].GridIndex.Item1;
            var gridY = member.Ends[0].GridIndex.Item2;
            var gridZ = member.Ends[0].GridIndex.Item3;
            var fffsta = JobData.FFFSTA[member.TypeIndex];
            // Piles are placed before the footing so their elements exist when the group is made;
            // both use the same mark, grid cell, guid and fffsta row.
            CreatePileInstances(member.Mark, gridX, gridY, gridZ, member.Guid, fffsta, out var piles);
            if (!CreateFootingInstance(member.Mark, gridX, gridY, gridZ, member.Guid, fffsta, member.MainPolygon, member.Ends[0].BasePoint, out var footing)) { return; }

            //同一位置の部材があれば基礎と結合
            var keyBasePlate = $"{gridX}{StringTable.Fragment4704Len2()}{gridY}{StringTable.Fragment4704Len2()}{gridZ}";

            // The key joins the three grid indices with the Fragment4704Len2 separator, so cell
            // (2, 3, 1) gives "2", separator, "3", separator, "1". A base plate stored under that
            // key has its geometry joined with the footing.
            if (basePlates != null && basePlates.ContainsKey(keyBasePlate))
            {
                JoinGeometryUtils.JoinGeometry(RevitModelHelper.Document, basePlates[keyBasePlate], footing);
            }

            //GroupするIDをセット
            ICollection<ElementId> ids = null;
            // A group is made only when at least one pile exists, and it holds every pile plus the
            // footing; a footing without piles stays ungrouped.
            if (piles.Any())
            {
                ids = footing.GetValidTypes();
                ids.Clear();
                foreach (var pile in piles)
                {
                    ids.Add(pile.Id);
                }
            }

            if (ids != null)
            {
                ids.Add(footing.Id);
                RevitModelHelper.Document.Create.NewGroup(ids);
            }
        }

        private static bool CreateFootingInstance(string mark, int gridX, int gridY, int gridZ, string guid, FFFSTAxStructure fffsta, Polygon3DArrayxStructure polygon, XYZ point, out FamilyInstance footing)
        {
            // footing is set first so the out parameter is assigned on the early return taken when
            // footing bases are excluded.
            footing = null;
            if (!AppState.Settings.IncludeFootingBase)
            {
                return true;
            }
            // The family kind derived from fffsta selects the (kind, 基礎杭) mapping, whose
            // FamilyName gives the Revit family. The type is found by the BuildLabel name, which
            // is built the same way as in CreatePileInstances.
            var category = VALDANIAExt.GetFamily(fffsta);

            MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(category, EnumMappingBuzai.基礎杭)];
            var family = RevitModelHelper.FindFamilyByName(mapping.FamilyName);
            string name = BuildLabel(mark, -1, true, EnumOCI.no);
            var symbol = RevitModelHelper.FindFamilySymbolByName(family, name);

            var angle = VALDANIAExt.GetFoundationAngle(polygon, fffsta);

            // gridZ is 1-based, so the grid level table ZLevels is indexed with gridZ - 1. Item1 gives
            // the level and Item2 the height subtracted to get the offset.
            var level = FindLevel(FrameBuilder.Grid.ZLevels[gridZ - 1].Item1);
            var offset = point.Z - FrameBuilder.Grid.ZLevels[gridZ - 1].Item2;
            RevitModelHelper.Document.Regenerate();
            footing = RevitModelHelper.CreateFoundationInstance(symbol, point.Toft(), level, offset);

            //回転
            if (angle != 0d)
            {
                // Rotation turns the footing about a vertical line through its insertion point and
                // is applied only for a nonzero angle.
                var axis = Line.CreateBound(point.Toft(), point.Toft() + XYZ.BasisZ);
                footing.Location.Rotate(axis, angle);
            }

            //コメント
            RevitModelHelper.SetParameterValue(footing.LookupParameter(StringTable.Θ()), guid, true, false, false);

            //コンクリート強度
            {
                // Material code 1 is passed here and code 2 in CreatePileInstances; the text
                // returned for level gridZ is written to the structural material parameter.
                int buzaiCode = 1;
                string fc = JobData.GetMateFC(gridZ, buzaiCode);
                RevitModelHelper.SetParameterValue(footing.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), fc, true, true, false);
            }

            //テーパ付BOX基礎の寸法
            if (category == EnumFamily.BOX基礎テーパ付 && fffsta.CX > 0 && fffsta.CY > 0)
            {
                // For a tapered BOX footing with positive CX and CY, points 5 to 8 of solid 2 give
                // the sizes: edge 5–6 is written as В and edge 6–7 as Ө.
                var list = polygon.Solids[2].Points.Select(x => x.ToXYZ()).ToList();
                SetMappedParameters(footing, mapping, StringTable.В(), list[5].DistanceTo(list[6]), true, false, false);
                SetMappedParameters(footing, mapping, StringTable.Ө(), list[6].DistanceTo(list[7]), true, false, false);
                // p22 and p23 are the midpoints of edges 5–6 and 7–8, and p32 and p33 those of
                // edges 5–8 and 6–7. The insertion point is projected in XY onto each midline, and
                // the returned d is written as ә and then Ә.
                var p22 = (list[5] + list[6]) / 2;
                var p23 = (list[7] + list[8]) / 2;
                GeometryUtils.ProjectPointOnLine(point.ToXY(), p22.ToXY(), p23.ToXY(), out double d, out _, out _, false);
                SetMappedParameters(footing, mapping, StringTable.ә(), d, true, false, false);
                var p32 = (list[5] + list[8]) / 2;
                var p33 = (list[6] + list[7]) / 2;
                GeometryUtils.ProjectPointOnLine(point.ToXY(), p32.ToXY(), p33.ToXY(), out d, out _, out _, false);
                SetMappedParameters(footing, mapping, StringTable.Ә(), d, true, false, false);
            }

            //エレメント登録
            if (AppState.Settings.IsDetailed)
            {
                // In detailed mode the footing id is recorded with its grid cell in
                // DetailCollector.WallBoxes.
                var box = new DetailCollector.DetailBox();
                box.StartX = gridX;
                box.StartY = gridY;
                box.StartZ = gridZ;
                box.ElementId = footing.Id;
                DetailCollector.WallBoxes.Add(box);
            }
            return true;
        }

        private static bool CreatePileInstances(string mark, int gridX, int gridY, int gridZ, string guid, FFFSTAxStructure fffsta, out List<Element> piles)
        {
            // piles starts empty, so the caller gets an empty list on each early return: when the
            // pile mapping has an empty FamilyName, or when FindPolygonByGuid finds nothing for
            // the guid with 2052.
            piles = new List<Element>();
            MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(EnumFamily.杭, EnumMappingBuzai.基礎杭)];
            if (mapping.FamilyName == "")
            {
                return true;
            }

            var polygon = FrameBuilder.FindPolygonByGuid(guid, 2052);
            if (polygon == null)
            {
                return true;
            }

            // Piles use the same 1-based gridZ lookup into ZLevels as the footing.
            var level = FindLevel(FrameBuilder.Grid.ZLevels[gridZ - 1].Item1);
            var family = RevitModelHelper.FindFamilyByName(mapping.FamilyName);
            string name = BuildLabel(mark, -1, true, EnumOCI.no);
            var symbol = RevitModelHelper.FindFamilySymbolByName(family, name);

            // The loop starts at 1, so solid 0 is not treated as a pile. Each pile sits at point 2
            // of its solid shifted by the offset.
            for (int i = 1; i < polygon.Solids.Count(); i++)
            {
                var point = polygon.Solids[i].Points[2].ToXYZ() + AppState.Settings.Offset;
                // The offset also subtracts the pile depth KUIDep. A point at Z 500 over a level
                // height of 100 with KUIDep 200 gives 200.
                var offset = point.Z - FrameBuilder.Grid.ZLevels[gridZ - 1].Item2 - fffsta.KUIDep;
                RevitModelHelper.Document.Regenerate();
                var pile = RevitModelHelper.CreateFoundationInstance(symbol, point.Toft(), level, offset);
                RevitModelHelper.SetParameterValue(pile.LookupParameter(StringTable.Θ()), guid, true, false, false);
                // KEI and KUIL go to the mapped ҹ and Ҹ parameters, which BuildPileParameters
                // reads back.
                SetMappedParameters(pile, mapping, StringTable.ҹ(), fffsta.KEI, true, false, false);
                SetMappedParameters(pile, mapping, StringTable.Ҹ(), fffsta.KUIL, true, false, false);

                //コンクリート強度
                var buzaiCode = 2;
                string fc = JobData.GetMateFC(gridZ, buzaiCode);
                RevitModelHelper.SetParameterValue(pile.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), fc, true, true, false);

                piles.Add(pile);

                //エレメント登録
                if (AppState.Settings.IsDetailed)
                {
                    // In detailed mode each pile id is recorded with its grid cell in
                    // DetailCollector.FloorBoxes.
                    var box = new DetailCollector.DetailBox();
                    box.StartX = gridX;
                    box.StartY = gridY;
                    box.StartZ = gridZ;
                    box.ElementId = pile.Id;
                    DetailCollector.FloorBoxes.Add(box);
                }
            }
            return true;
        }

        #endregion

        #region 部材取込処理
        /// <summary>
        /// [基礎]取込処理をセットする配列を作成する。
        /// </summary>
        /// <param name="footing"></param>
        /// <param name="point"></param>
        /// <returns></returns>
        internal static List<ParamEntry> BuildFootingParameters(FamilyInstance footing, XYZ point)
        {
            var res = new List<ParamEntry>();
            // The family kind is recovered from the instance's family name, and it selects the
            // same (kind, 基礎杭) mapping that CreateFootingInstance used to place it.
            var family = MappingTable.FindFamilyForBuzai(footing.Symbol.FamilyName, EnumMappingBuzai.基礎杭);
            MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(family, EnumMappingBuzai.基礎杭)];

            EnumKind kind = EnumKind.基礎;
            DiffCommon.EnumParamType etype = DiffCommon.EnumParamType.部材の符号;
            res.Add(new ParamEntry(StringTable.ҝ(), mapping.FamilyName, etype, kind, false, false, true));
            res.Add(new ParamEntry(StringTable.Fragment4054Len8(), footing.Name, etype, kind, false, false, true));

            etype = DiffCommon.EnumParamType.部材のXY座標;
            // The position is stored twice: under LookupText267 with Z dropped by ToXY, and under
            // Ң with the full point. Only the first entry has its last flag set.
            res.Add(new ParamEntry(StringTable.LookupText267(), GeometryFuncs.GeometryUtils.ToVector3D(point.ToXY()), etype, kind, false, false, true));
            res.Add(new ParamEntry(StringTable.Ң(), GeometryFuncs.GeometryUtils.ToVector3D(point), etype, kind, false, false, false));

            // These four groups read the same parameter names that CreateFootingInstance writes
            // for tapered BOX footings.
            AddGroupWithMode(res, mapping, footing, StringTable.В(), etype, kind, false, true);
            AddGroupWithMode(res, mapping, footing, StringTable.Ө(), etype, kind, false, true);
            AddGroupWithMode(res, mapping, footing, StringTable.ә(), etype, kind, false, true);
            AddGroupWithMode(res, mapping, footing, StringTable.Ә(), etype, kind, false, true);

            etype = DiffCommon.EnumParamType.部材のレベル;
            // The level comes from FAMILY_LEVEL_PARAM because footings are family instances; the
            // index is both turned into a Summaries key and stored under Һ.
            var pos = FindLevelIndexById(footing.get_Parameter(BuiltInParameter.FAMILY_LEVEL_PARAM).AsElementId());
            res.Add(new ParamEntry(StringTable.г(), MemberRegistry.Summaries[pos].Key, etype, kind, false, false, true));
            res.Add(new ParamEntry(StringTable.Һ(), pos, etype, kind, true, false, false));
            res.Add(new ParamEntry(StringTable.һ(), RevitModelHelper.GetParameterNumber(footing, BuiltInParameter.FLOOR_HEIGHTABOVELEVEL_PARAM, false), etype, kind, false, false, true));

            etype = DiffCommon.EnumParamType.部材の回転;
            // The rotation is the angle from BasisX to HandOrientation measured about BasisZ and
            // converted by ToAng; a footing whose hand points along X gives 0.
            res.Add(new ParamEntry(StringTable.Ҝ(), XYZ.BasisX.AngleOnPlaneTo(footing.HandOrientation, XYZ.BasisZ).ToAng(), etype, kind, false, false, true));

            etype = DiffCommon.EnumParamType.部材のコンクリート強度;
            res.Add(new ParamEntry(StringTable.ҳ(), RevitModelHelper.GetParameterText(footing, BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), etype, kind, false, false, true));

            etype = DiffCommon.EnumParamType.部材その他;
            res.Add(new ParamEntry(StringTable.Θ(), RevitModelHelper.GetParameterTextByName(footing, StringTable.Θ()), etype, kind, true, false, false));

            return res;
        }

        /// <summary>
        /// [杭]取込処理をセットする配列を作成する。
        /// </summary>
        /// <param name="pile"></param>
        /// <param name="point"></param>
        /// <returns></returns>
        internal static List<ParamEntry> BuildPileParameters(FamilyInstance pile, XYZ point)
        {
            var res = new List<ParamEntry>();

            // Piles always use the fixed (杭, 基礎杭) mapping, the same one CreatePileInstances places
            // them with.
            MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(EnumFamily.杭, EnumMappingBuzai.基礎杭)];

            EnumKind kind = EnumKind.杭;
            DiffCommon.EnumParamType etype = DiffCommon.EnumParamType.部材の符号;
            res.Add(new ParamEntry(StringTable.Fragment4054Len8(), pile.Name, etype, kind, false, false, true));

            etype = DiffCommon.EnumParamType.部材のXY座標;
            res.Add(new ParamEntry(StringTable.LookupText267(), GeometryFuncs.GeometryUtils.ToVector3D(point.ToXY()), etype, kind, false, false, true));
            res.Add(new ParamEntry(StringTable.Ң(), GeometryFuncs.GeometryUtils.ToVector3D(point), etype, kind, false, false, false));

            etype = DiffCommon.EnumParamType.部材のレベル;
            var pos = FindLevelIndexById(pile.get_Parameter(BuiltInParameter.FAMILY_LEVEL_PARAM).AsElementId());
            res.Add(new ParamEntry(StringTable.г(), MemberRegistry.Summaries[pos].Key, etype, kind, false, false, true));
            res.Add(new ParamEntry(StringTable.Һ(), pos, etype, kind, true, false, false));
            res.Add(new ParamEntry(StringTable.һ(), RevitModelHelper.GetParameterNumber(pile, BuiltInParameter.FLOOR_HEIGHTABOVELEVEL_PARAM, false), etype, kind, false, false, true));

            etype = DiffCommon.EnumParamType.部材のコンクリート強度;
            res.Add(new ParamEntry(StringTable.ҳ(), RevitModelHelper.GetParameterText(pile, BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), etype, kind, false, false, true));

            etype = DiffCommon.EnumParamType.部材その他;
            // Reads back the KEI and KUIL values written at creation, here under the 部材その他 etype
            // rather than with the sizes.
            AddGroupWithMode(res, mapping, pile, StringTable.ҹ(), etype, kind, false, false);
            AddGroupWithMode(res, mapping, pile, StringTable.Ҹ(), etype, kind, false, false);

            // The Θ entry returns the text that CreatePileInstances set from the member guid.
            res.Add(new ParamEntry(StringTable.Θ(), RevitModelHelper.GetParameterTextByName(pile, StringTable.Θ()), etype, kind, true, false, false));
            return res;
        }

        #endregion

    }
}
