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
    /// Lists the parameters of a wall type for carrying over into the model. g must be a WallType,
    /// because the thickness and material steps below cast it and throw on any other element. The
    /// order of the calls fixes the order of the entries in the returned list.
    /// </summary>
    private static List<ParamEntry> CollectWallParams(Element g, MappingTable.MappingEntry h)
    {
      List<ParamEntry> l = new List<ParamEntry>();
      // i is the category tag stamped on each entry. It starts with no category for the
      // identifying entries, then switches to rebar info and section dimensions before the calls
      // that belong to them.
      DiffCommon.EnumParamType i = DiffCommon.EnumParamType.no;
      AddGroupValues(l, h, g, StringTable.SymbolText(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.ReadTextAt17132Length18(), i, DalraVik.EnumKind.no, false, true);
      // This entry is read directly from g's own parameter and not through the mapping entry h,
      // which the group calls use.
      AddSingleParameter(l, g, StringTable.WallItemText(), i, DalraVik.EnumKind.no, false, true, 0);
      // From here on, every entry up to the thickness is filed as rebar info.
      i = DiffCommon.EnumParamType.配筋情報;
      AddGroupValues(l, h, g, StringTable.LookupText185(), i, DalraVik.EnumKind.no, false, true);
      AddGroupIdValues(l, h, g, StringTable.LookupText186(), i, DalraVik.EnumKind.no, true);
      // Group reads and paired parameter reads alternate in a fixed pattern, two parameter reads
      // then one group read with mode. Keep the sequence intact when inserting a new item so the
      // list order stays aligned with the table keys.
      AddParameterValues(l, h, g, i, StringTable.LookupText199(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText200(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText201(), i, DalraVik.EnumKind.no, false, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText202(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText203(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText204(), i, DalraVik.EnumKind.no, false, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText205(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText206(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText207(), i, DalraVik.EnumKind.no, false, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText208(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText209(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText210(), i, DalraVik.EnumKind.no, false, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText211(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText212(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText213(), i, DalraVik.EnumKind.no, false, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText214(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText215(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText216(), i, DalraVik.EnumKind.no, false, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText217(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText218(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText219(), i, DalraVik.EnumKind.no, false, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText220(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText221(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText222(), i, DalraVik.EnumKind.no, false, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText223(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText224(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText225(), i, DalraVik.EnumKind.no, false, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText226(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText227(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText228(), i, DalraVik.EnumKind.no, false, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText229(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText230(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText231(), i, DalraVik.EnumKind.no, false, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText232(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText233(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText234(), i, DalraVik.EnumKind.no, false, true);
      // These plain group reads use the same flags as the mode variants, so only the helper
      // differs from the block above.
      AddGroupValues(l, h, g, StringTable.LookupText235(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText236(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText237(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText238(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText239(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText240(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText241(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText242(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText243(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText244(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText245(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText246(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText247(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText248(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText249(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText250(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText251(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText252(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText253(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText254(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText255(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText256(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText257(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText258(), i, DalraVik.EnumKind.no, false, true);
      AddGroupWithMode(l, h, g, StringTable.LookupText183(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText184(), i, DalraVik.EnumKind.no, false, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText187(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText188(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText189(), i, DalraVik.EnumKind.no, false, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText190(), DalraVik.EnumKind.no, "");
      AddParameterValues(l, h, g, i, StringTable.LookupText191(), DalraVik.EnumKind.no, "");
      AddGroupWithMode(l, h, g, StringTable.LookupText192(), i, DalraVik.EnumKind.no, false, true);
      // Id-valued groups take one flag fewer than the other group helpers. The trailing true keeps
      // them consistent with the rest.
      AddGroupIdValues(l, h, g, StringTable.LookupText193(), i, DalraVik.EnumKind.no, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText194(), DalraVik.EnumKind.no, "");
      AddGroupIdValues(l, h, g, StringTable.LookupText195(), i, DalraVik.EnumKind.no, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText196(), DalraVik.EnumKind.no, "");
      AddGroupIdValues(l, h, g, StringTable.LookupText197(), i, DalraVik.EnumKind.no, true);
      AddParameterValues(l, h, g, i, StringTable.LookupText198(), DalraVik.EnumKind.no, "");
      AddGroupValues(l, h, g, StringTable.LookupText259(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText260(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText261(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText262(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText263(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText264(), i, DalraVik.EnumKind.no, false, true);
      AddGroupValues(l, h, g, StringTable.LookupText265(), i, DalraVik.EnumKind.no, false, true);
      // Thickness is the only entry in this list filed under section dimensions. The category is
      // set back to rebar info right after.
      i = DiffCommon.EnumParamType.断面寸法;
      // Thickness is the width of compound layer 0 alone, converted with Ext.Tomm. A multi-layer
      // wall type reports only its first layer here, not its total width.
      AddEntry(l, StringTable.ThicknessText(), Ext.Tomm(((WallType)g).GetCompoundStructure().GetLayerWidth(0)), i, DalraVik.EnumKind.no, false, true, false);
      i = DiffCommon.EnumParamType.配筋情報;
      // The material also comes from layer 0, so thickness and material always describe the same
      // layer.
      ElementId j = ((WallType)g).GetCompoundStructure().GetMaterialId(0);
      // The material is resolved in the document held by RevitModelHelper, not in g's own
      // document, so both must refer to the same model.
      string k = RevitModelHelper.Document.GetElement(j)?.Name ?? "";
      AddEntry(l, StringTable.Fragment19228Len16(), k, i, DalraVik.EnumKind.no, false, true, false);
      return l;
    }


    /// <summary>
    /// Builds one slab record for each pair of slab entry and id from GetSlabMinIds that
    /// IsCellAllowed accepts, and appends it to Records. A slab symbol with several accepted ids
    /// yields several records that share the symbol but have separate labels. The method returns
    /// true on every path that completes, so callers learn of a failure only through an exception.
    /// </summary>
    private static bool BuildRebarRecords()
    {
      // Every record takes its parameter names from the single floor mapping. This indexer throws
      // if that key is absent, before any slab is read.
      MappingTable.MappingEntry g = MappingTable.MappingsByFamily[(EnumFamily.床, EnumMappingBuzai.床)];
      // The slab list is copied after Remove0, so the loop below works on a fixed snapshot of the
      // job data.
      List<GarroLor.FileFormat.SSSSTAxStructure> x = GarroLor.JobData.SSSSTA.Remove0().ToList();
      DalraVik.EnumKind h = DalraVik.EnumKind.no;
      foreach ((GarroLor.FileFormat.SSSSTAxStructure, int) z in x.Select((item, index) => (item, index)))
      {
        GarroLor.FileFormat.SSSSTAxStructure j = z.Item1;
        // The trimmed symbol is used both to look up ids and as the record's symbol parameter, so
        // padded and unpadded symbols map to the same records.
        string k = j.Fugo.Trim();
        List<int> l = GetSlabMinIds(k);
        // Inside this block integer arithmetic throws on overflow instead of wrapping. This covers
        // the n - 1 passed to GetMateFC below.
        checked
        {
          foreach (int n in l)
          {
            if (IsCellAllowed(n, true))
            {
              bool o = false;
              string p = BuildLabel(k, n, o, DalraVik.EnumOCI.no);
              // The same default floor type is passed to every AddPairedParameters call for this
              // record. The slab's own data does not choose it.
              FloorType q = RevitModelHelper.GetDefaultFloorType();
              RebarRecord r = new RebarRecord(k, p, DalraVik.EnumBuzai.床, n);
              RebarRecord.ParameterSet s = new RebarRecord.ParameterSet(DalraVik.EnumFamily.床);
              DiffCommon.EnumParamType t = DiffCommon.EnumParamType.no;
              // The symbol is the only entry added with the first flag set to true and the second
              // set to false. All later entries use the opposite pair.
              AddMappedEntry(s.Parameters, g, StringTable.SymbolText(), k, t, DalraVik.EnumKind.no, true, false, false);
              t = DiffCommon.EnumParamType.断面寸法;
              // Each AddMappedEntry call tags its value with the current value of t. Setting t
              // before a group of calls decides which category those entries are filed under.
              AddMappedEntry(s.Parameters, g, StringTable.LookupText183(), j.Length3, t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.ReadTextAt4034Length12(), j.HN1ATU, t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.ReadTextAt3946Length16(), j.HN1LNG, t, DalraVik.EnumKind.no, false, true, false);
              t = DiffCommon.EnumParamType.配筋情報;
              AddMappedEntry(s.Parameters, g, StringTable.ReadTextAt17132Length18(), j.HTyp, t, DalraVik.EnumKind.no, false, true, false);
              // Each bar group adds its two bar values and then its pitch, in this fixed order for
              // all ten groups. The spec block below repeats the same group order.
              AddPairedParameters(s.Parameters, g, q, j.MEUTEK.KEI1, t, StringTable.MeuBar1Text(), h, false, "");
              AddPairedParameters(s.Parameters, g, q, j.MEUTEK.KEI2, t, StringTable.MeuBar2Text(), h, false, "");
              AddMappedEntry(s.Parameters, g, StringTable.MeuPitchText(), j.MEUTEK.PIT, t, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(s.Parameters, g, q, j.MCUTEK.KEI1, t, StringTable.McuBar1Text(), h, false, "");
              AddPairedParameters(s.Parameters, g, q, j.MCUTEK.KEI2, t, StringTable.McuBar2Text(), h, false, "");
              AddMappedEntry(s.Parameters, g, StringTable.McuPitchText(), j.MCUTEK.PIT, t, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(s.Parameters, g, q, j.MAXUTEK.KEI1, t, StringTable.MaxuBar1Text(), h, false, "");
              AddPairedParameters(s.Parameters, g, q, j.MAXUTEK.KEI2, t, StringTable.MaxuBar2Text(), h, false, "");
              AddMappedEntry(s.Parameters, g, StringTable.MaxuPitchText(), j.MAXUTEK.PIT, t, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(s.Parameters, g, q, j.SEUTEK.KEI1, t, StringTable.SeuBar1Text(), h, false, "");
              AddPairedParameters(s.Parameters, g, q, j.SEUTEK.KEI2, t, StringTable.SeuBar2Text(), h, false, "");
              AddMappedEntry(s.Parameters, g, StringTable.SeuPitchText(), j.SEUTEK.PIT, t, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(s.Parameters, g, q, j.SCUTEK.KEI1, t, StringTable.ScuBar1Text(), h, false, "");
              AddPairedParameters(s.Parameters, g, q, j.SCUTEK.KEI2, t, StringTable.ScuBar2Text(), h, false, "");
              AddMappedEntry(s.Parameters, g, StringTable.ScuPitchText(), j.SCUTEK.PIT, t, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(s.Parameters, g, q, j.SAYUTEK.KEI1, t, StringTable.SayuBar1Text(), h, false, "");
              AddPairedParameters(s.Parameters, g, q, j.SAYUTEK.KEI2, t, StringTable.SayuBar2Text(), h, false, "");
              AddMappedEntry(s.Parameters, g, StringTable.SayuPitchText(), j.SAYUTEK.PIT, t, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(s.Parameters, g, q, j.MEDTEK.KEI1, t, StringTable.MedBar1Text(), h, false, "");
              AddPairedParameters(s.Parameters, g, q, j.MEDTEK.KEI2, t, StringTable.MedBar2Text(), h, false, "");
              AddMappedEntry(s.Parameters, g, StringTable.MedPitchText(), j.MEDTEK.PIT, t, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(s.Parameters, g, q, j.MCDTEK.KEI1, t, StringTable.McdBar1Text(), h, false, "");
              AddPairedParameters(s.Parameters, g, q, j.MCDTEK.KEI2, t, StringTable.McdBar2Text(), h, false, "");
              AddMappedEntry(s.Parameters, g, StringTable.McdPitchText(), j.MCDTEK.PIT, t, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(s.Parameters, g, q, j.MAXDTEK.KEI1, t, StringTable.MaxdBar1Text(), h, false, "");
              AddPairedParameters(s.Parameters, g, q, j.MAXDTEK.KEI2, t, StringTable.MaxdBar2Text(), h, false, "");
              AddMappedEntry(s.Parameters, g, StringTable.MaxdPitchText(), j.MAXDTEK.PIT, t, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(s.Parameters, g, q, j.SEDTEK.KEI1, t, StringTable.SedBar1Text(), h, false, "");
              AddPairedParameters(s.Parameters, g, q, j.SEDTEK.KEI2, t, StringTable.SedBar2Text(), h, false, "");
              AddMappedEntry(s.Parameters, g, StringTable.SedPitchText(), j.SEDTEK.PIT, t, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(s.Parameters, g, q, j.SCDTEK.KEI1, t, StringTable.ScdBar1Text(), h, false, "");
              AddPairedParameters(s.Parameters, g, q, j.SCDTEK.KEI2, t, StringTable.ScdBar2Text(), h, false, "");
              AddMappedEntry(s.Parameters, g, StringTable.ScdPitchText(), j.SCDTEK.PIT, t, DalraVik.EnumKind.no, false, true, false);
              AddPairedParameters(s.Parameters, g, q, j.SAYDTEK.KEI1, t, StringTable.SaydBar1Text(), h, false, "");
              AddPairedParameters(s.Parameters, g, q, j.SAYDTEK.KEI2, t, StringTable.SaydBar2Text(), h, false, "");
              AddMappedEntry(s.Parameters, g, StringTable.SaydPitchText(), j.SAYDTEK.PIT, t, DalraVik.EnumKind.no, false, true, false);
              // GetRebarSpec receives the slab's own id n here, while GetMateFC below receives n -
              // 1. The two lookups use different indexing, so changing one does not call for
              // changing the other. The constant 18 is shared by all these spec calls and by the
              // material lookup.
              AddMappedEntry(s.Parameters, g, StringTable.MeuSpec1Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.MEUTEK.KEI1), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.MeuSpec2Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.MEUTEK.KEI2), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.McuSpec1Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.MCUTEK.KEI1), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.McuSpec2Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.MCUTEK.KEI2), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.MaxuSpec1Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.MAXUTEK.KEI1), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.MaxuSpec2Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.MAXUTEK.KEI2), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.SeuSpec1Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.SEUTEK.KEI1), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.SeuSpec2Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.SEUTEK.KEI2), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.ScuSpec1Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.SCUTEK.KEI1), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.ScuSpec2Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.SCUTEK.KEI2), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.SayuSpec1Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.SAYUTEK.KEI1), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.SayuSpec2Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.SAYUTEK.KEI2), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.MedSpec1Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.MEDTEK.KEI1), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.MedSpec2Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.MEDTEK.KEI2), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.McdSpec1Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.MCDTEK.KEI1), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.McdSpec2Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.MCDTEK.KEI2), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.MaxdSpec1Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.MAXDTEK.KEI1), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.MaxdSpec2Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.MAXDTEK.KEI2), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.SedSpec1Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.SEDTEK.KEI1), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.SedSpec2Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.SEDTEK.KEI2), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.ScdSpec1Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.SCDTEK.KEI1), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.ScdSpec2Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.SCDTEK.KEI2), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.SaydSpec1Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.SAYDTEK.KEI1), t, DalraVik.EnumKind.no, false, true, false);
              AddMappedEntry(s.Parameters, g, StringTable.SaydSpec2Text(), JobLoader.GetRebarSpec(n, 18, 0, 0, j.SAYDTEK.KEI2), t, DalraVik.EnumKind.no, false, true, false);
              // The category switches back for thickness, so the thickness entry is filed beside
              // the section entries added earlier, not among the rebar entries.
              t = DiffCommon.EnumParamType.断面寸法;
              // The thickness is raised to at least 1.0: a job value of 0 or less is stored as
              // 1.0, while a value of 1.5 stays 1.5.
              double u = j.ATU;
              if (u < 1.0)
              {
                u = 1.0;
              }
              AddEntry(s.Parameters, StringTable.ThicknessText(), u, t, DalraVik.EnumKind.no, false, true, false);
              t = DiffCommon.EnumParamType.配筋情報;
              // The concrete material name is taken from the job data for this slab's id and the
              // same constant 18.
              string v = GarroLor.JobData.GetMateFC(n - 1, 18);
              // If the model has a material with this name, its Name is stored. Otherwise the
              // job's text is kept as it is, so the entry is never left empty only because the
              // model lacks that material.
              string w = RevitModelHelper.FindMaterialByName(v)?.Name ?? v;
              AddEntry(s.Parameters, StringTable.Fragment19228Len16(), w, t, DalraVik.EnumKind.no, false, true, false);
              // The parameter set is attached to the record before the record is added to Records.
              // Each record therefore holds exactly one floor parameter set.
              r.Families.Add(s);
              Records.Add(r);
            }
          }
        }
      }
      return true;
    }
  }
}
