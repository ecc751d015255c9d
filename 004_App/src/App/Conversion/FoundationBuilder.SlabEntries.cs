/*
 * Builds the parameter entries that describe foundation elements: one method reads a wall type
 * element through a mapping entry into a flat list of ParamEntry, and the other turns each slab in
 * GarroLor.JobData into RebarRecord objects appended to the shared Records list. Both methods keep
 * a running paramType and change it before each group of add calls, so every entry is tagged with
 * the category that is current when it is added. Call order decides entry order in both. Each
 * method ends with a thickness entry and then a material entry. For the wall, both come from the
 * first compound layer. For the slab, they come from ATU and from the concrete name looked up for
 * the id.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.Attributes;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using Autodesk.Revit.UI;
using Microsoft.VisualBasic.CompilerServices;
using DalraVik;
using DiffCommon;

namespace App.Conversion
{
  internal partial class FoundationBuilder
  {
    /// <summary>
    /// Lists the parameters of a wall type for carrying over into the model. element must be a
    /// WallType, because the thickness and material steps below cast it and throw on any other
    /// element. The order of the calls fixes the order of the entries in the returned list.
    /// </summary>
    private static List<ParamEntry> CollectWallParams(Element element, MappingTable.MappingEntry mapping)
    {
      // A new list is built on every call, so entries never carry over between wall types. Its
      // order is the order of the add calls below.
      List<ParamEntry> entries = new List<ParamEntry>();
      // paramType is the category tag stamped on each entry. It starts with no category for the
      // identifying entries, then switches to rebar info and section dimensions before the calls
      // that belong to them.
      DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.no;
      // The identifying entries come first and are tagged with the no category. They pass the same
      // false, true flag pair that every AddGroupValues and AddGroupWithMode call in this method
      // uses.
      AddGroupValues(entries, mapping, element, StringTable.SymbolText(), paramType, DalraVik.EnumKind.no, false, true);
      // Like the previous call, this reads through the mapping entry and is filed under the no
      // category.
      AddGroupValues(entries, mapping, element, StringTable.ReadTextAt17132Length18(), paramType, DalraVik.EnumKind.no, false, true);
      // This entry is read directly from the element's own parameter and not through the mapping
      // entry, which the group calls use.
      AddSingleParameter(entries, element, StringTable.WallItemText(), paramType, DalraVik.EnumKind.no, false, true, 0);
      // Every call from here through the run ending with LookupText265 is filed under this
      // rebar-info category. Only the single thickness entry further down is filed elsewhere.
      paramType = DiffCommon.EnumParamType.配筋情報;
      // AddGroupIdValues takes one flag fewer than AddGroupValues and passes only true after the
      // kind. AddParameterValues takes paramType before the lookup key, not after it, and ends
      // with an empty string.
      AddGroupValues(entries, mapping, element, StringTable.LookupText185(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupIdValues(entries, mapping, element, StringTable.LookupText186(), paramType, DalraVik.EnumKind.no, true);
      // From here through LookupText234 the calls repeat in threes: two AddParameterValues calls,
      // then one AddGroupWithMode call, each with its own consecutive key. Inserting or dropping
      // one call shifts the position of every later entry in the returned list.
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText199(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText200(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText201(), paramType, DalraVik.EnumKind.no, false, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText202(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText203(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText204(), paramType, DalraVik.EnumKind.no, false, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText205(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText206(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText207(), paramType, DalraVik.EnumKind.no, false, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText208(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText209(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText210(), paramType, DalraVik.EnumKind.no, false, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText211(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText212(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText213(), paramType, DalraVik.EnumKind.no, false, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText214(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText215(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText216(), paramType, DalraVik.EnumKind.no, false, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText217(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText218(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText219(), paramType, DalraVik.EnumKind.no, false, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText220(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText221(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText222(), paramType, DalraVik.EnumKind.no, false, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText223(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText224(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText225(), paramType, DalraVik.EnumKind.no, false, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText226(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText227(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText228(), paramType, DalraVik.EnumKind.no, false, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText229(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText230(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText231(), paramType, DalraVik.EnumKind.no, false, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText232(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText233(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText234(), paramType, DalraVik.EnumKind.no, false, true);
      // This run of AddGroupValues calls walks keys LookupText235 to LookupText258 in order. Each
      // call gets the same element, mapping, category and flags as the earlier group calls.
      AddGroupValues(entries, mapping, element, StringTable.LookupText235(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText236(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText237(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText238(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText239(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText240(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText241(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText242(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText243(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText244(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText245(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText246(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText247(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText248(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText249(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText250(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText251(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText252(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText253(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText254(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText255(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText256(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText257(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText258(), paramType, DalraVik.EnumKind.no, false, true);
      // After LookupText258 the calls go back to lower keys, starting at LookupText183. Entry
      // order follows call order, not key number, so these entries come after the ones above.
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText183(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText184(), paramType, DalraVik.EnumKind.no, false, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText187(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText188(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText189(), paramType, DalraVik.EnumKind.no, false, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText190(), DalraVik.EnumKind.no, "");
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText191(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(entries, mapping, element, StringTable.LookupText192(), paramType, DalraVik.EnumKind.no, false, true);
      // Here AddGroupIdValues and AddParameterValues alternate for keys 193 to 198, unlike the
      // three-call pattern used earlier.
      AddGroupIdValues(entries, mapping, element, StringTable.LookupText193(), paramType, DalraVik.EnumKind.no, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText194(), DalraVik.EnumKind.no, "");
      AddGroupIdValues(entries, mapping, element, StringTable.LookupText195(), paramType, DalraVik.EnumKind.no, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText196(), DalraVik.EnumKind.no, "");
      AddGroupIdValues(entries, mapping, element, StringTable.LookupText197(), paramType, DalraVik.EnumKind.no, true);
      AddParameterValues(entries, mapping, element, paramType, StringTable.LookupText198(), DalraVik.EnumKind.no, "");
      // The last run of group values, keys LookupText259 to LookupText265, ends the rebar-info
      // block before the dimension entry.
      AddGroupValues(entries, mapping, element, StringTable.LookupText259(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText260(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText261(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText262(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText263(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText264(), paramType, DalraVik.EnumKind.no, false, true);
      AddGroupValues(entries, mapping, element, StringTable.LookupText265(), paramType, DalraVik.EnumKind.no, false, true);
      // Only the one thickness entry below is filed under the section-dimension category.
      paramType = DiffCommon.EnumParamType.断面寸法;
      // The width of compound layer 0 is returned by GetLayerWidth in Revit internal units and is
      // passed through Ext.Tomm before it is stored. Other layers of a multi-layer wall add
      // nothing to this value.
      AddEntry(entries, StringTable.ThicknessText(), Ext.Tomm(((WallType)element).GetCompoundStructure().GetLayerWidth(0)), paramType, DalraVik.EnumKind.no, false, true, false);
      // The category is set back to rebar info so that the material entry is filed with the rebar
      // entries, the same as in the slab records.
      paramType = DiffCommon.EnumParamType.配筋情報;
      // Only the material of layer 0 is read, matching the layer used for thickness above.
      ElementId materialId = ((WallType)element).GetCompoundStructure().GetMaterialId(0);
      // The material is resolved in the document held by RevitModelHelper, not in the element's
      // own document, so both must refer to the same model.
      string materialName = RevitModelHelper.Document.GetElement(materialId)?.Name ?? "";
      // When the material id resolves to no element, the null-conditional and ?? give an empty
      // name. An entry is still added, so the list length does not depend on whether a material is
      // assigned.
      AddEntry(entries, StringTable.Fragment19228Len16(), materialName, paramType, DalraVik.EnumKind.no, false, true, false);
      // The caller owns the returned list. Nothing here keeps a reference to it.
      return entries;
    }


    /// <summary>
    /// For each slab and each allowed id, builds one RebarRecord with a single floor ParameterSet
    /// and appends it to Records. It returns true whenever it finishes, and any exception thrown by
    /// a lookup or add call leaves the method without a return value.
    /// </summary>
    private static bool CollectSlabRecords()
    {
      // One mapping entry, looked up once by the floor family and floor member pair, is shared by
      // every record that this call builds.
      MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(EnumFamily.床, EnumMappingBuzai.床)];
      // ToList makes a fixed list of the slabs, and the loop then walks that list.
      List<GarroLor.FileFormat.SSSSTAxStructure> slabs = GarroLor.JobData.SSSSTA.Remove0().ToList();
      // kind stays EnumKind.no for the whole method and is passed to every AddPairedParameters
      // call.
      DalraVik.EnumKind kind = DalraVik.EnumKind.no;
      foreach ((GarroLor.FileFormat.SSSSTAxStructure, int) pair in slabs.Select((item, index) => (item, index)))
      {
        GarroLor.FileFormat.SSSSTAxStructure slab = pair.Item1;
        // The trimmed symbol is used everywhere below: in the id lookup, the label, the record and
        // the symbol entry. All of these therefore see the same value regardless of surrounding
        // whitespace in the job data.
        string fugo = slab.Fugo.Trim();
        // One symbol can yield several ids, and each allowed id gets its own record. A slab whose
        // list is empty, or whose ids are all rejected, adds nothing to Records.
        List<int> ids = GetSlabMinIds(fugo);
        // Inside this block integer arithmetic throws on overflow instead of wrapping. This covers
        // the id - 1 passed to GetMateFC below.
        checked
        {
          foreach (int id in ids)
          {
            // Ids that fail IsCellAllowed are skipped without any entry or record, so a slab can
            // end up with fewer records than ids.
            if (IsCellAllowed(id, true))
            {
              bool isOmit = false;
              // The label is always built as not omitted and with EnumOCI.no, so for the same
              // symbol only the id changes it.
              string label = BuildLabel(fugo, id, isOmit, DalraVik.EnumOCI.no);
              // The default floor type is fetched again for each id. AddPairedParameters receives
              // it, while the AddMappedEntry and AddEntry calls do not.
              FloorType floorType = RevitModelHelper.GetDefaultFloorType();
              // The record stores the symbol, label, floor member kind and id. Its parameter set
              // is filled below and attached only after the last entry is added.
              RebarRecord record = new RebarRecord(fugo, label, DalraVik.EnumBuzai.床, id);
              RebarRecord.ParameterSet paramSet = new RebarRecord.ParameterSet(DalraVik.EnumFamily.床);
              DiffCommon.EnumParamType paramType = DiffCommon.EnumParamType.no;
              // The symbol entry passes the flags true, false, false, while every later
              // AddMappedEntry call passes false, true, false.
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.SymbolText(), fugo, paramType, DalraVik.EnumKind.no, true, false, false);
              paramType = DiffCommon.EnumParamType.断面寸法;
              // Each AddMappedEntry call tags its value with the current value of paramType.
              // Setting paramType before a group of calls decides which category those entries are
              // filed under.
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.LookupText183(), slab.Length3, paramType, DalraVik.EnumKind.no, false, true, false);
              // HN1ATU and HN1LNG are taken straight from the slab record, with no clamping, and
              // are filed under section dimensions along with Length3.
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.ReadTextAt4034Length12(), slab.HN1ATU, paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.ReadTextAt3946Length16(), slab.HN1LNG, paramType, DalraVik.EnumKind.no, false, true, false);
              paramType = DiffCommon.EnumParamType.配筋情報;
              // From HTyp onward, the entries up to the thickness entry are filed under rebar
              // info.
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.ReadTextAt17132Length18(), slab.HTyp, paramType, DalraVik.EnumKind.no, false, true, false);
              // Twelve bar groups follow, from MEUTEK through SAYDTEK. Each adds KEI1 and KEI2
              // through AddPairedParameters with floorType, then PIT through AddMappedEntry, which
              // gives three calls per group and thirty-six in all.
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.MEUTEK.KEI1, paramType, StringTable.MeuBar1Text(), kind, false, "");
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.MEUTEK.KEI2, paramType, StringTable.MeuBar2Text(), kind, false, "");
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.MeuPitchText(), slab.MEUTEK.PIT, paramType, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.MCUTEK.KEI1, paramType, StringTable.McuBar1Text(), kind, false, "");
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.MCUTEK.KEI2, paramType, StringTable.McuBar2Text(), kind, false, "");
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.McuPitchText(), slab.MCUTEK.PIT, paramType, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.MAXUTEK.KEI1, paramType, StringTable.MaxuBar1Text(), kind, false, "");
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.MAXUTEK.KEI2, paramType, StringTable.MaxuBar2Text(), kind, false, "");
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.MaxuPitchText(), slab.MAXUTEK.PIT, paramType, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.SEUTEK.KEI1, paramType, StringTable.SeuBar1Text(), kind, false, "");
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.SEUTEK.KEI2, paramType, StringTable.SeuBar2Text(), kind, false, "");
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.SeuPitchText(), slab.SEUTEK.PIT, paramType, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.SCUTEK.KEI1, paramType, StringTable.ScuBar1Text(), kind, false, "");
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.SCUTEK.KEI2, paramType, StringTable.ScuBar2Text(), kind, false, "");
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.ScuPitchText(), slab.SCUTEK.PIT, paramType, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.SAYUTEK.KEI1, paramType, StringTable.SayuBar1Text(), kind, false, "");
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.SAYUTEK.KEI2, paramType, StringTable.SayuBar2Text(), kind, false, "");
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.SayuPitchText(), slab.SAYUTEK.PIT, paramType, DalraVik.EnumKind.no, false, true, false);
              // The second six groups repeat the KEI1, KEI2, PIT order of the first six, under
              // their own label texts.
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.MEDTEK.KEI1, paramType, StringTable.MedBar1Text(), kind, false, "");
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.MEDTEK.KEI2, paramType, StringTable.MedBar2Text(), kind, false, "");
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.MedPitchText(), slab.MEDTEK.PIT, paramType, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.MCDTEK.KEI1, paramType, StringTable.McdBar1Text(), kind, false, "");
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.MCDTEK.KEI2, paramType, StringTable.McdBar2Text(), kind, false, "");
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.McdPitchText(), slab.MCDTEK.PIT, paramType, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.MAXDTEK.KEI1, paramType, StringTable.MaxdBar1Text(), kind, false, "");
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.MAXDTEK.KEI2, paramType, StringTable.MaxdBar2Text(), kind, false, "");
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.MaxdPitchText(), slab.MAXDTEK.PIT, paramType, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.SEDTEK.KEI1, paramType, StringTable.SedBar1Text(), kind, false, "");
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.SEDTEK.KEI2, paramType, StringTable.SedBar2Text(), kind, false, "");
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.SedPitchText(), slab.SEDTEK.PIT, paramType, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.SCDTEK.KEI1, paramType, StringTable.ScdBar1Text(), kind, false, "");
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.SCDTEK.KEI2, paramType, StringTable.ScdBar2Text(), kind, false, "");
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.ScdPitchText(), slab.SCDTEK.PIT, paramType, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.SAYDTEK.KEI1, paramType, StringTable.SaydBar1Text(), kind, false, "");
              AddPairedParameters(paramSet.Parameters, mapping, floorType, slab.SAYDTEK.KEI2, paramType, StringTable.SaydBar2Text(), kind, false, "");
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.SaydPitchText(), slab.SAYDTEK.PIT, paramType, DalraVik.EnumKind.no, false, true, false);
              // GetRebarSpec receives the slab's own id here, while GetMateFC below receives id - 1.
              // The two lookups use different indexing, so changing one does not call for
              // changing the other. The constant 18 is shared by all these spec calls and by the
              // material lookup.
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.MeuSpec1Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.MEUTEK.KEI1), paramType, DalraVik.EnumKind.no, false, true, false);
              // The spec entries follow the same twelve-group order as the bar entries, with one
              // entry for KEI1 and one for KEI2 in each group, which gives twenty-four entries.
              // Each entry's value depends on the id and on that group's KEI value.
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.MeuSpec2Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.MEUTEK.KEI2), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.McuSpec1Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.MCUTEK.KEI1), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.McuSpec2Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.MCUTEK.KEI2), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.MaxuSpec1Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.MAXUTEK.KEI1), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.MaxuSpec2Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.MAXUTEK.KEI2), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.SeuSpec1Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.SEUTEK.KEI1), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.SeuSpec2Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.SEUTEK.KEI2), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.ScuSpec1Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.SCUTEK.KEI1), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.ScuSpec2Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.SCUTEK.KEI2), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.SayuSpec1Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.SAYUTEK.KEI1), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.SayuSpec2Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.SAYUTEK.KEI2), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.MedSpec1Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.MEDTEK.KEI1), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.MedSpec2Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.MEDTEK.KEI2), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.McdSpec1Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.MCDTEK.KEI1), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.McdSpec2Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.MCDTEK.KEI2), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.MaxdSpec1Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.MAXDTEK.KEI1), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.MaxdSpec2Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.MAXDTEK.KEI2), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.SedSpec1Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.SEDTEK.KEI1), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.SedSpec2Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.SEDTEK.KEI2), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.ScdSpec1Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.SCDTEK.KEI1), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.ScdSpec2Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.SCDTEK.KEI2), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.SaydSpec1Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.SAYDTEK.KEI1), paramType, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(paramSet.Parameters, mapping, StringTable.SaydSpec2Text(), JobLoader.GetRebarSpec(id, 18, 0, 0, slab.SAYDTEK.KEI2), paramType, DalraVik.EnumKind.no, false, true, false);
              // Only the thickness entry is filed under section dimensions here. The category is
              // switched back to rebar info straight after it.
              paramType = DiffCommon.EnumParamType.断面寸法;
              double thickness = slab.ATU;
              // ATU values below 1.0 are raised to 1.0: 0 or 0.5 become 1.0, while 150 stays 150.
              // This keeps the stored thickness at 1.0 or above.
              if (thickness < 1.0)
              {
                thickness = 1.0;
              }
              // Unlike the wall thickness, this value is stored as read from the job data and is
              // not passed through Ext.Tomm.
              AddEntry(paramSet.Parameters, StringTable.ThicknessText(), thickness, paramType, DalraVik.EnumKind.no, false, true, false);
              paramType = DiffCommon.EnumParamType.配筋情報;
              // The concrete name is fetched with id - 1 and the same constant 18 that the spec
              // lookups use.
              string concreteName = GarroLor.JobData.GetMateFC(id - 1, 18);
              // If no model material matches the name, the raw concrete name from the job data is
              // stored instead, so the entry is never null when GetMateFC returns a string.
              string materialName = RevitModelHelper.FindMaterialByName(concreteName)?.Name ?? concreteName;
              AddEntry(paramSet.Parameters, StringTable.Fragment19228Len16(), materialName, paramType, DalraVik.EnumKind.no, false, true, false);
              // Each record gets exactly one parameter set, the floor set built above.
              record.Families.Add(paramSet);
              // Records is shared state that this method only appends to and never clears. Records
              // are added in slab order, and then in id order within each slab.
              Records.Add(record);
            }
          }
        }
      }
      // Returning true does not signal that any record was added. It is returned even when no slab
      // produced a record.
      return true;
    }
  }
}
