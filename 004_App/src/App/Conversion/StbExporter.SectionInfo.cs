/*
 * Registers steel roll sections in the STB model held by StbData and returns each section's name
 * so callers can refer to it. Static helpers read typed values from parameter-entry lists, create
 * GUIDs and push them to Revit elements, pick unused names by appending suffixes, and sort member
 * and family enums into groups. SectionInfo and its FamilyKey identify one exported section, and
 * each instance takes a serial from the static ElementCounter, which every instance shares. The
 * other nested classes hold grid-point, rebar, axis-line, column and bar-layout data for the rest
 * of the exporter.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace App.Conversion
{
    internal partial class StbExporter
    {
        /// <summary>
        /// Set once from StringTable when the class is first used. It is static and writable, so
        /// every exporter instance in the process sees the same value.
        /// </summary>
        internal static string DefaultPrefix = StringTable.ReadTextAt4606Length12();
        /// <summary>
        /// Next serial for a SectionInfo. Each SectionInfo constructor reads this value and then
        /// increments it, so serials start at 1 and keep rising across all instances, because the
        /// field is static.
        /// </summary>
        internal static int ElementCounter = 1;

        /// <summary>
        /// Static counter that starts at 1 and is shared by every instance of the exporter.
        /// </summary>
        static int nextMemberId = 1;

        /// <summary>
        /// Adds an angle-type roll section to StbSecRoll_L unless an existing entry already
        /// matches, and returns the composed name either way. The name is SectionName followed by
        /// Width, Depth, Flange, Web, Length and Spare, joined with StringTable separators. The
        /// values map as Width→A, Depth→B, Flange→t1, Web→t2, Length→r1 and Spare→r2.
        /// </summary>
        private string AddRollAngle(SectionDims dims)
        {
             var matcher = new AngleRollState();
            // The matcher keeps the dims, and the name and every entry field below are read back
            // through matcher.paramS.
            matcher.paramS = dims;
            // These three checks create the sections container, the steel container and the list
            // on first use. This lets the first call work on a model that has no sections yet, and
            // later calls reuse the same list.
            if (StbData.StbModel.StbSections == null)
            { StbData.StbModel.StbSections = new STBclass14.StbModelClass.StbSectionsClass(); }
            if (StbData.StbModel.StbSections.StbSecSteel == null)
            { StbData.StbModel.StbSections.StbSecSteel = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class(); }
            if (StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_L == null)
            { StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_L = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_L_Class>(); }
            matcher.name = $"{matcher.paramS.SectionName}{StringTable.Fragment4704Len2()}{matcher.paramS.WidthValue}{StringTable.ReadTextAt178Length2()}{matcher.paramS.DepthValue}{StringTable.ReadTextAt178Length2()}{matcher.paramS.FlangeValue}{StringTable.ReadTextAt178Length2()}{matcher.paramS.WebValue}{StringTable.ReadTextAt178Length2()}{matcher.paramS.LengthValue}{StringTable.ReadTextAt178Length2()}{matcher.paramS.SpareValue}";
            // An entry is appended only when the matcher's predicate accepts no existing entry, so
            // a repeat call adds nothing but still returns the same name to its caller.
            if (!StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_L.Any(matcher.MatchesRollLName))
            {
                STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_L_Class entry = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_L_Class()
                {
                    type = matcher.paramS.SectionName,
                    name = matcher.name,
                    A = matcher.paramS.WidthValue,
                    B = matcher.paramS.DepthValue,
                    t1 = matcher.paramS.FlangeValue,
                    t2 = matcher.paramS.WebValue,
                    r1 = matcher.paramS.LengthValue,
                    r2 = matcher.paramS.SpareValue,
                };
                StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_L.Add(entry);
            }
            return matcher.name;
        }

        /// <summary>
        /// Adds a lip-channel roll section to StbSecRoll_LipC and returns its name. The name is a
        /// fixed StringTable prefix, then SectionName and the four dimensions. The values map as
        /// Width→H, Depth→A, Flange→C and Web→t, and Length and Spare are not used here.
        /// </summary>
        private string AddRollLipChannel(SectionDims dims)
        {
            var matcher = new LipChannelRollState();
            if (StbData.StbModel.StbSections == null)
            { StbData.StbModel.StbSections = new STBclass14.StbModelClass.StbSectionsClass(); }
            if (StbData.StbModel.StbSections.StbSecSteel == null)
            { StbData.StbModel.StbSections.StbSecSteel = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class(); }
            if (StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC == null)
            { StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_LipC_Class>(); }
            // Because the name holds only four dimensions, two dims that differ only in Length or
            // Spare produce the same name here.
            matcher.name = $"{StringTable.ReadTextAt4794Length6()}{dims.SectionName}{StringTable.Fragment4704Len2()}{dims.WidthValue}{StringTable.ReadTextAt178Length2()}{dims.DepthValue}{StringTable.ReadTextAt178Length2()}{dims.FlangeValue}{StringTable.ReadTextAt178Length2()}{dims.WebValue}";

            if (!StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC.Any(matcher.MatchesLippedCName))
            {
                STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_LipC_Class entry = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_LipC_Class()
                {
                    type = dims.SectionName,
                    name = matcher.name,
                    H = dims.WidthValue,
                    A = dims.DepthValue,
                    C = dims.FlangeValue,
                    t = dims.WebValue,
                };
                // side is set to true only when SectionName equals this StringTable value. Any
                // other SectionName leaves side at the value the new entry starts with.
                if (dims.SectionName == StringTable.ReadTextAt4814Length4()) { entry.side = true; }
                StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC.Add(entry);
            }
            return matcher.name;
        }

        /// <summary>
        /// Adds a round-bar roll section to StbSecRoll_Bar and returns its name. Only Width is
        /// used, as both the name suffix and R, so all dims with the same Width map to one bar
        /// name.
        /// </summary>
        private string AddRollBar(SectionDims dims)
        {
            var matcher = new BarRollState();
            if (StbData.StbModel.StbSections == null)
            { StbData.StbModel.StbSections = new STBclass14.StbModelClass.StbSectionsClass(); }
            if (StbData.StbModel.StbSections.StbSecSteel == null)
            { StbData.StbModel.StbSections.StbSecSteel = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class(); }
            if (StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar == null)
            { StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_Bar_Class>(); }
            matcher.name = $"{StringTable.ReadTextAt4742Length4()}{dims.WidthValue}";

            if (!StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar.Any(matcher.MatchesRollBarName))
            {
                STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_Bar_Class entry = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_Bar_Class()
                {
                    name = matcher.name,
                    R = dims.WidthValue,
                };
                StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar.Add(entry);
            }
            return matcher.name;
        }

        /// <summary>
        /// Adds a flat-bar roll section to StbSecRoll_FB and returns its name. The name is a
        /// prefix, Width, a separator and Depth. Width is stored as B and Depth as t.
        /// </summary>
        private string AddRollFlatBar(SectionDims dims)
        {
            var matcher = new FlatBarMatcher();
            if (StbData.StbModel.StbSections == null)
            { StbData.StbModel.StbSections = new STBclass14.StbModelClass.StbSectionsClass(); }
            if (StbData.StbModel.StbSections.StbSecSteel == null)
            { StbData.StbModel.StbSections.StbSecSteel = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class(); }
            if (StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_FB == null)
            { StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_FB = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_FB_Class>(); }
            matcher.name = $"{StringTable.ReadTextAt4700Length6()}{dims.WidthValue}{StringTable.ReadTextAt178Length2()}{dims.DepthValue}";

            if (!StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_FB.Any(matcher.MatchesFlatBarName))
            {
                STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_FB_Class entry = new STBclass14.StbModelClass.StbSectionsClass.StbSecSteel_Class.StbSecRoll_FB_Class()
                {
                    name = matcher.name,
                    B = dims.WidthValue,
                    t = dims.DepthValue,
                };
                StbData.StbModel.StbSections.StbSecSteel.StbSecRoll_FB.Add(entry);
            }
            return matcher.name;
        }
        /// <summary>
        /// List.Find returns the first entry that the finder's predicate accepts for this name.
        /// When no entry is found, the caller's default is returned, which is 0.0 unless given.
        /// Otherwise the method returns the first value tuple's Item2, cast to double.
        /// </summary>
        internal static double GetDoubleParam(List<FoundationBuilder.ParamEntry> paramList, string name, double defaultValue = 0.0)

        {
            var finder = new DoubleParamFinder();
            finder.paramName = name;
            // The finder keeps paramName so its predicate method can be passed to Find as a
            // delegate.
            FoundationBuilder.ParamEntry i = paramList.Find(finder.MatchesOriginalNameA);
            if (i == null)
            {
                return defaultValue;
            }
            // Only Entries[0] is read, and any later tuples in Entries are ignored. The default
            // applies only when Find returns null, not when a found entry holds an unexpected
            // value.
            return (double)i.Entries[0].Item2;
        }
        /// <summary>
        /// Works the same way as GetDoubleParam, but casts the first entry's Item2 to int and falls
        /// back to 0 when no entry is found.
        /// </summary>
        internal static int GetIntParam(List<FoundationBuilder.ParamEntry> paramList, string name, int defaultValue = 0)

        {
            var finder = new IntParamFinder();
            finder.paramName = name;
            FoundationBuilder.ParamEntry i = paramList.Find(finder.MatchesOriginalNameB);
            if (i == null)
            {
                return defaultValue;
            }
            return (int)i.Entries[0].Item2;
        }
        /// <summary>
        /// Works the same way as GetDoubleParam, but casts to string and falls back to an empty
        /// string when no entry is found.
        /// </summary>
        internal static string GetStringParam(List<FoundationBuilder.ParamEntry> paramList, string name, string defaultValue = "")

        {
            var finder = new ParamOriginalNameMatcherC();
            finder.paramName = name;
            FoundationBuilder.ParamEntry i = paramList.Find(finder.MatchesOriginalNameC);
            if (i == null)
            {
                return defaultValue;
            }
            return (string)i.Entries[0].Item2;
        }
        /// <summary>
        /// Works the same way as the other getters, but the fallback is true, so a parameter
        /// missing from the list reads as set.
        /// </summary>
        internal static bool GetBoolParam(List<FoundationBuilder.ParamEntry> paramList, string name, bool defaultValue = true)

        {
            var finder = new BoolParamFinder();
            finder.paramName = name;
            FoundationBuilder.ParamEntry i = paramList.Find(finder.MatchesOriginalNameD);
            if (i == null)
            {
                return defaultValue;
            }
            return (bool)i.Entries[0].Item2;
        }

        /// <summary>
        /// 文字列のGUIDを生成する
        /// </summary>
        /// <returns></returns>
        private static string NewGuidString(string format = "N")
        {
            // The default "N" format gives 32 hex digits with no hyphens or braces.
            return Guid.NewGuid().ToString(format);
        }

        /// <summary>
        /// GUIDが生成される
        /// </summary>
        /// <param name="guid"></param>
        /// <param name="elements"></param>
        private static void AssignSharedGuid(ref string guid, List<Autodesk.Revit.DB.Element> elements)
        {
            // Acts only when the caller's guid is empty. It then creates one GUID, stores it
            // through the ref parameter, and writes it to the looked-up parameter on every
            // element. A later call with the same variable finds it filled and changes nothing, so
            // the elements keep the GUID they already have.
            if (guid == "")
            {
                guid = NewGuidString(StringTable.з());
                foreach (var e in elements)
                {
                    // LookupParameter returns the first parameter with this name on the element,
                    // or null if the element has none.
                    Autodesk.Revit.DB.Parameter p = e.LookupParameter(StringTable.Θ());
                    RevitModelHelper.SetParameterValue(p, guid, true, false, false);
                }
            }
        }

        /// <summary>
        /// 重複名を排除
        /// </summary>
        /// <param name="baseName"></param>
        /// <param name="usedNames"></param>
        /// <returns></returns>
        internal static string NextUniqueName(string baseName, List<string> usedNames)

        {
            // Candidates are tried in a fixed order: baseName plus one suffix, then every pair of
            // suffixes, then every triple, and the first one not in usedNames is returned.
            // baseName alone is never returned. With 26 suffixes s0 to s25, if baseName+s0 through
            // baseName+s25 are all taken, the next name tried is baseName+s0+s0. The result is not
            // added to usedNames, so the caller must add it before the next call.
            string candidate = "";
            for (int j = 0; j < NameSuffixes.Length; j++)
            {
                candidate = $"{baseName}{NameSuffixes[j]}";
                if (usedNames.Contains(candidate) == false)
                {
                    return candidate;
                }
            }
            // The second-level search walks the suffixes in row order: s0s0, s0s1 and so on up to
            // s25s25, which is 676 names.
            for (int j = 0; j < NameSuffixes.Length; j++)
            {
                for (int l = 0; l < NameSuffixes.Length; l++)
                {
                    candidate = $"{baseName}{NameSuffixes[j]}{NameSuffixes[l]}";
                    if (usedNames.Contains(candidate) == false)
                    {
                        return candidate;
                    }
                }
            }
            // The third level adds 17,576 more names. Each check is a linear Contains on the list,
            // so a nearly full list makes this search slow.
            for (int j = 0; j < NameSuffixes.Length; j++)
            {
                for (int l = 0; l < NameSuffixes.Length; l++)
                {
                    for (int m = 0; m < NameSuffixes.Length; m++)
                    {
                        candidate = $"{baseName}{NameSuffixes[j]}{NameSuffixes[l]}{NameSuffixes[m]}";
                        if (usedNames.Contains(candidate) == false)
                        {
                            return candidate;
                        }
                    }
                }
            }
            // This point is reached only when all 18,278 candidates are taken. The method then
            // logs and returns the last triple it tried, s25s25s25, even though that name is
            // already in usedNames.
            CommonHelpers.LogException(null, StringTable.ReadTextAt21466Length14());
            return candidate;
        }

        /// <summary>
        /// The ordered suffix pool used by NextUniqueName. Its length sets the number of names at
        /// each level, and its order decides which name is picked first. One entry is the same
        /// StringTable value that separates dimensions in the section names above.
        /// </summary>
        private static readonly string[] NameSuffixes = {
            StringTable.ReadTextAt188Length2(),
            StringTable.ReadTextAt186Length2(),
            StringTable.ReadTextAt212Length2(),
            StringTable.ReadTextAt1872Length2(),
            StringTable.ReadTextAt184Length2(),
            StringTable.ReadTextAt1260Length2(),
            StringTable.ReadTextAt944Length2(),
            StringTable.ReadTextAt208Length2(),
            StringTable.ReadTextAt244Length2(),
            StringTable.ReadTextAt1958Length2(),
            StringTable.ReadTextAt214Length2(),
            StringTable.ReadTextAt452Length2(),
            StringTable.ReadTextAt456Length2(),
            StringTable.ReadTextAt246Length2(),
            StringTable.ReadTextAt168Length2(),
            StringTable.ReadTextAt172Length2(),
            StringTable.ReadTextAt20986Length2(),
            StringTable.ReadTextAt166Length2(),
            StringTable.ReadTextAt454Length2(),
            StringTable.ReadTextAt672Length2(),
            StringTable.ReadTextAt170Length2(),
            StringTable.ReadTextAt810Length2(),
            StringTable.ReadTextAt1054Length2(),
            StringTable.ReadTextAt178Length2(),
            StringTable.ReadTextAt1962Length2(),
            StringTable.ReadTextAt964Length2()
            };

        /// <summary>
        /// Returns true only for the four family values listed, and false for every other family.
        /// </summary>
        internal static bool IsColumnFamily(DalraVik.EnumFamily family)
        {
            switch (family)
            {
                case DalraVik.EnumFamily.RC角柱:
                case DalraVik.EnumFamily.SRC角柱H形鋼:
                case DalraVik.EnumFamily.SRC角柱H形鋼_クロス:
                case DalraVik.EnumFamily.SRC角柱T型:
                    return true;
                default:
                    return false;
            }
        }
        internal static bool IsFoundationBeam(DalraVik.EnumBuzai enumKind)
        {
            // True for exactly four member kinds. 基礎小梁 and 片持基礎小梁 also count as small beams in
            // IsSmallBeam.
            return (enumKind == DalraVik.EnumBuzai.基礎大梁 || enumKind == DalraVik.EnumBuzai.片持基礎大梁 || enumKind == DalraVik.EnumBuzai.基礎小梁 || enumKind == DalraVik.EnumBuzai.片持基礎小梁);

        }
        /// <summary>
        /// True only for the four listed kinds, which cover both the plain and the foundation
        /// members of each beam type.
        /// </summary>
        internal static bool IsCantileverBeam(DalraVik.EnumBuzai enumKind)
        {
            switch (enumKind)
            {
                case DalraVik.EnumBuzai.片持大梁:
                case DalraVik.EnumBuzai.片持基礎大梁:
                case DalraVik.EnumBuzai.片持小梁:
                case DalraVik.EnumBuzai.片持基礎小梁:
                    return true;
                default:
                    return false;
            }
        }
        internal static bool IsSmallBeam(DalraVik.EnumBuzai enumKind)
        {
            // Foundation and cantilever small-beam kinds count here as well, so they also get the
            // small-beam label in GetBuzaiLabel.
            return (enumKind == DalraVik.EnumBuzai.小梁 || enumKind == DalraVik.EnumBuzai.基礎小梁 || enumKind == DalraVik.EnumBuzai.片持基礎小梁 || enumKind == DalraVik.EnumBuzai.片持小梁);
        }
        internal static string GetBuzaiLabel(DalraVik.EnumBuzai enumKind)
        {
            // Any kind that IsSmallBeam accepts gets the first label. Every other kind, including
            // columns and other non-beam kinds, gets the second label.
            return IsSmallBeam(enumKind) ? StringTable.ReadTextAt4362Length8() : StringTable.ReadTextAt4540Length12();
        }

        internal static (double x, double y, double z, double w) GetDefaultDimensions(List<FoundationBuilder.ParamEntry> paramDatas)
        {
            // Reads four values from the parameter list, and each one falls back to 40.0 when its
            // parameter is missing.
            return (StbExporter.GetDoubleParam(paramDatas, StringTable.Ξ(), 40.0),
                StbExporter.GetDoubleParam(paramDatas, StringTable.Ο(), 40.0),
                 StbExporter.GetDoubleParam(paramDatas, StringTable.Μ(), 40.0),
                 StbExporter.GetDoubleParam(paramDatas, StringTable.Π(), 40.0));
        }
        /// <summary>
        /// Describes one exported section by its key, its family list, its type name and its member
        /// kind, together with the parameters and Revit elements behind it.
        /// </summary>
        internal class SectionInfo
        {

            internal int Serial;

            /// <summary>
            /// The order of this array matters. MatchesKey compares it position by position, and
            /// the constructor, BuzaiEnum and DebugText use Families[0].
            /// </summary>
            internal DalraVik.EnumFamily[] Families;
            internal string TypeName
            {
                get;
                private set;
            }

            internal DalraVik.EnumMappingBuzai enumMappingBuzai
            {
                get;
                private set;
            }
            internal DalraVik.EnumBuzai EnumBuzai
            {
                get; private set;
            }
            internal List<FoundationBuilder.ParamEntry> SecParamList
            {
                get;
                private set;
            }
            internal List<Autodesk.Revit.DB.Element> SecElements
            {
                get;
                private set;
            }

            internal FamilyKey Key;

            /// <summary>
            /// A two-part identity for a section. Both parts are public fields that can be changed
            /// after construction.
            /// </summary>
            internal class FamilyKey
            {
                internal string PrimaryKey;
                internal string SecondaryKey;

                /// <summary>
                /// Set once to the primary key at construction and never changed afterwards, so it
                /// keeps the starting value even if PrimaryKey is later reassigned.
                /// </summary>
                internal string Fgo_Origin
                {
                    get;
                    private set;
                }
                /// <summary>
                /// Compares only PrimaryKey and SecondaryKey, using ordinal string equality, and
                /// ignores Fgo_Origin. A null other throws a NullReferenceException.
                /// </summary>
                internal bool SameKeyAs(FamilyKey other)
                {
                    if (other.PrimaryKey != PrimaryKey)
                    {
                        return false;
                    }
                    if (other.SecondaryKey != SecondaryKey)
                    {
                        return false;
                    }
                    return true;
                }
                internal FamilyKey(string primaryKey, string secondaryKey)
                {
                    Fgo_Origin = primaryKey;
                    PrimaryKey = primaryKey;
                    SecondaryKey = secondaryKey;
                }
            }

            /// <summary>
            /// Families must hold at least one element because Families[0] is read below. An empty
            /// array throws IndexOutOfRangeException and a null array throws
            /// NullReferenceException. The serial is the counter's value before the increment, so
            /// the first SectionInfo gets 1 and the next gets 2.
            /// </summary>
            internal SectionInfo(FamilyKey key, DalraVik.EnumFamily[] families, string typeName, DalraVik.EnumBuzai buzai, bool isBeam = false, List<FoundationBuilder.ParamEntry> paramList = null, List<Autodesk.Revit.DB.Element> elements = null)
            {
                Serial = ElementCounter;

                ElementCounter++;
                Key = key;
                Families = families;
                TypeName = typeName;
                // The mapped member kind depends only on the first family and on isBeam, so the
                // families after the first do not affect BuzaiEnum.
                enumMappingBuzai = DalraVik.ExtEnum.GetMappingBuzai(Families[0], isBeam);
                // A null paramList becomes a new empty list, so SecParamList is never null.
                // SecElements has no such fallback and stays null when no elements are passed.
                SecParamList 	= paramList == null ? new List<FoundationBuilder.ParamEntry>() : paramList;
                EnumBuzai 		= buzai;
                SecElements		= elements;
            }

            /// <summary>
            /// Checks the primary key, then the secondary key, the family count, each family in
            /// order, and finally the type name, and returns false at the first difference.
            /// Families [A, B] and [B, A] therefore do not match.
            /// </summary>
            internal bool MatchesKey(DalraVik.EnumFamily[] families, FamilyKey key, string typeName)
            {
                if (Key.PrimaryKey != key.PrimaryKey)
                {
                    return false;
                }
                if (Key.SecondaryKey != key.SecondaryKey)
                {
                    return false;
                }

                if (Families.Count() != families.Count())
                {
                    return false;
                }

                for (int j = 0; j < Families.Count(); j++)
                {
                    if (Families[j] != families[j]) { return false; }
                }

                if (TypeName != typeName)
                {
                    return false;
                }
                return true;
            }
            /// <summary>
            /// Groups the mapped kind into coarse categories. The RC, S and SRC versions of column,
            /// beam and small beam each collapse to one value. Brace, pile, wall and floor pass
            /// through, and any other mapping becomes Otherwise.
            /// </summary>
            internal DalraVik.EnumBuzaiSB BuzaiEnum
            {
                get
                {
                    switch (enumMappingBuzai)
                    {
                        case DalraVik.EnumMappingBuzai.RC柱:
                        case DalraVik.EnumMappingBuzai.S柱:
                        case DalraVik.EnumMappingBuzai.SRC柱:
                            return DalraVik.EnumBuzaiSB.柱;
                        case DalraVik.EnumMappingBuzai.RC梁:
                        case DalraVik.EnumMappingBuzai.S梁:
                        case DalraVik.EnumMappingBuzai.SRC梁:
                            return DalraVik.EnumBuzaiSB.大梁;
                        case DalraVik.EnumMappingBuzai.RC小梁:
                        case DalraVik.EnumMappingBuzai.S小梁:
                        case DalraVik.EnumMappingBuzai.SRC小梁:
                            return DalraVik.EnumBuzaiSB.小梁;
                        case DalraVik.EnumMappingBuzai.ブレース:
                            return DalraVik.EnumBuzaiSB.ブレース;
                        case DalraVik.EnumMappingBuzai.基礎杭:
                            return DalraVik.EnumBuzaiSB.基礎杭;
                        case DalraVik.EnumMappingBuzai.壁:
                            return DalraVik.EnumBuzaiSB.壁;
                        case DalraVik.EnumMappingBuzai.床:
                            return DalraVik.EnumBuzaiSB.床;
                        default:
                            return DalraVik.EnumBuzaiSB.Otherwise;
                    }
                }
            }

            internal string DebugText
            {
                get
                {
                    // Joins serial, family count, the first family's text, type name, secondary
                    // key, origin key and primary key with one StringTable separator. It needs a
                    // non-empty Families array.
                    return $"{Serial}{StringTable.Ю()}{Families.Length}{StringTable.Ю()}{DalraVik.ExtEnum.ToText(Families[0])}{StringTable.Ю()}{TypeName}{StringTable.Ю()}{Key.SecondaryKey}{StringTable.Ю()}{Key.Fgo_Origin}{StringTable.Ю()}{Key.PrimaryKey}";
                }
            }
            /// <summary>
            /// One family takes its kind from ExtEnum.GetKind. Two families are SRC. Any other count,
            /// including zero, is RC.
            /// </summary>
            internal DalraVik.EnumKind EnumKind
            {
                get
                {
                    switch (Families.Count())
                    {
                        case 1:
                            return DalraVik.ExtEnum.GetKind(Families[0]);
                        case 2:
                            return DalraVik.EnumKind.SRC;
                        default:
                            return DalraVik.EnumKind.RC;

                    }
                }
            }
        }
        /// <summary>
        /// X2, Y2 and Z2 read through Position each time they are accessed, so assigning a new XYZ
        /// to Position changes all three. Position starts as the zero vector.
        /// </summary>
        private class GridPoint
        {
            internal double X2
            {
                get
                {
                    return Position.X;
                }
            }
            internal double Y2
            {
                get
                {
                    return Position.Y;
                }
            }
            internal double Z2
            {
                get
                {
                    return Position.Z;
                }
            }
            /// <summary>
            /// Starts as an empty list, so callers can add indices without a null check.
            /// </summary>
            internal List<int> Indices = new List<int>();
            internal bool Flag;
            internal Autodesk.Revit.DB.XYZ Position = new Autodesk.Revit.DB.XYZ();
            internal double Weight;
        }

        /// <summary>
        /// The constructor gives each of the seven stirrup and main-bar lists its own empty
        /// instance, so entries can be added at once without null checks. The fields it does not
        /// set, such as IsClosed, Level and MainCount, keep their default values of false and 0.
        /// </summary>
        private class RebarLayout
        {
            internal int Ordinal;
            internal bool IsClosed;
            internal int Level;
            internal double OffsetA;
            internal double OffsetB;
            internal double OffsetC;
            internal List<IndexPair> StirrupsTop;
            internal List<IndexPair> StirrupsBottom;
            internal List<IndexPair> StirrupsLeft;
            internal List<IndexPair> StirrupsRight;
            internal List<IndexPair> MainTop;
            internal List<IndexPair> MainBottom;
            internal List<IndexPair> MainSides;
            internal int MainCount;
            internal int TopCount;
            internal int BottomCount;
            internal int SideCount;
            internal int HoopCount;

            internal RebarLayout()
            {
                Ordinal = 0;
                OffsetA = 0;
                OffsetB = 0;
                OffsetC = 0;
                StirrupsTop = new List<IndexPair>();
                StirrupsBottom = new List<IndexPair>();
                StirrupsLeft = new List<IndexPair>();
                StirrupsRight = new List<IndexPair>();
                MainTop = new List<IndexPair>();
                MainBottom = new List<IndexPair>();
                MainSides = new List<IndexPair>();
                TopCount = 0;
                BottomCount = 0;
                SideCount = 0;
                HoopCount = 0;
            }
            /// <summary>
            /// A plain pair of integers with no equality override, so two pairs with equal values
            /// are still different objects to List.Contains.
            /// </summary>
            internal class IndexPair
            {
                internal int First;
                internal int Second;
                internal IndexPair(int first, int second)
                {
                    First = first;
                    Second = second;
                }
            }
        }
        /// <summary>
        /// Label starts as an empty string, but Sequence starts as null and must be assigned before
        /// use.
        /// </summary>
        private class AxisLine
        {
            internal string Label = "";
            internal int Index;
            internal bool IsDouble;
            internal int Rank;
            internal double Span;
            internal List<int> Sequence;
            internal double Height;
        }

        internal class ColumnParams
        {
            internal string Family;
            internal string Grade;
            internal string SteelGrade;
            internal string Shape;
            internal int Depth;
            internal int Width;
            internal int WebThickness;
            internal int FlangeThickness;
            internal int Radius;
            internal int Length;
            internal int Pitch;
            internal int Count;
            internal string Material;
            internal string Finish;
            internal int Rows;
            internal int Columns;
            internal double Cover;

            internal ColumnParams(bool f, List<FoundationBuilder.ParamEntry> g)
            {
            }

            /// <summary>
            /// Field-by-field equality over all seventeen fields. Strings compare by value and
            /// Cover compares as an exact double, so values that differ only by rounding do not
            /// match.
            /// </summary>
            internal bool MatchesRecord(ColumnParams other)
            {
                return this.Family == other.Family
                && this.Grade == other.Grade
                && this.SteelGrade == other.SteelGrade
                && this.Shape == other.Shape
                && this.Depth == other.Depth
                && this.Width == other.Width
                && this.WebThickness == other.WebThickness
                && this.FlangeThickness == other.FlangeThickness
                && this.Radius == other.Radius
                && this.Length == other.Length
                && this.Pitch == other.Pitch
                && this.Count == other.Count
                && this.Material == other.Material
                && this.Finish == other.Finish
                && this.Rows == other.Rows
                && this.Columns == other.Columns
                && this.Cover == other.Cover;
            }

            /// <summary>
            /// Calculated again through CalcRebarLength from the current field values on every
            /// read, so it follows any change to the fields.
            /// </summary>
            internal int MainNum
            {
                get
                {
                    return StbExporter.CalcRebarLength(Depth, Width, WebThickness, Count, Radius, Length, Pitch, Count);
                }
            }
        }
        internal partial class BarLayout
        {
            /// <summary>
            /// Each pair holds two related values read with the same prefix and two different key
            /// suffixes.
            /// </summary>
            internal System.ValueTuple<string, string> MainBarNames;
            internal System.ValueTuple<string, string> ShearBarNames;
            internal System.ValueTuple<int, int> BarSizes;
            internal System.ValueTuple<int, int> SpacingPair;
            internal System.ValueTuple<int, int> LengthPair;
            internal System.ValueTuple<int, int> OffsetPair;
            internal System.ValueTuple<int, int> ExtraPair;
            internal System.ValueTuple<int, int> CountPair;
            internal string Label;
            internal string ShearBarName;
            internal int Layers;
            internal double Pitch;

            /// <summary>
            /// Builds one bar layout from parameters named with a prefix chosen by index. Index 0
            /// and index 1 each get their own prefix, and any other index, negative ones included,
            /// gets the third prefix. A parameter missing from the list gives 0 or an empty string.
            /// After that, the constructor looks up dominant bar names in
            /// RebarCollector.RebarGroups using the floor name and member kind.
            /// </summary>
            internal BarLayout(List<FoundationBuilder.ParamEntry> paramList, int index, string floorName, DalraVik.EnumBuzai buzai)
            {
                var filter = new RebarFilter();
                filter.fName = floorName;
                filter.enumBuzai = buzai;
                // The filter reads Owner.MainBarNames at match time. MainBarNames is assigned
                // before the first Find, so the predicate sees the values just read from the
                // parameters.
                filter.Owner = this;
                string prefix = null;
                switch (index)
                {
                    case 0:
                        prefix = StringTable.Л();
                        break;
                    case 1:
                        prefix = StringTable.К();
                        break;
                    default:
                        prefix = StringTable.Й();
                        break;
                }

                //主筋の鉄筋種類
                this.MainBarNames = (ReadParamText(paramList, prefix + StringTable.М(), ""), ReadParamText(paramList, prefix + StringTable.Н(), ""));
                this.BarSizes = (GetIntParam(paramList, prefix + StringTable.О(), 0), GetIntParam(paramList, prefix + StringTable.П(), 0));
                this.SpacingPair = (GetIntParam(paramList, prefix + StringTable.Р(), 0), GetIntParam(paramList, prefix + StringTable.С(), 0));
                this.LengthPair = (GetIntParam(paramList, prefix + StringTable.Т(), 0), GetIntParam(paramList, prefix + StringTable.У(), 0));
                this.OffsetPair = (GetIntParam(paramList, prefix + StringTable.Ф(), 0), GetIntParam(paramList, prefix + StringTable.Ч(), 0));
                this.ExtraPair = (GetIntParam(paramList, prefix + StringTable.Ц(), 0), GetIntParam(paramList, prefix + StringTable.Fragment3032Len18(), 0));
                this.CountPair = (GetIntParam(paramList, prefix + StringTable.Ш(), 0), GetIntParam(paramList, prefix + StringTable.Щ(), 0));
                //帯筋の鉄筋種類
                this.Label = ReadParamText(paramList, prefix + StringTable.Ъ(), prefix + StringTable.Ы());
                //帯筋の本数
                this.Layers = GetIntParam(paramList, prefix + StringTable.Ь(), 0);
                this.Pitch = GetDoubleParam(paramList, prefix + StringTable.Э(), 0.0);
                // One filter instance serves all three searches, so EnumRebarBui must be set to
                // the main-bar value before the first two Finds and changed only after them.
                filter.EnumRebarBui = DalraVik.EnumRebarBui.主筋;
                // Find returns the first matching group, or null. ?. and ?? turn a missing group
                // into an empty string, so these names are never null.
                this.ShearBarNames = (RebarCollector.RebarGroups.Find(filter.MatchesRebar)?.Dominant ?? "", RebarCollector.RebarGroups.Find(filter.MatchesPrimary)?.Dominant ?? "");
                // EnumRebarBui is switched to the shear-reinforcement value before the last
                // search, which is the only one that fills ShearBarName.
                filter.EnumRebarBui = DalraVik.EnumRebarBui.せん断補強筋;
                this.ShearBarName = RebarCollector.RebarGroups.Find(filter.MatchesSecondary)?.Dominant ?? "";
            }

            internal sealed partial class RebarFilter
            {
                /// <summary>
                /// Must be set before any Match method runs, because MatchesRebar reads the owner's
                /// main bar names.
                /// </summary>
                public BarLayout Owner;
                public string fName;
                public DalraVik.EnumBuzai enumBuzai;
                public DalraVik.EnumRebarBui EnumRebarBui;

                /// <summary>
                /// Passes the owner's first main bar name, the current rebar part, the floor name
                /// and the member kind to the group key's own match test.
                /// </summary>
                internal bool MatchesRebar(RebarCollector.RebarGroup f)
                {
                    return f.Key.MatchesRebar(Owner.MainBarNames.Item1, EnumRebarBui, fName, enumBuzai);
                }
            }
        }
    }
}
