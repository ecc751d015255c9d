/*
 * Turns the diff and model enums into the Japanese labels and colors shown to users, and groups
 * the detailed member enum EnumBuzai into the coarser EnumBuzaiType categories. The Is… predicates
 * feed ToEnumBuzaiType, which in turn feeds ToText(asType: true), so a member gets its category
 * label only through that chain. ToEnumBuzai reverses the plain-name form of ToText, and
 * ToDiffEnum converts the kind enum into the parameter-kind enum. Each switch falls back to an
 * empty string, black, 基礎 or no for values it does not list, so an unknown value still gets a
 * result.
 */
using System.Drawing;
using App.Project;
using DalraVik;

namespace DiffCommon
{
    /// <summary>
    /// Enumで使用するToStringで呼び出す拡張メソッドを追加
    /// </summary>
    public static class ExtEnumText
    {
        /// <summary>
        /// Unlisted values, including the no value that ToDiffEnum can return, give an empty label.
        /// </summary>
        public static string ToText(this EnumParamKind paramKind)
        {
            switch (paramKind)
            {
                case EnumParamKind.RC:
                    return "RC";
                case EnumParamKind.S:
                    return "S";
                case EnumParamKind.基礎:
                    return "基礎";
                case EnumParamKind.杭:
                    return "杭";
                default:
                    return "";
            }
        }
        /// <summary>
        /// Several labels differ from the enum names, e.g. 部材の符号 shows as 符号 and 部材のレベル as the
        /// half-width katakana ﾚﾍﾞﾙ, so the enum name cannot stand in for the label.
        /// </summary>
        public static string ToText(this EnumParamType enumParamType)
        {
            switch (enumParamType)
            {
                case EnumParamType.断面寸法:
                    return "断面寸法";
                case EnumParamType.配筋情報:
                    return "配筋情報";
                case EnumParamType.鉄骨強度:
                    return "鉄骨強度";
                case EnumParamType.部材の符号:
                    return "符号";
                case EnumParamType.部材のXY座標:
                    return "X,Y座標";
                case EnumParamType.部材のレベル:
                    return "ﾚﾍﾞﾙ";
                case EnumParamType.部材の回転:
                    return "回転";
                case EnumParamType.部材のコンクリート強度:
                    return "設計基準強度";
                case EnumParamType.部材のかぶり:
                    return "かぶり厚さ";
                case EnumParamType.部材の継手:
                    return "継手指定";
                case EnumParamType.部材その他:
                    return "その他";
                case EnumParamType.no:
                    return "";

                default:
                    return "";
            }
        }
        /// <summary>
        /// The default branch returns 基礎, so EnumBuzaiType.基礎 and any value not listed here are
        /// both labelled 基礎.
        /// </summary>
        public static string ToText(this EnumBuzaiType enumBuzai)
        {
            switch (enumBuzai)
            {
                case EnumBuzaiType.柱:
                    return "柱";
                case EnumBuzaiType.梁:
                    return "梁";
                case EnumBuzaiType.小梁:
                    return "小梁";
                case EnumBuzaiType.ブレース:
                    return "ブレース";
                case EnumBuzaiType.壁:
                    return "壁";
                case EnumBuzaiType.スラブ:
                    return "スラブ";
                default:
                    return "基礎";
            }
        }
        /// <summary>
        /// For VALDANIA the label is read from ModelViewer.PlanLabel at call time rather than fixed
        /// here.
        /// </summary>
        public static string ToText(this EnumDrawType enumDrawType)
        {
            switch (enumDrawType)
            {
                case EnumDrawType.VALDANIA:
                    return ModelViewer.PlanLabel;
                case EnumDrawType.Revit:
                    return "Revit";
                case EnumDrawType.AC:
                    return "AC";

                default:
                    return "";
            }
        }
        /// <summary>
        /// 変更状態による作図状態
        /// </summary>
        public static string ToText(this EnumState enumState)
        {
            switch (enumState)
            {
                case EnumState.変更:
                    return "変更";
                case EnumState.追加:
                    return "追加";
                case EnumState.削除:
                    return "削除";

                default:
                    return "";
            }
        }
        /// <summary>
        /// 変更 uses an explicit RGB of (0, 176, 80) rather than a named color; any state other than
        /// the three listed draws in black.
        /// </summary>
        public static Color GetColor(this EnumState state)
        {
            switch (state)
            {
                case EnumState.変更:
                    return Color.FromArgb(0, 176, 80);
                case EnumState.追加:
                    return Color.Blue;
                case EnumState.削除:
                    return Color.Red;
                default:
                    return Color.Black;
            }
        }
        /// <summary>
        /// 基礎柱 is included, so foundation variants of 柱 fall into the same category as 柱 and 間柱.
        /// </summary>
        public static bool IsClm(this EnumBuzai buzai) => buzai == EnumBuzai.柱 || buzai == EnumBuzai.間柱 || buzai == EnumBuzai.基礎柱;

        /// <summary>大梁（片持・基礎を含む）</summary>
        public static bool IsGir(this EnumBuzai buzai) => buzai == EnumBuzai.大梁 || buzai == EnumBuzai.片持大梁 || buzai == EnumBuzai.基礎大梁 || buzai == EnumBuzai.片持基礎大梁;

        /// <summary>小梁（片持・基礎を含む）</summary>
        public static bool IsBeam(this EnumBuzai buzai) => buzai == EnumBuzai.小梁 || buzai == EnumBuzai.片持小梁 || buzai == EnumBuzai.基礎小梁 || buzai == EnumBuzai.片持基礎小梁;

        public static bool IsWall(this EnumBuzai buzai) => buzai == EnumBuzai.壁 || buzai == EnumBuzai.雑壁;

        /// <summary>
        /// The predicates run before the switch, so foundation variants map by shape. For example,
        /// 片持基礎大梁 passes IsGir and returns 梁. Only members matched by none of the four predicates,
        /// and not ブレース or 床, fall to 基礎.
        /// </summary>
        public static EnumBuzaiType ToEnumBuzaiType(this EnumBuzai buzai)
        {
            if (buzai.IsClm()) return EnumBuzaiType.柱;
            if (buzai.IsGir()) return EnumBuzaiType.梁;
            if (buzai.IsBeam()) return EnumBuzaiType.小梁;
            if (buzai.IsWall()) return EnumBuzaiType.壁;
            switch (buzai)
            {
                case EnumBuzai.ブレース: return EnumBuzaiType.ブレース;
                case EnumBuzai.床: return EnumBuzaiType.スラブ;
                default: return EnumBuzaiType.基礎;
            }
        }

        /// <summary>
        /// 部材名。asType なら部材種別（柱・梁・小梁…）の名前
        /// </summary>
        public static string ToText(this EnumBuzai buzai, bool asType = false) => asType ? buzai.ToEnumBuzaiType().ToText() : buzai.ToString();

        /// <summary>
        /// ToText() の逆：部材名から部材へ。該当しない名前は 柱（GetBuzaiType の既定と同じ）
        /// </summary>
        public static EnumBuzai ToEnumBuzai(this string text)
        {
            // Scans every EnumBuzai value and returns the first whose plain enum name (asType
            // false) equals text exactly, so the match is ordinal, case- and width-sensitive.
            foreach (EnumBuzai buzai in System.Enum.GetValues(typeof(EnumBuzai)))
            {
                if (buzai.ToText() == text) return buzai;
            }
            return EnumBuzai.柱;
        }

        /// <summary>
        /// 種類別をパラメータ種別へ（同じ名前の値、ほかは no）
        /// </summary>
        public static EnumParamKind ToDiffEnum(this EnumKind kind)
        {
            // SRC and any other kind without a same-named EnumParamKind return no.
            switch (kind)
            {
                case EnumKind.RC: return EnumParamKind.RC;
                case EnumKind.S: return EnumParamKind.S;
                case EnumKind.基礎: return EnumParamKind.基礎;
                case EnumKind.杭: return EnumParamKind.杭;
                default: return EnumParamKind.no;
            }
        }

        /// <summary>
        /// ST-Bridge の kind_structure（S, RC, SRC）。ほかは空
        /// </summary>
        public static string ToText(this EnumKind kind)
        {
            // The three listed kinds share one branch that returns the enum name itself, so SRC
            // gives "SRC".
            switch (kind)
            {
                case EnumKind.S:
                case EnumKind.RC:
                case EnumKind.SRC:
                    return kind.ToString();
                default:
                    return "";
            }
        }

        /// <summary>
        /// ハンチの内外区分の名前。no は空
        /// </summary>
        public static string ToText(this EnumOCI oci) => oci == EnumOCI.no ? "" : oci.ToString();
    }
}
