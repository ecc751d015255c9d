using Autodesk.Revit.DB;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;
using System;
using System.Collections.Generic;
using System.Linq;
using static GarroLor.JobData;
using static DiffCommon.ExtEnumText;
using static DalraVik.VALDANIAExt;
using Element = Autodesk.Revit.DB.Element;
using DiffCommon;

namespace App.Conversion
{
    internal partial class FoundationBuilder
    {
        /// <summary>
        /// Picks the beam family for a steel record from its section kinds (CShape, LShape, RShape
        /// KEI), TypeS, the end lengths LLLS/RLLS and the signed DeLengS of the placement record.
        /// Non-steel records give EnumFamily.no. typeMatched is true only on the three-section path
        /// when TypeS matches one value and haiS is present; every other path leaves it false.
        /// </summary>
        private static EnumFamily ClassifyBeamFamily(GGGHAIxStructure haiS, GGGSTAxStructure lbuS, out bool typeMatched)
        {
            // Assigned before any branch because an out parameter must be set on every return
            // path, including the early return for the drop-haunch H case.
            typeMatched = false;
            // Records that are not steel stop here with EnumFamily.no, so none of the shape
            // comparisons below run for them.
            EnumFamily result;
            if (!lbuS.IsS())
            {
                result = EnumFamily.no;
            }
            else
            {
                // The single-shape families in this chain key on the center shape alone and are
                // tested before TypeS, so their result does not depend on TypeS or the end shapes.
                if (lbuS.CShape.KEI == StringTable.Ҹ())
                {
                    result = EnumFamily.S梁RollL;
                }
                else
                {
                    if (lbuS.CShape.KEI == StringTable.ReadTextAt5430Length4())
                    {
                        result = EnumFamily.S梁Roll2L;
                    }
                    else
                    {
                        if (lbuS.CShape.KEI == StringTable.ReadTextAt5416Length4())
                        {
                            result = EnumFamily.S梁Roll2C;
                        }
                        else
                        {
                            if (lbuS.CShape.KEI == StringTable.ReadTextAt104Length2())
                            {
                                result = EnumFamily.S梁LipC;
                            }
                            else
                            {
                                if (lbuS.CShape.KEI == StringTable.ReadTextAt4814Length4())
                                {
                                    result = EnumFamily.S梁Lip2C;
                                }
                                else
                                {
                                    if (lbuS.CShape.KEI == StringTable.ReadTextAt5312Length4())
                                    {
                                        result = EnumFamily.S梁RollT;
                                    }
                                    else
                                    {
                                        // From here on, this TypeS value sends the record to a
                                        // drop-haunch family, and neither the P/B tests nor the
                                        // end-length tests below apply to it.
                                        if (lbuS.TypeS == StringTable.Ө())
                                        {
                                            // All three shapes must fall in the same group of
                                            // three KEI values for the H drop-haunch family. If
                                            // any one shape falls outside it, control drops out of
                                            // the nested ifs to the BH drop-haunch result.
                                            if (lbuS.CShape.KEI == StringTable.Б() || lbuS.CShape.KEI == StringTable.ReadTextAt5224Length4() || lbuS.CShape.KEI == StringTable.ReadTextAt5190Length4())
                                            {
                                                if (lbuS.LShape.KEI == StringTable.Б() || lbuS.LShape.KEI == StringTable.ReadTextAt5224Length4() || lbuS.LShape.KEI == StringTable.ReadTextAt5190Length4())
                                                {
                                                    if (lbuS.RShape.KEI == StringTable.Б() || lbuS.RShape.KEI == StringTable.ReadTextAt5224Length4() || lbuS.RShape.KEI == StringTable.ReadTextAt5190Length4())
                                                    {
                                                        result = EnumFamily.S梁3断面Hドロップハンチ;
                                                        // Returns early because the BH assignment after
                                                        // these nested ifs would otherwise overwrite this
                                                        // result.
                                                        return result;
                                                    }
                                                }
                                            }
                                            result = EnumFamily.S梁3断面BHドロップハンチ;
                                        }
                                        else
                                        {
                                            // This test and the next one look at any of the three
                                            // shapes, so one matching end is enough to pick the
                                            // whole family.
                                            if (lbuS.CShape.KEI == StringTable.ReadTextAt818Length2() || lbuS.LShape.KEI == StringTable.ReadTextAt818Length2() || lbuS.RShape.KEI == StringTable.ReadTextAt818Length2())
                                            {
                                                result = EnumFamily.S梁P;
                                            }
                                            else
                                            {
                                                if (lbuS.CShape.KEI == StringTable.В() || lbuS.LShape.KEI == StringTable.В() || lbuS.RShape.KEI == StringTable.В())
                                                {
                                                    result = EnumFamily.S梁B;
                                                }
                                                else
                                                {
                                                    // Uniform-section test: all three sizes are equal
                                                    // and both end lengths are exactly zero. The
                                                    // comparison is on exact double equality, so a
                                                    // stored length that is merely near zero fails it.
                                                    bool flag14 = lbuS.CShape.EqSize(lbuS.RShape) && lbuS.CShape.EqSize(lbuS.LShape) && lbuS.LLLS == 0.0 && lbuS.RLLS == 0.0;
                                                    // When AppState.IsAzs is set, the size and length
                                                    // test above is thrown away and only TypeS decides
                                                    // whether the beam counts as uniform.
                                                    if (AppState.IsAzs)
                                                    {
                                                        flag14 = (lbuS.TypeS == StringTable.ж());
                                                    }
                                                    // When both end lengths equal 9999.0, the beam is
                                                    // forced onto the uniform path. This overrides both
                                                    // the size test and the IsAzs rule above, because it
                                                    // is applied last.
                                                    if (lbuS.LLLS == 9999.0 && lbuS.RLLS == 9999.0)
                                                    {
                                                        flag14 = true;
                                                    }
                                                    if (flag14)
                                                    {
                                                        // When there is no placement record, the value is 0,
                                                        // which selects the plain family with no cantilever.
                                                        // A positive value picks the right-cantilever
                                                        // family, and a negative one picks the left.
                                                        double num = (double)((haiS != null) ? haiS.DeLengS : 0.0);
                                                        if (lbuS.CShape.KEI == StringTable.Б() || lbuS.CShape.KEI == StringTable.ReadTextAt5224Length4() || lbuS.CShape.KEI == StringTable.ReadTextAt5190Length4())
                                                        {
                                                            if (num > 0.0)
                                                            {
                                                                result = EnumFamily.S梁右跳出梁H;
                                                            }
                                                            else
                                                            {
                                                                if (num < 0.0)
                                                                {
                                                                    result = EnumFamily.S梁左跳出梁H;
                                                                }
                                                                else
                                                                {
                                                                    result = EnumFamily.S梁H;
                                                                }
                                                            }
                                                        }
                                                        else
                                                        {
                                                            if (lbuS.CShape.KEI == StringTable.ReadTextAt5146Length4())
                                                            {
                                                                if (num > 0.0)
                                                                {
                                                                    result = EnumFamily.S梁右跳出梁BH;
                                                                }
                                                                else
                                                                {
                                                                    if (num < 0.0)
                                                                    {
                                                                        result = EnumFamily.S梁左跳出梁BH;
                                                                    }
                                                                    else
                                                                    {
                                                                        result = EnumFamily.S梁BH;
                                                                    }
                                                                }
                                                            }
                                                            else
                                                            {
                                                                // The channel-shaped center gets no cantilever
                                                                // variant. The choice between CL and C depends only
                                                                // on the placement record's Ho and OsaeS.
                                                                if (lbuS.CShape.KEI == StringTable.ReadText240Len2())
                                                                {
                                                                    // True when Ho == 1 and OsaeS matches, or when Ho !=
                                                                    // 1 and OsaeS does not match; this is an equality of
                                                                    // the two conditions. A null haiS always gives the
                                                                    // plain RollC family.
                                                                    if (haiS != null && ((haiS.Ho == 1L && haiS.StartPressing == StringTable.Е()) || (haiS.Ho != 1L && haiS.StartPressing != StringTable.Е())))
                                                                    {
                                                                        result = EnumFamily.S梁RollCL;
                                                                    }
                                                                    else
                                                                    {
                                                                        result = EnumFamily.S梁RollC;
                                                                    }
                                                                }
                                                                else
                                                                {
                                                                    // Any other center KEI is treated like the BH branch
                                                                    // above and gets the same cantilever choice.
                                                                    if (num > 0.0)
                                                                    {
                                                                        result = EnumFamily.S梁右跳出梁BH;
                                                                    }
                                                                    else
                                                                    {
                                                                        if (num < 0.0)
                                                                        {
                                                                            result = EnumFamily.S梁左跳出梁BH;
                                                                        }
                                                                        else
                                                                        {
                                                                            result = EnumFamily.S梁BH;
                                                                        }
                                                                    }
                                                                }
                                                            }
                                                        }
                                                    }
                                                    else
                                                    {
                                                        // This is the only place typeMatched is set. It
                                                        // needs both the TypeS match and a placement record,
                                                        // and it does not change which family is returned.
                                                        if (lbuS.TypeS == StringTable.ReadTextAt88Length2() && haiS != null)
                                                        {
                                                            typeMatched = true;
                                                        }
                                                        double DeL = (double)((haiS != null) ? haiS.DeLengS : 0.0);
                                                        // Checked before the all-three BH test, so one
                                                        // channel-shaped end outranks everything else on the
                                                        // three-section path.
                                                        if (lbuS.CShape.KEI == StringTable.ReadText240Len2() || lbuS.LShape.KEI == StringTable.ReadText240Len2() || lbuS.RShape.KEI == StringTable.ReadText240Len2())
                                                        {
                                                            result = EnumFamily.S梁3断面RollC;
                                                        }
                                                        else
                                                        {
                                                            // BH three-section needs all three shapes to match.
                                                            // Mixed sections fall through to the H branch below.
                                                            if (lbuS.CShape.KEI == StringTable.ReadTextAt5146Length4() && lbuS.LShape.KEI == StringTable.ReadTextAt5146Length4() && lbuS.RShape.KEI == StringTable.ReadTextAt5146Length4())
                                                            {
                                                                if (DeL > 0.0)
                                                                {
                                                                    result = EnumFamily.S梁右跳出梁BH;
                                                                }
                                                                else
                                                                {
                                                                    if (DeL < 0.0)
                                                                    {
                                                                        result = EnumFamily.S梁左跳出梁BH;
                                                                    }
                                                                    else
                                                                    {
                                                                        result = EnumFamily.S梁3断面BH;
                                                                    }
                                                                }
                                                            }
                                                            else
                                                            {
                                                                if (DeL > 0.0)
                                                                {
                                                                    result = EnumFamily.S梁右跳出梁H;
                                                                }
                                                                else
                                                                {
                                                                    if (DeL < 0.0)
                                                                    {
                                                                        result = EnumFamily.S梁左跳出梁H;
                                                                    }
                                                                    else
                                                                    {
                                                                        result = EnumFamily.S梁3断面H;
                                                                    }
                                                                }
                                                            }
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Returns false only when the matching polygon record holds exactly two solids and one of
        /// them is an 8-point solid whose paired points pass the lc test with tolerance 1.0. A
        /// missing record, or any other solid count, returns true.
        /// </summary>
        private static bool HasUnobstructedSolids(string haiGuid)
        {
            bool result = true;
            // Matching is by suffix on the trimmed GUID, so the first record whose id ends with
            // haiGuid wins. Find returns null when nothing matches, and that null is handled on
            // the next line.
            var plgR = GarroLor.JobData.PolygonArray.Remove0().ToList().Find((Polygon3DArrayxStructure r) => r.GUID.Trim().EndsWith(haiGuid));
            if (plgR != null && plgR.SolidNum == 2)
            {
                for (var i = 0; i <= 1; i++)
                {
                    // Solids are read at indices 1 and 2, so the collection is used 1-based here.
                    Polygon3DArrayxStructure.Polygon3DSolid rpolygon3DSolid = plgR.Solids[i + 1];
                    if (rpolygon3DSolid.PointNum == 8)
                    {
                        List<XYZ> toList = (from o in rpolygon3DSolid.Points select o.ToXYZ()).ToList();
                        // Points are read at indices 1 to 8, which is also 1-based. Each point is
                        // compared with the one four places later, so 1 with 5, 2 with 6, 3 with 7
                        // and 4 with 8, pairing the first four points with the last four.
                        if (GeometryFuncs.GeometryUtils.IsAlmostEqual(toList[1], toList[5], 1.0) && GeometryFuncs.GeometryUtils.IsAlmostEqual(toList[2], toList[6], 1.0) && GeometryFuncs.GeometryUtils.IsAlmostEqual(toList[3], toList[7], 1.0) && GeometryFuncs.GeometryUtils.IsAlmostEqual(toList[4], toList[8], 1.0))
                        {
                            return false;
                        }
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Fills an RC beam family type. It finds or creates the type named by BuildLabel, then
        /// writes the section sizes, haunch sizes, rebar for each zone and the HAR values. It
        /// always returns true.
        /// </summary>
        private static bool WriteRcBeamParameters(GGGSTAxStructure stb, EnumBuzai buzType, bool isAriS, bool isCom, int kaCurrent, EnumFamily family, EnumOCI enumoci)
        {
            var text = stb.Fugo.Trim();
            var getText = BuildLabel(text, kaCurrent, isCom, enumoci);
            // The indexer throws KeyNotFoundException if the table has no entry for this family
            // and mapping kind pair.
            var mappingS = MappingTable.MappingsByFamily[new ValueTuple<EnumFamily, EnumMappingBuzai>(family, family.GetMappintBuzai(isAriS))];
            var family2 = RevitModelHelper.FindFamilyByName(mappingS.GetFamilyName(buzType));
            var familySymbol = RevitModelHelper.FindFamilySymbolByName(family2, getText);
            if (familySymbol == null)
            {
                // When no type has the label yet, a new one is created by duplicating the family's
                // first type, so any parameter not written below keeps that first type's value.
                familySymbol = RevitModelHelper.DuplicateFirstFamilySymbol(family2, getText);
            }
            SetMappedParameters(familySymbol, mappingS, StringTable.Έ(), text, true, false, false);
            // For common beams the level name is left empty. Otherwise kaCurrent must be a valid
            // index into Zname.
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText285(), (isCom ? "" : JikuName.Zname[kaCurrent]), true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText286(), (isCom ? "" : JikuName.Zname[kaCurrent]), true, false, false);
            RevitModelHelper.SetParameterValue(familySymbol.LookupParameter(StringTable.қ()), buzType.ToText(false), true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.Ө(), stb.CDD, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.В(), stb.CBB, true, false, false);
            if (family == EnumFamily.RC梁ドロップハンチ付)
            {
                SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt5126Length4(), stb.LDD, true, false, false);
                SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt20768Length4(), stb.LBB, true, false, false);
                SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt4992Length4(), stb.RDD, true, false, false);
                SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt4976Length4(), stb.RBB, true, false, false);
            }
            else
            {
                // Only this haunch family swaps its end depths and widths by orientation. The
                // drop-haunch family above writes the raw left and right values without swapping.
                if (family == EnumFamily.RC梁ハンチ付)
                {
                    double num = stb.LDD;
                    double num2 = stb.LBB;
                    double num3 = stb.RDD;
                    double num4 = stb.RBB;
                    // Depths and widths are swapped with the same enumoci, so each end keeps its
                    // own depth and width paired together.
                    SwapByOrientation<double>(enumoci, ref num, ref num3);
                    SwapByOrientation<double>(enumoci, ref num2, ref num4);
                    SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt5126Length4(), num, true, false, false);
                    SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt20768Length4(), num2, true, false, false);
                    SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt4992Length4(), num3, true, false, false);
                    SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt4976Length4(), num4, true, false, false);
                }
                else
                {
                    // One-sided families write only the ends shown here, so the other end's
                    // parameters keep whatever values the type already held.
                    if (family == EnumFamily.RC梁ハンチ付Plus || family == EnumFamily.RC梁左跳出梁)
                    {
                        SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt5126Length4(), stb.LDD, true, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt20768Length4(), stb.LBB, true, false, false);
                    }
                    else
                    {
                        if (family == EnumFamily.RC梁ハンチ付Minus || family == EnumFamily.RC梁右跳出梁)
                        {
                            SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt4992Length4(), stb.RDD, true, false, false);
                            SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt4976Length4(), stb.RBB, true, false, false);
                        }
                    }
                }
            }
            var num5 = JobLoader.GetBeamCode(buzType);
            var num6 = 0;
            // The rebar blocks are cloned before the orientation exchange so the exchange can
            // change or swap them without touching stb.
            var ggmTEK = stb.LTEK.Clone();
            var ggmTEK2 = stb.RTEK.Clone();
            var ggmTEK3 = stb.CTEK.Clone();
            var ggmSTP = stb.LSTP.Clone();
            var ggmSTP2 = stb.RSTP.Clone();
            var ggmSTP3 = stb.CSTP.Clone();
            ExchangeByOci(enumoci, ref ggmTEK, ref ggmTEK2);
            ExchangeByOci(enumoci, ref ggmSTP, ref ggmSTP2);
            SetMappedTextParameters(familySymbol, mappingS, ggmTEK.FKEI, StringTable.LookupText118(), "");
            SetMappedTextParameters(familySymbol, mappingS, ggmTEK.HKEI, StringTable.LookupText120(), "");
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText362(), ggmTEK.u1futo, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText363(), ggmTEK.u1hoso, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText364(), ggmTEK.u2futo, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText365(), ggmTEK.u2hoso, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText366(), ggmTEK.u3futo, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText367(), ggmTEK.u3hoso, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText368(), ggmTEK.d1futo, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText369(), ggmTEK.d1hoso, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText370(), ggmTEK.d2futo, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText371(), ggmTEK.d2hoso, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText372(), ggmTEK.d3futo, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText373(), ggmTEK.d3hoso, false, false, false);
            // num6 picks the main bar (0) or the stirrup (1) when asking for the rebar spec. It is
            // reset before each group because the same variable is reused for both.
            num6 = 0;
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText119(), JobLoader.GetRebarSpec(kaCurrent, num5, num6, 0, ggmTEK.FKEI), true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText121(), JobLoader.GetRebarSpec(kaCurrent, num5, num6, 0, ggmTEK.HKEI), true, false, false);
            SetMappedTextParameters(familySymbol, mappingS, ggmSTP.KEI, StringTable.LookupText374(), StringTable.LookupText375());
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText376(), ggmSTP.NUM, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText377(), ggmSTP.PIT, false, false, false);
            num6 = 1;
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText131(), JobLoader.GetRebarSpec(kaCurrent, num5, num6, 0, ggmSTP.KEI), true, false, false);
            // The center zone is written only for the three two-end families. The other families
            // leave the center parameters alone.
            switch (family)
            {
                case EnumFamily.RC梁:
                case EnumFamily.RC梁ドロップハンチ付:
                case EnumFamily.RC梁ハンチ付:
                    {
                        SetMappedTextParameters(familySymbol, mappingS, ggmTEK3.FKEI, StringTable.LookupText122(), "");
                        SetMappedTextParameters(familySymbol, mappingS, ggmTEK3.HKEI, StringTable.LookupText124(), "");
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText378(), ggmTEK3.u1futo, false, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText379(), ggmTEK3.u1hoso, false, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText380(), ggmTEK3.u2futo, false, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText381(), ggmTEK3.u2hoso, false, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText382(), ggmTEK3.u3futo, false, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText383(), ggmTEK3.u3hoso, false, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText384(), ggmTEK3.d1futo, false, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText385(), ggmTEK3.d1hoso, false, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText386(), ggmTEK3.d2futo, false, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText387(), ggmTEK3.d2hoso, false, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText388(), ggmTEK3.d3futo, false, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText389(), ggmTEK3.d3hoso, false, false, false);
                        num6 = 0;
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText123(), JobLoader.GetRebarSpec(kaCurrent, num5, num6, 0, ggmTEK3.FKEI), true, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText125(), JobLoader.GetRebarSpec(kaCurrent, num5, num6, 0, ggmTEK3.HKEI), true, false, false);
                        SetMappedTextParameters(familySymbol, mappingS, ggmSTP3.KEI, StringTable.LookupText132(), StringTable.LookupText390());
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText391(), ggmSTP3.NUM, false, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText392(), ggmSTP3.PIT, false, false, false);
                        num6 = 1;
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText133(), JobLoader.GetRebarSpec(kaCurrent, num5, num6, 0, ggmSTP3.KEI), true, false, false);
                        break;
                    }
            }
            // For two-end families, the last zone written is the exchanged right end. For all
            // other families, that zone gets the center values instead.
            bool flag7 = family == EnumFamily.RC梁 || family == EnumFamily.RC梁ドロップハンチ付 || family == EnumFamily.RC梁ハンチ付;
            var ggmTEK4 = flag7 ? ggmTEK2 : ggmTEK3;
            var ggmSTP4 = flag7 ? ggmSTP2 : ggmSTP3;
            SetMappedTextParameters(familySymbol, mappingS, ggmTEK4.FKEI, StringTable.LookupText126(), "");
            SetMappedTextParameters(familySymbol, mappingS, ggmTEK4.HKEI, StringTable.LookupText128(), "");
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText393(), ggmTEK4.u1futo, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText394(), ggmTEK4.u1hoso, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText395(), ggmTEK4.u2futo, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadText8234Len24(), ggmTEK4.u2hoso, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadText16122Len24(), ggmTEK4.u3futo, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadText21518Len24(), ggmTEK4.u3hoso, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadText21418Len24(), ggmTEK4.d1futo, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadText21178Len24(), ggmTEK4.d1hoso, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadText20988Len24(), ggmTEK4.d2futo, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadText20940Len24(), ggmTEK4.d2hoso, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadText20712Len24(), ggmTEK4.d3futo, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadText20522Len24(), ggmTEK4.d3hoso, false, false, false);
            num6 = 0;
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText127(), JobLoader.GetRebarSpec(kaCurrent, num5, num6, 0, ggmTEK4.FKEI), true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText129(), JobLoader.GetRebarSpec(kaCurrent, num5, num6, 0, ggmTEK4.HKEI), true, false, false);
            SetMappedTextParameters(familySymbol, mappingS, ggmSTP4.KEI, StringTable.ReadText20102Len16(), StringTable.ReadText19982Len18());
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadText19922Len18(), ggmSTP4.NUM, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadText2134Len20(), ggmSTP4.PIT, false, false, false);
            num6 = 1;
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText135(), JobLoader.GetRebarSpec(kaCurrent, num5, num6, 0, ggmSTP4.KEI), true, false, false);
            SetMappedTextParameters(familySymbol, mappingS, stb.HARK, StringTable.ReadText19644Len6(), "");
            // The first HAR parameter gets twice HARD, and the next one gets HARD itself. For
            // example, HARD = 100 writes 200 and 100.
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt19622Length8(), stb.HARD * 2, false, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadText11460Len8(), stb.HARD, false, false, false);
            return true;
        }

        /// <summary>
        /// Fills a steel beam family type with the center, left and right section sizes, rolled or
        /// channel lookups, KEI names, materials, the keynote and, under the SMZ feature, a side
        /// flag. It always returns true.
        /// </summary>
        private static bool WriteSteelBeamParameters(GGGSTAxStructure stb, EnumBuzai buzType, bool isAriS, bool isCom, int kaCurrent, EnumFamily family, EnumOCI enumoci)
        {
            var text = stb.Fugo.Trim();
            var getText = BuildLabel(text, kaCurrent, isCom, enumoci);
            var mappingS = MappingTable.MappingsByFamily[new ValueTuple<EnumFamily, EnumMappingBuzai>(family, family.GetMappintBuzai(isAriS))];
            var family2 = RevitModelHelper.FindFamilyByName(mappingS.GetFamilyName(buzType));
            var familySymbol = RevitModelHelper.FindFamilySymbolByName(family2, getText);
            if (familySymbol == null)
            {
                familySymbol = RevitModelHelper.DuplicateFirstFamilySymbol(family2, getText);
            }
            SetMappedParameters(familySymbol, mappingS, StringTable.Έ(), text, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText285(), (isCom ? "" : JikuName.Zname[kaCurrent]), true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText286(), (isCom ? "" : JikuName.Zname[kaCurrent]), true, false, false);
            RevitModelHelper.SetParameterValue(familySymbol.LookupParameter(StringTable.қ()), buzType.ToText(false), true, false, false);
            GGGSTAxStructure.SGGSTAxSHAPE sggstAxSHAPE = stb.CShape.Clone();
            GGGSTAxStructure.SGGSTAxSHAPE sggstAxSHAPE2 = stb.LShape.Clone();
            GGGSTAxStructure.SGGSTAxSHAPE sggstAxSHAPE3 = stb.RShape.Clone();
            // The arguments are passed right first and left second, the reverse of
            // SwapByOrientation's (left, right) order. For the one-way enum values, this means the
            // end that gets copied over is the opposite one.
            ExchangeByOci(enumoci, ref sggstAxSHAPE3, ref sggstAxSHAPE2);
            SetMappedParameters(familySymbol, mappingS, StringTable.Б(), sggstAxSHAPE.HH, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.В(), sggstAxSHAPE.BB, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.Г(), sggstAxSHAPE.TW, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.Д(), sggstAxSHAPE.TF, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.Е(), sggstAxSHAPE.GetRR(), true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText337(), sggstAxSHAPE2.HH, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt20768Length4(), sggstAxSHAPE2.BB, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText338(), sggstAxSHAPE2.TW, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText339(), sggstAxSHAPE2.TF, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText340(), sggstAxSHAPE2.GetRR(), true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText341(), sggstAxSHAPE3.HH, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.ReadTextAt4976Length4(), sggstAxSHAPE3.BB, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText342(), sggstAxSHAPE3.TW, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText343(), sggstAxSHAPE3.TF, true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText344(), sggstAxSHAPE3.GetRR(), true, false, false);
            switch (family)
            {
                case EnumFamily.S梁3断面BH:
                case EnumFamily.S梁3断面BHドロップハンチ:
                case EnumFamily.S梁BH:
                case EnumFamily.S梁右跳出梁BH:
                case EnumFamily.S梁左跳出梁BH:
                    {
                        EnumFamily enumFamily;
                        // Every case of this switch maps the family to itself, and the default
                        // gives no, which the outer case labels never reach. The lookup below is
                        // therefore a check on this same family.
                        switch (family)
                        {
                            case EnumFamily.S梁3断面BH:
                                enumFamily = EnumFamily.S梁3断面BH;
                                break;
                            case EnumFamily.S梁3断面BHドロップハンチ:
                                enumFamily = EnumFamily.S梁3断面BHドロップハンチ;
                                break;
                            default:
                                switch (family)
                                {
                                    case EnumFamily.S梁BH:
                                        enumFamily = EnumFamily.S梁BH;
                                        break;
                                    case EnumFamily.S梁左跳出梁BH:
                                        enumFamily = EnumFamily.S梁左跳出梁BH;
                                        break;
                                    case EnumFamily.S梁右跳出梁BH:
                                        enumFamily = EnumFamily.S梁右跳出梁BH;
                                        break;
                                    default:
                                        enumFamily = EnumFamily.no;
                                        break;
                                }
                                break;
                        }
                        EnumFamily enumFamily2 = enumFamily;
                        EnumFamily enumFamily3 = enumFamily2;
                        // The three radius parameters are forced to 0 only when the placed type
                        // really belongs to this BH family's mapped family. This overrides the
                        // GetRR values written above.
                        if (MappingTable.MappingsByFamily[new ValueTuple<EnumFamily, EnumMappingBuzai>(enumFamily3, enumFamily3.GetMappintBuzai(isAriS))].FamilyName == familySymbol.FamilyName)
                        {
                            SetMappedParameters(familySymbol, mappingS, StringTable.Е(), 0, true, false, false);
                            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText340(), 0, true, false, false);
                            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText344(), 0, true, false, false);
                        }
                        break;
                    }
            }
            switch (family)
            {
                case EnumFamily.S梁RollL:
                case EnumFamily.S梁Roll2L:
                    {
                        double num;
                        double num2;
                        // Rolled angle shapes are looked up from HH, BB and TW only. The two
                        // results fill the same pair of parameters that the channel lookup uses.
                        JobLoader.FindRolledSteel(sggstAxSHAPE.HH, sggstAxSHAPE.BB, sggstAxSHAPE.TW, out num, out num2);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText345(), num, true, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText346(), num2, true, false, false);
                        break;
                    }
            }
            switch (family)
            {
                case EnumFamily.S梁RollC:
                case EnumFamily.S梁Roll2C:
                case EnumFamily.S梁RollCL:
                case EnumFamily.S梁3断面RollC:
                    {
                        double num;
                        double num2;
                        JobLoader.FindChannelSteel(sggstAxSHAPE.HH, sggstAxSHAPE.BB, sggstAxSHAPE.TW, sggstAxSHAPE.TF, out num, out num2);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText345(), num, true, false, false);
                        SetMappedParameters(familySymbol, mappingS, StringTable.LookupText346(), num2, true, false, false);
                        if (family == EnumFamily.S梁3断面RollC)
                        {
                            // Three-section channels also look up each end, after the exchange.
                            // The right shape fills the 349/350 pair and the left fills 347/348.
                            JobLoader.FindChannelSteel(sggstAxSHAPE3.HH, sggstAxSHAPE3.BB, sggstAxSHAPE3.TW, sggstAxSHAPE3.TF, out num, out num2);
                            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText349(), num, true, false, false);
                            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText350(), num2, true, false, false);
                            JobLoader.FindChannelSteel(sggstAxSHAPE2.HH, sggstAxSHAPE2.BB, sggstAxSHAPE2.TW, sggstAxSHAPE2.TF, out num, out num2);
                            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText347(), num, true, false, false);
                            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText348(), num2, true, false, false);
                        }
                        break;
                    }
            }
            SetMappedParameters(familySymbol, mappingS, StringTable.З(), NormalizeName(sggstAxSHAPE.KEI), true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText351(), NormalizeName(sggstAxSHAPE.KEI), true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText352(), NormalizeName(sggstAxSHAPE2.KEI), true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText353(), NormalizeName(sggstAxSHAPE3.KEI), true, false, false);
            SetMappedParameters(familySymbol, mappingS, StringTable.И(), GarroLor.JobData.GetMateSteel(sggstAxSHAPE.MM), true, false, true);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText354(), GarroLor.JobData.GetMateSteel(sggstAxSHAPE.MM), true, false, true);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText355(), GarroLor.JobData.GetMateSteel(sggstAxSHAPE2.MM), true, false, true);
            SetMappedParameters(familySymbol, mappingS, StringTable.LookupText356(), GarroLor.JobData.GetMateSteel(sggstAxSHAPE3.MM), true, false, true);
            var text2 = GarroLor.JobData.GetMateSteel(sggstAxSHAPE.MM);
            // The keynote is set when the SMZ feature and IsAzs are both off, or when the family's
            // text contains neither marker. So with either flag on, families that carry a marker
            // keep their current keynote.
            if ((!LicenseManager.HasSmzFeature && !AppState.IsAzs) || !(ExtEnum.ToText(family).Contains(StringTable.LookupText357()) || ExtEnum.ToText(family).Contains(StringTable.LookupText358())))
            {
                RevitModelHelper.SetParameterValue(familySymbol.get_Parameter(BuiltInParameter.KEYNOTE_PARAM), text2, true, false, true);
            }
            bool smzFlg = LicenseManager.HasSmzFeature;
            if (smzFlg)
            {
                var text3 = ExtEnum.ToText(family);
                if (text3.Contains(StringTable.LookupText359()) || text3.Contains(StringTable.LookupText360()))
                {
                    // Writes 1 when the family text contains the first marker and 2 otherwise.
                    // This step runs only when one of the two markers is present.
                    RevitModelHelper.SetParameterValue(familySymbol.LookupParameter(StringTable.LookupText361()), text3.Contains(StringTable.LookupText359()) ? 1 : 2, false, false, false);
                }
            }
            return true;
        }

        /// <summary>
        /// Lines the two end values up with the beam's direction. ICO swaps them, ICI copies left
        /// onto right, OCO copies right onto left, and any other value leaves both unchanged.
        /// </summary>
        internal static void SwapByOrientation<T>(EnumOCI enumoci, ref T left, ref T right)
        {
            if (enumoci == EnumOCI.ICO)
            {
                CommonHelpers.SwapValues<T>(ref left, ref right);
                return;
            }
            if (enumoci == EnumOCI.ICI)
            {
                // After the copy, both ends hold the left value, and the original right value is
                // lost.
                right = left;
                return;
            }
            if (enumoci == EnumOCI.OCO)
            {
                left = right;
            }
        }
    }
}
