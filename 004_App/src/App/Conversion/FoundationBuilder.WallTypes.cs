/*
 * Turns one wall record into Revit wall types, one per allowed position id. For each id it finds
 * or duplicates a type under a built label, writes record fields into that type's parameters
 * through the wall mapping table, and replaces its compound structure with one structural layer.
 * buzai and wall.HTyp choose among three parameter sets: LGS and steel under 壁, and the numbered
 * joist groups for any other buzai. Rebar spec text and the layer material are looked up from the
 * position id and a spec kind, so one record can give different values at different positions. The
 * code changes the document and starts no transaction, so the caller has to run it inside an open
 * Revit transaction.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.Exceptions;
using Autodesk.Revit.UI;
using GarroLor;
using System;

namespace App.Conversion
{
    internal partial class FoundationBuilder
    {
        /// <summary>
        /// Builds one wall type per allowed position id of the wall record and writes its data onto
        /// it. buzai picks the branch: 壁 takes the stud path, and any other value takes the joist
        /// path with numbered groups 1 to 3. Types are found by name before any are created, so
        /// running this again for the same record reuses each type and overwrites its parameters
        /// and its layer.
        /// </summary>
        private static void CreateWall(GarroLor.FileFormat.WWWSTAxStructure wall, DalraVik.EnumBuzai buzai)
        {
            // The ids come from the untrimmed wall.Fugo. The label and the mark text use the trimmed
            // value from the next lines, so surrounding spaces affect the id lookup but not the
            // type name.
            var ids = GetFugoMinIds(wall.Fugo);
            // The key is fixed at (壁, 壁) whatever buzai is, so the 壁 path and the joist path
            // resolve their parameter names through the same mapping entry. Only the values
            // written and the parameters chosen differ between the two.
            var mapping = MappingTable.MappingsByFamily[(DalraVik.EnumFamily.壁, DalraVik.EnumMappingBuzai.壁)];
            // specKind goes unchanged to every JobLoader.GetRebarSpec call and to
            // JobData.GetMateFC. Rebar specs and the layer material are therefore looked up under
            // 16 for 壁 and under 17 for every other buzai, so a new EnumBuzai value falls into the
            // 17 group.
            var specKind = 0;
            // The 0 given at the declaration is always replaced, because this if/else covers every
            // buzai value.
            if (buzai == DalraVik.EnumBuzai.壁)
                specKind = 16;
            else
                specKind = 17;
            // Each id is handled on its own: name, type, parameters, material and layer are all
            // rebuilt per iteration. Nothing carries over between ids except the shared mapping
            // and specKind.
            foreach (var id in ids)
            {
                // A disallowed id is skipped before any lookup or creation, so it gets no wall
                // type and no log entry.
                if (IsCellAllowed(id, false) == false) continue;
                // Trimming sits inside the loop but gives the same string on every pass. The
                // trimmed value is used both for the label and for the mark parameter.
                var fugo = wall.Fugo.Trim();
                var name = "";
                // The label combines the trimmed fugo with the id, so each allowed id gets its own
                // type name. The false flag and EnumOCI.no match the IsCellAllowed call above in
                // passing false.
                name = BuildLabel(fugo, id, false, DalraVik.EnumOCI.no);

                // The null check below shows this returns null when no type has the name. Lookup
                // happens before creation, so a second run for the same record and id finds the
                // type made on the first run.
                var wallType = RevitModelHelper.FindWallTypeByName(name);

                // Only a missing type is duplicated from the default. An existing type keeps its
                // identity, and every parameter written below overwrites whatever it held.
                if (wallType == null)
                {
                    //配置されていない場合
                    wallType = RevitModelHelper.DuplicateDefaultWallType(name);
                }
                //名称、符号設定
                SetMappedParameters(wallType, mapping, StringTable.LookupMarkText(), fugo, true, false, false);
                // wall.HTyp is stored here as text. The same value is compared below to choose
                // between the LGS path and the steel path.
                SetMappedParameters(wallType, mapping, StringTable.ReadTextAt17132Length18(), wall.HTyp, true, false, false);
                // The member name parameter is taken from buzai directly, not from the mapping
                // table.
                RevitModelHelper.SetParameterValue(wallType.LookupParameter(StringTable.LookupBuzaiNameText()), DiffCommon.ExtEnumText.ToText(buzai, true), true, false, false);

                // This test uses buzai, not specKind. The two always agree, because specKind was
                // set from the same comparison.
                if (buzai == DalraVik.EnumBuzai.壁)
                {
                    // On the 壁 path this parameter is cleared to an empty string. The joist path
                    // writes wall.SYU into it instead, so a type that switches kind does not keep the
                    // old value.
                    SetMappedParameters(wallType, mapping, StringTable.LookupText185(), "", true, false, false);
                    //本数を出して、設定する 
                    if (wall.HTyp == StringTable.LookupText333())
                    {
                        //LGS工法の場合ピッチを格納する
                        SetMappedParameters(wallType, mapping, StringTable.LookupText186(), 1, false, false, false);
                        // SetMappedTextParameters takes the value first and the parameter name
                        // second, which is the reverse of SetMappedParameters. Each block of three
                        // writes KEI1, KEI2 and then the pitch.
                        SetMappedTextParameters(wallType, mapping, wall.TOTEK.KEI1, StringTable.LookupText199(), "");
                        SetMappedTextParameters(wallType, mapping, wall.TOTEK.KEI2, StringTable.LookupText200(), "");
                        // Pitch values pass false as the fifth argument, the same as the counts
                        // and the 186 flag. The mark, HTyp, buzai name and rebar spec writes pass
                        // true.
                        SetMappedParameters(wallType, mapping, StringTable.LookupText201(), wall.TOTEK.PIT, false, false, false);

                        // The same TOTEK fields fill the triples 199–201, 202–204 and 205–207. On
                        // the joist path those three triples take T1OTEK, T2OTEK and T3OTEK
                        // instead.
                        SetMappedTextParameters(wallType, mapping, wall.TOTEK.KEI1, StringTable.LookupText202(), "");
                        SetMappedTextParameters(wallType, mapping, wall.TOTEK.KEI2, StringTable.LookupText203(), "");
                        SetMappedParameters(wallType, mapping, StringTable.LookupText204(), wall.TOTEK.PIT, false, false, false);

                        SetMappedTextParameters(wallType, mapping, wall.TOTEK.KEI1, StringTable.LookupText205(), "");
                        SetMappedTextParameters(wallType, mapping, wall.TOTEK.KEI2, StringTable.LookupText206(), "");
                        SetMappedParameters(wallType, mapping, StringTable.LookupText207(), wall.TOTEK.PIT, false, false, false);

                        // The YOTEK fields repeat across the next three triples, 208 to 216, in
                        // the way TOTEK did above.
                        SetMappedTextParameters(wallType, mapping, wall.YOTEK.KEI1, StringTable.LookupText208(), "");
                        SetMappedTextParameters(wallType, mapping, wall.YOTEK.KEI2, StringTable.LookupText209(), "");
                        SetMappedParameters(wallType, mapping, StringTable.LookupText210(), wall.YOTEK.PIT, false, false, false);

                        SetMappedTextParameters(wallType, mapping, wall.YOTEK.KEI1, StringTable.LookupText211(), "");
                        SetMappedTextParameters(wallType, mapping, wall.YOTEK.KEI2, StringTable.LookupText212(), "");
                        SetMappedParameters(wallType, mapping, StringTable.LookupText213(), wall.YOTEK.PIT, false, false, false);

                        SetMappedTextParameters(wallType, mapping, wall.YOTEK.KEI1, StringTable.LookupText214(), "");
                        SetMappedTextParameters(wallType, mapping, wall.YOTEK.KEI2, StringTable.LookupText215(), "");
                        SetMappedParameters(wallType, mapping, StringTable.LookupText216(), wall.YOTEK.PIT, false, false, false);

                        // The TITEK fields fill 217 to 225. The YITEK fields after them fill 226
                        // to 234, each repeated across three triples.
                        SetMappedTextParameters(wallType, mapping, wall.TITEK.KEI1, StringTable.LookupText217(), "");
                        SetMappedTextParameters(wallType, mapping, wall.TITEK.KEI2, StringTable.LookupText218(), "");
                        SetMappedParameters(wallType, mapping, StringTable.LookupText219(), wall.TITEK.PIT, false, false, false);

                        SetMappedTextParameters(wallType, mapping, wall.TITEK.KEI1, StringTable.LookupText220(), "");
                        SetMappedTextParameters(wallType, mapping, wall.TITEK.KEI2, StringTable.LookupText221(), "");
                        SetMappedParameters(wallType, mapping, StringTable.LookupText222(), wall.TITEK.PIT, false, false, false);

                        SetMappedTextParameters(wallType, mapping, wall.TITEK.KEI1, StringTable.LookupText223(), "");
                        SetMappedTextParameters(wallType, mapping, wall.TITEK.KEI2, StringTable.LookupText224(), "");
                        SetMappedParameters(wallType, mapping, StringTable.LookupText225(), wall.TITEK.PIT, false, false, false);

                        SetMappedTextParameters(wallType, mapping, wall.YITEK.KEI1, StringTable.LookupText226(), "");
                        SetMappedTextParameters(wallType, mapping, wall.YITEK.KEI2, StringTable.LookupText227(), "");
                        SetMappedParameters(wallType, mapping, StringTable.LookupText228(), wall.YITEK.PIT, false, false, false);

                        SetMappedTextParameters(wallType, mapping, wall.YITEK.KEI1, StringTable.LookupText229(), "");
                        SetMappedTextParameters(wallType, mapping, wall.YITEK.KEI2, StringTable.LookupText230(), "");
                        SetMappedParameters(wallType, mapping, StringTable.LookupText231(), wall.YITEK.PIT, false, false, false);

                        SetMappedTextParameters(wallType, mapping, wall.YITEK.KEI1, StringTable.LookupText232(), "");
                        SetMappedTextParameters(wallType, mapping, wall.YITEK.KEI2, StringTable.LookupText233(), "");
                        SetMappedParameters(wallType, mapping, StringTable.LookupText234(), wall.YITEK.PIT, false, false, false);

                        // Rebar spec parameters 235 to 258 come in pairs, KEI1 then KEI2, in the
                        // same order as the triples above. Every call passes the same id and
                        // specKind with 0, 0 for the third and fourth arguments, so only the KEI
                        // text changes the result. For example, 235, 237 and 239 all receive the
                        // spec for TOTEK.KEI1.
                        SetMappedParameters(wallType, mapping, StringTable.LookupText235(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TOTEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText236(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TOTEK.KEI2), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText237(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TOTEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText238(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TOTEK.KEI2), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText239(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TOTEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText240(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TOTEK.KEI2), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText241(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YOTEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText242(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YOTEK.KEI2), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText243(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YOTEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText244(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YOTEK.KEI2), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText245(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YOTEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText246(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YOTEK.KEI2), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText247(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TITEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText248(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TITEK.KEI2), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText249(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TITEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText250(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TITEK.KEI2), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText251(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TITEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText252(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TITEK.KEI2), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText253(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YITEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText254(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YITEK.KEI2), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText255(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YITEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText256(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YITEK.KEI2), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText257(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YITEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText258(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YITEK.KEI2), true, false, false);
                    }
                    else
                    {
                        //鉄骨下地の場合本数を格納する
                        SetMappedParameters(wallType, mapping, StringTable.LookupText186(), 0, false, false, false);
                        // Only this path writes the count wall.JYU and the value wall.OIB, and the flag
                        // parameter 186 is set to 0 here. The LGS path and the joist path set that
                        // flag to 1 and leave these two parameters untouched.
                        SetMappedParameters(wallType, mapping, StringTable.LookupText183(), wall.Length4, false, false, false);
                        // wall.OIB is written with true in the fifth argument, like the mark and
                        // rebar spec writes. wall.Length4 beside it is written with false.
                        SetMappedParameters(wallType, mapping, StringTable.LookupText184(), wall.OIB, true, false, false);
                        // The steel path uses a separate parameter range, 187 to 192, and fills
                        // only the outer TOTEK and YOTEK triples. It writes none of the inner
                        // TITEK or YITEK fields.
                        SetMappedTextParameters(wallType, mapping, wall.TOTEK.KEI1, StringTable.LookupText187(), "");
                        SetMappedTextParameters(wallType, mapping, wall.TOTEK.KEI2, StringTable.LookupText188(), "");
                        SetMappedParameters(wallType, mapping, StringTable.LookupText189(), wall.TOTEK.PIT, false, false, false);

                        SetMappedTextParameters(wallType, mapping, wall.YOTEK.KEI1, StringTable.LookupText190(), "");
                        SetMappedTextParameters(wallType, mapping, wall.YOTEK.KEI2, StringTable.LookupText191(), "");
                        SetMappedParameters(wallType, mapping, StringTable.LookupText192(), wall.YOTEK.PIT, false, false, false);

                        // The steel path sets only four rebar spec parameters, 259 to 262, from
                        // the outer KEI values. It leaves 235 to 258 as they were.
                        SetMappedParameters(wallType, mapping, StringTable.LookupText259(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TOTEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText260(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.TOTEK.KEI2), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText261(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YOTEK.KEI1), true, false, false);
                        SetMappedParameters(wallType, mapping, StringTable.LookupText262(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.YOTEK.KEI2), true, false, false);
                    }

                    //開口補強材
                    SetMappedParameters(wallType, mapping, StringTable.LookupText193(), wall.OpenTTEK.NUM, false, false, false);
                    // The opening reinforcement block runs after both the LGS and the steel
                    // branch, so every 壁 type gets it. The joist path never writes parameters 193
                    // to 198 or 263 to 265.
                    SetMappedTextParameters(wallType, mapping, wall.OpenTTEK.KEI, StringTable.LookupText194(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText195(), wall.OpenYTEK.NUM, false, false, false);
                    SetMappedTextParameters(wallType, mapping, wall.OpenYTEK.KEI, StringTable.LookupText196(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText197(), wall.OpenNTEK.NUM, false, false, false);
                    SetMappedTextParameters(wallType, mapping, wall.OpenNTEK.KEI, StringTable.LookupText198(), "");
                    // These three spec lookups pass 1 as the third argument, where every other
                    // GetRebarSpec call in this method passes 0. With the same KEI text they can
                    // therefore return a different spec from the main reinforcement lookups.
                    SetMappedParameters(wallType, mapping, StringTable.LookupText263(), JobLoader.GetRebarSpec(id, specKind, 1, 0, wall.OpenTTEK.KEI), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText264(), JobLoader.GetRebarSpec(id, specKind, 1, 0, wall.OpenYTEK.KEI), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText265(), JobLoader.GetRebarSpec(id, specKind, 1, 0, wall.OpenNTEK.KEI), true, false, false);
                }
                else
                {
                    // wall.SYU is written as text here, into the same parameter that the 壁 path
                    // clears to an empty string.
                    SetMappedParameters(wallType, mapping, StringTable.LookupText185(), wall.SYU, true, false, false);
                    //本数を出して、設定する            
                    SetMappedParameters(wallType, mapping, StringTable.LookupText186(), 1, false, false, false);

                    // Each of the twelve triples from 199 to 234 takes its own group field, in
                    // this order: outer T1, T2, T3, then outer Y1, Y2, Y3, then inner T1 to T3,
                    // then inner Y1 to Y3. The LGS path instead repeats one group three times.
                    SetMappedTextParameters(wallType, mapping, wall.T1OTEK.KEI1, StringTable.LookupText199(), "");
                    SetMappedTextParameters(wallType, mapping, wall.T1OTEK.KEI2, StringTable.LookupText200(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText201(), wall.T1OTEK.PIT, false, false, false);

                    SetMappedTextParameters(wallType, mapping, wall.T2OTEK.KEI1, StringTable.LookupText202(), "");
                    SetMappedTextParameters(wallType, mapping, wall.T2OTEK.KEI2, StringTable.LookupText203(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText204(), wall.T2OTEK.PIT, false, false, false);

                    SetMappedTextParameters(wallType, mapping, wall.T3OTEK.KEI1, StringTable.LookupText205(), "");
                    SetMappedTextParameters(wallType, mapping, wall.T3OTEK.KEI2, StringTable.LookupText206(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText207(), wall.T3OTEK.PIT, false, false, false);

                    SetMappedTextParameters(wallType, mapping, wall.Y1OTEK.KEI1, StringTable.LookupText208(), "");
                    SetMappedTextParameters(wallType, mapping, wall.Y1OTEK.KEI2, StringTable.LookupText209(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText210(), wall.Y1OTEK.PIT, false, false, false);

                    SetMappedTextParameters(wallType, mapping, wall.Y2OTEK.KEI1, StringTable.LookupText211(), "");
                    SetMappedTextParameters(wallType, mapping, wall.Y2OTEK.KEI2, StringTable.LookupText212(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText213(), wall.Y2OTEK.PIT, false, false, false);

                    SetMappedTextParameters(wallType, mapping, wall.Y3OTEK.KEI1, StringTable.LookupText214(), "");
                    SetMappedTextParameters(wallType, mapping, wall.Y3OTEK.KEI2, StringTable.LookupText215(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText216(), wall.Y3OTEK.PIT, false, false, false);

                    SetMappedTextParameters(wallType, mapping, wall.T1ITEK.KEI1, StringTable.LookupText217(), "");
                    SetMappedTextParameters(wallType, mapping, wall.T1ITEK.KEI2, StringTable.LookupText218(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText219(), wall.T1ITEK.PIT, false, false, false);

                    SetMappedTextParameters(wallType, mapping, wall.T2ITEK.KEI1, StringTable.LookupText220(), "");
                    SetMappedTextParameters(wallType, mapping, wall.T2ITEK.KEI2, StringTable.LookupText221(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText222(), wall.T2ITEK.PIT, false, false, false);

                    SetMappedTextParameters(wallType, mapping, wall.T3ITEK.KEI1, StringTable.LookupText223(), "");
                    SetMappedTextParameters(wallType, mapping, wall.T3ITEK.KEI2, StringTable.LookupText224(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText225(), wall.T3ITEK.PIT, false, false, false);

                    SetMappedTextParameters(wallType, mapping, wall.Y1ITEK.KEI1, StringTable.LookupText226(), "");
                    SetMappedTextParameters(wallType, mapping, wall.Y1ITEK.KEI2, StringTable.LookupText227(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText228(), wall.Y1ITEK.PIT, false, false, false);

                    SetMappedTextParameters(wallType, mapping, wall.Y2ITEK.KEI1, StringTable.LookupText229(), "");
                    SetMappedTextParameters(wallType, mapping, wall.Y2ITEK.KEI2, StringTable.LookupText230(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText231(), wall.Y2ITEK.PIT, false, false, false);

                    SetMappedTextParameters(wallType, mapping, wall.Y3ITEK.KEI1, StringTable.LookupText232(), "");
                    SetMappedTextParameters(wallType, mapping, wall.Y3ITEK.KEI2, StringTable.LookupText233(), "");
                    SetMappedParameters(wallType, mapping, StringTable.LookupText234(), wall.Y3ITEK.PIT, false, false, false);

                    // The pairs 235 to 258 follow the same group order as the triples above, with
                    // KEI1 first and then KEI2. For example, 243 and 244 take Y2OTEK.KEI1 and
                    // Y2OTEK.KEI2.
                    SetMappedParameters(wallType, mapping, StringTable.LookupText235(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.T1OTEK.KEI1), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText236(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.T1OTEK.KEI2), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText237(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.T2OTEK.KEI1), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText238(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.T2OTEK.KEI2), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText239(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.T3OTEK.KEI1), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText240(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.T3OTEK.KEI2), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText241(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.Y1OTEK.KEI1), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText242(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.Y1OTEK.KEI2), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText243(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.Y2OTEK.KEI1), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText244(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.Y2OTEK.KEI2), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText245(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.Y3OTEK.KEI1), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText246(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.Y3OTEK.KEI2), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText247(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.T1ITEK.KEI1), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText248(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.T1ITEK.KEI2), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText249(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.T2ITEK.KEI1), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText250(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.T2ITEK.KEI2), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText251(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.T3ITEK.KEI1), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText252(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.T3ITEK.KEI2), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText253(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.Y1ITEK.KEI1), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText254(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.Y1ITEK.KEI2), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText255(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.Y2ITEK.KEI1), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText256(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.Y2ITEK.KEI2), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText257(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.Y3ITEK.KEI1), true, false, false);
                    SetMappedParameters(wallType, mapping, StringTable.LookupText258(), JobLoader.GetRebarSpec(id, specKind, 0, 0, wall.Y3ITEK.KEI2), true, false, false);
                }

                // The empty string is always replaced by the GetMateFC result on the next
                // statement.
                var materialName = "";
                // The material name depends only on the position and on specKind, not on any field
                // of wall.
                materialName = GarroLor.JobData.GetMateFC(id, specKind);

                // Both branches below overwrite this element id, so ElementId(0) never reaches the
                // compound structure.
                var materialId = new ElementId(0);
                // LicenseManager.HasSmzFeature decides only which RevitModelHelper call produces
                // the material id. The material name and the true, false arguments are the same in
                // both branches.
                if (LicenseManager.HasSmzFeature)
                {
                    // This branch resolves materialName through GetOrCreateMaterialCopy.
                    materialId = RevitModelHelper.GetOrCreateMaterialCopy(materialName, true, false);
                }
                else
                {
                    // This branch resolves the same materialName through GetOrCreateMaterial with
                    // the same flags.
                    materialId = RevitModelHelper.GetOrCreateMaterial(materialName, true, false);
                }

                double thickness;
                // The thickness is read from wall.ATU again for every id. A record with a thin
                // wall therefore logs the warning once per allowed id, and each message carries
                // that id's type name.
                thickness = wall.ATU;
                // A thickness below 1 is logged as a warning that names the type, and is then
                // raised to 1 so the single layer never gets a zero or negative width. For
                // example, 0 or 0.4 becomes 1. wall.ATU itself keeps its value.
                if (thickness < 1)
                {
                    // The message is the type name placed between two StringTable texts. The two
                    // trailing arguments are empty strings.
                    LogBuilder.AddEntry(DalraVik.EnumLogType.警告, StringTable.LookupText335() + name + StringTable.ReadTextAt23246Length4(), "", "");
                    thickness = 1;
                }
                // The arguments are, in order: a sample height of 6000 mm converted to feet, the
                // Structure function, the layer width, and the resolved material.
                // DalraVik.Ext.Toft converts the clamped thickness into that width. For example,
                // an ATU of 150 passes Toft(150), while an ATU of 0.4 passes Toft(1).
                CompoundStructure structure = CompoundStructure.CreateSingleLayerCompoundStructure(RevitModelHelper.MmToFeet(6000, 0), MaterialFunctionAssignment.Structure, DalraVik.Ext.Toft(thickness), materialId);
                // Index 0 is the only layer, so this marks that layer as the one that carries the
                // structural material.
                structure.StructuralMaterialIndex = 0;

                // The new structure replaces the type's whole layer set. A reused type loses any
                // layers it had before and ends with exactly this one layer.
                wallType.SetCompoundStructure(structure);
            }
        }
    }
}
