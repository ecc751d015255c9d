/*
 * Writes converted structure data onto Revit family types: steel columns get a found or duplicated
 * type per floor with section, radius, material and concrete values, and beams are expanded into
 * RC and steel family candidates per floor. WriteSteelColumnParams looks up the mapping for the
 * item's family kind, builds a type label from item.Fugo and the floor, and fills parameters
 * through SetMappedParameters. ConvertStructureList calls WriteBeamParams for each beam while
 * advancing a progress bar. WriteBeamParams takes distinct (RC family, steel family, orientation)
 * triples from BuildFamilyCandidates and hands each non-empty side to its writer. Each triple
 * comes from ResolveFamilyPair, which combines ResolveRcFamily, ClassifyBeamFamily and, when
 * either reports a flag, the connection orientation.
 */
using static DalraVik.VALDANIAExt;
using DalraVik;
using GarroLor;
using System.Collections.Generic;
using System.Linq;
using System;
using Autodesk.Revit.DB;
using DiffCommon;
namespace App.Conversion;



internal partial class FoundationBuilder
{

    /// <summary>
    /// Walks floors item.Bkai through item.Tkai, skips floors that IsCellAllowed rejects, and for
    /// each remaining floor finds or creates the family type and writes its parameters. It returns
    /// true on every path that reaches the end; for the 基礎柱 kind it writes only floor 1.
    /// </summary>
    private static bool WriteSteelColumnParams(GarroLor.FileFormat.CCCSTAxStructure item, EnumBuzai buzai)
    {
        // isTop is fixed to true, so the family lookup, the type and offset, and the CFT check
        // below always take their "true" side.
        var isTop = true;
        var familyKind = item.GetFamily(isTop);
        for (int i = item.Bkai; i <= item.Tkai; i++)
        {
            var isFoundation = false;
            if (buzai == EnumBuzai.基礎柱)
            {
                // For the foundation-column kind the floor index is forced to 1 on every pass, and
                // since the loop bound stays item.Tkai, this branch sets i back to 1 each time and
                // the loop ends through the break at the end of its body.
                i = 1;
                isFoundation = true;
            }
            // Foundation columns bypass the cell check entirely; other kinds pass false as the
            // second argument, whereas WriteBeamParams passes true.
            if (!(isFoundation || IsCellAllowed(i, false)))
            {
                continue;
            }
            var fugo = item.Fugo;
            var mapping = MappingTable.MappingsByFamily[(familyKind, EnumMappingBuzai.S柱)];

            var family = RevitModelHelper.FindFamilyByName(mapping.FamilyName);
            // The label is built with EnumOCI.no, so column type names never carry a connection
            // orientation. The same item and floor yield the same label on a later run.
            var label = BuildLabel(fugo, i, isFoundation, EnumOCI.no);
            var symbol = RevitModelHelper.FindFamilySymbolByName(family, label);
            // When no type has this label, the family's first type is duplicated under it, so a
            // later run for the same item and floor finds and overwrites that type instead of
            // creating another.
            if (symbol == null)
            {
                symbol = RevitModelHelper.DuplicateFirstFamilySymbol(family, label);
            }
            SetMappedParameters(symbol, mapping, StringTable.FugoParameterName(), fugo, true, false, false);
            // A foundation column gets empty text for both of these parameters; other columns get
            // Zname[i] for both, so i must be a valid index into Zname.
            SetMappedParameters(symbol, mapping, StringTable.LookupText285(), isFoundation ? "" : GarroLor.JobData.JikuName.Zname[i], true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.LookupText286(), isFoundation ? "" : GarroLor.JobData.JikuName.Zname[i], true, false, false);
            // With isTop fixed to true, this parameter is always written as 1.
            SetMappedParameters(symbol, mapping, StringTable.ReadText12806Len10(), (isTop ? 1 : 0), true, false, false);
            // The member kind text is written straight through LookupParameter on the type, not
            // through the mapping table.
            RevitModelHelper.SetParameterValue(symbol.LookupParameter(StringTable.BuzaiParameterName()), buzai.ToText(false), true, false, false);
            string cs2Lx = "", cs2Ly = "", cs2tx = "", cs2ty = "", Ltx="", Lty = "";
            // For T-shaped sections, tKind decides whether the X pair (T1, T2) or the Y pair (T3,
            // T4) of bottom and top shapes goes into the variant-specific parameters. Any other
            // tKind value writes none of them.
            if (familyKind.GetShape() == EnumShapeClmS.T)
            {
                item.GetTypeAndOffset(out var tKind, out var tOffset, isTop);
                if (tKind ==  EnumT.T1) 
                {
                    // T1 writes the bottom and top X shapes' HH, BB, TW and TF to one set of
                    // names; T2 below writes the same X values to a second set of names.
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt12774Length12(), item.BXShape.HH, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt12736Length12(), item.BXShape.BB, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt12660Length14(), item.BXShape.TW, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt12586Length14(), item.BXShape.TF, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText7726Len12(), item.TXShape.HH, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText12476Len12(), item.TXShape.BB, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText12386Len14(), item.TXShape.TW, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText12254Len14(), item.TXShape.TF, true, false, false);
                }
                else if (tKind == EnumT.T2)
                {
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt12166Length12(), item.BXShape.HH, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt12072Length12(), item.BXShape.BB, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt12018Length14(), item.BXShape.TW, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt11946Length14(), item.BXShape.TF, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText11846Len12(), item.TXShape.HH, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText11736Len12(), item.TXShape.BB, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText16894Len14(), item.TXShape.TW, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText11614Len14(), item.TXShape.TF, true, false, false);
                }
                else if (tKind == EnumT.T3)
                {
                    // T3 and T4 mirror T1 and T2, but with the bottom and top Y shapes.
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt11488Length12(), item.BYShape.HH, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt11448Length12(), item.BYShape.BB, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt11366Length14(), item.BYShape.TW, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt11260Length14(), item.BYShape.TF, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText11036Len12(), item.TYShape.HH, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText10918Len12(), item.TYShape.BB, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText10874Len14(), item.TYShape.TW, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText10702Len14(), item.TYShape.TF, true, false, false);
                }
                else if (tKind == EnumT.T4)
                {
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt10594Length12(), item.BYShape.HH, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt10568Length12(), item.BYShape.BB, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt10424Length14(), item.BYShape.TW, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt10370Length14(), item.BYShape.TF, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText10282Len12(), item.TYShape.HH, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText10218Len12(), item.TYShape.BB, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText10148Len14(), item.TYShape.TW, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText9970Len14(), item.TYShape.TF, true, false, false);
                }
            }
            else if (familyKind.GetShape() == EnumShapeClmS.B)
            {
                // Only the four X variants listed here write the X shapes; every other B-shape
                // family, including the Y variants, falls to the else branch and writes the Y
                // shapes.
                if (familyKind == EnumFamily.BR型X_CFT || familyKind == EnumFamily.BR型X_2 || familyKind == EnumFamily.B型X_CFT || familyKind == EnumFamily.B型X_2)
                {
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt9866Length12(), item.BXShape.HH, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt9778Length12(), item.BXShape.BB, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt9748Length14(), item.BXShape.TW, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt9654Length14(), item.BXShape.TF, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText9564Len12(), item.TXShape.HH, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText9476Len12(), item.TXShape.BB, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText9388Len14(), item.TXShape.TW, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText9264Len14(), item.TXShape.TF, true, false, false);
                }
                else 
                {
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt9188Length12(), item.BYShape.HH, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt9012Length12(), item.BYShape.BB, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt8918Length14(), item.BYShape.TW, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadTextAt8830Length14(), item.BYShape.TF, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText8720Len12(), item.TYShape.HH, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText22444Len12(), item.TYShape.BB, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText8554Len14(), item.TYShape.TW, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText8508Len14(), item.TYShape.TF, true, false, false);
                }
            }
            // For every family kind, all four shapes' HH, BB, TW and TF are written again to a
            // general set of names, after and in addition to any variant-specific names written
            // above.
            SetMappedParameters(symbol, mapping, StringTable.ReadTextAt8374Length8(), item.BXShape.HH, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadTextAt8298Length8(), item.BXShape.BB, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadTextAt8288Length10(), item.BXShape.TW, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadTextAt8224Length10(), item.BXShape.TF, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadTextAt8086Length8(), item.BYShape.HH, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadTextAt8078Length8(), item.BYShape.BB, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadTextAt7998Length10(), item.BYShape.TW, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadTextAt7988Length10(), item.BYShape.TF, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadText7914Len8(), item.TXShape.HH, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadText7864Len8(), item.TXShape.BB, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadText7810Len10(), item.TXShape.TW, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadText7784Len10(), item.TXShape.TF, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadText7702Len8(), item.TYShape.HH, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadText7668Len8(), item.TYShape.BB, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadText7604Len10(), item.TYShape.TW, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadText7572Len10(), item.TYShape.TF, true, false, false);
            // The HR variants replace an RR of 0 with 0.5, so RR 0 is written as 0.5 and RR 15 as
            // 15. The BR variants below write RR unchanged, so 0 stays 0.
            if (familyKind == EnumFamily.HR型X_2)
            {
                var radius = item.BXShape.RR == 0d ? 0.5 : item.BXShape.RR;
                SetMappedParameters(symbol, mapping, StringTable.RadiusBottomXName(), radius, true, false, false);
                radius = item.TXShape.RR == 0d ? 0.5 : item.TXShape.RR;
                SetMappedParameters(symbol, mapping, StringTable.ReadText7218Len8(), radius, true, false, false);
            }
            else if (familyKind == EnumFamily.HR型Y_2)
            {
                var radius = item.BYShape.RR == 0d ? 0.5 : item.BYShape.RR;
                SetMappedParameters(symbol, mapping, StringTable.RadiusBottomYName(), radius, true, false, false);
                radius = item.TYShape.RR == 0d ? 0.5 : item.TYShape.RR;
                SetMappedParameters(symbol, mapping, StringTable.ReadText7064Len8(), radius, true, false, false);
            }
            else if (familyKind == EnumFamily.BR型X_2 || familyKind == EnumFamily.BR型X_CFT)
            {
                SetMappedParameters(symbol, mapping, StringTable.RadiusBottomXAltName(), item.BXShape.RR, true, false, false);
                SetMappedParameters(symbol, mapping, StringTable.ReadText7218Len12(), item.TXShape.RR, true, false, false);
            }
            else if (familyKind == EnumFamily.BR型Y_2 || familyKind == EnumFamily.BR型Y_CFT)
            {
                SetMappedParameters(symbol, mapping, StringTable.RadiusBottomYAltName(), item.BYShape.RR, true, false, false);
                SetMappedParameters(symbol, mapping, StringTable.ReadText7064Len12(), item.TYShape.RR, true, false, false);
            }
            if(familyKind == EnumFamily.BH型X_2 || familyKind == EnumFamily.BH型Y_2 || familyKind == EnumFamily.B型X_2 || familyKind == EnumFamily.B型X_CFT || familyKind == EnumFamily.B型Y_2 || familyKind == EnumFamily.B型Y_CFT)
            {
                // Each of these families names its rounded counterpart. The mapping for that
                // family is then compared by family name with the type being edited, and all
                // radius parameters are written only when the two match.
                var roundedFamily =
                    familyKind == EnumFamily.BH型X_2 ? EnumFamily.HR型X_2 :
                    familyKind == EnumFamily.B型X_2 ? EnumFamily.BR型X_2 :
                    familyKind == EnumFamily.BH型Y_2 ? EnumFamily.HR型Y_2 :
                    familyKind == EnumFamily.B型X_CFT ? EnumFamily.BR型X_CFT :
                    familyKind == EnumFamily.B型Y_2 ? EnumFamily.BR型Y_2 :
                    familyKind == EnumFamily.B型Y_CFT ? EnumFamily.BR型Y_CFT : EnumFamily.no;
                // For example, with B型X_2 the family name in the BR型X_2 mapping is compared with
                // symbol.FamilyName, and the eight writes below run only when the two names match.
                if (MappingTable.MappingsByFamily[(roundedFamily, EnumMappingBuzai.S柱)].FamilyName == symbol.FamilyName)
                {
                    SetMappedParameters(symbol, mapping, StringTable.RadiusBottomXName(), item.BXShape.RR, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.RadiusBottomYName(), item.BYShape.RR, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.RadiusBottomXAltName(), item.BXShape.RR, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.RadiusBottomYAltName(), item.BYShape.RR, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText7218Len8(), item.TXShape.RR, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText7064Len8(), item.TYShape.RR, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText7218Len12(), item.TXShape.RR, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.ReadText7064Len12(), item.TYShape.RR, true, false, false);
                }
            }



            // The four KEI texts are copied, and any that equal KeiDefaultText are replaced by
            // LookupText167 before they are written.
            cs2Lx = item.BXShape.KEI;
            cs2Ly = item.BYShape.KEI;
            cs2tx = item.TXShape.KEI;
            cs2ty = item.TYShape.KEI;
            
            
            if (cs2tx == StringTable.KeiDefaultText())
                cs2tx = StringTable.LookupText167();
            if (cs2ty == StringTable.KeiDefaultText())
                cs2ty = StringTable.LookupText167();
            if (cs2Lx == StringTable.KeiDefaultText())
                cs2Lx = StringTable.LookupText167();
            if (cs2Ly == StringTable.KeiDefaultText())
                cs2Ly = StringTable.LookupText167();
            

            // Each shape's KEI text is written to its own parameter before the combined values are
            // derived below.
            SetMappedParameters(symbol, mapping, StringTable.ReadText6942Len14(), cs2tx, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadText6784Len14(), cs2Lx, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadText6730Len14(), cs2ty, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadText6664Len14(), cs2Ly, true, false, false);
            

            // cs2L takes the top X text, or the top Y text when top X is empty; cs2t does the same
            // with bottom X and bottom Y. For example, cs2tx "" and cs2ty "P" give cs2L "P". If
            // both are empty, the result is empty.
            var cs2L = cs2tx != "" ? cs2tx : cs2ty; 
            var cs2t = cs2Lx != "" ? cs2Lx : cs2Ly; 
            SetMappedParameters(symbol, mapping, StringTable.ReadText6560Len12(), cs2L, true, false, false);
            SetMappedParameters(symbol, mapping, StringTable.ReadText6484Len12(), cs2t, true, false, false);


            // The variables are reused here. Ltx and Lty now hold the bottom X and Y steel
            // material names from GetMateSteel of MM, and cs2tx and cs2ty are overwritten with the
            // top ones. The KEI texts they held have already been written above.
            Ltx = GarroLor.JobData.GetMateSteel(item.BXShape.MM);
            Lty = GarroLor.JobData.GetMateSteel(item.BYShape.MM);
            cs2tx = GarroLor.JobData.GetMateSteel(item.TXShape.MM);
            cs2ty = GarroLor.JobData.GetMateSteel(item.TYShape.MM);

            // These material writes pass true as the last flag, unlike the dimension writes above,
            // which pass false.
            SetMappedParameters(symbol, mapping, StringTable.ReadText6338Len14(), cs2tx, true, false, true);
            SetMappedParameters(symbol, mapping, StringTable.ReadText6226Len14(), Ltx, true, false, true);
            SetMappedParameters(symbol, mapping, StringTable.ReadText6138Len14(), cs2ty, true, false, true);
            SetMappedParameters(symbol, mapping, StringTable.ReadText6070Len14(), Lty, true, false, true);

            // The combined material values mirror the KEI ones, except that the variable roles
            // change: cs2L takes bottom X or else bottom Y, and cs2t takes top X or else top Y.
            cs2L = Ltx != "" ? Ltx : Lty;
            cs2t = cs2tx != "" ? cs2tx : cs2ty;

            SetMappedParameters(symbol, mapping, StringTable.ReadText5938Len12(), cs2t, true, false, true);
            SetMappedParameters(symbol, mapping, StringTable.ReadText5814Len12(), cs2L, true, false, true);
            
            // With isTop true, only item.TCFT is compared here; item.BCFT is never read.
            if((isTop ? item.TCFT:item.BCFT) == StringTable.ReadTextAt312Length2()) 
            {
                // The concrete value is looked up for floor i with code 6, so a foundation column
                // uses floor 1. This write is the only one in the method that passes true as the
                // second flag.
                var buzaiCode = 6;
                var concreteFc = GarroLor.JobData.GetMateFC(i, buzaiCode);
                SetMappedParameters(symbol, mapping, StringTable.ReadText5678Len20(), concreteFc, true, true, false);
            }

            // The structural material is skipped only when the licence feature is on and the
            // family kind's text contains the table text. Otherwise it is written.
            if (!LicenseManager.HasSmzFeature || !familyKind.ToText().Contains(StringTable.ReadTextAt5606Length6()))
            {
                
                // The first non-empty name wins, in the order bottom X, bottom Y, top X, top Y.
                // For example, Ltx "", Lty "" and cs2tx "M" give "M"; if all four are empty, the
                // empty cs2ty is written.
                var materialName = Ltx != "" ? Ltx : Lty != "" ? Lty : cs2tx != "" ? cs2tx  : cs2ty;
                RevitModelHelper.SetParameterValue(symbol.get_Parameter(StructuralMaterialParam), materialName, true, false, true);
            }

            // Leaves after the single foundation pass, because i was reset to 1 and would
            // otherwise repeat.
            if (isFoundation)
            {
                break;
            }
        }
        return true;
    }

    private static void ConvertStructureList(DalraVik.FrmProgressBar progress, List<GarroLor.FileFormat.GGGSTAxStructure> beams, EnumBuzai buzai)
    {
        // The bar's maximum is the beam count; with an empty list it is set to 0 and the loop does
        // not run.
        int count = beams.Count;
        progress.progressBar.Maximum = count;
        // index is zero-based, so the progress shown is index + 1 of count. For example, the third
        // of ten beams reports 3 of 10.
        foreach (var (item, index) in beams.Select((a, i) => (a, i)))
        {
            progress.AdvanceProgress(index + 1, BuildProgressText(buzai.ToText(false) + StringTable.LookupText332(), item.Fugo, index + 1, count), "", "");
            WriteBeamParams(item, buzai);
        }
    }

    private static void WriteBeamParams(GarroLor.FileFormat.GGGSTAxStructure item, EnumBuzai buzai)
    {



        // kiso is true for beam kinds and for the two foundation girder kinds. For those, the
        // floor is fixed at 1 and the cell check is skipped.
        var isBeam = buzai.IsBeam();
        var kiso = isBeam || buzai == EnumBuzai.基礎大梁 || buzai == EnumBuzai.片持基礎大梁;
        for (int i = item.Bkai; i <= item.Tkai; i++)
        {
            // Each floor runs inside its own try, so an exception on one floor is logged and the
            // loop continues with the next floor.
            try
            {
                var floor = kiso ? 1 : i;
                if (!kiso && (!IsCellAllowed(floor, true)))
                {
                    continue;
                }
                // A candidate can name an RC family, a steel family or both; each side that is not
                // EnumFamily.no gets its own writer, with the candidate's orientation.
                foreach (var candidate  in BuildFamilyCandidates(item, floor, buzai))
                {
                    if (candidate.Item1 != EnumFamily.no)
                    {
                        WriteRcBeamParameters(item, buzai, isBeam, kiso, floor, candidate.Item1, candidate.Item3);
                    }
                    if (candidate.Item2 != EnumFamily.no)
                    {
                        WriteSteelBeamParameters(item, buzai, isBeam, kiso, floor, candidate.Item2, candidate.Item3);
                    }
                }
            }
            catch (Exception ex)
            {
                CommonHelpers.LogException(ex, "");
            }
        }
    }

    /// <summary>
    /// Returns at least one triple in every case. Girder kinds get one triple per distinct haunch
    /// result for this item.Fugo and floor, or a single fallback triple when none match; other
    /// kinds always get exactly one triple resolved without a haunch.
    /// </summary>
    private static List<(EnumFamily, EnumFamily, EnumOCI)> BuildFamilyCandidates(GarroLor.FileFormat.GGGSTAxStructure item, int floor, EnumBuzai kind)
    {
        var ret = new List<(EnumFamily, EnumFamily, EnumOCI)>();
        if (kind.IsGir())
        {
            var haunches = GarroLor.JobData.GGhai.Where(a => a.Fugo == item.Fugo && a.Z == floor);
            if (kind == EnumBuzai.大梁 || kind == EnumBuzai.片持大梁)
            {
                // For 大梁 and 片持大梁, haunch records whose MainSpan is "00" are dropped before
                // resolving.
                haunches = haunches.Where(a => a.MainSpan != "00");
            }
            foreach (var haunch in haunches.ToList())
            {
                ResolveFamilyPair(item, haunch, out var rcFamily, out var steelFamily, out var oci);
                // Different haunch records can resolve to the same (RC, steel, orientation)
                // triple; only the first is kept, so the same family pair is not written twice.
                if (!ret.Any(a => a.Item1 == rcFamily && a.Item2 == steelFamily && a.Item3 == oci))
                {
                    ret.Add((rcFamily, steelFamily, oci));
                }
            }
            if (!ret.Any())
            {
                // The fallback resolves with a null haunch and records EnumOCI.no, ignoring the
                // orientation returned in oci.
                ResolveFamilyPair(item, null, out var rcFamily, out var steelFamily, out var oci);
                ret.Add((rcFamily, steelFamily, EnumOCI.no));
            }
        }
        else
        {
            ResolveFamilyPair(item, null, out var rcFamily, out var steelFamily, out var oci);
            ret.Add((rcFamily, steelFamily, EnumOCI.no));
        }
        
        return ret;
    }

    /// <summary>
    /// The RC and steel families are resolved independently. The connection orientation is asked of
    /// JobLoader only when either resolver sets its flag; otherwise it is EnumOCI.no.
    /// </summary>
    internal static void ResolveFamilyPair(GarroLor.FileFormat.GGGSTAxStructure staItem, GarroLor.FileFormat.GGGHAIxStructure gghai, out EnumFamily rcFamily, out EnumFamily steelFamily, out EnumOCI oci)
    {
        rcFamily = ResolveRcFamily(gghai, staItem, out var ocRc);
        steelFamily = ClassifyBeamFamily(gghai, staItem, out var ocS);
        oci = ocRc || ocS ? JobLoader.GetConnectionOrientation(gghai, staItem) : EnumOCI.no;
    }

    /// <summary>
    /// The checks run in a fixed order and the first match wins: non-RC, plain type, drop-haunch
    /// type, uniform section, no haunch record, then the sign of DeLengRC. ocXi can be set only on
    /// the uniform-section and zero-DeLengRC paths, and only when a haunch record is given.
    /// </summary>
    private static EnumFamily ResolveRcFamily(GarroLor.FileFormat.GGGHAIxStructure gghai, GarroLor.FileFormat.GGGSTAxStructure staItem, out bool ocXi)
    {
        ocXi = false;
        if (!(staItem.IsRC()))
        {
            return EnumFamily.no;
        }
        if (staItem.TypeRC == StringTable.BeamTypePlainText())
        {
            return EnumFamily.RC梁;
        }
        if (staItem.TypeRC == StringTable.BeamTypeDropHaunchText())
        {
            return EnumFamily.RC梁ドロップハンチ付;
        }
        // A uniform section needs all three BB values equal and all three DD values equal. For
        // example, CBB=RBB=LBB=400 with CDD=RDD=LDD=700 yields RC梁 even when a haunch record
        // exists.
        if (staItem.CBB == staItem.RBB && staItem.CBB == staItem.LBB && staItem.CDD == staItem.RDD && staItem.CDD == staItem.LDD)
        {
            if (staItem.TypeRC == StringTable.ReadTextAt88Length2() && gghai != null)
            {
                ocXi = true;
            }
            return EnumFamily.RC梁;
        }
        // With no haunch record, any non-uniform section resolves to the haunched family without
        // setting the flag.
        if (gghai == null)
        {
            return EnumFamily.RC梁ハンチ付;
        }
        if (gghai.DeLengRC == 0d)
        {
            if (staItem.TypeRC == StringTable.ReadTextAt88Length2() && gghai != null)
            {
                ocXi = true;
            }
            return EnumFamily.RC梁ハンチ付;
        }
        // A positive DeLengRC gives the right cantilever family when HasUnobstructedSolids is
        // false for the haunch GUID, and the Plus haunched family when it is true.
        if (gghai.DeLengRC > 0d)
        {
            if (!HasUnobstructedSolids(gghai.GUID))
            {
                return EnumFamily.RC梁右跳出梁;
            }
            return EnumFamily.RC梁ハンチ付Plus;
        }
        // Only a negative DeLengRC reaches this point, since zero and positive values have already
        // returned. It gives the left cantilever family or the Minus haunched family, using the
        // same HasUnobstructedSolids test.
        if (!HasUnobstructedSolids(gghai.GUID))
        {
            return EnumFamily.RC梁左跳出梁;
        }
        else
        {
            return EnumFamily.RC梁ハンチ付Minus;
        }

    }
}
