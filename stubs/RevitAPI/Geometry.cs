// Stand-in for Revit's API (RevitAPI.dll), geometry part: XYZ, Curve, Line, CurveLoop, CurveArray,
// CurveArrArray. Only the members the add-in calls; the arithmetic is real (lengths in feet, angles in
// radians, as in Revit).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Autodesk.Revit.DB
{
    public class XYZ
    {
        public XYZ() { }
        public XYZ(double x, double y, double z) { X = x; Y = y; Z = z; }

        public double X { get; }
        public double Y { get; }
        public double Z { get; }

        public static XYZ Zero => new XYZ(0, 0, 0);
        public static XYZ BasisX => new XYZ(1, 0, 0);
        public static XYZ BasisY => new XYZ(0, 1, 0);
        public static XYZ BasisZ => new XYZ(0, 0, 1);

        public static XYZ operator +(XYZ a, XYZ b) => new XYZ(a.X + b.X, a.Y + b.Y, a.Z + b.Z);
        public static XYZ operator -(XYZ a, XYZ b) => new XYZ(a.X - b.X, a.Y - b.Y, a.Z - b.Z);
        public static XYZ operator -(XYZ a) => new XYZ(-a.X, -a.Y, -a.Z);
        public static XYZ operator *(XYZ a, double f) => new XYZ(a.X * f, a.Y * f, a.Z * f);
        public static XYZ operator *(double f, XYZ a) => a * f;
        public static XYZ operator /(XYZ a, double f) => new XYZ(a.X / f, a.Y / f, a.Z / f);

        public double GetLength() => Math.Sqrt(X * X + Y * Y + Z * Z);
        public double DistanceTo(XYZ p) => (this - p).GetLength();
        public double DotProduct(XYZ v) => X * v.X + Y * v.Y + Z * v.Z;
        public XYZ CrossProduct(XYZ v) => new XYZ(Y * v.Z - Z * v.Y, Z * v.X - X * v.Z, X * v.Y - Y * v.X);

        // A zero vector stays zero.
        public XYZ Normalize()
        {
            double length = GetLength();
            return length == 0 ? Zero : this / length;
        }

        // The angle between the two vectors, 0 to pi.
        public double AngleTo(XYZ v) => Math.Atan2(CrossProduct(v).GetLength(), DotProduct(v));

        // The angle from this vector to right, both projected onto the plane of normal, counted
        // anticlockwise about normal, 0 to 2 pi.
        public double AngleOnPlaneTo(XYZ right, XYZ normal)
        {
            XYZ n = normal.Normalize();
            XYZ a = this - n * DotProduct(n);
            XYZ b = right - n * right.DotProduct(n);
            double angle = Math.Atan2(n.DotProduct(a.CrossProduct(b)), a.DotProduct(b));
            return angle < 0 ? angle + 2 * Math.PI : angle;
        }

        // A point turned by angle about the axis through origin along direction (Rodrigues).
        internal XYZ Rotated(XYZ origin, XYZ direction, double angle)
        {
            XYZ k = direction.Normalize(), v = this - origin;
            return origin + (v * Math.Cos(angle) + k.CrossProduct(v) * Math.Sin(angle) + k * (k.DotProduct(v) * (1 - Math.Cos(angle))));
        }

        public override string ToString() => $"({X:0.###}, {Y:0.###}, {Z:0.###})";
    }

    public class GeometryObject { }

    public abstract class Curve : GeometryObject
    {
        public abstract XYZ GetEndPoint(int index);
        internal abstract Curve Mapped(Func<XYZ, XYZ> map);
    }

    public class Line : Curve
    {
        private readonly XYZ start, end;
        private Line(XYZ start, XYZ end) { this.start = start; this.end = end; }

        public static Line CreateBound(XYZ endpoint1, XYZ endpoint2)
        {
            // A null endpoint gives a NullReferenceException here, unlike Revit, which throws
            // ArgumentNullException.
            if (endpoint1.DistanceTo(endpoint2) < Autodesk.Revit.ApplicationServices.Application.CurveTolerance)
            {
                throw new Autodesk.Revit.Exceptions.ArgumentsInconsistentException("The curve is too short.");
            }
            return new Line(endpoint1, endpoint2);
        }

        public override XYZ GetEndPoint(int index) => index == 0 ? start : index == 1 ? end : throw new ArgumentOutOfRangeException(nameof(index));
        internal override Curve Mapped(Func<XYZ, XYZ> map) => new Line(map(start), map(end));
        public override string ToString() => $"Line {start} - {end}";
    }

    public class CurveLoop : IEnumerable<Curve>
    {
        private readonly List<Curve> curves;
        private CurveLoop(IEnumerable<Curve> curves) { this.curves = curves.ToList(); }

        /// <summary>
        /// The curves are taken as given in this stub, with no check that each one starts where the
        /// one before ends. Revit throws an ArgumentException when the input curves are not
        /// contiguous.
        /// </summary>
        public static CurveLoop Create(IList<Curve> curves) => new CurveLoop(curves);
        internal CurveLoop Mapped(Func<XYZ, XYZ> map) => new CurveLoop(curves.Select(c => c.Mapped(map)));
        public IEnumerator<Curve> GetEnumerator() => curves.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class CurveArray : IEnumerable
    {
        private readonly List<Curve> curves;
        internal CurveArray(IEnumerable<Curve> curves) { this.curves = curves.ToList(); }

        public int Size => curves.Count;
        public Curve get_Item(int index) => curves[index];
        public IEnumerator GetEnumerator() => curves.GetEnumerator();
    }

    public class CurveArrArray : IEnumerable
    {
        private readonly List<CurveArray> arrays;
        internal CurveArrArray(IEnumerable<CurveArray> arrays) { this.arrays = arrays.ToList(); }

        public CurveArray get_Item(int index) => arrays[index];
        public IEnumerator GetEnumerator() => arrays.GetEnumerator();
    }
}
