/*
 * Chooses a beam family for a steel placement record and fills the family types of
 * reinforced-concrete and steel beams from parsed job records. ClassifyBeamFamily turns a record's
 * section kinds, TypeS, end lengths and the signed DeLengS into an EnumFamily.
 * WriteRcBeamParameters and WriteSteelBeamParameters use such a family to look up a mapping, find
 * or duplicate a family symbol named by BuildLabel, and write sizes, rebar, names and material
 * through SetMappedParameters. Both writers adjust the left and right end values by the
 * orientation value oci, through SwapByOrientation or ExchangeByOci, before writing them.
 * HasUnobstructedSolids separately tests the polygon record that matches a GUID for two
 * eight-point solids whose corner points coincide in pairs.
 */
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
        /// when TypeS matches one value and gghai is present; every other path leaves it false.
        /// </summary>
        private static EnumFamily ClassifyBeamFamily(GGGHAIxStructure gghai, GGGSTAxStructure staItem, out bool typeMatched)
        {
            typeMatched = false;
            EnumFamily result;
            // Any record for which IsS is false stops here with EnumFamily.no, and none of the
            // section, TypeS or length tests below run.
            if (!staItem.IsS())
            {
                result = EnumFamily.no;
            }
            else
            {
                // The six center-kind tests on this line and the next five run first. When
                // CShape.KEI matches one of them, that family is returned whatever TypeS, the end
                // sections, LLLS, RLLS or DeLengS hold.
                if (staItem.CShape.KEI == StringTable.Ҹ())
                {
                    result = EnumFamily.S梁RollL;
                }
                else
                {
                    if (staItem.CShape.KEI == StringTable.ReadTextAt5430Length4())
                    {
                        result = EnumFamily.S梁Roll2L;
                    }
                    else
                    {
                        if (staItem.CShape.KEI == StringTable.ReadTextAt5416Length4())
                        {
                            result = EnumFamily.S梁Roll2C;
                        }
                        else
                        {
                            if (staItem.CShape.KEI == StringTable.ReadTextAt104Length2())
                            {
                                result = EnumFamily.S梁LipC;
                            }
                            else
                            {
                                if (staItem.CShape.KEI == StringTable.ReadTextAt4814Length4())
                                {
                                    result = EnumFamily.S梁Lip2C;
                                }
                                else
                                {
                                    if (staItem.CShape.KEI == StringTable.ReadTextAt5312Length4())
                                    {
                                        result = EnumFamily.S梁RollT;
                                    }
                                    else
                                    {
                                        // TypeS decides only when no center kind above matched. On
                                        // this branch all three sections are tested against the
                                        // same three kinds, and each section must match one of
                                        // them to get the H drop-haunch family.
                                        if (staItem.TypeS == StringTable.Ө())
                                        {
                                            if (staItem.CShape.KEI == StringTable.Б() || staItem.CShape.KEI == StringTable.ReadTextAt5224Length4() || staItem.CShape.KEI == StringTable.ReadTextAt5190Length4())
                                            {
                                                if (staItem.LShape.KEI == StringTable.Б() || staItem.LShape.KEI == StringTable.ReadTextAt5224Length4() || staItem.LShape.KEI == StringTable.ReadTextAt5190Length4())
                                                {
                                                    if (staItem.RShape.KEI == StringTable.Б() || staItem.RShape.KEI == StringTable.ReadTextAt5224Length4() || staItem.RShape.KEI == StringTable.ReadTextAt5190Length4())
                                                    {
                                                        result = EnumFamily.S梁3断面Hドロップハンチ;
                                                        return result;
                                                    }
                                                }
                                            }
                                            // A record reaches this line when any one of the three
                                            // sections is outside the three kinds, for example a
                                            // matching center and left but a different right kind.
                                            result = EnumFamily.S梁3断面BHドロップハンチ;
                                        }
                                        else
                                        {
                                            if (staItem.CShape.KEI == StringTable.ReadTextAt818Length2() || staItem.LShape.KEI == StringTable.ReadTextAt818Length2() || staItem.RShape.KEI == StringTable.ReadTextAt818Length2())
                                            {
                                                result = EnumFamily.S梁P;
                                            }
                                            else
                                            {
                                                if (staItem.CShape.KEI == StringTable.В() || staItem.LShape.KEI == StringTable.В() || staItem.RShape.KEI == StringTable.В())
                                                {
                                                    result = EnumFamily.S梁B;
                                                }
                                                else
                                                {
                                                    bool isUniform = staItem.CShape.EqSize(staItem.RShape) && staItem.CShape.EqSize(staItem.LShape) && staItem.LLLS == 0.0 && staItem.RLLS == 0.0;
                                                    // When IsAzs is set, the value computed above is
                                                    // thrown away. Only the TypeS comparison decides, so
                                                    // section sizes and end lengths have no effect in
                                                    // that mode.
                                                    if (AppState.IsAzs)
                                                    {
                                                        isUniform = (staItem.TypeS == StringTable.ж());
                                                    }
                                                    // This test runs after the IsAzs override, so end
                                                    // lengths of exactly 9999.0 on both sides force the
                                                    // uniform path in either mode. One side at 9999.0
                                                    // alone does not.
                                                    if (staItem.LLLS == 9999.0 && staItem.RLLS == 9999.0)
                                                    {
                                                        isUniform = true;
                                                    }
                                                    if (isUniform)
                                                    {
                                                        // The sign of DeLengS picks the overhang variant:
                                                        // 150 gives the right overhang family, -150 the left
                                                        // one, and 0 the plain family. A null gghai counts
                                                        // as 0 and so always gives the plain family.
                                                        double deLength = gghai != null ? gghai.DeLengS : 0.0;
                                                        if (staItem.CShape.KEI == StringTable.Б() || staItem.CShape.KEI == StringTable.ReadTextAt5224Length4() || staItem.CShape.KEI == StringTable.ReadTextAt5190Length4())
                                                        {
                                                            if (deLength > 0.0)
                                                            {
                                                                result = EnumFamily.S梁右跳出梁H;
                                                            }
                                                            else
                                                            {
                                                                if (deLength < 0.0)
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
                                                            if (staItem.CShape.KEI == StringTable.ReadTextAt5146Length4())
                                                            {
                                                                if (deLength > 0.0)
                                                                {
                                                                    result = EnumFamily.S梁右跳出梁BH;
                                                                }
                                                                else
                                                                {
                                                                    if (deLength < 0.0)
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
                                                                if (staItem.CShape.KEI == StringTable.ReadText240Len2())
                                                                {
                                                                    // True when Ho == 1 and OsaeS matches, or when Ho !=
                                                                    // 1 and OsaeS does not match; this is an equality of
                                                                    // the two conditions. A null gghai always gives the
                                                                    // plain RollC family.
                                                                    if (gghai != null && ((gghai.Ho == 1L && gghai.StartPressing == StringTable.Е()) || (gghai.Ho != 1L && gghai.StartPressing != StringTable.Е())))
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
                                                                    if (deLength > 0.0)
                                                                    {
                                                                        result = EnumFamily.S梁右跳出梁BH;
                                                                    }
                                                                    else
                                                                    {
                                                                        if (deLength < 0.0)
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
                                                        // typeMatched is set only here, on the non-uniform
                                                        // path. It is reported to the caller and has no
                                                        // effect on which family is returned below.
                                                        if (staItem.TypeS == StringTable.ReadTextAt88Length2() && gghai != null)
                                                        {
                                                            typeMatched = true;
                                                        }
                                                        double deLength = gghai != null ? gghai.DeLengS : 0.0;
                                                        // One section of the RollC kind in any position is
                                                        // enough for the three-section RollC family. It wins
                                                        // before the BH test, and deLength plays no part for
                                                        // it.
                                                        if (staItem.CShape.KEI == StringTable.ReadText240Len2() || staItem.LShape.KEI == StringTable.ReadText240Len2() || staItem.RShape.KEI == StringTable.ReadText240Len2())
                                                        {
                                                            result = EnumFamily.S梁3断面RollC;
                                                        }
                                                        else
                                                        {
                                                            if (staItem.CShape.KEI == StringTable.ReadTextAt5146Length4() && staItem.LShape.KEI == StringTable.ReadTextAt5146Length4() && staItem.RShape.KEI == StringTable.ReadTextAt5146Length4())
                                                            {
                                                                // A nonzero deLength replaces the three-section
                                                                // family with a single overhang family. For example,
                                                                // DeLengS of 300 with three BH sections gives the
                                                                // right-overhang BH family, not the three-section BH
                                                                // family.
                                                                if (deLength > 0.0)
                                                                {
                                                                    result = EnumFamily.S梁右跳出梁BH;
                                                                }
                                                                else
                                                                {
                                                                    if (deLength < 0.0)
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
                                                                if (deLength > 0.0)
                                                                {
                                                                    result = EnumFamily.S梁右跳出梁H;
                                                                }
                                                                else
                                                                {
                                                                    if (deLength < 0.0)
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
            // Every branch above assigns result, so this return always has a value.
            return result;
        }

        /// <summary>
        /// Returns false only when a matching polygon record with SolidNum 2 has, among its solids
        /// 1 and 2, one with eight points whose points 1 to 4 each lie within the tolerance of
        /// points 5 to 8. Any other case returns true.
        /// </summary>
        private static bool HasUnobstructedSolids(string haiGuid)
        {
            // The true default covers three cases: no record matches, SolidNum is other than 2, or
            // neither solid has all four point pairs close.
            bool result = true;
            // Matching is by suffix on the trimmed GUID, so the first record whose id ends with
            // haiGuid wins. Find returns null when nothing matches, and that null is handled on
            // the next line.
            var polygon = GarroLor.JobData.PolygonArray.Remove0().ToList().Find((Polygon3DArrayxStructure r) => r.GUID.Trim().EndsWith(haiGuid));
            if (polygon != null && polygon.SolidNum == 2)
            {
                // The loop runs for i = 0 and 1 and reads Solids[1] and Solids[2], so solid index
                // 0 is never tested.
                for (var i = 0; i <= 1; i++)
                {
                    Polygon3DArrayxStructure.Polygon3DSolid solid = polygon.Solids[i + 1];
                    // A solid with any point count other than 8 is skipped and cannot cause a
                    // false result.
                    if (solid.PointNum == 8)
                    {
                        List<XYZ> points = (from o in solid.Points select o.ToXYZ()).ToList();
                        // Each of points 1 to 4 is paired with the point four places later, using
                        // a tolerance argument of 1.0. All four pairs must pass. The first solid
                        // that passes returns false at once, and the second solid is not tested.
                        if (GeometryFuncs.GeometryUtils.IsAlmostEqual(points[1], points[5], 1.0) && GeometryFuncs.GeometryUtils.IsAlmostEqual(points[2], points[6], 1.0) && GeometryFuncs.GeometryUtils.IsAlmostEqual(points[3], points[7], 1.0) && GeometryFuncs.GeometryUtils.IsAlmostEqual(points[4], points[8], 1.0))
                        {
                            return false;
                        }
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Writes the type parameters of a reinforced-concrete beam for the given family and always
        /// returns true. The family fixes which end sizes are written and whether the center rebar
        /// or the right-end rebar blocks are used for the right end. The oci value reorders the
        /// left and right values before they are written.
        /// </summary>
        private static bool WriteRcBeamParameters(GGGSTAxStructure girder, EnumBuzai buzai, bool isBeam, bool ignoreLevel, int level, EnumFamily family, EnumOCI oci)
        {
            var fugo = girder.Fugo.Trim();
            var label = BuildLabel(fugo, level, ignoreLevel, oci);
            var mapping = MappingTable.MappingsByFamily[new ValueTuple<EnumFamily, EnumMappingBuzai>(family, family.GetMappingBuzai(isBeam))];
            var revitFamily = RevitModelHelper.FindFamilyByName(mapping.GetFamilyName(buzai));
            // The type is looked up by label in the mapped family. When it is missing, the first
            // type is duplicated under that label, so a later call with the same label reuses that
            // type and overwrites its values.
            var familySymbol = RevitModelHelper.FindFamilySymbolByName(revitFamily, label);
            if (familySymbol == null)
            {
                familySymbol = RevitModelHelper.DuplicateFirstFamilySymbol(revitFamily, label);
            }
            SetMappedParameters(familySymbol, mapping, StringTable.Έ(), fugo, true, false, false);
            // For common beams the level name is left empty. Otherwise level must be a valid
            // index into Zname.
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText285(), (ignoreLevel ? "" : JikuName.Zname[level]), true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText286(), (ignoreLevel ? "" : JikuName.Zname[level]), true, false, false);
            // This parameter is looked up by name directly on the symbol rather than through the
            // mapping, and receives the text of buzai.
            RevitModelHelper.SetParameterValue(familySymbol.LookupParameter(StringTable.қ()), buzai.ToText(false), true, false, false);
            // The center depth and width, CDD and CBB, are written for every RC family. The end
            // sizes below depend on the family.
            SetMappedParameters(familySymbol, mapping, StringTable.Ө(), girder.CDD, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.В(), girder.CBB, true, false, false);
            if (family == EnumFamily.RC梁ドロップハンチ付)
            {
                SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt5126Length4(), girder.LDD, true, false, false);
                SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt20768Length4(), girder.LBB, true, false, false);
                SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt4992Length4(), girder.RDD, true, false, false);
                SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt4976Length4(), girder.RBB, true, false, false);
            }
            else
            {
                if (family == EnumFamily.RC梁ハンチ付)
                {
                    double lDD = girder.LDD;
                    double lBB = girder.LBB;
                    double rDD = girder.RDD;
                    double rBB = girder.RBB;
                    // Depths and widths are swapped with the same oci, so each end keeps its
                    // own depth and width paired together.
                    SwapByOrientation<double>(oci, ref lDD, ref rDD);
                    SwapByOrientation<double>(oci, ref lBB, ref rBB);
                    SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt5126Length4(), lDD, true, false, false);
                    SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt20768Length4(), lBB, true, false, false);
                    SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt4992Length4(), rDD, true, false, false);
                    SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt4976Length4(), rBB, true, false, false);
                }
                else
                {
                    // The Plus and left-overhang families write only the left depth and width. The
                    // Minus and right-overhang families write only the right pair. Any other
                    // family writes no end sizes.
                    if (family == EnumFamily.RC梁ハンチ付Plus || family == EnumFamily.RC梁左跳出梁)
                    {
                        SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt5126Length4(), girder.LDD, true, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt20768Length4(), girder.LBB, true, false, false);
                    }
                    else
                    {
                        if (family == EnumFamily.RC梁ハンチ付Minus || family == EnumFamily.RC梁右跳出梁)
                        {
                            SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt4992Length4(), girder.RDD, true, false, false);
                            SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt4976Length4(), girder.RBB, true, false, false);
                        }
                    }
                }
            }
            // beamCode is computed once and is passed with level to every rebar spec lookup below.
            var beamCode = JobLoader.GetBeamCode(buzai);
            var specIndex = 0;
            // The rebar blocks are cloned before the orientation exchange so the exchange can
            // change or swap them without touching girder.
            var lTEK = girder.LTEK.Clone();
            var rTEK = girder.RTEK.Clone();
            var cTEK = girder.CTEK.Clone();
            var lSTP = girder.LSTP.Clone();
            var rSTP = girder.RSTP.Clone();
            var cSTP = girder.CSTP.Clone();
            // The exchange is applied only to the left and right main-bar blocks and stirrup
            // blocks. The center blocks cTEK and cSTP keep their stored values.
            ExchangeByOci(oci, ref lTEK, ref rTEK);
            ExchangeByOci(oci, ref lSTP, ref rSTP);
            // The left-end main bars come first: the kind texts, then the u1 to u3 and d1 to d3
            // values. These are written with the flag false, unlike the size parameters above.
            SetMappedTextParameters(familySymbol, mapping, lTEK.FKEI, StringTable.LookupText118(), "");
            SetMappedTextParameters(familySymbol, mapping, lTEK.HKEI, StringTable.LookupText120(), "");
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText362(), lTEK.u1futo, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText363(), lTEK.u1hoso, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText364(), lTEK.u2futo, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText365(), lTEK.u2hoso, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText366(), lTEK.u3futo, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText367(), lTEK.u3hoso, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText368(), lTEK.d1futo, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText369(), lTEK.d1hoso, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText370(), lTEK.d2futo, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText371(), lTEK.d2hoso, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText372(), lTEK.d3futo, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText373(), lTEK.d3hoso, false, false, false);
            // specIndex picks the main bar (0) or the stirrup (1) when asking for the rebar spec.
            // It is reset before each group because the same variable is reused for both.
            specIndex = 0;
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText119(), JobLoader.GetRebarSpec(level, beamCode, specIndex, 0, lTEK.FKEI), true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText121(), JobLoader.GetRebarSpec(level, beamCode, specIndex, 0, lTEK.HKEI), true, false, false);
            // The stirrup kind is written through two parameter names, followed by the stirrup
            // count NUM and pitch PIT.
            SetMappedTextParameters(familySymbol, mapping, lSTP.KEI, StringTable.LookupText374(), StringTable.LookupText375());
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText376(), lSTP.NUM, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText377(), lSTP.PIT, false, false, false);
            specIndex = 1;
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText131(), JobLoader.GetRebarSpec(level, beamCode, specIndex, 0, lSTP.KEI), true, false, false);
            switch (family)
            {
                case EnumFamily.RC梁:
                case EnumFamily.RC梁ドロップハンチ付:
                case EnumFamily.RC梁ハンチ付:
                    {
                        SetMappedTextParameters(familySymbol, mapping, cTEK.FKEI, StringTable.LookupText122(), "");
                        SetMappedTextParameters(familySymbol, mapping, cTEK.HKEI, StringTable.LookupText124(), "");
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText378(), cTEK.u1futo, false, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText379(), cTEK.u1hoso, false, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText380(), cTEK.u2futo, false, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText381(), cTEK.u2hoso, false, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText382(), cTEK.u3futo, false, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText383(), cTEK.u3hoso, false, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText384(), cTEK.d1futo, false, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText385(), cTEK.d1hoso, false, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText386(), cTEK.d2futo, false, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText387(), cTEK.d2hoso, false, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText388(), cTEK.d3futo, false, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText389(), cTEK.d3hoso, false, false, false);
                        specIndex = 0;
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText123(), JobLoader.GetRebarSpec(level, beamCode, specIndex, 0, cTEK.FKEI), true, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText125(), JobLoader.GetRebarSpec(level, beamCode, specIndex, 0, cTEK.HKEI), true, false, false);
                        SetMappedTextParameters(familySymbol, mapping, cSTP.KEI, StringTable.LookupText132(), StringTable.LookupText390());
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText391(), cSTP.NUM, false, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText392(), cSTP.PIT, false, false, false);
                        specIndex = 1;
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText133(), JobLoader.GetRebarSpec(level, beamCode, specIndex, 0, cSTP.KEI), true, false, false);
                        break;
                    }
            }
            // For the full-span families, the right end takes rTEK and rSTP. For any other family,
            // such as the left-overhang family, the right-end parameters are filled from cTEK and
            // cSTP, and the right-end blocks are not written.
            bool isFullSpan = family == EnumFamily.RC梁 || family == EnumFamily.RC梁ドロップハンチ付 || family == EnumFamily.RC梁ハンチ付;
            var rightEndTek = isFullSpan ? rTEK : cTEK;
            var rightEndStp = isFullSpan ? rSTP : cSTP;
            SetMappedTextParameters(familySymbol, mapping, rightEndTek.FKEI, StringTable.LookupText126(), "");
            SetMappedTextParameters(familySymbol, mapping, rightEndTek.HKEI, StringTable.LookupText128(), "");
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText393(), rightEndTek.u1futo, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText394(), rightEndTek.u1hoso, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText395(), rightEndTek.u2futo, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.ReadText8234Len24(), rightEndTek.u2hoso, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.ReadText16122Len24(), rightEndTek.u3futo, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.ReadText21518Len24(), rightEndTek.u3hoso, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.ReadText21418Len24(), rightEndTek.d1futo, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.ReadText21178Len24(), rightEndTek.d1hoso, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.ReadText20988Len24(), rightEndTek.d2futo, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.ReadText20940Len24(), rightEndTek.d2hoso, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.ReadText20712Len24(), rightEndTek.d3futo, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.ReadText20522Len24(), rightEndTek.d3hoso, false, false, false);
            specIndex = 0;
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText127(), JobLoader.GetRebarSpec(level, beamCode, specIndex, 0, rightEndTek.FKEI), true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText129(), JobLoader.GetRebarSpec(level, beamCode, specIndex, 0, rightEndTek.HKEI), true, false, false);
            SetMappedTextParameters(familySymbol, mapping, rightEndStp.KEI, StringTable.ReadText20102Len16(), StringTable.ReadText19982Len18());
            SetMappedParameters(familySymbol, mapping, StringTable.ReadText19922Len18(), rightEndStp.NUM, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.ReadText2134Len20(), rightEndStp.PIT, false, false, false);
            specIndex = 1;
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText135(), JobLoader.GetRebarSpec(level, beamCode, specIndex, 0, rightEndStp.KEI), true, false, false);
            // The HARK text and HARD are written last. One parameter receives twice HARD and the
            // other receives HARD itself, so HARD 150 gives 300 and 150.
            SetMappedTextParameters(familySymbol, mapping, girder.HARK, StringTable.ReadText19644Len6(), "");
            SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt19622Length8(), girder.HARD * 2, false, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.ReadText11460Len8(), girder.HARD, false, false, false);
            // Nothing in this method returns false, so callers always get true once the writes
            // finish.
            return true;
        }

        /// <summary>
        /// Writes the type parameters of a steel beam and always returns true. It writes the
        /// section dimensions of the center, left and right sections, sets the radii to zero for BH
        /// families whose symbol belongs to the mapped BH family, and adds rolled or channel
        /// lookups for the Roll families. Names, material, keynote and a license-dependent
        /// parameter follow.
        /// </summary>
        private static bool WriteSteelBeamParameters(GGGSTAxStructure girder, EnumBuzai buzai, bool isBeam, bool ignoreLevel, int level, EnumFamily family, EnumOCI oci)
        {
            var fugo = girder.Fugo.Trim();
            var label = BuildLabel(fugo, level, ignoreLevel, oci);
            var mapping = MappingTable.MappingsByFamily[new ValueTuple<EnumFamily, EnumMappingBuzai>(family, family.GetMappingBuzai(isBeam))];
            var revitFamily = RevitModelHelper.FindFamilyByName(mapping.GetFamilyName(buzai));
            // This uses the same find-or-duplicate step by label as the RC writer, so each label
            // maps to one type that later calls overwrite.
            var familySymbol = RevitModelHelper.FindFamilySymbolByName(revitFamily, label);
            if (familySymbol == null)
            {
                familySymbol = RevitModelHelper.DuplicateFirstFamilySymbol(revitFamily, label);
            }
            SetMappedParameters(familySymbol, mapping, StringTable.Έ(), fugo, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText285(), (ignoreLevel ? "" : JikuName.Zname[level]), true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText286(), (ignoreLevel ? "" : JikuName.Zname[level]), true, false, false);
            RevitModelHelper.SetParameterValue(familySymbol.LookupParameter(StringTable.қ()), buzai.ToText(false), true, false, false);
            // The three shapes are cloned, so the exchange by oci and the writes below leave
            // girder's own sections unchanged.
            GGGSTAxStructure.SGGSTAxSHAPE center = girder.CShape.Clone();
            GGGSTAxStructure.SGGSTAxSHAPE left = girder.LShape.Clone();
            GGGSTAxStructure.SGGSTAxSHAPE right = girder.RShape.Clone();
            ExchangeByOci(oci, ref right, ref left);
            // For each of center, left and right, five values are written: HH, BB, TW, TF and
            // GetRR. The left and right width names are the same ones the RC writer uses for its
            // end widths.
            SetMappedParameters(familySymbol, mapping, StringTable.Б(), center.HH, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.В(), center.BB, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.Г(), center.TW, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.Д(), center.TF, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.Е(), center.GetRR(), true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText337(), left.HH, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt20768Length4(), left.BB, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText338(), left.TW, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText339(), left.TF, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText340(), left.GetRR(), true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText341(), right.HH, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.ReadTextAt4976Length4(), right.BB, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText342(), right.TW, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText343(), right.TF, true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText344(), right.GetRR(), true, false, false);
            switch (family)
            {
                case EnumFamily.S梁3断面BH:
                case EnumFamily.S梁3断面BHドロップハンチ:
                case EnumFamily.S梁BH:
                case EnumFamily.S梁右跳出梁BH:
                case EnumFamily.S梁左跳出梁BH:
                    {
                        // In each of the five outer cases, bhFamily ends up equal to family. The
                        // test below therefore compares the family name mapped for this family
                        // with the family of the symbol found or duplicated above.
                        EnumFamily bhFamily;
                        switch (family)
                        {
                            case EnumFamily.S梁3断面BH:
                                bhFamily = EnumFamily.S梁3断面BH;
                                break;
                            case EnumFamily.S梁3断面BHドロップハンチ:
                                bhFamily = EnumFamily.S梁3断面BHドロップハンチ;
                                break;
                            default:
                                switch (family)
                                {
                                    case EnumFamily.S梁BH:
                                        bhFamily = EnumFamily.S梁BH;
                                        break;
                                    case EnumFamily.S梁左跳出梁BH:
                                        bhFamily = EnumFamily.S梁左跳出梁BH;
                                        break;
                                    case EnumFamily.S梁右跳出梁BH:
                                        bhFamily = EnumFamily.S梁右跳出梁BH;
                                        break;
                                    default:
                                        bhFamily = EnumFamily.no;
                                        break;
                                }
                                break;
                        }
                        if (MappingTable.MappingsByFamily[new ValueTuple<EnumFamily, EnumMappingBuzai>(bhFamily, bhFamily.GetMappingBuzai(isBeam))].FamilyName == familySymbol.FamilyName)
                        {
                            SetMappedParameters(familySymbol, mapping, StringTable.Е(), 0, true, false, false);
                            SetMappedParameters(familySymbol, mapping, StringTable.LookupText340(), 0, true, false, false);
                            SetMappedParameters(familySymbol, mapping, StringTable.LookupText344(), 0, true, false, false);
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
                        // Only the center section's HH, BB and TW are passed to the rolled-steel
                        // lookup. Its two outputs go into two parameters, and the end sections are
                        // not looked up for these families.
                        JobLoader.FindRolledSteel(center.HH, center.BB, center.TW, out num, out num2);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText345(), num, true, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText346(), num2, true, false, false);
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
                        // The channel lookup also takes TF. For the three-section RollC family,
                        // the right and left sections, already exchanged by oci, are looked up as
                        // well, and their results go into separate parameter pairs.
                        JobLoader.FindChannelSteel(center.HH, center.BB, center.TW, center.TF, out num, out num2);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText345(), num, true, false, false);
                        SetMappedParameters(familySymbol, mapping, StringTable.LookupText346(), num2, true, false, false);
                        if (family == EnumFamily.S梁3断面RollC)
                        {
                            JobLoader.FindChannelSteel(right.HH, right.BB, right.TW, right.TF, out num, out num2);
                            SetMappedParameters(familySymbol, mapping, StringTable.LookupText349(), num, true, false, false);
                            SetMappedParameters(familySymbol, mapping, StringTable.LookupText350(), num2, true, false, false);
                            JobLoader.FindChannelSteel(left.HH, left.BB, left.TW, left.TF, out num, out num2);
                            SetMappedParameters(familySymbol, mapping, StringTable.LookupText347(), num, true, false, false);
                            SetMappedParameters(familySymbol, mapping, StringTable.LookupText348(), num2, true, false, false);
                        }
                        break;
                    }
            }
            // The center kind is written under two parameter names, once alone and once with the
            // left and right kinds. Each value is passed through NormalizeName first.
            SetMappedParameters(familySymbol, mapping, StringTable.З(), NormalizeName(center.KEI), true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText351(), NormalizeName(center.KEI), true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText352(), NormalizeName(left.KEI), true, false, false);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText353(), NormalizeName(right.KEI), true, false, false);
            // The material text comes from GetMateSteel for each section's MM and is written with
            // the last flag true. The center value is written twice, matching the kind names
            // above.
            SetMappedParameters(familySymbol, mapping, StringTable.И(), GarroLor.JobData.GetMateSteel(center.MM), true, false, true);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText354(), GarroLor.JobData.GetMateSteel(center.MM), true, false, true);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText355(), GarroLor.JobData.GetMateSteel(left.MM), true, false, true);
            SetMappedParameters(familySymbol, mapping, StringTable.LookupText356(), GarroLor.JobData.GetMateSteel(right.MM), true, false, true);
            var steelGrade = GarroLor.JobData.GetMateSteel(center.MM);
            // The keynote is skipped only when the Smz feature or IsAzs is on and the family text
            // contains one of two fragments. For example, with neither option on, the keynote is
            // always written.
            if ((!LicenseManager.HasSmzFeature && !AppState.IsAzs) || !(ExtEnum.ToText(family).Contains(StringTable.LookupText357()) || ExtEnum.ToText(family).Contains(StringTable.LookupText358())))
            {
                RevitModelHelper.SetParameterValue(familySymbol.get_Parameter(BuiltInParameter.KEYNOTE_PARAM), steelGrade, true, false, true);
            }
            bool smzFlg = LicenseManager.HasSmzFeature;
            if (smzFlg)
            {
                var familyText = ExtEnum.ToText(family);
                if (familyText.Contains(StringTable.LookupText359()) || familyText.Contains(StringTable.LookupText360()))
                {
                    // The parameter gets 1 when the family text contains the first fragment and 2
                    // otherwise. The first fragment is checked first, so text containing both
                    // fragments gives 1.
                    RevitModelHelper.SetParameterValue(familySymbol.LookupParameter(StringTable.LookupText361()), familyText.Contains(StringTable.LookupText359()) ? 1 : 2, false, false, false);
                }
            }
            return true;
        }

        /// <summary>
        /// ICO swaps the two values, ICI copies left over right, and OCO copies right over left.
        /// Any other oci leaves both unchanged. For example, left 600 and right 800 give 800 and
        /// 600 under ICO, 600 and 600 under ICI, and 800 and 800 under OCO. The copying cases lose
        /// one original value.
        /// </summary>
        internal static void SwapByOrientation<T>(EnumOCI oci, ref T left, ref T right)
        {
            if (oci == EnumOCI.ICO)
            {
                CommonHelpers.SwapValues<T>(ref left, ref right);
                return;
            }
            if (oci == EnumOCI.ICI)
            {
                right = left;
                return;
            }
            if (oci == EnumOCI.OCO)
            {
                left = right;
            }
        }
    }
}
