using Autodesk.Revit.DB;
using System.Collections.Generic;
using System;
using System.Linq;
namespace App.Conversion
{
    //幾何計算・定数
    internal class GeometryUtils
    {
        //ゼロとみなす閾値
        internal static double Tolerance = 0.01;

        //重力加速度
        internal const double StandardGravity = 9.80665; //(m/s2)

        //鋼密度
        internal const double SteelDensity = 7.85; //(t/m3)

        //重力単位系の単位換算
        internal static double MassToWeight(double mass) => mass * StandardGravity;

        //2線分が交差するとみなして良いか判定
        internal static bool IntersectSegments(XYZ start1, XYZ end1, XYZ start2, XYZ end2, out bool atStart, out bool atEnd,
            out double param1, out double param2, bool checkRange = true, bool loose = false)
        {
            atStart = false;
            atEnd = false;
            param1 = 0;
            param2 = 0;
            // The tolerance for zero length and parallel lines is fixed at 0.01 and is separate
            // from GeometryUtils.Tolerance.
            double tolerance = 0.01;
            double length1 = (end1 - start1).GetLength();
            double length2 = (end2 - start2).GetLength();
            //①単位ベクトルに変換
            XYZ direction1 = (end1 - start1).Normalize();
            XYZ direction2 = (end2 - start2).Normalize();
            if ((start1 - end1).GetLength() < tolerance)
                return false; //芯の長さがゼロ
            if ((start2 - end2).GetLength() < tolerance)
                return false; //芯の長さがゼロ
            // This rejects lines whose unit vectors cross to less than 0.01, which is roughly an
            // angle under 0.6 degrees, and so keeps the denominator away from zero.
            if (direction1.CrossProduct(direction2).GetLength() < tolerance)
                return false; //芯同士が平行
            double denominator = 1 - Math.Pow(direction1.DotProduct(direction2), 2);
            //②始点間のベクトル
            XYZ offset = start2 - start1;
            //③各直線上の最近接点までの距離
            param1 = (direction1.DotProduct(offset) - direction1.DotProduct(direction2) * direction2.DotProduct(offset)) / denominator;
            // param1 and param2 are distances along each line in model units, not fractions of the
            // length. They can be negative or larger than the segment length.
            param2 = (-direction2.DotProduct(offset) + direction1.DotProduct(direction2) * direction1.DotProduct(offset)) / denominator;
            //④交点を求める
            XYZ point1 = start1 + param1 * direction1;
            XYZ point2 = start2 + param2 * direction2;
            // From here on, the tolerance is the allowed gap between the two closest points, which
            // is 50 when loose and 0.1 otherwise. The same value also widens the accepted range of
            // the parameters.
            tolerance = loose ? 50 : 0.1;
            if ((point1 - point2).GetLength() < tolerance) //交差している
            {
                //線分の範囲内かどうか
                if (checkRange == true)
                {
                    if ((-tolerance <= param1 && param1 <= length1 + tolerance) && (-tolerance <= param2 && param2 <= length2 + tolerance))
                    {
                        // atStart and atEnd refer only to the first segment; when the range is not
                        // checked, both are left false.
                        atStart = Math.Abs(param1) < tolerance;
                        atEnd = Math.Abs(param1 - length1) < tolerance;
                        return true;
                    }
                }
                else
                {
                    // Without a range check, any near-meeting of the infinite lines counts as an
                    // intersection.
                    return true;
                }
            }
            return false;
        }

        //2線分が交差するとみなして良いか判定し、交点も返す
        internal static bool IntersectSegmentsWithPoints(
                XYZ start1, XYZ end1, XYZ start2, XYZ end2,
                out bool atStart, out bool atEnd,
                out double param1, out double param2, out XYZ point1, out XYZ point2, bool checkRange = true)
        {
            //交差とみなして良いか判定
            bool result = IntersectSegments(start1, end1, start2, end2, out atStart, out atEnd, out param1, out param2, checkRange);

            //交点を求める
            point1 = start1 + param1 * (end1 - start1).Normalize();
            // The points are recomputed even when the result is false. They stay valid for the
            // infinite lines, or fall back to the start points if the check exited early with
            // parameter 0.
            point2 = start2 + param2 * (end2 - start2).Normalize();


            return result;
        }

        //4点が同一平面上にあるか判定
        internal static bool IsNearPlane(XYZ point1, XYZ point2, XYZ point3, XYZ point4)
        {
            // point1 is the apex, so the height is its distance from the plane through the other
            // three points.
            double height = ComputeFlatnessRatio(point2, point3, point4, point1);

            // The threshold is an absolute height of 0.01, so it does not scale with the size of
            // the shape.
            return height < 0.01;
        }

        //四面体の体積と底面積から高さを求める
        internal static double ComputeFlatnessRatio(XYZ corner1, XYZ corner2, XYZ corner3, XYZ apex)
        {
            Matrix3 matrix = new Matrix3(corner1 - apex, corner2 - apex, corner3 - apex);
            // The tetrahedron volume is one sixth of the absolute determinant of the three edge
            // vectors.
            double volume = Math.Abs(matrix.Determinant) / 6; //体積
            double area = (corner2 - corner1).CrossProduct(corner3 - corner1).GetLength() / 2;

            //体積/面積で高さを得る
            double height = volume / area * 3;

            return height;
        }

        //2つの単位ベクトルが同じ向きか（差の長さが許容値以内）
        internal static bool IsParallel(XYZ unit1, XYZ unit2, double tolerance) => (unit1 - unit2).GetLength() <= tolerance;

        //同一直線上の座標を除いた頂点リストを返す
        internal static List<XYZ> RemoveCollinearPoints(List<XYZ> points)
        {
            List<XYZ> result = new List<XYZ>();

            // Three or fewer points are returned as the same list instance, not as a copy.
            if (points.Count <= 3)
            {
                return points;
            }

            for (int i = 0; i < points.Count(); i++)
            {
                XYZ previous;
                XYZ next;

                if (i == 0)
                {
                    previous = points.Last();
                    next = points[i + 1];

                }
                else if (i == points.Count - 1)
                {

                    previous = points[i - 1];
                    next = points.First();
                }
                else
                {
                    previous = points[i - 1];
                    next = points[i + 1];
                }

                XYZ incoming = (points[i] - previous).Normalize();
                XYZ outgoing = (next - points[i]).Normalize();

                // A point is dropped when its incoming and outgoing unit directions match within
                // 0.01. This drops only straight continuations: a 180-degree reversal has a
                // difference of 2 and is kept.
                if ((incoming - outgoing).GetLength() > 0.01)
                {
                    result.Add(points[i]);
                }
            }

            return result;
        }

        //ある座標をある線分に投影する
        internal static bool ProjectPointOnLine(XYZ point, XYZ lineStart, XYZ lineEnd, out double distance, out XYZ foot, out double ratio, bool includeEnds = false)
        {
            distance = 0;
            foot = new XYZ();
            ratio = 0;

            //線分のベクトル
            XYZ lineVector = lineEnd - lineStart;

            //始点から対象座標へのベクトル
            XYZ pointVector = point - lineStart;

            //ゼロ割防止
            if (lineVector.GetLength() < Tolerance)
            {
                return false;
            }

            //距離（ある座標からある線への距離）
            distance = lineVector.CrossProduct(pointVector).GetLength() / lineVector.GetLength();

            //線分上の割合
            ratio = lineVector.DotProduct(pointVector) / Math.Pow(lineVector.GetLength(), 2);

            //最短距離となる線上点座標
            double projectedLength = lineVector.DotProduct(pointVector) / lineVector.GetLength();
            foot = lineStart + projectedLength * lineVector.Normalize();

            // The two snaps differ in tolerance: 1e-7 near 0 and 1e-8 near 1.
            if (Math.Abs(ratio) < 0.0000001)
            {
                ratio = 0;
            }
            if (Math.Abs(1 - ratio) < 0.00000001)
            {
                ratio = 1;
            }

            //端点を含めて内分点ならtrue
            if (includeEnds == true)
            {
                return 0 <= ratio && ratio <= 1;
            }
            else
            {
                return 0 < ratio && ratio < 1;
            }
        }

        //2つのベクトルの角度
        internal static double AngleBetween(XYZ vector1, XYZ vector2, bool inDegrees = false)
        {
            vector1 = vector1.Normalize();
            vector2 = vector2.Normalize();

            double angle;

            // cosを求める(単位ベクトル同士の内積)
            double cosine = vector1.DotProduct(vector2);

            //外積の大きさと内積から角度を求める
            angle = Math.Atan2(vector1.CrossProduct(vector2).GetLength(), cosine);

            // Degree変換
            if (inDegrees == true)
            {
                angle *= 180 / Math.PI;
            }

            return angle;

        }

        //多角形の面積
        internal static double PolygonArea(List<XYZ> points)
        {

            //頂点数が3以上の必要あり
            if (points.Count <= 2)
            {
                return 0;
            }

            //投影した座標リスト
            List<XYZ> projected = new();

            //Z座標が同一の場合、投影をスキップ
            if (points.Select(f => f.Z).Distinct().Count() == 1)
            {
                projected = points;
            }
            else
            {
                //①　最初の辺と最後の辺から直交する単位ベクトルを求める
                XYZ axisX = (points[1] - points[0]).Normalize();
                // The normal is the sum of the cross products of all edges taken about the first
                // vertex, so it does not depend on the first and closing edges alone.
                XYZ axisY = (points.Last() - points[0]).Normalize();
                XYZ axisZ = points.Select((f, i) => (f - points[0]).CrossProduct(points[(i + 1) % points.Count] - points[0])).Aggregate(XYZ.Zero, (s, v) => s + v).Normalize();
                // axisY is recomputed so that the three axes are orthonormal, which keeps
                // distances, and so the area, unchanged by the rotation.
                axisY = axisZ.CrossProduct(axisX);


                //② 求めたベクトルから回転行列を作る
                Matrix3 rotation = new Matrix3(axisX, axisY, axisZ).Transpose();

                //③　最初の座標を原点に平行移動
                XYZ offset = -points[0];

                //④　回転により3次元座標から2次元座標に変換
                projected = points.Select(f => rotation * (f + offset)).ToList();

            }

            //⑤　2次元上のポリゴンの面積を求める
            double area = 0;
            foreach (var (point, index) in projected.Select((point, index) => (point, index)))
            {
                XYZ next;
                if (index == projected.Count - 1)
                {
                    next = projected[0];
                }
                else
                {
                    next = projected[index + 1];
                }

                // Shoelace sum. Example: the square (0,0),(1,0),(1,1),(0,1) gives 2, and half of
                // it gives area 1. The vertex order can be clockwise or counterclockwise because
                // the absolute value is taken.
                area += point.X * next.Y - next.X * point.Y;
            }

            area = Math.Abs(area) / 2;

            return area;
        }

        //軸周りに回転した座標
        internal static XYZ RotatePointAroundAxis(XYZ point, XYZ axisStart, XYZ axisEnd, double degrees)
        {
            XYZ relative = point - axisStart;

            //軸
            XYZ axis = (axisEnd - axisStart).Normalize();

            //回転ラジアン
            double radians = DegreesToRadians(degrees);

            double[,] matrix = new double[3, 3];

            //回転行列
            matrix[0, 0] = Math.Cos(radians) + Math.Pow(axis.X, 2) * (1 - Math.Cos(radians));
            matrix[0, 1] = axis.X * axis.Y * (1 - Math.Cos(radians)) - axis.Z * Math.Sin(radians);
            matrix[0, 2] = axis.X * axis.Z * (1 - Math.Cos(radians)) + axis.Y * Math.Sin(radians);
            matrix[1, 0] = axis.Y * axis.X * (1 - Math.Cos(radians)) + axis.Z * Math.Sin(radians);
            matrix[1, 1] = Math.Cos(radians) + Math.Pow(axis.Y, 2) * (1 - Math.Cos(radians));
            matrix[1, 2] = axis.Y * axis.Z * (1 - Math.Cos(radians)) - axis.X * Math.Sin(radians);
            matrix[2, 0] = axis.Z * axis.X * (1 - Math.Cos(radians)) - axis.Y * Math.Sin(radians);
            matrix[2, 1] = axis.Z * axis.Y * (1 - Math.Cos(radians)) + axis.X * Math.Sin(radians);
            matrix[2, 2] = Math.Cos(radians) + Math.Pow(axis.Z, 2) * (1 - Math.Cos(radians));


            //回転後に軸の始点を基準に戻す
            return axisStart + new XYZ(matrix[0, 0] * relative.X + matrix[0, 1] * relative.Y + matrix[0, 2] * relative.Z,
                matrix[1, 0] * relative.X + matrix[1, 1] * relative.Y + matrix[1, 2] * relative.Z,
                matrix[2, 0] * relative.X + matrix[2, 1] * relative.Y + matrix[2, 2] * relative.Z);

        }

        //範囲sourceから範囲cutを除いた範囲を求める
        internal static List<Interval> DifferenceIntervals(Interval source, Interval cut)
        {
            double start = source.Start;
            double end = source.End;
            double cutStart = cut.Start;
            double cutEnd = cut.End;
            List<Interval> result = new();

            // Example: source 0..10 with cut 3..5 gives 0..3 and 5..10; cut -2..4 gives 4..10.
            if (cutStart < start)
            {
                //共通なし
                if (cutEnd < start)
                {
                    result = new List<Interval> { new Interval(start, end) };
                }
                else if (cutEnd < end)
                {
                    result = new List<Interval> { new Interval(cutEnd, end) };
                }
                else
                {
                    result = new List<Interval>();
                }
            }
            else if (cutStart < end)
            {
                if (cutEnd < end)
                {
                    result = new List<Interval> { new Interval(start, cutStart), new Interval(cutEnd, end) };
                }
                else
                {
                    result = new List<Interval> { new Interval(start, cutStart) };
                }
            }
            else //共通部分なし
            {
                result = new List<Interval> { new Interval(start, end) };
            }
            //長さゼロの範囲を除く
            return result.Where(f => Math.Abs(f.Start - f.End) > 0.00001).ToList();
        }

        //範囲のリストから範囲を除く
        internal static List<Interval> SubtractIntervalFromList(List<Interval> sources, Interval cut)
        {
            List<Interval> result = new();
            for (int i = 0; i < sources.Count(); i++)
            {
                // Union removes only entries that are the same object, because Interval does not
                // override equality, so overlapping inputs can give overlapping outputs.
                result = result.Union(DifferenceIntervals(sources[i], cut)).ToList();
            }

            return result;
        }

        //2つの範囲の共通範囲を求める
        internal static bool TryGetIntervalOverlap(Interval first, Interval second, out Interval overlap)
        {
            overlap = new Interval(0, 0);
            // The out parameters are written directly into the fields of the new Interval.
            return TryOverlapRange(first.Start, first.End, second.Start, second.End, out overlap.Start, out overlap.End);
        }

        //2つの範囲が重なるか判定し、共通範囲を返す
        internal static bool TryOverlapRange(double start1, double end1, double start2, double end2, out double overlapStart, out double overlapEnd)
        {
            overlapStart = 0;
            overlapEnd = 0;
            // This assumes Start is at most End in both ranges, as the Interval constructor
            // guarantees. A range that only touches the other at an end point does not count as
            // overlapping.
            if (start2 < start1)
            {
                if (start1 < end2)
                {
                    overlapStart = start1;
                    overlapEnd = Math.Min(end2, end1);
                    return true;
                }
                return false;
            }
            if (start2 < end1)
            {
                overlapStart = start2;
                overlapEnd = Math.Min(end2, end1);
                return true;
            }
            return false;
        }

        //座標が全て一致するか（ゆるい）
        internal static bool AllPointsMatch(XYZ[] points1, XYZ[] points2, double tolerance = 1)
        {
            // The counts must be equal, but the matching is one way and without pairing. For
            // example, {A,A,B} matches {A,B,B}.
            if (points1.Count() != points2.Count())
            {
                return false;
            }

            //一致する座標が見つかったか
            bool[] found = new bool[points1.Count()];

            //配列のリセット
            for (int i = 0; i < found.Count(); i++)
            {
                found[i] = false;
            }

            //各座標について許容誤差内の座標を探す
            for (int i = 0; i < points1.Count(); i++)
            {
                for (int j = 0; j < points2.Count(); j++)
                {
                    //許容誤差
                    if (points1[i].DistanceTo(points2[j]) <= tolerance)
                    {
                        found[i] = true;
                        break;
                    }
                }
            }

            //見つからない座標があるか判定
            for (int i = 0; i < found.Count(); i++)
            {
                if (found[i] == false)
                {
                    return false;
                }
            }

            return true;
        }

        //2点間の直線補間
        internal static double InterpolateY(XYZ point1, XYZ point2, double x)
        {
            //Y = Y1 + （Y2 - Y1）*（X - X1）/（X2-X1）
            if (x == point1.X)
            {
                return point1.Y;
            }
            else if (x == point2.X)
            {
                return point2.Y;
            }
            else if (Math.Abs(point2.X - point1.X) < 0.001)
            {
                return point1.Y;
            }
            else
            {
                // This extrapolates outside the interval as well. Example: (0,0),(10,20) at x=15
                // gives 30.
                return point1.Y + (point2.Y - point1.Y) * (x - point1.X) / (point2.X - point1.X);
            }
        }

        //座標値から直線補間
        internal static double InterpolateYFromCoords(double x1, double x2, double y1, double y2, double x)
        {
            return InterpolateY(new XYZ(x1, y1, 0), new XYZ(x2, y2, 0), x);
        }

        //degree to radian
        internal static double DegreesToRadians(double degrees) => degrees * Math.PI / 180;

        //radian to degree
        internal static double RadiansToDegrees(double radians) => radians * 180 / Math.PI;

        //小数点以下切り上げ
        internal static double CeilingToDigits(double value, int digits = 1)
        {
            // digits 1 or less rounds up to a whole number. Otherwise the value is scaled by
            // 10^(digits-1), so digits=3 rounds up to 2 decimal places, for example 1.231 becomes
            // 1.24.
            if (digits <= 1)
            {
                return Math.Ceiling(value);
            }

            //桁数未満の場合はそのまま
            if (CountDecimalPlaces(value) < digits)
            {
                return value;
            }

            int scale = (int)Math.Pow(10, digits - 1);
            //小数点以下切り上げ
            return Math.Ceiling(value * scale) / scale;
        }
        private static int CountDecimalPlaces(double value)
        {
            string text = value.ToString("F10").TrimEnd('0');
            int dotIndex = text.IndexOf('.');
            if (dotIndex != -1)
            {
                return text.Substring(dotIndex + 1).Length;
            }
            else
            {
                return 0;
            }
        }

        //状態コードの変換
        internal static int MapStateCode(int code)
        {
            switch (code)
            {
                case 1:
                    return 3;
                case 0:
                    return 2;
                case 2:
                    return 0;
                default:
                    return 1;
            }
        }

        //座標の平均
        internal static XYZ Centroid(List<XYZ> points)
        {
            // An empty list throws, because Average needs at least one element.
            return new XYZ(points.Average(f => f.X), points.Average(f => f.Y), points.Average(f => f.Z));
        }

        //平面係数
        internal static void LinearCoefficients(double height, out double a, out double b, out double c, out double d)
        {
            // These are the coefficients of the horizontal plane z = height, in the form
            // ax+by+cz+d=0.
            a = 0;
            b = 0;
            c = 1;
            d = -height;
        }

        //平面と直線の交差判定と座標出力
        internal static bool TryCalcCrossLinePlane(XYZ start, XYZ end, double a, double b, double c, double d, out XYZ crossPoint)
        {
            double x = 0;
            double y = 0;
            double z = 0;

            // A return of -1 from the library means no intersection; crossPoint then keeps
            // whatever x, y and z the call left.
            bool found = GarroLor.CoordTool.CalcCrossLinePlane(start.X, start.Y, start.Z, end.X, end.Y, end.Z, a, b, c, d, ref x, ref y, ref z) == -1 ? false : true;


            crossPoint = new XYZ(x, y, z);
            return found;
        }

        //0以上360未満に直す
        internal static double NormalizeDegrees(double degrees)
        {
            double result = degrees;
            // This loops once per 360 degrees, so very large values take many iterations. NaN and
            // infinity do not normalize: NaN passes through, and infinity never leaves the loop.
            while (result < 0)
            {
                result += 360;
            }

            while (result >= 360)
            {
                result -= 360;
            }

            return result;
        }

        //数値範囲
        internal class Interval
        {
            internal double Start;
            internal double End;

            internal Interval(double first, double second)
            {
                // The endpoints are ordered here, so Start is never greater than End.
                Start = Math.Min(first, second);
                End = Math.Max(first, second);
            }

            /// <summary>
            /// This is an exact floating-point comparison with no tolerance.
            /// </summary>
            internal bool IsSameAs(Interval other) => other.Start == Start && other.End == End;

            internal double Length => Math.Abs(End - Start);
        }
    }
}
