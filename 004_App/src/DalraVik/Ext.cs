/*
 * Extension helpers for Revit XYZ points and doubles: millimetre/feet conversion delegated to
 * RevitModelHelper, dropping Z, degree/radian conversion and text formatting.
 */
using System;
using Autodesk.Revit.DB;

namespace DalraVik
{
    public static class Ext
    {
        public static XYZ Toft(this XYZ point) => App.Conversion.RevitModelHelper.ConvertPointMmToFeet(point, 0);
        public static XYZ Tomm(this XYZ pointFt) => App.Conversion.RevitModelHelper.RoundPointFeetToMm(pointFt, 0, 1);
        public static double Toft(this double d) => App.Conversion.RevitModelHelper.MmToFeet(d, 0);
        public static double Tomm(this double ft) => App.Conversion.RevitModelHelper.RoundFeetToMm(ft, 0, 1);

        /// <summary>
        /// Projects onto the XY plane by setting Z to 0; the list overload builds a new list.
        /// </summary>
        public static XYZ ToXY(this XYZ point) => new(point.X, point.Y, 0);
        public static System.Collections.Generic.List<XYZ> ToXY(this System.Collections.Generic.List<XYZ> points) => points.ConvertAll(ToXY);

        /// <summary>
        /// Converts degrees to radians, so 180 gives Math.PI; ToAng is the inverse.
        /// </summary>
        public static double ToRad(this double ang) => ang * Math.PI / 180;
        public static double ToAng(this double rad) => rad * 180 / Math.PI;

        /// <summary>
        /// Narrows X and Y to float and discards Z.
        /// </summary>
        public static System.Drawing.PointF ToPoint(this XYZ point) => new((float)point.X, (float)point.Y);
        /// <summary>
        /// Returns an empty string for null instead of throwing.
        /// </summary>
        public static string ToStr(this object value) => value?.ToString() ?? "";
        /// <summary>
        /// Formats each axis to four decimals using the current culture.
        /// </summary>
        public static string ToText(this XYZ point) => $"({point.X:F4},{point.Y:F4},{point.Z:F4})";
    }
}
