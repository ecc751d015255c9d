namespace DalraVik
{
    /// <summary>
    /// 種類別
    /// </summary>
    public enum EnumKind
    {
        /// <summary>
        /// 柱・梁・小梁・壁・床・基礎は同じsで取り合い扱い
        /// </summary>
        S, RC, SRC, 
        /// <summary>
        /// 基礎
        /// 基礎は[IfcFooting]で出力されるのでここで定義
        /// </summary>
        基礎,
        /// <summary>
        /// 杭
        /// 杭は[IfcPile]で出力されるのでここで定義
        /// </summary>
        杭,
        /// <summary>
        /// no
        /// </summary>
        no
    }
    /// <summary>
    /// 構造種別
    /// </summary>
    public enum Enum_S_RC_SRC
    {
        /// <summary>
        /// S, RC and SRC have values 0 to 2, the same as in EnumKind, but no is 3 here and 5 in
        /// EnumKind.
        /// </summary>
        S, RC, SRC, no
    }
    /// <summary>
    /// T接合位置
    /// </summary>
    public enum EnumT
    {
        /// <summary>
        /// T1（左右）
        /// </summary>
        T1,
        /// <summary>
        /// T2（左上/右下）
        /// </summary>
        T2,
        /// <summary>
        /// T3（上下）
        /// </summary>
        T3,
        /// <summary>
        /// T4（左下/右上）
        /// </summary>
        T4, 
        /// <summary>
        /// no
        /// </summary>
        no
    }
    /// <summary>
    /// 柱脚ピン・フィックス
    /// </summary>
    public enum EnumPinFix
    {
        /// <summary>
        /// Explicit values start at 1, so default(EnumPinFix) is 0, which matches neither member.
        /// </summary>
        Pin = 1, Fix = 2
    }
    /// <summary>
    /// 柱脚タイプ名
    /// </summary>
    public enum EnumShapeClmS
    {
        H, B, T, P, C
    }
    /// <summary>
    /// 変換タイプ
    /// </summary>
    public enum EnumTransType
    {
        /// <summary>
        /// 初期変換
        /// </summary>
        初期変換,
        /// <summary>
        /// 差分変換
        /// </summary>
        差分変換,
        /// <summary>
        /// 差分エクスポート
        /// </summary>
        差分エクスポート,
        /// <summary>
        /// 梓_２次部材検討
        /// </summary>
        梓_２次部材検討,
        /// <summary>
        /// 梓_差分更新
        /// </summary>
        梓_差分更新,
        /// <summary>
        /// IFC変換
        /// </summary>
        IFC変換
    }
    /// <summary>
    /// ログファイルリスト
    /// </summary>
    public enum EnumLog
    {
        初期変換_変換前確認_Mapping,
        初期変換_変換前確認_断面,
        初期変換_部材変換後, 
        差分インポート_部材変換後,
        差分インポート_部材変換後_梓,
        差分エクスポート_部材変換後,
        差分エクスポート_梓,
        None
    }
    /// <summary>
    /// ログメッセージの種類
    /// </summary>
    enum EnumLogType
    {
        /// <summary>
        /// no is first with value 0, so an unset log type reads as no.
        /// </summary>
        no, 変換時間, 開発, エラー, 警告, 情報
    }
}
