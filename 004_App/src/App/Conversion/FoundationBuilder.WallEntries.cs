/*
 * Turns a list of wall structures into rebar records, one record per allowed id of each wall's
 * trimmed code, and appends them to the shared Records collection. For each record a single wall
 * parameter set is built in a fixed order. First come the code and member kind, then reinforcement
 * entries, then a thickness entry and last a material entry. Which reinforcement entries are
 * written depends on whether the member is 壁, and for 壁 also on whether HTyp matches one lookup
 * string. Every entry is named through StringTable lookups and most are resolved through one
 * mapping entry fetched from MappingTable. Bar specifications and materials come from JobLoader
 * and JobData, keyed by id and a member code derived from the member kind.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using DiffCommon;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;

namespace App.Conversion
{

	internal partial class FoundationBuilder
    {
        #region 断面モデル作成

        /// <summary>
        /// Builds and stores one RebarRecord per wall and allowed id. An empty walls list adds
        /// nothing and still returns true; a null list makes the LINQ Select throw
        /// ArgumentNullException. Records are only appended, never cleared here, so calling it
        /// twice with the same walls adds duplicate records.
        /// </summary>
        private static bool CollectWallRecords( List<WWWSTAxStructure> walls, EnumBuzai buzai)
        {
            // The same mapping entry (壁 family, 壁 mapping kind) is used for every record, whatever
            // buzai is passed in, so 壁 and non-壁 records resolve their names through one table.
            MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(EnumFamily.壁, EnumMappingBuzai.壁)];
            // A fixed kind value handed to every AddPairedParameters call below, kept in one local
            // so all paired entries get the same kind.
            var kind = EnumKind.no;
            // Member code for the spec and material lookups: buzai 壁 gives 16, any other buzai
            // gives 17. So the same id can get different bar specs and a different material
            // depending on which list it came in.
            var memberCode = buzai == EnumBuzai.壁 ? 16 : 17;
        
            // Walls are visited in list order, so Records receives them in that order, and within
            // one wall in the order the ids are produced.
            foreach ((WWWSTAxStructure wall, int index) in walls.Select( (wall,index)=>(wall,index) ))
            {
                // The code is trimmed once and this trimmed value feeds the id lookup, the label,
                // the record and the code parameter. A null Fugo would throw
                // NullReferenceException here.
                var fugo = wall.Fugo.Trim();

                // One code can yield several ids. Each id that passes the check below gets its own
                // record, so a wall whose code gives two allowed ids produces two records with the
                // same code but different ids and labels.
                foreach (int id in GetFugoMinIds(fugo))
                {
                    // Ids rejected by IsCellAllowed are skipped silently, with no record and no
                    // entry.
                    if( IsCellAllowed(id, false))
                    {
                        // The label is built from the trimmed code and the id, so it differs
                        // between records that share a code.
                        var label = BuildLabel(fugo, id, false, EnumOCI.no);
                        // Fetched once per record and handed to every AddPairedParameters call for
                        // that record.
                        WallType wallType = RevitModelHelper.GetDefaultWallType();
                        // The record carries the code, label, member kind and id; its parameters
                        // go into the set below, which is attached at the end.
                        var record = new RebarRecord(fugo, label, buzai, id);
                        // Each record gets exactly one parameter set, created for the 壁 family
                        // whatever buzai is.
                        var paramSet = new RebarRecord.ParameterSet(EnumFamily.壁);
                        // paramType is a mutable local that tags each entry. It is reassigned
                        // three times below, so where an entry sits decides its tag.
                        var paramType = EnumParamType.no;
                            // The code entry is the only one written through the mapping with the
                            // first flag set. It shares this flag pattern only with the
                            // member-kind entry below.
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.FugoParamName(), fugo, paramType, EnumKind.no, true, false, false);
                            // The member kind is written as text via ExtEnumText and, unlike the
                            // code, without the mapping entry.
                            AddEntry(paramSet.Parameters, StringTable.BuzaiParamName(), ExtEnumText.ToText(buzai, true), paramType, EnumKind.no, true, false, false);
                            // Every entry from here to the thickness entry is tagged as
                            // reinforcement information.
                            paramType = EnumParamType.配筋情報;
                            // HTyp is written as given, untrimmed, for both 壁 and non-壁 records.
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.ReadTextAt17132Length18(), wall.HTyp, paramType, EnumKind.no, false, true, false);
                            // Splits the layout: 壁 records get one of two HTyp-dependent layouts
                            // plus opening entries, while other records get the numbered-group
                            // layout in the else branch.
                            if (buzai == EnumBuzai.壁)
                            {
                                // For 壁 this name gets an empty string. The non-壁 branch writes
                                // SYU under the same name, so the key exists in both layouts.
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText185(), "", paramType, EnumKind.no, false, true, false);
                            // Exact, case-sensitive string comparison on the untrimmed HTyp. A
                            // value that differs only by surrounding spaces falls into the else
                            // branch.
                            if ( wall.HTyp == StringTable.LookupText333()) 
                            {
                                // This name holds 1 here and in the non-壁 branch, and 0 in the
                                // other HTyp branch. Readers of the set can use it to tell which
                                // group of names was filled.
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText186(), 1, paramType, EnumKind.no, false, true, false);

                                // The wall has only four groups here (TOTEK, YOTEK, TITEK, YITEK),
                                // but the names 199–234 are the same ones the non-壁 branch fills
                                // from six numbered groups per side. Each group is therefore
                                // written three times. Every triple is KEI1 and KEI2 as paired
                                // parameters, then PIT as a mapped entry, so consecutive triples
                                // carry the same values.
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TOTEK.KEI1, paramType, StringTable.LookupText199(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TOTEK.KEI2, paramType, StringTable.LookupText200(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText201(), wall.TOTEK.PIT, paramType, EnumKind.no, false, true, false);
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TOTEK.KEI1, paramType, StringTable.LookupText202(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TOTEK.KEI2, paramType, StringTable.LookupText203(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText204(), wall.TOTEK.PIT, paramType, EnumKind.no, false, true, false);
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TOTEK.KEI1, paramType, StringTable.LookupText205(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TOTEK.KEI2, paramType, StringTable.LookupText206(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText207(), wall.TOTEK.PIT, paramType, EnumKind.no, false, true, false);
                                // Same three-triple pattern for YOTEK, filling names 208–216.
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YOTEK.KEI1, paramType, StringTable.LookupText208(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YOTEK.KEI2, paramType, StringTable.LookupText209(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText210(), wall.YOTEK.PIT, paramType, EnumKind.no, false, true, false);
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YOTEK.KEI1, paramType, StringTable.LookupText211(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YOTEK.KEI2, paramType, StringTable.LookupText212(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText213(), wall.YOTEK.PIT, paramType, EnumKind.no, false, true, false);
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YOTEK.KEI1, paramType, StringTable.LookupText214(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YOTEK.KEI2, paramType, StringTable.LookupText215(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText216(), wall.YOTEK.PIT, paramType, EnumKind.no, false, true, false);
                                // Same pattern for TITEK, filling names 217–225.
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TITEK.KEI1, paramType, StringTable.LookupText217(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TITEK.KEI2, paramType, StringTable.LookupText218(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText219(), wall.TITEK.PIT, paramType, EnumKind.no, false, true, false);
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TITEK.KEI1, paramType, StringTable.LookupText220(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TITEK.KEI2, paramType, StringTable.LookupText221(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText222(), wall.TITEK.PIT, paramType, EnumKind.no, false, true, false);
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TITEK.KEI1, paramType, StringTable.LookupText223(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TITEK.KEI2, paramType, StringTable.LookupText224(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText225(), wall.TITEK.PIT, paramType, EnumKind.no, false, true, false);
                                // Same pattern for YITEK, filling names 226–234, which completes
                                // the same name range the non-壁 branch uses.
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YITEK.KEI1, paramType, StringTable.LookupText226(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YITEK.KEI2, paramType, StringTable.LookupText227(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText228(), wall.YITEK.PIT, paramType, EnumKind.no, false, true, false);
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YITEK.KEI1, paramType, StringTable.LookupText229(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YITEK.KEI2, paramType, StringTable.LookupText230(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText231(), wall.YITEK.PIT, paramType, EnumKind.no, false, true, false);
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YITEK.KEI1, paramType, StringTable.LookupText232(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YITEK.KEI2, paramType, StringTable.LookupText233(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText234(), wall.YITEK.PIT, paramType, EnumKind.no, false, true, false);
                                // Spec entries 235–258 follow the same repetition. Each group's
                                // KEI1 and KEI2 are looked up three times with identical
                                // arguments, so each pair of spec values repeats across the three
                                // slots of that group.
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText235(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TOTEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText236(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TOTEK.KEI2), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText237(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TOTEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText238(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TOTEK.KEI2), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText239(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TOTEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText240(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TOTEK.KEI2), paramType, EnumKind.no, false, true, false);
                                // YOTEK specs for names 241–246, each KEI pair repeated three
                                // times.
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText241(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YOTEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText242(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YOTEK.KEI2), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText243(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YOTEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText244(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YOTEK.KEI2), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText245(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YOTEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText246(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YOTEK.KEI2), paramType, EnumKind.no, false, true, false);
                                // TITEK specs for names 247–252.
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText247(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TITEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText248(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TITEK.KEI2), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText249(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TITEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText250(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TITEK.KEI2), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText251(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TITEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText252(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TITEK.KEI2), paramType, EnumKind.no, false, true, false);
                                // YITEK specs for names 253–258.
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText253(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YITEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText254(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YITEK.KEI2), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText255(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YITEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText256(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YITEK.KEI2), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText257(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YITEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText258(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YITEK.KEI2), paramType, EnumKind.no, false, true, false);
                            }
                            else
                            {
                                // The flag is 0 here, marking the layout that uses names 183–192
                                // and 259–262 instead of 199–258.
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText186(), 0, paramType, EnumKind.no, false, true, false);

                                // Length4 and OIB are written only in this branch; no other layout
                                // records them.
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText183(), wall.Length4, paramType, EnumKind.no, false, true, false);
                                // OIB is stored as given, with no conversion or range check.
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText184(), wall.OIB, paramType, EnumKind.no, false, true, false);

                                // Only TOTEK and YOTEK are written here, one triple each, under
                                // names 187–192. TITEK and YITEK are not used in this layout.
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TOTEK.KEI1, paramType, StringTable.LookupText187(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.TOTEK.KEI2, paramType, StringTable.LookupText188(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText189(), wall.TOTEK.PIT, paramType, EnumKind.no, false, true, false);
                                // YOTEK triple: paired KEI1 and KEI2, then PIT through the
                                // mapping.
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YOTEK.KEI1, paramType, StringTable.LookupText190(), kind, false, "");
                                AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.YOTEK.KEI2, paramType, StringTable.LookupText191(), kind, false, "");
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText192(), wall.YOTEK.PIT, paramType, EnumKind.no, false, true, false);
                                // Four spec lookups, one per KEI value above, stored under names
                                // 259–262 rather than the 235–258 range.
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText259(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TOTEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText260(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.TOTEK.KEI2), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText261(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YOTEK.KEI1), paramType, EnumKind.no, false, true, false);
                                AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText262(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.YOTEK.KEI2), paramType, EnumKind.no, false, true, false);
                            }

                            // These opening entries sit inside the 壁 block, so both 壁 layouts get
                            // them and non-壁 records never do. Each of the three opening groups
                            // gives a count (NUM) and one bar value (KEI).
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText193(), wall.OpenTTEK.NUM, paramType, EnumKind.no, false, true, false);
                            // Unlike the wall groups, an opening group has a single KEI and no
                            // pitch.
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.OpenTTEK.KEI, paramType, StringTable.LookupText194(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText195(), wall.OpenYTEK.NUM, paramType, EnumKind.no, false, true, false);
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.OpenYTEK.KEI, paramType, StringTable.LookupText196(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText197(), wall.OpenNTEK.NUM, paramType, EnumKind.no, false, true, false);
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.OpenNTEK.KEI, paramType, StringTable.LookupText198(), kind, false, "");
                            // Opening specs pass 1 as the third lookup argument where the wall
                            // bars above pass 0. This is the only difference in how the two kinds
                            // of spec are fetched.
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText263(), JobLoader.GetRebarSpec(id, memberCode, 1, 0, wall.OpenTTEK.KEI), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText264(), JobLoader.GetRebarSpec(id, memberCode, 1, 0, wall.OpenYTEK.KEI), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText265(), JobLoader.GetRebarSpec(id, memberCode, 1, 0, wall.OpenNTEK.KEI), paramType, EnumKind.no, false, true, false);
                        }
                        else
                        {
                            // Non-壁 records store SYU under the name that 壁 records leave empty.
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText185(), wall.SYU, paramType, EnumKind.no, false, true, false);
                            // The flag is always 1 for non-壁 records, matching the first 壁 layout
                            // because both fill names 199–258.
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText186(), 1, paramType, EnumKind.no, false, true, false);

                            // Six separately numbered groups per side (T1–T3, Y1–Y3 for outer,
                            // then inner) fill names 199–234, one distinct group per triple.
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.T1OTEK.KEI1, paramType, StringTable.LookupText199(), kind, false, "");
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.T1OTEK.KEI2, paramType, StringTable.LookupText200(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText201(), wall.T1OTEK.PIT, paramType, EnumKind.no, false, true, false);
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.T2OTEK.KEI1, paramType, StringTable.LookupText202(), kind, false, "");
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.T2OTEK.KEI2, paramType, StringTable.LookupText203(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText204(), wall.T2OTEK.PIT, paramType, EnumKind.no, false, true, false);
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.T3OTEK.KEI1, paramType, StringTable.LookupText205(), kind, false, "");
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.T3OTEK.KEI2, paramType, StringTable.LookupText206(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText207(), wall.T3OTEK.PIT, paramType, EnumKind.no, false, true, false);
                            // Y1OTEK to Y3OTEK fill names 208–216.
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.Y1OTEK.KEI1, paramType, StringTable.LookupText208(), kind, false, "");
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.Y1OTEK.KEI2, paramType, StringTable.LookupText209(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText210(), wall.Y1OTEK.PIT, paramType, EnumKind.no, false, true, false);
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.Y2OTEK.KEI1, paramType, StringTable.LookupText211(), kind, false, "");
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.Y2OTEK.KEI2, paramType, StringTable.LookupText212(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText213(), wall.Y2OTEK.PIT, paramType, EnumKind.no, false, true, false);
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.Y3OTEK.KEI1, paramType, StringTable.LookupText214(), kind, false, "");
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.Y3OTEK.KEI2, paramType, StringTable.LookupText215(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText216(), wall.Y3OTEK.PIT, paramType, EnumKind.no, false, true, false);
                            // Inner groups T1ITEK to T3ITEK fill names 217–225.
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.T1ITEK.KEI1, paramType, StringTable.LookupText217(), kind, false, "");
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.T1ITEK.KEI2, paramType, StringTable.LookupText218(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText219(), wall.T1ITEK.PIT, paramType, EnumKind.no, false, true, false);
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.T2ITEK.KEI1, paramType, StringTable.LookupText220(), kind, false, "");
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.T2ITEK.KEI2, paramType, StringTable.LookupText221(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText222(), wall.T2ITEK.PIT, paramType, EnumKind.no, false, true, false);
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.T3ITEK.KEI1, paramType, StringTable.LookupText223(), kind, false, "");
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.T3ITEK.KEI2, paramType, StringTable.LookupText224(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText225(), wall.T3ITEK.PIT, paramType, EnumKind.no, false, true, false);
                            // Inner groups Y1ITEK to Y3ITEK fill names 226–234.
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.Y1ITEK.KEI1, paramType, StringTable.LookupText226(), kind, false, "");
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.Y1ITEK.KEI2, paramType, StringTable.LookupText227(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText228(), wall.Y1ITEK.PIT, paramType, EnumKind.no, false, true, false);
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.Y2ITEK.KEI1, paramType, StringTable.LookupText229(), kind, false, "");
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.Y2ITEK.KEI2, paramType, StringTable.LookupText230(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText231(), wall.Y2ITEK.PIT, paramType, EnumKind.no, false, true, false);
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.Y3ITEK.KEI1, paramType, StringTable.LookupText232(), kind, false, "");
                            AddPairedParameters(paramSet.Parameters, mapping, wallType, wall.Y3ITEK.KEI2, paramType, StringTable.LookupText233(), kind, false, "");
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText234(), wall.Y3ITEK.PIT, paramType, EnumKind.no, false, true, false);
                            // Specs for names 235–258 use each numbered group's own KEI1 and KEI2,
                            // so unlike the first 壁 layout every slot can hold a different value.
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText235(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.T1OTEK.KEI1), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText236(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.T1OTEK.KEI2), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText237(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.T2OTEK.KEI1), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText238(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.T2OTEK.KEI2), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText239(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.T3OTEK.KEI1), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText240(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.T3OTEK.KEI2), paramType, EnumKind.no, false, true, false);
                            // Y-side outer group specs, names 241–246.
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText241(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.Y1OTEK.KEI1), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText242(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.Y1OTEK.KEI2), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText243(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.Y2OTEK.KEI1), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText244(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.Y2OTEK.KEI2), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText245(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.Y3OTEK.KEI1), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText246(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.Y3OTEK.KEI2), paramType, EnumKind.no, false, true, false);
                            // Inner T-side group specs, names 247–252.
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText247(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.T1ITEK.KEI1), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText248(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.T1ITEK.KEI2), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText249(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.T2ITEK.KEI1), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText250(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.T2ITEK.KEI2), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText251(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.T3ITEK.KEI1), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText252(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.T3ITEK.KEI2), paramType, EnumKind.no, false, true, false);
                            // Inner Y-side group specs, names 253–258.
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText253(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.Y1ITEK.KEI1), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText254(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.Y1ITEK.KEI2), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText255(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.Y2ITEK.KEI1), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText256(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.Y2ITEK.KEI2), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText257(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.Y3ITEK.KEI1), paramType, EnumKind.no, false, true, false);
                            AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText258(), JobLoader.GetRebarSpec(id, memberCode, 0, 0, wall.Y3ITEK.KEI2), paramType, EnumKind.no, false, true, false);
                        }

                        // The thickness entry is the only one tagged as a section dimension. The
                        // tag must be set before the entry is added and restored right after.
                        paramType = EnumParamType.断面寸法;
                            // ATU is clamped to a minimum of 1: an ATU of 0 or 0.5 becomes 1,
                            // while 150 stays 150. A zero or negative thickness never reaches the
                            // parameter set.
                            double thickness = wall.ATU;
                        if (thickness < 1)
                        {
                            thickness = 1;
                        }
                        // Thickness goes through AddEntry, not through the mapping entry.
                        AddEntry(paramSet.Parameters, StringTable.ThicknessParamName(), thickness, paramType, EnumKind.no, false, true, false);
						// Restored before the material entry. If this moved below the AddEntry
						// call, the material would be tagged as a section dimension.
						paramType = EnumParamType.配筋情報;
					
						// Material is looked up by id and member code, so 壁 and non-壁 records for
						// the same id can get different materials.
						var material = GarroLor.JobData.GetMateFC(id, memberCode);
						// When the licence feature is present, a suffix from StringTable is
						// appended before the name lookup. The model is then searched for the
						// suffixed name.
						if( LicenseManager.HasSmzFeature)
						{
							material += StringTable.ReadTextAt17250Length4();
						}
						// If the model has a material with this name, its own Name is used; if the
						// lookup returns null, the looked-up string itself is stored, so the entry
						// is written either way.
						string materialName = RevitModelHelper.FindMaterialByName(material)?.Name ?? material ;

                        // Like thickness, the material is written without the mapping entry.
                        AddEntry(paramSet.Parameters, StringTable.Fragment19228Len16(), materialName, paramType, EnumKind.no, false, true, false);
						// The set is attached only after all entries are added, so the record
						// never holds a partly filled set.
						record.Families.Add( paramSet);
                        // Records is shared by the partial class; this is the only place this
                        // method writes to it.
                        Records.Add(record);
                    }
                }
            }

            // There is no path that returns false; a wall with no allowed ids simply adds nothing.
            return true;
        }
        #endregion

    }
}
