/*
 * Builds the static Grid of named axis coordinates from the job data, then turns the job's
 * columns, beams, braces, walls, slabs and footings into FrameMember records in the static Members
 * list. TryImportModel calls BuildGrid before CollectMembers, and FrameMember's axis and level
 * name properties index into Grid. CollectMembers runs the collectors in a fixed order and shifts
 * every member end by the configured offset. It then fills each end's AdjustedPoint: beams first,
 * then walls, then slabs, because slab corners are intersected from the beams' adjusted points.
 * GroupByBuzaiType and GroupByBuzai return the members grouped by source GUID, since one source
 * item can yield both an RC and an S record.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;
using DiffCommon;

namespace App.Conversion
{
    // 構造データを変換データに移し替える
    internal class FrameBuilder
    {
        /// <summary>
        /// Layout of the structural axis system, chosen in BuildGrid by comparing four corner
        /// nodes. Only オフセットあり changes the grid: it shifts the X and Y axes by the first corner
        /// node's position.
        /// </summary>
        internal enum EnumAxisType
        {
            標準 = 0,
            節点同一化 = 1,
            オフセットあり = 2,
            平面傾斜 = 3
        }

        /// <summary>
        /// Returns the first KeiNode whose two vertical-plane ids and horizontal-plane id all
        /// match, or the type's default value when none matches. Each call copies the filtered
        /// array into a new list before searching.
        /// </summary>
        internal static KEINODExStructure FindKeiNode(int idX, int idY, int idZ)
        {

            return JobData.KeiNode.Remove0().ToList().Find(x => x.VID1 == idX && x.VID2 == idY && x.HID == idZ);
        }
        #region クラス
        // 通り符号座標クラス
        internal class GridAxes
        {
            /// <summary>
            /// Each entry pairs an axis name with its absolute coordinate. The list is 0-based, but
            /// MemberEnd.GridIndex values are 1-based, so FrameMember subtracts 1 before indexing.
            /// </summary>
            internal List<(string, double)> XAxes;  // X座標
            internal List<(string, double)> YAxes;  // Y座標
            internal List<(string, double)> ZLevels;  // Z座標
            /// <summary>
            /// Set only when BuildGrid inserts an extra level at index 0, which moves every other
            /// level up by one position.
            /// </summary>
            internal bool HasZeroLevel;  // 0通り追加するか
            /// <summary>
            /// Coordinate of ZLevels[0]. When HasZeroLevel is true this is the inserted level, not
            /// the first named one. It throws if ZLevels is empty.
            /// </summary>
            internal double Z1Level { get => ZLevels.First().Item2; }  //1階
            internal GridAxes()
            {
                XAxes = new List<(string, double)>();
                YAxes = new List<(string, double)>();
                ZLevels = new List<(string, double)>();
                HasZeroLevel = false;
            }
        }
        /// <summary>
        /// One member record per source item and polygon. Columns and beams that have both an RC
        /// and an S polygon produce two records that share the same Guid.
        /// </summary>
        internal class FrameMember //部材情報管理用クラス
        {
            internal EnumBuzai MemberType; //部材タイプ
            internal EnumKind Kind; //柱壁付位置区分0:中央、1:内側、2:外側
            /// <summary>
            /// True only when the source item had both polygons, so a second record with the same
            /// Guid exists.
            /// </summary>
            internal bool HasBothPolygons;
            internal string Guid;    // GUID
            /// <summary>
            /// Receives the section index returned by the section lookup (staID or Beam) in each
            /// collector.
            /// </summary>
            internal int TypeIndex; //ハイテクIndex
            /// <summary>
            /// Receives the position of the item in its source array, counting null entries. Walls
            /// use the position within WWhai or XWhai, depending on the member type.
            /// </summary>
            internal int SectionIndex; //クラス配列Index
            internal Polygon3DArrayxStructure MainPolygon;    // Polygon3DArrayxStructure
            /// <summary>
            /// Two ends for columns, beams and braces, one for footings, and one per outline vertex
            /// for walls and slabs.
            /// </summary>
            internal List<MemberEnd> Ends;
            internal string Mark;   // 符号
            internal string DisplayName;   // 登録された符号
            internal List<FoundationBuilder.ParamEntry> Constraints;   // 追加パラメータ

            // コンストラクタ
            internal FrameMember(string guid, int typeIndex, int sectionIndex, Polygon3DArrayxStructure mainPolygon, List<MemberEnd> ends, string mark, EnumBuzai memberType, EnumKind kind = EnumKind.no, bool hasBothPolygons = false, List<FoundationBuilder.ParamEntry> constraints = null)
            {
                Guid = guid;
                TypeIndex = typeIndex;
                SectionIndex = sectionIndex;
                MainPolygon = mainPolygon;
                Ends = ends;
                Mark = mark;
                MemberType = memberType;
                Kind = kind;
                HasBothPolygons = hasBothPolygons;
                // A null argument becomes an empty list, so the later AddEntry calls in the
                // Resolve methods can always append to it.
                Constraints = constraints == null ? new List<FoundationBuilder.ParamEntry>() : constraints;
                // DisplayName is the first value of the constraint whose name matches a fixed
                // string-table entry. When no such constraint exists, the mark is used instead.
                DisplayName = Constraints.Find(x => x.paramNameText == StringTable.Fragment4054Len8())?.Values[0].ToString() ?? mark;
            }
            // 所属メソッド
            internal bool IsGirderOrBeam => IsGirder || IsBeam;
            /// <summary>
            /// Type tests are delegated to ExtEnumText. The Resolve methods and the grouping
            /// methods depend on IsGirderOrBeam, IsBeam, IsGirder and IsColumn.
            /// </summary>
            internal bool IsBeam => ExtEnumText.IsBeam(MemberType);
            internal bool IsGirder => ExtEnumText.IsGir(MemberType);
            internal bool IsColumn => ExtEnumText.IsClm(MemberType);
            internal bool IsBrace => MemberType == EnumBuzai.ブレース;
            internal bool IsWall => MemberType == EnumBuzai.壁 || MemberType == EnumBuzai.雑壁;
            internal bool IsSlab => MemberType == EnumBuzai.床;
            internal bool IsFoundation => MemberType == EnumBuzai.基礎;

            /// <summary>
            /// True when every end already has an AdjustedPoint, and also true for a member with no
            /// ends. ResolveBeamAnalyticalPoints uses it to find the beams still to resolve and the
            /// targets that are ready to intersect against.
            /// </summary>
            internal bool IsAnalyFlg => !Ends.Any(_ => _.AdjustedPoint == null);

            // 長辺方向単位ベクトルを取得する
            internal XYZ? SenHaitiDir
            {
                // Returns null unless there are exactly two ends. Otherwise it gives the unit
                // vector from BasePoint of end 0 to BasePoint of end 1. For example, (0,0,0) to
                // (0,6000,0) gives (0,1,0).
                get
                {
                    if (Ends.Count != 2)
                        return null;
                    return (Ends[1].BasePoint - Ends[0].BasePoint).Normalize();
                }
            }
            ///<summary> 平面中心点を取得する </summary>
            internal XYZ CenterPoint => GeometryUtils.Centroid(Ends.Select(_ => _.BasePoint).ToList());
            ///<summary> この部材を置く構造通り名の配列を取得する </summary>
            internal List<string> XAxisNames => Ends.Select(_ => Grid.XAxes[_.GridIndex.Item1 - 1].Item1).Distinct().ToList();
            ///<summary> この部材を置く構造通り名の配列を取得する </summary>
            internal List<string> YAxisNames => Ends.Select(_ => Grid.YAxes[_.GridIndex.Item2 - 1].Item1).Distinct().ToList();
            ///<summary> この部材を置く構造階名を取得する </summary>
            internal string LevelName => Grid.ZLevels[Ends.Min(_ => _.GridIndex.Item3 - 1)].Item1;
        }
        internal class MemberEnd
        {
            //平面座標
            internal XYZ Point;  // 平面座標
            /// <summary>
            /// Point used for analysis. It stays null when the collector passes none, and
            /// ResolveBeamAnalyticalPoints, ResolveWallAnalyticalPoints or
            /// ResolveSlabAnalyticalPoints fill it later.
            /// </summary>
            internal XYZ AdjustedPoint;
            /// <summary>
            /// 1-based X, Y and Z grid indices from JobLoader.GetNodeCoords. The Z value may be
            /// snapped to the section's Bkai or Tkai, or set to 1 when it was -1.
            /// </summary>
            internal (int, int, int) GridIndex; //ハイテク上の座標
            /// <summary>
            /// Polygons of the members connected at this end, taken from the owning polygon's
            /// Connect entries.
            /// </summary>
            internal List<Polygon3DArrayxStructure> Polygons;  // 繋がってる部材
            /// <summary>
            /// The connected polygon chosen by the Resolve methods; its member's line is
            /// intersected to place AdjustedPoint.
            /// </summary>
            internal Polygon3DArrayxStructure SelectedPolygon;  // 繋がる部材  自分長辺に一番近い部材　親子部材用
            /// <summary>
            /// Placement point derived from the member's own polygon, as opposed to Point, which is
            /// the node position.
            /// </summary>
            internal XYZ BasePoint;  // 上図の座標
            // コンストラクタ 
            internal MemberEnd(XYZ point, int x, int y, int z, List<Polygon3DArrayxStructure> polygons, XYZ? basePoint, XYZ? adjustedPoint)
            {
                // Point and BasePoint are stored as given, and the Z grid index is stored after
                // any snapping the caller did.
                Point = point;
                GridIndex = (x, y, z);
                Polygons = polygons;
                SelectedPolygon = null;
                BasePoint = basePoint;
                // With a null argument AdjustedPoint stays null, which leaves IsAnalyFlg false
                // until a Resolve method sets it.
                if (adjustedPoint != null)
                    AdjustedPoint = adjustedPoint;
            }
            // 原点分移動する
            internal void ShiftByOrigin()
            {
                // Adds the same offset to all three points, so it must run once per end. Every
                // collector calls it right after building the ends. Example: an offset of
                // (500,200,0) moves Point (1000,0,0) to (1500,200,0).
                Point += AppState.Settings.Offset;
                BasePoint += AppState.Settings.Offset;
                if (AdjustedPoint != null)
                    AdjustedPoint += AppState.Settings.Offset;
            }
        }
        #endregion
        /// <summary>
        /// Replaced by each BuildGrid call. FrameMember's XAxisNames, YAxisNames and LevelName read
        /// it directly.
        /// </summary>
        internal static GridAxes? Grid;  // 通り符号座標データ用
        /// <summary>
        /// Replaced by each CollectMembers call. The Resolve and grouping methods read and update
        /// it.
        /// </summary>
        internal static List<FrameMember>? Members;     // 部材情報管理用リスト
        /// <summary>
        /// Returns false and shows an error when an exception escapes either step. BuildGrid
        /// catches and logs its own offset detection errors, so those do not fail the import. On
        /// failure, Members may hold only part of the model.
        /// </summary>
        internal static bool TryImportModel()
        {
            var ok = true;
            try
            {
                // Must run first, because member name properties index into Grid.
                BuildGrid(AppState.Settings.Offset);
                CollectMembers();
            }
            catch (Exception e)
            {
                ok = false;
                ConfigFormHandler.ShowErrorMessage(StringTable.ReadTextAt17668Length26(), e);
            }
            return ok;
        }

        /// <summary>
        /// Builds the X, Y and Z coordinates. Each axis starts at the origin plus the optional
        /// offset, and each later axis adds one span to the previous coordinate. Levels are then
        /// shifted by the building level, an optional extra level is inserted, and duplicate names
        /// are made unique.
        /// </summary>
        internal static void BuildGrid(XYZ origin)
        {
            // Stays zero unless the axis layout is detected as オフセットあり.
            var levelOffset = new XYZ();  // 建物レベル調整用
            Grid = new GridAxes();  // 通り符号座標データ初期化

            // 建物レベル調整用オフセット値を求める
            try
            {
                int KDfanX, KDfanY;

                //DFAN取得
                int ID1m, ID1p, ID2m, ID2p, HID, HIDko;
                // Both stay zero. They are the reference that the first corner node is compared
                // against to detect the standard layout.
                KDfanX = (KDfanY = 0);
                // VIDs of the first and second vertical planes of kind 1 and kind 2, and HIDs of
                // horizontal planes numbered 1 and 2. Each is -1 when no plane matches.
                ID1m = JobData.VerticalPlane.Remove0().ToList().Find(x => x.Syu == 1 && x.Tno == 1)?.VID ?? -1;
                ID1p = JobData.VerticalPlane.Remove0().ToList().Find(x => x.Syu == 2 && x.Tno == 1)?.VID ?? -1;
                HID = JobData.HorizontalPlane.Remove0().ToList().Find(x => x.Syu == 1 && x.Zno == 1)?.HID ?? -1;
                ID2m = JobData.VerticalPlane.Remove0().ToList().Find(x => x.Syu == 1 && x.Tno == 2)?.VID ?? -1;
                ID2p = JobData.VerticalPlane.Remove0().ToList().Find(x => x.Syu == 2 && x.Tno == 2)?.VID ?? -1;
                HIDko = JobData.HorizontalPlane.Remove0().ToList().Find(x => x.Syu == 1 && x.Zno == 2)?.HID ?? -1;

                // keiMM is the corner node at the first planes. keiPM is one axis along the first
                // vertical kind, keiMP is one axis along the second kind, and keiKo is the same
                // corner on the second horizontal plane.
                KEINODExStructure keiMM = FindKeiNode(ID1m, ID1p, HID);
                KEINODExStructure keiPM = FindKeiNode(ID2m, ID1p, HID);
                KEINODExStructure keiMP = FindKeiNode(ID1m, ID2p, HID);
                KEINODExStructure keiKo = FindKeiNode(ID1m, ID1p, HIDko);
                // Any exception from these lookups or reads is logged by the catch below, and
                // levelOffset then stays zero.
                double URX = keiMM.PosiX; double URY = keiMM.PosiY;
                double ULX = keiPM.PosiX;
                double BRY = keiMP.PosiY;
                double KoX = keiKo.PosiX; double KoY = keiKo.PosiY;

                // Example: a corner at (0,0) gives 標準. A corner at (1200,800), a neighbour at X
                // 7200, another at Y 6800, and an upper node also at (1200,800) gives オフセットあり. If
                // the upper node differs, the result is 平面傾斜. If either neighbour shares the
                // corner's X or Y, the result is 節点同一化.
                EnumAxisType AxisType = EnumAxisType.標準;  // 構造図のタイプ
                // 軸線系設定
                if (URX == KDfanX && URY == KDfanY)
                    AxisType = EnumAxisType.標準; //基準点がUR
                else if (URX != ULX && URY != BRY)
                    AxisType = (URX == KoX && URY == KoY) ? EnumAxisType.オフセットあり : EnumAxisType.平面傾斜;
                else
                    AxisType = EnumAxisType.節点同一化;  // UR～BLに少なくとも同一座標がある

                // Only this layout moves the grid; Z is never offset here.
                if (AxisType == EnumAxisType.オフセットあり)  // オフセットあり
                    levelOffset = new XYZ(keiMM.PosiX, keiMM.PosiY, 0);
            }
            catch (Exception e)
            {
                // After logging, the grid is still built, with a zero offset.
                CommonHelpers.LogException(e, "");
            }

            // DFAN軸線系とKEI002XYZ軸の差分量を求める
            Grid.XAxes.Add((JobData.JikuName.Xname[1], origin.X + levelOffset.X));  // [0]はダミー
            // Index 0 of the name arrays is not used. Axis ix adds Xspan[ix-1] to the previous
            // coordinate. Example: origin X 0 with Xspan[1]=6000 and Xspan[2]=7000 gives
            // coordinates 0, 6000 and 13000.
            for (var ix = 2; ix < JobData.JikuName.Xname.Length; ix++)  // RAXISは「１」から始まるのでX.KijunTuuとX.Xnameが同列
                Grid.XAxes.Add((JobData.JikuName.Xname[ix], Grid.XAxes.Last().Item2 + JobData.KEI002.Xspan[ix - 1]));
            // Same accumulation for Y, starting at origin.Y plus the Y offset.
            Grid.YAxes.Add((JobData.JikuName.Yname[1], origin.Y + levelOffset.Y));  // [0]はダミー
            for (var ix = 2; ix < JobData.JikuName.Yname.Length; ix++)  // RAXISは「１」から始まるのでX.KijunTuuとX.Xnameが同列
                Grid.YAxes.Add((JobData.JikuName.Yname[ix], Grid.YAxes.Last().Item2 + JobData.KEI002.Yspan[ix - 1]));
            // Z starts at origin.Z and takes no level offset.
            Grid.ZLevels.Add((JobData.JikuName.Zname[1], origin.Z));  // [0]はダミー
            for (var ix = 2; ix < JobData.JikuName.Zname.Length; ix++)  // RAXISは「１」から始まるのでX.KijunTuuとX.Xnameが同列
                Grid.ZLevels.Add((JobData.JikuName.Zname[ix], Grid.ZLevels.Last().Item2 + JobData.KEI002.Zspan[ix - 1]));
            // KKAI is the building level's number, from 1: it indexes ZLevels before any zero level
            // is inserted, so this must run before the Insert below.
            var GL = Grid.ZLevels[JobData.KEI001.KKAI - 1].Item2 + JobData.KEI001.GL;  // KeiAxisの座標は建物レベルを「０」としている（-GLで調整）
            // Every level drops by GL. GL is read from a level that already includes origin.Z, so
            // origin.Z cancels out here. Example: levels 0, 4000 and 8000 with KKAI 2 and
            // KEI001.GL 300 give GL 4300, so the levels become -4300, -300 and 3700.
            for (int i = 0; i < Grid.ZLevels.Count; i++)
                Grid.ZLevels[i] = (Grid.ZLevels[i].Item1, Grid.ZLevels[i].Item2 - GL);

            // A nonzero Z0level adds a level at index 0 at -Z0level - GL + origin.Z. Example:
            // Z0level 1500 and GL 4300 with origin.Z 0 give -5800. This shifts all existing level
            // positions up by one.
            if (JobData.KEI001.Z0level != 0)  // Z0線があったら追加する
            {
                // KeiAxisの座標は建物レベルを「０」としている（-GL＋originZで調整）
                Grid.ZLevels.Insert(0, (StringTable.ReadTextAt4870Length4(), - JobData.KEI001.Z0level - GL + origin.Z));
                // Lets callers know that ZLevels[0] is the inserted level.
                Grid.HasZeroLevel = true;
            }

            #region 親処理
            // If any X name repeats, every X name gets a prefix, its 1-based position and a
            // separator. For example, the second of "A","B","A" becomes prefix + "2" + separator +
            // "B", so all names become unique.
            if (Grid.XAxes.Select(_ => _.Item1).Distinct().Count() != Grid.XAxes.Count())
            {
                for (int i = 0; i < Grid.XAxes.Count; i++)
                    Grid.XAxes[i] = (StringTable.п() + (i + 1) + StringTable.Fragment448Len2() + Grid.XAxes[i].Item1, Grid.XAxes[i].Item2);
            }
            // Same renaming for Y names, applied only when a duplicate exists.
            if (Grid.YAxes.Select(_ => _.Item1).Distinct().Count() != Grid.YAxes.Count())
            {
                for (int i = 0; i < Grid.YAxes.Count; i++)
                    Grid.YAxes[i] = (StringTable.о() + (i + 1) + StringTable.Fragment448Len2() + Grid.YAxes[i].Item1, Grid.YAxes[i].Item2);
            }
            // Same renaming for levels. The positions count the inserted zero level, if there is
            // one.
            if (Grid.ZLevels.Select(_ => _.Item1).Distinct().Count() != Grid.ZLevels.Count())
            {
                for (int i = 0; i < Grid.ZLevels.Count; i++)
                    Grid.ZLevels[i] = (StringTable.л() + (i + 1) + StringTable.Fragment448Len2() + Grid.ZLevels[i].Item1, Grid.ZLevels[i].Item2);
            }
            #endregion
        }

        /// <summary>
        /// Replaces Members, then runs the collectors and resolvers in a fixed order under a
        /// progress form. It always returns true; exceptions propagate to TryImportModel.
        /// </summary>
        private static bool CollectMembers()
        {
            Members = new List<FrameMember>();    // 部材情報管理用リスト　
            // The using block disposes the form even when a step throws and Close is never
            // reached.
            using (var f = new FrmProgressBar(StringTable.ReadTextAt2546Length16(), "", 12, "", ""))
            {
                f.Show();
                // Step counter for the progress bar, advanced once before each stage.
                int t = 1;
                f.AdvanceProgress(t, StringTable.ReadTextAt15436Length12(), "", "");
                t++;
                CollectColumns();  // 柱
                f.AdvanceProgress(t, StringTable.ReadTextAt17386Length12(), "", "");
                t++;
                CollectBeams();  // 大梁
                f.AdvanceProgress(t, StringTable.ReadTextAt17296Length18(), "", "");
                t++;
                CollectBraces();  // ブレース
                f.AdvanceProgress(t, StringTable.ReadTextAt3934Length12(), "", "");
                t++;
                CollectWalls();  // 壁 雑壁
                f.AdvanceProgress(t, StringTable.ReadTextAt17068Length16(), "", "");
                t++;
                CollectSlabs();  // 床スラブ
                f.AdvanceProgress(t, StringTable.ReadTextAt16958Length14(), "", "");
                t++;
                CollectFootings();  // 独立基礎
                f.AdvanceProgress(t, StringTable.ReadTextAt5718Length16(), "", "");
                t++;
                CollectFoundationBeams();
                f.AdvanceProgress(t, StringTable.ReadTextAt16730Length16(), "", "");
                t++;
                // Must follow the collectors, because beam ends are intersected against the
                // columns and beams already in Members.
                ResolveBeamAnalyticalPoints();
                f.AdvanceProgress(t, StringTable.ReadTextAt16626Length22(), "", "");
                t++;
                ResolveDrawingPoints();
                f.AdvanceProgress(t, StringTable.ReadTextAt17052Length16(), "", "");
                t++;
                // Walls get their adjusted points from their own node and polygon points, so this
                // stage does not depend on the beam stage.
                ResolveWallAnalyticalPoints();
                f.AdvanceProgress(t, StringTable.ReadTextAt16414Length20(), "", "");
                t++;
                // Runs last, because slab corners are computed from the AdjustedPoint values that
                // the beam stage set.
                ResolveSlabAnalyticalPoints();
                f.Close();
            }
            return true;
        }

        /// <summary>
        /// Reads three column arrays: CChai as 柱 and PPhai as 間柱, with up to two records each, and
        /// FChai as 基礎柱, with one RC record. Items are skipped when a node, grid coordinates, mark,
        /// section or polygon is missing.
        /// </summary>
        private static void CollectColumns()
        {
            // i counts every entry, including nulls, and is stored as SectionIndex.
            foreach (var (item, i) in JobData.CChai.Select((x,i) => (x,i)))
            {
                if (item == null)
                    continue;
                // < SB 情報収集工程 >
                // 符号座標データ取得

                var guid = item.GUID;
                // A polygon node with ID 0 marks a node that was not found, so the column is
                // skipped.
                var sNode = CalcSub.GetPolyNode(item.BNodeID);
                var eNode = CalcSub.GetPolyNode(item.TNodeID);
                if (sNode.ID == 0 || eNode.ID == 0)
                    continue;
                // The grid indices of both ends are needed; if either lookup fails, the column is
                // skipped.
                if (!JobLoader.GetNodeCoords(sNode, out var xs1, out var ys1, out var zs1, out _, out _, out _) ||
                    !JobLoader.GetNodeCoords(eNode, out var xe1, out var ye1, out var ze1, out _, out _, out _))
                    continue;

                // A blank mark means there is no section to look up, so the item is skipped.
                var fugo = item.Fugo.Trim();
                if (fugo == "")
                    continue;

                // The section is looked up by the nodes' story and the mark; 0 means no section,
                // so the item is skipped.
                var staID = SetDataClass.SetCCCstaData(CalcSub.GetPolyNodeStaKai(item.BNodeID, item.TNodeID), fugo);
                if (staID == 0)
                    continue;
                var sta = JobData.CCCSTA[staID];
                // A Z index below Bkai is replaced by whichever of Bkai and Tkai is closer, with
                // ties going to Tkai. Example: index 1 with Bkai 2 and Tkai 5 becomes 2.
                if (zs1 < sta.Bkai)
                    zs1 = Math.Abs(zs1 - sta.Bkai) < Math.Abs(zs1 - sta.Tkai) ? sta.Bkai : sta.Tkai;
                if (ze1 < sta.Bkai)
                    ze1 = Math.Abs(ze1 - sta.Bkai) < Math.Abs(ze1 - sta.Tkai) ? sta.Bkai : sta.Tkai;
                // 絶対座標を取得
                var sXyz = VALDANIAExt.Pos(sNode);
                var eXyz = VALDANIAExt.Pos(eNode);
                // Looks up the two polygons under two fixed LineIDs. The first gives the RC record
                // and the second the S record; IsModel is true only when both exist.
                var polyTable = FindPolygonByGuid(guid, 2302);
                var polyMdlTable = FindPolygonByGuid(guid, 3002);
                var IsModel = polyTable != null && polyMdlTable != null;

                // Emits one record per polygon that exists: j 0 is RC and j 1 is S.
                for (var j = 0; j <= 1; j++)
                {
                    var poly3D = j == 0 ? polyTable : polyMdlTable;
                    if (poly3D == null)
                        continue;
                    var kind = j == 0 ? EnumKind.RC : EnumKind.S;
                    //断面を設置用として取得する
                    XYZ pSTxyz, pEDxyz;
                    // Column centers from the polygon serve as BasePoints. The final flag is true
                    // when Joint.Flag is 1.
                    VALDANIAExt.GetColumnCenters(poly3D, sta, j == 0, out pSTxyz, out pEDxyz, item.Joint.Flag == 1);

                    // Connections with PartIndex 1 belong to the start end and all others to the
                    // end end. ConnectHaiRec indexes PolygonArray.
                    var startCos = poly3D.Connect.Remove0().Where(_ => _.PartIndex == 1).ToList().Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();
                    var endCos = poly3D.Connect.Remove0().Where(_ => _.PartIndex != 1).ToList().Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();
                    // 格納
                    XYZ sXyzp = sXyz; XYZ eXyzp = eXyz;
                    // When the two node positions are within 1 of each other, AdjustedPoint uses
                    // the polygon centers, so the member keeps a nonzero length.
                    if (GeometryFuncs.GeometryUtils.IsAlmostEqual(sXyzp, eXyzp, 1))
                    {
                        sXyzp = pSTxyz;
                        eXyzp = pEDxyz;
                    }
                    // Point is the node position, BasePoint is the polygon center, and
                    // AdjustedPoint is the node or the center as chosen above.
                    var hais = new List<MemberEnd>{ new MemberEnd(sXyz, xs1, ys1, zs1, startCos, pSTxyz, sXyzp),
                    new MemberEnd(eXyz, xe1, ye1, ze1, endCos, pEDxyz, eXyzp)};
                    // Shifts every point of both ends by the configured offset.
                    hais.ForEach(_ => _.ShiftByOrigin());

                    List<FoundationBuilder.ParamEntry> parametes = new List<FoundationBuilder.ParamEntry>();
                    // Parameter entries are built only in 差分変換 mode; otherwise the list stays
                    // empty.
                    if(AppState.CurrentTransType == EnumTransType.差分変換)
                    {
                        if (kind == EnumKind.RC)
                        {
                            (double U, double D, double R, double L, double M) tk = (item.Kbr.U, item.Kbr.D, item.Kbr.R, item.Kbr.L, item.Kbr.M);
                            // RC parameters use the item's Kbr values and AngleRC, with both
                            // trailing flags false.
                            parametes = FoundationBuilder.BuildRcParams(sta, hais[0], hais[1], item.AngleRC, tk, guid, false, false);
                        }
                        else
                        {
                            // Steel parameters use the joint flag and position, plus an angle
                            // pattern from the section and the item.
                            bool isAutoAngle = item.Joint.Flag == 1;
                            double angle = item.Joint.Pos;
                            double angleRC = JobLoader.GetAnglePattern(sta, item, false);
                            parametes = FoundationBuilder.BuildSteelParams(sta, hais[0], hais[1], angleRC, isAutoAngle, angle, guid, false, false);
                        }
                    }
                    // staID goes to TypeIndex and i to SectionIndex.
                    Members.Add(new FrameMember(guid, staID, i, poly3D, hais, fugo, EnumBuzai.柱, kind, IsModel, parametes));
                }
            }
            // Same flow for 間柱, with three differences: the column-center flag is false, the RC
            // parameters use fixed values of 40, and the steel parameters use angle 0 without auto
            // angle.
            foreach (var (item, i) in JobData.PPhai.Select((x, i) => (x, i)))
            {
                if (item == null)
                    continue;

                var guid = item.GUID;
                var sNode = CalcSub.GetPolyNode(item.BNodeID);
                var eNode = CalcSub.GetPolyNode(item.TNodeID);
                if (sNode.ID == 0 || eNode.ID == 0)
                    continue;
                if (!JobLoader.GetNodeCoords(sNode, out var xs1, out var ys1, out var zs1, out _, out _, out _) ||
                    !JobLoader.GetNodeCoords(eNode, out var xe1, out var ye1, out var ze1, out _, out _, out _))
                    continue;

                var fugo = item.Fugo.Trim();
                if (fugo == "")
                    continue;

                var staID = SetDataClass.SetPPPstaData(CalcSub.GetPolyNodeStaKai(item.BNodeID, item.TNodeID), fugo);
                if (staID == 0)
                    continue;
                var sta = JobData.PPPSTA[staID];
                if (zs1 < sta.Bkai)
                    zs1 = Math.Abs(zs1 - sta.Bkai) < Math.Abs(zs1 - sta.Tkai) ? sta.Bkai : sta.Tkai;
                if (ze1 < sta.Bkai)
                    ze1 = Math.Abs(ze1 - sta.Bkai) < Math.Abs(ze1 - sta.Tkai) ? sta.Bkai : sta.Tkai;
                // 絶対座標を取得
                var sXyz = VALDANIAExt.Pos(sNode);
                var eXyz = VALDANIAExt.Pos(eNode);
                // A different pair of LineIDs from the main columns.
                var polyTable = FindPolygonByGuid(guid, 2802);
                var polyMdlTable = FindPolygonByGuid(guid, 3702);
                var IsModel = polyTable != null && polyMdlTable != null;

                for (var j = 0; j <= 1; j++)
                {
                    var poly3D = j == 0 ? polyTable : polyMdlTable;
                    if (poly3D == null)
                        continue;
                    var kind = j == 0 ? EnumKind.RC : EnumKind.S;
                    //断面を設置用として取得する
                    XYZ pSTxyz, pEDxyz;
                    VALDANIAExt.GetColumnCenters(poly3D, sta, j == 0, out pSTxyz, out pEDxyz, false);

                    // Splits connections into start and end by PartIndex, as for the main columns.
                    var startCos = poly3D.Connect.Remove0().Where(_ => _.PartIndex == 1).Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();
                    var endCos = poly3D.Connect.Remove0().Where(_ => _.PartIndex != 1).Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();
                    // 格納
                    XYZ sXyzp = pSTxyz; XYZ eXyzp = pEDxyz;
                    // Reversed from the main columns: AdjustedPoint defaults to the polygon
                    // centers and falls back to the node positions when the centers coincide.
                    if (GeometryFuncs.GeometryUtils.IsAlmostEqual(sXyzp, eXyzp, 1))
                    {
                        sXyzp = sXyz;
                        eXyzp = eXyz;
                    }
                    var hais = new List<MemberEnd>{ new MemberEnd(sXyz, xs1, ys1, zs1, startCos, pSTxyz, sXyzp),
                    new MemberEnd(eXyz, xe1, ye1, ze1, endCos, pEDxyz, eXyzp)};
                    hais.ForEach(_ => _.ShiftByOrigin());

                    List<FoundationBuilder.ParamEntry> parametes = new List<FoundationBuilder.ParamEntry>();
                    if (AppState.CurrentTransType == EnumTransType.差分変換)
                    {
                        if (kind == EnumKind.RC)
                        {
                            (double U, double D, double R, double L, double M) tk = (40, 40, 40, 40, 40);
                            // The first trailing flag is true here, unlike for the main columns.
                            parametes = FoundationBuilder.BuildRcParams(sta, hais[0], hais[1], item.AngleRC, tk, guid, true, false);
                        }
                        else
                        {
                            bool isAutoAngle = false;
                            double angle = 0;
                            // The item is converted through SetCCChai before the angle pattern is
                            // computed.
                            double angleRC = JobLoader.GetAnglePattern(sta, SetDataClass.SetCCChai(item), false);
                            parametes = FoundationBuilder.BuildSteelParams(sta, hais[0], hais[1], angleRC, isAutoAngle, angle, guid, true, false);
                        }
                    }
                    Members.Add(new FrameMember(guid, staID, i, poly3D, hais, fugo, EnumBuzai.間柱, kind, IsModel, parametes));
                }
            }
            // Foundation columns have only one node and one RC polygon, so each source item yields
            // at most one record, with HasBothPolygons false.
            foreach (var (item, i) in JobData.FChai.Select((x, i) => (x, i)))
            {
                if (item == null)
                    continue;

                var guid = item.GUID;
                // Both ends read the same NodeID, so the start and end positions are equal.
                var sNode = CalcSub.GetPolyNode(item.NodeID);
                var eNode = CalcSub.GetPolyNode(item.NodeID);
                if (sNode.ID == 0 || eNode.ID == 0)
                    continue;
                if (!JobLoader.GetNodeCoords(sNode, out var xs1, out var ys1, out var zs1, out _, out _, out _) ||
                    !JobLoader.GetNodeCoords(eNode, out var xe1, out var ye1, out var ze1, out _, out _, out _))
                    continue;

                var fugo = item.Fugo.Trim();
                if (fugo == "")
                    continue;

                // The section is looked up by mark only.
                var staID = SetDataClass.SetFCCstaData(fugo);
                if (staID == 0)
                    continue;
                var sta = JobData.FCCSTA[staID];
                if (zs1 < sta.Bkai)
                    zs1 = Math.Abs(zs1 - sta.Bkai) < Math.Abs(zs1 - sta.Tkai) ? sta.Bkai : sta.Tkai;
                if (ze1 < sta.Bkai)
                    ze1 = Math.Abs(ze1 - sta.Bkai) < Math.Abs(ze1 - sta.Tkai) ? sta.Bkai : sta.Tkai;
                // 絶対座標を取得
                var sXyz = VALDANIAExt.Pos(sNode);
                var eXyz = VALDANIAExt.Pos(eNode);
                // Only one polygon LineID is read; without it the item is skipped.
                var poly3D = FindPolygonByGuid(guid, 2102);
                if (poly3D == null)
                    continue;
                var kind = EnumKind.RC;
                //断面を設置用として取得する
                XYZ pSTxyz, pEDxyz;
                VALDANIAExt.GetColumnCenters(poly3D, sta, true, out pSTxyz, out pEDxyz, false);

                var startCos = poly3D.Connect.Remove0().Where(_ => _.PartIndex == 1).Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();
                var endCos = poly3D.Connect.Remove0().Where(_ => _.PartIndex != 1).Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();
                // 格納
                XYZ sXyzp = sXyz; XYZ eXyzp = eXyz;
                // Because both ends come from the same node, this check passes and AdjustedPoint
                // takes the polygon centers.
                if (GeometryFuncs.GeometryUtils.IsAlmostEqual(sXyzp, eXyzp, 1))
                {
                    sXyzp = pSTxyz;
                    eXyzp = pEDxyz;
                }
                var hais = new List<MemberEnd>{ new MemberEnd(sXyz, xs1, ys1, zs1, startCos, pSTxyz, sXyzp),
                new MemberEnd(eXyz, xe1, ye1, ze1, endCos, pEDxyz, eXyzp)};
                hais.ForEach(_ => _.ShiftByOrigin());

                List<FoundationBuilder.ParamEntry> parametes = new List<FoundationBuilder.ParamEntry>();
                if (AppState.CurrentTransType == EnumTransType.差分変換)
                {
                    (double U, double D, double R, double L, double M) tk = (40, 40, 40, 40, 40);
                    // Uses item.Angle and fixed values of 40, with the second trailing flag true.
                    parametes = FoundationBuilder.BuildRcParams(sta, hais[0], hais[1], item.Angle, tk, guid, false, true);
                }
                Members.Add(new FrameMember(guid, staID, i, poly3D, hais, fugo, EnumBuzai.基礎柱, kind, false, parametes));
            }
        }

        /// <summary>
        /// Reads the girder array GGhai and the small-beam array KOBAhai. The kind text returned by
        /// the section lookup picks both the section table and the member type; an unrecognised
        /// kind skips the item.
        /// </summary>
        private static void CollectBeams()
        {
            foreach (var (key, i) in JobData.GGhai.Select((x, i) => (x, i)))
            {
                if (key == null) continue;

                var strGuid = key.GUID;
                var sNode = CalcSub.GetPolyNode(key.SNodeID);
                var eNode = CalcSub.GetPolyNode(key.ENodeID);
                if (sNode.ID == 0 || eNode.ID == 0) continue;
                if (!JobLoader.GetNodeCoords(sNode, out var idX1, out var idY1, out var idZ1, out _, out _, out _) ||
                    !JobLoader.GetNodeCoords(eNode, out var idX2, out var idY2, out var idZ2, out _, out _, out _)) continue;

                var keyFugo = key.Fugo.Trim();
                if (keyFugo == "") continue;

                // Returns the section index, 0 when none is found, and sets staKind, which the
                // branches below compare against fixed string-table texts.
                var Beam = JobLoader.SaveGggStaData(key, CalcSub.GetPolyNodeStaKai(key.SNodeID, key.ENodeID), keyFugo, out string staKind);

                if (Beam == 0) continue;
                GGGSTAxStructure bm = null;
                EnumBuzai enumBuzai = EnumBuzai.大梁;
                if (staKind == StringTable.ReadTextAt16322Length12())
                {
                    bm = JobData.FGGSTA[Beam];
                    enumBuzai = EnumBuzai.基礎大梁;
                }
                else if (staKind == StringTable.ReadTextAt646Length12())
                {
                    bm = JobData.GGGSTA[Beam];
                    enumBuzai = EnumBuzai.大梁;

                }
                else if (staKind == StringTable.ReadTextAt16068Length12())
                {
                    bm = JobData.CFGSTA[Beam];
                    enumBuzai = EnumBuzai.片持基礎大梁;

                }
                else if (staKind == StringTable.ReadTextAt15998Length12())
                {
                    bm = JobData.CGGSTA[Beam];
                    enumBuzai = EnumBuzai.片持大梁;

                }
                else
                    continue;
                // Same Z snapping as for columns, using the chosen section's Bkai and Tkai.
                if (idZ1 < bm.Bkai)
                    idZ1 = Math.Abs(idZ1 - bm.Bkai) < Math.Abs(idZ1 - bm.Tkai) ? bm.Bkai : bm.Tkai;
                if (idZ2 < bm.Bkai)
                    idZ2 = Math.Abs(idZ2 - bm.Bkai) < Math.Abs(idZ2 - bm.Tkai) ? bm.Bkai : bm.Tkai;

                var startXyz = VALDANIAExt.Pos(sNode);
                var endXyz = VALDANIAExt.Pos(eNode);
                // RC and S polygons under two LineIDs; each existing one becomes a record.
                var polyTable = FindPolygonByGuid(key.GUID, 2402);
                var polyMdlTable = FindPolygonByGuid(key.GUID, 3102);

                var IsModel = polyTable != null && polyMdlTable != null;
                for (int j = 0; j <= 1; j++)
                {
                    var poly3D = j == 0 ? polyTable : polyMdlTable;
                    if (poly3D == null) continue;

                    var kind = j == 0 ? EnumKind.RC : EnumKind.S;

                    var startCos = poly3D.Connect.Remove0().Where(_ => _.PartIndex == 1).ToList().Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();
                    var endCos = poly3D.Connect.Remove0().Where(_ => _.PartIndex != 1).ToList().Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();

                    XYZ sta, ed;
                    // BasePoints of both ends come from the polygon and the start and end pin
                    // flags. Here sta is a point, not a section.
                    JobLoader.GetPinPoints(poly3D, VALDANIAExt.GetStartPinFix(key), VALDANIAExt.GetEndPinFix(key), kind, out sta, out ed, false);

                    XYZ sXyzp = startXyz; XYZ eXyzp = endXyz;
                    // Coinciding node positions fall back to the pin points as AdjustedPoint.
                    if (GeometryFuncs.GeometryUtils.IsAlmostEqual(sXyzp, eXyzp, 1))
                    {
                        sXyzp = sta;
                        eXyzp = ed;
                    }

                    var hais = new List<MemberEnd> {
                        new MemberEnd(startXyz, idX1, idY1, idZ1, startCos, sta, sXyzp),
                        new MemberEnd(endXyz, idX2, idY2, idZ2, endCos, ed, eXyzp)
                    };
                    hais.ForEach(_ => _.ShiftByOrigin());
                    var parametes = new List<FoundationBuilder.ParamEntry>();
                    if (AppState.CurrentTransType == EnumTransType.差分変換)
                    {
                        // Foundation girders and cantilever foundation girders are flagged for the
                        // parameter builders.
                        var isBgir = enumBuzai == EnumBuzai.基礎大梁 || enumBuzai == EnumBuzai.片持基礎大梁;
                        // ft is passed to the RC parameter builder and ftS to the steel one.
                        FoundationBuilder.ResolveFamilyPair(bm, key, out EnumFamily ft, out EnumFamily ftS, out EnumOCI oci);
                        if (kind == EnumKind.RC)
                        {
                            (double U, double D, double R, double L) tk = (key.Kbr.U, key.Kbr.D, key.Kbr.R, key.Kbr.L);
                            // RC girder parameters use the item's Kbr values and its horizontal RC
                            // offsets at both ends.
                            parametes = FoundationBuilder.CollectRcBeamParams(hais[0], hais[1], enumBuzai, key.GUID, key.SUIHEIRC.S, key.SUIHEIRC.E, tk, bm, ft, oci, false, isBgir, 0, 0);
                        }
                        else
                        {
                            (int SF, double SL, int EF, double EL) zure = (key.Joint.SF, key.Joint.SL, key.Joint.EF, key.Joint.EL);
                            // Steel girder parameters also pass the joint offsets as zure.
                            parametes = FoundationBuilder.CollectBeamParameters(hais[0], hais[1], key.GUID, key.SUIHEIRC.S, key.SUIHEIRC.E, key.DeLengS, key.Sigu.S, key.Sigu.E, zure, bm, ftS, oci, false, isBgir, 0, 0);
                        }
                    }

                    Members.Add(new FrameMember(strGuid, Beam, i, poly3D, hais, keyFugo, enumBuzai, kind, IsModel, parametes));
                }
            }
            // Small beams pass null as AdjustedPoint, so they are always resolved later by
            // ResolveBeamAnalyticalPoints.
            foreach (var (item, i) in JobData.KOBAhai.Select((x, i) => (x, i)))
            {
                if (item == null) continue;
                var strGuid = item.GUID;
                var sNode = CalcSub.GetPolyNode(item.SNodeID);
                var eNode = CalcSub.GetPolyNode(item.ENodeID);
                if (sNode.ID == 0 || eNode.ID == 0) continue;
                if (!JobLoader.GetNodeCoords(sNode, out var idX1, out var idY1, out var idZ1, out _, out _, out _) ||
                    !JobLoader.GetNodeCoords(eNode, out var idX2, out var idY2, out var idZ2, out _, out _, out _)) continue;

                var keyFugo = item.Fugo.Trim();
                // Besides a blank mark, two fixed mark texts also skip the item.
                if (keyFugo == "" || keyFugo == StringTable.ReadTextAt15890Length8() || keyFugo == StringTable.ReadTextAt15866Length8()) continue;
                // The section is looked up by mark only.
                var Beam = JobLoader.SaveBbbStaData(keyFugo, out string staKind);
                if (Beam == 0) continue;
                GGGSTAxStructure bm = null;
                EnumBuzai enumBuzai = EnumBuzai.小梁;
                if (staKind == StringTable.ReadTextAt15826Length12())
                {
                    bm = JobData.FBBSTA[Beam];
                    enumBuzai = EnumBuzai.基礎小梁;

                }
                else if (staKind == StringTable.ReadTextAt15738Length12())
                {
                    bm = JobData.BBBSTA[Beam];
                    enumBuzai = EnumBuzai.小梁;

                }
                else if (staKind == StringTable.ReadTextAt2224Length12())
                {
                    bm = JobData.CFBSTA[Beam];
                    enumBuzai = EnumBuzai.片持基礎小梁;

                }
                else if (staKind == StringTable.ReadTextAt15660Length12())
                {
                    bm = JobData.CBBSTA[Beam];
                    enumBuzai = EnumBuzai.片持小梁;

                }
                else
                    continue;
                if (idZ1 < bm.Bkai)
                    idZ1 = Math.Abs(idZ1 - bm.Bkai) < Math.Abs(idZ1 - bm.Tkai) ? bm.Bkai : bm.Tkai;
                if (idZ2 < bm.Bkai)
                    idZ2 = Math.Abs(idZ2 - bm.Bkai) < Math.Abs(idZ2 - bm.Tkai) ? bm.Bkai : bm.Tkai;

                var startXyz = VALDANIAExt.Pos(sNode);
                var endXyz = VALDANIAExt.Pos(eNode);


                var polyTable = FindPolygonByGuid(item.GUID, 2502);
                var polyMdlTable = FindPolygonByGuid(item.GUID, 3202);
                var IsModel = polyTable != null && polyMdlTable != null;
                for (int j = 0; j <= 1; j++)
                {
                    var poly3D = j == 0 ? polyTable : polyMdlTable;
                    if (poly3D == null) continue;

                    var kind = j == 0 ? EnumKind.RC : EnumKind.S;
                    // Pin points for small beams come from the item's own start and end pin flags.
                    JobLoader.GetPinPoints(poly3D, VALDANIAExt.GetKobuStartPinFix(item), VALDANIAExt.GetKobuEndPinFix(item), kind, out XYZ startPos, out XYZ endPos, false);
                    List<Polygon3DArrayxStructure> startCos = poly3D.Connect.Remove0().Where(_ => _.PartIndex == 1).ToList().Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();
                    List<Polygon3DArrayxStructure> endCos = poly3D.Connect.Remove0().Where(_ => _.PartIndex != 1).ToList().Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();

                    var hais = new List<MemberEnd> {
                        new MemberEnd(startXyz, idX1, idY1, idZ1, startCos, startPos, null),
                        new MemberEnd(endXyz, idX2, idY2, idZ2, endCos, endPos, null)
                    };
                    hais.ForEach(_ => _.ShiftByOrigin());
                    var parametes = new List<FoundationBuilder.ParamEntry>();
                    // Parameters are built in 差分変換 mode or when IsAzs is set.
                    if (AppState.CurrentTransType == EnumTransType.差分変換 || AppState.IsAzs)
                    {
                        var isBgir = enumBuzai == EnumBuzai.基礎小梁 || enumBuzai == EnumBuzai.片持基礎小梁;
                        FoundationBuilder.ResolveFamilyPair(bm, null, out EnumFamily ft, out EnumFamily ftS, out EnumOCI oci);
                        if (kind == EnumKind.RC)
                        {
                            (double U, double D, double R, double L) tk = (40, 40, 40, 40);
                            // RC small beams use fixed values of 40, the item's angle and the
                            // section's CDD.
                            parametes = FoundationBuilder.CollectRcBeamParams(hais[0], hais[1], enumBuzai, item.GUID, 0, 0, tk, bm, ft, oci, true, isBgir, item.Angle, bm.CDD);
                        }
                        // A separate test from the RC one. kind is either RC or S, so exactly one
                        // builder runs.
                        if (kind == EnumKind.S)
                        {
                            (int SF, double SL, int EF, double EL) zure = (0, 0, 0, 0);

                            parametes = FoundationBuilder.CollectBeamParameters(hais[0], hais[1], item.GUID, 0, 0, 0, item.Sigu.S, item.Sigu.E, zure, bm, ftS, oci, true, isBgir, item.Angle, bm.CShape.BB);
                        }

                    }
                    Members.Add(new FrameMember(strGuid, Beam, i, poly3D, hais, keyFugo, enumBuzai, kind, IsModel, parametes));
                }
            }
        }

        /// <summary>
        /// Braces use one polygon and EnumKind.no. An item is skipped when a node, grid
        /// coordinates, mark, section or polygon is missing.
        /// </summary>
        private static void CollectBraces()
        {
            foreach (var (item, i) in JobData.BRAThai.Select((x, i) => (x, i)))
            {
                if (item == null) continue;
                var strGuid = item.GUID;
                var sNode = CalcSub.GetPolyNode(item.SNodeID);
                var eNode = CalcSub.GetPolyNode(item.ENodeID);
                if (sNode.ID == 0 || eNode.ID == 0) continue;
                if (!JobLoader.GetNodeCoords(sNode, out var idX1, out var idY1, out var idZ1, out _, out _, out _) ||
                    !JobLoader.GetNodeCoords(eNode, out var idX2, out var idY2, out var idZ2, out _, out _, out _)) continue;

                var keyFugo = item.Fugo.Trim();
                if (keyFugo == "") continue;
                var staID = SetDataClass.SetBRACstaData(keyFugo);
                if (staID == 0) continue;
                var sta = JobData.BRACSTA[staID];

                var startXyz = VALDANIAExt.Pos(sNode);
                var endXyz = VALDANIAExt.Pos(eNode);
                var poly3D = FindPolygonByGuid(item.GUID, 3302);
                if (poly3D == null) continue;

                // Brace centers from the polygon become the BasePoints.
                VALDANIAExt.GetBraceCenters(poly3D, sta, out XYZ startPos, out XYZ endPos);
                var startCos = poly3D.Connect.Remove0().Where(_ => _.PartIndex == 1).Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();
                var endCos = poly3D.Connect.Remove0().Where(_ => _.PartIndex != 1).Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();

                XYZ sXyzp = startXyz; XYZ eXyzp = endXyz;
                // Coinciding node positions switch AdjustedPoint to the brace centers.
                if (GeometryFuncs.GeometryUtils.IsAlmostEqual(eXyzp, sXyzp, 1))
                {
                    sXyzp = startPos;
                    eXyzp = endPos;
                }

                var hais = new List<MemberEnd> {
                    new MemberEnd(startXyz, idX1, idY1, idZ1, startCos, startPos, sXyzp),
                    new MemberEnd(endXyz, idX2, idY2, idZ2, endCos, endPos, eXyzp)
                };
                hais.ForEach(_ => _.ShiftByOrigin());
                var parametes = new List<FoundationBuilder.ParamEntry>();
                // Parameters are built in 差分変換 mode or when IsAzs is set, using whether the brace
                // is vertical.
                if (AppState.CurrentTransType == EnumTransType.差分変換 || AppState.IsAzs)
                {
                    parametes = FoundationBuilder.CollectBraceParameters(hais[0], hais[1], VALDANIAExt.IsVertical(item), sta, item.Angle, item.GUID);
                }
                Members.Add(new FrameMember(strGuid, staID, i, poly3D, hais, keyFugo, EnumBuzai.ブレース, EnumKind.no, false, parametes));
            }
        }

        /// <summary>
        /// Merges WWhai as 壁 and XWhai as 雑壁 into one list, then processes both the same way. Each
        /// kept wall has one end per node, and the AdjustedPoint of each end is left for
        /// ResolveWallAnalyticalPoints.
        /// </summary>
        private static void CollectWalls()
        {
            var walls = new List<(string Fugo, List<int> NodeIds, string Guid, int Index, EnumBuzai Buzai)>();
            foreach (var (item, i) in JobData.WWhai.Select((x, i) => (x, i)))
            {
                if (item == null) continue;
                // Null points are dropped, so node order follows the remaining points.
                var nodeIds = item.Point.Where(_ => _ != null).Select(_ => _.NodeID).ToList();
                walls.Add((item.WFugo, nodeIds, item.GUID, i, EnumBuzai.壁));
            }
            foreach (var (item, i) in JobData.XWhai.Select((x, i) => (x, i)))
            {
                if (item == null) continue;
                var nodeIds = item.Point.Where(_ => _ != null).Select(_ => _.NodeID).ToList();
                walls.Add((item.WFugo, nodeIds, item.GUID, i, EnumBuzai.雑壁));
            }
            foreach (var wall in walls)
            {
                var keyFugo = wall.Fugo.Trim();
                if (keyFugo == "") continue;
                // The kind text from the section lookup is not used.
                var staID = JobLoader.SaveWwwStaData(keyFugo, out _);
                if (staID == 0) continue;
                var poly3D = FindPolygonByGuid(wall.Guid, 2602);
                if (poly3D == null) continue;

                // The solid selected by SolidNum supplies the wall's outline vertices, which
                // become the BasePoints.
                var points = poly3D.Solids[poly3D.SolidNum].Points.Remove0().Select(_ => VALDANIAExt.ToXYZ(_)).ToList();
                var nodes = new List<(int X, int Y, int Z, XYZ Pos, List<Polygon3DArrayxStructure> Cos)>();
                var failed = false;
                for (int n = 0; n < wall.NodeIds.Count; n++)
                {
                    var node = CalcSub.GetPolyNode(wall.NodeIds[n]);
                    if (node.ID == 0)
                    {
                        failed = true;
                        break;
                    }
                    if (!JobLoader.GetNodeCoords(node, out var idX, out var idY, out var idZ, out _, out _, out _))
                    {
                        failed = true;
                        break;
                    }
                    // A Z index of -1 is treated as 1.
                    if (idZ == -1)
                        idZ = 1;
                    var pos = VALDANIAExt.Pos(node);
                    // Connections for vertex n carry PartIndex n + 1.
                    var cos = poly3D.Connect.Remove0().Where(_ => _.PartIndex == n + 1).Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();
                    nodes.Add((idX, idY, idZ, pos, cos));
                }
                // The wall is skipped unless every node resolved and the vertex and node counts
                // match, so node n pairs with vertex n.
                if (failed || points.Count != nodes.Count) continue;

                var hais = new List<MemberEnd>();
                for (int n = 0; n < points.Count; n++)
                    hais.Add(new MemberEnd(nodes[n].Pos, nodes[n].X, nodes[n].Y, nodes[n].Z, nodes[n].Cos, points[n], null));
                hais.ForEach(_ => _.ShiftByOrigin());
                var parametes = new List<FoundationBuilder.ParamEntry>();
                if (AppState.CurrentTransType == EnumTransType.差分変換)
                {
                    // Any exception while building parameters leaves the list empty, and the wall
                    // is still added.
                    try
                    {
                        // wall.Index is the position in the wall's own source array, so the member
                        // type picks which array to read the openings from.
                        var openings = wall.Buzai == EnumBuzai.壁
                            ? JobData.WWhai[wall.Index].Open.Remove0().Select(_ => _.GUID).ToList()
                            : JobData.XWhai[wall.Index].Open.Remove0().Select(_ => _.GUID).ToList();
                        parametes = FoundationBuilder.CollectWallParams(hais, keyFugo, openings, wall.Guid);
                    }
                    catch
                    {
                    }
                }
                Members.Add(new FrameMember(wall.Guid, staID, wall.Index, poly3D, hais, keyFugo, wall.Buzai, EnumKind.no, false, parametes));
            }
        }

        /// <summary>
        /// Each kept slab has one end per node. AdjustedPoint is the node position when all nodes
        /// are distinct, otherwise the polygon vertex; ResolveSlabAnalyticalPoints may replace it
        /// later.
        /// </summary>
        private static void CollectSlabs()
        {
            foreach (var (item, i) in JobData.SLABhai.Select((x, i) => (x, i)))
            {
                if (item == null) continue;
                var keyFugo = item.Fugo.Trim();
                if (keyFugo == "") continue;
                var staID = SetDataClass.SetSLABstaData(keyFugo);
                if (staID == 0) continue;
                var sta = JobData.SSSSTA[staID];
                var poly3D = FindPolygonByGuid(item.GUID, 2702);
                if (poly3D == null) continue;

                var points = poly3D.Solids[poly3D.SolidNum].Points.Remove0().Select(_ => VALDANIAExt.ToXYZ(_)).ToList();
                var nodes = new List<(int X, int Y, int Z, XYZ Pos, List<Polygon3DArrayxStructure> Cos)>();
                var failed = false;
                // Starts at index 1, so Point[0] is not read, and the connections for node n carry
                // PartIndex n.
                for (int n = 1; n < item.Point.Count(); n++)
                {
                    var node = CalcSub.GetPolyNode(item.Point[n].NodeID);
                    if (node.ID == 0)
                    {
                        failed = true;
                        break;
                    }
                    if (!JobLoader.GetNodeCoords(node, out var idX, out var idY, out var idZ, out _, out _, out _))
                    {
                        failed = true;
                        break;
                    }
                    if (idZ == -1)
                        idZ = 1;
                    var pos = VALDANIAExt.Pos(node);
                    var cos = poly3D.Connect.Remove0().Where(_ => _.PartIndex == n).Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();
                    nodes.Add((idX, idY, idZ, pos, cos));
                }
                if (failed) continue;

                // 節点が重なっていないか
                var distinct = true;
                // Pairwise check for node positions within 1 of each other; it stops at the first
                // match.
                for (int a = 0; a < nodes.Count && distinct; a++)
                {
                    for (int b = a + 1; b < nodes.Count; b++)
                    {
                        if (GeometryFuncs.GeometryUtils.IsAlmostEqual(nodes[a].Pos, nodes[b].Pos, 1))
                        {
                            distinct = false;
                            break;
                        }
                    }
                }
                // The slab is skipped when the vertex and node counts differ.
                if (points.Count != nodes.Count) continue;

                var hais = new List<MemberEnd>();
                for (int n = 0; n < points.Count; n++)
                {
                    // Example: with nodes at (0,0), (6000,0) and (6000,6000), all distinct, the
                    // node positions are used. If two coincide, the polygon vertices are used
                    // instead.
                    var adjusted = distinct ? nodes[n].Pos : points[n];
                    hais.Add(new MemberEnd(nodes[n].Pos, nodes[n].X, nodes[n].Y, nodes[n].Z, nodes[n].Cos, points[n], adjusted));
                }
                hais.ForEach(_ => _.ShiftByOrigin());
                var parametes = new List<FoundationBuilder.ParamEntry>();
                if (AppState.CurrentTransType == EnumTransType.差分変換 || AppState.IsAzs)
                {
                    try
                    {
                        // A failed parameter build leaves the list empty, and the slab is still
                        // added.
                        parametes = FoundationBuilder.BuildFloorParams(hais, keyFugo, item.GUID, sta);
                    }
                    catch
                    {
                    }
                }
                Members.Add(new FrameMember(item.GUID, staID, i, poly3D, hais, keyFugo, EnumBuzai.床, EnumKind.no, false, parametes));
            }
        }

        /// <summary>
        /// Each footing gets a single end whose BasePoint and AdjustedPoint are both the foundation
        /// center, so IsAnalyFlg is already true.
        /// </summary>
        private static void CollectFootings()
        {
            foreach (var (item, i) in JobData.FFhai.Select((x, i) => (x, i)))
            {
                if (item == null) continue;
                var strGuid = item.GUID;
                var node = CalcSub.GetPolyNode(item.NodeID);
                if (node.ID == 0) continue;
                if (!JobLoader.GetNodeCoords(node, out var idX, out var idY, out var idZ, out _, out _, out _)) continue;

                var keyFugo = item.Fugo.Trim();
                if (keyFugo == "") continue;
                var staID = SetDataClass.SetFFFstaData(keyFugo);
                if (staID == 0) continue;
                var poly3D = FindPolygonByGuid(item.GUID, 2002);
                if (poly3D == null) continue;
                // Every connection is attached to the single end, whatever its PartIndex.
                var cos = poly3D.Connect.Remove0().Select(_ => JobData.PolygonArray[_.ConnectHaiRec]).ToList();
                var sta = JobData.FFFSTA[staID];
                var center = VALDANIAExt.GetFoundationCenter(poly3D, sta);
                var hais = new List<MemberEnd> { new MemberEnd(VALDANIAExt.Pos(node), idX, idY, idZ, cos, center, center) };
                hais.ForEach(_ => _.ShiftByOrigin());
                var parametes = new List<FoundationBuilder.ParamEntry>();
                if (AppState.CurrentTransType == EnumTransType.差分変換)
                {
                    try
                    {
                        parametes = FoundationBuilder.CollectFoundationParams(hais[0], staID, keyFugo, strGuid, poly3D);
                    }
                    catch
                    {
                    }
                }
                Members.Add(new FrameMember(strGuid, staID, i, poly3D, hais, keyFugo, EnumBuzai.基礎, EnumKind.no, false, parametes));
            }
        }

        private static void CollectFoundationBeams()
        {
        }

        // 大梁・小梁の解析用座標を求める
        private static void ResolveBeamAnalyticalPoints()
        {
            // Phase one picks a target polygon for each end of every unresolved girder or beam.
            // Among the connected girders and beams it picks the one with the smallest absolute
            // dot product with this member's direction, meaning the most perpendicular. Example:
            // dots 0.98 and 0.05 pick the second. A connected polygon with no matching member
            // counts as a zero vector, giving a dot of 0. If no beam is connected, the first
            // connected column is used instead.
            foreach (var member in Members.Where(_ => _.IsGirderOrBeam && !_.IsAnalyFlg))
            {
                var dir = member.SenHaitiDir;
                for (int i = 0; i < 2; i++)
                {
                    var beams = member.Ends[i].Polygons.Where(_ => VALDANIAExt.enumBuzai(_) == EnumBuzaiSB.大梁 || VALDANIAExt.enumBuzai(_) == EnumBuzaiSB.小梁).ToList();
                    if (beams.Any())
                    {
                        // 自分長辺に一番近い部材を選ぶ
                        var dots = new List<double>();
                        foreach (var poly in beams)
                        {
                            var otherDir = Members.Find(_ => _.Guid == poly.GUID)?.SenHaitiDir ?? new XYZ();
                            dots.Add(Math.Abs(dir.DotProduct(otherDir)));
                        }
                        var min = dots.Min();
                        // Ties go to the first polygon with the minimum dot product.
                        member.Ends[i].SelectedPolygon = beams[dots.FindIndex(_ => _ == min)];
                    }
                    else
                    {
                        var columns = member.Ends[i].Polygons.Where(_ => VALDANIAExt.enumBuzai(_) == EnumBuzaiSB.柱).ToList();
                        if (columns.Any())
                            member.Ends[i].SelectedPolygon = columns[0];
                    }
                }
            }

            // Repeats passes until one resolves nothing new. A beam is placed only when both
            // targets are members that are already resolved, so each newly resolved beam can serve
            // as a target in a later pass.
            bool done;
            do
            {
                done = true;
                foreach (var member in Members.Where(_ => _.IsGirderOrBeam && !_.IsAnalyFlg))
                {
                    if (member.Ends[0].SelectedPolygon == null || member.Ends[1].SelectedPolygon == null)
                        continue;
                    var startMember = Members.Find(_ => _.Guid == member.Ends[0].SelectedPolygon.GUID);
                    var endMember = Members.Find(_ => _.Guid == member.Ends[1].SelectedPolygon.GUID);
                    if (startMember == null || endMember == null || !startMember.IsAnalyFlg || !endMember.IsAnalyFlg)
                        continue;
                    // Each end becomes the intersection of this member's base-point line with its
                    // target's line.
                    member.Ends[0].AdjustedPoint = GetIntersectPoint(member, startMember);
                    member.Ends[1].AdjustedPoint = GetIntersectPoint(member, endMember);
                    // If both ends land within 1 of each other, they are reset to null and the
                    // member stays unresolved. Otherwise the pass counts as progress.
                    if (GeometryFuncs.GeometryUtils.IsAlmostEqual(member.Ends[0].AdjustedPoint, member.Ends[1].AdjustedPoint, 1))
                    {
                        member.Ends[0].AdjustedPoint = null;
                        member.Ends[1].AdjustedPoint = null;
                    }
                    else
                        done = false;
                }
            } while (!done);

            // Beams still unresolved after the loop fall back to their BasePoints.
            foreach (var member in Members.Where(_ => _.IsGirderOrBeam && !_.IsAnalyFlg))
            {
                member.Ends[0].AdjustedPoint = member.Ends[0].BasePoint;
                member.Ends[1].AdjustedPoint = member.Ends[1].BasePoint;
            }
            // In 差分変換 or IsAzs mode, every girder and beam records its two adjusted points as an
            // XY coordinate entry.
            if (AppState.CurrentTransType == EnumTransType.差分変換 || AppState.IsAzs)
            {
                foreach (var member in Members.Where(_ => _.IsGirderOrBeam))
                {
                    FoundationBuilder.AddEntry(member.Constraints, StringTable.Η(), new List<XYZ> { member.Ends[0].AdjustedPoint, member.Ends[1].AdjustedPoint }, EnumParamType.部材のXY座標, member.Kind, false, false, false);
                }
            }
        }

        private static void ResolveDrawingPoints()
        {
        }

        // 壁の解析用座標を求める
        private static void ResolveWallAnalyticalPoints()
        {
            // Plain walls keep their node positions as adjusted points only when the positions are
            // pairwise distinct and TryGetPlaneFromOutline finds a plane. Otherwise they use
            // copies of the polygon vertices.
            foreach (var member in Members.Where(_ => _.MemberType == EnumBuzai.壁))
            {
                var distinct = true;
                for (int i = 0; i < member.Ends.Count && distinct; i++)
                {
                    for (int j = i + 1; j < member.Ends.Count; j++)
                    {
                        if (GeometryFuncs.GeometryUtils.IsAlmostEqual(member.Ends[i].Point, member.Ends[j].Point, 1))
                        {
                            distinct = false;
                            break;
                        }
                    }
                }
                if (distinct)
                {
                    if (!RevitModelHelper.TryGetPlaneFromOutline(member.Ends.Select(_ => _.Point).ToList(), out XYZ _, out int _))
                        member.Ends.ForEach(_ => _.AdjustedPoint = GeometryFuncs.GeometryUtils.CopyPoint(_.BasePoint));
                    else
                        member.Ends.ForEach(_ => _.AdjustedPoint = GeometryFuncs.GeometryUtils.CopyPoint(_.Point));
                }
                else
                    member.Ends.ForEach(_ => _.AdjustedPoint = GeometryFuncs.GeometryUtils.CopyPoint(_.BasePoint));
            }
            // 雑壁 always uses copies of the polygon vertices.
            foreach (var member in Members.Where(_ => _.MemberType == EnumBuzai.雑壁))
            {
                member.Ends.ForEach(_ => _.AdjustedPoint = GeometryFuncs.GeometryUtils.CopyPoint(_.BasePoint));
            }
            // Records the adjusted outline of both wall types as an XY coordinate entry.
            if (AppState.CurrentTransType == EnumTransType.差分変換 || AppState.IsAzs)
            {
                foreach (var member in Members.Where(_ => _.MemberType == EnumBuzai.壁 || _.MemberType == EnumBuzai.雑壁))
                {
                    FoundationBuilder.AddEntry(member.Constraints, StringTable.Η(), member.Ends.Select(_ => _.AdjustedPoint).ToList(), EnumParamType.部材のXY座標, member.Kind, false, false, false);
                }
            }
        }

        // 床の解析用座標を求める
        private static void ResolveSlabAnalyticalPoints()
        {
            // Each corner picks the first connected girder or beam. If any corner has none, every
            // corner falls back to its BasePoint.
            foreach (var member in Members.Where(_ => _.IsSlab))
            {
                foreach (var end in member.Ends)
                {
                    var beams = end.Polygons.Where(_ => VALDANIAExt.enumBuzai(_) == EnumBuzaiSB.大梁 || VALDANIAExt.enumBuzai(_) == EnumBuzaiSB.小梁).ToList();
                    if (beams.Any())
                        end.SelectedPolygon = beams[0];
                }
                if (member.Ends.Any(_ => _.SelectedPolygon == null))
                {
                    foreach (var end in member.Ends)
                        end.AdjustedPoint = end.BasePoint;
                }
                else
                {
                    // Corner l is placed where the beam of corner l meets the beam of the previous
                    // corner; corner 0 pairs with the last corner. With four corners, corner 0
                    // uses the beams of corners 0 and 3.
                    for (int l = 0; l < member.Ends.Count; l++)
                    {
                        var poly1 = member.Ends[l].SelectedPolygon;
                        var poly2 = member.Ends[l == 0 ? member.Ends.Count - 1 : l - 1].SelectedPolygon;
                        var beam1 = Members.Find(_ => _.Guid == poly1.GUID);
                        var beam2 = Members.Find(_ => _.Guid == poly2.GUID);
                        // If either beam polygon has no member, all corners revert to their
                        // BasePoints and the loop stops.
                        if (beam1 == null || beam2 == null)
                        {
                            foreach (var end in member.Ends)
                                end.AdjustedPoint = end.BasePoint;
                            break;
                        }
                        GeometryUtils.IntersectSegments(beam1.Ends[0].AdjustedPoint, beam1.Ends[1].AdjustedPoint, beam2.Ends[0].AdjustedPoint, beam2.Ends[1].AdjustedPoint, out _, out _, out _, out double len, true, false);
                        // The point lies on beam2's adjusted line, len units from its start.
                        member.Ends[l].AdjustedPoint = beam2.Ends[0].AdjustedPoint + len * (beam2.Ends[1].AdjustedPoint - beam2.Ends[0].AdjustedPoint).Normalize();
                        // Two consecutive corners within 1 of each other revert the whole slab to
                        // its BasePoints.
                        if (l > 0 && GeometryFuncs.GeometryUtils.IsAlmostEqual(member.Ends[l - 1].AdjustedPoint, member.Ends[l].AdjustedPoint, 1))
                        {
                            foreach (var end in member.Ends)
                                end.AdjustedPoint = end.BasePoint;
                            break;
                        }
                    }
                    // If the resulting corners do not form a plane, the slab reverts to its
                    // BasePoints.
                    if (!RevitModelHelper.TryGetPlaneFromOutline(member.Ends.Select(_ => _.AdjustedPoint).ToList(), out XYZ _, out int _))
                    {
                        foreach (var end in member.Ends)
                            end.AdjustedPoint = end.BasePoint;
                    }
                }
                // The final corner points are recorded as an XY coordinate entry.
                if (AppState.CurrentTransType == EnumTransType.差分変換 || AppState.IsAzs)
                {
                    FoundationBuilder.AddEntry(member.Constraints, StringTable.Η(), member.Ends.Select(_ => _.AdjustedPoint).ToList(), EnumParamType.部材のXY座標, member.Kind, false, false, false);
                }
            }
        }

        /// <summary>
        /// Intersects the member's base-point line with the target's line and returns the point on
        /// the target's line at distance len from the target's start. 間柱 targets use their
        /// BasePoints; all other targets use their AdjustedPoints. Example: a target from (0,0,0)
        /// to (0,6000,0) with len 2500 gives (0,2500,0).
        /// </summary>
        internal static XYZ GetIntersectPoint(FrameMember member, FrameMember target)
        {
            if (target.MemberType == EnumBuzai.間柱)
            {
                GeometryUtils.IntersectSegments(member.Ends[0].BasePoint, member.Ends[1].BasePoint, target.Ends[0].BasePoint, target.Ends[1].BasePoint, out _, out _, out _, out double len, true, false);
                return target.Ends[0].BasePoint + len * (target.Ends[1].BasePoint - target.Ends[0].BasePoint).Normalize();
            }
            GeometryUtils.IntersectSegments(member.Ends[0].BasePoint, member.Ends[1].BasePoint, target.Ends[0].AdjustedPoint, target.Ends[1].AdjustedPoint, out _, out _, out _, out double len2, true, false);
            return target.Ends[0].AdjustedPoint + len2 * (target.Ends[1].AdjustedPoint - target.Ends[0].AdjustedPoint).Normalize();
        }

        /// <summary>
        /// Returns the first polygon with both the GUID and the LineID, or the default value when
        /// none matches. Callers treat null as not found.
        /// </summary>
        internal static Polygon3DArrayxStructure FindPolygonByGuid(string guid, int lineID)
        {
            return JobData.PolygonArray.Remove0().ToList().Find(_ => _.GUID == guid && _.LineID == lineID);
        }

        /// <summary>
        /// Filters by type, then groups by Guid in order of first appearance, so each array holds
        /// the RC and S records of one source item. Example: G1-RC, G2, G1-S gives [[G1-RC, G1-S],
        /// [G2]]. Any other type returns an empty list.
        /// </summary>
        internal static List<FrameMember[]> GroupByBuzaiType(EnumBuzaiType buzaiType)
        {
            var groups = new List<FrameMember[]>();
            List<FrameMember> members;
            switch (buzaiType)
            {
                case EnumBuzaiType.小梁:
                    members = Members.Where(_ => _.IsBeam).ToList();
                    break;
                case EnumBuzaiType.梁:
                    members = Members.Where(_ => _.IsGirder).ToList();
                    break;
                case EnumBuzaiType.柱:
                    members = Members.Where(_ => _.IsColumn).ToList();
                    break;
                default:
                    members = new List<FrameMember>();
                    break;
            }
            foreach (var guid in members.Select(_ => _.Guid).Distinct().ToList())
                groups.Add(members.Where(_ => _.Guid == guid).ToArray());
            return groups;
        }

        /// <summary>
        /// Same grouping by Guid, but it selects members whose type exactly matches enumBuzai.
        /// </summary>
        internal static List<FrameMember[]> GroupByBuzai(EnumBuzai enumBuzai)
        {
            var groups = new List<FrameMember[]>();
            var members = Members.Where(_ => _.MemberType == enumBuzai).ToList();
            foreach (var guid in members.Select(_ => _.Guid).Distinct().ToList())
                groups.Add(members.Where(_ => _.Guid == guid).ToArray());
            return groups;
        }
    }
}
