/*
 * A mutable point or vector with public fields that converts to and from Revit's XYZ. Each
 * arithmetic operator returns a new instance and leaves its operands unchanged, so expressions
 * never alias their inputs. Line projection is delegated to App.Conversion.GeometryUtils through
 * temporary XYZ values.
 */
using System;
using System.Drawing;
using Autodesk.Revit.DB;

namespace DiffCommon
{
    /// <summary>
    /// 差分比較用の座標（mm）。パラメータ値として保持され、比較・作図に使う。
    /// </summary>
    public class Vector3D
    {
        public double x;
        public double y;
        public double z;

        public Vector3D(double x, double y, double z)
        {
            this.x = x;
            this.y = y;
            this.z = z;
        }

        public Vector3D(XYZ point) : this(point.X, point.Y, point.Z)
        {
        }

        public static Vector3D operator +(Vector3D a, Vector3D b) => new Vector3D(a.x + b.x, a.y + b.y, a.z + b.z);
        public static Vector3D operator -(Vector3D a, Vector3D b) => new Vector3D(a.x - b.x, a.y - b.y, a.z - b.z);
        public static Vector3D operator *(double k, Vector3D a) => new Vector3D(k * a.x, k * a.y, k * a.z);
        /// <summary>
        /// Delegates to the k * a overload, so both operand orders give the same components.
        /// </summary>
        public static Vector3D operator *(Vector3D a, double k) => k * a;
        /// <summary>
        /// Dividing by zero raises no exception and follows IEEE doubles: (1, 0, -1) / 0 gives (+∞,
        /// NaN, -∞).
        /// </summary>
        public static Vector3D operator /(Vector3D a, double k) => new Vector3D(a.x / k, a.y / k, a.z / k);
        public static Vector3D operator -(Vector3D a) => new Vector3D(-a.x, -a.y, -a.z);

        /// <summary>
        /// Euclidean length, for example (3, 4, 0) gives 5.
        /// </summary>
        public double Length() => Math.Sqrt(x * x + y * y + z * z);
        public double DistanceTo(Vector3D other) => (this - other).Length();
        /// <summary>
        /// Right-handed cross product: (1, 0, 0) × (0, 1, 0) gives (0·0 − 0·1, 0·0 − 1·0, 1·1 −
        /// 0·0) = (0, 0, 1).
        /// </summary>
        public Vector3D Cross(Vector3D other) => new Vector3D(y * other.z - z * other.y, z * other.x - x * other.z, x * other.y - y * other.x);

        /// <summary>距離が許容値以内なら同じ点</summary>
        public bool IsNear(Vector3D other, double tolerance) => DistanceTo(other) <= tolerance;

        /// <summary>Zを0にした平面上の点</summary>
        public Vector3D ToPlanar() => new Vector3D(x, y, 0);

        public XYZ ToXYZ() => new XYZ(x, y, z);

        /// <summary>(x, z, y) の順で持つ点を (X, Y, Z) に戻す（YとZを入れ替える）</summary>
        public XYZ St_XZYtoS_XYZ() => new XYZ(x, z, y);

        /// <summary>
        /// Drops z and narrows to float, so coordinates keep only about seven significant digits.
        /// </summary>
        public PointF ToPoint() => new PointF((float)x, (float)y);

        /// <summary>点から線分（start-end）への投影（App.Conversion.GeometryUtils.ProjectPointOnLineと同じ判定）</summary>
        internal static bool ProjectPointOnLine(Vector3D point, Vector3D start, Vector3D end, out double distance, out Vector3D foot, out double ratio, bool includeEnds = false)
        {
            // Converts all three points to XYZ and calls the shared routine, so distance, ratio
            // and the return value pass through unchanged.
            var ok = App.Conversion.GeometryUtils.ProjectPointOnLine(point.ToXYZ(), start.ToXYZ(), end.ToXYZ(), out distance, out XYZ f, out ratio, includeEnds);
            // Only the foot is rebuilt, turning the XYZ result back into a Vector3D.
            foot = new Vector3D(f.X, f.Y, f.Z);
            return ok;
        }
    }
}
