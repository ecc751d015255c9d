using System.Collections.Generic;

namespace App.Conversion
{
    internal partial class FoundationBuilder
    {
        internal static List<FoundationBuilder.ParamEntry> CollectParams(
            Autodesk.Revit.DB.Element g,
            MappingTable.MappingEntry h
            )
        {
            // The list is returned even when no entry was added. Entries follow the call order
            // below.
            List<FoundationBuilder.ParamEntry> i = new List<FoundationBuilder.ParamEntry>();

            DiffCommon.EnumParamType j;

            // The first four names carry type no. Each later block sets j before its calls, so the
            // calls must stay under the right assignment.
            j = DiffCommon.EnumParamType.no;

            FoundationBuilder.AddSingleParameter(i, g, StringTable.Έ(), j, DalraVik.EnumKind.no, false, false, 0);
            FoundationBuilder.AddSingleParameter(i, g, StringTable.LookupText285(), j, DalraVik.EnumKind.no, false, false, 0);
            FoundationBuilder.AddSingleParameter(i, g, StringTable.LookupText286(), j, DalraVik.EnumKind.no, false, false, 0);
            FoundationBuilder.AddSingleParameter(i, g, StringTable.қ(), j, DalraVik.EnumKind.no, false, false, 0);

            j = DiffCommon.EnumParamType.断面寸法;

            // The section-size groups come from the mapping h, not only from the element g.
            FoundationBuilder.AddGroupWithMode(i, h, g, StringTable.В(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupWithMode(i, h, g, StringTable.Ө(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupWithMode(i, h, g, StringTable.Е(), j, DalraVik.EnumKind.no, false, true);

            j = DiffCommon.EnumParamType.配筋情報;
            // Rebar entries mix single values, id groups and mode groups. Two calls pass a second
            // text in place of the empty default.
            FoundationBuilder.AddParameterValues(i, h, g, j, StringTable.ReadText7840Len12(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddParameterValues(i, h, g, j, StringTable.ReadText7710Len12(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment7644Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment7468Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment7310Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment7194Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment7040Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment6826Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment6686Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment6596Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddParameterValues(i, h, g, j, StringTable.ReadText19210Len12(), DalraVik.EnumKind.no, StringTable.ReadText20628Len14());
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment19042Len16(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment18916Len16(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupWithMode(i, h, g, StringTable.Fragment18848Len16(), j, DalraVik.EnumKind.no, true, true);
            FoundationBuilder.AddParameterValues(i, h, g, j, StringTable.ReadText14502Len14(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddParameterValues(i, h, g, j, StringTable.ReadText14440Len14(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.ReadText18574Len20(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.ReadText18486Len20(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.ReadText18404Len20(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.ReadText18276Len20(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupWithMode(i, h, g, StringTable.ReadText18168Len24(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupWithMode(i, h, g, StringTable.ReadText18006Len24(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddParameterValues(i, h, g, j, StringTable.ReadText17822Len14(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddGroupWithMode(i, h, g, StringTable.ReadText17790Len18(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddParameterValues(i, h, g, j, StringTable.ReadText14662Len12(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddParameterValues(i, h, g, j, StringTable.ReadText3212Len12(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment17504Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment17402Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment20026Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment17084Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment16908Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment16746Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment16590Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment16460Len24(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddParameterValues(i, h, g, j, StringTable.ReadText16334Len12(), DalraVik.EnumKind.no, StringTable.ReadText16250Len14());
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment16106Len16(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.Fragment15982Len16(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupWithMode(i, h, g, StringTable.Fragment15874Len16(), j, DalraVik.EnumKind.no, true, true);
            FoundationBuilder.AddParameterValues(i, h, g, j, StringTable.ReadText14340Len14(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddParameterValues(i, h, g, j, StringTable.ReadText14224Len14(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.ReadText15686Len20(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.ReadText15566Len20(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.ReadText15400Len20(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupIdValues(i, h, g, StringTable.ReadText15296Len20(), j, DalraVik.EnumKind.no, true);
            FoundationBuilder.AddGroupWithMode(i, h, g, StringTable.ReadText15220Len24(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupWithMode(i, h, g, StringTable.ReadText15076Len24(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddParameterValues(i, h, g, j, StringTable.ReadText14858Len14(), DalraVik.EnumKind.no, "");
            FoundationBuilder.AddGroupWithMode(i, h, g, StringTable.ReadText14812Len18(), j, DalraVik.EnumKind.no, false, true);
            // These group calls pass false then true, while the mode calls above mostly pass
            // false, true. Keep the flags paired with their names.
            FoundationBuilder.AddGroupValues(i, h, g, StringTable.Fragment7840Len16(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(i, h, g, StringTable.Fragment7710Len16(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(i, h, g, StringTable.Fragment14662Len16(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(i, h, g, StringTable.ReadText3212Len16(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(i, h, g, StringTable.ReadText14502Len18(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(i, h, g, StringTable.ReadText14440Len18(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(i, h, g, StringTable.ReadText14340Len18(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(i, h, g, StringTable.ReadText14224Len18(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(i, h, g, StringTable.Fragment15646Len14(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(i, h, g, StringTable.Fragment14086Len14(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(i, h, g, StringTable.ReadText14040Len16(), j, DalraVik.EnumKind.no, false, true);
            FoundationBuilder.AddGroupValues(i, h, g, StringTable.ReadText13954Len16(), j, DalraVik.EnumKind.no, false, true);

            // Two passes, one per prefix. Each pass builds its own pair of names from the same two
            // suffixes, so each prefix gets at most one group added.
            for (int k = 0; k <= 1; k++)
            {
                string sT = k == 0 ? StringTable.ReadText5938Len4() : StringTable.ReadText3212Len4();
                string l = sT + StringTable.ReadText13730Len16();
                string m = sT + StringTable.ReadText13600Len16();

                // A component key counts as "set" here when the mapping has no such key or its
                // flag is true. Only one of the pair is added. If just the first is set, the
                // second is added; if just the second is set, the first is added; if both or
                // neither are set, nothing is added for this prefix. For example, first missing
                // and second flagged false adds the second name.
                bool n = !h.ComponentLists.ContainsKey(l) || h.ComponentLists[l].Item2;
                bool o = !h.ComponentLists.ContainsKey(m) || h.ComponentLists[m].Item2;
                // An empty string means "skip", so the check below must stay in step with this
                // rule.
                string p = n && o ? "" : n ? m : o ? l : "";

                if (p != "")
                {
                    FoundationBuilder.AddGroupIdValues(i, h, g, p, j, DalraVik.EnumKind.no, true);
                }
            }

            // The license feature adds five extra single parameters per pass. The first pass uses
            // no prefix and the second uses a short prefix, so ten names are added in total.
            if (App.Conversion.LicenseManager.HasSmzFeature)
            {
                for (int q = 0; q <= 1; q++)
                {
                    string r = q == 0 ? "" : StringTable.ReadText112Len2();

                    // The last argument is 0 for the first two names, 1 for the next two and 2 for
                    // the last one.
                    FoundationBuilder.AddSingleParameter(i, g, r + StringTable.ReadText13442Len18(), j, DalraVik.EnumKind.no, false, true, 0);
                    FoundationBuilder.AddSingleParameter(i, g, r + StringTable.ReadText13390Len20(), j, DalraVik.EnumKind.no, false, true, 0);
                    FoundationBuilder.AddSingleParameter(i, g, r + StringTable.ReadText13240Len26(), j, DalraVik.EnumKind.no, false, true, 1);
                    FoundationBuilder.AddSingleParameter(i, g, r + StringTable.ReadText13040Len26(), j, DalraVik.EnumKind.no, false, true, 1);
                    FoundationBuilder.AddSingleParameter(i, g, r + StringTable.ReadText12876Len22(), j, DalraVik.EnumKind.no, false, true, 2);
                }
            }

            return i;
        }

        /// <summary>
        /// Builds the parameter set for one steel column from structural data g. h is the member
        /// kind, and i indexes both the axis name table and the concrete strength lookup.
        /// </summary>
        private static FoundationBuilder.RebarRecord.ParameterSet BuildColumnEntry(
            GarroLor.FileFormat.CCCSTAxStructure g,
            DalraVik.EnumBuzai h,
            int i
            )
        {
            // This flag is passed to GetFamily and GetTypeAndOffset, and it picks TCFT over BCFT
            // below. It is constant here, so the BCFT branch is never taken.
            bool j = true;

            FoundationBuilder.RebarRecord.ParameterSet k = new FoundationBuilder.RebarRecord.ParameterSet(DalraVik.VALDANIAExt.GetFamily(g, j));

            // The dictionary indexer throws KeyNotFoundException when the table has no entry for
            // this family as an S柱. Every family that GetFamily can return must be registered in
            // MappingsByFamily.
            MappingTable.MappingEntry l = App.Conversion.MappingTable.MappingsByFamily[(k.Family, DalraVik.EnumMappingBuzai.S柱)];
            // This symbol is used only to compare family names in the radius copy below.
            Autodesk.Revit.DB.FamilySymbol m = App.Conversion.RevitModelHelper.GetFirstFamilySymbol(App.Conversion.RevitModelHelper.FindFamilyByName(l.FamilyName)); //ファミリ

            // A base column gets empty axis names. Otherwise i indexes Zname, so i must lie within
            // that array.
            bool n = h == DalraVik.EnumBuzai.基礎柱;
            DalraVik.EnumFamily o = k.Family;
            DalraVik.EnumKind p = DalraVik.EnumKind.S;
            DiffCommon.EnumParamType q;

            q = DiffCommon.EnumParamType.no;

            // The first four entries use the mapping, while the member-kind text is added without
            // it.
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.Έ(), g.Fugo, q, p, true, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.LookupText285(), n ? "" : GarroLor.JobData.JikuName.Zname[i], q, p, true, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.LookupText286(), n ? "" : GarroLor.JobData.JikuName.Zname[i], q, p, true, true, false);
            // j is set true above and never changes, so this entry is always 1.
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText12806Len10(), j ? 1 : 0, q, p, true, true, false);
            FoundationBuilder.AddEntry(k.Parameters, StringTable.қ(), DiffCommon.ExtEnumText.ToText(h, false), q, p, true, true, false);

            q = DiffCommon.EnumParamType.断面寸法;
            
            // Only the T and B shapes get extra size entries here. Any other shape falls through
            // to the general entries below.
            if (DalraVik.ExtEnum.GetShape(o) == DalraVik.EnumShapeClmS.T)
            {
                DalraVik.EnumT tKind;
                double tOffset;
                DalraVik.VALDANIAExt.GetTypeAndOffset(g, out tKind, out tOffset, j);

                // The kind returned by GetTypeAndOffset picks the name set: no and T2 read the X
                // sections, while T3 and T4 read the Y sections. Any other kind adds no extra
                // sizes, and the offset is not used in this method.
                if (tKind == DalraVik.EnumT.no)
                {
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt12774Length12(), g.BXShape.HH, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt12736Length12(), g.BXShape.BB, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt12660Length14(), g.BXShape.TW, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt12586Length14(), g.BXShape.TF, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7726Len12(), g.TXShape.HH, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText12476Len12(), g.TXShape.BB, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText12386Len14(), g.TXShape.TW, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText12254Len14(), g.TXShape.TF, q, p, false, true, false);
                }
                else if (tKind == DalraVik.EnumT.T2)
                {
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt12166Length12(), g.BXShape.HH, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt12072Length12(), g.BXShape.BB, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt12018Length14(), g.BXShape.TW, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt11946Length14(), g.BXShape.TF, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText11846Len12(), g.TXShape.HH, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText11736Len12(), g.TXShape.BB, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText16894Len14(), g.TXShape.TW, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText11614Len14(), g.TXShape.TF, q, p, false, true, false);
                }
                else if (tKind == DalraVik.EnumT.T3)
                {
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt11488Length12(), g.BYShape.HH, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt11448Length12(), g.BYShape.BB, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt11366Length14(), g.BYShape.TW, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt11260Length14(), g.BYShape.TF, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText11036Len12(), g.TYShape.HH, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText10918Len12(), g.TYShape.BB, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText10874Len14(), g.TYShape.TW, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText10702Len14(), g.TYShape.TF, q, p, false, true, false);
                }
                else if (tKind == DalraVik.EnumT.T4)
                {
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt10594Length12(), g.BYShape.HH, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt10568Length12(), g.BYShape.BB, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt10424Length14(), g.BYShape.TW, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt10370Length14(), g.BYShape.TF, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText10282Len12(), g.TYShape.HH, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText10218Len12(), g.TYShape.BB, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText10148Len14(), g.TYShape.TW, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText9970Len14(), g.TYShape.TF, q, p, false, true, false);
                }
            }
            else if (DalraVik.ExtEnum.GetShape(o) == DalraVik.EnumShapeClmS.B)
            {
                // The X-oriented B families read the X sections. Every other B family, including
                // the Y ones, reads the Y sections.
                if (o == DalraVik.EnumFamily.BR型X_CFT || o == DalraVik.EnumFamily.BR型X_2 || o == DalraVik.EnumFamily.B型X_CFT || o == DalraVik.EnumFamily.B型X_2)
                {
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt9866Length12(), g.BXShape.HH, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt9778Length12(), g.BXShape.BB, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt9748Length14(), g.BXShape.TW, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt9654Length14(), g.BXShape.TF, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText9564Len12(), g.TXShape.HH, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText9476Len12(), g.TXShape.BB, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText9388Len14(), g.TXShape.TW, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText9264Len14(), g.TXShape.TF, q, p, false, true, false);
                }
                else
                {
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt9188Length12(), g.BYShape.HH, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt9012Length12(), g.BYShape.BB, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt8918Length14(), g.BYShape.TW, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt8830Length14(), g.BYShape.TF, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText8720Len12(), g.TYShape.HH, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText22444Len12(), g.TYShape.BB, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText8554Len14(), g.TYShape.TW, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText8508Len14(), g.TYShape.TF, q, p, false, true, false);
                }
            }

            // These sixteen size entries are written for every shape. They come after the
            // shape-specific blocks, so a T or B column carries both the shape-specific names and
            // these general ones.
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt8374Length8(), g.BXShape.HH, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt8298Length8(), g.BXShape.BB, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt8288Length10(), g.BXShape.TW, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt8224Length10(), g.BXShape.TF, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt8086Length8(), g.BYShape.HH, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt8078Length8(), g.BYShape.BB, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt7998Length10(), g.BYShape.TW, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadTextAt7988Length10(), g.BYShape.TF, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7914Len8(), g.TXShape.HH, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7864Len8(), g.TXShape.BB, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7810Len10(), g.TXShape.TW, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7784Len10(), g.TXShape.TF, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7702Len8(), g.TYShape.HH, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7668Len8(), g.TYShape.BB, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7604Len10(), g.TYShape.TW, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7572Len10(), g.TYShape.TF, q, p, false, true, false);

            if (o == DalraVik.EnumFamily.HR型X_2)
            {
                // For HR families a radius of zero is written as 0.5. All other families below
                // pass the stored radius through unchanged, zero included. For example, RR 0 gives
                // 0.5 and RR 12 gives 12.
                FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.Β(), g.BXShape.RR == 0 ? 0.5 : g.BXShape.RR, q, p, false, true, false);
                FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7218Len8(), g.TXShape.RR == 0 ? 0.5 : g.TXShape.RR, q, p, false, true, false);
            }
            else if (o == DalraVik.EnumFamily.HR型Y_2)
            {
                FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.Γ(), g.BYShape.RR == 0 ? 0.5 : g.BYShape.RR, q, p, false, true, false);
                FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7064Len8(), g.TYShape.RR == 0 ? 0.5 : g.TYShape.RR, q, p, false, true, false);
            }
            else if (o == DalraVik.EnumFamily.BR型X_2 || o == DalraVik.EnumFamily.BR型X_CFT)
            {
                FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.Δ(), g.BXShape.RR, q, p, false, true, false);
                FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7218Len12(), g.TXShape.RR, q, p, false, true, false);
            }
            else if (o == DalraVik.EnumFamily.BR型Y_2 || o == DalraVik.EnumFamily.BR型Y_CFT)
            {
                FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.Ε(), g.BYShape.RR, q, p, false, true, false);
                FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7064Len12(), g.TYShape.RR, q, p, false, true, false);
            }

            if (o == DalraVik.EnumFamily.BH型X_2 || o == DalraVik.EnumFamily.BH型Y_2 || o == DalraVik.EnumFamily.B型X_2 || o == DalraVik.EnumFamily.B型X_CFT || o == DalraVik.EnumFamily.B型Y_2 || o == DalraVik.EnumFamily.B型Y_CFT)
            {
                // Maps each plain or BH variant to its rounded counterpart. The if above lists all
                // six source families, so the default branch is never reached from here.
                DalraVik.EnumFamily fl = (o == DalraVik.EnumFamily.BH型X_2 ? DalraVik.EnumFamily.HR型X_2 : (o == DalraVik.EnumFamily.B型X_2 ? DalraVik.EnumFamily.BR型X_2 : (o == DalraVik.EnumFamily.BH型Y_2 ? DalraVik.EnumFamily.HR型Y_2 : (o == DalraVik.EnumFamily.B型X_CFT ? DalraVik.EnumFamily.BR型X_CFT : (o == DalraVik.EnumFamily.B型Y_2 ? DalraVik.EnumFamily.BR型Y_2 : (o == DalraVik.EnumFamily.B型Y_CFT ? DalraVik.EnumFamily.BR型Y_CFT : default(DalraVik.EnumFamily)))))));

                // The copy runs only when the rounded counterpart's mapped family name equals the
                // family of the symbol found for this column. The radii are then written under
                // every radius name, bottom and top, X and Y, so the shared family gets them
                // whichever orientation it reads.
                if (App.Conversion.MappingTable.MappingsByFamily[(fl, DalraVik.EnumMappingBuzai.S柱)].FamilyName == m.FamilyName) //H型対応型を流用しているときは、複写の要否を確認する
                {
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.Β(), g.BXShape.RR, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.Γ(), g.BYShape.RR, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.Δ(), g.BXShape.RR, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.Ε(), g.BYShape.RR, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7218Len8(), g.TXShape.RR, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7064Len8(), g.TYShape.RR, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7218Len12(), g.TXShape.RR, q, p, false, true, false);
                    FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText7064Len12(), g.TYShape.RR, q, p, false, true, false);
                }
            }

            string r = g.BXShape.KEI;
            string s = g.BYShape.KEI;
            string t = g.TXShape.KEI;
            string u = g.TYShape.KEI;

            // Each of the four section values that equals this text is replaced with another one
            // before it is written. The four checks are independent of each other, so their order
            // does not matter.
            if (t == StringTable.В())
            {
                t = StringTable.LookupText167();
            }

            if (u == StringTable.В())
            {
                u = StringTable.LookupText167();
            }

            if (r == StringTable.В())
            {
                r = StringTable.LookupText167();
            }

            if (s == StringTable.В())
            {
                s = StringTable.LookupText167();
            }

            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText6942Len14(), t, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText6784Len14(), r, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText6730Len14(), u, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText6664Len14(), s, q, p, false, true, false);

            // The combined entries prefer the X value and fall back to Y when X is empty. v is
            // built from the top pair and w from the bottom pair.
            string v = t != "" ? t : u;
            string w = r != "" ? r : s;

            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText6560Len12(), v, q, p, false, true, false);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText6484Len12(), w, q, p, false, true, false);

            // Steel grades are resolved from each section's material code.
            q = DiffCommon.EnumParamType.鉄骨強度;
            
            string x = GarroLor.JobData.GetMateSteel(g.BXShape.MM); //XB
            string y = GarroLor.JobData.GetMateSteel(g.BYShape.MM); //YB
            string z = GarroLor.JobData.GetMateSteel(g.TXShape.MM); //XT
            string aa = GarroLor.JobData.GetMateSteel(g.TYShape.MM); //YT
            // The names are written in the order top X, bottom X, top Y, bottom Y.
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText6338Len14(), z, q, p, false, true, true);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText6226Len14(), x, q, p, false, true, true);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText6138Len14(), aa, q, p, false, true, true);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText6070Len14(), y, q, p, false, true, true);

            // Same fallback for the grades: bu takes the bottom X grade else the bottom Y grade,
            // and bv takes the top X grade else the top Y grade.
            string bu = x != "" ? x : y;
            string bv = z != "" ? z : aa;

            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText5938Len12(), bv, q, p, false, true, true);
            FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText5814Len12(), bu, q, p, false, true, true);

            q = DiffCommon.EnumParamType.配筋情報;

            // The concrete strength is added only when the top CFT value matches. It is looked up
            // with the same index i used for the axis names.
            if ((j ? g.TCFT : g.BCFT) == StringTable.ReadTextAt312Length2())
            {
                // The value 6 goes to GetMateFC together with i.
                int ft = 6;
                string id = GarroLor.JobData.GetMateFC(i, ft);

                FoundationBuilder.AddMappedEntry(k.Parameters, l, StringTable.ReadText5678Len20(), id, q, p, false, true, true);
            }

            q = DiffCommon.EnumParamType.鉄骨強度;

            // Without the license feature the material entry is always added. With the feature, it
            // is added only when the family's text lacks this fragment.
            if (!App.Conversion.LicenseManager.HasSmzFeature || !DalraVik.ExtEnum.ToText(o).Contains(StringTable.ReadTextAt5606Length6()))
            {
                // The first non-empty grade wins, checked in the order bottom X, bottom Y, top X,
                // top Y. If all four are empty, bw is empty.
                string bw = x != "" ? x : y != "" ? y : z != "" ? z : aa;
                // When no Revit material has this name, the raw grade text is written instead.
                string ii = App.Conversion.RevitModelHelper.FindMaterialByName(bw)?.Name??bw;
                // Unlike the entries above, this one goes through AddEntry with kind no, so it
                // does not use the mapping l.
                FoundationBuilder.AddEntry(k.Parameters, StringTable.Λ(), ii, q, DalraVik.EnumKind.no, false, true, true);
            }

            return k;
        }
    }
}
