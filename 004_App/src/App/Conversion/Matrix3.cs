using Autodesk.Revit.DB;
namespace App.Conversion
{
    /// <summary>
    /// A 3x3 matrix stored as three column vectors.
    /// </summary>
    internal class Matrix3
    {
        internal XYZ AxisX;
        internal XYZ AxisY;
        internal XYZ AxisZ;

        //コンストラクタ
        internal Matrix3(XYZ axisX, XYZ axisY, XYZ axisZ)
        {
            //列ベクトル
            AxisX = axisX;
            // The vectors are stored as given, not copied or normalized.
            AxisY = axisY;
            AxisZ = axisZ;
        }

        //行列式
        internal double Determinant => 0
            + AxisX.X * AxisY.Y * AxisZ.Z
            + AxisY.X * AxisZ.Y * AxisX.Z
            + AxisZ.X * AxisX.Y * AxisY.Z
            - AxisX.X * AxisZ.Y * AxisY.Z
            - AxisZ.X * AxisY.Y * AxisX.Z
            - AxisY.X * AxisX.Y * AxisZ.Z;

        //演算
        public static XYZ operator *(Matrix3 a, XYZ p) => new XYZ
        (a.AxisX.X * p.X + a.AxisY.X * p.Y + a.AxisZ.X * p.Z,
            a.AxisX.Y * p.X + a.AxisY.Y * p.Y + a.AxisZ.Y * p.Z,
            a.AxisX.Z * p.X + a.AxisY.Z * p.Y + a.AxisZ.Z * p.Z);

        //転置行列
        internal Matrix3 Transpose() => new Matrix3(new XYZ(AxisX.X, AxisY.X, AxisZ.X), new XYZ(AxisX.Y, AxisY.Y, AxisZ.Y), new XYZ(AxisX.Z, AxisY.Z, AxisZ.Z));
    }
}
