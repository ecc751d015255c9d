namespace App.Conversion
{
    internal partial class FoundationBuilder
    {
        /// <summary>
        /// 柱断面パラメータ名：AddColumnEntries・BuildColumnEntry が書く名前で読み返す
        /// </summary>
        internal static class ColumnParamNames
        {
            /// <summary>RC柱の幅（DX）</summary>
            internal static string ColumnDX => StringTable.В();
            /// <summary>RC柱のせい（DY）</summary>
            internal static string ColumnDY => StringTable.Ө();
            /// <summary>RC円柱の寸法（DX・DYの大きい方の半分）</summary>
            internal static string ColumnR => StringTable.Е();
            /// <summary>HR型（ロールH）柱のフィレット半径。0ならビルトH</summary>
            internal static string ColumnHR_Rot => StringTable.Β();
        }
    }
}
