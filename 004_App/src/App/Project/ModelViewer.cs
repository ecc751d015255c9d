/*
 * Draws a structural model of point, line and face members into WinForms picture boxes as an
 * orthographic projection, and handles the mouse and tree-view interaction around it.
 * ComputeViewMatrices turns a heading and elevation held in ViewState into a
 * rotation-plus-translation matrix about the centre of the selected members. AdjustViewBounds then
 * fits a ViewBounds window, which ToModelX and ToModelY use to map view space to pixels.
 * RenderModelTo runs that pipeline and stores the matrix, so clicks are hit-tested against the
 * same projection. Zoom, pan and rotate handlers edit the bounds or angles and clear NeedsRedraw;
 * resets and tree clicks set it, which forces a refit.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using App.Conversion;
using DiffCommon;

namespace App.Project
{
    /// <summary>
    /// Every member is static. The ViewState, ViewBounds and MouseState instances passed into the
    /// handlers carry each view's own state. The static lists near the end hold the member sets
    /// that RefreshMemberColors and ResetMemberHighlights act on.
    /// </summary>
    internal class ModelViewer
    {
        /// <summary>
        /// This is read from the string table once, when the type is first initialised.
        /// </summary>
        internal static string ReportTitle = StringTable.Fragment806Len10();

        internal static EnumDrawType DefaultDrawType = EnumDrawType.Revit;

        // 区切り文字
        internal const string DashPatternShort = "- - - - - ";
        internal const string DashPatternLong = " - - - - -";

        // ツリービュー見出し
        internal const string FrameXLabel = "Xフレーム";
        internal const string FrameYLabel = "Yフレーム";
        internal const string FloorLabel = "層";
        internal const string WholeModelLabel = "モデル全体";

        // 図形ビュー用テキスト
        internal static string PlanLabel = StringTable.ReadText792Len12();
        internal static string ElevationLabel = StringTable.ReadText2748Len16();
        internal static string FrontLabel = StringTable.ReadText792Len24();

        // ツリービュー用テキスト
        internal static string SideLabel = StringTable.ReadText792Len24();
        internal static string TopLabel = StringTable.ReadText2802Len58();
        internal static string RotateLabel = StringTable.ReadText17186Len16();
        internal static string ResetLabel = StringTable.ReadText17022Len24();

        // 描画の線色
        internal static readonly Color BlueHighlight = Color.CornflowerBlue;
        internal static readonly Color GrayBorder = Color.FromArgb(128, 128, 128); // グレー
        internal static readonly Color RedHighlight = Color.Red;
        internal static readonly Color BlackLine = Color.Black;//黒    
        /// <summary>
        /// FromWin32 reads the integer as a Win32 COLORREF, so its low byte is red and its third
        /// byte is blue, the reverse of ARGB digit order.
        /// </summary>
        internal static readonly Color CustomColor = ColorTranslator.FromWin32(0x2FAADF);
        internal static readonly Color GrayFill = Color.Gray;// プルダウン値未選択
        internal static readonly Color RedAlert = Color.Red;// プルダウン値不一致
        internal static readonly Color BurlyWoodFill = Color.BurlyWood;// 反対側選択
        internal static readonly Color WhiteBackground = Color.White;// 背景:白
        internal static readonly Color BlackText = Color.Black;// 線：黒

        /// <summary>
        /// GraphicsUnit.Pixel makes the size 12 device pixels rather than points. DrawLabel draws
        /// with this font and LabelBrush.
        /// </summary>
        internal static readonly Font LabelFont = new Font(StringTable.Fragment19856Len24(), 12, GraphicsUnit.Pixel);
        internal static readonly SolidBrush LabelBrush = new SolidBrush(Color.Black);

        // 図形ビュー用ペン
        internal static readonly Pen FramePen = new Pen(Color.Black);

        // - - - - - ＦＲＷ情報用カラー - - - - -
        internal static readonly Color GreenColor = Color.Green;
        internal static readonly Color YellowColor = Color.Yellow;
        internal static readonly Color BrownColor = Color.Brown;

        // - - - - - アイコン - - - - -
        internal static Icon PrgIcon => DalraVik.ClsMain.AppIcon;

        #region 図形処理
        /// <summary>
        /// 点Aから、点Bから点Pへ向かう方向に長さzだけ離れた位置の座標を返します。
        /// </summary>
        /// <param name="xA">始点x</param>
        /// <param name="yA">始点y</param>
        /// <param name="xB">終点x</param>
        /// <param name="yB">終点y</param>
        /// <param name="xP">点Pのx</param>
        /// <param name="yP">点Pのy</param>
        /// <param name="z">方向に沿った長さ</param>
        /// <param name="xH">点Hのx</param>
        /// <param name="yH">点Hのy</param>
        internal static void OffsetPoint(double xA, double yA, double xB, double yB, double xP, double yP, double z, ref double xH, ref double yH)
        {
            // ｘ軸方向長さ
            double dx = xP - xB;

            // ｙ軸方向長さ
            double dy = yP - yB;

            // ＡＢ長さ
            double length;

            // 単位ベクトルｘ, ｙ
            double unitY, unitX;
            // The direction is taken from B toward P, but the result is offset from A, so A and B
            // need not coincide; ComputeViewMatrices passes A = B = origin. Zero components are
            // handled separately, so axis-aligned directions need no square root or division.
            if (dx == 0) // ｘ軸方向長さ：０
            {
                // If B and P coincide, dx and dy are both zero, so control lands here with dy not
                // positive and the direction defaults to (0, -1).
                if (dy > 0)
                {
                    unitX = 0;
                    unitY = 1;
                }
                else //図形は上から下に書いているものとして、-1とする。
                {
                    unitX = 0;
                    unitY = -1;
                }
            }
            else if (dy == 0) // ｙ軸方向長さ：０
            {
                // This branch is reached only with dx nonzero, so the unit vector is exactly ±1
                // along x.
                if (dx > 0)
                {
                    unitX = 1;
                    unitY = 0;
                }
                else//図形は左から右に書いているものとして、-1とする。
                {
                    unitX = -1;
                    unitY = 0;
                }
            }
            else // 正常時
            {
                // ＡＢ間距離を求める
                length = System.Math.Sqrt(dx * dx + dy * dy);
                // Example: B = (0, 0) and P = (3, 4) give length 5 and unit vector (0.6, 0.8).
                unitX = dx / length;
                unitY = dy / length;
            }

            // Continuing the example with A = (1, 1) and z = 10 gives H = (7, 9). A negative z
            // moves H the opposite way, and ComputeViewMatrices relies on that.
            xH = xA + (z * unitX);
            yH = yA + (z * unitY);
        }

        /// <summary>
        /// 3軸回転に対する逆回転の座標変換行列作成(透視変換用)
        /// </summary>
        /// <param name="qmat">入力座標変換行列(回転)</param>
        internal static double[,] InvertTransform(double[,] qmat)
        {
            // The arrays are 5×5, but only indices 1 to 4 are used, matching BuildViewMatrix. Row
            // and column 0 and row 4 stay zero.
            double[,] result = new double[5, 5];

            // X軸ベクトル
            result[1, 1] = qmat[1, 1];
            // The inverse of a pure rotation is its transpose, so each row here is a column of
            // qmat.
            result[1, 2] = qmat[2, 1];
            result[1, 3] = qmat[3, 1];

            // Y軸ベクトル
            result[2, 1] = qmat[1, 2];
            result[2, 2] = qmat[2, 2];
            result[2, 3] = qmat[3, 2];

            // Z軸ベクトル
            result[3, 1] = qmat[1, 3];
            result[3, 2] = qmat[2, 3];
            result[3, 3] = qmat[3, 3];

            // 移動ベクトル
            result[1, 4] = -(qmat[1, 4] * result[1, 1] + qmat[2, 4] * result[1, 2] + qmat[3, 4] * result[1, 3]);
            // With rotation R and translation t, x = R p + t inverts to p = Rᵀ x − Rᵀ t, and these
            // rows hold −Rᵀ t. This holds only when the 3×3 block of qmat is orthonormal, as
            // BuildViewMatrix makes it.
            result[2, 4] = -(qmat[1, 4] * result[2, 1] + qmat[2, 4] * result[2, 2] + qmat[3, 4] * result[2, 3]);
            result[3, 4] = -(qmat[1, 4] * result[3, 1] + qmat[2, 4] * result[3, 2] + qmat[3, 4] * result[3, 3]);

            // DrawAxisArrows uses this result to map a screen-corner position back into model
            // coordinates.
            return result;
        }
        /// <summary>
        /// 表示座標変換行列(回転＋移動)の作成
        /// </summary>
        /// <param name="qx">Ｘ軸＋東方向ベクトル：ｘ方向</param>
        /// <param name="qy">Ｘ軸＋東方向ベクトル：ｙ方向</param>
        /// <param name="qz">Ｘ軸＋東方向ベクトル：ｚ方向</param>
        /// <param name="rx">Ｙ軸＋北方向ベクトル：ｘ方向</param>
        /// <param name="ry">Ｙ軸＋北方向ベクトル：ｙ方向</param>
        /// <param name="rz">Ｙ軸＋北方向ベクトル：ｚ方向</param>
        /// <param name="cx">全ての座標系の原点：ｘ座標</param>
        /// <param name="cy">全ての座標系の原点：ｙ座標</param>
        /// <param name="cz">全ての座標系の原点：ｚ座標</param>
        internal static double[,] BuildViewMatrix(double qx, double qy, double qz, double rx, double ry, double rz, double cx, double cy, double cz)
        {
            // 回転行列を作成 (座標変換行列)
            var t = new double[5, 5];

            // Row 3, the view Z axis, is q × r and is perpendicular to both inputs. q and r must
            // not be parallel; otherwise this row and every later row become zero, and the
            // normalisation below divides by zero.
            t[3, 1] = (qy * rz) - (qz * ry);//Ｚ
            t[3, 2] = (qz * rx) - (qx * rz);
            t[3, 3] = (qx * ry) - (qy * rx);
            // Row 2 is Z × q. It lies in the plane of q and r and is perpendicular to q, so it is
            // r made orthogonal to q.
            t[2, 1] = (t[3, 2] * qz) - (t[3, 3] * qy);//Ｙ
            t[2, 2] = (t[3, 3] * qx) - (t[3, 1] * qz);
            t[2, 3] = (t[3, 1] * qy) - (t[3, 2] * qx);
            // Row 1 is Y × Z, which equals q·|Z|² because q is perpendicular to Z. The view X axis
            // therefore keeps the direction of q.
            t[1, 1] = (t[2, 2] * t[3, 3]) - (t[2, 3] * t[3, 2]);//Ｘ
            t[1, 2] = (t[2, 3] * t[3, 1]) - (t[2, 1] * t[3, 3]);
            t[1, 3] = (t[2, 1] * t[3, 2]) - (t[2, 2] * t[3, 1]);

            // 単位ベクトル化
            for (var row = 1; row <= 3; row++)
            {
                // Each row is scaled to unit length so the 3×3 block is a rotation.
                // InvertTransform needs that, because it inverts by transposing.
                var norm = Math.Sqrt(t[row, 1] * t[row, 1] + t[row, 2] * t[row, 2] + t[row, 3] * t[row, 3]);
                t[row, 1] = t[row, 1] / norm;
                t[row, 2] = t[row, 2] / norm;
                t[row, 3] = t[row, 3] / norm;
            }

            // [回転行列]×[原点ベクトル]を付加
            t[1, 4] = -(cx * t[1, 1] + cy * t[1, 2] + cz * t[1, 3]);//Ｘ
            // The translation is −R·c, so the centre (cx, cy, cz) maps to the view origin.
            // ComputeViewMatrices passes the centre of the selected members here.
            t[2, 4] = -(cx * t[2, 1] + cy * t[2, 2] + cz * t[2, 3]);//Ｙ
            t[3, 4] = -(cx * t[3, 1] + cy * t[3, 2] + cz * t[3, 3]);//Ｚ

            return t;
        }

        /// <summary>
        /// XYZ座標変換(回転＋移動)
        /// </summary>
        /// <param name="point">入力座標データ</param>
        /// <param name="tmat">座標変換行列(回転＋移動)</param>
        internal static Vector3D TransformPoint(Vector3D point, double[,] tmat) => new Vector3D(
                        point.x * tmat[1, 1] + point.y * tmat[1, 2] + point.z * tmat[1, 3] + tmat[1, 4],
                        point.x * tmat[2, 1] + point.y * tmat[2, 2] + point.z * tmat[2, 3] + tmat[2, 4],
                        point.x * tmat[3, 1] + point.y * tmat[3, 2] + point.z * tmat[3, 3] + tmat[3, 4]);

        /// <summary>
        /// XYZ座標変換(回転＋移動 + 描画)
        /// </summary>
        /// <param name="point">入力座標データ</param>
        /// <param name="tmat">座標変換行列(回転＋移動)</param>
        /// <param name="bounds">視点基本座標</param>
        internal static Vector3D TransformToScreen(Vector3D point, double[,] tmat, ViewBounds bounds)
        {
            //割付点座標
            var v = TransformPoint(point, tmat);

            // Depth (v.z) is dropped. The drawing is an orthographic projection onto the view
            // plane.
            return new Vector3D(ToModelX(v.x, bounds), ToModelY(v.y, bounds), 0.0d);
        }

        /// <summary>
        /// ｘ座標点NUM を画面座標に変換
        /// </summary>
        /// <returns>スクリーン座標ｘ点</returns>
        internal static double ToModelX(double num, ViewBounds bounds) => (num - bounds.MinX) / bounds.Scale;

        /// <summary>
        /// ｙ座標点NUM を画面座標に変換(上下反転注意)
        /// </summary>
        /// <returns>スクリーン座標ｙ点</returns>
        internal static double ToModelY(double num, ViewBounds bounds) => (bounds.MaxY - num) / bounds.Scale;

        /// <summary>
        /// ニュートン座標系からスクリーン座標系に変換
        /// </summary>
        internal static Vector3D ToModelPoint(Vector3D point, ViewBounds bounds) => new Vector3D(ToModelX(point.x, bounds), ToModelY(point.y, bounds), 0.0d);

        /// <summary>
        /// スクリーン座標系からニュートン座標系のｘ成分に変換
        /// </summary>
        internal static double FromModelX(double num, ViewBounds bounds) => bounds.MinX + (num * bounds.Scale);

        /// <summary>
        /// スクリーン座標系からニュートン座標系のｙ成分に変換
        /// </summary>
        /// <param name="num">ｙ成分</param>
        internal static double FromModelY(double num, ViewBounds bounds) => bounds.MaxY - (num * bounds.Scale);
        #endregion

        #region 対象物と点の距離計算
        /// <summary>
        /// 対象物を示す点リストと点座標が対象物をクリックしているかを判断
        /// </summary>
        internal static bool IsPointInPolygon(Vector3D[] points, double x, double y)
        {
            // The test is valid only for convex polygons: a point counts as inside when the click
            // lies on the same side of every edge.
            var inside = false;
            var signSum = 0;
            // With no points the loop never runs, and signSum 0 equals length 0, so an empty array
            // is reported as inside.
            var l = points.Length; // 構成点数
            var clickPoint = new Vector3D(x, y, 0); // クリック点
            for (var n = 0; n < l; n++)
            {
                var u1 = new Vector3D(0, 0, 0);
                var v1 = new Vector3D(0, 0, 0);
                // The last edge wraps from the final point back to point 0, which closes the
                // polygon.
                if (n == (l - 1))
                {
                    u1 = points[0] - points[n];
                    v1 = clickPoint - points[0];
                }
                else
                {
                    u1 = points[n + 1] - points[n];
                    v1 = clickPoint - points[n + 1];
                }
                // This is the z component of the edge vector crossed with the vector from the
                // edge's end point to the click. Its sign tells which side of the edge the click
                // lies on.
                var cross = u1.x * v1.y - u1.y * v1.x;
                int sign;
                // A click exactly on an edge's line gives 0. That keeps |signSum| below the point
                // count, so the click is reported as outside.
                if (cross == 0)
                {
                    sign = 0;
                }
                else
                {
                    sign = Math.Sign(cross) > 0 ? 1 : -1;
                }
                // Example: for a square, an interior click gives +1 for each of the 4 edges in one
                // winding order (signSum 4 = l) and −1 each in the other (signSum −4). The
                // absolute value accepts both.
                signSum += sign;
            }

            //外積の積がすべて正または負なら，選択物は内部にある
            if (System.Math.Abs(signSum) == l)
            {
                inside = true;
            }
            return inside;
        }
        #endregion

        #region クリック判断
        /// <summary>
        /// 表示範囲内の描画対象物の中心座標を求める
        /// </summary>
        /// <returns>描画対象物の中心座標</returns>
        internal static Vector3D GetMembersCenter(List<StructMember> members, DrawEnum selFrmXYZ, string selectedName)
        {
            // IsMemberSelected ignores IsVisible, so members hidden through the check tree still
            // count toward the centre. If no member matches, or a matching member has no points,
            // LINQ Max below throws InvalidOperationException.
            var targets = members.Where(p => IsMemberSelected(p, selFrmXYZ, selectedName)).ToList();

            // The centre is the midpoint of the axis-aligned bounding box of all matching points
            // in model coordinates, not their average. For example, x running from 0 to 12000
            // gives 6000.
            var max = new Vector3D(targets.Max(p => p.Points.Max(q => q.x)),
                                   targets.Max(p => p.Points.Max(q => q.y)),
                                   targets.Max(p => p.Points.Max(q => q.z)));
            var min = new Vector3D(targets.Min(p => p.Points.Min(q => q.x)),
                                    targets.Min(p => p.Points.Min(q => q.y)),
                                    targets.Min(p => p.Points.Min(q => q.z)));

            return (max + min) / 2;
        }

        // ******* 編集画面の指摘表示画面を操作した際に使用 *******

        /// <summary>
        /// 表示範囲に含まれる描画対象物か？
        /// </summary>
        /// <param name="member">描画対象物</param>
        /// <param name="selFrmXYZ">表示範囲の種類</param>
        /// <param name="selectedName">階名 or X軸名 or Y軸名</param>
        /// <returns>表示範囲に含まれる場合True</returns>
        internal static bool IsMemberSelected(StructMember member, DrawEnum selFrmXYZ, string selectedName)
        {
            // This is the same scope rule as IsVisibleInScope, without the IsVisible check. A
            // value outside the four cases falls through to true.
            switch (selFrmXYZ)
            {
                // ******* 全体表示時は、すべて対象 *******
                case DrawEnum.全体: // -1:Ｘ + Ｙ + Ｚフレーム
                    {
                        return true;
                    }

                // ******* 階・軸表示時は、該当するもののみ対象 *******
                case DrawEnum.Floor: // 3:Ｚ
                    {
                        // Floor scope compares the exact floor name. The frame scopes match when
                        // any of the member's frame names equals the selection.
                        return member.FloorName2 == selectedName;
                    }
                case DrawEnum.FrameX: // 1:Ｘ
                    {
                        return member.XFrames.Contains(selectedName);
                    }
                case DrawEnum.FrameY: // 2:Ｙ
                    {
                        return member.YFrames.Contains(selectedName);
                    }
            }

            return true;
        }
        #endregion               

        #region 描画対象物の寸法
        /// <summary>
        /// 表示座標系の原点を探す
        /// </summary>
        internal static void GetTransformedBounds(List<StructMember> members, out Vector3D min, out Vector3D max, double[,] qmat)
        {
            // This collects every member's points regardless of scope or visibility, transformed
            // into view space by qmat, so the fitted window covers the whole model. An empty
            // member list makes the Max calls throw.
            var v = new List<Vector3D>();

            foreach (var member in members)
            {
                v = v.Concat(member.Points.Select(p => TransformPoint(p, qmat)).ToList()).ToList();
            }

            // Only x and y matter because the view is orthographic. z is set to 0 before the
            // padding, so the returned z values end up at ±5000.
            max = new Vector3D(v.Max(p => p.x), v.Max(p => p.y), 0);/*z座標は無視*/
            min = new Vector3D(v.Min(p => p.x), v.Min(p => p.y), 0);/*z座標は無視*/

            // This pads 5000 model units on every side, so the box passed to AdjustViewBounds is
            // at least 10000 units wide and high.
            max = max + new Vector3D(5000, 5000, 5000);
            min = min - new Vector3D(5000, 5000, 5000);
        }

        /// <summary>
        /// 視点の角度から座標変換行列と逆変換行列を求める
        /// </summary>
        /// <param name="angle">水平方向の角度</param>
        /// <param name="elevation">仰角</param>
        /// <param name="qmat">座標変換行列</param>
        /// <param name="invMat">逆変換行列</param>
        internal static void ComputeViewMatrices(double angle, int elevation, out double[,] qmat, out double[,] invMat, List<StructMember> members, DrawEnum selFrmXYZ, string selectedName)
        {
            // 注視点（描画対象物の中心）
            var center = GetMembersCenter(members, selFrmXYZ, selectedName);

            // 視線ベクトル
            var eye = new Vector3D(0, 0, 0);
            // This converts degrees to radians: Atan(1) is π/4, so Atan(1)/45 is π/180.
            var rad = angle * Math.Atan(1) / 45;
            // The tangent is compared against π/4 ≈ 0.785, so this branch covers headings within
            // about 38° of the ±X axis. Steeper headings use the Y-driven branch, which avoids a
            // huge y as the tangent grows near 90° and 270°.
            if (Math.Abs(Math.Tan(rad)) <= Math.Atan(1))
            {
                // The horizontal x length is fixed at 100 and y is derived from the tangent. For
                // example, angle 0 gives eye (100, 0, 0).
                const int lengthX = 100;
                var lengthY = lengthX * Math.Tan(rad);
                eye = new Vector3D(lengthX, lengthY, 0);
                // The tangent repeats every 180°, so headings pointing toward −X are flipped: 180°
                // first gives about (100, 0), which becomes (−100, 0). % keeps the sign, so a
                // negative angle is not brought into this range.
                if (90 < angle % 360 && angle % 360 < 270)
                {
                    eye = -eye;
                }
            }
            else
            {
                // Example: the default whole-model angle 240° has tangent 1.732, so eye = (57.7,
                // 100, 0), which the check below flips to (−57.7, −100, 0).
                const int lengthY = 100;
                eye = new Vector3D(lengthY / Math.Tan(rad), lengthY, 0);
                // Headings above 180° point toward −Y, so the vector is flipped. For example, 270°
                // gives about (0, 100), which becomes (0, −100).
                if (180 < angle % 360)
                {
                    eye = -eye;
                }
            }

            // 仰角を-90～90の範囲に折り返す
            var phi = elevation;
            // The elevation is folded over the pole once: −120 becomes −60 and 120 becomes 60.
            // Only one fold is applied, so 300 becomes −120.
            if (phi < -90)
            {
                phi = -(90 + (phi + 90));
            }
            if (phi > 90)
            {
                phi = 90 - (phi - 90);
            }

            // 上方向ベクトル
            var up = new Vector3D(0, 0, 0);
            // The branch tests use the unfolded elevation, while the heights below use the folded
            // phi.
            if (Math.Abs(elevation) <= 45)
            {
                // Up to 45° the horizontal vector is kept and lifted: height = horizontal length ×
                // tan(phi). For 240°/30°, a horizontal length of 115.5 gives eye.z ≈ 66.7, with
                // world +Z as up.
                eye.z = Math.Sqrt(eye.x * eye.x + eye.y * eye.y) * Math.Tan(phi * Math.Atan(1) / 45);
                up = new Vector3D(0, 0, 1000);
            }
            else if (Math.Abs(elevation) > 45 && Math.Abs(elevation) <= 90)
            {
                // From 45° to 90° the height is fixed at ±100 and the horizontal offset shrinks
                // instead. That offset stays finite as the view approaches straight down or
                // straight up.
                if (phi > 0)
                {
                    eye.z = 100;
                    // Up becomes the horizontal direction away from the eye, so the far side of
                    // the model points up the screen. In the floor view (270°/90°) the horizontal
                    // eye is about (0, −100), so up is (0, 100, 0) and model +Y is screen up.
                    up = new Vector3D(-eye.x, -eye.y, 0);
                }
                else
                {
                    eye.z = -100;
                    up = new Vector3D(eye.x, eye.y, 0);
                }
                // Horizontal distance = height × tan(90° − |phi|). At phi 60 with height 100 this
                // is about 57.7, which gives an elevation of atan(100/57.7) = 60°. At 90 it is 0,
                // which leaves the eye straight above the centre.
                var length = eye.z * Math.Tan((90 - Math.Abs(phi)) * Math.Atan(1) / 45);
                double x = 0;
                double y = 0;
                // This offsets from the origin along up's direction by −length, which means back
                // along the original horizontal eye direction.
                OffsetPoint(0, 0, 0, 0, up.x, up.y, -length, ref x, ref y);
                eye = new Vector3D(x, y, eye.z);
            }
            else if (Math.Abs(elevation) > 90)
            {
                // Past 90° the view has gone over the pole. The construction matches the branch
                // above, but the offset uses +length, so the eye ends up on the horizontal side
                // opposite the heading.
                if (phi > 0)
                {
                    eye.z = 100;
                    up = new Vector3D(-eye.x, -eye.y, 0);
                }
                else
                {
                    eye.z = -100;
                    up = new Vector3D(eye.x, eye.y, 0);
                }
                var length = eye.z * Math.Tan((90 - Math.Abs(phi)) * Math.Atan(1) / 45);
                double x = 0;
                double y = 0;
                OffsetPoint(0, 0, 0, 0, up.x, up.y, length, ref x, ref y);
                eye = new Vector3D(x, y, eye.z);
            }

            // 横方向ベクトルと上方向ベクトルを直交化
            var side = up.Cross(eye);
            // side = up × eye and up = eye × side form an orthogonal frame, with up perpendicular
            // to the line of sight. BuildViewMatrix takes side as screen X and up as screen Y, and
            // their cross product, which is parallel to eye, becomes depth.
            up = eye.Cross(side);

            // The vector lengths need not be 1 because BuildViewMatrix normalises them; only their
            // directions matter.
            qmat = BuildViewMatrix(side.x, side.y, side.z, up.x, up.y, up.z, center.x, center.y, center.z);
            // invMat is derived from qmat, so it always matches the forward matrix passed out with
            // it.
            invMat = InvertTransform(qmat);
        }

        /// <summary>
        /// 最大・最小座標から描画原点と表示範囲を求める
        /// </summary>
        internal static void AdjustViewBounds(Vector3D max, Vector3D min, ref double centerX, ref double centerY, ref double width, ref double height, int screenWidth, int screenHeight, bool needsRedraw, ref ViewBounds bounds)
        {
            // When no refit is requested, the pan and zoom held in bounds are kept as they are.
            if (!needsRedraw)
            {
                return;
            }

            // The centre and sizes are in view-space model units, taken from the padded box
            // produced by GetTransformedBounds.
            centerX = (min.x + max.x) / 2;
            centerY = (min.y + max.y) / 2;

            var sizeX = max.x - min.x;
            var sizeY = max.y - min.y;

            // 余白
            sizeX *= 1.2;
            // The 1.2 factor adds a 20% margin on top of GetTransformedBounds' padding.
            sizeY *= 1.2;

            // Fallbacks for a zero-size box: both sizes zero give a 100-unit square, and one zero
            // size copies the other. Scale below therefore stays positive as long as the screen
            // size is positive.
            if (sizeX == 0 && sizeY == 0)
            {
                sizeX = 100;
                sizeY = 100;
            }
            else if (sizeX == 0)
            {
                sizeX = sizeY;
            }
            else if (sizeY == 0)
            {
                sizeY = sizeX;
            }

            // These are the model units per pixel needed to fit each axis. The larger one wins so
            // the whole box fits.
            width = sizeX / screenWidth;
            height = sizeY / screenHeight;

            // Example: a box of 20000×10000, times 1.2, is 24000×12000; on an 800×600 screen that
            // needs 30 and 20 units per pixel. Scale = 30 + 3 = 33, so the window is 26400×19800
            // units and keeps the screen's aspect ratio.
            bounds.Scale = Math.Max(width, height);
            bounds.Scale += bounds.Scale / 10;

            // Width and height are recomputed from Scale so the window exactly fills the screen.
            // Through ref they are written back into ViewState.ViewWidth and ViewHeight.
            width = bounds.Scale * screenWidth;
            height = bounds.Scale * screenHeight;

            // The window is centred on the box. ToModelY maps MaxY to screen row 0, so model y
            // grows upward on screen.
            bounds.MinX = centerX - width / 2;
            bounds.MaxX = centerX + width / 2;
            bounds.MinY = centerY - height / 2;
            bounds.MaxY = centerY + height / 2;
        }
        #endregion

        /// <summary>
        /// Hit-tests a click in screen pixels against members projected with qmat and bounds. These
        /// must be the matrix and window of the last paint for the result to match what is on
        /// screen.
        /// </summary>
        internal static bool FindNearestMember(Vector3D point, List<StructMember> members, out StructMember clicked, DrawEnum selFrmXYZ, string selectedName, double[,] qmat, ViewBounds bounds)
        {
            // Priority runs foundations first, then linear members, then planar ones. A point
            // marker in range wins over a line under it, and a line wins over a face.
            clicked = null;

            // ******* 端部点がクリックしたかを判断 *******
            var foundations = members.Where(p => p.IsFoundation && IsVisibleInScope(p, selFrmXYZ, selectedName)).ToList();
            // Among foundations, the nearest one within ClosestDistanceLimit (3 px) wins. Only a
            // strictly smaller distance replaces the current pick, so a tie keeps the first one
            // found.
            var dist = double.MaxValue;
            foreach (var n in foundations)
            {
                // Only the first point is tested, matching DrawPointMember, which draws the marker
                // there.
                if (IsNearPoint(n.GetTransformedPoints(qmat, bounds)[0], point, out var kyori))
                {
                    if (kyori < dist)
                    {
                        dist = kyori;
                        clicked = n;
                    }
                }
            }
            if (clicked != null)
            {
                return true;
            }

            // ******* 線状物がクリックしたかを判断 *******
            var linearMembers = members.Where(p => p.IsLinear && IsVisibleInScope(p, selFrmXYZ, selectedName)).ToList();
            // Linear members are tested by their distance to the segment between their first two
            // points, within PickTolerance (8 px). Again the nearest one is kept.
            dist = double.MaxValue;
            foreach (var n in linearMembers)
            {
                var points = n.GetTransformedPoints(qmat, bounds);
                if (IsNearLine(points[0], points[1], point, out var kyori))
                {
                    if (kyori < dist)
                    {
                        dist = kyori;
                        clicked = n;
                    }
                }
            }
            if (clicked != null)
            {
                return true;
            }

            // ******* 面状物がクリックしたかを判断 *******
            var planarMembers = members.Where(p => p.IsPlanar && IsVisibleInScope(p, selFrmXYZ, selectedName)).ToList();

            // Faces have no distance; the first member in list order whose projected polygon
            // contains the click is returned.
            foreach (var n in planarMembers)
            {
                if (IsInsidePolygon(n.GetTransformedPoints(qmat, bounds).ToArray(), point))
                {
                    clicked = n;
                    return true;
                }
            }

            // clicked stays null when nothing is hit.
            return false;
        }

        // 同じ点をクリックしたかを判断
        private static bool IsNearPoint(Vector3D target, Vector3D point, out double distance)
        {
            // This is Euclidean distance in screen pixels; both projected points have z = 0.
            distance = (target - point).Length();
            return distance < ClosestDistanceLimit;
        }

        // 同じ線をクリックしたかを判断
        private static bool IsNearLine(Vector3D start, Vector3D end, Vector3D point, out double distance)
        {
            //条件１：線分ABとCの距離が８ミリより小さい
            Vector3D foot;
            double ratio;
            // The final false argument is passed as it stands. PickTolerance is in pixels even
            // though the existing comment speaks of millimetres.
            if (Vector3D.ProjectPointOnLine(point, start, end, out distance, out foot, out ratio, false))
            {
                // FindNearestMember reads the distance only after this method returns true.
                if (distance < PickTolerance)
                {
                    return true;
                }
            }
            return false;
        }

        // 面上をクリックしたかを判断
        private static bool IsInsidePolygon(Vector3D[] points, Vector3D point)
        {
            // This inherits IsPointInPolygon's rule, so wall and slab outlines are expected to be
            // convex.
            return IsPointInPolygon(points, point.x, point.y);
        }

        #region 描画範囲
        /// <summary>
        /// 座標軸の矢印を描画する
        /// </summary>
        internal static void DrawAxisArrows(Graphics g, ViewBounds bounds, double[,] qmat, double[,] invMat, int width)
        {
            // 基準点
            double baseX;
            double baseY;
            double baseZ;

            // 塗りつぶしの頂点
            double cornerX;
            double cornerY;
            double cornerZ;
            double otherX = 0.0d;
            double otherY = 0.0d;
            double otherZ = 0.0d;

            // スクリーン座標
            double screenX1;
            double screenY1;
            double screenX2;
            double screenY2;

            // ペン色
            var penColor = Color.Black;
            // Draws, 40 px inside the lower-left corner, a filled square lying in the model XY
            // plane and three labelled axis arrows. All of them are built in model coordinates and
            // projected with qmat, so they turn with the model.
            var fillColor = Color.LightSlateGray;

            // スクリーン座標系でのペンとフォント
            var pen = new Pen(penColor, 1);
            var font = new Font(StringTable.Fragment19856Len24(), 10, GraphicsUnit.Pixel);
            // スクリーン座標系でのブラシ
            var brush = new SolidBrush(penColor);

            // width is an int, so these are integer divisions in pixels; width 900 gives 15 and 4.
            // The lengths are multiplied by bounds.Scale below to turn pixels into model units.
            var arrowLength = width / 60; // 矢印の長さ
            var arrowHead = width / 200; // 矢印の先端

            // ***** Ｘ基準点 *****

            // ニュートン座標系での基準座標系で、見たい方向から見て左上の座標
            var origin = TransformPoint(new Vector3D(bounds.MinX + 40 * bounds.Scale, bounds.MinY + 40 * bounds.Scale, 0), invMat);

            // ニュートン座標系でのｘ, ｙ, ｚ成分
            baseX = origin.x;
            // The corner point (MinX + 40·Scale, MinY + 40·Scale) is in view space. ToModelX and
            // ToModelY place it 40 px from the left edge and 40 px above the bottom edge, because
            // MaxY − MinY equals Scale times the screen height after a fit or zoom. invMat takes
            // it back to model coordinates so the axes can be built from there.
            baseY = origin.y;
            baseZ = origin.z;

            // スクリーン座標系でのｘ, ｙの配列
            var polygon = new Point[4];

            // tip starts at the origin, and tail lies one square side along model +X. Both are
            // projected as the first two corners of the square.
            var tip = origin;

            // ニュートン座標系での矢印の先端の座標
            var tail = tip + bounds.Scale * arrowLength * new Vector3D(1, 0, 0);/*x=1*/
            // ニュートン座標系で回転した座標
            var rotated1 = TransformPoint(tip, qmat);
            //スクリーン座標系に変換
            screenX1 = ToModelX(rotated1.x, bounds);
            screenY1 = ToModelY(rotated1.y, bounds);
            var rotated2 = TransformPoint(tail, qmat);
            //スクリーン座標系に変換
            screenX2 = ToModelX(rotated2.x, bounds);
            screenY2 = ToModelY(rotated2.y, bounds);
            // 格納
            polygon[0].X = (int)screenX1;
            // Casting to int truncates toward zero rather than rounding.
            polygon[0].Y = (int)screenY1;
            polygon[1].X = (int)screenX2;
            polygon[1].Y = (int)screenY2;

            // ***** Ｙ基準点 *****

            cornerX = baseX + bounds.Scale * arrowLength;
            // Corner 3 is origin + (L, L) and corner 4 is origin + (0, L), with L = Scale ×
            // arrowLength. The square runs origin, +X, +X+Y, +Y.
            cornerY = baseY + bounds.Scale * arrowLength;
            cornerZ = baseZ;
            otherX = baseX;
            otherY = baseY + bounds.Scale * arrowLength;
            otherZ = baseZ;

            // ニュートン座標系で回転した座標
            var rotated3 = TransformPoint(new Vector3D(cornerX, cornerY, cornerZ), qmat);
            //スクリーン座標系に変換
            screenX1 = ToModelX(rotated3.x, bounds);
            screenY1 = ToModelY(rotated3.y, bounds);

            // ニュートン座標系で回転した座標
            var rotated4 = TransformPoint(new Vector3D(otherX, otherY, otherZ), qmat);
            //スクリーン座標系に変換
            screenX2 = ToModelX(rotated4.x, bounds);
            screenY2 = ToModelY(rotated4.y, bounds);
            // 格納
            polygon[2].X = (int)screenX1;
            polygon[2].Y = (int)screenY1;
            polygon[3].X = (int)screenX2;
            polygon[3].Y = (int)screenY2;

            Vector3D head;

            // ブラシ（色付け）
            var fillBrush = new SolidBrush(fillColor);

            // スクリーン座標系で見たい方向から見て左上の座標でまとめて描画
            g.FillPolygon(fillBrush, polygon);

            // 格子を描画(Ｘ)
            arrowLength = width / 30;

            // The axis arrows are twice the square's side, width/30 pixels; for a 900 px view that
            // is 30 px.
            tip = new Vector3D(baseX + bounds.Scale * arrowLength, baseY, baseZ);

            tail = new Vector3D(baseX, baseY, baseZ);
            //ニュートン座標系で回転した座標
            var screenTip = TransformToScreen(tip, qmat, bounds);
            var screenTail = TransformToScreen(tail, qmat, bounds);

            // An axis pointing almost straight at the viewer projects to less than 0.01 px.
            // Skipping it avoids piling a label and zero-length strokes on the origin; in the
            // floor view, for example, the Z axis is skipped.
            if ((screenTail - screenTip).Length() > 0.01)
            {
                //線を描く
                g.DrawLine(pen, screenTip.ToPoint(), screenTail.ToPoint());
                //文字を描く
                g.DrawString(StringTable.п(), font, brush, screenTip.ToPoint());

                // 矢印の先端1
                head = TransformToScreen(tip + new Vector3D(-bounds.Scale * arrowHead, -bounds.Scale * arrowHead, 0), qmat, bounds);
                //線を描く
                g.DrawLine(pen, screenTip.ToPoint(), head.ToPoint());

                // 矢印の先端2
                head = TransformToScreen(tip + new Vector3D(-bounds.Scale * arrowHead, +bounds.Scale * arrowHead, 0), qmat, bounds);
                //線を描く
                g.DrawLine(pen, screenTip.ToPoint(), head.ToPoint());
            }


            // 格子を描画(Ｙ)

            tip = new Vector3D(baseX, baseY + bounds.Scale * arrowLength, baseZ);

            tail = new Vector3D(baseX, baseY, baseZ);
            //ニュートン座標系で回転した座標
            screenTip = TransformToScreen(tip, qmat, bounds);
            screenTail = TransformToScreen(tail, qmat, bounds);
            // For Y, the head offsets are ±h in x and −h in y, so the V lies in the XY plane like
            // the X arrow's.
            if ((screenTail - screenTip).Length() > 0.01)
            {
                //線を描く
                g.DrawLine(pen, screenTip.ToPoint(), screenTail.ToPoint());
                //文字を描く
                g.DrawString(StringTable.о(), font, brush, screenTip.ToPoint());

                // 矢印の先端1
                head = TransformToScreen(tip + new Vector3D(-bounds.Scale * arrowHead, -bounds.Scale * arrowHead, 0), qmat, bounds);
                //線を描く
                g.DrawLine(pen, screenTip.ToPoint(), head.ToPoint());

                // 矢印の先端2
                head = TransformToScreen(tip + new Vector3D(+bounds.Scale * arrowHead, -bounds.Scale * arrowHead, 0), qmat, bounds);
                //線を描く
                g.DrawLine(pen, screenTip.ToPoint(), head.ToPoint());
            }

            // 格子を描画(Ｚ)

            //原点
            tail = new Vector3D(baseX, baseY, baseZ);
            //z = m
            tip = tail + new Vector3D(0, 0, bounds.Scale * arrowLength);

            //ニュートン座標系で回転した座標
            screenTip = TransformToScreen(tip, qmat, bounds);
            screenTail = TransformToScreen(tail, qmat, bounds);
            // The Z arrow's head strokes lie in the model XZ plane, so when seen straight along X
            // they project onto the shaft.
            if ((screenTail - screenTip).Length() > 0.01)
            {
                //線を描く
                g.DrawLine(pen, screenTip.ToPoint(), screenTail.ToPoint());
                //文字を描く
                g.DrawString(StringTable.л(), font, brush, screenTip.ToPoint());

                // 矢印の先端1
                head = TransformToScreen(tip + new Vector3D(-bounds.Scale * arrowHead, 0, -bounds.Scale * arrowHead), qmat, bounds);
                //線を描く
                g.DrawLine(pen, screenTip.ToPoint(), head.ToPoint());

                // 矢印の先端2
                head = TransformToScreen(tip + new Vector3D(bounds.Scale * arrowHead, 0, -bounds.Scale * arrowHead), qmat, bounds);
                //線を描く
                g.DrawLine(pen, screenTip.ToPoint(), head.ToPoint());
            }
        }
        #endregion

        #region 表示関連

        /// <summary>
        /// 見てる方向
        /// </summary>
        internal static void DrawLabel(Graphics g, DrawEnum selFrmXYZ, string selectedName, EnumDrawType drawType)
        {
            // A scope outside the four cases leaves the text empty, but the separator and the draw
            // type are still appended and drawn.
            var label = "";
            switch (selFrmXYZ)
            {
                // ******* ３Ｄ *******
                case DrawEnum.全体:
                    {
                        label = StringTable.ReadText11892Len4();
                        break;
                    }
                case DrawEnum.FrameX:
                    {
                        // FrameX and FrameY build the same text, so the frame name is the only
                        // thing that tells the two scopes apart.
                        label = StringTable.ReadText1008Len10() + selectedName + StringTable.ReadText13156Len6();
                        break;
                    }
                case DrawEnum.FrameY:
                    {
                        label = StringTable.ReadText1008Len10() + selectedName + StringTable.ReadText13156Len6();
                        break;
                    }
                case DrawEnum.Floor:
                    {
                        label = StringTable.ReadText932Len8() + selectedName + StringTable.ReadText13154Len8();
                        break;
                    }
            }

            // ******* 描画種別を付加 *******
            label = label + StringTable.ReadText4984Len4();
            label = label + ExtEnumText.ToText(drawType);
            // The label sits at a fixed pixel (30, 20) from the top-left. It is drawn after the
            // axes and before the members, so members paint over it.
            g.DrawString(label, LabelFont, LabelBrush, new Point(30, 20));
        }
        #endregion

        #region 描画イベントに関する処理
        /// <summary>
        /// 原点へ移動
        /// </summary>
        internal static void OnPictureResize(object sender, EventArgs e, PictureBox picture, ViewState view)
        {
            // The client size is halved with integer division. NeedsRedraw makes the next
            // RenderModelTo refit, and that refit replaces CenterX and CenterY with the
            // model-space centre of the fitted box.
            view.CenterX = picture.ClientSize.Width / 2;
            view.CenterY = picture.ClientSize.Height / 2;
            view.NeedsRedraw = true;

            // Invalidate only queues a paint, whereas Refresh in OnResetView paints at once.
            picture.Invalidate();
        }

        /// <summary>
        /// 見えてる方向に事前処理
        /// </summary>
        internal static void OnResetView(object sender, EventArgs e, PictureBox picture, ViewState view, ref ViewBounds bounds)
        {
            // 視点方向を求める
            ResetViewState(view.Scope, ref view.Angle, out view.Elevation, out view.NeedsRedraw, out view.CenterX, out view.CenterY, picture);

            // The first Refresh paints with NeedsRedraw set, which refits bounds. It then zooms out
            // by 1% and paints again without refitting.
            picture.Refresh();

            //視点を図全体がみえるようにズームアウトしておく
            bounds.Scale = bounds.Scale + (bounds.Scale / 100);

            // NeedsRedraw stays false after the second paint, so later paints keep the reset view
            // until something sets it again.
            view.NeedsRedraw = false;

            picture.Refresh();
        }

        /// <summary>
        /// 図形をクリックした際に、一覧の該当行を選択
        /// </summary>
        internal static void OnMouseDownSelect(object sender, MouseEventArgs e, PictureBox picture1, PictureBox picture2, ViewState view, ViewBounds bounds, List<StructMember> sirMembers, List<StructMember> otherMembers, bool clickSirFlg, bool isRecordList, FrmDiffConfirm form)
        {
            // 左クリックのみ、かつ、Ｃｔｒｌキーが押されていない場合
            if (e.Button != MouseButtons.Left || Control.ModifierKeys == Keys.Control) { return; }

            // Ctrl+left is left to OnMouseDownStart for rotation. Because the comparison is exact,
            // Ctrl combined with another modifier still selects. e.X and e.Y are client pixels,
            // the same space as GetTransformedPoints output.
            var clickPoint = new Vector3D(e.X, e.Y, 0);
            // クリックした動作制御点を探す
            var members = clickSirFlg ? sirMembers : otherMembers;
            // The hit test uses view.ViewMatrix, the matrix stored by the last RenderModelTo, so
            // the click is judged against the projection on screen. bounds should be the same
            // instance that paint used.
            if (!FindNearestMember(clickPoint, members, out var clicked, view.Scope, view.SelectedName, view.ViewMatrix, bounds)) { return; }
            // This is the index of the first member with the same geometry (IsSameGeometry, within
            // 0.1 units). If two members share points, that can be an earlier member than the one
            // clicked.
            var clickPtIndex = members.FindIndex(p => p.IsSameGeometry(clicked));

            // 一覧の該当行を強調表示に変更
            if (isRecordList)
            {
                // Record rows are matched by Name22 against CodeSuffix and FloorName2 against
                // CodePrefix, not by index.
                var row = MemberRegistry.Records.FindIndex(p => p.CodeSuffix == clicked.Name22 && p.CodePrefix == clicked.FloorName2);
                if (row != -1)
                {
                    LevelComparer.ShowTopRow(row, form.BottomSheet, form.TopSheet);
                    form.TopSpread.ActiveSheet.SetActiveCell(row, 0);
                    form.TopSpread.SetViewportTopRow(0, row);
                }
            }
            else
            {
                // Change rows are looked up by the member's index and by which list it came from.
                // A row hidden in the middle sheet is not scrolled to.
                var row = MemberRegistry.Changes.FindIndex(p => p.IsIndexOf(clickPtIndex, clickSirFlg));
                if (row > -1 && form.MiddleSheet.Rows[row].Visible)
                {
                    LevelComparer.ShowMiddleRow(row, form.BottomSheet, form.MiddleSheet);
                    form.MiddleSheet.SetActiveCell(row, 0);
                    form.MiddleSpread.SetViewportTopRow(0, row);
                }
            }

            // Both pictures repaint at once. NeedsRedraw is not touched, so its current value
            // decides whether they refit.
            picture1.Refresh();
            picture2.Refresh();
        }

        /// <summary>
        /// 拡大縮小処理
        /// </summary>
        internal static void OnMouseWheelZoom(object sender, MouseEventArgs e, ViewState view, MouseState mouse, PictureBox picture, ref ViewBounds bounds)
        {
            // 拡大率を変える前のカメラ位置を求める
            var x = (view.CenterX - bounds.MinX) / bounds.Scale;
            // This is the screen position of the camera centre. CenterX and CenterY are view-space
            // model units, so it amounts to ToModelX and ToModelY applied to them.
            var y = -(view.CenterY - bounds.MaxY) / bounds.Scale;

            // 拡大率を変える前のマウスの位置を求める
            double x1 = mouse.CursorX - x;
            // This is the cursor's pixel offset from that centre. It uses the position last stored
            // by OnMouseMovePan, not e.X and e.Y.
            double y1 = mouse.CursorY - y;

            // 図形の大きさを変更
            var oldScale = bounds.Scale;
            // Delta < 0 zooms out by raising the units per pixel 10%. Any other Delta, including
            // 0, zooms in by lowering it 10%.
            if (e.Delta < 0)
            {
                bounds.Scale = bounds.Scale + (bounds.Scale / 10);
            }
            else if (e.Delta >= 0)
            {
                bounds.Scale = bounds.Scale - (bounds.Scale / 10);
            }

            // スクリーン座標系でも更新
            view.ViewWidth = bounds.Scale * picture.ClientSize.Width;
            // This is the model-space window size for the new Scale; the window is first resized
            // about its midpoint.
            view.ViewHeight = bounds.Scale * picture.ClientSize.Height;

            // 拡大縮小区間を求める
            var midX = (bounds.MinX + bounds.MaxX) / 2;
            var midY = (bounds.MinY + bounds.MaxY) / 2;

            bounds.MinX = midX - view.ViewWidth / 2;
            bounds.MaxX = midX + view.ViewWidth / 2;
            bounds.MinY = midY - view.ViewHeight / 2;
            bounds.MaxY = midY + view.ViewHeight / 2;

            if (e.Delta >= 0)
            {
                // The window shifts by cursor offset × oldScale / 10 so the model point under the
                // cursor stays put. Example: Scale 10, cursor 100 px right of centre, zooming in:
                // Scale becomes 9 and the window moves 100 units right, so the cursor point stays
                // at midpoint + 1000 (100 + 100 × 9).
                bounds.MinX = bounds.MinX + x1 * oldScale / 10;
                bounds.MinY = bounds.MinY - y1 * oldScale / 10;
                bounds.MaxX = bounds.MaxX + x1 * oldScale / 10;
                bounds.MaxY = bounds.MaxY - y1 * oldScale / 10;
            }
            else if (e.Delta < 0)
            {
                // Zooming out shifts the other way: with Scale 11 the shift is −100, and −100 +
                // 100 × 11 again gives 1000. The y terms have the opposite sign because screen y
                // grows downward while view y grows upward.
                bounds.MinX = bounds.MinX - x1 * oldScale / 10;
                bounds.MinY = bounds.MinY + y1 * oldScale / 10;
                bounds.MaxX = bounds.MaxX - x1 * oldScale / 10;
                bounds.MaxY = bounds.MaxY + y1 * oldScale / 10;
            }

            // カメラ位置を変える
            view.CenterX = (bounds.MinX + bounds.MaxX) / 2;
            // This keeps the centre equal to the window midpoint, which the next zoom's
            // screen-centre step assumes.
            view.CenterY = (bounds.MinY + bounds.MaxY) / 2;

            // Clearing NeedsRedraw makes the next paint keep these bounds instead of refitting.
            view.NeedsRedraw = false;

            picture.Invalidate();
        }

        /// <summary>
        /// ビューの回転・移動 (押下)
        /// </summary>
        internal static void OnMouseDownStart(object sender, MouseEventArgs e, ViewState view, MouseState mouse, PictureBox picture)
        {
            // Only the drag start is recorded here. OnMouseMovePan does the actual moving and
            // measures each move from these values.
            if (e.Button == MouseButtons.Middle) // 平行移動のみの場合
            {
                mouse.DragStartX = e.X;
                mouse.DragStartY = e.Y;
            }
            else if (e.Button == MouseButtons.Left && Control.ModifierKeys == Keys.Control) // 回転の場合
            {
                mouse.DragStartX = e.X;
                mouse.DragStartY = e.Y;
                // The angles are saved so OnMouseMovePan can tell whether a move changed them by
                // at least 1°.
                view.LastAngle = view.Angle;
                view.LastElevation = view.Elevation;
            }

            // This is set for any button, including a plain left click, so pressing the mouse
            // never triggers a refit.
            view.NeedsRedraw = false;

            picture.Invalidate();
        }

        /// <summary>
        /// ビューの回転・移動 (移動中)
        /// </summary>
        internal static void OnMouseMovePan(object sender, MouseEventArgs e, ViewState view, MouseState mouse, PictureBox picture, ref ViewBounds bounds)
        {
            double moveX;
            double moveY;
            double dragX;
            // The cursor is stored on every move, with or without a button held, so
            // OnMouseWheelZoom can zoom toward it.
            mouse.CursorX = e.X;
            mouse.CursorY = e.Y;

            // 平行移動のみの場合
            if (e.Button == MouseButtons.Middle)
            {
                // Positions are whole pixels, so any movement of at least one pixel passes the
                // 0.1/25.4 threshold.
                if (Math.Abs(mouse.DragStartX - e.X) >= (0.1 / 25.4) | Math.Abs(mouse.DragStartY - e.Y) >= (0.1 / 25.4))
                {
                    // The x drag is negated and the y drag is not, so the window moves against the
                    // cursor and the model appears to follow it. With Scale 10, a 5 px drag to the
                    // right shifts MinX and MaxX by −50 units.
                    dragX = -(e.X - mouse.DragStartX);
                    var dragY = e.Y - mouse.DragStartY;

                    //マウスのドラッグ量だけ、視点を移動させる。
                    //スクリーン座標系での移動
                    moveX = dragX * bounds.Scale;
                    moveY = dragY * bounds.Scale;

                    //ニュートン座標系での移動
                    bounds.MinX = bounds.MinX + moveX;// '左上端の座標さえニュートン座標系になおしておけば座標変換行列を弄る必要がない。
                    bounds.MinY = bounds.MinY + moveY;
                    bounds.MaxX = bounds.MaxX + moveX;
                    bounds.MaxY = bounds.MaxY + moveY;

                    // カメラ位置を変える
                    view.CenterX = (bounds.MinX + bounds.MaxX) / 2;
                    view.CenterY = (bounds.MinY + bounds.MaxY) / 2;

                    view.NeedsRedraw = false;

                    picture.Invalidate();
                    // The start moves to the current position, so each event applies only the
                    // change since the previous one.
                    mouse.DragStartX = e.X;
                    mouse.DragStartY = e.Y;
                }
            }
            else if (e.Button == MouseButtons.Left && Control.ModifierKeys == Keys.Control)
            {
                //角度ＫとＬを更新
                view.Angle = view.Angle - (e.X - (int)mouse.DragStartX);
                // One degree per pixel: dragging right lowers the heading, and dragging down
                // raises the elevation.
                view.Elevation = view.Elevation + (e.Y - (int)mouse.DragStartY);

                // The heading is wrapped into 0–360 and the elevation into −360–360.
                // ComputeViewMatrices folds elevations beyond ±90.
                while (view.Angle < 0)
                {
                    view.Angle = view.Angle + 360;
                }
                while (view.Angle > 360)
                {
                    view.Angle = view.Angle - 360;
                }
                while (view.Elevation < -360)
                {
                    view.Elevation = view.Elevation + 360;
                }
                while (view.Elevation > 360)
                {
                    view.Elevation = view.Elevation - 360;
                }

                // The view repaints, and the drag start moves, only when either angle has changed
                // by at least 1° since the last repaint.
                if (Math.Abs(view.LastAngle - view.Angle) >= 1 | Math.Abs(view.LastElevation - view.Elevation) >= 1)
                {
                    view.NeedsRedraw = false;
                    picture.Invalidate();

                    // Pre値を最新に
                    view.LastAngle = view.Angle;
                    view.LastElevation = view.Elevation;

                    // マウス位置（移動位置による誤差修正に使用）
                    mouse.DragStartX = e.X;
                    mouse.DragStartY = e.Y;
                }
            }
        }
        #endregion

        #region xPlが利用
        /// <summary>
        /// This is the entry point from a paint handler. The given Graphics is stored in
        /// view.CachedGraphics, and RenderModelTo draws through it because no Graphics is passed.
        /// </summary>
        internal static void RenderModel(Graphics g, ViewState view, List<StructMember> members, PictureBox picture, ref ViewBounds bounds, EnumDrawType drawType)
        {
            // Pixel page units keep the drawing coordinates equal to the client pixels that
            // ToModelX and ToModelY produce.
            g.PageUnit = GraphicsUnit.Pixel;
            view.CachedGraphics = g;
            try
            {
                RenderModelTo(picture, view, members, ref bounds, drawType, null);
            }
            catch
            {
                // xPlでは一部下の図を描く処理で例外が発生する。
                // 例外が発生した時点でReturn値を設定してこのメソッドを終了してしまうと、図が１つも描けなくなるため。
            }
        }

        /// <summary>
        /// xPlが利用
        /// </summary>
        internal static void RenderModelTo(PictureBox picture, ViewState view, List<StructMember> members, ref ViewBounds bounds, EnumDrawType drawType, Graphics g = null, int width = 0, int height = 0)
        {
            // With no Graphics passed, drawing goes to view.CachedGraphics, so it must have been
            // set first, as RenderModel does. An explicit Graphics with a width and height draws
            // the same view onto another surface size.
            var useCachedGraphics = g == null;

            // Zero means the picture's client size is used. This size drives both the fit and the
            // axis arrow sizes.
            if (width == 0)
            {
                width = picture.ClientSize.Width;
            }
            if (height == 0)
            {
                height = picture.ClientSize.Height;
            }
            if (useCachedGraphics)
            {
                g = view.CachedGraphics;
            }

            // ニュートン座標系で視点方向に見えるように座標変換する
            double[,] qmat;
            //逆回転したビューで描画するので、変換行列は使われないがRef用に作成。
            double[,] invMat;

            // ニュートン座標系で視点方向に見えるように座標変換を指示
            ComputeViewMatrices(view.Angle, view.Elevation, out qmat, out invMat, members, view.Scope, view.SelectedName);
            //マウスイベント用に更新
            view.ViewMatrix = qmat;
            //ニュートン座標系・ビュー寸法で表示
            // 表示対象物の座標の大きさが分かるように探す
            Vector3D min, max;
            // Order matters. The matrices come first and are stored in view.ViewMatrix for click
            // tests, because the bounds are measured in rotated space. The fit follows and is
            // skipped unless view.NeedsRedraw is set, which keeps the current pan and zoom.
            // Drawing then uses the final bounds.
            GetTransformedBounds(members, out min, out max, qmat);

            // 最大・最小座標　⇒　描画原点・最大点と変換
            AdjustViewBounds(max, min, ref view.CenterX, ref view.CenterY, ref view.ViewWidth, ref view.ViewHeight, width, height, view.NeedsRedraw, ref bounds);

            // 格子を描く
            DrawAxisArrows(g, bounds, qmat, invMat, width);

            // ******* 見てる方向を描く *******
            // 描画
            DrawLabel(g, view.Scope, view.SelectedName, drawType);

            // ******* 図形を描く *******
            // 描画
            DrawAllMembers(g, view, qmat, bounds, members);

            // ******* 枠付け *******
            // スクリーン座標系でのペンとフォント
            g.DrawRectangle(FramePen, new Rectangle(0, 0, width - 1, height - 1));

            if (useCachedGraphics)
            {
                view.CachedGraphics = g;
            }
        }
        #endregion

        #region 図形ビュー関連

        /// <summary>
        /// 初期状態で描画
        /// </summary>
        internal static bool IsVisibleInScope(StructMember member, DrawEnum selFrmXYZ, string selectedName)
        {
            // ******* 図形が廃棄されていれば（描画なし)、スキップ *******
            if (!member.IsVisible)
            {
                // Hidden members are left out of both drawing and hit testing, because the draw
                // methods and FindNearestMember all filter through this method.
                return false;
            }
            switch (selFrmXYZ)
            {
                case DrawEnum.全体:
                    {
                        return true;
                    }
                case DrawEnum.Floor:
                    {
                        return member.FloorName2 == selectedName;
                    }
                case DrawEnum.FrameX:
                    {
                        return member.XFrames.Contains(selectedName);
                    }
                case DrawEnum.FrameY:
                    {
                        return member.YFrames.Contains(selectedName);
                    }
            }

            // Any other scope value shows everything, as the whole-model case does.
            return true;
        }

        /// <summary>
        /// 表示範囲に応じて視点を初期状態に戻す
        /// </summary>
        internal static void ResetViewState(DrawEnum selFrmXYZ, ref double angle, out int elevation, out bool needsRedraw, out double centerX, out double centerY, PictureBox picture)
        {
            // This restores the scope's default heading and elevation and sets needsRedraw so the
            // next paint refits the window. angle is ref and the rest are out, but every one of
            // them is overwritten.
            angle = GetDefaultAngle(selFrmXYZ);
            elevation = GetDefaultElevation(selFrmXYZ);
            centerX = picture.ClientSize.Width / 2;
            centerY = picture.ClientSize.Height / 2;
            needsRedraw = true;
        }

        /// <summary>
        /// 表示範囲ごとの初期の水平角度
        /// </summary>
        internal static double GetDefaultAngle(DrawEnum selFrmXYZ)
        {
            // Together with GetDefaultElevation: the whole model at 240°/30° gives an oblique
            // view. FrameX at 0°/0° looks from +X with model +Y to the right and Z up. FrameY at
            // 90°/0° looks from +Y with model −X to the right. Floor at 270°/90° looks straight
            // down with model +X right and +Y up.
            switch (selFrmXYZ)
            {
                case DrawEnum.全体:
                    return 240;
                case DrawEnum.FrameX:
                    return 0;
                case DrawEnum.FrameY:
                    return 90;
                case DrawEnum.Floor:
                    return 270;
                default:
                    return 240;
            }
        }

        /// <summary>
        /// 表示範囲ごとの初期の仰角
        /// </summary>
        internal static int GetDefaultElevation(DrawEnum selFrmXYZ)
        {
            switch (selFrmXYZ)
            {
                case DrawEnum.全体:
                    return 30;
                case DrawEnum.FrameX:
                case DrawEnum.FrameY:
                    return 0;
                case DrawEnum.Floor:
                    // 90 takes the 45–90 branch of ComputeViewMatrices, where the horizontal
                    // offset then becomes 0.
                    return 90;
                default:
                    return 30;
            }
        }

        /// <summary>
        /// 視点を初期状態に戻して再描画
        /// </summary>
        internal static void RefreshView(PictureBox picture, ViewState view)
        {
            ResetViewState(view.Scope, ref view.Angle, out view.Elevation, out view.NeedsRedraw, out view.CenterX, out view.CenterY, picture);
            // Refresh paints synchronously, so the refit happens before this returns. NeedsRedraw
            // stays true afterwards, so every paint refits until a mouse handler clears it.
            picture.Refresh();
        }

        /// <summary>
        /// 描画対象物を描画
        /// </summary>
        /// <param name="g">描画に使用するオブジェクト</param>
        /// <param name="view">表示状態</param>
        /// <param name="qmat">座標変換行列</param>
        /// <param name="bounds">表示座標系の原点と最大点</param>
        /// <param name="members">描画対象物</param>
        internal static void DrawAllMembers(Graphics g, ViewState view, double[,] qmat, ViewBounds bounds, List<StructMember> members)
        {
            // 図形を描く

            // 面状部材
            foreach (var member in members.Where(p => p.IsPlanar))
            {
                // Faces are drawn first, then lines, then point markers, so each later kind paints
                // over the earlier ones. The kind drawn on top is the one FindNearestMember tests
                // first.
                DrawFilledMember(member, g, bounds, view.Scope, view.SelectedName, qmat);
            }

            // 線状部材
            foreach (var member in members.Where(p => p.IsLinear))
            {
                DrawLineMember(member, g, bounds, view.Scope, view.SelectedName, qmat);
            }

            // 点状部材
            foreach (var member in members.Where(p => p.IsFoundation))
            {
                DrawPointMember(member, g, bounds, view.Scope, view.SelectedName, qmat);
            }
        }

        /// <summary>
        /// 線状構造体を描画
        /// </summary>
        internal static void DrawLineMember(StructMember member, Graphics g, ViewBounds bounds, DrawEnum selFrmXYZ, string selectedName, double[,] qmat)
        {
            // Scope and visibility are checked for each member here, not in DrawAllMembers.
            if (!IsVisibleInScope(member, selFrmXYZ, selectedName))
            {
                return;
            }
            // ペンとフォント
            var pen = new Pen(member.IsHighlighted ? Color.Red : member.Color, 2)
            {
                DashStyle = DashStyle.Solid,
                Width = 1
            };
            // 太さ
            if (member.State != EnumState.no)
            {
                // The initializer sets Width to 1, overriding the constructor's 2. A State other
                // than no adds 1 and highlighting adds 2, so widths range from 1 to 4.
                pen.Width += 1;
            }
            if (member.IsHighlighted)
            {
                pen.Width += 2;
            }

            // ****** 線を描画 ******
            var points = member.GetTransformedPoints(qmat, bounds).Select(p => p.ToPoint()).ToList();
            // Only the first two points are drawn, so a linear member is always one segment. With
            // fewer than two points, the list indexer throws.
            g.DrawLine(pen, points[0], points[1]);
        }

        /// <summary>
        /// 面状構造体を描画
        /// </summary>
        internal static void DrawFilledMember(StructMember member, Graphics g, ViewBounds bounds, DrawEnum selFrmXYZ, string selectedName, double[,] qmat)
        {
            if (!IsVisibleInScope(member, selFrmXYZ, selectedName))
            {
                return;
            }
            // ブレッシュ
            var brush = new SolidBrush(Color.FromArgb(51, member.Color));

            // 四角形の座標を求める
            var points = member.GetTransformedPoints(qmat, bounds).Select(p => p.ToPoint()).ToArray();

            // 影付き
            g.FillPolygon(brush, points);


            // 格子を描画
            var shade = 0.75;
            // Alpha 51 of 255 (20%) keeps faces translucent, so overlapping walls and slabs stay
            // visible. The outline darkens RGB to 75% and keeps that alpha; a slab's (255, 128, 0)
            // becomes (191, 96, 0).
            var outlineColor = Color.FromArgb(brush.Color.A, (int)(brush.Color.R * shade), (int)(brush.Color.G * shade), (int)(brush.Color.B * shade));
            // A highlighted face gets a 10 px red outline instead.
            var pen = member.IsHighlighted ? new Pen(Color.Red, 10) : new Pen(outlineColor, 1);
            for (var i = 0; i < points.Count(); i++)
            {
                var start = points[i];
                // The last edge closes back to point 0.
                var end = i == points.Count() - 1 ? points[0] : points[i + 1];

                g.DrawLine(pen, start, end);
            }
        }

        /// <summary>
        /// 描画対象物の端部点を描画
        /// </summary>
        internal static void DrawPointMember(StructMember member, Graphics g, ViewBounds bounds, DrawEnum selFrmXYZ, string selectedName, double[,] qmat)
        {
            if (!IsVisibleInScope(member, selFrmXYZ, selectedName))
            {
                return;
            }
            // ブレッシュ
            var brush = new SolidBrush(member.IsHighlighted ? Color.Red : member.Color);

            // 四角形の座標を求める
            var point = member.GetTransformedPoints(qmat, bounds).Select(p => p.ToPoint()).First();

            // The diameter is 8 px, or 16 when highlighted. size / 2 is integer division, and the
            // circle is centred on the first projected point.
            int size = member.IsHighlighted ? 16 : 8;

            g.FillEllipse(brush, (int)(point.X - (size / 2)), (int)(point.Y - (size / 2)), size, size);
        }
        #endregion

        #region TreeViewの操作
        /// <summary>
        /// TreeViewを描画
        /// </summary>
        internal static void PopulateTree(TreeView tv, List<string> listX, List<string> listY, List<string> listZ)
        {
            // Builds four root nodes in a fixed order: the whole-model node, then floors, X frames
            // and Y frames. Each heading gets one child per name.
            tv.Nodes.Clear();

            var wholeNode = new TreeNode(StringTable.ReadText17490Len10());
            tv.Nodes.Add(wholeNode);
            // Only the whole-model node starts bold, which matches ViewState's default whole-model
            // scope.
            SetNodeFont(tv, wholeNode);

            // 階
            var nodeSou = new TreeNode(StringTable.ReadTextAt932Length2());
            // Duplicate names in a list become duplicate child nodes.
            listZ.ForEach(p => nodeSou.Nodes.Add(p));
            tv.Nodes.Add(nodeSou);

            // X軸
            var nodeFrameX = new TreeNode(StringTable.ReadText2454Len10());
            listX.ForEach(p => nodeFrameX.Nodes.Add(p));
            tv.Nodes.Add(nodeFrameX);

            // Y軸
            var nodeFrameY = new TreeNode(StringTable.ReadText1134Len10());
            listY.ForEach(p => nodeFrameY.Nodes.Add(p));
            tv.Nodes.Add(nodeFrameY);

            // ******* reset *******
            tv.SelectedNode = tv.Nodes[0];
            tv.ExpandAll();
            tv.Nodes[0].EnsureVisible();
        }

        /// <summary>
        /// 選択したのTreeNodeのテキストを太文字にする
        /// </summary>
        internal static void SetNodeFont(TreeView tv, TreeNode node)
        {
            node.NodeFont = new Font(tv.Font, FontStyle.Bold);
            node.Text = node.Text;
        }

        /// <summary>
        /// TreeViewをマウスクリックした際の処理
        /// </summary>
        internal static void OnTreeNodeClick(TreeNodeMouseClickEventArgs e, ref ViewState view, TreeView tv, PictureBox picture1, PictureBox picture2)
        {
            // 見出しのノードを除外
            if (e.Node.Text == null || e.Node.Text == StringTable.ReadTextAt932Length2() || e.Node.Text == StringTable.ReadText2454Len10() || e.Node.Text == StringTable.ReadText1134Len10())
            {
                // Heading nodes are recognised by text equal to the same string-table entries
                // PopulateTree used. A floor or frame named like a heading would also be ignored.
                return;
            }

            // 全ノードを非太文字に
            foreach (TreeNode x1 in tv.Nodes)
            {
                // Fonts are reset four levels deep, which covers the two levels PopulateTree
                // creates.
                x1.NodeFont = new Font(tv.Font, FontStyle.Regular);
                foreach (TreeNode x2 in x1.Nodes)
                {
                    x2.NodeFont = new Font(tv.Font, FontStyle.Regular);
                    foreach (TreeNode x3 in x2.Nodes)
                    {
                        x3.NodeFont = new Font(tv.Font, FontStyle.Regular);
                        foreach (TreeNode x4 in x3.Nodes)
                        {
                            x4.NodeFont = new Font(tv.Font, FontStyle.Regular);
                        }
                    }
                }
            }

            // ＴｒｅｅＮｏｄｅをクリックすると太文字の表示になる
            SetNodeFont(tv, e.Node);

            // ******* 表示座標系の原点の種類 *******
            // ******* ３Ｄの場合の処理 *******
            if (e.Node.Text == StringTable.ReadText17490Len10())
            {
                // The whole-model node keeps the previous SelectedName, which nothing reads while
                // the scope is the whole model.
                view.Scope = DrawEnum.全体;
            }
            else
            {
                // ******* 階・軸ごとの場合 *******
                var parentText = e.Node.Parent.Text;
                // Any other node is a child of a heading, and the heading text picks the scope. If
                // it matches none, Scope stays as it was but SelectedName still changes.
                if (parentText == StringTable.ReadTextAt932Length2())
                {
                    view.Scope = DrawEnum.Floor;
                }
                else if (parentText == StringTable.ReadText2454Len10())
                {
                    view.Scope = DrawEnum.FrameX;
                }
                else if (parentText == StringTable.ReadText1134Len10())
                {
                    view.Scope = DrawEnum.FrameY;
                }

                view.SelectedName = e.Node.Text;
            } // > else

            // 描画開始
            RefreshView(picture1, view);
            // Both pictures are reset to the scope's default angles and refitted synchronously.
            RefreshView(picture2, view);
        }
        #endregion

        #region 公開機能利用

        /// <summary>
        /// TreeViewを描画
        /// </summary>
        /// <param name="tv">TreeView</param>
        /// <param name="members">描画対象物</param>
        /// <param name="floorNames">階一覧</param>
        internal static void PopulateMemberTree(TreeView tv, List<StructMember> members, List<string> floorNames)
        {
            // Builds a different tree from PopulateTree: an all-members root plus one root per
            // floor, each with one checked child per member type present. The check states drive
            // IsVisible.
            tv.Nodes.Clear();

            // 全体を描画
            var allNode = new TreeNode(StringTable.ReadText18088Len8()) { Checked = true };

            // 図形の形状を描画
            AddBuzaiNodes(allNode, members, "");
            tv.Nodes.Add(allNode);

            // 階ごと
            foreach (var floorName in floorNames)
            {
                // The floor name is wrapped in string-table prefix and suffix text, which
                // ApplyCheckStateTrimmed strips again to recover it.
                var floorNode = new TreeNode(StringTable.ReadText18030Len20() + floorName + StringTable.ReadText17876Len20()) { Checked = true };

                // 図形の形状を描画
                AddBuzaiNodes(floorNode, members, floorName);

                tv.Nodes.Add(floorNode);
            }

            // ******** reset ********
            tv.SelectedNode = tv.Nodes[0];
            tv.ExpandAll();
            tv.Nodes[0].EnsureVisible();
        }

        /// <summary>
        /// 図形の形状を描画
        /// </summary>
        private static void AddBuzaiNodes(TreeNode node, List<StructMember> members, string floorName = "")
        {
            // An empty floorName matches members on every floor, as the all-members node needs. A
            // type gets a child only if at least one member qualifies, and children follow the
            // fixed order below.
            bool IsTarget(StructMember p, EnumBuzaiType type) => p.BuzaiType == type && (floorName == "" || floorName == p.FloorName2);

            // ******* 図形の描画表示 *******
            if (members.Any(p => IsTarget(p, EnumBuzaiType.柱)))
            {
                // The child text is ExtEnumText.ToText of the type, the same text ApplyCheckState
                // compares against.
                node.Nodes.Add(new TreeNode(ExtEnumText.ToText(EnumBuzaiType.柱)) { Checked = true });
            }
            if (members.Any(p => IsTarget(p, EnumBuzaiType.梁)))
            {
                node.Nodes.Add(new TreeNode(ExtEnumText.ToText(EnumBuzaiType.梁)) { Checked = true });
            }
            if (members.Any(p => IsTarget(p, EnumBuzaiType.小梁)))
            {
                node.Nodes.Add(new TreeNode(ExtEnumText.ToText(EnumBuzaiType.小梁)) { Checked = true });
            }
            if (members.Any(p => IsTarget(p, EnumBuzaiType.ブレース)))
            {
                node.Nodes.Add(new TreeNode(ExtEnumText.ToText(EnumBuzaiType.ブレース)) { Checked = true });
            }
            if (members.Any(p => IsTarget(p, EnumBuzaiType.壁)))
            {
                node.Nodes.Add(new TreeNode(ExtEnumText.ToText(EnumBuzaiType.壁)) { Checked = true });
            }
            if (members.Any(p => IsTarget(p, EnumBuzaiType.スラブ)))
            {
                node.Nodes.Add(new TreeNode(ExtEnumText.ToText(EnumBuzaiType.スラブ)) { Checked = true });
            }
            if (members.Any(p => IsTarget(p, EnumBuzaiType.基礎)))
            {
                node.Nodes.Add(new TreeNode(ExtEnumText.ToText(EnumBuzaiType.基礎)) { Checked = true });
            }
        }

        internal static void HandleCheckAllEmpty(bool checkAll, List<StructMember> members, List<StructMember> diffMembers)
        {
        }

        /// <summary>
        /// 階・部材種別に一致する描画対象物の描画フラグを設定
        /// </summary>
        internal static void ApplyCheckState(string floorName, string buzai, bool checkFlg, List<StructMember> members, List<StructMember> diffMembers)
        {
            // Sets IsVisible on both lists for members that match both the type text and the exact
            // floor name. Nothing is repainted here, so the caller must refresh to show the
            // change.
            members.Where(p => buzai == ExtEnumText.ToText(p.BuzaiType) && p.FloorName2 == floorName).ToList().ForEach(p => p.IsVisible = checkFlg);
            diffMembers.Where(p => buzai == ExtEnumText.ToText(p.BuzaiType) && p.FloorName2 == floorName).ToList().ForEach(p => p.IsVisible = checkFlg);
        }

        /// <summary>
        /// 階ノードの表示文字から階名を取り出して描画フラグを設定
        /// </summary>
        internal static void ApplyCheckStateTrimmed(string floorName, string buzai, bool checkFlg, List<StructMember> members, List<StructMember> diffMembers)
        {
            // The prefix and suffix are stripped only when both are present; otherwise the text is
            // used unchanged as the floor name.
            if (floorName.StartsWith(StringTable.ReadText18030Len20()) && floorName.EndsWith(StringTable.ReadText17876Len20()))
            {
                floorName = floorName.Remove(0, StringTable.ReadText18030Len20().Length);
                floorName = floorName.Remove(floorName.Length - StringTable.ReadText17876Len20().Length);
            }
            ApplyCheckState(floorName, buzai, checkFlg, members, diffMembers);
        }

        /// <summary>
        /// 子ノードのチェック状態を親に合わせる
        /// </summary>
        internal static void CheckChildren(TreeNode node)
        {
            if (node.Nodes != null)
            {
                for (var i = 0; i < node.Nodes.Count; i++)
                {
                    // The parent's state is pushed down the whole subtree, depth-first.
                    node.Nodes[i].Checked = node.Checked;
                    CheckChildren(node.Nodes[i]);
                }
            }
        }

        /// <summary>
        /// 子ノードのチェック状態から親ノードのチェック状態を更新
        /// </summary>
        internal static void UpdateParentCheck(TreeNode node)
        {
            if (node.Parent != null)
            {
                // The background is reset first, so a parent that becomes fully checked or
                // unchecked loses the partial-check colour.
                node.Parent.BackColor = Color.White;
                var count = CountCheckedChildren(node.Parent);
                if (count == 0)
                {
                    node.Parent.Checked = false;
                }
                else if (count == node.Parent.Nodes.Count)
                {
                    node.Parent.Checked = true;
                }
                else
                {
                    // A partly checked parent is shown as checked with a light-gray background,
                    // since TreeView checkboxes have no third state.
                    node.Parent.Checked = true;
                    node.Parent.BackColor = PartialCheckColor;
                }
                // This walks up to the root, re-evaluating each ancestor from its own children.
                UpdateParentCheck(node.Parent);
            }
        }

        /// <summary>
        /// チェックされた子ノードの数
        /// </summary>
        internal static int CountCheckedChildren(TreeNode node)
        {
            var count = 0;
            for (var i = 0; i < node.Nodes.Count; i++)
            {
                if (node.Nodes[i].Checked)
                {
                    count++;
                }
            }
            return count;
        }

        /// <summary>
        /// 最上位ノードのテキスト
        /// </summary>
        internal static string GetRootText(TreeNode node)
        {
            // Follows Parent links to the top and returns that node's text.
            if (node.Parent != null)
            {
                return GetRootText(node.Parent);
            }
            return node.Text;
        }
        #endregion

        /// <summary>
        /// 図形表示用の表示状態
        /// </summary>
        internal class ViewState
        {
            /// <summary>
            /// 現在見てる方向
            /// </summary>
            internal DrawEnum Scope;
            /// <summary>
            /// Holds the floor or frame name for the current Scope; it is not read in whole-model
            /// scope.
            /// </summary>
            internal string SelectedName;
            /// <summary>
            /// When true, the next RenderModelTo refits the window to the model. The pan, zoom and
            /// rotate handlers clear it to keep the user's view.
            /// </summary>
            internal bool NeedsRedraw;
            /// <summary>
            /// Heading in degrees, kept in 0–360 by OnMouseMovePan.
            /// </summary>
            internal double Angle;
            /// <summary>
            /// Elevation in degrees, kept in −360–360 by OnMouseMovePan and folded by
            /// ComputeViewMatrices.
            /// </summary>
            internal int Elevation;
            /// <summary>
            /// Angles at the last rotation repaint, used to limit repaints to changes of 1° or
            /// more.
            /// </summary>
            internal double LastAngle;
            internal int LastElevation;
            /// <summary>
            /// Set by RenderModel and used by RenderModelTo when no Graphics is passed.
            /// </summary>
            internal Graphics CachedGraphics;
            /// <summary>
            /// Forward matrix from the last RenderModelTo, read by OnMouseDownSelect for hit tests.
            /// </summary>
            internal double[,] ViewMatrix;
            /// <summary>
            /// Window size in model units, equal to Scale times the client size after a fit or
            /// zoom.
            /// </summary>
            internal double ViewWidth;
            internal double ViewHeight;
            /// <summary>
            /// Window centre in view-space model units after a fit, pan or zoom. Resize and reset
            /// store pixel values here, and the next fit replaces them.
            /// </summary>
            internal double CenterX;
            internal double CenterY;

            internal ViewState()
            {
                Scope = DrawEnum.全体;
                SelectedName = "";
                // Starting with NeedsRedraw set makes the first paint compute a nonzero Scale.
                NeedsRedraw = true;
            }
        }

        /// <summary>
        /// The visible window in view space, in rotated model units. MinX/MaxX run horizontally and
        /// MinY/MaxY vertically with MaxY at the top row; Scale is model units per pixel.
        /// </summary>
        internal class ViewBounds
        {
            internal double MinX;
            internal double MaxX;
            internal double MinY;
            internal double MaxY;
            /// <summary>
            /// Scale is zero until the first fit. ToModelX and ToModelY divide by it, so projection
            /// needs a prior paint with NeedsRedraw set.
            /// </summary>
            internal double Scale;

            internal ViewBounds()
            {
                MinX = 0;
                MaxX = 0;
                MinY = 0;
                MaxY = 0;
                Scale = 0;
            }
        }

        internal class MouseState
        {
            /// <summary>
            /// Pixel position from which the current pan or rotate drag is measured.
            /// </summary>
            internal double DragStartX;
            internal double DragStartY;
            /// <summary>
            /// Last cursor position seen by OnMouseMovePan, used as the zoom focus.
            /// </summary>
            internal double CursorX;
            internal double CursorY;
        }

        /// <summary>
        /// Bundles one view's state, mouse state and bounds. Scale starts at 0 and NeedsRedraw at
        /// true, so the first render must refit.
        /// </summary>
        internal class ViewContext
        {
            internal ViewBounds Bounds;
            internal ViewState View;
            internal MouseState Mouse;
            internal ViewContext()
            {
                View = new ViewState();
                Mouse = new MouseState();

                View.NeedsRedraw = true;
                Bounds = new ViewBounds()
                {
                    Scale = 0,
                    MaxX = 0,
                    MinX = 0,
                    MaxY = 0,
                    MinY = 0
                };
            }
        }

        #region IF 複数の図形表示用太い線分
        /// <summary>
        /// 図形表示用複数の線分
        /// </summary>
        internal class StructMember
        {
            /// <summary>
            /// 座標リスト
            /// </summary>
            internal List<Vector3D> Points;

            /// <summary>
            /// 通り芯：Z  (階-通芯に使用)
            /// </summary>
            internal string FloorName2;

            /// <summary>
            /// 通り芯：X
            /// </summary>
            internal List<string> XFrames;

            /// <summary>
            /// 通り芯：Y
            /// </summary>
            internal List<string> YFrames;

            /// <summary>
            /// 部材の種類(xPlで利用)
            /// </summary>
            internal EnumBuzaiType BuzaiType;

            /// <summary>
            /// 図形ビュー線色
            /// </summary>
            internal Color Color;

            /// <summary>
            /// クリック判定(True:クリック対象物の場合,False:クリックしていない)
            /// </summary>
            internal bool IsHighlighted;

            /// <summary>
            /// 描画フラグ(True:描画する,False:描画しない)
            /// </summary>
            internal bool IsVisible;
            internal string Name1;
            /// <summary>
            /// When a click selects a row in the record list, this is matched against a record's
            /// CodeSuffix, with FloorName2 against CodePrefix.
            /// </summary>
            internal string Name22;

            /// <summary>
            /// Any value other than no widens the drawn line by 1 px.
            /// </summary>
            internal EnumState State;


            /// <summary>
            /// コンストラクタ
            /// </summary>
            /// <param name="points">描画対象物の形状</param>
            /// <param name="buzaiType">部材の種類</param>
            /// <param name="name1">名称1</param>
            /// <param name="name22">名称2</param>
            /// <param name="floorName2">通芯：Z軸</param>
            /// <param name="xFrames">通芯：X軸</param>
            /// <param name="yFrames">通芯：Y軸</param>
            internal StructMember(List<Vector3D> points, EnumBuzaiType buzaiType, string name1, string name22, string floorName2 = "", List<string> xFrames = null, List<string> yFrames = null)
            {
                // The list reference is stored as given, so later changes the caller makes to it
                // change the drawn shape.
                Points = points;
                FloorName2 = floorName2;

                // Null frame lists become empty lists, so the Contains calls in scope checks
                // always have a list.
                XFrames = xFrames ?? new List<string>();
                YFrames = yFrames ?? new List<string>();
                BuzaiType = buzaiType;
                // The colour is derived from the type here and again by RefreshMemberColors, which
                // overwrites any colour set in between.
                UpdateColor();

                IsHighlighted = false;
                IsVisible = true;
                Name1 = name1;
                Name22 = name22;
                State = EnumState.no;
            }

            /// <summary>
            /// The three kinds do not overlap. A type outside all three is neither drawn by
            /// DrawAllMembers nor hit by FindNearestMember.
            /// </summary>
            internal bool IsFoundation => BuzaiType == EnumBuzaiType.基礎;
            internal bool IsLinear => BuzaiType == EnumBuzaiType.柱 || BuzaiType == EnumBuzaiType.梁 || BuzaiType == EnumBuzaiType.小梁 || BuzaiType == EnumBuzaiType.ブレース;
            internal bool IsPlanar => BuzaiType == EnumBuzaiType.壁 || BuzaiType == EnumBuzaiType.スラブ;

            /// <summary>
            /// 描画対象物を座標変換
            /// </summary>
            /// <param name="qmat">座標変換行列</param>
            /// <param name="selectBas">表示座標系原点、最大点</param>
            internal List<Vector3D> GetTransformedPoints(double[,] qmat, ViewBounds selectBas)
            {
                // Projects every point to screen pixels with the given matrix and window; each
                // result has z = 0.
                return Points.Select(p => TransformToScreen(p, qmat, selectBas)).ToList();
            }

            #region TreeView内の描画オブジェクトを同定する際に使用
            /// <summary>
            /// 描画対象物が同じか？
            /// </summary>
            internal bool IsSameGeometry(StructMember other)
            {
                // Points are compared pairwise in order, each within 0.1 model units, so the same
                // segment stored in reverse order does not match.
                if (Points.Count != other.Points.Count)
                {
                    return false;
                }
                for (var i = 0; i < Points.Count; i++)
                {
                    if (Points[i].DistanceTo(other.Points[i]) >= 0.1)
                    {
                        return false;
                    }
                }

                return true;
            }
            #endregion

            /// <summary>
            /// Walls are (0, 128, 0), slabs (255, 128, 0), and every other type black.
            /// </summary>
            internal void UpdateColor()
            {
                // 見えてる方向の線色＆ブレッシュ

                Color = BuzaiType == EnumBuzaiType.壁 ? Color.FromArgb(0, 128, 0) : BuzaiType == EnumBuzaiType.スラブ ? Color.FromArgb(255, 128, 0) : Color.Black;
            }
        }
        #endregion

        /// <summary>
        /// 描画範囲
        /// </summary>
        internal enum DrawEnum
        {
            /// <summary>
            /// 全体
            /// </summary>
            全体 = -1,

            /// <summary>
            /// X軸方向から見た図形
            /// </summary>
            FrameX = 1,

            /// <summary>
            /// Y軸方向から見た図形
            /// </summary>
            FrameY = 2,

            /// <summary>
            /// Z軸方向から見た図形
            /// </summary>
            Floor = 3,
        }

        internal static void RefreshMemberColors()
        {
            // Members and DiffMembers must both be assigned first; ForEach on a null list throws.
            Members.ForEach(x => x.UpdateColor());
            DiffMembers.ForEach(x => x.UpdateColor());
        }

        internal static void ResetMemberHighlights()
        {
            // Clears the highlight on every member of both lists; a repaint is needed to show the
            // change.
            Members.ForEach(x => x.IsHighlighted = false);
            DiffMembers.ForEach(x => x.IsHighlighted = false);
        }

        /// <summary>
        /// 図形表示一覧
        /// </summary>
        internal static List<StructMember> Members;

        /// <summary>
        /// 図形表示一覧
        /// </summary>
        internal static List<StructMember> DiffMembers;

        /// <summary>
        /// 階一覧
        /// </summary>
        internal static List<string> FloorNames;

        /// <summary>
        /// X軸一覧
        /// </summary>
        internal static List<string> FrameXNames;

        /// <summary>
        /// Y軸一覧
        /// </summary>
        internal static List<string> FrameYNames;

        internal static ViewContext Context;

        /// <summary>
        /// Pixel radius for picking a foundation marker in IsNearPoint.
        /// </summary>
        internal const double ClosestDistanceLimit = 3;

        /// <summary>
        /// Pixel distance for picking a linear member in IsNearLine.
        /// </summary>
        internal const double PickTolerance = 8;

        internal const int DefaultSampleCountX = 2;

        internal const int DefaultSampleCountY = 2;

        /// <summary>
        /// 一部の子ノードのみチェックされている親ノードの背景色
        /// </summary>
        private static Color PartialCheckColor = Color.LightGray;

    }
}
