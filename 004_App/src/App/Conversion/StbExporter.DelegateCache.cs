/*
 * Reads section sizes and reinforcement groups out of lists of named parameter entries. It also
 * supplies the small predicates, selectors and pair builders that the exporter's queries apply to
 * member records, section infos, levels, grids and parameter entries. SectionDims and
 * ReinforcementLayout fill all their fields once in the constructor through GetDoubleParam and
 * GetStringParam, passing 0 or "" as the default for each read. DelegateCache keeps one shared
 * instance plus static delegate fields that callers fill on first use and then reuse, as
 * SectionEntry and FamilyMatchChecker do. The remaining holder classes carry a member array, a
 * section, a floor list or a name that the caller must set before their test methods run, because
 * those methods read the fields directly and several of them index the first element of an array.
 */
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using DalraVik;
using static STBclass14;
using System.Collections.Generic;
using System.Linq;

namespace App.Conversion {
    internal partial class StbExporter {
        internal partial class BarLayout {
            internal sealed partial class RebarFilter {
                /// <summary>
                /// Passes the first item of the owner's MainBarNames tuple to the group key's
                /// MatchesRebar, together with this filter's EnumRebarBui, fName and enumBuzai, and
                /// returns that answer unchanged.
                /// </summary>
                internal bool MatchesPrimary(RebarCollector.RebarGroup f)
                {
                    return f.Key.MatchesRebar(this.Owner.MainBarNames.Item1, this.EnumRebarBui, this.fName, this.enumBuzai);
                }

                /// <summary>
                /// Runs the same test as MatchesPrimary but passes Owner.Label where MatchesPrimary
                /// passes the first main bar name. The two filters therefore differ only in the
                /// name they hand to MatchesRebar.
                /// </summary>
                internal bool MatchesSecondary(RebarCollector.RebarGroup f)
                {
                    return f.Key.MatchesRebar(this.Owner.Label, this.EnumRebarBui, this.fName, this.enumBuzai);
                }
            }
        }

        /// <summary>
        /// Holds one section's numeric sizes, name and code. The parameter-list constructor fills
        /// them, while the empty constructor leaves every field at its default.
        /// </summary>
        internal class SectionDims
        {
            /// <summary>
            /// Filled from the prefixed name parameter, with a second StringTable name read when
            /// that first read gives "". If an earlier read in the constructor throws, this field
            /// is still null.
            /// </summary>
            internal string SectionName;
            /// <summary>
            /// The five sizes are read in field order inside one try block. For example, if the
            /// depth read throws, WidthValue keeps its value and DepthValue through LengthValue
            /// stay 0.
            /// </summary>
            internal double WidthValue;
            internal double DepthValue;
            internal double FlangeValue;
            internal double WebValue;
            internal double LengthValue;
            /// <summary>
            /// SpareValue is never set by either constructor and stays 0.
            /// </summary>
            internal double SpareValue;
            /// <summary>
            /// Read after SectionName, so a throw while reading the name leaves this field null
            /// even when the sizes were filled.
            /// </summary>
            internal string SectionCode;
            /// <summary>
            /// prefix goes before the numeric parameter names, namePrefix before the name and code ones.
            /// Both default to empty, which reads the unprefixed names.
            /// </summary>
            internal SectionDims(System.Collections.Generic.List<FoundationBuilder.ParamEntry> paramList, string prefix = "", string namePrefix = "")
            {
                // Any exception is logged and swallowed, so fields read before the failure keep
                // their values and the rest stay at 0 or null.
                try
                {
                    // Each size reads prefix plus a fixed StringTable name, with 0 as the default.
                    // When prefix is "", the bare names are read.
                    WidthValue = StbExporter.GetDoubleParam(paramList, prefix + StringTable.Б(), 0);
                    DepthValue = StbExporter.GetDoubleParam(paramList, prefix + StringTable.В(), 0);
                    FlangeValue = StbExporter.GetDoubleParam(paramList, prefix + StringTable.Г(), 0);
                    WebValue = StbExporter.GetDoubleParam(paramList, prefix + StringTable.Д(), 0);
                    LengthValue = StbExporter.GetDoubleParam(paramList, prefix + StringTable.Е(), 0);
                    // The name and code use namePrefix instead of prefix, so the text parameters
                    // and the numeric ones can be prefixed independently of each other.
                    SectionName = StbExporter.GetStringParam(paramList, namePrefix + StringTable.Ж(), "");
                    // An empty prefixed name falls back to the parameter that carries no prefix,
                    // so an explicit prefix takes precedence.
                    if (SectionName == "")
                    {
                        // The fallback reads a separate StringTable entry, not the prefixed entry
                        // with its prefix removed.
                        SectionName = StbExporter.GetStringParam(paramList, StringTable.З(), "");
                    }
                    // Same fallback as the name: the prefixed code first, then the unprefixed one.
                    SectionCode = StbExporter.GetStringParam(paramList, namePrefix + StringTable.И(), "");
                    if (SectionCode == "")
                    {
                        // This fallback reads the same StringTable entry as the prefixed read
                        // above. When namePrefix is "", this call therefore repeats that read with
                        // the same name.
                        SectionCode = StbExporter.GetStringParam(paramList, StringTable.И(), "");
                    }
                }
                catch (System.Exception ex)
                {
                    // The logger is given an empty context string, and the method returns normally
                    // afterwards.
                    CommonHelpers.LogException(ex, "");
                }
            }

            /// <summary>
            /// Leaves the strings null and the sizes 0. Callers that expect the "" defaults from
            /// the other constructor must set the strings themselves.
            /// </summary>
            internal SectionDims()
            {
            }
        }

        /// <summary>
        /// Holds twelve reinforcement groups, each read from its own five parameter names.
        /// </summary>
        internal class ReinforcementLayout
        {
            /// <summary>
            /// One reinforcement group of five values: two text keys, a size, a label and a note.
            /// Each value is read from a parameter name that the caller supplies.
            /// </summary>
            internal class SectionRecord
            {
                internal string Kind;
                internal string Code;
                internal double Size;
                internal string Label;
                internal string Note;
                internal string Key
                {
                    get
                    {
                        // Kind and Code are joined without a separator, so "AB"+"C" and "A"+"BC"
                        // produce the same key.
                        return this.Kind + this.Code;
                    }
                }

                /// <summary>
                /// Returns Label as read in the constructor. That read defaults to "", but a caller
                /// may assign the field afterwards.
                /// </summary>
                internal string GetLabel()
                {
                    return this.Label;
                }

                /// <summary>
                /// The five parameter names are passed in rather than fixed, which lets
                /// ReinforcementLayout build all twelve groups with this one constructor. There is
                /// no try block here, unlike SectionDims, so an exception from any read reaches the
                /// caller and no group object is produced.
                /// </summary>
                internal SectionRecord(System.Collections.Generic.List<FoundationBuilder.ParamEntry> paramList, string kindName, string codeName, string sizeName, string labelName, string noteName)
                {
                    // Kind, Code, Label and Note default to "", and Size defaults to 0, so a
                    // missing parameter gives an empty value rather than null through these
                    // defaults.
                    this.Kind = StbExporter.GetStringParam(paramList, kindName, "");
                    this.Code = StbExporter.GetStringParam(paramList, codeName, "");
                    this.Size = StbExporter.GetDoubleParam(paramList, sizeName, 0);
                    this.Label = StbExporter.GetStringParam(paramList, labelName, "");
                    this.Note = StbExporter.GetStringParam(paramList, noteName, "");
                }

                /// <summary>
                /// Size is compared with exact double equality, so values that differ only by
                /// rounding count as different.
                /// </summary>
                internal bool SameAs(StbExporter.ReinforcementLayout.SectionRecord other)
                {
                    // All five fields must be equal. Strings are compared with ==, which is an
                    // ordinal, case-sensitive value comparison, so "D10" and "d10" differ, while
                    // null equals only null.
                    return
                        other.Kind == this.Kind &&
                        other.Code == this.Code &&
                        other.Size == this.Size &&
                        other.Label == this.Label &&
                        other.Note == this.Note;
                }
            }

            /// <summary>
            /// Groups 1 to 10 are followed by A and B. AllMatch sorts the twelve into four sets of
            /// three, so each group is only ever compared with the two others in its set.
            /// </summary>
            internal StbExporter.ReinforcementLayout.SectionRecord Group1;
            internal StbExporter.ReinforcementLayout.SectionRecord Group2;
            internal StbExporter.ReinforcementLayout.SectionRecord Group3;
            internal StbExporter.ReinforcementLayout.SectionRecord Group4;
            internal StbExporter.ReinforcementLayout.SectionRecord Group5;
            internal StbExporter.ReinforcementLayout.SectionRecord Group6;
            internal StbExporter.ReinforcementLayout.SectionRecord Group7;
            internal StbExporter.ReinforcementLayout.SectionRecord Group8;
            internal StbExporter.ReinforcementLayout.SectionRecord Group9;
            internal StbExporter.ReinforcementLayout.SectionRecord Group10;
            internal StbExporter.ReinforcementLayout.SectionRecord GroupA;
            internal StbExporter.ReinforcementLayout.SectionRecord GroupB;
            /// <summary>
            /// Builds all twelve groups eagerly from the same list, and each group takes five
            /// consecutive StringTable names. A throw while building any group stops the
            /// constructor, and this layout is not produced.
            /// </summary>
            internal ReinforcementLayout(System.Collections.Generic.List<FoundationBuilder.ParamEntry> paramList)
            {
                this.Group1 = new StbExporter.ReinforcementLayout.SectionRecord(paramList, StringTable.Ρ(), StringTable.Σ(), StringTable.Τ(), StringTable.Υ(), StringTable.Φ());
                this.Group2 = new StbExporter.ReinforcementLayout.SectionRecord(paramList, StringTable.Χ(), StringTable.Ψ(), StringTable.Ω(), StringTable.Ϊ(), StringTable.Ϋ());
                this.Group3 = new StbExporter.ReinforcementLayout.SectionRecord(paramList, StringTable.ά(), StringTable.έ(), StringTable.ή(), StringTable.ί(), StringTable.ΰ());
                this.Group4 = new StbExporter.ReinforcementLayout.SectionRecord(paramList, StringTable.α(), StringTable.β(), StringTable.γ(), StringTable.δ(), StringTable.ε());
                this.Group5 = new StbExporter.ReinforcementLayout.SectionRecord(paramList, StringTable.ζ(), StringTable.η(), StringTable.θ(), StringTable.ι(), StringTable.κ());
                this.Group6 = new StbExporter.ReinforcementLayout.SectionRecord(paramList, StringTable.λ(), StringTable.μ(), StringTable.ν(), StringTable.ξ(), StringTable.ο());
                this.Group7 = new StbExporter.ReinforcementLayout.SectionRecord(paramList, StringTable.π(), StringTable.ρ(), StringTable.ς(), StringTable.σ(), StringTable.τ());
                this.Group8 = new StbExporter.ReinforcementLayout.SectionRecord(paramList, StringTable.υ(), StringTable.φ(), StringTable.χ(), StringTable.ψ(), StringTable.ω());
                this.Group9 = new StbExporter.ReinforcementLayout.SectionRecord(paramList, StringTable.ϊ(), StringTable.ϋ(), StringTable.ό(), StringTable.ύ(), StringTable.ώ());
                this.Group10 = new StbExporter.ReinforcementLayout.SectionRecord(paramList, StringTable.Ё(), StringTable.Ђ(), StringTable.Ѓ(), StringTable.Є(), StringTable.Ѕ());
                this.GroupA = new StbExporter.ReinforcementLayout.SectionRecord(paramList, StringTable.І(), StringTable.Ї(), StringTable.Ј(), StringTable.Љ(), StringTable.Њ());
                this.GroupB = new StbExporter.ReinforcementLayout.SectionRecord(paramList, StringTable.Ћ(), StringTable.Ќ(), StringTable.Ў(), StringTable.Џ(), StringTable.А());
            }

            /// <summary>
            /// True when 2, 4 and 6 equal each other, 1, 3 and 5 equal each other, 8, 10 and B
            /// equal each other, and 7, 9 and A equal each other. The four sets are not compared
            /// with one another.
            /// </summary>
            internal bool AllMatch()
            {
                // Each set is checked by comparing one anchor (6, 5, B or A) with its two
                // partners. Because SameAs compares every field, a set passes only when all three
                // members are equal to each other. The && chain stops at the first mismatch, so
                // later sets are not evaluated.
                return 
                    this.Group6.SameAs(this.Group4) && 
                    this.Group6.SameAs(this.Group2) && 
                    this.Group5.SameAs(this.Group3) && 
                    this.Group5.SameAs(this.Group1) && 
                    this.GroupB.SameAs(this.Group10) &&
                    this.GroupB.SameAs(this.Group8) &&
                    this.GroupA.SameAs(this.Group9) && 
                    this.GroupA.SameAs(this.Group7);
            }
        }

        /// <summary>
        /// Static delegate fields hold the lambdas shared by the query helpers. Each is created on
        /// first use with ??= and then reused, which avoids a new allocation on every call.
        /// </summary>
        [global::System.Serializable]
        private sealed class DelegateCache
        {

            /// <summary>
            /// Starts null. A query that needs the delegate assigns it on first use, the way
            /// SectionEntry assigns FwFamilySelectorC, and later calls reuse the stored object.
            /// </summary>
            public static global::System.Func<RevitModelHelper.MemberRecord, string> FwOriginSelector;

            public static global::System.Func<RevitModelHelper.MemberRecord, string> FwCodeSelector;

            public static global::System.Func<RevitModelHelper.MemberRecord, EnumFamily> FwFamilySelector;

            public static global::System.Func<RevitModelHelper.MemberRecord, string> FwOriginSelectorB;

            public static global::System.Func<RevitModelHelper.MemberRecord, string> FwCodeSelectorB;

            public static global::System.Func<RevitModelHelper.MemberRecord, EnumFamily> FwFamilySelectorB;

            public static global::System.Func<RevitModelHelper.MemberRecord, Autodesk.Revit.DB.Element> FwElementSelector;

            /// <summary>
            /// Fields whose names begin with Hp take a SectionInfo, those beginning with Fw take a
            /// MemberRecord or an array of them, and those beginning with Param take a parameter
            /// entry. Each field's signature matches one of the instance methods below.
            /// </summary>
            public static global::System.Func<StbExporter.SectionInfo, StbExporter.SectionInfo.FamilyKey> HpPartSelector;

            public static global::System.Func<StbExporter.SectionInfo, bool> HpIsFloorTest;

            public static global::System.Func<StbExporter.SectionInfo, StbExporter.SectionInfo.FamilyKey> HpPartSelectorB;

            public static global::System.Func<StbExporter.SectionInfo, string> HpOriginSelector;

            public static global::System.Func<StbExporter.SectionInfo, string> HpDebugTextSelector;

            public static global::System.Func<StbExporter.SectionInfo, string> HpOriginSelectorB;

            public static global::System.Func<StbExporter.SectionInfo, string> HpCojSelector;

            public static global::System.Func<Autodesk.Revit.DB.Level, double> LevelElevationSelector;

            public static global::System.Func<Autodesk.Revit.DB.Level, AxisMaker.MakeToriJiku.amFloorStructure> LevelToFloorSelector;

            /// <summary>
            /// These two take a whole member array, while the matching methods such as IsNotStud
            /// look only at element 0.
            /// </summary>
            public static global::System.Func<RevitModelHelper.MemberRecord[], bool> FwArrayNotStudTest;

            public static global::System.Func<RevitModelHelper.MemberRecord[], bool> FwArrayBeamTest;

            public static global::System.Func<RevitModelHelper.PointIndexEntry, int> AxisIndexSelector;

            public static global::System.Func<Autodesk.Revit.DB.Grid, System.ValueTuple<Autodesk.Revit.DB.Grid, bool>> GridPairTrueSelector;

            public static global::System.Func<Autodesk.Revit.DB.Grid, System.ValueTuple<Autodesk.Revit.DB.Grid, bool>> GridPairFalseSelector;

            /// <summary>
            /// This shape, an item plus an int, is the one that LINQ's indexed Select overload
            /// supplies, where the int is the item's position in the sequence.
            /// </summary>
            public static global::System.Func<RevitModelHelper.PointIndexEntry, int, System.ValueTuple<RevitModelHelper.PointIndexEntry, int>> AxisIndexPairSelector;

            public static global::System.Func<int, StbNodeid> NodeIdSelector;

            public static global::System.Func<int, StbNodeid> NodeIdSelectorB;

            public static global::System.Func<Autodesk.Revit.DB.Level, double> LevelElevationSelectorB;

            public static global::System.Func<StbExporter.SectionInfo, bool> HpColumnTest;

            public static global::System.Func<StbExporter.SectionInfo, int, System.ValueTuple<StbExporter.SectionInfo, int>> HpIndexPairSelector;

            public static global::System.Func<RevitModelHelper.MemberRecord, EnumFamily> FwFamilySelectorC;

            public static global::System.Func<RevitModelHelper.MemberRecord, EnumFamily> FwFamilySelectorD;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamRcTest;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamSteelTest;

            /// <summary>
            /// Typed as Predicate&lt;T&gt; rather than Func&lt;T, bool&gt;, which is the delegate
            /// type that List&lt;T&gt; methods such as Find, FindAll and RemoveAll accept.
            /// </summary>
            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateA;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateB;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateC;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateD;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateE;

            public static global::System.Func<RevitModelHelper.MemberRecord[], bool> FwArrayTestB;

            public static global::System.Func<RevitModelHelper.MemberRecord[], int, System.ValueTuple<RevitModelHelper.MemberRecord[], int>> FwArrayIndexPairSelector;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateF;

            public static global::System.Func<RevitModelHelper.MemberRecord, Autodesk.Revit.DB.Element> FwElementSelectorB;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateG;

            public static global::System.Func<StbExporter.SectionInfo, bool> HpTestA;

            public static global::System.Func<StbExporter.SectionInfo, bool> HpTestB;

            public static global::System.Func<StbExporter.SectionInfo, bool> HpTestC;

            public static global::System.Func<StbExporter.SectionInfo, bool> HpTestD;

            public static global::System.Func<StbExporter.SectionInfo, int, System.ValueTuple<StbExporter.SectionInfo, int>> HpIndexPairSelectorB;

            public static global::System.Func<RevitModelHelper.MemberRecord, EnumFamily> FwFamilySelectorE;

            public static global::System.Func<RevitModelHelper.MemberRecord, EnumFamily> FwFamilySelectorF;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamRcTestB;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamSteelTestB;

            public static global::System.Func<RevitModelHelper.MemberRecord[], int, System.ValueTuple<RevitModelHelper.MemberRecord[], int>> FwArrayIndexPairSelectorB;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateH;

            public static global::System.Func<RevitModelHelper.MemberRecord, Autodesk.Revit.DB.Element> FwElementSelectorC;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateI;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamTestA;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamTestB;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamTestC;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamTestD;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamTestE;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamTestF;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamTestG;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamTestH;

            public static global::System.Func<RevitModelHelper.MemberRecord[], int, System.ValueTuple<RevitModelHelper.MemberRecord[], int>> FwArrayIndexPairSelectorC;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateJ;

            public static global::System.Func<RevitModelHelper.MemberRecord, Autodesk.Revit.DB.Element> FwElementSelectorD;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateK;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamTestI;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamTestJ;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamTestK;

            public static global::System.Func<FoundationBuilder.ParamEntry, bool> ParamTestL;

            public static global::System.Func<StbExporter.SectionInfo, bool> HpTestE;

            public static global::System.Func<StbExporter.SectionInfo, int, System.ValueTuple<StbExporter.SectionInfo, int>> HpIndexPairSelectorC;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateL;

            public static global::System.Func<RevitModelHelper.MemberRecord, int, System.ValueTuple<RevitModelHelper.MemberRecord, int>> FwIndexPairSelector;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateM;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateN;

            public static global::System.Func<StbExporter.SectionInfo, bool> HpTestF;

            public static global::System.Func<StbExporter.SectionInfo, int, System.ValueTuple<StbExporter.SectionInfo, int>> HpIndexPairSelectorD;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateO;

            public static global::System.Func<RevitModelHelper.MemberRecord, int, System.ValueTuple<RevitModelHelper.MemberRecord, int>> FwIndexPairSelectorB;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateP;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateQ;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateR;

            public static global::System.Func<DiffCommon.Vector3D, Autodesk.Revit.DB.XYZ> XyzSelector;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateS;

            public static global::System.Func<StbExporter.SectionInfo, bool> HpTestG;

            public static global::System.Func<StbExporter.SectionInfo, int, System.ValueTuple<StbExporter.SectionInfo, int>> HpIndexPairSelectorE;

            public static global::System.Func<RevitModelHelper.MemberRecord, int, System.ValueTuple<RevitModelHelper.MemberRecord, int>> FwIndexPairSelectorC;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateT;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateU;

            public static global::System.Predicate<FoundationBuilder.ParamEntry> ParamPredicateV;

            public static global::System.Func<DiffCommon.Vector3D, Autodesk.Revit.DB.XYZ> XyzSelectorB;

            /// <summary>
            /// The one object that the cached delegates are bound to. DelegateCache has no instance
            /// fields, so sharing this object carries no per-call state.
            /// </summary>
            public static readonly StbExporter.DelegateCache Instance;

            /// <summary>
            /// The static constructor runs once, before any static member of the class is first
            /// used, so Instance exists before any query binds a delegate to it.
            /// </summary>
            static DelegateCache()
            {
                Instance = new StbExporter.DelegateCache();
            }

            /// <summary>
            /// Returns the member's ExportValue, the value SectionEntry and FamilyMatchChecker
            /// compare with a section key's Fgo_Origin.
            /// </summary>
            internal string GetOrigin(RevitModelHelper.MemberRecord f)
            {
                return f.ExportValue;
            }

            /// <summary>
            /// Returns the member's Name, as GetCodeAlt also does.
            /// </summary>
            internal string GetCode(RevitModelHelper.MemberRecord f)
            {
                return f.Name;
            }

            /// <summary>
            /// Returns the member's Family. GetFamilyAlt and GetFamilyB through GetFamilyE read the
            /// same field, and GetFamilyB through GetFamilyE back the selectors used in the
            /// family-sequence comparisons below.
            /// </summary>
            internal EnumFamily GetFamily(RevitModelHelper.MemberRecord f)
            {
                return f.Family;
            }

            /// <summary>
            /// Same result as GetOrigin.
            /// </summary>
            internal string GetOriginAlt(RevitModelHelper.MemberRecord f)
            {
                return f.ExportValue;
            }

            internal string GetCodeAlt(RevitModelHelper.MemberRecord f)
            {
                return f.Name;
            }

            internal EnumFamily GetFamilyAlt(RevitModelHelper.MemberRecord f)
            {
                return f.Family;
            }

            internal Autodesk.Revit.DB.Element GetSymbol(RevitModelHelper.MemberRecord f)
            {
                // Throws InvalidCastException when the member's Element is not a FamilyInstance.
                return ((Autodesk.Revit.DB.FamilyInstance)f.Element).Symbol;
            }

            /// <summary>
            /// Returns the section's FamilyKey. This file reads three parts of it: Fgo_Origin,
            /// PrimaryKey and SecondaryKey.
            /// </summary>
            internal StbExporter.SectionInfo.FamilyKey GetPartKind(StbExporter.SectionInfo f)
            {
                return f.Key;
            }

            /// <summary>
            /// Tests the section's EnumBuzai property against 床. IsFloorPart tests the BuzaiEnum
            /// property of type EnumBuzaiSB instead, so the two can give different answers for one
            /// section.
            /// </summary>
            internal bool IsFloor(StbExporter.SectionInfo f)
            {
                return f.EnumBuzai == EnumBuzai.床;
            }

            internal StbExporter.SectionInfo.FamilyKey GetPartKindAlt(StbExporter.SectionInfo f)
            {
                return f.Key;
            }

            /// <summary>
            /// Returns DebugText, as GetDebugTextAlt also does.
            /// </summary>
            internal string GetDebugText(StbExporter.SectionInfo f)
            {
                return f.DebugText;
            }

            /// <summary>
            /// Reads Fgo_Origin from the section's key, the value that the family-sequence matchers
            /// compare with element 0's ExportValue.
            /// </summary>
            internal string GetOriginName(StbExporter.SectionInfo f)
            {
                return f.Key.Fgo_Origin;
            }

            internal string GetDebugTextAlt(StbExporter.SectionInfo f)
            {
                return f.DebugText;
            }

            /// <summary>
            /// Returns the key's PrimaryKey. The matching classes below use SecondaryKey instead.
            /// </summary>
            internal string GetPartCoj(StbExporter.SectionInfo f)
            {
                return f.Key.PrimaryKey;
            }

            /// <summary>
            /// Returns Level.Elevation unconverted, in Revit's internal units of feet, unlike
            /// ToFloorStructure, which converts the elevation.
            /// </summary>
            internal double GetElevation(Autodesk.Revit.DB.Level f)
            {
                return f.Elevation;
            }

            /// <summary>
            /// The level's Name becomes the floor's name, which is the value AxisContext compares
            /// with each point's m_strAxisZ.
            /// </summary>
            internal AxisMaker.MakeToriJiku.amFloorStructure ToFloorStructure(Autodesk.Revit.DB.Level f)
            {
                // Level elevation is in Revit internal units and Tomm converts it before it is
                // stored as the floor level.
                return new AxisMaker.MakeToriJiku.amFloorStructure
                {
                    level = global::DalraVik.Ext.Tomm(f.Elevation),
                    name = f.Name
                };
            }

            /// <summary>
            /// Only the first record of each member array is inspected, and an empty array throws
            /// IndexOutOfRangeException.
            /// </summary>
            internal bool IsNotStud(RevitModelHelper.MemberRecord[] f)
            {
                return f[0].Kind != EnumBuzai.間柱;
            }

            /// <summary>
            /// Checks element 0's Kind against either 大梁 or 基礎大梁. As with IsNotStud, an empty array
            /// throws and the rest of the array is ignored.
            /// </summary>
            internal bool IsBeamLike(RevitModelHelper.MemberRecord[] f)
            {
                return f[0].Kind == EnumBuzai.大梁 || f[0].Kind == EnumBuzai.基礎大梁;
            }

            /// <summary>
            /// Returns the entry's Index field unchanged.
            /// </summary>
            internal int GetAxisIndex(RevitModelHelper.PointIndexEntry f)
            {
                return f.Index;
            }

            /// <summary>
            /// Pairs a grid with a fixed true flag, while PairWithFalse gives false. Grids taken
            /// through the two selectors can then be merged into one sequence and still be told
            /// apart by the flag.
            /// </summary>
            internal System.ValueTuple<Autodesk.Revit.DB.Grid, bool> PairWithTrue(Autodesk.Revit.DB.Grid f)
            {
                return new System.ValueTuple<Autodesk.Revit.DB.Grid, bool>(f, true);
            }

            internal System.ValueTuple<Autodesk.Revit.DB.Grid, bool> PairWithFalse(Autodesk.Revit.DB.Grid f)
            {
                return new System.ValueTuple<Autodesk.Revit.DB.Grid, bool>(f, false);
            }

            /// <summary>
            /// Packs an entry with the int it is given. Under LINQ's indexed Select, that int is
            /// the entry's position, starting at 0.
            /// </summary>
            internal System.ValueTuple<RevitModelHelper.PointIndexEntry, int> PairAxisIndex(RevitModelHelper.PointIndexEntry f, int g)
            {
                return new System.ValueTuple<RevitModelHelper.PointIndexEntry, int>(f, g);
            }

            /// <summary>
            /// Wraps an integer in a new StbNodeid with only id set. ToNodeIdAlt builds the same
            /// object.
            /// </summary>
            internal StbNodeid ToNodeId(int f)
            {
                return new StbNodeid
                {
                    id = f
                };
            }

            internal StbNodeid ToNodeIdAlt(int f)
            {
                return new StbNodeid
                {
                    id = f
                };
            }

            /// <summary>
            /// Same result as GetElevation, in internal units with no conversion.
            /// </summary>
            internal double GetElevationAlt(Autodesk.Revit.DB.Level f)
            {
                return f.Elevation;
            }

            /// <summary>
            /// Tests the section's BuzaiEnum against 柱. IsColumnArray performs the member-record
            /// form of this test, on element 0's Kind.
            /// </summary>
            internal bool IsColumn(StbExporter.SectionInfo f)
            {
                return f.BuzaiEnum == DalraVik.EnumBuzaiSB.柱;
            }

            internal System.ValueTuple<StbExporter.SectionInfo, int> PairPart(StbExporter.SectionInfo f, int g)
            {
                return new System.ValueTuple<StbExporter.SectionInfo, int>(f, g);
            }

            internal EnumFamily GetFamilyB(RevitModelHelper.MemberRecord f)
            {
                return f.Family;
            }

            internal EnumFamily GetFamilyC(RevitModelHelper.MemberRecord f)
            {
                return f.Family;
            }

            /// <summary>
            /// Tests Kind against RC. IsRcKindB through IsRcKindH have the same body, and
            /// IsSteelKind through IsSteelKindH make the same test against EnumKind.S.
            /// </summary>
            internal bool IsRcKind(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.RC;
            }

            internal bool IsSteelKind(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.S;
            }

            /// <summary>
            /// Compares paramNameText with an ordinal, case-sensitive ==, so a name that differs
            /// only in case or by surrounding spaces does not match. HasParamOAlt tests the same
            /// StringTable entry as this method.
            /// </summary>
            internal bool HasParamM(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Μ();
            }

            /// <summary>
            /// Same exact-text test, against a different StringTable entry.
            /// </summary>
            internal bool HasParamN(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Π();
            }

            internal bool HasParamNO(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Ο();
            }

            internal bool HasParamO(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Ξ();
            }

            internal bool HasParamOAlt(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Μ();
            }

            /// <summary>
            /// Checks only element 0's Kind against 柱. An empty array throws
            /// IndexOutOfRangeException.
            /// </summary>
            internal bool IsColumnArray(RevitModelHelper.MemberRecord[] f)
            {
                return f[0].Kind == DalraVik.EnumBuzai.柱;
            }

            internal System.ValueTuple<RevitModelHelper.MemberRecord[], int> PairArrayIndex(RevitModelHelper.MemberRecord[] f, int g)
            {
                return new System.ValueTuple<RevitModelHelper.MemberRecord[], int>(f, g);
            }

            /// <summary>
            /// Tests the Θ entry, as HasParamR, HasParamW, HasParamZ, HasParamThetaA and
            /// HasParamThetaD also do. Their companions HasParamPAlt, HasParamRAlt, HasParamWAlt,
            /// HasParamAltL, HasParamThetaB and HasParamThetaE test Η.
            /// </summary>
            internal bool HasParamP(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Θ();
            }

            /// <summary>
            /// Returns the member's element itself, without the cast that GetSymbol makes.
            /// GetElementAlt and GetElementB return the same value.
            /// </summary>
            internal Autodesk.Revit.DB.Element GetElement(RevitModelHelper.MemberRecord f)
            {
                return f.Element;
            }

            internal bool HasParamPAlt(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Η();
            }

            /// <summary>
            /// True for either of two BuzaiEnum values, 大梁 or 小梁, and false for everything else,
            /// including 柱 and 床.
            /// </summary>
            internal bool IsGirderOrBeam(StbExporter.SectionInfo f)
            {
                return f.BuzaiEnum == DalraVik.EnumBuzaiSB.大梁 || f.BuzaiEnum == DalraVik.EnumBuzaiSB.小梁;
            }

            /// <summary>
            /// Each of the three kind tests compares EnumKind with one value, so a section passes
            /// at most one of them, and a section of any other kind fails all three.
            /// </summary>
            internal bool IsRcPart(StbExporter.SectionInfo f)
            {
                return f.EnumKind == EnumKind.RC;
            }

            internal bool IsSteelPart(StbExporter.SectionInfo f)
            {
                return f.EnumKind == EnumKind.S;
            }

            internal bool IsSrcPart(StbExporter.SectionInfo f)
            {
                return f.EnumKind == EnumKind.SRC;
            }

            internal System.ValueTuple<StbExporter.SectionInfo, int> PairPartIndex(StbExporter.SectionInfo f, int g)
            {
                return new System.ValueTuple<StbExporter.SectionInfo, int>(f, g);
            }

            internal EnumFamily GetFamilyD(RevitModelHelper.MemberRecord f)
            {
                return f.Family;
            }

            internal EnumFamily GetFamilyE(RevitModelHelper.MemberRecord f)
            {
                return f.Family;
            }

            internal bool IsRcKindB(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.RC;
            }

            internal bool IsSteelKindB(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.S;
            }

            internal System.ValueTuple<RevitModelHelper.MemberRecord[], int> PairArrayIndexAlt(RevitModelHelper.MemberRecord[] f, int g)
            {
                return new System.ValueTuple<RevitModelHelper.MemberRecord[], int>(f, g);
            }

            internal bool HasParamR(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Θ();
            }

            internal Autodesk.Revit.DB.Element GetElementAlt(RevitModelHelper.MemberRecord f)
            {
                return f.Element;
            }

            internal bool HasParamRAlt(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Η();
            }

            internal bool IsRcKindC(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.RC;
            }

            internal bool IsSteelKindC(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.S;
            }

            internal bool IsRcKindD(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.RC;
            }

            internal bool IsSteelKindD(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.S;
            }

            internal bool IsRcKindE(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.RC;
            }

            internal bool IsRcKindF(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.RC;
            }

            internal bool IsSteelKindE(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.S;
            }

            internal bool IsSteelKindF(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.S;
            }

            internal System.ValueTuple<RevitModelHelper.MemberRecord[], int> PairArrayIndexB(RevitModelHelper.MemberRecord[] f, int g)
            {
                return new System.ValueTuple<RevitModelHelper.MemberRecord[], int>(f, g);
            }

            internal bool HasParamW(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Θ();
            }

            internal Autodesk.Revit.DB.Element GetElementB(RevitModelHelper.MemberRecord f)
            {
                return f.Element;
            }

            internal bool HasParamWAlt(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Η();
            }

            internal bool IsRcKindG(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.RC;
            }

            internal bool IsSteelKindG(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.S;
            }

            internal bool IsRcKindH(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.RC;
            }

            internal bool IsSteelKindH(FoundationBuilder.ParamEntry f)
            {
                return f.Kind == EnumKind.S;
            }

            /// <summary>
            /// True only when BuzaiEnum is ブレース.
            /// </summary>
            internal bool IsBrace(StbExporter.SectionInfo f)
            {
                return f.BuzaiEnum == DalraVik.EnumBuzaiSB.ブレース;
            }

            internal System.ValueTuple<StbExporter.SectionInfo, int> PairPartB(StbExporter.SectionInfo f, int g)
            {
                return new System.ValueTuple<StbExporter.SectionInfo, int>(f, g);
            }

            /// <summary>
            /// Compares OriginalName rather than paramNameText, the same field that ParamLookup
            /// matches against its stored names.
            /// </summary>
            internal bool HasOriginalNameMatch(FoundationBuilder.ParamEntry f)
            {
                return f.OriginalName == StringTable.Λ();
            }

            internal System.ValueTuple<RevitModelHelper.MemberRecord, int> PairFwIndex(RevitModelHelper.MemberRecord f, int g)
            {
                return new System.ValueTuple<RevitModelHelper.MemberRecord, int>(f, g);
            }

            internal bool HasParamZ(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Θ();
            }

            internal bool HasParamAltL(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Η();
            }

            /// <summary>
            /// True only when BuzaiEnum is 壁.
            /// </summary>
            internal bool IsWall(StbExporter.SectionInfo f)
            {
                return f.BuzaiEnum == DalraVik.EnumBuzaiSB.壁;
            }

            internal System.ValueTuple<StbExporter.SectionInfo, int> PairPartC(StbExporter.SectionInfo f, int g)
            {
                return new System.ValueTuple<StbExporter.SectionInfo, int>(f, g);
            }

            internal bool HasParamK(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Κ();
            }

            internal System.ValueTuple<RevitModelHelper.MemberRecord, int> PairFwIndexB(RevitModelHelper.MemberRecord f, int g)
            {
                return new System.ValueTuple<RevitModelHelper.MemberRecord, int>(f, g);
            }

            internal bool HasParamThetaA(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Θ();
            }

            internal bool HasParamThetaB(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Η();
            }

            /// <summary>
            /// Tests the Ζ entry. HasParamThetaF is the only other method that tests it.
            /// </summary>
            internal bool HasParamThetaC(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Ζ();
            }

            /// <summary>
            /// Converts the vector with its own ToXYZ. ToRevitXyzAlt makes the same call.
            /// </summary>
            internal Autodesk.Revit.DB.XYZ ToRevitXyz(DiffCommon.Vector3D f)
            {
                return f.ToXYZ();
            }

            internal bool HasParamI(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Ι();
            }

            /// <summary>
            /// Reads BuzaiEnum, so on the same section it can disagree with IsFloor, which reads
            /// EnumBuzai.
            /// </summary>
            internal bool IsFloorPart(SectionInfo f)
            {
                return f.BuzaiEnum == DalraVik.EnumBuzaiSB.床;
            }

            internal System.ValueTuple<StbExporter.SectionInfo, int> PairPartD(StbExporter.SectionInfo f, int g)
            {
                return new System.ValueTuple<StbExporter.SectionInfo, int>(f, g);
            }

            internal System.ValueTuple<RevitModelHelper.MemberRecord, int> PairFwIndexC(RevitModelHelper.MemberRecord f, int g)
            {
                return new System.ValueTuple<RevitModelHelper.MemberRecord, int>(f, g);
            }

            internal bool HasParamThetaD(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Θ();
            }

            internal bool HasParamThetaE(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Η();
            }

            internal bool HasParamThetaF(FoundationBuilder.ParamEntry f)
            {
                return f.paramNameText == StringTable.Ζ();
            }

            internal Autodesk.Revit.DB.XYZ ToRevitXyzAlt(DiffCommon.Vector3D f)
            {
                return f.ToXYZ();
            }
        }

        /// <summary>
        /// Holds a floor list and a current position in it. AxisIndex must be a valid index into
        /// Axes whenever a test runs, or the list indexer throws ArgumentOutOfRangeException.
        /// </summary>
        private sealed class AxisContext
        {

            public List<AxisMaker.MakeToriJiku.amFloorStructure> Axes;

            public int AxisIndex;

            /// <summary>
            /// Delegate slots with the same signature as MatchesAxisA and MatchesAxisB. Neither
            /// method reads these fields.
            /// </summary>
            public System.Func<RevitModelHelper.PointIndexEntry, bool> AxisTestA;

            public System.Func<RevitModelHelper.PointIndexEntry, bool> AxisTestB;

            /// <summary>
            /// Compares against the axis at the current AxisIndex when called, so advancing
            /// AxisIndex changes what later calls match.
            /// </summary>
            internal bool MatchesAxisA(RevitModelHelper.PointIndexEntry f)
            {
                // Compares the point's Z-axis name with the current floor's name, exactly and
                // case-sensitively. Both methods in this class perform the same test.
                return f.m_strAxisZ == this.Axes[this.AxisIndex].name;
            }

            internal bool MatchesAxisB(RevitModelHelper.PointIndexEntry f)
            {
                return f.m_strAxisZ == this.Axes[this.AxisIndex].name;
            }
        }

        /// <summary>
        /// Beams must hold at least one record before the test runs, because only element 0's Note
        /// is read.
        /// </summary>
        private sealed class ColumnLookup
        {

            public RevitModelHelper.MemberRecord[] Beams;

            /// <summary>
            /// Level names are compared with an ordinal, case-sensitive ==, so a trailing space in
            /// either name prevents a match.
            /// </summary>
            internal bool MatchesFloorName(Autodesk.Revit.DB.Level f)
            {
                // The record's Note holds a level name here, and levels are matched by exact name.
                return f.Name == this.Beams[0].Note;
            }
        }

        /// <summary>
        /// Runs the same test as ColumnLookup, with its own Beams field, which must also be
        /// non-empty first.
        /// </summary>
        private sealed class BeamNameFilter
        {

            public RevitModelHelper.MemberRecord[] Beams;

            internal bool MatchesBeamName(Autodesk.Revit.DB.Level f)
            {
                return f.Name == this.Beams[0].Note;
            }
        }

        private sealed class NodeCell
        {

            public AxisMaker.MakeToriJiku.amNodeStructure node;

            /// <summary>
            /// Distance is measured in plan: the point is flattened with ToXY and compared with the
            /// node at Z = 0, so elevation is ignored.
            /// </summary>
            internal double DistanceToNode(RevitModelHelper.PointIndexEntry f)
            {
                // For example, a point at (3, 4, 10) and a node at (0, 0) give a distance of 5,
                // because the 10 is dropped before measuring.
                return global::DalraVik.Ext.ToXY(f.Point).DistanceTo(new Autodesk.Revit.DB.XYZ(this.node.posX, this.node.posY, 0));
            }
        }

        /// <summary>
        /// flName must be set before the test runs. The test passes 床 and that name to the group
        /// key's Matches and returns its result.
        /// </summary>
        private sealed class FloorFilter
        {

            public string flName;

            internal bool MatchesFloorLevel(RebarCollector.MemberGroup f)
            {
                return f.Key.Matches(DalraVik.EnumBuzai.床, this.flName);
            }
        }

        private sealed class SectionEntry
        {

            public SectionInfo sec;

            /// <summary>
            /// Matches only when origin and secondary key agree and the whole family sequence
            /// equals sec.Families element by element in order, so a different length or order
            /// fails.
            /// </summary>
            internal bool MatchesFamilySequence(RevitModelHelper.MemberRecord[] f)
            {
                // The two cheap string comparisons on element 0 run first, so the family
                // projection and sequence comparison run only for arrays whose first record
                // already agrees with the section's key.
                if (f[0].ExportValue == this.sec.Key.Fgo_Origin && f[0].Note == this.sec.Key.SecondaryKey)
                {
                    // Binds FwFamilySelectorC to GetFamilyB the first time it is needed and then
                    // reuses it. The projected families are compared with sec.Families one by one
                    // in order.
                    return Enumerable.SequenceEqual<EnumFamily>(Enumerable.Select<RevitModelHelper.MemberRecord, EnumFamily>(f, StbExporter.DelegateCache.FwFamilySelectorC ?? (StbExporter.DelegateCache.FwFamilySelectorC = new System.Func<RevitModelHelper.MemberRecord, EnumFamily>(StbExporter.DelegateCache.Instance.GetFamilyB))).ToArray<EnumFamily>(), this.sec.Families);
                }
                return false;
            }

            /// <summary>
            /// Runs the same two-stage test as MatchesFamilySequence, through FwFamilySelectorD and
            /// GetFamilyC.
            /// </summary>
            internal bool MatchesFamilySequenceB(RevitModelHelper.MemberRecord[] f)
            {
                if (f[0].ExportValue == this.sec.Key.Fgo_Origin && f[0].Note == this.sec.Key.SecondaryKey)
                {
                    return Enumerable.SequenceEqual<EnumFamily>(Enumerable.Select<RevitModelHelper.MemberRecord, EnumFamily>(f, StbExporter.DelegateCache.FwFamilySelectorD ?? (StbExporter.DelegateCache.FwFamilySelectorD = new System.Func<RevitModelHelper.MemberRecord, EnumFamily>(StbExporter.DelegateCache.Instance.GetFamilyC))).ToArray<EnumFamily>(), this.sec.Families);
                }
                return false;
            }

            /// <summary>
            /// Takes ColumnContext by ref so that writes to f.param are visible to the caller's
            /// context.
            /// </summary>
            internal void ApplyParamFallback(ref StbExporter.ColumnContext f)
            {
                // This returns at once when LengthValue is 0, so the fallback chain below runs
                // only when a length was already read and then replaces it.
                if (f.param.LengthValue == 0)
                {
                    return;
                }
                // Only the first family in the sequence decides whether the fallback applies, and
                // an empty Families array throws here.
                EnumFamily secSteelFamily = this.sec.Families[0];

                // Any first family outside these six leaves LengthValue as it was read.
                if (secSteelFamily == EnumFamily.BH型X_2 || 
                    secSteelFamily == EnumFamily.BH型Y_2 || 
                    secSteelFamily == EnumFamily.B型X_2 || 
                    secSteelFamily == EnumFamily.B型X_CFT || 
                    secSteelFamily == EnumFamily.B型Y_2 || 
                    secSteelFamily == EnumFamily.B型Y_CFT)
                {
                    // Maps each built-up section family to its column family for the steel-column
                    // mapping lookup; any other family maps to EnumFamily.no, though the guard
                    // above lets only the six listed families reach this line.
                    EnumFamily SteelFamily_SC = (((secSteelFamily == EnumFamily.BH型X_2) ? EnumFamily.BC型X_2 : ((secSteelFamily == EnumFamily.B型X_2) ? (EnumFamily.BC型X_2L) : ((secSteelFamily == EnumFamily.B型X_CFT) ? (EnumFamily.BC型X_CFTL) : ((secSteelFamily == EnumFamily.BH型Y_2) ? (EnumFamily.BC型Y_2) : ((secSteelFamily == EnumFamily.B型Y_2) ? (EnumFamily.BC型Y_2L) : ((secSteelFamily != EnumFamily.B型Y_CFT) ? EnumFamily.no : EnumFamily.BC型Y_CFTL)))))));

                    // The indexer throws KeyNotFoundException if the (family, S柱) pair is absent
                    // from MappingsByFamily, so every family produced above needs an entry.
                    var serchPara = MappingTable.MappingsByFamily[new System.ValueTuple<global::DalraVik.EnumFamily, global::DalraVik.EnumMappingBuzai>(SteelFamily_SC, global::DalraVik.EnumMappingBuzai.S柱)].FamilyName;

                    // Fallback parameters are tried in a fixed order and the first non-zero value
                    // wins, so reordering these reads changes which value is exported when several
                    // are set.
                    f.param.LengthValue = StbExporter.GetDoubleParam(f.secRvtParam, StringTable.Β(), 0.0);
                    // Stops at the first non-zero read. For example, if Β reads 0 and Γ reads 250,
                    // the method returns with 250, and Δ and Ε are never read.
                    if (f.param.LengthValue != 0)
                        return;

                    f.param.LengthValue = StbExporter.GetDoubleParam(f.secRvtParam, StringTable.Γ(), 0.0);
                    if (f.param.LengthValue != 0)
                        return;

                    f.param.LengthValue = StbExporter.GetDoubleParam(f.secRvtParam, StringTable.Δ(), 0.0);
                    if (f.param.LengthValue != 0)
                        return;

                    // The last fallback is kept even when it reads zero.
                    f.param.LengthValue = StbExporter.GetDoubleParam(f.secRvtParam, StringTable.Ε(), 0.0);
                }
            }
        }

        /// <summary>
        /// Holds two names set by the caller. Each test compares a parameter entry's OriginalName
        /// with one of them, exactly and case-sensitively.
        /// </summary>
        private sealed class ParamLookup
        {

            public string keiValueText;

            public string keiKigoText;

            internal bool MatchesValueText(FoundationBuilder.ParamEntry f)
            {
                return f.OriginalName == this.keiValueText;
            }

            internal bool MatchesKigoText(FoundationBuilder.ParamEntry f)
            {
                return f.OriginalName == this.keiKigoText;
            }

            /// <summary>
            /// Runs the same test as MatchesValueText.
            /// </summary>
            internal bool MatchesValueTextB(FoundationBuilder.ParamEntry f)
            {
                return f.OriginalName == this.keiValueText;
            }
        }

        private sealed class ColumnGroup
        {

            public RevitModelHelper.MemberRecord[] Beams;

            /// <summary>
            /// Links a member group to its section through the section index of the first member
            /// only.
            /// </summary>
            internal bool MatchesPlacementId(SectionInfo f)
            {
                // Compares the section's Serial with element 0's SectionIndex. BeamIdFilter and
                // BeamGroup make the same test, and BowComparer makes it from the member's side.
                return f.Serial == this.Beams[0].SectionIndex;
            }
        }

        private sealed class ColumnParamSet
        {

            /// <summary>
            /// Must be created by the caller before AddParams runs, because AddRange is called on
            /// it directly.
            /// </summary>
            public List<FoundationBuilder.ParamEntry> insParamList;

            /// <summary>
            /// Appends without removing duplicates, so members that share parameter entries add
            /// them more than once.
            /// </summary>
            internal void AddParams(RevitModelHelper.MemberRecord f)
            {
                this.insParamList.AddRange(f.Parameters);
            }
        }

        /// <summary>
        /// Runs the same two-stage test as SectionEntry, through FwFamilySelectorE and
        /// FwFamilySelectorF. ConcreteBuzaiFilter reaches this object's sec through its SectionRef
        /// field.
        /// </summary>
        private sealed class FamilyMatchChecker
        {

            public StbExporter.SectionInfo sec;

            internal bool MatchesFamilies(RevitModelHelper.MemberRecord[] f)
            {
                if (f[0].ExportValue == this.sec.Key.Fgo_Origin && f[0].Note == this.sec.Key.SecondaryKey)
                {
                    return Enumerable.SequenceEqual<EnumFamily>(Enumerable.Select<RevitModelHelper.MemberRecord, EnumFamily>(f, StbExporter.DelegateCache.FwFamilySelectorE ?? (StbExporter.DelegateCache.FwFamilySelectorE = new System.Func<RevitModelHelper.MemberRecord, EnumFamily>(StbExporter.DelegateCache.Instance.GetFamilyD))).ToArray<EnumFamily>(), this.sec.Families);
                }
                return false;
            }

            internal bool MatchesFamiliesB(RevitModelHelper.MemberRecord[] f)
            {
                if (f[0].ExportValue == this.sec.Key.Fgo_Origin && f[0].Note == this.sec.Key.SecondaryKey)
                {
                    return Enumerable.SequenceEqual<EnumFamily>(Enumerable.Select<RevitModelHelper.MemberRecord, EnumFamily>(f, StbExporter.DelegateCache.FwFamilySelectorF ?? (StbExporter.DelegateCache.FwFamilySelectorF = new System.Func<RevitModelHelper.MemberRecord, EnumFamily>(StbExporter.DelegateCache.Instance.GetFamilyE))).ToArray<EnumFamily>(), this.sec.Families);
                }
                return false;
            }
        }

        private sealed class ConcreteBuzaiFilter
        {

            public EnumBuzai concBuzaiEnum;

            public StbExporter.FamilyMatchChecker SectionRef;

            internal bool MatchesConcreteBuzai(RebarCollector.MemberGroup f)
            {
                // Reads SectionRef.sec at call time, so SectionRef and its sec must be set first.
                // The key passed here is SecondaryKey, not PrimaryKey.
                return f.Key.Matches(this.concBuzaiEnum, this.SectionRef.sec.Key.SecondaryKey);
            }
        }

        private sealed class BeamIdFilter
        {

            public RevitModelHelper.MemberRecord[] Beams;

            internal bool MatchesBeamId(SectionInfo f)
            {
                return f.Serial == this.Beams[0].SectionIndex;
            }
        }

        /// <summary>
        /// Gathers parameter entries from several members into one list, and holds a list of
        /// families that IsDropped checks against.
        /// </summary>
        private sealed class GirderContext
        {

            public List<FoundationBuilder.ParamEntry> insParamList;

            /// <summary>
            /// Must be non-null before IsDropped runs. A family listed more than once is simply
            /// found.
            /// </summary>
            public List<EnumFamily> dropList;

            internal void AddParams(RevitModelHelper.MemberRecord f)
            {
                this.insParamList.AddRange(f.Parameters);
            }

            /// <summary>
            /// List.Contains is a linear search, which is fine for short drop lists.
            /// </summary>
            internal bool IsDropped(EnumFamily f)
            {
                return this.dropList.Contains(f);
            }
        }

        private sealed class BeamGroup
        {

            public RevitModelHelper.MemberRecord[] beam;

            /// <summary>
            /// Compares the section's Serial with element 0's SectionIndex, so beam must be
            /// non-empty when the test runs.
            /// </summary>
            internal bool MatchesBeamIdB(SectionInfo f)
            {
                return f.Serial == this.beam[0].SectionIndex;
            }
        }

        private sealed class BeamContext
        {

            public List<FoundationBuilder.ParamEntry> insParamList;

            /// <summary>
            /// Appends to the list object the caller assigned. Since the list is shared rather than
            /// copied, the entries added here appear in the caller's own list.
            /// </summary>
            internal void AddParams(RevitModelHelper.MemberRecord f)
            {
                this.insParamList.AddRange(f.Parameters);
            }
        }

        private sealed class BowComparer
        {

            public SectionInfo Reference;

            /// <summary>
            /// Matches one member to the reference section by serial number.
            /// </summary>
            internal bool MatchesBow(RevitModelHelper.MemberRecord f)
            {
                // Equal indexes match even when other fields of the member and section differ.
                return f.SectionIndex == this.Reference.Serial;
            }

            /// <summary>
            /// Runs the same test as MatchesBow.
            /// </summary>
            internal bool MatchesBowB(RevitModelHelper.MemberRecord f)
            {
                return f.SectionIndex == this.Reference.Serial;
            }
        }
    }
}
