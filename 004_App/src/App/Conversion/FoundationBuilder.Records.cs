/*
 * Builds the list of RebarRecord entries and the list of Revit families needed for the job data in
 * GarroLor.JobData, driven by the Include switches in AppState.Settings. CollectEntries replaces
 * Records and walks each enabled member table. Column tables go through AddColumnEntries, which
 * calls BuildParameters for the RC parameter set, and beam tables go through BuildEntries.
 * GetFamilies walks the same tables with CollectFamilies, which repeats the floor and ST tests of
 * AddColumnEntries so the family list follows the records that would be made. GetElementParts
 * works the other way, reading parameters back from an existing Revit element through the mapping
 * chosen by family and mapping kind.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;
using static GarroLor.FileFormat;
using DalraVik;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using static GarroLor.FileFormat.CCCSTAxStructure;
using static DalraVik.VALDANIAExt;
using DiffCommon;

namespace App.Conversion
{
    internal partial class FoundationBuilder
    {
        /// <summary>
        /// Rebuilds Records on every call and appends in a fixed order: columns, 基礎柱, 間柱, the four
        /// girder tables, the four small-beam tables, braces, walls, slabs, then foundation bases.
        /// Any exception is logged and the method returns false. Records then keeps whatever was
        /// added before the failure, so a false result means the list may be partial.
        /// </summary>
        internal static bool CollectEntries()
        {
            bool succeeded = true;
            // AddColumnEntries appends to this static field, so it must be set before any table is
            // walked; replacing it keeps records from an earlier run out of this one.
            Records = new List<RebarRecord>();
            try
            {
                if (AppState.Settings.IncludeColumn)
                {
                    // Each column table's Remove0() result is copied to a list before ForEach.
                    // Every row may yield several records, one for each allowed floor between its
                    // Bkai and Tkai.
                    GarroLor.JobData.CCCSTA.Remove0().ToList().ForEach(i => AddColumnEntries(i, EnumBuzai.柱));
                }
                if (AppState.Settings.IncludeFootingColumn)
                {
                    GarroLor.JobData.FCCSTA.Remove0().ToList().ForEach(i => AddColumnEntries(i, EnumBuzai.基礎柱));
                }
                if (AppState.Settings.IncludeMidColumn)
                {
                    GarroLor.JobData.PPPSTA.Remove0().ToList().ForEach(i => AddColumnEntries(i, EnumBuzai.間柱));
                }
                if (AppState.Settings.IncludeGirder)
                {
                    // Girder and small-beam tables go through BuildEntries with the EnumBuzai that
                    // tags their records; the four tables in each group share one switch.
                    GarroLor.JobData.GGGSTA.Remove0().ToList().ForEach(i => BuildEntries(i, EnumBuzai.大梁));
                    GarroLor.JobData.CGGSTA.Remove0().ToList().ForEach(i => BuildEntries(i, EnumBuzai.片持大梁));
                    GarroLor.JobData.FGGSTA.Remove0().ToList().ForEach(i => BuildEntries(i, EnumBuzai.基礎大梁));
                    GarroLor.JobData.CFGSTA.Remove0().ToList().ForEach(i => BuildEntries(i, EnumBuzai.片持基礎大梁));
                }
                if (AppState.Settings.IncludeSmallBeam)
                {
                    GarroLor.JobData.BBBSTA.Remove0().ToList().ForEach(i => BuildEntries(i, EnumBuzai.小梁));
                    GarroLor.JobData.CBBSTA.Remove0().ToList().ForEach(i => BuildEntries(i, EnumBuzai.片持小梁));
                    GarroLor.JobData.FBBSTA.Remove0().ToList().ForEach(i => BuildEntries(i, EnumBuzai.基礎小梁));
                    GarroLor.JobData.CFBSTA.Remove0().ToList().ForEach(i => BuildEntries(i, EnumBuzai.片持基礎小梁));
                }
                if (AppState.Settings.IncludeBrace)
                {
                    // Braces take no table or EnumBuzai argument here, unlike the other kinds.
                    CollectBraceEntries();
                }
                if (AppState.Settings.IncludeWall)
                {
                    // Walls and 雑壁 share CollectWallRecords and differ only in the table and the
                    // EnumBuzai passed.
                    CollectWallRecords(GarroLor.JobData.WWWSTA.Remove0().ToList(), EnumBuzai.壁);
                    CollectWallRecords(GarroLor.JobData.OWWSTA.Remove0().ToList(), EnumBuzai.雑壁);
                }
                if (AppState.Settings.IncludeSlab)
                {
                    CollectSlabRecords();
                }
                if (AppState.Settings.IncludeFootingBase)
                {
                    CollectFoundationRecords();
                }
            }
            catch (Exception ex)
            {
                // One try covers every step, so a table that throws stops all later kinds from
                // being collected.
                CommonHelpers.LogException(ex, "");
                succeeded = false;
            }

            return succeeded;
        }

        /// <summary>
        /// Returns the families that the enabled member kinds need, or an empty list at once when
        /// the current trans type is 梓_２次部材検討. It walks the same tables and switches as
        /// CollectEntries, but no wall or slab step appears here. An exception is logged and the
        /// list gathered so far is returned, with no failure flag.
        /// </summary>
        internal static List<EnumFamily> GetFamilies()
        {
            List<EnumFamily> ret = new List<EnumFamily>();
            if (AppState.CurrentTransType == EnumTransType.梓_２次部材検討) return ret;

            try
            {
                if (AppState.Settings.IncludeColumn)
                {
                    // CollectFamilies adds one family for each allowed floor, so the list fills
                    // with repeats until the Distinct below.
                    GarroLor.JobData.CCCSTA.Remove0().ToList().ForEach(i => CollectFamilies(i, EnumBuzai.柱, ref ret));
                }
                if (AppState.Settings.IncludeFootingColumn)
                {
                    GarroLor.JobData.FCCSTA.Remove0().ToList().ForEach(i => CollectFamilies(i, EnumBuzai.基礎柱, ref ret));
                }
                if (AppState.Settings.IncludeMidColumn)
                {
                    GarroLor.JobData.PPPSTA.Remove0().ToList().ForEach(i => CollectFamilies(i, EnumBuzai.間柱, ref ret));
                }

                if (AppState.Settings.IncludeGirder)
                {
                    GarroLor.JobData.GGGSTA.Remove0().ToList().ForEach(i => CollectFamilies(i, EnumBuzai.大梁, ref ret));
                    GarroLor.JobData.CGGSTA.Remove0().ToList().ForEach(i => CollectFamilies(i, EnumBuzai.片持大梁, ref ret));
                    GarroLor.JobData.FGGSTA.Remove0().ToList().ForEach(i => CollectFamilies(i, EnumBuzai.基礎大梁, ref ret));
                    GarroLor.JobData.CFGSTA.Remove0().ToList().ForEach(i => CollectFamilies(i, EnumBuzai.片持基礎大梁, ref ret));
                }
                if (AppState.Settings.IncludeSmallBeam)
                {
                    GarroLor.JobData.BBBSTA.Remove0().ToList().ForEach(i => CollectFamilies(i, EnumBuzai.小梁, ref ret));
                    GarroLor.JobData.CBBSTA.Remove0().ToList().ForEach(i => CollectFamilies(i, EnumBuzai.片持小梁, ref ret));
                    GarroLor.JobData.FBBSTA.Remove0().ToList().ForEach(i => CollectFamilies(i, EnumBuzai.基礎小梁, ref ret));
                    GarroLor.JobData.CFBSTA.Remove0().ToList().ForEach(i => CollectFamilies(i, EnumBuzai.片持基礎小梁, ref ret));
                }

                // Distinct runs here, before the brace and pile steps, so it covers only the
                // column and beam families. Brace families are de-duplicated among themselves
                // before being appended, and whatever AddPileFamily does to the list comes after
                // this point.
                ret = ret.Distinct().ToList();

                if (AppState.Settings.IncludeBrace)
                {
                    // Each BRACSTA row supplies its family through GetFamilyBrace.
                    ret = ret.Concat((GarroLor.JobData.BRACSTA.Remove0().ToList()).Select(i => i.GetFamilyBrace()).Distinct().ToList()).ToList();
                }

                if (AppState.Settings.IncludeFootingBase)
                {
                    AddPileFamily(ref ret);
                }
            }
            catch (Exception ex)
            {
                CommonHelpers.LogException(ex, "");
            }

            return ret;
        }

        /// <summary>
        /// Reads the parameters of an existing element using the mapping entry keyed by (family,
        /// buzai). The lookup runs before the switch, so it happens for every kind, including those
        /// that fall to default. Column, beam and small-beam kinds pick a reader by RC, S or SRC,
        /// and the S and SRC readers also receive the family. Kinds not listed return null rather
        /// than an empty list, so callers must test for null.
        /// </summary>
        internal static List<ParamEntry> GetElementParts(Element element, EnumMappingBuzai buzai, EnumFamily family)
        {
            MappingTable.MappingEntry Info = MappingTable.MappingsByFamily[(family, buzai)];
            switch (buzai)
            {
                case EnumMappingBuzai.RC柱: return CollectParams(element, Info);
                case EnumMappingBuzai.S柱: return CollectParams(element, Info, family);
                case EnumMappingBuzai.SRC柱: return CollectMergedParams(element, Info, family);

                case EnumMappingBuzai.RC梁: case EnumMappingBuzai.RC小梁: return ReadElementParams(element, Info);
                case EnumMappingBuzai.S梁: case EnumMappingBuzai.S小梁: return CollectBeamParams(element, Info, family);
                case EnumMappingBuzai.SRC梁: case EnumMappingBuzai.SRC小梁: return CollectAllParams(element, Info, family);

                case EnumMappingBuzai.ブレース: return CollectBraceParams(element, Info);
                case EnumMappingBuzai.壁: return CollectWallParams(element, Info);
                case EnumMappingBuzai.床: return CollectFloorParams(element, Info);

                case EnumMappingBuzai.基礎杭:
                    // A 基礎杭 element is read as a pile only when its mapped family name equals the
                    // one mapped for (杭, 基礎杭). Any other family name under 基礎杭 is read by
                    // BuildFoundationParams.
                    return Info.FamilyName != MappingTable.MappingsByFamily[(EnumFamily.杭, EnumMappingBuzai.基礎杭)].FamilyName ? BuildFoundationParams(element, Info) : BuildPileParams(element, Info);
                default: return null;
            }
        }

        /// <summary>
        /// Adds one RebarRecord for each floor from Bkai to Tkai that passes IsCellAllowed. Each
        /// record is named by BuildLabel and tagged with its floor, or with -1 for 基礎柱. For
        /// example, Bkai 2 and Tkai 4 with all floors allowed yields three records, for floors 2, 3
        /// and 4. For a non-foundation column with Bkai above Tkai, nothing is added.
        /// </summary>
        static void AddColumnEntries(CCCSTAxStructure structure, EnumBuzai buzai)
        {
            bool isFoundation = (buzai == EnumBuzai.基礎柱);
            for (int x = structure.Bkai; x <= structure.Tkai; x++)
            {
                // For the foundation column the loop index is forced to 1 on every pass. The loop
                // is left after that one pass, so one record is made
                // for it whatever floor range it carries.
                if (isFoundation) x = 1;
                if (isFoundation || IsCellAllowed(x, false))
                {
                    string name = BuildLabel(structure.Fugo, x, isFoundation, EnumOCI.no);
                    RebarRecord record = new RebarRecord(structure.Fugo, name, buzai, isFoundation ? -1 : x);

                    // ST picks which parameter sets the record carries. 0 or 1 gives only the RC
                    // set from BuildParameters, 2 gives only the BuildColumnEntry set, and 3 gives
                    // both with the RC set first. Any other ST still adds the record, but with no
                    // families.
                    if (structure.ST == 1 || structure.ST == 3 || structure.ST == 0) record.Families.Add(BuildParameters(structure, buzai, x));
                    if (structure.ST == 2 || structure.ST == 3) record.Families.Add(BuildColumnEntry(structure, buzai, x));
                    Records.Add(record);
                }
                if (isFoundation) break;
            }
        }

        /// <summary>
        /// Mirrors the floor loop and ST tests of AddColumnEntries so that each family a record
        /// would carry is listed: GetFamilyRC for ST 0, 1 or 3 and GetFamily(true) for ST 2 or 3.
        /// One entry is added for each allowed floor, so repeats are expected and are removed by
        /// the caller's Distinct.
        /// </summary>
        static void CollectFamilies(CCCSTAxStructure structure, EnumBuzai buzai, ref List<EnumFamily> ret)
        {
            bool isFoundation = (buzai == EnumBuzai.基礎柱);
            for (int x = structure.Bkai; x <= structure.Tkai; x++)
            {
                // The loop index is forced to 1 here as in AddColumnEntries, so a 基礎柱 row
                // contributes only once.
                if (isFoundation) x = 1;
                if (isFoundation || IsCellAllowed(x, false))
                {
                    if (structure.ST == 1 || structure.ST == 3 || structure.ST == 0)
                    {
                        ret.Add(structure.GetFamilyRC());
                    }
                    if (structure.ST == 2 || structure.ST == 3)
                    {
                        bool isTop = true; ret.Add(structure.GetFamily(isTop));
                    }
                }
                if (isFoundation) break;
            }
        }

        /// <summary>
        /// Builds the RC parameter set for one column at one floor, keyed by its GetFamilyRC
        /// family. The mapping entry for that family under RC柱 supplies the target names. The
        /// symbol is the first type of the Revit family named by that entry, and
        /// AddPairedParameters and the family-name test below rely on it. Entries are added in
        /// three groups marked by paramType: identity with no, section sizes with 断面寸法, and bar
        /// data with 配筋情報; kind stays RC throughout.
        /// </summary>
        static RebarRecord.ParameterSet BuildParameters(CCCSTAxStructure column, EnumBuzai buzai, int floor)
        {
            RebarRecord.ParameterSet set = new RebarRecord.ParameterSet(column.GetFamilyRC());

            MappingTable.MappingEntry entry = MappingTable.MappingsByFamily[(set.Family, EnumMappingBuzai.RC柱)];
            FamilySymbol symbol = RevitModelHelper.GetFirstFamilySymbol(RevitModelHelper.FindFamilyByName(entry.FamilyName));

            bool isFoundation = (buzai == EnumBuzai.基礎柱);
            DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.no;
            EnumKind kind = EnumKind.RC;
            AddMappedEntry(set.Parameters, entry, StringTable.Έ(), column.Fugo, paramType, kind, true, true, false);
            // A 基礎柱 has no floor name, so both name entries get an empty string. For other
            // columns, floor indexes Zname directly and must lie within it.
            AddMappedEntry(set.Parameters, entry, StringTable.LookupText285(), isFoundation ? "" : GarroLor.JobData.JikuName.Zname[floor], paramType, kind, true, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.LookupText286(), isFoundation ? "" : GarroLor.JobData.JikuName.Zname[floor], paramType, kind, true, true, false);
            // The member-kind text goes in through AddEntry rather than AddMappedEntry, so the
            // mapping entry is not passed for it.
            AddEntry(set.Parameters, StringTable.қ(), ExtEnumText.ToText(buzai, false), paramType, kind, true, true, false);

            paramType = DiffCommon.EnumParamType.断面寸法;
            // This is half of the larger side: DX 800 and DY 600 give 400.
            AddMappedEntry(set.Parameters, entry, StringTable.Е(), System.Math.Max(column.DX, column.DY) / 2d, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.В(), column.DX, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Ө(), column.DY, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText19338Len6(), column.DX, paramType, kind, true, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText19270Len6(), column.DX, paramType, kind, true, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText19222Len6(), column.DY, paramType, kind, true, true, false);


            paramType = DiffCommon.EnumParamType.配筋情報;
            // The T-prefixed bar groups come first, each as its FKEI and HKEI pair followed by its
            // per-face counts. Hoop groups pass an extra table string as the last argument, where
            // the others pass an empty one.
            AddPairedParameters(set.Parameters, entry, symbol, column.TKIN.FKEI, paramType, StringTable.ReadText7840Len12(), kind, false, "");
            AddPairedParameters(set.Parameters, entry, symbol, column.TKIN.HKEI, paramType, StringTable.ReadText7710Len12(), kind, false, "");
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment7644Len24(), column.TKIN.x1futo, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment7468Len24(), column.TKIN.x1hoso, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment7310Len24(), column.TKIN.x2futo, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment7194Len24(), column.TKIN.x2hoso, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment7040Len24(), column.TKIN.y1futo, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment6826Len24(), column.TKIN.y1hoso, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment6686Len24(), column.TKIN.y2futo, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment6596Len24(), column.TKIN.y2hoso, paramType, kind, false, true, false);

            AddPairedParameters(set.Parameters, entry, symbol, column.THOOP.KEI, paramType, StringTable.ReadText19210Len12(), kind, false, StringTable.ReadText20628Len14());
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment19042Len16(), column.THOOP.XNUM, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment18916Len16(), column.THOOP.YNUM, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment18848Len16(), column.THOOP.PIT, paramType, kind, false, true, false);

            AddPairedParameters(set.Parameters, entry, symbol, column.TSIN.FKEI, paramType, StringTable.ReadText14502Len14(), kind, false, "");
            AddPairedParameters(set.Parameters, entry, symbol, column.TSIN.HKEI, paramType, StringTable.ReadText14440Len14(), kind, false, "");
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText18574Len20(), column.TSIN.xfuto, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText18486Len20(), column.TSIN.xhoso, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText18404Len20(), column.TSIN.yfuto, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText18276Len20(), column.TSIN.yhoso, paramType, kind, false, true, false);
            // Dsx and Dsy are written only when HasBothKeys() is true; otherwise 0 is written, so
            // the parameter is still set.
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText18168Len24(), column.TSIN.HasBothKeys() ? column.TSIN.Dsx : 0, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText18006Len24(), column.TSIN.HasBothKeys() ? column.TSIN.Dsy : 0, paramType, kind, false, true, false);

            AddPairedParameters(set.Parameters, entry, symbol, column.THABA.KEI, paramType, StringTable.ReadText17822Len14(), kind, false, "");
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText17790Len18(), column.THABA.PIT, paramType, kind, false, true, false);

            // The B-prefixed groups repeat the T-prefixed layout field for field, under their own
            // parameter names.
            AddPairedParameters(set.Parameters, entry, symbol, column.BKIN.FKEI, paramType, StringTable.ReadText14662Len12(), kind, false, "");
            AddPairedParameters(set.Parameters, entry, symbol, column.BKIN.HKEI, paramType, StringTable.ReadText3212Len12(), kind, false, "");
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment17504Len24(), column.BKIN.x1futo, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment17402Len24(), column.BKIN.x1hoso, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment20026Len24(), column.BKIN.x2futo, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment17084Len24(), column.BKIN.x2hoso, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment16908Len24(), column.BKIN.y1futo, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment16746Len24(), column.BKIN.y1hoso, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment16590Len24(), column.BKIN.y2futo, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment16460Len24(), column.BKIN.y2hoso, paramType, kind, false, true, false);

            AddPairedParameters(set.Parameters, entry, symbol, column.BHOOP.KEI, paramType, StringTable.ReadText16334Len12(), kind, false, StringTable.ReadText16250Len14());
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment16106Len16(), column.BHOOP.XNUM, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment15982Len16(), column.BHOOP.YNUM, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment15874Len16(), column.BHOOP.PIT, paramType, kind, false, true, false);

            AddPairedParameters(set.Parameters, entry, symbol, column.BSIN.FKEI, paramType, StringTable.ReadText14340Len14(), kind, false, "");
            AddPairedParameters(set.Parameters, entry, symbol, column.BSIN.HKEI, paramType, StringTable.ReadText14224Len14(), kind, false, "");
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText15686Len20(), column.BSIN.xfuto, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText15566Len20(), column.BSIN.xhoso, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText15400Len20(), column.BSIN.yfuto, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText15296Len20(), column.BSIN.yhoso, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText15220Len24(), column.BSIN.HasBothKeys() ? column.BSIN.Dsx : 0, paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText15076Len24(), column.BSIN.HasBothKeys() ? column.BSIN.Dsy : 0, paramType, kind, false, true, false);

            AddPairedParameters(set.Parameters, entry, symbol, column.BHABA.KEI, paramType, StringTable.ReadText14858Len14(), kind, false, "");
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText14812Len18(), column.BHABA.PIT, paramType, kind, false, true, false);

            // specKind is 6 when TCFT equals the table string and 5 otherwise. A 基礎柱 always looks
            // up floor 0. Every GetRebarSpec call below shares these two values.
            int specKind = (column.TCFT == StringTable.ReadTextAt312Length2() ? 6 : 5);
            int specIndex = 0;
            int floorIndex = (buzai == EnumBuzai.基礎柱) ? 0 : floor;
            // The third argument groups the lookups: 0 for the KIN and SIN FKEI and HKEI values
            // here, 1 for the hoop KEI values, and 2 for the SIN HKEI values again further down.
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment7840Len16(), JobLoader.GetRebarSpec(floorIndex, specKind, 0, 0, column.TKIN.FKEI), paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment7710Len16(), JobLoader.GetRebarSpec(floorIndex, specKind, 0, 0, column.TKIN.HKEI), paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment14662Len16(), JobLoader.GetRebarSpec(floorIndex, specKind, 0, 0, column.BKIN.FKEI), paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText3212Len16(), JobLoader.GetRebarSpec(floorIndex, specKind, 0, 0, column.BKIN.HKEI), paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText14502Len18(), JobLoader.GetRebarSpec(floorIndex, specKind, 0, 0, column.TSIN.FKEI), paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText14440Len18(), JobLoader.GetRebarSpec(floorIndex, specKind, 0, 0, column.TSIN.HKEI), paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText14340Len18(), JobLoader.GetRebarSpec(floorIndex, specKind, 0, 0, column.BSIN.FKEI), paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText14224Len18(), JobLoader.GetRebarSpec(floorIndex, specKind, 0, 0, column.BSIN.HKEI), paramType, kind, false, true, false);

            specIndex = 1;
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment15646Len14(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.THOOP.KEI), paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.Fragment14086Len14(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.BHOOP.KEI), paramType, kind, false, true, false);

            specIndex = 2;
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText14040Len16(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.TSIN.HKEI), paramType, kind, false, true, false);
            AddMappedEntry(set.Parameters, entry, StringTable.ReadText13954Len16(), JobLoader.GetRebarSpec(floorIndex, specKind, specIndex, 0, column.BSIN.HKEI), paramType, kind, false, true, false);

            // This runs only for rectangular columns whose symbol's family name does not start
            // with the table prefix. In the loop, side 0 uses TSIN and side 1 uses BSIN.
            if (column.IsRect() && !symbol.FamilyName.StartsWith(StringTable.LookupText172()))
            {
                for (int side = 0; side <= 1; side++)
                {
                    string prefix = (side == 0 ? StringTable.ReadText5938Len4() : StringTable.ReadText3212Len4());
                    string firstKey = prefix + StringTable.ReadText13730Len16();
                    string secondKey = prefix + StringTable.ReadText13600Len16();
                    // A key missing from ComponentLists counts as a true flag.
                    bool firstFlag = entry.ComponentLists.ContainsKey(firstKey) ? entry.ComponentLists[firstKey].Item2 : true;
                    bool secondFlag = entry.ComponentLists.ContainsKey(secondKey) ? entry.ComponentLists[secondKey].Item2 : true;

                    // At most one of the two keys is written. The second key is used when only the
                    // first flag is true, and the first key when only the second is true. When
                    // both flags are true or both are false, targetKey stays empty and the side is
                    // skipped.
                    string targetKey = (firstFlag && secondFlag) ? "" : firstFlag ? secondKey : secondFlag ? firstKey : "";
                    if (targetKey != "")
                    {
                        // The total bar count is the four per-face counts added, doubled, less 4:
                        // counts 2, 1, 2 and 1 give 6 × 2 − 4 = 8. Max clamps the all-zero case, 0
                        // × 2 − 4 = −4, to 0.
                        int count = (side == 0 ? (column.TSIN.xfuto + column.TSIN.xhoso + column.TSIN.yfuto + column.TSIN.yhoso) * 2 - 4 : (column.BSIN.xfuto + column.BSIN.xhoso + column.BSIN.yfuto + column.BSIN.yhoso) * 2 - 4);
                        AddMappedEntry(set.Parameters, entry, targetKey, System.Math.Max(0, count), paramType, kind, false, true, false);
                    }
                }

            }

            // These entries are added only when LicenseManager.HasSmzFeature is set, and they go
            // through AddEntry without the mapping. Side 0 uses TSiguHoop with no prefix and side
            // 1 uses BSiguHoop with a table-string prefix, so the two sides get distinct parameter
            // names.
            if (LicenseManager.HasSmzFeature)
            {
                for (int side = 0; side <= 1; side++)
                {
                    string prefix = (side == 0 ? "" : StringTable.ReadText112Len2());
                    RCCSTAxSiguHoop hoop = (side == 0 ? column.TSiguHoop : column.BSiguHoop);
                    AddEntry(set.Parameters, prefix + StringTable.ReadText13442Len18(), hoop.KEI, paramType, kind, false, true, false);
                    AddEntry(set.Parameters, prefix + StringTable.ReadText13390Len20(), hoop.Mate, paramType, kind, false, true, false);
                    AddEntry(set.Parameters, prefix + StringTable.ReadText13240Len26(), hoop.XNUM, paramType, kind, false, true, false);
                    AddEntry(set.Parameters, prefix + StringTable.ReadText13040Len26(), hoop.YNUM, paramType, kind, false, true, false);
                    AddEntry(set.Parameters, prefix + StringTable.ReadText12876Len22(), hoop.PIT, paramType, kind, false, true, false);
                }
            }

            // AddColumnEntries adds the returned set to the record's Families.
            return set;
        }
    }
}
