/*
 * Finds grid axes from element plan positions. CalcToriJiku gathers each column's bottom and top
 * X/Y positions, and when CalcBlockGirderEdge is set, the fixed coordinate of girders that run
 * straight along one direction. ToAxes then sorts these positions and groups them into named axes.
 * The column, girder and floor arrays leave element 0 unused, while the axis lists are zero-based,
 * so AxisX, AxisY and Node subtract one from the axis index. The setters must run before
 * CalcToriJiku, and lookups are valid only after it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using App.Conversion;

namespace AxisMaker
{
    /// <summary>
    /// 取り軸の計算：柱（と、CalcBlockGirderEdge なら大梁）の平面位置から X・Y 通りを求め、
    /// 階（床）と組んで節点格子を作る。配列は 1 始まり（要素 0 は使わない）。座標は mm。
    /// </summary>
    internal class MakeToriJiku
    {
        internal struct amAxisStructure
        {
            internal string name;
            internal double pos;
        }

        internal struct amColumnStructure
        {
            internal double B;
            internal double D;
            internal double bPosX;
            internal double bPosY;
            internal double tPosX;
            internal double tPosY;
        }

        internal struct amGirderStructure
        {
            internal double W;
            internal int z;
            internal double sPosX;
            internal double sPosY;
            internal double ePosX;
            internal double ePosY;
        }

        internal struct amFloorStructure
        {
            internal string name;
            internal double level;
        }

        internal struct amNodeStructure
        {
            internal double posX;
            internal double posY;
            internal double posZ;
        }

        /// <summary>この距離（mm）以内の位置は同じ通り</summary>
        private const double SameAxisTolerance = 1.0;

        /// <summary>既存の通りと照合するときの最大距離（呼び出し側が使う）</summary>
        internal double NearDist;
        internal int CalcMode;
        internal double CalcBlockArea;
        /// <summary>true なら X・Y 方向に沿う大梁の位置も通りにする</summary>
        internal bool CalcBlockGirderEdge;
        internal string NodeConfigPath;

        /// <summary>X・Y・Z 方向のスパン数（通り・階の数 − 1）</summary>
        internal int Nspx;
        internal int Nspy;
        internal int Nspz;

        private amColumnStructure[] columns = new amColumnStructure[1];
        private amGirderStructure[] girders = new amGirderStructure[1];
        private amFloorStructure[] floors = new amFloorStructure[1];
        private List<amAxisStructure> axesX = new List<amAxisStructure>();
        private List<amAxisStructure> axesY = new List<amAxisStructure>();

        internal void SetColumn(amColumnStructure[] items) => columns = items;

        internal void SetGirder(amGirderStructure[] items) => girders = items;

        internal void SetFloor(amFloorStructure[] items) => floors = items;

        /// <summary>
        /// 通りを求める。keepPrevious が false なら前回の結果を捨てる。progress は 0..100 を受け取る（null 可）。
        /// </summary>
        internal void CalcToriJiku(bool keepPrevious, Action<int> progress)
        {
            // With keepPrevious, the previous axis positions are fed back in, so old axes remain
            // and can absorb new positions that fall within tolerance.
            var xs = new List<double>();
            var ys = new List<double>();
            if (keepPrevious)
            {
                xs.AddRange(axesX.Select(a => a.pos));
                ys.AddRange(axesY.Select(a => a.pos));
            }
            // Both bottom and top positions are added, so an inclined column can yield two
            // separate axes.
            foreach (var c in columns.Skip(1))
            {
                xs.Add(c.bPosX);
                xs.Add(c.tPosX);
                ys.Add(c.bPosY);
                ys.Add(c.tPosY);
            }
            progress?.Invoke(50);
            if (CalcBlockGirderEdge)
            {
                foreach (var g in girders.Skip(1))
                {
                    // A girder along Y lies on an X axis, and one along X on a Y axis.
                    if (Math.Abs(g.sPosX - g.ePosX) <= SameAxisTolerance)
                        xs.Add(g.sPosX);
                    if (Math.Abs(g.sPosY - g.ePosY) <= SameAxisTolerance)
                        ys.Add(g.sPosY);
                }
            }
            axesX = ToAxes(xs, StringTable.XAxisPrefix());
            axesY = ToAxes(ys, StringTable.YAxisPrefix());
            Nspx = axesX.Count - 1;
            Nspy = axesY.Count - 1;
            // floors carries an unused element 0, so 4 floors in a length-5 array give 3 spans.
            Nspz = floors.Length - 2;
            progress?.Invoke(100);
        }

        /// <summary>位置を並べ、許容値以内のものを一つの通り（平均位置）にまとめる</summary>
        private static List<amAxisStructure> ToAxes(List<double> positions, string prefix)
        {
            var groups = new List<List<double>>();
            // Positions are sorted first, so grouping needs only one pass comparing each value
            // with the current group.
            foreach (var p in positions.OrderBy(p => p))
            {
                // Each position is compared with the group's last member, not its first, so groups
                // chain. For example, 0, 0.8 and 1.6 form one axis at 0.8 even though the ends are
                // 1.6 apart.
                if (groups.Count > 0 && p - groups.Last().Last() <= SameAxisTolerance)
                    groups.Last().Add(p);
                else
                    groups.Add(new List<double> { p });
            }
            // Axes are named from 1 in ascending position. For example, 1000, 1000.5 and 5000 give
            // prefix+1 at 1000.25 and prefix+2 at 5000. Empty input gives an empty list, and Nspx
            // then becomes -1.
            return groups.Select((g, i) => new amAxisStructure { name = prefix + (i + 1), pos = g.Average() }).ToList();
        }

        /// <summary>
        /// A 1-based index maps to list element index-1, so 0 or a value above Count throws
        /// ArgumentOutOfRangeException.
        /// </summary>
        internal amAxisStructure AxisX(short index) => axesX[index - 1];

        internal amAxisStructure AxisY(short index) => axesY[index - 1];

        /// <summary>
        /// Axes are shifted to zero-based, but floors is indexed directly because its element 0 is
        /// unused.
        /// </summary>
        internal amNodeStructure Node(short ix, short iy, short iz) =>
            new amNodeStructure { posX = axesX[ix - 1].pos, posY = axesY[iy - 1].pos, posZ = floors[iz].level };
    }
}
