/*
 * Extension methods that turn structural records into Revit values: family type enums, member
 * categories, pin/fix end conditions and XYZ points. Family selection compares shape codes with
 * StringTable entries and falls through ordered branches to a default. The geometry helpers then
 * use the chosen family to decide how many polygon solids to read and which vertices to average.
 * Solids and their points are read from index 1, with points 1–4 taken as one end face and 5–8 as
 * the other. Column centres flow from GetColumnCenters through GetShapeCenters to GetClmCenters,
 * while foundation centre and angle both switch on the foundation family.
 */
using App.Conversion;

using Autodesk.Revit.DB;
using GarroLor;
using static GarroLor.CoordTool;
using static GarroLor.FileFormat;
using System;
using System.Linq;

namespace DalraVik
{
    public static class VALDANIAExt
    {
        #region 形状が矩形かを判定する
        /// <summary>
        /// 形状が矩形かを判定する
        /// </summary>
        /// <param name="sta">部材構造情報</param>
        /// <returns>true:矩形</returns>
        public static bool IsRect(this CCCSTAxStructure sta)
        {
            // True only when KEIJYO equals this StringTable entry; GetFamily compares TCFT and
            // BCFT against the same entry to decide CFT.
            return sta.KEIJYO == StringTable.ReadTextAt312Length2();
        }
        #endregion

        #region RC柱の部材ファミリタイプを取得する
        /// <summary>
        /// RC柱の部材ファミリタイプを取得する
        /// </summary>
        /// <param name="sta">部材構造情報</param>
        /// <returns>部材ファミリタイプ</returns>
        public static EnumFamily GetFamilyRC(this CCCSTAxStructure sta)
        {
            // Anything not matching the rectangle code, including an empty or unexpected KEIJYO,
            // is classed as RC円柱.
            if (!sta.IsRect())
                return EnumFamily.RC円柱;
            return EnumFamily.RC角柱;
        }
        #endregion

        #region 複製を作成する
        /// <summary>
        /// 主筋情報の複製を作成する
        /// </summary>
        /// <param name="dat">主筋情報</param>
        /// <returns>複製</returns>
        public static GGGSTAxStructure.RGGSTAxMAINTEK Clone(this GGGSTAxStructure.RGGSTAxMAINTEK dat)
        {
            // Copies each listed main-bar field into a new instance, so the copy can be edited
            // without touching dat; a field added to RGGSTAxMAINTEK is not carried over unless it
            // is added here too.
            return new GGGSTAxStructure.RGGSTAxMAINTEK()
            {
                FKEI = dat.FKEI,
                HKEI = dat.HKEI,
                u1futo = dat.u1futo,
                u1hoso = dat.u1hoso,
                u2futo = dat.u2futo,
                u2hoso = dat.u2hoso,
                u3futo = dat.u3futo,
                u3hoso = dat.u3hoso,
                d1futo = dat.d1futo,
                d1hoso = dat.d1hoso,
                d2futo = dat.d2futo,
                d2hoso = dat.d2hoso,
                d3futo = dat.d3futo,
                d3hoso = dat.d3hoso
            };
        }

        /// <summary>
        /// あばら筋情報の複製を作成する
        /// </summary>
        /// <param name="dat">あばら筋情報</param>
        /// <returns>複製</returns>
        public static GGGSTAxStructure.RGGSTAxSTP Clone(this GGGSTAxStructure.RGGSTAxSTP dat)
        {
            // Copies only KEI, NUM, PIT and TYPS; any other stirrup field is not carried into the
            // copy.
            return new GGGSTAxStructure.RGGSTAxSTP() { KEI = dat.KEI, NUM = dat.NUM, PIT = dat.PIT, TYPS = dat.TYPS };
        }

        /// <summary>
        /// 形状情報の寸法が同じかを判定する
        /// </summary>
        /// <param name="dat1">形状情報</param>
        /// <param name="dat2">比較する形状情報</param>
        /// <returns>true:同じ寸法</returns>
        public static bool EqSize(this GGGSTAxStructure.SGGSTAxSHAPE dat1, GGGSTAxStructure.SGGSTAxSHAPE dat2)
        {
            // Only HH, BB, TW, TF and RR are compared, each with ==; KEI and MM are ignored, so
            // two shapes with different codes but equal dimensions count as the same size.
            return dat1.HH == dat2.HH && dat1.BB == dat2.BB && dat1.TW == dat2.TW && dat1.TF == dat2.TF && dat1.RR == dat2.RR;
        }

        /// <summary>
        /// 形状情報の複製を作成する
        /// </summary>
        /// <param name="dat">形状情報</param>
        /// <returns>複製</returns>
        public static GGGSTAxStructure.SGGSTAxSHAPE Clone(this GGGSTAxStructure.SGGSTAxSHAPE dat)
        {
            // Unlike EqSize, the copy also carries KEI and MM.
            return new GGGSTAxStructure.SGGSTAxSHAPE() { KEI = dat.KEI, HH = dat.HH, BB = dat.BB, TW = dat.TW, TF = dat.TF, MM = dat.MM, RR = dat.RR };
        }
        #endregion

        #region 諸点情報を取得する
        /// <summary>
        /// 諸点情報を取得する
        /// </summary>
        /// <param name="dat">構造情報</param>
        /// <param name="topFlg">始端==true、終端==false</param>
        /// <param name="n">第n重ね筋</param>
        /// <returns>諸点情報</returns>
        public static string GetD(this KUISTAxStructure dat, bool topFlg, int n)
        {
            // TKIN is used for the top end and BKIN for the bottom; n equal to 1 selects KEI1, and
            // any other n, such as 0 or 3, selects KEI2.
            string d = topFlg ? n == 1 ? dat.TKIN.KEI1 : dat.TKIN.KEI2 : n == 1 ? dat.BKIN.KEI1 : dat.BKIN.KEI2;
            // An empty value falls back to the standard TKINSTD or BKINSTD value for the same end;
            // a null value is not equal to "" and is returned unchanged.
            if (d == "") d = topFlg ? dat.TKINSTD.KEI : dat.BKINSTD.KEI;
            return d;
        }
        #endregion

        #region 本数(G鉄筋)を取得する
        /// <summary>
        /// 本数(G鉄筋)を取得する
        /// </summary>
        /// <param name="dat">構造情報</param>
        /// <param name="topFlg">始端==true、終端==false</param>
        /// <param name="n">第n重ね筋</param>
        /// <returns>本数</returns>
        public static int GetN(this KUISTAxStructure dat, bool topFlg, int n)
        {
            // Same end and layer selection as GetD: n equal to 1 reads NUM1, and any other n reads
            // NUM2.
            int num = topFlg ? n == 1 ? dat.TKIN.NUM1 : dat.TKIN.NUM2 : n == 1 ? dat.BKIN.NUM1 : dat.BKIN.NUM2;
            // Zero or negative counts are treated as unset and replaced by the standard count; for
            // example, NUM1 = 0 with TKINSTD.NUM = 4 on the top end yields 4.
            if (num <= 0) num = topFlg ? dat.TKINSTD.NUM : dat.BKINSTD.NUM;
            return num;
        }
        #endregion

        #region 部材ファミリタイプを取得する
        /// <summary>
        /// 部材ファミリタイプを取得する
        /// </summary>
        /// <param name="sta">部材構造情報</param>
        /// <param name="isTopFlg">始端側か</param>
        /// <returns>部材ファミリタイプ</returns>
        public static EnumFamily GetFamily(this CCCSTAxStructure sta, bool isTopFlg = true)
        {
            // All shape inputs are read from one end first, so the branches below serve both ends.
            string pat, bf, hf;
            double rrX, rrY;
            bool isCFT;
            if (isTopFlg)
            {
                pat = sta.TPat;
                rrX = sta.TXShape.RR;
                rrY = sta.TYShape.RR;
                // CFT is flagged when the end's CFT field equals the same StringTable entry that
                // IsRect compares with.
                isCFT = sta.TCFT == StringTable.ReadTextAt312Length2();
                bf = sta.TXShape.KEI;
                hf = sta.TYShape.KEI;
            }
            else
            {
                pat = sta.BPat;
                rrX = sta.BXShape.RR;
                rrY = sta.BYShape.RR;
                isCFT = sta.BCFT == StringTable.ReadTextAt312Length2();
                bf = sta.BXShape.KEI;
                hf = sta.BYShape.KEI;
            }
            // Branches test the end's pattern code in order; a pattern that matches none of the
            // four falls through to C型.
            if (pat == StringTable.Б())
            {
                // An empty X-shape code means the section is described by the Y shape, so hf
                // chooses a Y-direction family; otherwise bf chooses an X-direction family.
                if (bf == "")
                {
                    // Any one of three codes selects the HR variant; every other Y code gives
                    // BH型Y_2.
                    if (hf == StringTable.Б() || hf == StringTable.ReadTextAt5224Length4() || hf == StringTable.ReadTextAt5190Length4())
                        return EnumFamily.HR型Y_2;
                    else
                        return EnumFamily.BH型Y_2;
                }
                else
                {
                    // Same three-code test as the Y branch, applied to the X code.
                    if (bf == StringTable.Б() || bf == StringTable.ReadTextAt5224Length4() || bf == StringTable.ReadTextAt5190Length4())
                        return EnumFamily.HR型X_2;
                    else
                        return EnumFamily.BH型X_2;
                }
            }
            else if (pat == StringTable.В())
            {
                // As in the first pattern, an empty X code sends the choice to the Y-direction
                // families.
                if (bf == "")
                {
                    // A non-zero corner radius on the deciding shape selects a BR variant and zero
                    // selects plain B; each then splits on isCFT, so rrY = 0 with isCFT true gives
                    // B型Y_CFT.
                    if (rrY != 0)
                    {
                        if (!isCFT)
                            return EnumFamily.BR型Y_2;
                        else
                            return EnumFamily.BR型Y_CFT;
                    }
                    else
                    {
                        if (!isCFT)
                            return EnumFamily.B型Y_2;
                        else
                            return EnumFamily.B型Y_CFT;
                    }
                }
                else
                {
                    // Mirrors the Y case using rrX; for example, rrX = 15 with isCFT false gives
                    // BR型X_2.
                    if (rrX != 0)
                    {
                        if (!isCFT)
                            return EnumFamily.BR型X_2;
                        else
                            return EnumFamily.BR型X_CFT;
                    }
                    else
                    {
                        if (!isCFT)
                            return EnumFamily.B型X_2;
                        else
                            return EnumFamily.B型X_CFT;
                    }
                }
            }
            else if (pat == StringTable.ReadTextAt654Length2())
            {
                // GetTypeAndOffset tests the same pattern code, so kakuT is set there to T1, T2,
                // T3 or no; no and any value other than T1–T3 map to T型XD.
                sta.GetTypeAndOffset(out var kakuT, out _, isTopFlg);
                if (kakuT == EnumT.T3)
                    return EnumFamily.T型XU;
                else if (kakuT == EnumT.T2)
                    return EnumFamily.T型YL;
                else if (kakuT == EnumT.T1)
                    return EnumFamily.T型YR;
                else
                    return EnumFamily.T型XD;
            }
            else if (pat == StringTable.ReadTextAt818Length2())
            {
                // This pattern splits only on CFT; radius and shape codes are not consulted.
                if (!isCFT)
                    return EnumFamily.P型_2;
                else
                    return EnumFamily.P型_CFT;
            }
            else
                return EnumFamily.C型;
        }
        #endregion

        #region ブレースの部材ファミリタイプを取得する
        /// <summary>
        /// ブレースの部材ファミリタイプを取得する
        /// </summary>
        /// <param name="sta">ブレース部材構造情報</param>
        /// <returns>部材ファミリタイプ</returns>
        /// <remarks>ブレースの場合にBRACSTAxStructureを使用するが、BRACHAIxStructureで形状情報を持っているため、該当部材ファミリタイプデータクラスを作成して部材ファミリタイプ（列挙型）を取得してください</remarks>
        public static EnumFamily GetFamilyBrace(this BRACSTAxStructure sta)
        {
            // Single-letter codes are matched first by the switch; longer codes are then compared
            // against StringTable entries, and anything unmatched, empty included, becomes
            // ﾌﾞﾚｰｽLipC.
            string kei = sta.Shape.KEI;
            switch (kei)
            {
                case "H": return EnumFamily.ﾌﾞﾚｰｽH;
                case "R": return EnumFamily.ﾌﾞﾚｰｽR;
                // A P section is reclassed as ﾌﾞﾚｰｽR when P2 is at least half of P1; for example,
                // P1 = 100 and P2 = 60 give 60 >= 50 and ﾌﾞﾚｰｽR, while P2 = 40 gives ﾌﾞﾚｰｽP.
                case "P": return sta.Shape.P2 >= sta.Shape.P1 / 2.0 ? EnumFamily.ﾌﾞﾚｰｽR : EnumFamily.ﾌﾞﾚｰｽP;

                case "C": return EnumFamily.ﾌﾞﾚｰｽLipC;
                case "M": return EnumFamily.ﾌﾞﾚｰｽM;
                case "L": return EnumFamily.ﾌﾞﾚｰｽRollL;
                case "B": return EnumFamily.ﾌﾞﾚｰｽB;
            }
            if (kei == StringTable.ReadTextAt4814Length4()) return EnumFamily.ﾌﾞﾚｰｽLip2C;
            if (kei == StringTable.ReadTextAt5416Length4()) return EnumFamily.ﾌﾞﾚｰｽ2M;
            if (kei == StringTable.ReadTextAt5430Length4()) return EnumFamily.ﾌﾞﾚｰｽRoll2L;
            if (kei == StringTable.ReadTextAt5146Length4()) return EnumFamily.ﾌﾞﾚｰｽBH;
            if (kei == StringTable.ReadTextAt5312Length4()) return EnumFamily.ﾌﾞﾚｰｽRollT;
            if (kei == StringTable.ReadTextAt2226Length4()) return EnumFamily.ﾌﾞﾚｰｽFB;
            return EnumFamily.ﾌﾞﾚｰｽLipC;   //とりあえずC形
        }
        #endregion

        #region 基礎部材ファミリタイプを取得する
        /// <summary>
        /// 基礎部材ファミリタイプを取得する
        /// </summary>
        /// <param name="sta">基礎部材構造情報</param>
        /// <returns>部材ファミリタイプ</returns>
        public static EnumFamily GetFamily(this FFFSTAxStructure sta)
        {
            // Several type numbers share one family: 12, 21 and 32 all give 基礎３２, and 71 and 101
            // both give a hexagonal family.
            switch (sta.Type)
            {
                case 1: return EnumFamily.BOX基礎;
                case 11: return EnumFamily.三角基礎;
                case 31: return EnumFamily.基礎３１;
                case 12:
                case 21:
                case 32: return EnumFamily.基礎３２;
                case 33: return EnumFamily.基礎３３;
                // The X variant is chosen only when DXY equals the StringTable entry; any other
                // DXY, empty included, gives the Y variant.
                case 41: return sta.DXY == StringTable.п() ? EnumFamily.基礎４１Ｘ : EnumFamily.基礎４１Ｙ;
                case 71:
                case 101: return sta.DXY == StringTable.п() ? EnumFamily.六角基礎Ｘ : EnumFamily.六角基礎Ｙ;
                default:
                    // Unlisted type numbers become a box: equal FH1 and FH2 give the plain box,
                    // and differing values give the tapered box.
                    return sta.FH1 == sta.FH2 ? EnumFamily.BOX基礎 : EnumFamily.BOX基礎テーパ付;
            }

        }
        #endregion

        #region RRの初期値を取得する
        /// <summary>
        /// RRの初期値を取得する
        /// </summary>
        /// <param name="shape">形状情報</param>
        /// <returns>RR値</returns>
        public static double GetRR(this GGGSTAxStructure.SGGSTAxSHAPE shape)
        {
            // With the feature flag, the stored RR is returned as is, zero included; without it, a
            // zero RR becomes 0.5, so RR = 0 yields 0.5 and RR = 0.3 stays 0.3.
            if (LicenseManager.HasSmzFeature)  //新お絵かきの場合
                return shape.RR;
            else
                return shape.RR == 0 ? 0.5 : shape.RR;
        }     
        #endregion

        #region 部材種別(RC⇔S)を取得する
        /// <summary>
        /// 部材種別がRC・Sを取得する        
        /// </summary>
        /// <param name="sta">部材構造情報</param>
        /// <returns>柱材種別 true:RC⇔S </returns>
        public static bool IsRC(this GGGSTAxStructure sta)
        {

            // ST values 0, 1 and 3 count as having an RC part; any other value, such as 2 or a
            // negative number, gives false.
            return sta.ST == 1 || sta.ST == 3 || sta.ST == 0;     //RC部分の形状構造がある場合
        }
        #endregion

        /// <summary>
        /// True for ST 2 or 3, so ST 0 or 1 is RC only, ST 2 is S only, and ST 3 is both.
        /// </summary>
        public static bool IsS(this GGGSTAxStructure sta)
        {

            return sta.ST == 2 || sta.ST == 3;     //S部分の形状構造がある場合
        }
        #region 部材種別(SRC)を取得する
        /// <summary>
        /// 部材種別がSRCを取得する        
        /// </summary>
        /// <param name="sta">部材構造情報</param>
        /// <returns>柱材種別 true:SRC </returns>
        public static bool IsSRC(this GGGSTAxStructure sta)
        {
            // Only ST = 3 passes both tests; for example, ST = 1 is RC but not S, so the result is
            // false.
            return sta.IsRC() && sta.IsS();     //RC&S部分の形状構造がある場合
        }
        #endregion

        #region CFT柱((角S中実)の判定
        /// <summary>
        /// CFT柱かを判定する
        /// </summary>
        /// <param name="family">部材ファミリタイプ</param>
        /// <returns>true:角S中実</returns>
        public static bool IsCFT_SClm(this EnumFamily family)
        {
            // Only the four B and BR CFT families return true; P型_CFT is not among them and yields
            // false.
            if (family == EnumFamily.BR型Y_CFT || family == EnumFamily.B型Y_CFT ||
                family == EnumFamily.BR型X_CFT || family == EnumFamily.B型X_CFT)
                return true;
            else
                return false;
        }
        #endregion

        #region 柱材の場合に上下階の角度から垂直かを判定する
        /// <summary>
        /// 柱材の場合に上下階の角度から垂直かを判定する
        /// </summary>
        /// <param name="bra">柱材構造情報</param>
        /// <returns>true:垂直 false:傾斜</returns>
        public static bool IsVertical(this BRATHAIxStructure bra)
        {
            // Kind 1 and Kind 2 fix the answer directly; any other Kind compares Skai with Ekai
            // and returns true when they differ, so Skai = 2 and Ekai = 3 give true while equal
            // values give false.
            if (bra.Kind == 1)
                return true;
            else if (bra.Kind == 2)
                return false;
            else
                return !(bra.Skai == bra.Ekai);
        }
        #endregion

        #region 部材ファミリタイプを取得
        /// <summary>
        /// H型鋼柱同士の部材判定を行います
        /// </summary>
        /// <param name="sta">柱材構造情報</param>
        /// <param name="kakuT">交差側</param>
        /// <param name="outX">交差位置Ｘ</param>
        /// <param name="isTopFlg">始端側か</param>
        internal static void GetTypeAndOffset(this CCCSTAxStructure sta, out EnumT kakuT, out double outX, bool isTopFlg = true)
        {
            // Outputs default to no crossing and zero offset, which is what callers get whenever
            // the pattern is not the one tested below.
            kakuT = EnumT.no;
            outX = 0;

            string pat = isTopFlg ? sta.TPat : sta.BPat;
            var xShape = isTopFlg ? sta.TXShape : sta.BXShape;
            // The Y shape comes from the same end as the X shape.
            var yShape = isTopFlg ? sta.TYShape : sta.BYShape;
            var kbrInfo = isTopFlg ? sta.TKbr : sta.BKbr;
            // This is the same pattern code as the T branch of GetFamily.
            if (pat == StringTable.ReadTextAt654Length2())
            {
                //部材が交差してる条件
                if (xShape.KEI.Contains(StringTable.Б()))
                {
                    // When the X shape code contains the marker, FY >= 0 gives T3 and a negative
                    // FY gives T2; the offset is half the X height less (WY − FX), so HH = 400, WY
                    // = 150 and FX = 50 give 200 − 100 = 100.
                    kakuT = kbrInfo.FY >= 0 ? EnumT.T3 : EnumT.T2;
                    outX = xShape.HH / 2.0 - (kbrInfo.WY - kbrInfo.FX);
                }
                else
                {
                    // Otherwise FX >= 0 gives T1 and a negative FX gives no, with the offset
                    // measured from half the Y shape height using WX and FY.
                    kakuT = kbrInfo.FX >= 0 ? EnumT.T1 : EnumT.no;
                    outX = yShape.HH / 2.0 - (kbrInfo.WX - kbrInfo.FY);
                }
            }
        }
        #endregion

        /// <summary>
        /// A Sigu flag of exactly 1 means Pin, and 0, 2 or any other value means Fix; the same rule
        /// is used for the start and end getters of both record types.
        /// </summary>
        internal static EnumPinFix GetStartPinFix(this GGGHAIxStructure hai) { return hai.Sigu.S == 1 ? EnumPinFix.Pin : EnumPinFix.Fix; }
        internal static EnumPinFix GetEndPinFix(this GGGHAIxStructure hai) { return hai.Sigu.E == 1 ? EnumPinFix.Pin : EnumPinFix.Fix; }
        internal static EnumPinFix GetKobuStartPinFix(this KOBTHAIxStructure hai) { return hai.Sigu.S == 1 ? EnumPinFix.Pin : EnumPinFix.Fix; }
        internal static EnumPinFix GetKobuEndPinFix(this KOBTHAIxStructure hai) { return hai.Sigu.E == 1 ? EnumPinFix.Pin : EnumPinFix.Fix; }
        #region ポリゴンデータの種類を取得する
        /// <summary>
        /// ポリゴンデータの種類を取得する        
        /// </summary>
        /// <param name="poly">ポリゴン情報</param>
        /// <returns>EnumUse</returns>
        public static EnumBuzaiSB enumBuzai(this Polygon3DArrayxStructure poly)
        {
            string haiFile = poly.HaiFile;
            // Checks run in order and the first matching HaiFile wins; three names map to 柱 and
            // two to 壁, and any unmatched name, empty included, ends at Otherwise.
            if (haiFile == StringTable.ReadTextAt18738Length12()) return EnumBuzaiSB.基礎杭;
            if (haiFile == StringTable.в()) return EnumBuzaiSB.柱;
            if (haiFile == StringTable.б()) return EnumBuzaiSB.柱;
            if (haiFile == StringTable.ReadTextAt18424Length12()) return EnumBuzaiSB.柱;
            if (haiFile == StringTable.Я()) return EnumBuzaiSB.大梁;
            if (haiFile == StringTable.ReadTextAt18296Length12()) return EnumBuzaiSB.壁;
            if (haiFile == StringTable.ReadTextAt18238Length12()) return EnumBuzaiSB.Otherwise;
            if (haiFile == StringTable.ReadTextAt18130Length12()) return EnumBuzaiSB.壁;
            if (haiFile == StringTable.ReadTextAt18050Length12()) return EnumBuzaiSB.Otherwise;
            if (haiFile == StringTable.ReadTextAt17836Length14()) return EnumBuzaiSB.ブレース;
            if (haiFile == StringTable.а()) return EnumBuzaiSB.小梁;
            if (haiFile == StringTable.ReadTextAt17808Length14()) return EnumBuzaiSB.床;
            if (haiFile == StringTable.ReadTextAt8410Length12()) return EnumBuzaiSB.Otherwise;
            if (haiFile == StringTable.ReadTextAt18520Length12()) return EnumBuzaiSB.Otherwise;
            return EnumBuzaiSB.Otherwise;
        }
        #endregion

        #region Polygon3DPointをXYZに変換する
        /// <summary>
        /// Polygon3DPointをXYZに変換する
        /// </summary>
        /// <param name="point">Polygon3DPoint</param>
        /// <returns>XYZ</returns>
        public static XYZ ToXYZ(this Polygon3DArrayxStructure.Polygon3DPoint point)
        {
            // A null point yields new XYZ(), the origin, instead of an exception; averages in this
            // class that include such a point count it as (0,0,0).
            return point != null ? new XYZ(point.x, point.y, point.z) : new XYZ();
        }
        #endregion

        #region 継手情報を持っているか
        /// <summary>
        /// 継手情報を持っているか
        /// </summary>
        /// <param name="sintek">構造情報</param>
        internal static bool HasBothKeys(this CCCSTAxStructure.RCCSTAxSINTEK sintek) { return sintek.FKEI != "" && sintek.HKEI != ""; }
        #endregion

        #region 部材の中心座標情報
        /// <summary>
        /// XYZ[,]　諸点座標情報
        /// </summary>
        /// <param name="poly">ポリゴン</param>
        /// <returns>XYZ</returns>
        internal static XYZ[,] ToPointGrid(this Polygon3DArrayxStructure poly)
        {
            // Empty arrays are handed to SetPolygonPoint by ref, and the grid size is then read
            // from _x alone, so _y and _z are indexed within _x's bounds.
            double[,] _x = new double[0, 0];
            double[,] _y = new double[0, 0];
            double[,] _z = new double[0, 0];
            GarroLor.SetDataClass.SetPolygonPoint(poly, ref _x, ref _y, ref _z);
            XYZ[,] orgCorner = new XYZ[_x.GetLength(0), _x.GetLength(1)];
            for (int hh = 0; hh < _x.GetLength(0); hh++)
            {
                for (int bb = 0; bb < _x.GetLength(1); bb++)
                {
                    // Indices are kept as given, so orgCorner[i, j] pairs the [i, j] entries of
                    // the three coordinate arrays.
                    orgCorner[hh, bb] = new XYZ(_x[hh, bb], _y[hh, bb], _z[hh, bb]);
                }
            }
            return orgCorner;
        }
        #endregion

        #region 始端端点情報
        /// <summary>
        /// ポリゴンから始端端点情報を取得する
        /// </summary>
        /// <param name="poly">ポリゴン情報</param>
        /// <returns>XYZ</returns> 
        internal static XYZ GetSinStart(this Polygon3DArrayxStructure poly)
        {
            // Both getters read stored Sin fields directly; no solid geometry is consulted.
            return new XYZ(poly.SinSx, poly.SinSy, poly.SinSz);
        }
        #endregion

        #region 終端端点情報
        /// <summary>
        /// ポリゴンから終端端点情報を取得する
        /// </summary>
        /// <param name="poly">ポリゴン情報</param>
        /// <returns>XYZ</returns> 
        internal static XYZ GetSinEnd(this Polygon3DArrayxStructure poly)
        {
            return new XYZ(poly.SinEx, poly.SinEy, poly.SinEz);
        }
        #endregion

        #region 始終端点情報の取得(柱材)
        /// <summary>
        /// 始終端点情報の取得(柱材)を取得する
        /// </summary>
        /// <param name="poly">ポリゴン情報</param>
        /// <param name="sta">柱材構造情報</param>
        /// <param name="cs">CFTか</param>
        /// <param name="out_S">始端座標情報</param>
        /// <param name="out_E">終端座標情報</param>
        /// <param name="isTop">cs=falseの時に形状から座標を取得する場合の指定</param>
        /// <remarks>cs=falseの時にisTopで「上端」or「下端」を分ける</remarks>
        internal static void GetColumnCenters(this Polygon3DArrayxStructure poly, CCCSTAxStructure sta, bool cs, out XYZ out_S, out XYZ out_E, bool isTop)
        {
            // When cs is true, solid 1 is averaged through GetSolidCenters; otherwise isTop is
            // passed as GetShapeCenters' cs argument, so isTop = true takes its two-family path
            // and false takes the single-family path.
            if (cs)
            {
                poly.GetSolidCenters(out out_S, out out_E);
            }
            else
            {
                poly.GetShapeCenters(sta, out out_S, out out_E, isTop, true);
            }
        }
        #endregion

        #region 下端始端、上端終端情報を取得する
        /// <summary>
        /// 下端始端、上端終端情報を取得する
        /// </summary>
        /// <param name="poly">ポリゴン情報</param>
        /// <param name="out_S">始端座標情報</param>
        /// <param name="out_E">終端座標情報</param>
        internal static void GetSolidCenters(this Polygon3DArrayxStructure poly, out XYZ out_S, out XYZ out_E)
        {
            // A PointNum of -1 takes points 1 and 2 of solid 1 as the ends directly; any other
            // value averages points 1–4 and 5–8 of solid 1 into two face centres.
            if (poly.Solids[1].PointNum == -1)
            {
                //PointNumが-1の場合
                out_S = ToXYZ(poly.Solids[1].Points[1]);
                out_E = ToXYZ(poly.Solids[1].Points[2]);
            }
            else
            {
                // The index filter skips point 0; for example, four bottom points at Z 0 and four
                // top points at Z 3000 give out_S.Z = 0 and out_E.Z = 3000 before the ordering
                // check below.
                var bottomPoints = poly.Solids[1].Points.ToList().Where((x, y) => y >= 1 && y <= 4).ToList().Select(x => x.ToXYZ()).ToList(); //下端座標
                out_S = new XYZ(bottomPoints.Average(x => x.X), bottomPoints.Average(x => x.Y), bottomPoints.Average(x => x.Z));
                var topPoints = poly.Solids[1].Points.ToList().Where((x, y) => y >= 5 && y <= 8).ToList().Select(x => x.ToXYZ()).ToList(); //上端座標
                out_E = new XYZ(topPoints.Average(x => x.X), topPoints.Average(x => x.Y), topPoints.Average(x => x.Z));
            }

            //下端→上端になるようにする
            if (out_S.Z > out_E.Z)
                (out_S, out_E) = (out_E, out_S);
        }
        #endregion

        #region 始端終端座標の取得（柱材)
        /// <summary>
        /// 始終端点情報の取得(柱材)を取得する
        /// </summary>
        /// <param name="poly">ポリゴン情報</param>
        /// <param name="sta">柱材構造情報</param>
        /// <param name="out_S">始端座標情報</param>
        /// <param name="out_E">終端座標情報</param>
        /// <param name="cs">true:CFT柱</param>
        /// <param name="isdown">cs==falseの場合に下柱かどうか</param>
        /// <remarks>cs=true=下端始端→下端終端(下柱)、上端始端→上端終端(上柱)で出力</remarks>
        internal static void GetShapeCenters(this Polygon3DArrayxStructure poly, CCCSTAxStructure sta, out XYZ out_S, out XYZ out_E, bool cs, bool isdown = true)
        {
            // When cs is false, only the start-end family sets the solid count, and the leading
            // solids are read.
            if (!cs)
            {
                //通常の角形一体柱
                GetClmCenters(poly, ExtEnum.GetShape(sta.GetFamily()), out out_S, out out_E, true);
            }
            else
            {
                //CFT柱の場合
                var head = sta.GetFamily();
                // The end family can differ from the start family, so it is computed separately to
                // size the trailing solid range.
                var tail = sta.GetFamily(false);
                GetClmCenters(poly, ExtEnum.GetShape(head), out out_S, out out_E, true);
                // Only out_S is replaced here, taken from the last solidCount solids
                // (isTopFlg=false) using the end-side family; out_E keeps the value from the
                // head-side call above, so the two calls must stay in this order.
                GetClmCenters(poly, ExtEnum.GetShape(tail), out out_S, out _, false);
            }

        }
        #endregion

        #region 1重ポリゴンで始終端座標を取得する
        /// <summary>
        /// 1重ポリゴンでポリゴンで始終端座標を取得する(ただし、T型構成はバグ多し)
        /// T型構成は特殊な手段を使うので、これだけでは情報が取得出来ません
        /// </summary>
        /// <param name="poly">ポリゴン</param>
        /// <param name="shape">構造材種別</param>
        /// <param name="out_S">始端座標</param>
        /// <param name="out_E">終端座標</param>
        /// <param name="isTopFlg">true:下端境界取得しない柱部材の下端座標を取得する</param>
        internal static void GetClmCenters(Polygon3DArrayxStructure poly, EnumShapeClmS shape, out XYZ out_S, out XYZ out_E, bool isTopFlg = true)
        {
            #region 変数
            // Shapes outside the five listed keep 0, and the second switch has no case for them
            // either, so both outputs stay at the origin.
            int solidCount = 0;//何面でポリゴン一体としているか
            out_S = new XYZ();
            out_E = new XYZ();
            switch (shape)
            {
                // Solid counts per shape are H 3, B 4, T 5, C 7 and P 2.
                case EnumShapeClmS.H: solidCount = 3; break;
                case EnumShapeClmS.B: solidCount = 4; break;
                case EnumShapeClmS.T: solidCount = 5; break;
                case EnumShapeClmS.C: solidCount = 7; break;
                case EnumShapeClmS.P: solidCount = 2; break;
            }
            // With isTopFlg the first solidCount solids (1..solidCount) are used, otherwise the
            // last solidCount (SolidNum-solidCount+1..SolidNum); for B with SolidNum 8 that is
            // solids 5..8.
            int startNum = isTopFlg ? 1 : poly.SolidNum - solidCount + 1;
            int endNum = isTopFlg ? solidCount : poly.SolidNum;
            #endregion

            #region 座標情報
            switch (shape)
            {
                case EnumShapeClmS.H:
                case EnumShapeClmS.B:
                    {
                        // For H and B, every solid in the range adds its points 1–4 to the start
                        // list and 5–8 to the end list; B with isTopFlg reads solids 1–4, which
                        // gives 16 points per end.
                        var startMember = new System.Collections.Generic.List<XYZ>();
                        var endMember = new System.Collections.Generic.List<XYZ>();
                        for (int i = startNum; i <= endNum; i++)
                        {
                            startMember = startMember.Concat(poly.Solids[i].Points.
                                Where((x, y) => y >= 1 && y <= 4).Select(x => x.ToXYZ())).ToList();
                            endMember = endMember.Concat(poly.Solids[i].Points.
                                Where((x, y) => y >= 5 && y <= 8).Select(x => x.ToXYZ())).ToList();
                        }
                        // Plain means of the collected points; for H (three solids) that is 12
                        // points per end.
                        out_S = new XYZ(startMember.Average(x => x.X), startMember.Average(x => x.Y), startMember.Average(x => x.Z));
                        out_E = new XYZ(endMember.Average(x => x.X), endMember.Average(x => x.Y), endMember.Average(x => x.Z));
                        break;
                    }
                case EnumShapeClmS.P:
                    {
                        // For P, each solid is treated as a line: point 1 of every solid in the
                        // range is averaged for the start and point 2 for the end, with the range
                        // tested against the position in Solids.
                        var startMember = poly.Solids.Where((x, y) => startNum <= y && y <= endNum).ToList().Select(x => x.Points[1].ToXYZ()).ToList();
                        var endMember = poly.Solids.Where((x, y) => startNum <= y && y <= endNum).ToList().Select(x => x.Points[2].ToXYZ()).ToList();
                        out_S = new XYZ(startMember.Average(x => x.X), startMember.Average(x => x.Y), startMember.Average(x => x.Z));
                        out_E = new XYZ(endMember.Average(x => x.X), endMember.Average(x => x.Y), endMember.Average(x => x.Z));
                        break;
                    }
                case EnumShapeClmS.T:
                    {
                        var startMember = new System.Collections.Generic.List<XYZ>();
                        var endMember = new System.Collections.Generic.List<XYZ>();
                        // The last two solids of the range are left out of the average, so for T
                        // (solidCount=5) only the first three solids set the centre.
                        for (int i = startNum; i <= endNum - 2; i += 1)
                        {
                            startMember = startMember.Concat(poly.Solids[i].Points.
                                Where((x, y) => y >= 1 && y <= 4).Select(x => x.ToXYZ())).ToList();
                            endMember = endMember.Concat(poly.Solids[i].Points.
                                Where((x, y) => y >= 5 && y <= 8).Select(x => x.ToXYZ())).ToList();
                        }
                        // Only solids startNum to endNum−2 feed the lists, so with isTopFlg false
                        // and SolidNum 10 the range is 6–10 and solids 6, 7 and 8 set the centre.
                        out_S = new XYZ(startMember.Average(x => x.X), startMember.Average(x => x.Y), startMember.Average(x => x.Z));
                        out_E = new XYZ(endMember.Average(x => x.X), endMember.Average(x => x.Y), endMember.Average(x => x.Z));
                        break;
                    }
                case EnumShapeClmS.C:
                    {
                        // For C, the XY position is the midpoint of the bounding box of the face
                        // points rather than their mean, while Z stays a mean; startMemberX holds
                        // points 1–4 and startMemberY holds points 5–8 of every solid in range.
                        var startMemberX = new System.Collections.Generic.List<XYZ>();
                        var startMemberY = new System.Collections.Generic.List<XYZ>();

                        for (int i = startNum; i <= endNum; i++)
                        {
                            startMemberX = startMemberX.Concat(poly.Solids[i].Points.
                                Where((x, y) => y >= 1 && y <= 4).Select(x => x.ToXYZ())).ToList();
                            startMemberY = startMemberY.Concat(poly.Solids[i].Points.
                                Where((x, y) => y >= 5 && y <= 8).Select(x => x.ToXYZ())).ToList();
                        }
                        var startMemberMaxX = new XYZ(startMemberX.Max(x => x.X), startMemberX.Max(x => x.Y), 0);
                        var startMemberMinX = new XYZ(startMemberX.Min(x => x.X), startMemberX.Min(x => x.Y), 0);
                        var endMemberMaxY = new XYZ(startMemberY.Max(x => x.X), startMemberY.Max(x => x.Y), 0);
                        var endMemberMinY = new XYZ(startMemberY.Min(x => x.X), startMemberY.Min(x => x.Y), 0);

                        var startMemberZ = startMemberX.Average(x => x.Z);
                        var endMemberZ = startMemberY.Average(x => x.Z);
                        // For example, start points with X from 0 to 300 and Y from 0 to 100 give
                        // XY (150, 50) however the points are spread between those limits.
                        out_S = new XYZ((startMemberMaxX.X + startMemberMinX.X) / 2.0, (startMemberMaxX.Y + startMemberMinX.Y) / 2.0, startMemberZ);//始端4点
                        out_E = new XYZ((endMemberMaxY.X + endMemberMinY.X) / 2.0, (endMemberMaxY.Y + endMemberMinY.Y) / 2.0, endMemberZ);//終端4点
                        break;
                    }
            }
            #endregion
        }
        #endregion

        #region 中心下端始・終端情報
        /// <summary>
        /// 中心下端始・終端情報を取得する
        /// </summary>
        /// <param name="poly">ポリゴン情報</param>
        /// <param name="out_S">座標情報(下端始端)</param>
        /// <param name="out_E">座標情報(下端終端)</param>
        /// <remarks>ポリゴンが立っているかはチェックしていません</remarks>
        internal static void GetSinPoints(this Polygon3DArrayxStructure poly, out XYZ out_S, out XYZ out_E)
        {
            // Both ends come from stored Sin fields rather than from the solids.
            out_S = poly.GetSinStart();
            out_E = poly.GetSinEnd();

        }
        #endregion

        #region 中心下端始・終端情報
        /// <summary>
        /// 中心下端始・終端情報を取得する
        /// </summary>
        /// <param name="poly">ポリゴン情報</param>
        /// <param name="sta">構造情報</param>
        /// <param name="out_S">座標情報(下端始端)</param>
        /// <param name="out_E">座標情報(下端終端)</param>
        /// <remarks>ポリゴンが寝ているかチェックすること</remarks>
        internal static void GetBraceCenters(this Polygon3DArrayxStructure poly, BRACSTAxStructure sta, out XYZ out_S, out XYZ out_E)
        {
            // Two shape codes take points 1 and 2 of solid 1 as the ends; every other code
            // averages all solids 1..SolidNum, using points 1–4 for the start and 5–8 for the end.
            if (sta.Shape.KEI == StringTable.Е() || sta.Shape.KEI == StringTable.ReadTextAt818Length2())
            {
                out_S = poly.Solids[1].Points[1].ToXYZ();
                out_E = poly.Solids[1].Points[2].ToXYZ();
            }
            else
            {
                var ue = new System.Collections.Generic.List<XYZ>();
                var shita = new System.Collections.Generic.List<XYZ>();
                for (int i = 1; i <= poly.SolidNum; i++)
                {
                    ue = ue.Concat(poly.Solids[i].Points.
                        Where((x, y) => y >= 5 && y <= 8).Select(x => x.ToXYZ()).ToList()).ToList();
                    shita = shita.Concat(poly.Solids[i].Points.
                        Where((x, y) => y >= 1 && y <= 4).Select(x => x.ToXYZ()).ToList()).ToList();
                }
                out_S = new XYZ(shita.Average(x => x.X), shita.Average(x => x.Y), shita.Average(x => x.Z));
                out_E = new XYZ(ue.Average(x => x.X), ue.Average(x => x.Y), ue.Average(x => x.Z));
            }
        }
        #endregion
        #region 上面図の頂点から重心を取得する(T型構成はバグ多し)
        /// <summary>
        /// 上面図の頂点から形状の重心を取得する(T型構成はバグ多し)
        /// </summary>
        /// <param name="solid">ソリッド情報</param>
        internal static System.Collections.Generic.List<XYZ> GetSolidFaceCenters(this Polygon3DArrayxStructure.Polygon3DSolid solid)
        {
            // Returns the midpoints of four edges in this order: 1–2, 5–6, 8–7 and 4–3; Points
            // must have at least nine entries, since index 8 is read.
            return new System.Collections.Generic.List<XYZ>()
            {
                (solid.Points[1].ToXYZ()+solid.Points[2].ToXYZ())*0.5,
                (solid.Points[5].ToXYZ()+solid.Points[6].ToXYZ())*0.5,
                (solid.Points[8].ToXYZ()+solid.Points[7].ToXYZ())*0.5,
                (solid.Points[4].ToXYZ()+solid.Points[3].ToXYZ())*0.5
            };
        }
        #endregion

        #region 基礎の取得
        /// <summary>
        /// 基礎の取得を行う
        /// </summary>
        /// <param name="poly">ポリゴン座標情報</param>
        /// <param name="sta">基礎構造</param>
        internal static XYZ GetFoundationCenter(this Polygon3DArrayxStructure poly, FFFSTAxStructure sta)
        {
            // Points keep their original indices, so points[1] is vertex 1 and points[0] is never used
            // below.
            var points = poly.Solids[1].Points.Select(x => x.ToXYZ()).ToList();
            double dist;
            XYZ crossPt;
            // The centre is taken per foundation family from fixed vertex numbers of solid 1, so
            // each family's polygon numbering must match these indices.
            switch (sta.GetFamily())
            {
                case EnumFamily.三角基礎:
                    {
                        // The triangular family uses vertex 3 itself as the centre, not an
                        // average.
                        return points[3];
                    }
                case EnumFamily.基礎３１:
                case EnumFamily.基礎３３:
                    {
                        // This is the mean of four vertices; for example, (0,0), (4,0), (4,2) and
                        // (0,2) give (2,1).
                        return (points[1] + points[3] + points[4] + points[6]) * 0.25;
                    }
                case EnumFamily.基礎３２:
                    {
                        // Only the distance along the first segment is kept; the crossing point is
                        // rebuilt as that distance along the unit direction from points[2] to points[3].
                        GeometryUtils.IntersectSegments(points[2], points[3], points[4], points[5], out var _, out var _, out dist, out var _, true, false);
                        crossPt = points[2] + dist * (points[3] - points[2]).Normalize();
                        // The fourth point of the average is the computed crossing, not a polygon
                        // vertex.
                        return (points[1] + points[2] + points[5] + crossPt) * 0.25;
                    }
                case EnumFamily.基礎４１Ｘ:
                    {
                        return (points[1] + points[3] + points[4] + points[6]) * 0.25;
                    }
                case EnumFamily.基礎４１Ｙ:
                    {
                        // The Y variant of 基礎４１ averages vertices 1, 2, 4 and 5, while the X
                        // variant uses 1, 3, 4 and 6.
                        return (points[1] + points[2] + points[4] + points[5]) * 0.25;
                    }
                case EnumFamily.六角基礎Ｘ:
                case EnumFamily.六角基礎Ｙ:
                    {
                        // Both hexagon variants share vertices 2, 3, 5 and 6.
                        return (points[2] + points[3] + points[5] + points[6]) * 0.25;
                    }
                default:
                    {
                        // Box and tapered box, along with any other family, average vertices 1–4.
                        return (points[1] + points[2] + points[3] + points[4]) * 0.25;
                    }
            }
        }
        #endregion

        #region 基礎の縦方向中心線角度
        /// <summary>
        /// 基礎の縦方向中心線角度を取得を行う
        /// </summary>
        /// <param name="poly">ポリゴン座標情報</param>
        /// <param name="sta">基礎構造</param>
        /// <remarks>※基礎他梁や柱とタイクロスしてると角度が向かないので注意</remarks>
        internal static double GetFoundationAngle(this Polygon3DArrayxStructure poly, FFFSTAxStructure sta)
        {
            var points = poly.Solids[1].Points.Select(x => x.ToXYZ()).ToList();
            // Each family measures the angle from the X axis to a chosen edge vector on the plane
            // whose normal is BasisZ, so only the XY direction of the edge matters.
            switch (sta.GetFamily())
            {
                case EnumFamily.三角基礎:
                    {
                        return XYZ.BasisX.AngleOnPlaneTo(points[2] - points[3], XYZ.BasisZ);
                    }
                case EnumFamily.基礎３１:
                case EnumFamily.基礎３３:
                    {
                        return XYZ.BasisX.AngleOnPlaneTo(points[6] - points[1], XYZ.BasisZ);
                    }
                case EnumFamily.基礎３２:
                    {
                        return XYZ.BasisX.AngleOnPlaneTo(points[5] - points[1], XYZ.BasisZ);
                    }
                case EnumFamily.基礎４１Ｘ:
                    {
                        return XYZ.BasisX.AngleOnPlaneTo(points[6] - points[1], XYZ.BasisZ);
                    }
                case EnumFamily.基礎４１Ｙ:
                    {
                        // Both 基礎４１ variants measure edge 1→6, even though their centres use
                        // different vertices.
                        return XYZ.BasisX.AngleOnPlaneTo(points[6] - points[1], XYZ.BasisZ);
                    }
                case EnumFamily.六角基礎Ｘ:
                    {
                        return XYZ.BasisX.AngleOnPlaneTo(points[3] - points[2], XYZ.BasisZ);

                    }
                case EnumFamily.六角基礎Ｙ:
                    {
                        // Only the Y hexagon subtracts 90° in radians, so an edge lying along +X
                        // gives 0 − π/2 ≈ −1.571, and the result can be negative.
                        return XYZ.BasisX.AngleOnPlaneTo(points[3] - points[2], XYZ.BasisZ) - GeometryUtils.DegreesToRadians(90);

                    }
                default:
                    {
                        // Box-type families measure the edge from vertex 1 to vertex 2.
                        return XYZ.BasisX.AngleOnPlaneTo(points[2] - points[1], XYZ.BasisZ);
                    }
            }
        }
        #endregion

        #region 点(旧側)変換
        /// <summary>
        /// Each converter copies three coordinates in order with no scaling or unit change, so the
        /// results keep whatever units the source records use.
        /// </summary>
        public static XYZ ToXYZ(this Point3D p) { return new XYZ(p.x, p.y, p.z); }
        public static Point3D ToPoint3D(this XYZ p) { return new Point3D(p.X, p.Y, p.Z); }
        public static XYZ Pos(this KEINODExStructure node) { return new XYZ(node.PosiX, node.PosiY, node.PosiZ); }
        public static XYZ PosB(this CCCHAIxStructure.OFFSETxStructure offset) { return new XYZ(offset.BX, offset.BY, offset.BZ); }
        public static XYZ PosT(this CCCHAIxStructure.OFFSETxStructure offset) { return new XYZ(offset.TX, offset.TY, offset.TZ); }
        public static XYZ PosB(this PPTHAIxStructure.OFFSETxStructure offset) { return new XYZ(offset.BX, offset.BY, offset.BZ); }
        public static XYZ PosT(this PPTHAIxStructure.OFFSETxStructure offset) { return new XYZ(offset.TX, offset.TY, offset.TZ); }
        public static XYZ PosS(this GGGHAIxStructure.OFFSETxStructure offset) { return new XYZ(offset.SX, offset.SY, offset.SZ); }
        public static XYZ PosE(this GGGHAIxStructure.OFFSETxStructure offset) { return new XYZ(offset.EX, offset.EY, offset.EZ); }
        public static XYZ PosS(this KOBTHAIxStructure.OFFSETxStructure offset) { return new XYZ(offset.SX, offset.SY, offset.SZ); }
        public static XYZ PosE(this KOBTHAIxStructure.OFFSETxStructure offset) { return new XYZ(offset.EX, offset.EY, offset.EZ); }
        public static XYZ PosS(this BRATHAIxStructure.OFFSETxStructure offset) { return new XYZ(offset.SX, offset.SY, offset.SZ); }
        public static XYZ PosE(this BRATHAIxStructure.OFFSETxStructure offset) { return new XYZ(offset.EX, offset.EY, offset.EZ); }
        public static XYZ Pos(this WWWHAIxStructure.WWWPOINTxStructure.OffsetxStructure data) { return new XYZ(data.X, data.Y, data.Z); }
        public static XYZ Pos(this XWTHAIxStructure.XWWPOINTxStructure.OffsetxStructure data) { return new XYZ(data.X, data.Y, data.Z); }
        public static XYZ Pos(this SLBTHAIxStructure.SLBPOINTxStructure.OffsetxStructure data) { return new XYZ(data.X, data.Y, data.Z); }
        #endregion
    }
}
