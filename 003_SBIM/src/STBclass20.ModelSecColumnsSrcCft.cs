/*
 * Holds the section data of SRC and CFT columns and RC beams as public fields in nested classes
 * under STBclass20.StbModelClass.StbSectionsClass. There is one nested class per steel shape (H,
 * box, pipe, cross, T) and per placement mode (same, not-same, three-types). Each shape class has
 * a Clone that builds a new instance and copies its fields one by one, so the copy can be edited
 * without touching the source. The not-same and three-types containers also have a Clone, but it
 * copies only pos. Strings start empty, numbers at zero, and object and array fields null until a
 * caller assigns them.
 */
using System.Windows.Forms;

/// <summary>
/// STBclass20 クラスの定義
/// </summary>
public partial class STBclass20
{
    /// <summary>
    /// 建物データ
    /// </summary>
    public partial class StbModelClass
    {
        /// <summary>
        /// 断面データ
        /// </summary>
        public partial class StbSectionsClass
        {
            /// <summary>
            /// 柱のSRC断面データ
            /// </summary>
            public partial class StbSecColumn_SRC
            {
                /// <summary>
                /// 鉄骨の形状情報
                /// </summary>
                public partial class StbSecSteelFigureColumn_SRCClass
                {
                    /// <summary>
                    /// 同一配置(どの位置でも同一)
                    /// </summary>
                    public partial class StbSecSteelColumn_SRC_SameClass
                    {
                        /// <summary>
                        /// st_column型形状(パイプ)
                        /// </summary>
                        public partial class StbSecColumn_SRC_SameShapePipeClass
                        {
                            /// <summary>
                            /// 形状
                            /// </summary>
                            public string shape = "";

                            /// <summary>
                            /// 充填コンクリートの有無
                            /// </summary>
                            public string encase_type = "";

                            /// <summary>
                            /// 鉄骨の強度
                            /// </summary>
                            public string strength = "";

                            /// <summary>
                            /// 深いコピー用
                            /// </summary>
                            /// <returns></returns>
                            public StbSecColumn_SRC_SameShapePipeClass Clone()
                            {
                                // Uses the parameterless constructor, so every field of the new
                                // object starts at its declared default, an empty string or 0.0.
                                // The assignments below then overwrite those defaults. Any field
                                // that is not listed in these assignments keeps its default in the
                                // copy rather than the source's value.
                                var _StbSecColumn_SRC_SameShapePipe = new StbSecColumn_SRC_SameShapePipeClass();

                                // Copying a string reference gives an independent copy, because
                                // .NET strings are immutable. A later assignment to shape on
                                // either object replaces only that object's reference and cannot
                                // change the other's text. A null shape is copied as null without
                                // error, since the line only assigns and dereferences nothing.
                                _StbSecColumn_SRC_SameShapePipe.shape = this.shape;
                                // encase_type and strength are copied the same way as shape. The
                                // order of these assignments does not matter, because each one
                                // writes a different field and none reads from the new object.
                                _StbSecColumn_SRC_SameShapePipe.encase_type = this.encase_type;
                                _StbSecColumn_SRC_SameShapePipe.strength = this.strength;
                                // The offsets are doubles, which are value types, so the
                                // assignment copies the number itself. Example: if the source has
                                // offset_X = 50.0 and the clone's offset_X is then set to 0.0, the
                                // source still reads 50.0.
                                _StbSecColumn_SRC_SameShapePipe.offset_X = this.offset_X;
                                // offset_Y gets the same value copy as offset_X. Together they
                                // carry both distances from the section center into the copy, so
                                // the pipe keeps its position.
                                _StbSecColumn_SRC_SameShapePipe.offset_Y = this.offset_Y;

                                // Returns the fresh object, never this. A caller that stores the
                                // result owns a separate instance and can change any of its fields
                                // while the source stays as it was.
                                return _StbSecColumn_SRC_SameShapePipe;
                            }
                        }

                        /// <summary>
                        /// st_column型形状(十字形)
                        /// </summary>
                        public class StbSecColumn_SRC_SameShapeCrossClass
                        {
                            /// <summary>
                            /// X方向形状
                            /// </summary>
                            public string shape_X = "";

                            /// <summary>
                            /// Y方向形状
                            /// </summary>
                            public string shape_Y = "";

                            /// <summary>
                            /// X方向フランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main_X = "";

                            /// <summary>
                            /// X方向ウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web_X = "";

                            /// <summary>
                            /// Y方向フランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main_Y = "";

                            /// <summary>
                            /// Y方向ウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web_Y = "";

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離XX
                            /// </summary>
                            public double offset_XX;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離XY
                            /// </summary>
                            public double offset_XY;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離YX
                            /// </summary>
                            public double offset_YX;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離YY
                            /// </summary>
                            public double offset_YY;

                            /// <summary>
                            /// 深いコピー用
                            /// </summary>
                            /// <returns></returns>
                            public StbSecColumn_SRC_SameShapeCrossClass Clone()
                            {
                                // Starts from a new cross instance whose six strings are empty and
                                // whose four offsets are 0.0. The class is not partial, so these
                                // ten fields are all it has, and the ten assignments below replace
                                // every one of them.
                                var _StbSecColumn_SRC_SameShapeCross = new StbSecColumn_SRC_SameShapeCrossClass();

                                // shape_X and shape_Y are the X-direction and Y-direction entries
                                // and are copied separately. If either line were removed, that
                                // direction would be left as an empty string in the copy, with no
                                // error raised.
                                _StbSecColumn_SRC_SameShapeCross.shape_X = this.shape_X;
                                _StbSecColumn_SRC_SameShapeCross.shape_Y = this.shape_Y;
                                // The four strength fields form two flange/web pairs, one pair per
                                // direction. Each field is copied on its own, so the copy keeps
                                // the pairs exactly as the source holds them, including any that
                                // are empty.
                                _StbSecColumn_SRC_SameShapeCross.strength_main_X = this.strength_main_X;
                                _StbSecColumn_SRC_SameShapeCross.strength_web_X = this.strength_web_X;
                                _StbSecColumn_SRC_SameShapeCross.strength_main_Y = this.strength_main_Y;
                                _StbSecColumn_SRC_SameShapeCross.strength_web_Y = this.strength_web_Y;
                                // All four offset doubles are copied by value, so both steel
                                // members of the cross keep the same distances from the section
                                // center in the copy. Example: a source offset_YY of 75.0 reads
                                // 75.0 in the copy.
                                _StbSecColumn_SRC_SameShapeCross.offset_XX = this.offset_XX;
                                _StbSecColumn_SRC_SameShapeCross.offset_XY = this.offset_XY;
                                _StbSecColumn_SRC_SameShapeCross.offset_YX = this.offset_YX;
                                _StbSecColumn_SRC_SameShapeCross.offset_YY = this.offset_YY;

                                // Returns the independent copy. Because all ten declared fields
                                // were copied, no field of the cross is left at its default unless
                                // it was already at that default in the source.
                                return _StbSecColumn_SRC_SameShapeCross;
                            }
                        }

                        /// <summary>
                        /// st_column型形状(T字形)
                        /// </summary>
                        public class StbSecColumn_SRC_SameShapeTClass
                        {
                            /// <summary>
                            /// ウェブの向き
                            /// </summary>
                            public string direction_type = "";

                            /// <summary>
                            /// H形鉄骨の形状
                            /// </summary>
                            public string shape_H = "";

                            /// <summary>
                            /// T形鉄骨の形状
                            /// </summary>
                            public string shape_T = "";

                            /// <summary>
                            /// H形鉄骨のフランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main_H = "";

                            /// <summary>
                            /// H形鉄骨のウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web_H = "";

                            /// <summary>
                            /// T形鉄骨のフランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main_T = "";

                            /// <summary>
                            /// T形鉄骨のウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web_T = "";

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離HX
                            /// </summary>
                            public double offset_HX;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離HY
                            /// </summary>
                            public double offset_HY;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離
                            /// </summary>
                            public double offset_T;

                            /// <summary>
                            /// 深いコピー用
                            /// </summary>
                            /// <returns></returns>
                            public StbSecColumn_SRC_SameShapeTClass Clone()
                            {
                                // Creates a new T-shape object with seven empty strings and three
                                // zero offsets, all of which are overwritten below. The class is
                                // not partial, so these ten fields make up the whole class.
                                var _StbSecColumn_SRC_SameShapeT = new StbSecColumn_SRC_SameShapeTClass();

                                // direction_type is a plain string, so the copy keeps whatever
                                // text the source held. If the source never set it, the copy holds
                                // an empty string.
                                _StbSecColumn_SRC_SameShapeT.direction_type = this.direction_type;
                                // shape_H and shape_T carry the two steel parts of the T
                                // arrangement as independent fields. Both must be copied, unlike
                                // the single shape field of the H, box and pipe classes.
                                _StbSecColumn_SRC_SameShapeT.shape_H = this.shape_H;
                                _StbSecColumn_SRC_SameShapeT.shape_T = this.shape_T;
                                // Copies four strength strings: flange and web for the H part,
                                // then flange and web for the T part. Each is copied by reference,
                                // which is the same as a value copy for immutable strings.
                                _StbSecColumn_SRC_SameShapeT.strength_main_H = this.strength_main_H;
                                _StbSecColumn_SRC_SameShapeT.strength_web_H = this.strength_web_H;
                                _StbSecColumn_SRC_SameShapeT.strength_main_T = this.strength_main_T;
                                _StbSecColumn_SRC_SameShapeT.strength_web_T = this.strength_web_T;
                                // offset_HX and offset_HY give two distances for the H part, while
                                // offset_T is a single distance for the T part. All three are
                                // doubles copied as numbers. Example: source values 100.0, 0.0 and
                                // 250.0 come out as 100.0, 0.0 and 250.0 in the copy.
                                _StbSecColumn_SRC_SameShapeT.offset_HX = this.offset_HX;
                                _StbSecColumn_SRC_SameShapeT.offset_HY = this.offset_HY;
                                _StbSecColumn_SRC_SameShapeT.offset_T = this.offset_T;

                                // Returns the copy. Assigning a new direction_type on it
                                // afterwards leaves the source's direction_type unchanged.
                                return _StbSecColumn_SRC_SameShapeT;
                            }
                        }
                    }   // StbSecSteelColumn_SRC_SameClass

                    /// <summary>
                    /// 非同一配置
                    /// </summary>
                    public class StbSecSteelColumn_SRC_NotSameClass
                    {
                        /// <summary>
                        /// 通し番号
                        /// </summary>
                        public string pos = "";

                        /// <summary>
                        /// st_column型形状(H形)
                        /// </summary>
                        public class StbSecColumn_SRC_NotSameShapeHClass
                        {
                            /// <summary>
                            /// ウェブの向き
                            /// </summary>
                            public string direction_type = "";

                            /// <summary>
                            /// 形状
                            /// </summary>
                            public string shape = "";

                            /// <summary>
                            /// フランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main = "";

                            /// <summary>
                            /// ウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web = "";

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離X
                            /// </summary>
                            public double offset_X;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離Y
                            /// </summary>
                            public double offset_Y;

                            /// <summary>
                            /// 深いコピー用
                            /// </summary>
                            /// <returns></returns>
                            public StbSecColumn_SRC_NotSameShapeHClass Clone()
                            {
                                // Creates the H-shape entry of the not-same container. The new
                                // instance starts with empty strings and zero offsets, and the six
                                // assignments below cover every field this class declares.
                                var _StbSecColumn_SRC_NotSameShapeH = new StbSecColumn_SRC_NotSameShapeHClass();

                                // direction_type and shape are plain strings copied by reference.
                                // Sharing them is harmless because a string cannot be changed in
                                // place.
                                _StbSecColumn_SRC_NotSameShapeH.direction_type = this.direction_type;
                                _StbSecColumn_SRC_NotSameShapeH.shape = this.shape;
                                // strength_main and strength_web are the flange and web entries.
                                // Each is copied separately, so the copy keeps both values even
                                // when one of them is empty.
                                _StbSecColumn_SRC_NotSameShapeH.strength_main = this.strength_main;
                                _StbSecColumn_SRC_NotSameShapeH.strength_web = this.strength_web;
                                // The offsets are value copies. Example: offset_X = -30.0 in the
                                // source is -30.0 in the copy, and later edits to either object do
                                // not reach the other.
                                _StbSecColumn_SRC_NotSameShapeH.offset_X = this.offset_X;
                                _StbSecColumn_SRC_NotSameShapeH.offset_Y = this.offset_Y;

                                // Returns a new object. The not-same container's own Clone does
                                // not call this method, so a caller copying a whole not-same entry
                                // must call it on StbSecColumn_SRC_NotSameShapeH and assign the
                                // result.
                                return _StbSecColumn_SRC_NotSameShapeH;
                            }
                        }

                        /// <summary>
                        /// Holds the H-shape data for this not-same entry. The field has no
                        /// initializer, so it is null until a caller assigns an instance. Code that
                        /// reads shape fields through it has to handle null first, or it throws
                        /// NullReferenceException.
                        /// </summary>
                        public StbSecColumn_SRC_NotSameShapeHClass StbSecColumn_SRC_NotSameShapeH;

                        /// <summary>
                        /// st_column型形状(角型鉄骨)
                        /// </summary>
                        public class StbSecColumn_SRC_NotSameShapeBoxClass
                        {
                            /// <summary>
                            /// 形状
                            /// </summary>
                            public string shape = "";

                            /// <summary>
                            /// 充填コンクリートの有無
                            /// </summary>
                            public string encase_type = "";

                            /// <summary>
                            /// 鉄骨の鉄骨リストマーク
                            /// </summary>
                            public string strength = "";

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離X
                            /// </summary>
                            public double offset_X;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離Y
                            /// </summary>
                            public double offset_Y;

                            /// <summary>
                            /// 深いコピー用
                            /// </summary>
                            /// <returns></returns>
                            public StbSecColumn_SRC_NotSameShapeBoxClass Clone()
                            {
                                // Creates a box-shape copy from an instance with empty strings and
                                // zero offsets, then overwrites all five fields below. The class
                                // declares no other fields.
                                var _StbSecColumn_SRC_NotSameShapeBox = new StbSecColumn_SRC_NotSameShapeBoxClass();

                                // shape, encase_type and strength are strings. Because strings are
                                // immutable, the copy and the source can share them without an
                                // edit on one affecting the other.
                                _StbSecColumn_SRC_NotSameShapeBox.shape = this.shape;
                                _StbSecColumn_SRC_NotSameShapeBox.encase_type = this.encase_type;
                                _StbSecColumn_SRC_NotSameShapeBox.strength = this.strength;
                                // offset_X and offset_Y are doubles copied by value. The box in
                                // the copy therefore sits at the same distances from the section
                                // center as the box in the source.
                                _StbSecColumn_SRC_NotSameShapeBox.offset_X = this.offset_X;
                                _StbSecColumn_SRC_NotSameShapeBox.offset_Y = this.offset_Y;

                                // Returns the independent copy. If a field is added to this class,
                                // a matching line must be added here, or the copy will get that
                                // field's default instead of the source's value.
                                return _StbSecColumn_SRC_NotSameShapeBox;
                            }
                        }

                        /// <summary>
                        /// Box data of the entry. Like the other four shape fields of this
                        /// container, it is null until assigned, and the container's Clone leaves
                        /// it null in the copy.
                        /// </summary>
                        public StbSecColumn_SRC_NotSameShapeBoxClass StbSecColumn_SRC_NotSameShapeBox;

                        /// <summary>
                        /// st_column型形状(パイプ)
                        /// </summary>
                        public class StbSecColumn_SRC_NotSameShapePipeClass
                        {
                            /// <summary>
                            /// 形状
                            /// </summary>
                            public string shape = "";

                            /// <summary>
                            /// 充填コンクリートの有無
                            /// </summary>
                            public string encase_type = "";

                            /// <summary>
                            /// 鉄骨の強度
                            /// </summary>
                            public string strength = "";

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離X
                            /// </summary>
                            public double offset_X;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離Y
                            /// </summary>
                            public double offset_Y;

                            /// <summary>
                            /// 深いコピー用
                            /// </summary>
                            /// <returns></returns>
                            public StbSecColumn_SRC_NotSameShapePipeClass Clone()
                            {
                                // Creates a pipe copy using the same five-field pattern as the
                                // box: three strings and two offsets, all overwritten after
                                // construction.
                                var _StbSecColumn_SRC_NotSameShapePipe = new StbSecColumn_SRC_NotSameShapePipeClass();

                                // shape is copied by reference. A null shape in the source becomes
                                // null in the copy without any exception, because the line only
                                // assigns.
                                _StbSecColumn_SRC_NotSameShapePipe.shape = this.shape;
                                _StbSecColumn_SRC_NotSameShapePipe.encase_type = this.encase_type;
                                // strength is copied as text. No parsing or validation happens
                                // during the copy, so any value, valid or not, passes through
                                // unchanged.
                                _StbSecColumn_SRC_NotSameShapePipe.strength = this.strength;
                                // The offsets are copied as numbers. An unset source, with
                                // offset_X and offset_Y still at the 0.0 defaults, produces a copy
                                // that also reads 0.0 for both.
                                _StbSecColumn_SRC_NotSameShapePipe.offset_X = this.offset_X;
                                _StbSecColumn_SRC_NotSameShapePipe.offset_Y = this.offset_Y;

                                // Returns the new pipe object. It shares no mutable state with the
                                // source, since its fields are immutable strings and value-type
                                // doubles.
                                return _StbSecColumn_SRC_NotSameShapePipe;
                            }
                        }

                        /// <summary>
                        /// Pipe data of the entry. It starts null, and the container's Clone does
                        /// not carry it over to the copy.
                        /// </summary>
                        public StbSecColumn_SRC_NotSameShapePipeClass StbSecColumn_SRC_NotSameShapePipe;

                        /// <summary>
                        /// st_column型形状(十字形)
                        /// </summary>
                        public class StbSecColumn_SRC_NotSameShapeCrossClass
                        {
                            /// <summary>
                            /// X方向形状
                            /// </summary>
                            public string shape_X = "";

                            /// <summary>
                            /// Y方向形状
                            /// </summary>
                            public string shape_Y = "";

                            /// <summary>
                            /// X方向フランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main_X = "";

                            /// <summary>
                            /// X方向ウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web_X = "";

                            /// <summary>
                            /// Y方向フランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main_Y = "";

                            /// <summary>
                            /// Y方向ウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web_Y = "";

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離XX
                            /// </summary>
                            public double offset_XX;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離XY
                            /// </summary>
                            public double offset_XY;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離YX
                            /// </summary>
                            public double offset_YX;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離YY
                            /// </summary>
                            public double offset_YY;

                            /// <summary>
                            /// 深いコピー用
                            /// </summary>
                            /// <returns></returns>
                            public StbSecColumn_SRC_NotSameShapeCrossClass Clone()
                            {
                                // Creates a cross copy for the not-same container. It has the same
                                // ten fields as the same-placement cross, but it is a distinct
                                // type, so instances of the two classes cannot be assigned to each
                                // other.
                                var _StbSecColumn_SRC_NotSameShapeCross = new StbSecColumn_SRC_NotSameShapeCrossClass();

                                // Copies the X-direction and Y-direction shape strings. The copy
                                // needs both, because each direction is stored only in its own
                                // field.
                                _StbSecColumn_SRC_NotSameShapeCross.shape_X = this.shape_X;
                                _StbSecColumn_SRC_NotSameShapeCross.shape_Y = this.shape_Y;
                                // Copies the flange and web strengths for each direction, four
                                // separate string fields in all. No field of the source is read
                                // twice and none is skipped.
                                _StbSecColumn_SRC_NotSameShapeCross.strength_main_X = this.strength_main_X;
                                _StbSecColumn_SRC_NotSameShapeCross.strength_web_X = this.strength_web_X;
                                _StbSecColumn_SRC_NotSameShapeCross.strength_main_Y = this.strength_main_Y;
                                _StbSecColumn_SRC_NotSameShapeCross.strength_web_Y = this.strength_web_Y;
                                // Copies the four offsets by value. Example: a source with
                                // offset_XX = 20.0 and offset_YX = -20.0 gives a copy with the
                                // same two numbers, and later changes to the copy leave the source
                                // alone.
                                _StbSecColumn_SRC_NotSameShapeCross.offset_XX = this.offset_XX;
                                _StbSecColumn_SRC_NotSameShapeCross.offset_XY = this.offset_XY;
                                _StbSecColumn_SRC_NotSameShapeCross.offset_YX = this.offset_YX;
                                _StbSecColumn_SRC_NotSameShapeCross.offset_YY = this.offset_YY;

                                // Returns the copy, with all ten fields matching the source at the
                                // moment of the call.
                                return _StbSecColumn_SRC_NotSameShapeCross;
                            }
                        }

                        /// <summary>
                        /// Cross data of the entry. It is null until assigned and is not copied by
                        /// the container's Clone.
                        /// </summary>
                        public StbSecColumn_SRC_NotSameShapeCrossClass StbSecColumn_SRC_NotSameShapeCross;

                        /// <summary>
                        /// st_column型形状(T字形)
                        /// </summary>
                        public class StbSecColumn_SRC_NotSameShapeTClass
                        {
                            /// <summary>
                            /// ウェブの向き
                            /// </summary>
                            public string direction_type = "";

                            /// <summary>
                            /// H形鉄骨の形状
                            /// </summary>
                            public string shape_H = "";

                            /// <summary>
                            /// T形鉄骨の形状
                            /// </summary>
                            public string shape_T = "";

                            /// <summary>
                            /// H形鉄骨のフランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main_H = "";

                            /// <summary>
                            /// H形鉄骨のウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web_H = "";

                            /// <summary>
                            /// T形鉄骨のフランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main_T = "";

                            /// <summary>
                            /// T形鉄骨のウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web_T = "";

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離HX
                            /// </summary>
                            public double offset_HX;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離HY
                            /// </summary>
                            public double offset_HY;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離
                            /// </summary>
                            public double offset_T;

                            /// <summary>
                            /// 深いコピー用
                            /// </summary>
                            /// <returns></returns>
                            public StbSecColumn_SRC_NotSameShapeTClass Clone()
                            {
                                // Creates a T-shape copy in the not-same container. The new
                                // instance begins with seven empty strings and three 0.0 offsets
                                // before the assignments below.
                                var _StbSecColumn_SRC_NotSameShapeT = new StbSecColumn_SRC_NotSameShapeTClass();

                                // direction_type is copied first only because it is written first.
                                // The order of these assignments has no effect, since none depends
                                // on another.
                                _StbSecColumn_SRC_NotSameShapeT.direction_type = this.direction_type;
                                _StbSecColumn_SRC_NotSameShapeT.shape_H = this.shape_H;
                                _StbSecColumn_SRC_NotSameShapeT.shape_T = this.shape_T;
                                // Copies four strength strings: two for the H part (flange, web)
                                // and two for the T part (flange, web). Each is a reference copy
                                // of an immutable string.
                                _StbSecColumn_SRC_NotSameShapeT.strength_main_H = this.strength_main_H;
                                _StbSecColumn_SRC_NotSameShapeT.strength_web_H = this.strength_web_H;
                                _StbSecColumn_SRC_NotSameShapeT.strength_main_T = this.strength_main_T;
                                _StbSecColumn_SRC_NotSameShapeT.strength_web_T = this.strength_web_T;
                                // The three offsets are value copies. The H part keeps both of its
                                // distances and the T part keeps its single distance, so the T
                                // arrangement sits at the same place in the copy.
                                _StbSecColumn_SRC_NotSameShapeT.offset_HX = this.offset_HX;
                                _StbSecColumn_SRC_NotSameShapeT.offset_HY = this.offset_HY;
                                _StbSecColumn_SRC_NotSameShapeT.offset_T = this.offset_T;

                                // Returns the new T-shape object, independent of the source.
                                return _StbSecColumn_SRC_NotSameShapeT;
                            }
                        }

                        /// <summary>
                        /// T-shape data of the entry. It is null until a caller assigns it, and it
                        /// stays null in any copy made by the container's Clone.
                        /// </summary>
                        public StbSecColumn_SRC_NotSameShapeTClass StbSecColumn_SRC_NotSameShapeT;

                        /// <summary>
                        /// 通し番号のコピー用
                        /// </summary>
                        /// <returns></returns>
                        public StbSecSteelColumn_SRC_NotSameClass Clone()
                        {
                            // Builds an empty container. Its five shape fields are null because
                            // they have no initializers, and its pos is an empty string until the
                            // next line sets it.
                            var _StbSecSteelColumn_SRC_NotSame = new StbSecSteelColumn_SRC_NotSameClass();

                            // Only pos is copied. Example: a source with pos set and
                            // StbSecColumn_SRC_NotSameShapeBox assigned yields a copy with the
                            // same pos but a null box field. To copy the box too, call the box's
                            // own Clone and assign the result to the new container.
                            _StbSecSteelColumn_SRC_NotSame.pos = this.pos;

                            // Returns the container copy. Its shape fields are still null, so
                            // reading through them on the copy throws NullReferenceException
                            // unless they are assigned first.
                            return _StbSecSteelColumn_SRC_NotSame;
                        }
                    } // StbSecSteelColumn_SRC_NotSameClass

                    /// <summary>
                    /// 3種類配置
                    /// </summary>
                    public class StbSecSteelColumn_SRC_ThreeTypesClass
                    {
                        /// <summary>
                        /// pos starts as an empty string, so a new three-types entry has a non-null
                        /// pos before anything sets it. This container's Clone copies this field
                        /// alone.
                        /// </summary>
                        public string pos = "";

                        /// <summary>
                        /// st_column型形状(H形)
                        /// </summary>
                        public class StbSecColumn_SRC_ThreeTypesShapeHClass
                        {
                            /// <summary>
                            /// ウェブの向き
                            /// </summary>
                            public string direction_type = "";

                            /// <summary>
                            /// 形状
                            /// </summary>
                            public string shape = "";

                            /// <summary>
                            /// フランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main = "";

                            /// <summary>
                            /// ウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web = "";

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離X
                            /// </summary>
                            public double offset_X;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離Y
                            /// </summary>
                            public double offset_Y;

                            /// <summary>
                            /// 深いコピー用
                            /// </summary>
                            /// <returns></returns>
                            public StbSecColumn_SRC_ThreeTypesShapeHClass Clone()
                            {
                                // Creates the H-shape copy for the three-types container. The six
                                // fields below are all the class has, and each starts at an empty
                                // string or 0.0 until overwritten.
                                var _StbSecColumn_SRC_ThreeTypesShapeH = new StbSecColumn_SRC_ThreeTypesShapeHClass();

                                // direction_type and shape are copied as string references.
                                // Because strings cannot be changed in place, this behaves like a
                                // copy of the text.
                                _StbSecColumn_SRC_ThreeTypesShapeH.direction_type = this.direction_type;
                                _StbSecColumn_SRC_ThreeTypesShapeH.shape = this.shape;
                                // Copies the flange and web strength entries one by one. An empty
                                // source value stays empty in the copy; it is not replaced or
                                // checked.
                                _StbSecColumn_SRC_ThreeTypesShapeH.strength_main = this.strength_main;
                                _StbSecColumn_SRC_ThreeTypesShapeH.strength_web = this.strength_web;
                                // The offsets are doubles copied by value. Example: offset_Y =
                                // 12.5 in the source is 12.5 in the copy.
                                _StbSecColumn_SRC_ThreeTypesShapeH.offset_X = this.offset_X;
                                _StbSecColumn_SRC_ThreeTypesShapeH.offset_Y = this.offset_Y;

                                // Returns the new H-shape object. The three-types container's
                                // Clone does not call this, so copying a full entry needs an
                                // explicit call here.
                                return _StbSecColumn_SRC_ThreeTypesShapeH;
                            }
                        }

                        /// <summary>
                        /// H-shape data of the three-types entry. It is null until assigned.
                        /// </summary>
                        public StbSecColumn_SRC_ThreeTypesShapeHClass StbSecColumn_SRC_ThreeTypesShapeH;

                        /// <summary>
                        /// st_column型形状(角型鉄骨)
                        /// </summary>
                        public class StbSecColumn_SRC_ThreeTypesShapeBoxClass
                        {
                            /// <summary>
                            /// 形状
                            /// </summary>
                            public string shape = "";

                            /// <summary>
                            /// 充填コンクリートの有無
                            /// </summary>
                            public string encase_type = "";

                            /// <summary>
                            /// 鉄骨の鉄骨リストマーク
                            /// </summary>
                            public string strength = "";

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離X
                            /// </summary>
                            public double offset_X;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離Y
                            /// </summary>
                            public double offset_Y;

                            /// <summary>
                            /// 深いコピー用
                            /// </summary>
                            /// <returns></returns>
                            public StbSecColumn_SRC_ThreeTypesShapeBoxClass Clone()
                            {
                                // Creates the box copy for the three-types container, with three
                                // strings and two offsets that are overwritten below.
                                var _StbSecColumn_SRC_ThreeTypesShapeBox = new StbSecColumn_SRC_ThreeTypesShapeBoxClass();

                                // Copies shape, encase_type and strength as string references.
                                // None of them is parsed, so their content passes through
                                // unchanged.
                                _StbSecColumn_SRC_ThreeTypesShapeBox.shape = this.shape;
                                _StbSecColumn_SRC_ThreeTypesShapeBox.encase_type = this.encase_type;
                                _StbSecColumn_SRC_ThreeTypesShapeBox.strength = this.strength;
                                // Copies both offsets as numbers, so the copy's box has the same
                                // distances from the section center as the source's box.
                                _StbSecColumn_SRC_ThreeTypesShapeBox.offset_X = this.offset_X;
                                _StbSecColumn_SRC_ThreeTypesShapeBox.offset_Y = this.offset_Y;

                                // Returns the independent box copy.
                                return _StbSecColumn_SRC_ThreeTypesShapeBox;
                            }
                        }

                        /// <summary>
                        /// Box data of the three-types entry. It starts null, and the container's
                        /// Clone leaves it null.
                        /// </summary>
                        public StbSecColumn_SRC_ThreeTypesShapeBoxClass StbSecColumn_SRC_ThreeTypesShapeBox;

                        /// <summary>
                        /// st_column型形状(パイプ)
                        /// </summary>
                        public class StbSecColumn_SRC_ThreeTypesShapePipeClass
                        {
                            /// <summary>
                            /// 形状
                            /// </summary>
                            public string shape = "";

                            /// <summary>
                            /// 充填コンクリートの有無
                            /// </summary>
                            public string encase_type = "";

                            /// <summary>
                            /// 鉄骨の強度
                            /// </summary>
                            public string strength = "";

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離X
                            /// </summary>
                            public double offset_X;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離Y
                            /// </summary>
                            public double offset_Y;

                            /// <summary>
                            /// 深いコピー用
                            /// </summary>
                            /// <returns></returns>
                            public StbSecColumn_SRC_ThreeTypesShapePipeClass Clone()
                            {
                                // Creates the pipe copy for the three-types container. It has the
                                // same field set as the not-same pipe, but it is a separate class.
                                var _StbSecColumn_SRC_ThreeTypesShapePipe = new StbSecColumn_SRC_ThreeTypesShapePipeClass();

                                // Copies the three strings. If the source holds null in any of
                                // them, null is copied and no exception occurs.
                                _StbSecColumn_SRC_ThreeTypesShapePipe.shape = this.shape;
                                _StbSecColumn_SRC_ThreeTypesShapePipe.encase_type = this.encase_type;
                                _StbSecColumn_SRC_ThreeTypesShapePipe.strength = this.strength;
                                // Copies both offsets by value. Source defaults of 0.0 stay 0.0 in
                                // the copy.
                                _StbSecColumn_SRC_ThreeTypesShapePipe.offset_X = this.offset_X;
                                _StbSecColumn_SRC_ThreeTypesShapePipe.offset_Y = this.offset_Y;

                                // Returns the new pipe object.
                                return _StbSecColumn_SRC_ThreeTypesShapePipe;
                            }
                        }

                        /// <summary>
                        /// Pipe data of the three-types entry. It is null until assigned.
                        /// </summary>
                        public StbSecColumn_SRC_ThreeTypesShapePipeClass StbSecColumn_SRC_ThreeTypesShapePipe;

                        /// <summary>
                        /// st_column型形状(十字形)
                        /// </summary>
                        public class StbSecColumn_SRC_ThreeTypesShapeCrossClass
                        {
                            /// <summary>
                            /// X方向形状
                            /// </summary>
                            public string shape_X = "";

                            /// <summary>
                            /// Y方向形状
                            /// </summary>
                            public string shape_Y = "";

                            /// <summary>
                            /// X方向フランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main_X = "";

                            /// <summary>
                            /// X方向ウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web_X = "";

                            /// <summary>
                            /// Y方向フランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main_Y = "";

                            /// <summary>
                            /// Y方向ウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web_Y = "";

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離XX
                            /// </summary>
                            public double offset_XX;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離XY
                            /// </summary>
                            public double offset_XY;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離YX
                            /// </summary>
                            public double offset_YX;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離YY
                            /// </summary>
                            public double offset_YY;

                            /// <summary>
                            /// 深いコピー用
                            /// </summary>
                            /// <returns></returns>
                            public StbSecColumn_SRC_ThreeTypesShapeCrossClass Clone()
                            {
                                // Creates the cross copy for the three-types container. All ten
                                // fields start at their defaults and are overwritten below.
                                var _StbSecColumn_SRC_ThreeTypesShapeCross = new StbSecColumn_SRC_ThreeTypesShapeCrossClass();

                                // Copies the X and Y shape strings, one per direction.
                                _StbSecColumn_SRC_ThreeTypesShapeCross.shape_X = this.shape_X;
                                _StbSecColumn_SRC_ThreeTypesShapeCross.shape_Y = this.shape_Y;
                                // Copies the four flange/web strength strings, two per direction,
                                // each as its own field.
                                _StbSecColumn_SRC_ThreeTypesShapeCross.strength_main_X = this.strength_main_X;
                                _StbSecColumn_SRC_ThreeTypesShapeCross.strength_web_X = this.strength_web_X;
                                _StbSecColumn_SRC_ThreeTypesShapeCross.strength_main_Y = this.strength_main_Y;
                                _StbSecColumn_SRC_ThreeTypesShapeCross.strength_web_Y = this.strength_web_Y;
                                // Copies the four offsets by value. Example: offset_XY = 5.0 and
                                // offset_YY = -5.0 arrive unchanged in the copy.
                                _StbSecColumn_SRC_ThreeTypesShapeCross.offset_XX = this.offset_XX;
                                _StbSecColumn_SRC_ThreeTypesShapeCross.offset_XY = this.offset_XY;
                                _StbSecColumn_SRC_ThreeTypesShapeCross.offset_YX = this.offset_YX;
                                _StbSecColumn_SRC_ThreeTypesShapeCross.offset_YY = this.offset_YY;

                                // Returns the copy, which matches the source field for field at
                                // the time of the call.
                                return _StbSecColumn_SRC_ThreeTypesShapeCross;
                            }
                        }

                        /// <summary>
                        /// Cross data of the three-types entry. It is null until assigned.
                        /// </summary>
                        public StbSecColumn_SRC_ThreeTypesShapeCrossClass StbSecColumn_SRC_ThreeTypesShapeCross;

                        /// <summary>
                        /// st_column型形状(T字形)
                        /// </summary>
                        public class StbSecColumn_SRC_ThreeTypesShapeTClass
                        {
                            /// <summary>
                            /// ウェブの向き
                            /// </summary>
                            public string direction_type = "";

                            /// <summary>
                            /// H形鉄骨の形状
                            /// </summary>
                            public string shape_H = "";

                            /// <summary>
                            /// T形鉄骨の形状
                            /// </summary>
                            public string shape_T = "";

                            /// <summary>
                            /// H形鉄骨のフランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main_H = "";

                            /// <summary>
                            /// H形鉄骨のウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web_H = "";

                            /// <summary>
                            /// T形鉄骨のフランジの鉄骨リストマーク
                            /// </summary>
                            public string strength_main_T = "";

                            /// <summary>
                            /// T形鉄骨のウェブの鉄骨リストマーク
                            /// </summary>
                            public string strength_web_T = "";

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離HX
                            /// </summary>
                            public double offset_HX;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離HY
                            /// </summary>
                            public double offset_HY;

                            /// <summary>
                            /// 断面中心から鉄骨中心までの距離
                            /// </summary>
                            public double offset_T;

                            /// <summary>
                            /// 深いコピー用
                            /// </summary>
                            /// <returns></returns>
                            public StbSecColumn_SRC_ThreeTypesShapeTClass Clone()
                            {
                                // Creates the T-shape copy for the three-types container, with
                                // seven strings and three doubles to overwrite.
                                var _StbSecColumn_SRC_ThreeTypesShapeT = new StbSecColumn_SRC_ThreeTypesShapeTClass();

                                // Copies direction_type as a string reference. An unset source
                                // gives an empty string in the copy.
                                _StbSecColumn_SRC_ThreeTypesShapeT.direction_type = this.direction_type;
                                _StbSecColumn_SRC_ThreeTypesShapeT.shape_H = this.shape_H;
                                // Copies shape_T right after shape_H, so both parts of the T
                                // arrangement reach the copy.
                                _StbSecColumn_SRC_ThreeTypesShapeT.shape_T = this.shape_T;
                                // Copies the four strength strings, flange and web for the H part
                                // and then for the T part.
                                _StbSecColumn_SRC_ThreeTypesShapeT.strength_main_H = this.strength_main_H;
                                _StbSecColumn_SRC_ThreeTypesShapeT.strength_web_H = this.strength_web_H;
                                _StbSecColumn_SRC_ThreeTypesShapeT.strength_main_T = this.strength_main_T;
                                _StbSecColumn_SRC_ThreeTypesShapeT.strength_web_T = this.strength_web_T;
                                // Copies the three offsets as numbers: two for the H part and one
                                // for the T part.
                                _StbSecColumn_SRC_ThreeTypesShapeT.offset_HX = this.offset_HX;
                                _StbSecColumn_SRC_ThreeTypesShapeT.offset_HY = this.offset_HY;
                                _StbSecColumn_SRC_ThreeTypesShapeT.offset_T = this.offset_T;

                                // Returns the independent T-shape copy.
                                return _StbSecColumn_SRC_ThreeTypesShapeT;
                            }
                        }

                        /// <summary>
                        /// T-shape data of the three-types entry. It starts null and is not copied
                        /// by the container's Clone.
                        /// </summary>
                        public StbSecColumn_SRC_ThreeTypesShapeTClass StbSecColumn_SRC_ThreeTypesShapeT;

                        /// <summary>
                        /// 通し番号のコピー用
                        /// </summary>
                        /// <returns></returns>
                        public StbSecSteelColumn_SRC_ThreeTypesClass Clone()
                        {
                            // Builds an empty three-types container. Its five shape fields are
                            // null and its pos is empty until the next line sets it.
                            var _StbSecSteelColumn_SRC_ThreeTypes = new StbSecSteelColumn_SRC_ThreeTypesClass();

                            // Copies only pos. Example: a source entry with pos set and a filled
                            // StbSecColumn_SRC_ThreeTypesShapeCross returns a copy holding that
                            // pos and a null cross field.
                            _StbSecSteelColumn_SRC_ThreeTypes.pos = this.pos;

                            // Returns the container copy. Its shape data must be cloned and
                            // assigned separately before it is read.
                            return _StbSecSteelColumn_SRC_ThreeTypes;
                        }
                    } // StbSecSteelColumn_SRC_ThreeTypesClass
                }   // StbSecSteelFigureColumn_SRCClass

                /// <summary>
                /// 露出柱脚製品情報
                /// </summary>
                public class StbSecBaseProduct_SRCClass
                {
                    /// <summary>
                    /// 方向のタイプ
                    /// </summary>
                    public int direction_type;

                    /// <summary>
                    /// モルタル厚
                    /// </summary>
                    public double height_mortar;

                    /// <summary>
                    /// 製品メーカー名
                    /// </summary>
                    public string product_company = "";

                    /// <summary>
                    /// 製品記号
                    /// </summary>
                    public string product_code = "";
                }

                /// <summary>
                /// 露出柱脚在来工法
                /// </summary>
                public class StbSecBaseConventional_SRCClass
                {
                    /// <summary>
                    /// 固定プレート1
                    /// </summary>
                    public class StbSecBaseConventional_SRC_PlateClass
                    {
                        /// <summary>
                        /// プレート横幅X
                        /// </summary>
                        public double B_X;

                        /// <summary>
                        /// プレート横幅Y
                        /// </summary>
                        public double B_Y;

                        /// <summary>
                        /// プレート左端空き長さX
                        /// </summary>
                        public double C1_X;

                        /// <summary>
                        /// プレート左端空き長さY
                        /// </summary>
                        public double C1_Y;

                        /// <summary>
                        /// プレート右端空き長さX
                        /// </summary>
                        public double C2_X;

                        /// <summary>
                        /// プレート右端空き長さY
                        /// </summary>
                        public double C2_Y;

                        /// <summary>
                        /// プレート前端空き長さX
                        /// </summary>
                        public double C3_X;

                        /// <summary>
                        /// プレート前端空き長さY
                        /// </summary>
                        public double C3_Y;

                        /// <summary>
                        /// プレート後端空き長さX
                        /// </summary>
                        public double C4_X;

                        /// <summary>
                        /// プレート後端空き長さY
                        /// </summary>
                        public double C4_Y;

                        /// <summary>
                        /// A double with no initializer, so it reads 0.0 until set. This plate
                        /// class has no Clone, so copying a plate means assigning each field by
                        /// hand.
                        /// </summary>
                        public double t;

                        /// <summary>
                        /// プレートボルト孔径
                        /// </summary>
                        public double D_bolthole;

                        /// <summary>
                        /// 鉄骨中心を基準にした、プレート中心の位置X
                        /// </summary>
                        public double offset_X;

                        /// <summary>
                        /// 鉄骨中心を基準にした、プレート中心の位置Y
                        /// </summary>
                        public double offset_Y;

                        /// <summary>
                        /// 強度
                        /// </summary>
                        public string strength = "";
                    }

                    /// <summary>
                    /// アンカーボルト
                    /// </summary>
                    public class StbSecBaseConventional_SRC_AnchorBoltClass
                    {
                        /// <summary>
                        /// 規格
                        /// </summary>
                        public string kind_bolt = "";

                        /// <summary>
                        /// 名称
                        /// </summary>
                        public string name_bolt = "";

                        /// <summary>
                        /// 強度
                        /// </summary>
                        public string strength_bolt = "";

                        /// <summary>
                        /// 長さ
                        /// </summary>
                        public double length_bolt;

                        /// <summary>
                        /// 配置
                        /// </summary>
                        public string arrangement_bolt = "";

                        /// <summary>
                        /// ボルト間距離X1
                        /// </summary>
                        public double D1_X;

                        /// <summary>
                        /// ボルト間距離Y1
                        /// </summary>
                        public double D1_Y;

                        /// <summary>
                        /// ボルト間距離X2
                        /// </summary>
                        public double D2_X;

                        /// <summary>
                        /// ボルト間距離Y2
                        /// </summary>
                        public double D2_Y;

                        /// <summary>
                        /// 本数(片側)X
                        /// </summary>
                        public int N_X;

                        /// <summary>
                        /// 本数(片側)Y
                        /// </summary>
                        public int N_Y;
                    }

                    /// <summary>
                    /// 補剛板
                    /// </summary>
                    public class StbSecBaseConventional_SRC_RibPlateClass
                    {
                        /// <summary>
                        /// 側面板水平長さA1
                        /// </summary>
                        public double A1;

                        /// <summary>
                        /// 側面板水平長さA2
                        /// </summary>
                        public double A2;

                        /// <summary>
                        /// 補剛板鉛直長さB1
                        /// </summary>
                        public double B1;

                        /// <summary>
                        /// 補剛板鉛直長さB2
                        /// </summary>
                        public double B2;

                        /// <summary>
                        /// 厚さ
                        /// </summary>
                        public double t;

                        /// <summary>
                        /// 本数X
                        /// </summary>
                        public int N_X;

                        /// <summary>
                        /// 本数Y
                        /// </summary>
                        public int N_Y;

                        /// <summary>
                        /// 補剛板Xと補剛板間Xの間隔
                        /// </summary>
                        public double length_e_X;

                        /// <summary>
                        /// 補剛板Yと補剛板間Yの間隔
                        /// </summary>
                        public double length_e_Y;

                        /// <summary>
                        /// 強度
                        /// </summary>
                        public string strength = "";
                    }

                    /// <summary>
                    /// モルタル厚さ
                    /// </summary>
                    public double height_mortar;

                    /// <summary>
                    /// 固定プレート
                    /// </summary>
                    public StbSecColumn_SRC.StbSecBaseConventional_SRCClass.StbSecBaseConventional_SRC_PlateClass StbSecBaseConventional_SRC_Plate;

                    /// <summary>
                    /// アンカーボルト
                    /// </summary>
                    public StbSecColumn_SRC.StbSecBaseConventional_SRCClass.StbSecBaseConventional_SRC_AnchorBoltClass StbSecBaseConventional_SRC_AnchorBolt;

                    /// <summary>
                    /// 補剛板
                    /// </summary>
                    public StbSecColumn_SRC.StbSecBaseConventional_SRCClass.StbSecBaseConventional_SRC_RibPlateClass StbSecBaseConventional_SRC_RibPlate;
                }   // StbSecBaseConventional_SRCClass
            }   // StbSecColumn_SRC

            /// <summary>
            /// 柱のCFT断面データ
            /// </summary>
            public class StbSecColumn_CFT
            {
                /// <summary>
                /// guid
                /// </summary>
                public string guid = "";

                /// <summary>
                /// ID
                /// </summary>
                public int id;

                /// <summary>
                /// 断面名
                /// </summary>
                public string name = "";

                /// <summary>
                /// 階
                /// </summary>
                public string floor = "";

                /// <summary>
                /// 柱の種類
                /// </summary>
                public string kind_column = "";

                /// <summary>
                /// 設計基準強度
                /// </summary>
                public string strength_concrete = "";

                /// <summary>
                /// 参照線方向
                /// </summary>
                public bool isReferenceDirection = true;

                /// <summary>
                /// 鉄骨の形状情報
                /// </summary>
                public class StbSecSteelFigureColumn_CFTClass
                {
                    /// <summary>
                    /// 同一配置(どの位置でも同一)
                    /// </summary>
                    public class StbSecSteelColumn_CFT_SameClass
                    {
                        /// <summary>
                        /// 形状
                        /// </summary>
                        public string shape = "";

                        /// <summary>
                        /// 鉄骨の結合コード
                        /// </summary>
                        public string strength = "";
                    }

                    /// <summary>
                    /// Single reference for the same-placement case, in contrast to the not-same
                    /// and three-types fields below, which are arrays. It is null until assigned.
                    /// </summary>
                    public StbSecColumn_CFT.StbSecSteelFigureColumn_CFTClass.StbSecSteelColumn_CFT_SameClass StbSecSteelColumn_CFT_Same;

                    /// <summary>
                    /// 非同一配置
                    /// </summary>
                    public class StbSecSteelColumn_CFT_NotSameClass
                    {
                        /// <summary>
                        /// 通し番号
                        /// </summary>
                        public string pos = "";

                        /// <summary>
                        /// 形状
                        /// </summary>
                        public string shape = "";

                        /// <summary>
                        /// 鉄骨の結合コード
                        /// </summary>
                        public string strength = "";
                    }

                    /// <summary>
                    /// Array of not-same entries, each carrying its own pos. It is null until a
                    /// caller creates it, and once created its length is fixed, so adding entries
                    /// means building a new array.
                    /// </summary>
                    public StbSecColumn_CFT.StbSecSteelFigureColumn_CFTClass.StbSecSteelColumn_CFT_NotSameClass[] StbSecSteelColumn_CFT_NotSame;

                    /// <summary>
                    /// 3種類配置
                    /// </summary>
                    public class StbSecSteelColumn_CFT_ThreeTypesClass
                    {
                        /// <summary>
                        /// 通し番号
                        /// </summary>
                        public string pos = "";

                        /// <summary>
                        /// 形状
                        /// </summary>
                        public string shape = "";

                        /// <summary>
                        /// 鉄骨の結合コード
                        /// </summary>
                        public string strength = "";
                    }

                    /// <summary>
                    /// Array for the three-types case. The elements of a newly created array are
                    /// null until each is assigned an instance, so loops over it must handle null
                    /// elements.
                    /// </summary>
                    public StbSecColumn_CFT.StbSecSteelFigureColumn_CFTClass.StbSecSteelColumn_CFT_ThreeTypesClass[] StbSecSteelColumn_CFT_ThreeTypes;

                    /// <summary>
                    /// 部材の配置方法
                    /// </summary>
                    public string base_type = "";
                }

                /// <summary>
                /// Steel figure data of this CFT column. It is null until assigned, so a CFT
                /// section read before that assignment carries no steel shape information.
                /// </summary>
                public StbSecColumn_CFT.StbSecSteelFigureColumn_CFTClass StbSecSteelFigureColumn_CFT;

                // 柱脚部

                /// <summary>
                /// 露出柱脚製品情報
                /// </summary>
                public class StbSecBaseProduct_CFTClass
                {
                    /// <summary>
                    /// 方向のタイプ
                    /// </summary>
                    public int direction_type;

                    /// <summary>
                    /// モルタル厚
                    /// </summary>
                    public double height_mortar;

                    /// <summary>
                    /// 製品メーカー名
                    /// </summary>
                    public string product_company = "";

                    /// <summary>
                    /// 製品記号
                    /// </summary>
                    public string product_code = "";
                }

                /// <summary>
                /// Exposed-base product data. It is null until assigned. StbSecBaseConventional_CFT
                /// is a separate field, and nothing in this class stops both from being set or both
                /// from being null.
                /// </summary>
                public StbSecColumn_CFT.StbSecBaseProduct_CFTClass StbSecBaseProduct_CFT;

                /// <summary>
                /// Groups a mortar height with plate, anchor bolt and rib plate sub-objects, each
                /// of which is null until assigned. None of these classes has a Clone, unlike the
                /// SRC steel shape classes.
                /// </summary>
                public class StbSecBaseConventional_CFTClass
                {
                    /// <summary>
                    /// 固定プレート1
                    /// </summary>
                    public class StbSecBaseConventional_CFT_PlateClass
                    {
                        /// <summary>
                        /// プレート横幅X
                        /// </summary>
                        public double B_X;

                        /// <summary>
                        /// プレート横幅Y
                        /// </summary>
                        public double B_Y;

                        /// <summary>
                        /// プレート左端空き長さX
                        /// </summary>
                        public double C1_X;

                        /// <summary>
                        /// プレート左端空き長さY
                        /// </summary>
                        public double C1_Y;

                        /// <summary>
                        /// プレート右端空き長さX
                        /// </summary>
                        public double C2_X;

                        /// <summary>
                        /// プレート右端空き長さY
                        /// </summary>
                        public double C2_Y;

                        /// <summary>
                        /// プレート前端空き長さX
                        /// </summary>
                        public double C3_X;

                        /// <summary>
                        /// プレート前端空き長さY
                        /// </summary>
                        public double C3_Y;

                        /// <summary>
                        /// プレート後端空き長さX
                        /// </summary>
                        public double C4_X;

                        /// <summary>
                        /// プレート後端空き長さY
                        /// </summary>
                        public double C4_Y;

                        /// <summary>
                        /// A double with no initializer, defaulting to 0.0. The rib plate class
                        /// below also has a field named t; the two are separate fields in different
                        /// classes.
                        /// </summary>
                        public double t;

                        /// <summary>
                        /// プレートボルト孔径
                        /// </summary>
                        public double D_bolthole;

                        /// <summary>
                        /// 鉄骨中心を基準にした、プレート中心の位置X
                        /// </summary>
                        public double offset_X;

                        /// <summary>
                        /// 鉄骨中心を基準にした、プレート中心の位置Y
                        /// </summary>
                        public double offset_Y;

                        /// <summary>
                        /// 強度
                        /// </summary>
                        public string strength = "";
                    }

                    /// <summary>
                    /// アンカーボルト
                    /// </summary>
                    public class StbSecBaseConventional_CFT_AnchorBoltClass
                    {
                        /// <summary>
                        /// 規格
                        /// </summary>
                        public string kind_bolt = "";

                        /// <summary>
                        /// 名称
                        /// </summary>
                        public string name_bolt = "";

                        /// <summary>
                        /// 強度
                        /// </summary>
                        public string strength_bolt = "";

                        /// <summary>
                        /// 長さ
                        /// </summary>
                        public double length_bolt;

                        /// <summary>
                        /// 配置
                        /// </summary>
                        public string arrangement_bolt = "";

                        /// <summary>
                        /// ボルト間距離X1
                        /// </summary>
                        public double D1_X;

                        /// <summary>
                        /// ボルト間距離Y1
                        /// </summary>
                        public double D1_Y;

                        /// <summary>
                        /// ボルト間距離X2
                        /// </summary>
                        public double D2_X;

                        /// <summary>
                        /// ボルト間距離Y2
                        /// </summary>
                        public double D2_Y;

                        /// <summary>
                        /// 本数(片側)X
                        /// </summary>
                        public int N_X;

                        /// <summary>
                        /// 本数(片側)Y
                        /// </summary>
                        public int N_Y;
                    }

                    /// <summary>
                    /// 補剛板
                    /// </summary>
                    public class StbSecBaseConventional_CFT_RibPlateClass
                    {
                        /// <summary>
                        /// 側面板水平長さA1
                        /// </summary>
                        public double A1;

                        /// <summary>
                        /// 側面板水平長さA2
                        /// </summary>
                        public double A2;

                        /// <summary>
                        /// 補剛板鉛直長さB1
                        /// </summary>
                        public double B1;

                        /// <summary>
                        /// 補剛板鉛直長さB2
                        /// </summary>
                        public double B2;

                        /// <summary>
                        /// 厚さ
                        /// </summary>
                        public double t;

                        /// <summary>
                        /// 本数X
                        /// </summary>
                        public int N_X;

                        /// <summary>
                        /// 本数Y
                        /// </summary>
                        public int N_Y;

                        /// <summary>
                        /// 補剛板Xと補剛板間Xの間隔
                        /// </summary>
                        public double length_e_X;

                        /// <summary>
                        /// 補剛板Yと補剛板間Yの間隔
                        /// </summary>
                        public double length_e_Y;

                        /// <summary>
                        /// 強度
                        /// </summary>
                        public string strength = "";
                    }

                    /// <summary>
                    /// モルタル厚さ
                    /// </summary>
                    public double height_mortar;

                    /// <summary>
                    /// 固定プレート
                    /// </summary>
                    public StbSecColumn_CFT.StbSecBaseConventional_CFTClass.StbSecBaseConventional_CFT_PlateClass StbSecBaseConventional_CFT_Plate;

                    /// <summary>
                    /// アンカーボルト
                    /// </summary>
                    public StbSecColumn_CFT.StbSecBaseConventional_CFTClass.StbSecBaseConventional_CFT_AnchorBoltClass StbSecBaseConventional_CFT_AnchorBolt;

                    /// <summary>
                    /// 補剛板
                    /// </summary>
                    public StbSecColumn_CFT.StbSecBaseConventional_CFTClass.StbSecBaseConventional_CFT_RibPlateClass StbSecBaseConventional_CFT_RibPlate;
                }   // StbSecBaseConventional_CFTClass

                /// <summary>
                /// Conventional base data of this CFT column. It is null until assigned. Its nested
                /// classes match the SRC conventional base classes field for field, but they are
                /// distinct types, so an instance of one cannot be assigned to the other.
                /// </summary>
                public StbSecColumn_CFT.StbSecBaseConventional_CFTClass StbSecBaseConventional_CFT;
            }   // StbSecColumn_CFT

            /// <summary>
            /// 梁のRC断面データ
            /// </summary>
            public partial class StbSecBeam_RC
            {
                /// <summary>
                /// 端部断面の情報
                /// </summary>
                public class StbSecFigureBeam_RCClass
                {
                    /// <summary>
                    /// 端部断面の情報(端部が同一の場合)
                    /// </summary>
                    public class StbSecBeam_RC_StraightClass
                    {
                        /// <summary>
                        /// 幅
                        /// </summary>
                        public double width;

                        /// <summary>
                        /// 高さ
                        /// </summary>
                        public double depth;
                    }

                    /// <summary>
                    /// Single straight entry with width and depth. It is null until assigned, and
                    /// both of its doubles read 0.0 in a new instance.
                    /// </summary>
                    public StbSecBeam_RC.StbSecFigureBeam_RCClass.StbSecBeam_RC_StraightClass StbSecBeam_RC_Straight;

                    /// <summary>
                    /// 端部断面の形状情報(テーパー)
                    /// </summary>
                    public class StbSecBeam_RC_TaperClass
                    {
                        /// <summary>
                        /// 幅
                        /// </summary>
                        public double width;

                        /// <summary>
                        /// 高さ
                        /// </summary>
                        public double depth;

                        /// <summary>
                        /// 可変位置
                        /// </summary>
                        public string pos = "";
                    }

                    /// <summary>
                    /// Array of taper entries, each with width, depth and a pos string that starts
                    /// empty. It is null until created.
                    /// </summary>
                    public StbSecBeam_RC.StbSecFigureBeam_RCClass.StbSecBeam_RC_TaperClass[] StbSecBeam_RC_Taper;

                    /// <summary>
                    /// 端部断面の形状情報(ハンチ)
                    /// </summary>
                    public class StbSecBeam_RC_HaunchClass
                    {
                        /// <summary>
                        /// 幅
                        /// </summary>
                        public double width;

                        /// <summary>
                        /// 高さ
                        /// </summary>
                        public double depth;

                        /// <summary>
                        /// 可変位置
                        /// </summary>
                        public string pos = "";
                    }

                    /// <summary>
                    /// Array of haunch entries with the same three fields as the taper entries, but
                    /// of a distinct type. It is null until created.
                    /// </summary>
                    public StbSecBeam_RC.StbSecFigureBeam_RCClass.StbSecBeam_RC_HaunchClass[] StbSecBeam_RC_Haunch;
                }

                /// <summary>
                /// Figure data of this RC beam. It is null until assigned, so code reading
                /// Straight, Taper or Haunch through it must handle null first.
                /// </summary>
                public StbSecBeam_RC.StbSecFigureBeam_RCClass StbSecFigureBeam_RC;

                public partial class StbSecBarArrangementBeam_RCClass
                {
                    /// <summary>
                    /// かぶり厚さ(左)
                    /// </summary>
                    public double depth_cover_left;

                    /// <summary>
                    /// かぶり厚さ(右)
                    /// </summary>
                    public double depth_cover_right;

                    /// <summary>
                    /// かぶり厚さ(上)
                    /// </summary>
                    public double depth_cover_top;

                    /// <summary>
                    /// かぶり厚さ(下)
                    /// </summary>
                    public double depth_cover_bottom;

                    /// <summary>
                    /// interval has no summary and no initializer. It is a double that reads 0.0
                    /// until set, like every numeric field of this class.
                    /// </summary>
                    public double interval;

                    /// <summary>
                    /// center_top, center_bottom, center_side and center_interval are doubles with
                    /// no initializer, so each one is 0.0 in a new instance.
                    /// </summary>
                    public double center_top;

                    public double center_bottom;

                    public double center_side;

                    public double center_interval;

                    /// <summary>
                    /// length_bar_start and length_bar_end also default to 0.0. Nothing in this
                    /// class derives them from the other fields.
                    /// </summary>
                    public double length_bar_start;

                    public double length_bar_end;

                    /// <summary>
                    /// 端部主筋：端部配筋が同一の場合
                    /// </summary>
                    public class StbSecBarBeam_RC_SameClass
                    {
                        /// <summary>
                        /// 上端側 端部主筋段数：１段目
                        /// </summary>
                        public int N_main_top_1st;

                        /// <summary>
                        /// 上端側 端部主筋段数：２段目
                        /// </summary>
                        public int N_main_top_2nd;

                        /// <summary>
                        /// 上端側 端部主筋段数：３段目
                        /// </summary>
                        public int N_main_top_3rd;

                        /// <summary>
                        /// 下端側 端部主筋段数：１段目
                        /// </summary>
                        public int N_main_bottom_1st;

                        /// <summary>
                        /// 下端側 端部主筋段数：２段目
                        /// </summary>
                        public int N_main_bottom_2nd;

                        /// <summary>
                        /// 下端側 端部主筋段数：３段目
                        /// </summary>
                        public int N_main_bottom_3rd;

                        /// <summary>
                        /// 上端側 端部副筋段数：１段目
                        /// </summary>
                        public int N_2nd_main_top_1st;

                        /// <summary>
                        /// 上端側 端部副筋段数：２段目
                        /// </summary>
                        public int N_2nd_main_top_2nd;

                        /// <summary>
                        /// 上端側 端部副筋段数：３段目
                        /// </summary>
                        public int N_2nd_main_top_3rd;

                        /// <summary>
                        /// 下端側 端部副筋段数：１段目
                        /// </summary>
                        public int N_2nd_main_bottom_1st;

                        /// <summary>
                        /// 下端側 端部副筋段数：２段目
                        /// </summary>
                        public int N_2nd_main_bottom_2nd;

                        /// <summary>
                        /// 下端側 端部副筋段数：３段目
                        /// </summary>
                        public int N_2nd_main_bottom_3rd;

                        /// <summary>
                        /// あばら筋本数
                        /// </summary>
                        public int N_stirrup;

                        /// <summary>
                        /// あばら筋ピッチ
                        /// </summary>
                        public double pitch_stirrup;

                        /// <summary>
                        /// 腹筋本数
                        /// </summary>
                        public int N_web;

                        /// <summary>
                        /// あばら筋補助本数
                        /// </summary>
                        public int N_bar_spacing;

                        /// <summary>
                        /// あばら筋補助ピッチ
                        /// </summary>
                        public double pitch_bar_spacing;

                        /// <summary>
                        /// 端部主筋：呼び名
                        /// </summary>
                        public string D_main = "";

                        /// <summary>
                        /// 端部副筋：呼び名
                        /// </summary>
                        public string D_2nd_main = "";

                        /// <summary>
                        /// 端部あばら筋：呼び名
                        /// </summary>
                        public string D_stirrup = "";

                        /// <summary>
                        /// 端部腹筋：呼び名
                        /// </summary>
                        public string D_web = "";

                        /// <summary>
                        /// 端部あばら筋補助：呼び名
                        /// </summary>
                        public string D_bar_spacing = "";

                        /// <summary>
                        /// 端部主筋：鉄筋強度
                        /// </summary>
                        public string strength_main = "";

                        /// <summary>
                        /// 端部副筋：鉄筋強度
                        /// </summary>
                        public string strength_2nd_main = "";

                        /// <summary>
                        /// 端部あばら筋：鉄筋強度
                        /// </summary>
                        public string strength_stirrup = "";

                        /// <summary>
                        /// 端部腹筋：鉄筋強度
                        /// </summary>
                        public string strength_web = "";

                        /// <summary>
                        /// 端部あばら筋補助：鉄筋強度
                        /// </summary>
                        public string strength_bar_spacing = "";
                    }

                    /// <summary>
                    /// Bar data for the same-at-both-ends case. It is null until assigned, whereas
                    /// StbSecBarBeam_RC_ThreeTypes below is an array. In a new instance the strings
                    /// are empty and all counts and pitches are zero.
                    /// </summary>
                    public StbSecBeam_RC.StbSecBarArrangementBeam_RCClass.StbSecBarBeam_RC_SameClass StbSecBarBeam_RC_Same;

                    /// <summary>
                    /// 端部主筋：３種類指定
                    /// </summary>
                    public class StbSecBarBeam_RC_ThreeTypesClass
                    {
                        /// <summary>
                        /// 通し番号
                        /// </summary>
                        public string pos;

                        /// <summary>
                        /// 上端側 端部主筋段数：１段目
                        /// </summary>
                        public int N_main_top_1st;

                        /// <summary>
                        /// 上端側 端部主筋段数：２段目
                        /// </summary>
                        public int N_main_top_2nd;

                        /// <summary>
                        /// 上端側 端部主筋段数：３段目
                        /// </summary>
                        public int N_main_top_3rd;

                        /// <summary>
                        /// 下端側 端部主筋段数：１段目
                        /// </summary>
                        public int N_main_bottom_1st;

                        /// <summary>
                        /// 下端側 端部主筋段数：２段目
                        /// </summary>
                        public int N_main_bottom_2nd;

                        /// <summary>
                        /// 下端側 端部主筋段数：３段目
                        /// </summary>
                        public int N_main_bottom_3rd;

                        /// <summary>
                        /// 上端側 端部副筋段数：１段目
                        /// </summary>
                        public int N_2nd_main_top_1st;

                        /// <summary>
                        /// 上端側 端部副筋段数：２段目
                        /// </summary>
                        public int N_2nd_main_top_2nd;

                        /// <summary>
                        /// 上端側 端部副筋段数：３段目
                        /// </summary>
                        public int N_2nd_main_top_3rd;

                        /// <summary>
                        /// 下端側 端部副筋段数：１段目
                        /// </summary>
                        public int N_2nd_main_bottom_1st;

                        /// <summary>
                        /// 下端側 端部副筋段数：２段目
                        /// </summary>
                        public int N_2nd_main_bottom_2nd;

                        /// <summary>
                        /// 下端側 端部副筋段数：３段目
                        /// </summary>
                        public int N_2nd_main_bottom_3rd;

                        /// <summary>
                        /// あばら筋本数
                        /// </summary>
                        public int N_stirrup;

                        /// <summary>
                        /// あばら筋ピッチ
                        /// </summary>
                        public double pitch_stirrup;

                        /// <summary>
                        /// 腹筋本数
                        /// </summary>
                        public int N_web;

                        /// <summary>
                        /// あばら筋補助本数
                        /// </summary>
                        public int N_bar_spacing;

                        /// <summary>
                        /// あばら筋補助ピッチ
                        /// </summary>
                        public double pitch_bar_spacing;

                        /// <summary>
                        /// 通し番号の名前
                        /// </summary>
                        public string pos_name = "";

                        /// <summary>
                        /// 端部主筋：呼び名
                        /// </summary>
                        public string D_main = "";

                        /// <summary>
                        /// 端部副筋：呼び名
                        /// </summary>
                        public string D_2nd_main = "";

                        /// <summary>
                        /// 端部あばら筋：呼び名
                        /// </summary>
                        public string D_stirrup = "";

                        /// <summary>
                        /// 端部腹筋：呼び名
                        /// </summary>
                        public string D_web = "";

                        /// <summary>
                        /// 端部あばら筋補助：呼び名
                        /// </summary>
                        public string D_bar_spacing = "";

                        /// <summary>
                        /// 端部主筋：鉄筋強度
                        /// </summary>
                        public string strength_main = "";

                        /// <summary>
                        /// 端部副筋：鉄筋強度
                        /// </summary>
                        public string strength_2nd_main = "";

                        /// <summary>
                        /// 端部あばら筋：鉄筋強度
                        /// </summary>
                        public string strength_stirrup = "";

                        /// <summary>
                        /// 端部腹筋：鉄筋強度
                        /// </summary>
                        public string strength_web = "";

                        /// <summary>
                        /// 端部あばら筋補助：鉄筋強度
                        /// </summary>
                        public string strength_bar_spacing = "";
                    }

                    /// <summary>
                    /// Array of three-types bar entries. Unlike the other strings, each element's
                    /// pos has no initializer and reads null until set, while pos_name starts as an
                    /// empty string.
                    /// </summary>
                    public StbSecBeam_RC.StbSecBarArrangementBeam_RCClass.StbSecBarBeam_RC_ThreeTypesClass[] StbSecBarBeam_RC_ThreeTypes;

                    /// <summary>
                    /// Array of start/end bar entries. It is null until a caller creates and fills
                    /// it.
                    /// </summary>
                    public StbSecBeam_RC.StbSecBarArrangementBeam_RCClass.StbSecBarBeam_RC_StartEndClass[] StbSecBarBeam_RC_StartEnd;

                    /// <summary>
                    /// Single reference that is null until assigned.
                    /// </summary>
                    public StbSecBeam_RC.StbSecBarArrangementBeam_RCClass.StbSecBarBeamXReinforcedClass StbSecBarBeamXReinforced;
                }

                /// <summary>
                /// Bar arrangement of this beam section. It is null until assigned, so its cover
                /// depths and bar data cannot be read through it before then.
                /// </summary>
                public StbSecBeam_RC.StbSecBarArrangementBeam_RCClass StbSecBarArrangementBeam_RC;

                /// <summary>
                /// guid starts as an empty string and id, on the next line, at 0. A new beam
                /// section instance therefore holds an empty guid and an id of 0 until both are
                /// set.
                /// </summary>
                public string guid = "";
                public int id;
                /// <summary>
                /// 断面名
                /// </summary>
                public string name = "";
                /// <summary>
                /// floor starts empty. isFoundation, isCanti and isOutin below are bools with no
                /// initializer, so each is false in a new instance, while the CFT column's
                /// isReferenceDirection starts true.
                /// </summary>
                public string floor = "";
                /// <summary>
                /// 梁の種類
                /// </summary>
                public string kind_beam = "";
                /// <summary>
                /// 設計基準強度
                /// </summary>
                public string strength_concrete = "";
                /// <summary>
                /// 基礎梁かどうか
                /// </summary>
                public bool isFoundation;
                /// <summary>
                /// 出隅梁かどうか
                /// </summary>
                public bool isCanti;
                /// <summary>
                /// 出隅外側梁かインナー梁かのフラグ
                /// </summary>
                public bool isOutin;
            }   // StbSecBeam_RC
        }
    }
}
