/*
 * For each slab section left in JobData.SSSSTA after Remove0, collects the distinct storeys where
 * slab configurations with the same mark sit, then, for each storey that IsCellAllowed accepts,
 * finds or creates a Revit floor type. It fills that type's mapped parameters from the section and
 * from per-storey rebar specs, then gives it a one-layer structural compound structure. Shared
 * inputs are JobData, MappingTable and JobLoader, and warnings go to LogBuilder. The progress bar
 * advances once per section, whether or not any floor type results.
 */
using Autodesk.Revit.DB;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;
using System.Collections.Generic;
using System.Linq;
using DiffCommon;

namespace App.Conversion
{
    internal partial class FoundationBuilder
    {
        /// <summary>
        /// Runs every write in one pass over the section list and returns true whenever it
        /// finishes; there is no path that returns false.
        /// </summary>
        private static bool ImportFloors(FrmProgressBar progress)
        {
            // One mapping entry, keyed by floor family and floor member, is reused for every
            // parameter write on every floor type this method touches.
            var mapping = MappingTable.MappingsByFamily[(EnumFamily.床, EnumMappingBuzai.床)];
            // Materialising to a list fixes the count used both for the progress bar maximum and
            // for the "n of total" text.
            var slabSections = JobData.SSSSTA.Remove0().ToList();
            int structCount = slabSections.Count;
            // With Maximum equal to the section count, the last section reports iIdx + 1 ==
            // structCount, so the bar ends full; for 3 sections it reports 1, 2, 3.
            progress.progressBar.Maximum = structCount;
            foreach ((var 床断面, int iIdx) in slabSections.Select((value, i) => (value, i)))
            {
                progress.AdvanceProgress(iIdx + 1, BuildProgressText(ExtEnumText.ToText(EnumBuzai.床, false) + StringTable.LookupText332(), 床断面.Fugo, iIdx + 1, structCount), "", "");
                // A slab configuration belongs to this section when its mark equals the
                // section's Fugo exactly, so marks must match without trimming here.
                var 床configs = JobData.SLABhai.Remove0().Where(床config => 床断面.Fugo == 床config.Fugo).ToList();
                // Holds distinct storeys in first-seen order; the Contains check keeps duplicates
                // out, so one section yields at most one floor type per storey.
                List<int> storeys = new List<int>();
                foreach (var 床config in 床configs)
                {
                    // Configurations with no node ids contribute no storey and are skipped.
                    var nodeIds = GetSlabNodeIds(床config);
                    if (nodeIds.Any())
                    {
                        // The lowest node id becomes the storey; ids {5, 3, 7} give storey 3, and
                        // a second configuration also giving 3 is not added again.
                        var storey = nodeIds.Min();
                        if (!storeys.Contains(storey))
                        {
                            storeys.Add(storey);
                        }
                    }
                }

                // Each floor type is built here, so a section whose configurations all lack node
                // ids, or match none, creates nothing but still advanced the progress bar.
                foreach (var storey in storeys)
                {
                    if (IsCellAllowed(storey, true))
                    {
                        // The trimmed mark feeds the type name and the mark parameter, while
                        // configuration matching above compared the untrimmed mark.
                        var fugo = 床断面.Fugo.Trim();
                        bool is打増 = false;
                        // Every type built here carries is打増 false and EnumOCI.no in its label, so
                        // it cannot share a name with labels built with other flags.
                        var typeName = BuildLabel(fugo, storey, is打増, EnumOCI.no);
                        // Looking up by name first makes a rerun update the existing type instead
                        // of creating another with the same name.
                        FloorType 床Type = RevitModelHelper.FindFloorTypeByName(typeName);
                        if (床Type == null) 床Type = RevitModelHelper.DuplicateDefaultFloorType(typeName);
                        // SetMappedParameters takes the parameter name before the value, the
                        // reverse of SetMappedTextParameters below.
                        SetMappedParameters(床Type, mapping, StringTable.FugoName(), fugo, true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.LookupText183(), 床断面.Length3, true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.ReadTextAt17132Length18(), 床断面.HTyp, true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.ReadTextAt4034Length12(), 床断面.HN1ATU, true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.ReadTextAt3946Length16(), 床断面.HN1LNG, true, false, false);
                        // Each bar group gets three writes in a fixed pattern: KEI1 and KEI2
                        // through SetMappedTextParameters with an empty final argument, then PIT
                        // through SetMappedParameters.
                        SetMappedTextParameters(床Type, mapping, 床断面.MEUTEK.KEI1, StringTable.MeutekKei1Name(), "");
                        SetMappedTextParameters(床Type, mapping, 床断面.MEUTEK.KEI2, StringTable.MeutekKei2Name(), "");
                        // Pitch writes pass false as the first flag, except the SCDTEK and SAYDTEK
                        // pitches, which pass true.
                        SetMappedParameters(床Type, mapping, StringTable.MeutekPitchName(), 床断面.MEUTEK.PIT, false, false, false);
                        SetMappedTextParameters(床Type, mapping, 床断面.MCUTEK.KEI1, StringTable.McutekKei1Name(), "");
                        SetMappedTextParameters(床Type, mapping, 床断面.MCUTEK.KEI2, StringTable.McutekKei2Name(), "");
                        SetMappedParameters(床Type, mapping, StringTable.McutekPitchName(), 床断面.MCUTEK.PIT, false, false, false);
                        SetMappedTextParameters(床Type, mapping, 床断面.MAXUTEK.KEI1, StringTable.MaxutekKei1Name(), "");
                        SetMappedTextParameters(床Type, mapping, 床断面.MAXUTEK.KEI2, StringTable.MaxutekKei2Name(), "");
                        SetMappedParameters(床Type, mapping, StringTable.MaxutekPitchName(), 床断面.MAXUTEK.PIT, false, false, false);
                        SetMappedTextParameters(床Type, mapping, 床断面.SEUTEK.KEI1, StringTable.SeutekKei1Name(), "");
                        SetMappedTextParameters(床Type, mapping, 床断面.SEUTEK.KEI2, StringTable.SeutekKei2Name(), "");
                        SetMappedParameters(床Type, mapping, StringTable.SeutekPitchName(), 床断面.SEUTEK.PIT, false, false, false);
                        SetMappedTextParameters(床Type, mapping, 床断面.SCUTEK.KEI1, StringTable.ScutekKei1Name(), "");
                        SetMappedTextParameters(床Type, mapping, 床断面.SCUTEK.KEI2, StringTable.ScutekKei2Name(), "");
                        SetMappedParameters(床Type, mapping, StringTable.ScutekPitchName(), 床断面.SCUTEK.PIT, false, false, false);
                        SetMappedTextParameters(床Type, mapping, 床断面.SAYUTEK.KEI1, StringTable.SayutekKei1Name(), "");
                        SetMappedTextParameters(床Type, mapping, 床断面.SAYUTEK.KEI2, StringTable.SayutekKei2Name(), "");
                        SetMappedParameters(床Type, mapping, StringTable.SayutekPitchName(), 床断面.SAYUTEK.PIT, false, false, false);
                        // From MEDTEK onward the same six group names repeat with D in place of U,
                        // covering the second set of groups.
                        SetMappedTextParameters(床Type, mapping, 床断面.MEDTEK.KEI1, StringTable.MedtekKei1Name(), "");
                        SetMappedTextParameters(床Type, mapping, 床断面.MEDTEK.KEI2, StringTable.MedtekKei2Name(), "");
                        SetMappedParameters(床Type, mapping, StringTable.MedtekPitchName(), 床断面.MEDTEK.PIT, false, false, false);
                        SetMappedTextParameters(床Type, mapping, 床断面.MCDTEK.KEI1, StringTable.McdtekKei1Name(), "");
                        SetMappedTextParameters(床Type, mapping, 床断面.MCDTEK.KEI2, StringTable.McdtekKei2Name(), "");
                        SetMappedParameters(床Type, mapping, StringTable.McdtekPitchName(), 床断面.MCDTEK.PIT, false, false, false);
                        SetMappedTextParameters(床Type, mapping, 床断面.MAXDTEK.KEI1, StringTable.MaxdtekKei1Name(), "");
                        SetMappedTextParameters(床Type, mapping, 床断面.MAXDTEK.KEI2, StringTable.MaxdtekKei2Name(), "");
                        SetMappedParameters(床Type, mapping, StringTable.MaxdtekPitchName(), 床断面.MAXDTEK.PIT, false, false, false);
                        SetMappedTextParameters(床Type, mapping, 床断面.SEDTEK.KEI1, StringTable.SedtekKei1Name(), "");
                        SetMappedTextParameters(床Type, mapping, 床断面.SEDTEK.KEI2, StringTable.SedtekKei2Name(), "");
                        SetMappedParameters(床Type, mapping, StringTable.SedtekPitchName(), 床断面.SEDTEK.PIT, false, false, false);
                        SetMappedTextParameters(床Type, mapping, 床断面.SCDTEK.KEI1, StringTable.ScdtekKei1Name(), "");
                        SetMappedTextParameters(床Type, mapping, 床断面.SCDTEK.KEI2, StringTable.ScdtekKei2Name(), "");
                        SetMappedParameters(床Type, mapping, StringTable.ScdtekPitchName(), 床断面.SCDTEK.PIT, true, false, false);
                        SetMappedTextParameters(床Type, mapping, 床断面.SAYDTEK.KEI1, StringTable.SaydtekKei1Name(), "");
                        SetMappedTextParameters(床Type, mapping, 床断面.SAYDTEK.KEI2, StringTable.SaydtekKei2Name(), "");
                        SetMappedParameters(床Type, mapping, StringTable.SaydtekPitchName(), 床断面.SAYDTEK.PIT, true, false, false);


                        // Spec writes mirror the KEI1/KEI2 writes group by group; each passes the
                        // storey, the fixed arguments 18, 0, 0 and that group's KEI value to
                        // JobLoader.GetRebarSpec, and writes the result with the first flag true.
                        SetMappedParameters(床Type, mapping, StringTable.MeutekKei1SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.MEUTEK.KEI1), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.MeutekKei2SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.MEUTEK.KEI2), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.McutekKei1SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.MCUTEK.KEI1), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.McutekKei2SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.MCUTEK.KEI2), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.MaxutekKei1SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.MAXUTEK.KEI1), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.MaxutekKei2SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.MAXUTEK.KEI2), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.SeutekKei1SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.SEUTEK.KEI1), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.SeutekKei2SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.SEUTEK.KEI2), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.ScutekKei1SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.SCUTEK.KEI1), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.ScutekKei2SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.SCUTEK.KEI2), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.SayutekKei1SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.SAYUTEK.KEI1), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.SayutekKei2SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.SAYUTEK.KEI2), true, false, false);
                        // The second half repeats the same groups with D in place of U, in the
                        // same order as the diameter writes.
                        SetMappedParameters(床Type, mapping, StringTable.MedtekKei1SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.MEDTEK.KEI1), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.MedtekKei2SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.MEDTEK.KEI2), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.McdtekKei1SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.MCDTEK.KEI1), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.McdtekKei2SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.MCDTEK.KEI2), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.MaxdtekKei1SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.MAXDTEK.KEI1), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.MaxdtekKei2SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.MAXDTEK.KEI2), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.SedtekKei1SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.SEDTEK.KEI1), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.SedtekKei2SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.SEDTEK.KEI2), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.ScdtekKei1SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.SCDTEK.KEI1), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.ScdtekKei2SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.SCDTEK.KEI2), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.SaydtekKei1SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.SAYDTEK.KEI1), true, false, false);
                        SetMappedParameters(床Type, mapping, StringTable.SaydtekKei2SpecName(), JobLoader.GetRebarSpec(storey, 18, 0, 0, 床断面.SAYDTEK.KEI2), true, false, false);
                        // The concrete lookup takes storey - 1, unlike the rebar lookups above that
                        // take storey itself.
                        var materialid = RevitModelHelper.GetOrCreateMaterial(JobData.GetMateFC(storey - 1, 18), true, false);
                        // The section's ATU value becomes the layer thickness before the clamp
                        // below.
                        double thickness = 床断面.ATU;
                        // Values below 1, including zero and negatives, are logged as a warning
                        // naming the type and replaced with 1; an ATU of 0.5 becomes 1.
                        if (thickness < 1)
                        {
                            LogBuilder.AddEntry(EnumLogType.警告, StringTable.LookupText334() + typeName + StringTable.ReadTextAt23246Length4(), "", "");
                            thickness = 1;
                        }
                        // The single layer holds the clamped thickness, passed through Toft, and
                        // the material found or created from the storey's concrete lookup.
                        var 構成 = Autodesk.Revit.DB.CompoundStructure.CreateSingleLayerCompoundStructure(MaterialFunctionAssignment.Structure, thickness.Toft(), materialid);
                        // NoEndCap is set on the structure itself before it is assigned, so the
                        // type receives it together with the layer.
                        構成.EndCap = EndCapCondition.NoEndCap;
                        // Index 0 is the only layer just created, so the structural material
                        // points at it.
                        構成.StructuralMaterialIndex = 0;
                        // Assigning the structure replaces whatever layers the type already had,
                        // so a rerun overwrites the thickness and material of a found type.
                        床Type.SetCompoundStructure(構成);
                    }
                }
            }
            // Any exception from a lookup or parameter write leaves this method unhandled, so a
            // true result only means the loop ran to the end.
            return true;
        }
    }
}
