namespace DalraVik
{
    /// <summary>
    /// 部材
    /// </summary>
    public enum EnumBuzai
    {
        /// <summary>
        /// Numbering runs on across the grouped lines: 柱 is 0, 大梁 3, 小梁 7, ブレース 11, 壁 12, 床 14 and
        /// 基礎 15.
        /// </summary>
        柱, 間柱, 基礎柱,
        大梁, 片持大梁, 基礎大梁, 片持基礎大梁,
        小梁, 片持小梁, 基礎小梁, 片持基礎小梁,
        ブレース,
        壁, 雑壁,
        床,
        基礎
    }
    /// <summary>
    /// 梁種別
    /// </summary>
    public enum EnumRCGirKind
    {
        /// <summary>
        /// 全断面
        /// </summary>
        全断面,
        /// <summary>
        /// ドロップハンチ
        /// </summary>
        ドロップハンチ,
        /// <summary>
        /// ハンチoci
        /// </summary>
        ハンチOCI,
        /// <summary>
        /// ハンチico
        /// </summary>
        ハンチICO,
        /// <summary>
        /// ハンチici
        /// </summary>
        ハンチICI,
        /// <summary>
        /// ハンチoco
        /// </summary>
        ハンチOCO,
        /// <summary>
        /// ハンチPlus
        /// </summary>
        ハンチPlus,
        /// <summary>
        /// 右跳出梁
        /// </summary>
        右跳出梁,
        /// <summary>
        /// ハンチMinus
        /// </summary>
        ハンチMinus,
        /// <summary>
        /// 左跳出梁
        /// </summary>
        左跳出梁,
    }
    /// <summary>
    /// OCI
    /// </summary>
    public enum EnumOCI
    {
        /// <summary>
        /// no is 0 and the default. The other four follow the same order as the ハンチ members of
        /// EnumRCGirKind but are one lower, e.g. OCI is 1 while ハンチOCI is 2.
        /// </summary>
        no, OCI, ICO, ICI, OCO
    }
    /// <summary>
    /// 鉄筋分類
    /// </summary>
    public enum EnumRebarBui
    {
        /// <summary>
        /// 主筋
        /// </summary>
        主筋,
        /// <summary>
        /// せん断補強筋
        /// </summary>
        せん断補強筋,
        /// <summary>
        /// 他鉄筋
        /// </summary>
        他鉄筋,
        /// <summary>
        /// 開口補強筋
        /// </summary>
        開口補強筋,
        /// <summary>
        /// その他鉄筋
        /// </summary>
        その他鉄筋
    }
}
