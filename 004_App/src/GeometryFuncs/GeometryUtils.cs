/*
 * Static helpers that wrap XYZ in Vector3D, compare points by Euclidean distance, and copy or
 * round points to one decimal place.
 */
using System;
using Autodesk.Revit.DB;
using DiffCommon;

namespace GeometryFuncs
{
    /// <summary>
    /// XYZ と差分比較用の Vector3D の変換、座標の比較・丸め
    /// </summary>
    internal static class GeometryUtils
    {
        internal static Vector3D ToVector3D(XYZ point) => new Vector3D(point);

        /// <summary>2点の距離が許容値以内なら同じ点</summary>
        internal static bool IsAlmostEqual(XYZ point1, XYZ point2, double tolerance) => point1.DistanceTo(point2) <= tolerance;

        internal static XYZ CopyPoint(XYZ point) => new XYZ(point.X, point.Y, point.Z);

        /// <summary>各座標を小数1桁に丸める（中間は0から遠い方へ、RevitModelHelper.RoundFeetToMmと同じ）</summary>
        internal static XYZ RoundPoint(XYZ point) => new XYZ(Round(point.X), Round(point.Y), Round(point.Z));

        /// <summary>
        /// Example: 2.25 becomes 2.3 and -2.25 becomes -2.3, where the default to-even rounding
        /// would give 2.2 and -2.2.
        /// </summary>
        private static double Round(double value) => Math.Round(value, 1, MidpointRounding.AwayFromZero);
    }
}
