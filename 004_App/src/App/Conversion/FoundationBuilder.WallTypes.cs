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
        /// Builds one wall type per allowed position id of record g and writes g's data onto it. h
        /// picks the branch: 壁 takes the stud path, and any other value takes the joist path with
        /// numbered groups 1 to 3. Types are found by name before any are created, so running this
        /// again for the same record reuses each type and overwrites its parameters and its layer.
        /// </summary>
        private static void CreateWall(GarroLor.FileFormat.WWWSTAxStructure g, DalraVik.EnumBuzai h)
        {
            // The ids come from the untrimmed g.Fugo. The label and the mark text use the trimmed
            // value from the next lines, so surrounding spaces affect the id lookup but not the
            // type name.
            var ninzu = GetFugoMinIds(g.Fugo);
            var m = MappingTable.MappingsByFamily[(DalraVik.EnumFamily.壁, DalraVik.EnumMappingBuzai.壁)];
            // mz goes unchanged to every JobLoader.GetRebarSpec call and to JobData.GetMateFC.
            // Rebar specs and the layer material are therefore looked up under 16 for 壁 and under
            // 17 for every other h, so a new EnumBuzai value falls into the 17 group.
            var mz = 0;
            if (h == DalraVik.EnumBuzai.壁)
                mz = 16;
            else
                mz = 17;
            foreach (var f in ninzu)
            {
                // A position that is not allowed gets no type at all, not even an empty one.
                if (IsCellAllowed(f, false) == false) continue;
                var hojsap = g.Fugo.Trim();
                var name = "";
                // This label is the key for both the lookup and the creation below. Changing how
                // it is built makes later runs create new types instead of updating the old ones.
                name = BuildLabel(hojsap, f, false, DalraVik.EnumOCI.no);

                var hojagot = RevitModelHelper.FindWallTypeByName(name);

                // A new type starts as a copy of the default wall type. All its parameters and its
                // layer are then set below, in the same way as for an existing type.
                if (hojagot == null)
                {
                    //配置されていない場合
                    hojagot = RevitModelHelper.DuplicateDefaultWallType(name);
                }
                //名称、符号設定
                SetMappedParameters(hojagot, m, StringTable.LookupMarkText(), hojsap, true, false, false);
                // g.HTyp is stored here as text. The same value is compared below to choose
                // between the LGS path and the steel path.
                SetMappedParameters(hojagot, m, StringTable.ReadTextAt17132Length18(), g.HTyp, true, false, false);
                // The member name parameter is taken from h directly, not from the mapping table
                // m.
                RevitModelHelper.SetParameterValue(hojagot.LookupParameter(StringTable.LookupBuzaiNameText()), DiffCommon.ExtEnumText.ToText(h, true), true, false, false);

                if (h == DalraVik.EnumBuzai.壁)
                {
                    // On the 壁 path this parameter is cleared to an empty string. The joist path
                    // writes g.SYU into it instead, so a type that switches kind does not keep the
                    // old value.
                    SetMappedParameters(hojagot, m, StringTable.LookupText185(), "", true, false, false);
                    //本数を出して、設定する 
                    if (g.HTyp == StringTable.LookupText333())
                    {
                        //LGS工法の場合ピッチを格納する
                        SetMappedParameters(hojagot, m, StringTable.LookupText186(), 1, false, false, false);
                        // The KEI values are written as text parameters, and the pitch is written
                        // as a plain value. The same pattern repeats for each group below.
                        SetMappedTextParameters(hojagot, m, g.TOTEK.KEI1, StringTable.LookupText199(), "");
                        SetMappedTextParameters(hojagot, m, g.TOTEK.KEI2, StringTable.LookupText200(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText201(), g.TOTEK.PIT, false, false, false);

                        SetMappedTextParameters(hojagot, m, g.TOTEK.KEI1, StringTable.LookupText202(), "");
                        SetMappedTextParameters(hojagot, m, g.TOTEK.KEI2, StringTable.LookupText203(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText204(), g.TOTEK.PIT, false, false, false);

                        SetMappedTextParameters(hojagot, m, g.TOTEK.KEI1, StringTable.LookupText205(), "");
                        SetMappedTextParameters(hojagot, m, g.TOTEK.KEI2, StringTable.LookupText206(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText207(), g.TOTEK.PIT, false, false, false);

                        SetMappedTextParameters(hojagot, m, g.YOTEK.KEI1, StringTable.LookupText208(), "");
                        SetMappedTextParameters(hojagot, m, g.YOTEK.KEI2, StringTable.LookupText209(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText210(), g.YOTEK.PIT, false, false, false);

                        SetMappedTextParameters(hojagot, m, g.YOTEK.KEI1, StringTable.LookupText211(), "");
                        SetMappedTextParameters(hojagot, m, g.YOTEK.KEI2, StringTable.LookupText212(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText213(), g.YOTEK.PIT, false, false, false);

                        SetMappedTextParameters(hojagot, m, g.YOTEK.KEI1, StringTable.LookupText214(), "");
                        SetMappedTextParameters(hojagot, m, g.YOTEK.KEI2, StringTable.LookupText215(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText216(), g.YOTEK.PIT, false, false, false);

                        SetMappedTextParameters(hojagot, m, g.TITEK.KEI1, StringTable.LookupText217(), "");
                        SetMappedTextParameters(hojagot, m, g.TITEK.KEI2, StringTable.LookupText218(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText219(), g.TITEK.PIT, false, false, false);

                        SetMappedTextParameters(hojagot, m, g.TITEK.KEI1, StringTable.LookupText220(), "");
                        SetMappedTextParameters(hojagot, m, g.TITEK.KEI2, StringTable.LookupText221(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText222(), g.TITEK.PIT, false, false, false);

                        SetMappedTextParameters(hojagot, m, g.TITEK.KEI1, StringTable.LookupText223(), "");
                        SetMappedTextParameters(hojagot, m, g.TITEK.KEI2, StringTable.LookupText224(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText225(), g.TITEK.PIT, false, false, false);

                        SetMappedTextParameters(hojagot, m, g.YITEK.KEI1, StringTable.LookupText226(), "");
                        SetMappedTextParameters(hojagot, m, g.YITEK.KEI2, StringTable.LookupText227(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText228(), g.YITEK.PIT, false, false, false);

                        SetMappedTextParameters(hojagot, m, g.YITEK.KEI1, StringTable.LookupText229(), "");
                        SetMappedTextParameters(hojagot, m, g.YITEK.KEI2, StringTable.LookupText230(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText231(), g.YITEK.PIT, false, false, false);

                        SetMappedTextParameters(hojagot, m, g.YITEK.KEI1, StringTable.LookupText232(), "");
                        SetMappedTextParameters(hojagot, m, g.YITEK.KEI2, StringTable.LookupText233(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText234(), g.YITEK.PIT, false, false, false);

                        // Each KEI1/KEI2 spec pair is written three times per face and direction
                        // group. This lets the LGS path fill the same slots 235 to 258 that the
                        // joist branch fills from its separate groups 1 to 3, so both paths leave
                        // those parameters set.
                        SetMappedParameters(hojagot, m, StringTable.LookupText235(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TOTEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText236(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TOTEK.KEI2), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText237(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TOTEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText238(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TOTEK.KEI2), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText239(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TOTEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText240(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TOTEK.KEI2), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText241(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YOTEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText242(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YOTEK.KEI2), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText243(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YOTEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText244(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YOTEK.KEI2), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText245(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YOTEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText246(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YOTEK.KEI2), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText247(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TITEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText248(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TITEK.KEI2), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText249(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TITEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText250(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TITEK.KEI2), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText251(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TITEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText252(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TITEK.KEI2), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText253(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YITEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText254(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YITEK.KEI2), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText255(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YITEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText256(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YITEK.KEI2), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText257(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YITEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText258(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YITEK.KEI2), true, false, false);
                    }
                    else
                    {
                        //鉄骨下地の場合本数を格納する
                        SetMappedParameters(hojagot, m, StringTable.LookupText186(), 0, false, false, false);
                        // Only this path writes the count g.JYU and the value g.OIB, and the flag
                        // parameter 186 is set to 0 here. The LGS path and the joist path set that
                        // flag to 1 and leave these two parameters untouched.
                        SetMappedParameters(hojagot, m, StringTable.LookupText183(), g.Length4, false, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText184(), g.OIB, true, false, false);
                        SetMappedTextParameters(hojagot, m, g.TOTEK.KEI1, StringTable.LookupText187(), "");
                        SetMappedTextParameters(hojagot, m, g.TOTEK.KEI2, StringTable.LookupText188(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText189(), g.TOTEK.PIT, false, false, false);

                        SetMappedTextParameters(hojagot, m, g.YOTEK.KEI1, StringTable.LookupText190(), "");
                        SetMappedTextParameters(hojagot, m, g.YOTEK.KEI2, StringTable.LookupText191(), "");
                        SetMappedParameters(hojagot, m, StringTable.LookupText192(), g.YOTEK.PIT, false, false, false);

                        // These specs go to slots 259 to 262, which are separate from the LGS
                        // slots 235 to 258. Slots 235 to 258 are therefore not written on this
                        // path, and a type that was reused keeps whatever values it had there.
                        SetMappedParameters(hojagot, m, StringTable.LookupText259(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TOTEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText260(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.TOTEK.KEI2), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText261(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YOTEK.KEI1), true, false, false);
                        SetMappedParameters(hojagot, m, StringTable.LookupText262(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.YOTEK.KEI2), true, false, false);
                    }

                    //開口補強材
                    SetMappedParameters(hojagot, m, StringTable.LookupText193(), g.OpenTTEK.NUM, false, false, false);
                    // The opening reinforcement is written on both stud paths but never for
                    // joists.
                    SetMappedTextParameters(hojagot, m, g.OpenTTEK.KEI, StringTable.LookupText194(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText195(), g.OpenYTEK.NUM, false, false, false);
                    SetMappedTextParameters(hojagot, m, g.OpenYTEK.KEI, StringTable.LookupText196(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText197(), g.OpenNTEK.NUM, false, false, false);
                    SetMappedTextParameters(hojagot, m, g.OpenNTEK.KEI, StringTable.LookupText198(), "");
                    // These three calls pass 1 as the third argument to GetRebarSpec, where every
                    // other call passes 0. The opening specs are therefore looked up differently
                    // from the stud specs, even when the KEI values are equal.
                    SetMappedParameters(hojagot, m, StringTable.LookupText263(), JobLoader.GetRebarSpec(f, mz, 1, 0, g.OpenTTEK.KEI), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText264(), JobLoader.GetRebarSpec(f, mz, 1, 0, g.OpenYTEK.KEI), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText265(), JobLoader.GetRebarSpec(f, mz, 1, 0, g.OpenNTEK.KEI), true, false, false);
                }
                else
                {
                    // For joists the flag parameter 186 is always 1, which matches the LGS path.
                    SetMappedParameters(hojagot, m, StringTable.LookupText185(), g.SYU, true, false, false);
                    //本数を出して、設定する            
                    SetMappedParameters(hojagot, m, StringTable.LookupText186(), 1, false, false, false);

                    // Each numbered group writes to the same parameter slots that the LGS path
                    // uses for the corresponding repeat, so one set of parameter names serves both
                    // kinds.
                    SetMappedTextParameters(hojagot, m, g.T1OTEK.KEI1, StringTable.LookupText199(), "");
                    SetMappedTextParameters(hojagot, m, g.T1OTEK.KEI2, StringTable.LookupText200(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText201(), g.T1OTEK.PIT, false, false, false);

                    SetMappedTextParameters(hojagot, m, g.T2OTEK.KEI1, StringTable.LookupText202(), "");
                    SetMappedTextParameters(hojagot, m, g.T2OTEK.KEI2, StringTable.LookupText203(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText204(), g.T2OTEK.PIT, false, false, false);

                    SetMappedTextParameters(hojagot, m, g.T3OTEK.KEI1, StringTable.LookupText205(), "");
                    SetMappedTextParameters(hojagot, m, g.T3OTEK.KEI2, StringTable.LookupText206(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText207(), g.T3OTEK.PIT, false, false, false);

                    SetMappedTextParameters(hojagot, m, g.Y1OTEK.KEI1, StringTable.LookupText208(), "");
                    SetMappedTextParameters(hojagot, m, g.Y1OTEK.KEI2, StringTable.LookupText209(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText210(), g.Y1OTEK.PIT, false, false, false);

                    SetMappedTextParameters(hojagot, m, g.Y2OTEK.KEI1, StringTable.LookupText211(), "");
                    SetMappedTextParameters(hojagot, m, g.Y2OTEK.KEI2, StringTable.LookupText212(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText213(), g.Y2OTEK.PIT, false, false, false);

                    SetMappedTextParameters(hojagot, m, g.Y3OTEK.KEI1, StringTable.LookupText214(), "");
                    SetMappedTextParameters(hojagot, m, g.Y3OTEK.KEI2, StringTable.LookupText215(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText216(), g.Y3OTEK.PIT, false, false, false);

                    SetMappedTextParameters(hojagot, m, g.T1ITEK.KEI1, StringTable.LookupText217(), "");
                    SetMappedTextParameters(hojagot, m, g.T1ITEK.KEI2, StringTable.LookupText218(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText219(), g.T1ITEK.PIT, false, false, false);

                    SetMappedTextParameters(hojagot, m, g.T2ITEK.KEI1, StringTable.LookupText220(), "");
                    SetMappedTextParameters(hojagot, m, g.T2ITEK.KEI2, StringTable.LookupText221(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText222(), g.T2ITEK.PIT, false, false, false);

                    SetMappedTextParameters(hojagot, m, g.T3ITEK.KEI1, StringTable.LookupText223(), "");
                    SetMappedTextParameters(hojagot, m, g.T3ITEK.KEI2, StringTable.LookupText224(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText225(), g.T3ITEK.PIT, false, false, false);

                    SetMappedTextParameters(hojagot, m, g.Y1ITEK.KEI1, StringTable.LookupText226(), "");
                    SetMappedTextParameters(hojagot, m, g.Y1ITEK.KEI2, StringTable.LookupText227(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText228(), g.Y1ITEK.PIT, false, false, false);

                    SetMappedTextParameters(hojagot, m, g.Y2ITEK.KEI1, StringTable.LookupText229(), "");
                    SetMappedTextParameters(hojagot, m, g.Y2ITEK.KEI2, StringTable.LookupText230(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText231(), g.Y2ITEK.PIT, false, false, false);

                    SetMappedTextParameters(hojagot, m, g.Y3ITEK.KEI1, StringTable.LookupText232(), "");
                    SetMappedTextParameters(hojagot, m, g.Y3ITEK.KEI2, StringTable.LookupText233(), "");
                    SetMappedParameters(hojagot, m, StringTable.LookupText234(), g.Y3ITEK.PIT, false, false, false);

                    // The slot order matches the LGS path. For each of T1O to Y3I, KEI1 is written
                    // before KEI2.
                    SetMappedParameters(hojagot, m, StringTable.LookupText235(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.T1OTEK.KEI1), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText236(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.T1OTEK.KEI2), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText237(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.T2OTEK.KEI1), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText238(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.T2OTEK.KEI2), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText239(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.T3OTEK.KEI1), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText240(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.T3OTEK.KEI2), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText241(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.Y1OTEK.KEI1), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText242(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.Y1OTEK.KEI2), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText243(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.Y2OTEK.KEI1), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText244(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.Y2OTEK.KEI2), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText245(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.Y3OTEK.KEI1), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText246(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.Y3OTEK.KEI2), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText247(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.T1ITEK.KEI1), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText248(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.T1ITEK.KEI2), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText249(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.T2ITEK.KEI1), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText250(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.T2ITEK.KEI2), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText251(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.T3ITEK.KEI1), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText252(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.T3ITEK.KEI2), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText253(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.Y1ITEK.KEI1), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText254(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.Y1ITEK.KEI2), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText255(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.Y2ITEK.KEI1), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText256(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.Y2ITEK.KEI2), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText257(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.Y3ITEK.KEI1), true, false, false);
                    SetMappedParameters(hojagot, m, StringTable.LookupText258(), JobLoader.GetRebarSpec(f, mz, 0, 0, g.Y3ITEK.KEI2), true, false, false);
                }

                var sekon = "";
                // The material name depends only on the position and on mz, not on any field of g.
                sekon = GarroLor.JobData.GetMateFC(f, mz);

                // The starting id is always replaced in one of the two branches below. It exists
                // only so the variable is assigned before the branches.
                var sekogot = new ElementId(0);
                // The licence flag alone decides whether the material is obtained as a copy or
                // directly. Both calls get the same material name from GetMateFC.
                if (LicenseManager.HasSmzFeature)
                {
                    sekogot = RevitModelHelper.GetOrCreateMaterialCopy(sekon, true, false);
                }
                else
                {
                    sekogot = RevitModelHelper.GetOrCreateMaterial(sekon, true, false);
                }

                double atu;
                atu = g.ATU;
                // A thickness below 1 is logged as a warning that names the type, and is then
                // raised to 1 so the single layer never gets a zero or negative width. For
                // example, 0 or 0.4 becomes 1. g.ATU itself keeps its value.
                if (atu < 1)
                {
                    // The warning is built from the type name, so it can be traced back to the
                    // label built above.
                    LogBuilder.AddEntry(DalraVik.EnumLogType.警告, StringTable.LookupText335() + name + StringTable.ReadTextAt23246Length4(), "", "");
                    atu = 1;
                }
                // The first argument is the sample height that Revit uses to lay out the compound
                // structure. It is the converted value of 6000 and does not depend on the record.
                // The layer's width is the clamped thickness, converted by Ext.Toft.
                CompoundStructure cs = CompoundStructure.CreateSingleLayerCompoundStructure(RevitModelHelper.MmToFeet(6000, 0), MaterialFunctionAssignment.Structure, DalraVik.Ext.Toft(atu), sekogot);
                // The structure has exactly one layer, so index 0 marks that layer as the
                // structural material.
                cs.StructuralMaterialIndex = 0;

                ((HostObjAttributes)hojagot).SetCompoundStructure(cs);
            }
        }
    }
}
