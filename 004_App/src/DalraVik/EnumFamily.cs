namespace DalraVik
{
    /// <summary>
    /// CM_ファミリ情報マスターに書き出すファミリ
    /// </summary>
    public enum EnumFamily
    {
        /// <summary>
        /// no is 0, so default(EnumFamily) is no. Numbering does not restart per line, so adding a
        /// family shifts every later value.
        /// </summary>
        no,
        RC円柱, RC角柱, 
        HR型Y_2, BH型Y_2, HR型X_2, BH型X_2,
        BR型Y_CFT, BR型Y_2, B型Y_CFT, B型Y_2, BR型X_CFT, BR型X_2, B型X_CFT, B型X_2, 
        T型YR, T型YL, T型XU, T型XD,
        P型_CFT, P型_2, C型,
        SRC角柱H形鋼, SRC角柱H形鋼_クロス, SRC角柱T型, SRC円柱H形鋼, SRC円柱H形鋼_クロス, SRC円柱T型,//ACマッピング用
        RC梁, RC梁ハンチ付, RC梁ドロップハンチ付, RC梁ハンチ付Minus, RC梁ハンチ付Plus, RC梁右跳出梁, RC梁左跳出梁,
        S梁H, S梁BH, S梁B, S梁P, S梁RollC, S梁RollCL, S梁Roll2C, S梁3断面H, S梁3断面BH, S梁3断面Hドロップハンチ, S梁3断面BHドロップハンチ, S梁3断面RollC, S梁右跳出梁H, S梁右跳出梁BH, S梁左跳出梁H, S梁左跳出梁BH, S梁LipC, S梁Lip2C, S梁RollL, S梁Roll2L, S梁RollT,
        ハンチ付きSRC梁,
        ﾌﾞﾚｰｽRollL, ﾌﾞﾚｰｽRoll2L, ﾌﾞﾚｰｽM, ﾌﾞﾚｰｽ2M, ﾌﾞﾚｰｽB, ﾌﾞﾚｰｽBH, ﾌﾞﾚｰｽLipC, ﾌﾞﾚｰｽLip2C, ﾌﾞﾚｰｽH, ﾌﾞﾚｰｽP, ﾌﾞﾚｰｽR, ﾌﾞﾚｰｽRollT, ﾌﾞﾚｰｽFB,
        基礎３１, 基礎３２, 基礎３３, 基礎４１Ｘ, 基礎４１Ｙ, 六角基礎Ｘ, 六角基礎Ｙ, 三角基礎, BOX基礎, BOX基礎テーパ付,
        杭,
        壁, 床,
        BC型X_2, BC型X_2L, BC型X_CFTL, BC型Y_2, BC型Y_2L, BC型Y_CFTL,
        S梁1断面SpaceTruss
    }
    /// <summary>
    /// マッピング部材
    /// </summary>
    public enum EnumMappingBuzai
    {
        /// <summary>
        /// RC柱。特色IDマスター参照
        /// </summary>
        RC柱,
        /// <summary>
        /// S柱。
        /// </summary>
        S柱,
        /// <summary>
        /// SRC柱。
        /// </summary>
        SRC柱,
        /// <summary>
        /// RC梁。特色IDマスター参照
        /// </summary>
        RC梁,
        /// <summary>
        /// S梁
        /// </summary>
        S梁,
        /// <summary>
        /// SRC梁
        /// </summary>
        SRC梁,
        /// <summary>
        /// RC小梁
        /// </summary>
        RC小梁,
        /// <summary>
        /// S小梁
        /// </summary>
        S小梁,
        /// <summary>
        /// SRC小梁
        /// </summary>
        SRC小梁,
        /// <summary>
        /// ブレース
        /// </summary>
        ブレース,
        /// <summary>
        /// 基礎杭
        /// </summary>
        基礎杭,
        /// <summary>
        /// 壁
        /// </summary>
        壁,
        /// <summary>
        /// 床
        /// </summary>
        床,
        /// <summary>
        /// no is last with value 13, unlike EnumFamily where no is 0.
        /// </summary>
        no
    }
    /// <summary>
    /// SB断面項目
    /// </summary>
    public enum EnumBuzaiSB
    {
        /// <summary>
        /// Otherwise is last with value 7; default(EnumBuzaiSB) is 柱.
        /// </summary>
        柱,大梁,小梁,ブレース,壁,床,基礎杭,Otherwise
    }
}
