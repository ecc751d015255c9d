namespace DiffCommon
{
    /// <summary>
    /// パラメータ
    /// </summary>
    public enum EnumParamKind
    {
        /// <summary>
        /// RC
        /// </summary>
        RC,
        /// <summary>
        /// S
        /// </summary>
        S,
        /// <summary>
        /// 基礎
        /// </summary>
        基礎,
        /// <summary>
        /// 杭
        /// </summary>
        杭,
        /// <summary>
        /// no
        /// </summary>
        no,
        instance, type, 柱の取込み, 間柱の取込み
    }
    /// <summary>
    /// 断面Excel項目
    /// </summary>
    enum EnumSecClm
    {
        /// <summary>
        /// Each member's value is its position from 0, so 部材 is 0 and 鉄骨強度 is 6. Inserting or
        /// moving a member shifts every later value.
        /// </summary>
        部材,
        階,
        符号,
        状態,
        断面寸法,
        配筋情報,
        鉄骨強度
    }
    /// <summary>
    /// 部材Excel項目
    /// </summary>
    enum EnumBuzaiClm
    {
        /// <summary>
        /// Values run 0 to 12 in declaration order. 状態 is 3 here as in EnumSecClm, but 符号 is 4 here
        /// and 2 there, so a value from one column list does not map onto the other.
        /// </summary>
        部材,
        SIRBIM符号,
        Revit符号,
        状態,
        符号,
        XY座標,
        レベル,
        回転,
        コンクリート強度,
        かぶり厚,
        継手,
        追加,
        削除
    }
    /// <summary>
    /// パラメータExcel項目
    /// </summary>
    enum EnumParamClm
    {
        項目,
        SB,
        Rvt
    }
    /// <summary>
    /// パラメータ追加レベルExcel項目
    /// </summary>
    enum EnumAddLevelClm
    {
        /// <summary>
        /// The SB_ members take 0 to 2 and the RvtAc_ members 3 and 4; anything inserted between
        /// the groups moves every RvtAc_ value.
        /// </summary>
        SB_階名,
        SB_高さ,
        SB_追加,
        RvtAc_階名,
        RvtAc_高さ
    }
    /// <summary>
    /// 部材種別
    /// </summary>
    public enum EnumBuzaiType
    {
        柱,
        梁,
        小梁,
        ブレース,
        壁,
        スラブ,
        基礎
    }
    /// <summary>
    /// 状態
    /// </summary>
    public enum EnumState
    {
        /// <summary>
        /// no is last with value 3, so default(EnumState) is 変更, not no.
        /// </summary>
        変更, 追加, 削除, no
    }
    /// <summary>
    /// パラメータ状態
    /// </summary>
    public enum EnumParamType
    {
        /// <summary>
        /// 部材の断面寸法
        /// </summary>
        断面寸法,
        /// <summary>
        /// 部材の配筋情報
        /// </summary>
        配筋情報,
        /// <summary>
        /// 部材の鉄骨強度
        /// </summary>
        鉄骨強度,
        /// <summary>
        /// 部材のXY座標
        /// </summary>
        部材のXY座標,
        /// <summary>
        /// 部材のレベル
        /// </summary>
        部材のレベル,
        /// <summary>
        /// 部材の符号
        /// </summary>
        部材の符号,
        /// <summary>
        /// 部材の回転
        /// </summary>
        部材の回転,
        /// <summary>
        /// 部材のコンクリート強度
        /// </summary>
        部材のコンクリート強度,
        /// <summary>
        /// 部材の「かぶり厚」
        /// </summary>
        部材のかぶり,
        /// <summary>
        /// 部材の「鉄筋継手」
        /// </summary>
        部材の継手,
        /// <summary>
        /// 部材、その他
        /// </summary>
        部材その他,
        /// <summary>
        /// no
        /// </summary>
        no,
        Common, byInstance, byType
    }
    /// <summary>
    /// vIfcValueの変数の型
    /// </summary>
    public enum EnumIfcKind
    {
        /// <summary>
        /// stringKind is 0, so an unset kind reads as stringKind.
        /// </summary>
        stringKind, intKind, doubleKind, boolKind, xyzKind
    }
    /// <summary>
    /// 変換データ書き出し種別
    /// </summary>
    public enum EnumDrawType
    {
        /// <summary>
        /// VALDANIA
        /// </summary>
        VALDANIA,
        /// <summary>
        /// 初期変換Revit
        /// </summary>
        Revit,
        /// <summary>
        /// 初期変換AC
        /// </summary>
        AC
    }
    /// <summary>
    /// 数値値の種別
    /// </summary>
    public enum EnumValueType
    {
        /// <summary>
        /// 文字列
        /// </summary>
        文字列,
        /// <summary>
        /// 整数
        /// </summary>
        整数,
        /// <summary>
        /// 実数
        /// </summary>
        実数
    }
}
