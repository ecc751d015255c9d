namespace App.Conversion
{
    /// <summary>
    /// 床（スラブ）のパラメータ名：FoundationBuilder.BuildFloorParameters が書く名前で読み返す
    /// </summary>
    internal static class ParamKeys
    {
        /// <summary>床のGUID</summary>
        internal static string GuidKey() => StringTable.Θ();

        /// <summary>床の外形（解析パネルの座標）</summary>
        internal static string OutlineKey() => StringTable.Η();
    }
}
