/*
 * Translates each EnumFamily member into four derived values through extension methods: a display
 * text, a steel column section shape, a mapping member category and a material kind. Each method
 * is one switch over the same families grouped by member type, so adding a family means updating
 * all four switches. Members a switch does not list fall through silently: ToText gives an empty
 * string, GetShape gives C, GetMappingBuzai gives 床 and GetKind gives no.
 */
using App.Conversion;

namespace DalraVik
{
    #region enum拡張メソッド用
    /// <summary>
    /// EnumFamily拡張メソッド用
    /// </summary>
    public static class ExtEnum
    {
        /// <summary>
        /// EnumFamily　⇒ テキスト文字変換
        /// </summary>
        /// <param name="family"></param>
        /// <returns></returns>
        public static string ToText(this EnumFamily family)
        {
            // Each case returns a string held in StringTable rather than a literal. The numbered
            // LookupText accessors run from 001 to 078 in case order, while the first three cases
            // and 壁 use differently named accessors; LookupText079 to 081 serve the system names
            // and the data folder's environment variable instead.
            switch (family)
            {

                #region CLM
                //RC柱
                case EnumFamily.RC角柱: return StringTable.ReadTextAt16648Length24();
                case EnumFamily.RC円柱: return StringTable.ReadTextAt19356Length24();

                //S柱=========================
                //CFT円柱 H形鋼
                case EnumFamily.HR型Y_2: return StringTable.ReadTextAt9692Length28();
                // The S column group starts here; the same families reappear as one block in
                // GetShape, GetMappingBuzai and GetKind.
                case EnumFamily.BH型Y_2: return StringTable.LookupText001();
                case EnumFamily.HR型X_2: return StringTable.LookupText002();
                case EnumFamily.BH型X_2: return StringTable.LookupText003();

                //CFT角柱 板組＋
                case EnumFamily.BR型Y_CFT: return StringTable.LookupText004();
                case EnumFamily.BR型Y_2: return StringTable.LookupText005();
                case EnumFamily.B型Y_CFT: return StringTable.LookupText006();
                case EnumFamily.B型Y_2: return StringTable.LookupText007();
                case EnumFamily.BR型X_CFT: return StringTable.LookupText008();
                case EnumFamily.BR型X_2: return StringTable.LookupText009();
                case EnumFamily.B型X_CFT: return StringTable.LookupText010();
                case EnumFamily.B型X_2: return StringTable.LookupText011();

                //CFT T型
                case EnumFamily.T型YR: return StringTable.LookupText012();
                case EnumFamily.T型YL: return StringTable.LookupText013();
                case EnumFamily.T型XU: return StringTable.LookupText014();
                case EnumFamily.T型XD: return StringTable.LookupText015();

                //パイプCFT
                case EnumFamily.P型_CFT: return StringTable.LookupText016();
                case EnumFamily.P型_2: return StringTable.LookupText017();

                //CFT異形
                case EnumFamily.C型: return StringTable.LookupText018();

                //SRC柱====================
                //SRC H形鋼
                case EnumFamily.SRC角柱H形鋼: return StringTable.LookupText019();
                case EnumFamily.SRC角柱H形鋼_クロス: return StringTable.LookupText020();

                //SRC 十字板＋
                case EnumFamily.SRC角柱T型: return StringTable.LookupText021();

                //SRC 円柱H形鋼
                case EnumFamily.SRC円柱H形鋼: return StringTable.LookupText022();
                case EnumFamily.SRC円柱H形鋼_クロス: return StringTable.LookupText023();
                case EnumFamily.SRC円柱T型: return StringTable.LookupText024();

                //RC大梁===================
                case EnumFamily.RC梁: return StringTable.LookupText025();
                case EnumFamily.RC梁ハンチ付: return StringTable.LookupText026();
                case EnumFamily.RC梁ドロップハンチ付: return StringTable.LookupText027();
                case EnumFamily.RC梁ハンチ付Minus: return StringTable.LookupText028();
                case EnumFamily.RC梁ハンチ付Plus: return StringTable.LookupText029();
                case EnumFamily.RC梁右跳出梁: return StringTable.LookupText030();
                case EnumFamily.RC梁左跳出梁: return StringTable.LookupText031();

                //S大梁
                case EnumFamily.S梁H: return StringTable.LookupText032();
                case EnumFamily.S梁BH: return StringTable.LookupText033();
                case EnumFamily.S梁B: return StringTable.LookupText034();
                case EnumFamily.S梁P: return StringTable.LookupText035();
                case EnumFamily.S梁RollC: return StringTable.LookupText036();
                case EnumFamily.S梁RollCL: return StringTable.LookupText037();
                case EnumFamily.S梁Roll2C: return StringTable.LookupText038();
                case EnumFamily.S梁3断面H: return StringTable.LookupText039();
                case EnumFamily.S梁3断面BH: return StringTable.LookupText040();
                case EnumFamily.S梁3断面Hドロップハンチ: return StringTable.LookupText041();
                case EnumFamily.S梁3断面BHドロップハンチ: return StringTable.LookupText042();
                case EnumFamily.S梁3断面RollC: return StringTable.LookupText043();
                case EnumFamily.S梁右跳出梁H: return StringTable.LookupText044();
                case EnumFamily.S梁右跳出梁BH: return StringTable.LookupText045();
                case EnumFamily.S梁左跳出梁H: return StringTable.LookupText046();
                case EnumFamily.S梁左跳出梁BH: return StringTable.LookupText047();
                case EnumFamily.S梁LipC: return StringTable.LookupText048();
                case EnumFamily.S梁Lip2C: return StringTable.LookupText049();
                case EnumFamily.S梁RollL: return StringTable.LookupText050();
                case EnumFamily.S梁Roll2L: return StringTable.LookupText051();
                case EnumFamily.S梁RollT: return StringTable.LookupText052();


                //SRC大梁
                case EnumFamily.ハンチ付きSRC梁: return StringTable.LookupText053();

                //ブレース
                case EnumFamily.ﾌﾞﾚｰｽRollL: return StringTable.LookupText054();
                case EnumFamily.ﾌﾞﾚｰｽRoll2L: return StringTable.LookupText055();
                case EnumFamily.ﾌﾞﾚｰｽM: return StringTable.LookupText056();
                case EnumFamily.ﾌﾞﾚｰｽ2M: return StringTable.LookupText057();
                case EnumFamily.ﾌﾞﾚｰｽB: return StringTable.LookupText058();
                case EnumFamily.ﾌﾞﾚｰｽBH: return StringTable.LookupText059();
                case EnumFamily.ﾌﾞﾚｰｽLipC: return StringTable.LookupText060();
                case EnumFamily.ﾌﾞﾚｰｽLip2C: return StringTable.LookupText061();
                case EnumFamily.ﾌﾞﾚｰｽH: return StringTable.LookupText062();
                case EnumFamily.ﾌﾞﾚｰｽP: return StringTable.LookupText063();
                case EnumFamily.ﾌﾞﾚｰｽR: return StringTable.LookupText064();
                case EnumFamily.ﾌﾞﾚｰｽRollT: return StringTable.LookupText065();
                case EnumFamily.ﾌﾞﾚｰｽFB: return StringTable.LookupText066();


                //基礎杭
                case EnumFamily.基礎３１: return StringTable.LookupText067();
                case EnumFamily.基礎３２: return StringTable.LookupText068();
                case EnumFamily.基礎３３: return StringTable.LookupText069();
                case EnumFamily.基礎４１Ｘ: return StringTable.LookupText070();
                case EnumFamily.基礎４１Ｙ: return StringTable.LookupText071();
                case EnumFamily.六角基礎Ｘ: return StringTable.LookupText072();
                case EnumFamily.六角基礎Ｙ: return StringTable.LookupText073();
                case EnumFamily.三角基礎: return StringTable.LookupText074();
                case EnumFamily.BOX基礎: return StringTable.LookupText075();
                case EnumFamily.BOX基礎テーパ付: return StringTable.LookupText076();
                case EnumFamily.杭: return StringTable.LookupText077();

                //その他
                case EnumFamily.壁: return StringTable.Fragment3934Len2();
                case EnumFamily.床: return StringTable.LookupText078();

                    #endregion

            }
            // Reached by EnumFamily.no and by any member without a case, so callers get an empty
            // string rather than an exception for unmapped members.
            return "";
        }
        /// <summary>
        /// EnumFamily　⇒ 断面形状変換変換
        /// </summary>
        /// <param name="family"></param>
        /// <returns></returns>
        public static EnumShapeClmS GetShape(this EnumFamily family)
        {
            // Only the CFT-style S columns get a specific shape; every other family, including C型,
            // S beams, RC members and 床, lands in the default and returns C. For example,
            // GetShape(EnumFamily.S梁H) returns C, so callers need to know the family is an S
            // column before trusting the result.
            switch (family)
            {
                //HR_CFT
                case EnumFamily.HR型Y_2:
                case EnumFamily.BH型Y_2:
                case EnumFamily.HR型X_2:
                case EnumFamily.BH型X_2:
                    // Orientation and the HR/BH distinction are dropped: HR型Y_2 and BH型X_2 both
                    // give H.
                    return EnumShapeClmS.H;
                //板組みCFT
                case EnumFamily.BR型Y_CFT:
                case EnumFamily.BR型Y_2:
                case EnumFamily.B型Y_CFT:
                case EnumFamily.B型Y_2:
                case EnumFamily.BR型X_CFT:
                case EnumFamily.BR型X_2:
                case EnumFamily.B型X_CFT:
                case EnumFamily.B型X_2:
                    // Both BR and B sections, in either orientation and in CFT or _2 form, give B.
                    return EnumShapeClmS.B;
                //T型
                case EnumFamily.T型YR:
                case EnumFamily.T型YL:
                case EnumFamily.T型XU:
                case EnumFamily.T型XD:
                    // All four T orientations give T.
                    return EnumShapeClmS.T;
                //円形CFT
                case EnumFamily.P型_CFT:
                case EnumFamily.P型_2:
                    // Both pipe forms give P.
                    return EnumShapeClmS.P;
                //異形CFT
                default:
                    // C型 has no case of its own and gets C here along with every unrelated family.
                    return EnumShapeClmS.C;
            }

        }

        /// <summary>
        /// EnumFamily ⇒ EnumMappingBuzai変換
        /// </summary>
        /// <param name="family"></param>
        /// <returns></returns>
        public static EnumMappingBuzai GetMappingBuzai(this EnumFamily family, bool beamFlg = false)
        {
            // beamFlg matters only for the beam groups, where true selects the 小梁 category;
            // columns, braces, footings, walls and floors ignore it. For example, (RC梁ハンチ付, true)
            // gives RC小梁, while (RC角柱, true) still gives RC柱.
            switch (family)
            {
                //RC柱
                case EnumFamily.RC円柱:
                case EnumFamily.RC角柱:
                    return EnumMappingBuzai.RC柱;
                    //S柱                 
                case EnumFamily.HR型Y_2:
                case EnumFamily.BH型Y_2:
                case EnumFamily.HR型X_2:
                case EnumFamily.BH型X_2:
                case EnumFamily.BR型Y_CFT:
                case EnumFamily.BR型Y_2:
                case EnumFamily.B型Y_CFT:
                case EnumFamily.B型Y_2:
                case EnumFamily.BR型X_CFT:
                case EnumFamily.BR型X_2:
                case EnumFamily.B型X_CFT:
                case EnumFamily.B型X_2:
                case EnumFamily.T型YR:
                case EnumFamily.T型YL:
                case EnumFamily.T型XU:
                case EnumFamily.T型XD:
                case EnumFamily.P型_CFT:
                case EnumFamily.P型_2:
                case EnumFamily.C型:
                    // Every S column family, C型 included, maps to S柱, whereas GetShape splits them
                    // by section.
                    return EnumMappingBuzai.S柱;
                    //SRC柱
                case EnumFamily.SRC角柱H形鋼:
                case EnumFamily.SRC角柱H形鋼_クロス:
                case EnumFamily.SRC角柱T型:
                case EnumFamily.SRC円柱H形鋼:
                case EnumFamily.SRC円柱H形鋼_クロス:
                case EnumFamily.SRC円柱T型:
                    return EnumMappingBuzai.SRC柱;
                    //RC梁 
                case EnumFamily.RC梁:
                case EnumFamily.RC梁ハンチ付:
                case EnumFamily.RC梁ドロップハンチ付:
                case EnumFamily.RC梁ハンチ付Minus:
                case EnumFamily.RC梁ハンチ付Plus:
                case EnumFamily.RC梁右跳出梁:
                case EnumFamily.RC梁左跳出梁:
                    // beamFlg defaults to false, so a call that omits it gets RC梁.
                    if (!beamFlg) return EnumMappingBuzai.RC梁;
                    else return EnumMappingBuzai.RC小梁;
                //S梁 
                case EnumFamily.S梁H:
                case EnumFamily.S梁BH:
                case EnumFamily.S梁B:
                case EnumFamily.S梁P:
                case EnumFamily.S梁RollC:
                case EnumFamily.S梁RollCL:
                case EnumFamily.S梁Roll2C:
                case EnumFamily.S梁3断面H:
                case EnumFamily.S梁3断面BH:
                case EnumFamily.S梁3断面Hドロップハンチ:
                case EnumFamily.S梁3断面BHドロップハンチ:
                case EnumFamily.S梁3断面RollC:
                case EnumFamily.S梁右跳出梁H:
                case EnumFamily.S梁右跳出梁BH:
                case EnumFamily.S梁左跳出梁H:
                case EnumFamily.S梁左跳出梁BH:
                case EnumFamily.S梁LipC:
                case EnumFamily.S梁Lip2C:
                case EnumFamily.S梁RollL:
                case EnumFamily.S梁Roll2L:
                case EnumFamily.S梁RollT:

                    // Same rule for all twenty-one S beam families: S梁 without the flag, S小梁 with
                    // it.
                    if (!beamFlg) return EnumMappingBuzai.S梁;
                    else return EnumMappingBuzai.S小梁;
                //SRC梁
                case EnumFamily.ハンチ付きSRC梁:
                    // ハンチ付きSRC梁 is the only family that can yield SRC梁 or SRC小梁.
                    if (!beamFlg) return EnumMappingBuzai.SRC梁;
                    else return EnumMappingBuzai.SRC小梁;
                //ブレース
                case EnumFamily.ﾌﾞﾚｰｽRollL:
                case EnumFamily.ﾌﾞﾚｰｽRoll2L:
                case EnumFamily.ﾌﾞﾚｰｽM:
                case EnumFamily.ﾌﾞﾚｰｽ2M:
                case EnumFamily.ﾌﾞﾚｰｽB:
                case EnumFamily.ﾌﾞﾚｰｽBH:
                case EnumFamily.ﾌﾞﾚｰｽLipC:
                case EnumFamily.ﾌﾞﾚｰｽLip2C:
                case EnumFamily.ﾌﾞﾚｰｽH:
                case EnumFamily.ﾌﾞﾚｰｽP:
                case EnumFamily.ﾌﾞﾚｰｽR:
                case EnumFamily.ﾌﾞﾚｰｽRollT:
                case EnumFamily.ﾌﾞﾚｰｽFB:
                    // All thirteen brace families share ブレース whatever beamFlg is.
                    return EnumMappingBuzai.ブレース;
                //基礎杭
                case EnumFamily.基礎３１:
                case EnumFamily.基礎３２:
                case EnumFamily.基礎３３:
                case EnumFamily.基礎４１Ｘ:
                case EnumFamily.基礎４１Ｙ:
                case EnumFamily.六角基礎Ｘ:
                case EnumFamily.六角基礎Ｙ:
                case EnumFamily.三角基礎:
                case EnumFamily.BOX基礎:
                case EnumFamily.BOX基礎テーパ付:
                case EnumFamily.杭:
                    // Footings and piles share one category here, though GetKind separates 杭 from the
                    // other footings.
                    return EnumMappingBuzai.基礎杭;
                //その他
                case EnumFamily.壁:
                    // Walls get their own category here, though GetKind has no case for 壁 and
                    // returns no for it.
                    return EnumMappingBuzai.壁;
                case EnumFamily.床:
                    return EnumMappingBuzai.床;
                // EnumFamily.no and unknown members give the same result as a real 床, so this
                // value alone cannot show whether a family was mapped.
                case EnumFamily.no:
                default:
                    return EnumMappingBuzai.床;
            }
        }

        /// <summary>
        /// EnumFamily ⇒ 種別（共通系）
        /// </summary>
        /// <param name="family"></param>
        /// <returns></returns>
        public static EnumKind GetKind(this EnumFamily family)
        {
            // Groups by material, RC, SRC or S, plus separate kinds for footings and the pile;
            // column, beam and brace families of one material all get the same kind.
            switch (family)
            {
                //RC 柱 梁
                case EnumFamily.RC円柱:
                case EnumFamily.RC角柱:
                case EnumFamily.RC梁:
                case EnumFamily.RC梁ハンチ付:
                case EnumFamily.RC梁ドロップハンチ付:
                case EnumFamily.RC梁ハンチ付Minus:
                case EnumFamily.RC梁ハンチ付Plus:
                case EnumFamily.RC梁右跳出梁:
                case EnumFamily.RC梁左跳出梁:
                    // RC columns and beams both give RC; the member category is decided separately
                    // in GetMappingBuzai.
                    return EnumKind.RC;
                //SRC 柱 梁
                case EnumFamily.SRC角柱H形鋼:
                case EnumFamily.SRC角柱H形鋼_クロス:
                case EnumFamily.SRC角柱T型:
                case EnumFamily.SRC円柱H形鋼:
                case EnumFamily.SRC円柱H形鋼_クロス:
                case EnumFamily.SRC円柱T型:
                case EnumFamily.ハンチ付きSRC梁:
                    // SRC columns and the haunched SRC beam share SRC.
                    return EnumKind.SRC;
                //S 柱 梁 ブレース
                case EnumFamily.HR型Y_2:
                case EnumFamily.BH型Y_2:
                case EnumFamily.HR型X_2:
                case EnumFamily.BH型X_2:
                case EnumFamily.BR型Y_CFT:
                case EnumFamily.BR型Y_2:
                case EnumFamily.B型Y_CFT:
                case EnumFamily.B型Y_2:
                case EnumFamily.BR型X_CFT:
                case EnumFamily.BR型X_2:
                case EnumFamily.B型X_CFT:
                case EnumFamily.B型X_2:
                case EnumFamily.T型YR:
                case EnumFamily.T型YL:
                case EnumFamily.T型XU:
                case EnumFamily.T型XD:
                // Pipe and C型 columns are S here too, although GetShape gives them different
                // shapes.
                case EnumFamily.P型_CFT:
                case EnumFamily.P型_2:
                case EnumFamily.C型:
                // S beams join the S columns in the same group from here on.
                case EnumFamily.S梁H:
                case EnumFamily.S梁BH:
                case EnumFamily.S梁B:
                case EnumFamily.S梁P:
                case EnumFamily.S梁RollC:
                case EnumFamily.S梁RollCL:
                case EnumFamily.S梁Roll2C:
                case EnumFamily.S梁3断面H:
                case EnumFamily.S梁3断面BH:
                case EnumFamily.S梁3断面Hドロップハンチ:
                case EnumFamily.S梁3断面BHドロップハンチ:
                case EnumFamily.S梁3断面RollC:
                case EnumFamily.S梁右跳出梁H:
                case EnumFamily.S梁右跳出梁BH:
                case EnumFamily.S梁左跳出梁H:
                case EnumFamily.S梁左跳出梁BH:
                case EnumFamily.S梁LipC:
                case EnumFamily.S梁Lip2C:
                case EnumFamily.S梁RollL:
                case EnumFamily.S梁Roll2L:
                case EnumFamily.S梁RollT:
                // Braces are grouped with S columns and beams, so the S kind alone does not tell a
                // brace from a column; GetMappingBuzai does.
                case EnumFamily.ﾌﾞﾚｰｽRollL:
                case EnumFamily.ﾌﾞﾚｰｽRoll2L:
                case EnumFamily.ﾌﾞﾚｰｽM:
                case EnumFamily.ﾌﾞﾚｰｽ2M:
                case EnumFamily.ﾌﾞﾚｰｽB:
                case EnumFamily.ﾌﾞﾚｰｽBH:
                case EnumFamily.ﾌﾞﾚｰｽLipC:
                case EnumFamily.ﾌﾞﾚｰｽLip2C:
                case EnumFamily.ﾌﾞﾚｰｽH:
                case EnumFamily.ﾌﾞﾚｰｽP:
                case EnumFamily.ﾌﾞﾚｰｽR:
                case EnumFamily.ﾌﾞﾚｰｽRollT:
                case EnumFamily.ﾌﾞﾚｰｽFB:
                    return EnumKind.S;
                //基礎杭
                case EnumFamily.基礎３１:
                case EnumFamily.基礎３２:
                case EnumFamily.基礎３３:
                case EnumFamily.基礎４１Ｘ:
                case EnumFamily.基礎４１Ｙ:
                case EnumFamily.六角基礎Ｘ:
                case EnumFamily.六角基礎Ｙ:
                case EnumFamily.三角基礎:
                case EnumFamily.BOX基礎:
                case EnumFamily.BOX基礎テーパ付:
                    // The ten footing shapes share 基礎, while 杭 alone gets 杭.
                    return EnumKind.基礎;
                case EnumFamily.杭:
                    return EnumKind.杭;
                //その他
                case EnumFamily.no:
                // 床 is listed but shares the fallback with EnumFamily.no; 壁, having no case, also
                // reaches default and returns no, as does any member added later without a case.
                case EnumFamily.床:
                default:
                    return EnumKind.no;
            }

        }
    }
    #endregion
}
