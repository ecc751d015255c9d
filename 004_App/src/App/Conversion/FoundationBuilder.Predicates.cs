/*
 * Small predicates, key selectors and point converters live as instance methods of DelegateCache,
 * and several single-purpose holder classes pair a field with a method that compares against it,
 * so callers can hand them to LINQ filters and projections as delegates. The name tests compare a
 * ParamValue's Name with a StringTable fragment. The Select pairs filter FrameMember sequences by
 * kind and attach an index, and the GetBya, GetByd and GetZ selectors read grid indices and points
 * from member ends. ConfirmConversion applies the thickness checks and warning writers to the wall
 * and slab tables, and any entry they add to LogBuilder.entries stops the conversion. Each holder
 * method reads its class's field on every call, so that field has to be set before the method goes
 * into a query.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;

using App.Project;

using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;

using static GarroLor.FileFormat;

using DalraVik;

namespace App.Conversion;

internal partial class FoundationBuilder
{
    private sealed partial class DelegateCache
    {
        /// <summary>
        /// Each predicate compares the name exactly against one StringTable fragment. Several
        /// methods share a fragment, so the Alt, Third and similar variants behave the same.
        /// </summary>
        internal bool IsKindCtl(MemberRegistry.ParamValue param)
        {
            // String == is ordinal and case-sensitive, and a null Name does not throw; it just
            // fails to match a non-null fragment.
            return param.Name == StringTable.Fragment11688Len20();
        }

        /// <summary>
        /// The fragment is fetched again on each call rather than cached, so every comparison uses
        /// whatever StringTable returns at that moment.
        /// </summary>
        internal bool IsKindCtk(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment11584Len20();
        }

        internal bool IsKindTheta(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTheta();
        }

        internal bool IsKindKa(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentKa();
        }

        internal bool IsKindCsg(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment4054Len8();
        }

        internal bool IsKindCta(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment12862Len14();
        }

        internal bool IsKindKaCap(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentKaCap();
        }

        internal bool IsKindSha(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentSha();
        }

        internal bool IsKindCtj(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment9468Len8();
        }

        internal bool IsKindCti(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment7432Len10();
        }

        internal bool IsKindXi(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentXi();
        }

        internal bool IsKindOmicron(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentOmicron();
        }

        internal bool IsKindPi(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentPi();
        }

        internal bool IsKindMu(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentMu();
        }

        internal bool IsKindCth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment12562Len12();
        }

        internal bool IsKindLambda(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentLambda();
        }

        internal bool IsKindCtg(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment12334Len10();
        }

        internal bool IsKindCtf(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment12400Len10();
        }

        internal bool IsKindCte(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment12488Len10();
        }

        internal bool IsKindCtd(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment12540Len10();
        }

        /// <summary>
        /// This overload and the indexed overload below share one name, and C# picks between them
        /// by the delegate shape the query asks for: Where takes the bool form and Select((m, i)
        /// =&gt; ...) takes the tuple form. The index is the position Select sees in the sequence
        /// it is applied to. For members [beam, girder, girder], indexing first gives (girder, 1)
        /// and (girder, 2), while filtering first gives (girder, 0) and (girder, 1).
        /// </summary>
        internal bool SelectGir(FrameBuilder.FrameMember member)
        {
            return member.IsGirder;
        }

        /// <summary>
        /// Pairs a member with its position in the source sequence so later steps can still refer
        /// to the original order.
        /// </summary>
        internal ValueTuple<FrameBuilder.FrameMember, int> SelectGir(FrameBuilder.FrameMember member, int index)
        {
            return new ValueTuple<FrameBuilder.FrameMember, int>(member, index);
        }

        /// <summary>
        /// Same pairing as SelectGir, keyed on IsBeam. Whether the index refers to the full list or
        /// to the beams only depends on whether Select runs before or after the filter.
        /// </summary>
        internal bool SelectBeam(FrameBuilder.FrameMember member)
        {
            return member.IsBeam;
        }

        internal ValueTuple<FrameBuilder.FrameMember, int> SelectBeam(FrameBuilder.FrameMember member, int index)
        {
            return new ValueTuple<FrameBuilder.FrameMember, int>(member, index);
        }

        /// <summary>
        /// A parameter counts as present only when its Value is non-null; the name is not checked.
        /// </summary>
        internal bool HasAeb(MemberRegistry.ParamValue param)
        {
            // Only null is rejected, so a value that is present but zero or empty still counts as
            // present.
            return param.Value != null;
        }

        /// <summary>
        /// Compares against the same FragmentKa as IsKindKa, IsKindKaThird and IsKindKaFifth, so a
        /// change to that fragment moves all four at once.
        /// </summary>
        internal bool IsKindKaAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentKa();
        }

        internal bool IsKindCsgAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment4054Len8();
        }

        internal bool IsKindZeta(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentZeta();
        }

        internal bool IsKindCsj(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment8474Len14();
        }

        internal bool IsKindCsi(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment8360Len14();
        }

        internal bool IsKindEta(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentEta();
        }

        internal bool IsKindKaCapAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentKaCap();
        }

        internal bool IsKindCsh(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment8606Len20();
        }

        internal bool IsKindThetaAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTheta();
        }

        /// <summary>
        /// IsKindCtc and IsKindCtb compare against two different fragments, so they never both
        /// match the same name unless StringTable returns equal text for both.
        /// </summary>
        internal bool IsKindCtc(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment8798Len4();
        }

        internal bool IsKindCtb(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment10384Len4();
        }

        internal bool IsKindCtaAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment12862Len14();
        }

        /// <summary>
        /// The run from IsKindCsz down to IsKindCsk compares each against its own fragment. A
        /// ParamValue matches at most one of them unless two fragments return equal text.
        /// </summary>
        internal bool IsKindCsz(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment10322Len12();
        }

        internal bool IsKindCsy(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment10230Len12();
        }

        internal bool IsKindCsx(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment10202Len12();
        }

        internal bool IsKindCsw(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment9984Len12();
        }

        internal bool IsKindShaAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentSha();
        }

        internal bool IsKindXiAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentXi();
        }

        internal bool IsKindOmicronAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentOmicron();
        }

        internal bool IsKindPiAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentPi();
        }

        internal bool IsKindMuAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentMu();
        }

        /// <summary>
        /// Like the other predicates, these do not look at Kind, so a name match is accepted from a
        /// parameter of any kind unless the caller filters by kind first.
        /// </summary>
        internal bool IsKindCsv(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment9906Len14();
        }

        internal bool IsKindCsu(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment9820Len14();
        }

        internal bool IsKindCst(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment9762Len16();
        }

        internal bool IsKindCss(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment7426Len16();
        }

        internal bool IsKindCsr(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment16576Len14();
        }

        internal bool IsKindCsq(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment9462Len14();
        }

        internal bool IsKindCsp(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment9342Len18();
        }

        internal bool IsKindCso(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment9228Len18();
        }

        internal bool IsKindCsn(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment13564Len20();
        }

        internal bool IsKindCsm(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment8844Len20();
        }

        internal bool IsKindCsl(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment10502Len8();
        }

        internal bool IsKindCsk(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment10388Len8();
        }

        internal bool IsKindLambdaAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentLambda();
        }

        /// <summary>
        /// Brace counterpart of SelectGir; the same rule about filtering before or after indexing
        /// applies.
        /// </summary>
        internal bool SelectBra(FrameBuilder.FrameMember member)
        {
            return member.IsBrace;
        }

        internal ValueTuple<FrameBuilder.FrameMember, int> SelectBra(FrameBuilder.FrameMember member, int index)
        {
            return new ValueTuple<FrameBuilder.FrameMember, int>(member, index);
        }

        internal bool IsKindKaThird(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentKa();
        }

        internal bool IsKindCsgThird(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment4054Len8();
        }

        internal bool IsKindZetaAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentZeta();
        }

        internal bool IsKindCsjAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment8474Len14();
        }

        internal bool IsKindCsiAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment8360Len14();
        }

        internal bool IsKindEtaAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentEta();
        }

        internal bool IsKindCshAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment8606Len20();
        }

        /// <summary>
        /// IsKindEnNg uses FragmentEnNg, while IsKindEnNgAlt, IsKindEnNgSixth and IsKindEnNgFourth
        /// use FragmentEnNgCap, so they can match different names.
        /// </summary>
        internal bool IsKindEnNg(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentEnNg();
        }

        internal bool IsKindThetaThird(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTheta();
        }

        internal bool IsKindKaCapThird(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentKaCap();
        }

        internal bool IsKindLambdaThird(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentLambda();
        }

        /// <summary>
        /// Wall counterpart of SelectGir, keyed on IsWall.
        /// </summary>
        internal bool SelectWal(FrameBuilder.FrameMember member)
        {
            return member.IsWall;
        }

        internal ValueTuple<FrameBuilder.FrameMember, int> SelectWal(FrameBuilder.FrameMember member, int index)
        {
            return new ValueTuple<FrameBuilder.FrameMember, int>(member, index);
        }

        /// <summary>
        /// The GUID is returned as stored, with no trimming or case folding, so any lookup keyed by
        /// it is an exact ordinal match.
        /// </summary>
        internal string GetWwkGuid(WWKHAIxStructure hai)
        {
            return hai.GUID;
        }

        internal string GetXwkGuid(XWKHAIxStructure hai)
        {
            return hai.GUID;
        }

        /// <summary>
        /// GridIndex is a three-part tuple; Item1 and Item2 are returned as stored, with no -1
        /// check of the kind applied to Item3.
        /// </summary>
        internal int GetByaItem1(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item1;
        }

        internal int GetByaItem1Alt(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item1;
        }

        internal int GetByaItem2(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item2;
        }

        internal int GetByaItem2Alt(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item2;
        }

        /// <summary>
        /// An unset third index comes back as -1 unchanged, so a caller that should skip unset ends
        /// has to filter with a HasByaItem3 variant first.
        /// </summary>
        internal int GetByaItem3(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item3;
        }

        /// <summary>
        /// Revit's XYZ is immutable, so handing back the stored BasePoint lets no caller change the
        /// member end through it.
        /// </summary>
        internal XYZ GetByd(FrameBuilder.MemberEnd end)
        {
            return end.BasePoint;
        }

        internal XYZ GetBydAlt(FrameBuilder.MemberEnd end)
        {
            return end.BasePoint;
        }

        /// <summary>
        /// A third grid index of -1 means it is not set. Every HasByaItem3 variant uses the same
        /// test.
        /// </summary>
        internal bool HasByaItem3(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item3 != -1;
        }

        internal int GetByaItem3Alt(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item3;
        }

        /// <summary>
        /// For GridIndex (2, 5, -1) this returns false, and for (2, 5, 0) it returns true, since 0
        /// is a real index and only -1 marks unset.
        /// </summary>
        internal bool HasByaItem3Alt(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item3 != -1;
        }

        internal int GetByaItem3Third(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item3;
        }

        /// <summary>
        /// GetZ, GetZAlt, GetZSecond, GetZThird and the later numbered GetZ variants all return
        /// point.Z unrounded, so any Min, equality or grouping done on their results compares raw
        /// doubles.
        /// </summary>
        internal double GetZ(XYZ point)
        {
            return point.Z;
        }

        internal double GetZAlt(XYZ point)
        {
            return point.Z;
        }

        internal double GetZSecond(XYZ point)
        {
            return point.Z;
        }

        internal double GetZThird(XYZ point)
        {
            return point.Z;
        }

        internal bool HasByaItem3Fourth(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item3 != -1;
        }

        internal int GetByaItem3Fourth(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item3;
        }

        /// <summary>
        /// Converts the end's BasePoint to the DiffCommon vector type through
        /// GeometryUtils.ToVector3D; ToRevitXyz and ToDiffXyzFifth(Vector3D) go the other way with
        /// ToXYZ.
        /// </summary>
        internal DiffCommon.Vector3D GetDiffXyz(FrameBuilder.MemberEnd end)
        {
            return GeometryFuncs.GeometryUtils.ToVector3D(end.BasePoint);
        }

        internal bool HasByaItem3Fifth(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item3 != -1;
        }

        internal int GetByaItem3Fifth(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item3;
        }

        /// <summary>
        /// Despite the name, the conversion runs from a Revit XYZ into a DiffCommon Vector3D, the
        /// same direction as GetDiffXyz.
        /// </summary>
        internal DiffCommon.Vector3D ConvertDiffPointToXyz(XYZ point)
        {
            return GeometryFuncs.GeometryUtils.ToVector3D(point);
        }

        /// <summary>
        /// Yields the ElementId form that DeleteElement accepts.
        /// </summary>
        internal ElementId GetOpeningId(Opening opening)
        {
            return opening.Id;
        }

        internal bool IsKindCsgFourth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment4054Len8();
        }

        internal bool IsKindZetaFifth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentZeta();
        }

        internal bool IsKindEtaFifth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentEta();
        }

        internal bool IsKindIota(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentIota();
        }

        internal bool IsKindOe(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentOe();
        }

        /// <summary>
        /// This overload converts Vector3D to XYZ, while the same-named overload taking XYZ
        /// converts the other way; the argument type alone decides which direction runs.
        /// </summary>
        internal XYZ ToDiffXyzFifth(DiffCommon.Vector3D point)
        {
            return point.ToXYZ();
        }

        internal XYZ ToRevitXyz(DiffCommon.Vector3D point)
        {
            return point.ToXYZ();
        }

        /// <summary>
        /// Revit's Document.Delete also removes elements that depend on the one given, so one call
        /// can remove more than the single id passed in.
        /// </summary>
        internal void DeleteElement(ElementId id)
        {
            // Deletes from the document held by RevitModelHelper. This needs an open transaction
            // on that document.
            RevitModelHelper.Document.Delete(id);
        }

        internal bool IsKindThetaEleventh(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTheta();
        }

        /// <summary>
        /// IsKindHa and its numbered variants all compare against FragmentHa; IsKindShha and its
        /// variants use a separate FragmentShha, so the two groups do not overlap unless the
        /// fragments are equal.
        /// </summary>
        internal bool IsKindHa(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentHa();
        }

        internal double GetZFourth(XYZ point)
        {
            return point.Z;
        }

        internal double GetZFifth(XYZ point)
        {
            return point.Z;
        }

        internal double GetZSixth(XYZ point)
        {
            return point.Z;
        }

        internal double GetZSeventh(XYZ point)
        {
            return point.Z;
        }

        internal bool IsKindThetaFifth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTheta();
        }

        internal bool IsKindHaAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentHa();
        }

        /// <summary>
        /// Slab counterpart of SelectGir, keyed on IsSlab.
        /// </summary>
        internal bool SelectSla(FrameBuilder.FrameMember member)
        {
            return member.IsSlab;
        }

        internal ValueTuple<FrameBuilder.FrameMember, int> SelectSla(FrameBuilder.FrameMember member, int index)
        {
            return new ValueTuple<FrameBuilder.FrameMember, int>(member, index);
        }

        /// <summary>
        /// Reads Z straight from the end's BasePoint; this is the value LayoutState.IsAtMinLayoutZ
        /// compares, so minLayoutZ should be taken from the same source for an exact match.
        /// </summary>
        internal double GetBydZ(FrameBuilder.MemberEnd end)
        {
            return end.BasePoint.Z;
        }

        internal int GetByaItem1Third(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item1;
        }

        internal int GetByaItem1Fourth(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item1;
        }

        internal int GetByaItem2Third(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item2;
        }

        internal int GetByaItem2Fourth(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item2;
        }

        internal int GetByaItem3Sixth(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item3;
        }

        internal XYZ GetByd2(FrameBuilder.MemberEnd end)
        {
            return end.BasePoint;
        }

        internal int GetByaItem3Seventh(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item3;
        }

        internal double GetBydZAlt(FrameBuilder.MemberEnd end)
        {
            return end.BasePoint.Z;
        }

        internal double GetBydZSecond(FrameBuilder.MemberEnd end)
        {
            return end.BasePoint.Z;
        }

        internal XYZ GetByd3(FrameBuilder.MemberEnd end)
        {
            return end.BasePoint;
        }

        internal int GetByaItem3Eighth(FrameBuilder.MemberEnd end)
        {
            return end.GridIndex.Item3;
        }

        internal XYZ GetByd4(FrameBuilder.MemberEnd end)
        {
            return end.BasePoint;
        }

        internal DiffCommon.Vector3D ConvertDiffPointToXyzAlternate(XYZ point)
        {
            return GeometryFuncs.GeometryUtils.ToVector3D(point);
        }

        /// <summary>
        /// Same name as the Vector3D-to-XYZ overload above but the opposite direction, XYZ to
        /// Vector3D, chosen by the XYZ argument.
        /// </summary>
        internal DiffCommon.Vector3D ToDiffXyzFifth(XYZ point)
        {
            return GeometryFuncs.GeometryUtils.ToVector3D(point);
        }

        internal bool IsKindCsgFifth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment4054Len8();
        }

        internal bool IsKindZetaFourth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentZeta();
        }

        internal bool IsKindEtaFourth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentEta();
        }

        /// <summary>
        /// Despite sharing a name with GetZ(XYZ), this overload returns a whole XYZ made from the
        /// vector, not a Z value.
        /// </summary>
        internal XYZ GetZ(DiffCommon.Vector3D point)
        {
            return point.ToXYZ();
        }

        internal XYZ GetZAlt(DiffCommon.Vector3D point)
        {
            return point.ToXYZ();
        }

        internal bool IsKindThetaSixth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTheta();
        }

        internal double GetZEighth(XYZ point)
        {
            return point.Z;
        }

        internal bool IsKindThetaFourteenth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTheta();
        }

        internal bool IsKindHaEleventh(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentHa();
        }

        /// <summary>
        /// Foundation counterpart of SelectGir, keyed on IsFoundation.
        /// </summary>
        internal bool SelectKis(FrameBuilder.FrameMember member)
        {
            return member.IsFoundation;
        }

        internal ValueTuple<FrameBuilder.FrameMember, int> SelectKis(FrameBuilder.FrameMember member, int index)
        {
            return new ValueTuple<FrameBuilder.FrameMember, int>(member, index);
        }

        /// <summary>
        /// Converts one outline vertex; applied with Select over a polygon's points it keeps their
        /// order, so the resulting Revit points trace the outline in the same sequence.
        /// </summary>
        internal XYZ ToXyzFromPoint(Polygon3DArrayxStructure.Polygon3DPoint point)
        {
            return point.ToXYZ();
        }

        internal XYZ ToXyzFromPointAlt(Polygon3DArrayxStructure.Polygon3DPoint point)
        {
            return point.ToXYZ();
        }

        /// <summary>
        /// Keeps only parameters whose kind is 基礎.
        /// </summary>
        internal bool IsFoundationParam(MemberRegistry.ParamValue param)
        {
            return param.Kind == DiffCommon.EnumParamKind.基礎;
        }

        /// <summary>
        /// Uses FragmentEnNgCap rather than FragmentEnNg, so it is not a copy of IsKindEnNg.
        /// </summary>
        internal bool IsKindEnNgAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentEnNgCap();
        }

        internal bool IsKindKaFifth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentKa();
        }

        internal bool IsKindCsgEleventh(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment4054Len8();
        }

        internal bool IsKindHaFourth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentHa();
        }

        internal bool IsKindShha(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentShha();
        }

        internal bool IsKindVe(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentVe();
        }

        /// <summary>
        /// IsKindOeCap, IsKindSchwaCap and IsKindTseCap each compare against a Cap fragment that
        /// differs from their plain counterparts, unlike the Alt-numbered variants, most of which
        /// reuse the base fragment.
        /// </summary>
        internal bool IsKindOeCap(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentOeCap();
        }

        internal bool IsKindSchwa(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentSchwa();
        }

        internal bool IsKindSchwaCap(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentSchwaCap();
        }

        internal bool IsKindThetaEighth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTheta();
        }

        internal bool IsKindHaFifth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentHa();
        }

        internal bool IsKindShhaAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentShha();
        }

        internal bool IsKindKaCapFifth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentKaCap();
        }

        internal bool IsKindShaFourth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentSha();
        }

        /// <summary>
        /// Despite the name, this keeps parameters of kind 杭.
        /// </summary>
        internal bool IsWallParamKind(MemberRegistry.ParamValue param)
        {
            return param.Kind == DiffCommon.EnumParamKind.杭;
        }

        /// <summary>
        /// Pairs each value with its position before any filter. For parameters [A, B, C] where
        /// only B's name equals Fragment4054Len8, PairWithIndex followed by GetNamedValueAmount
        /// leaves (B, 1).
        /// </summary>
        internal ValueTuple<MemberRegistry.ParamValue, int> PairWithIndex(MemberRegistry.ParamValue param, int index)
        {
            return new ValueTuple<MemberRegistry.ParamValue, int>(param, index);
        }

        /// <summary>
        /// Tests only the name in the pair; the index is carried along so the caller keeps the
        /// original position.
        /// </summary>
        internal bool GetNamedValueAmount(ValueTuple<MemberRegistry.ParamValue, int> pair)
        {
            return pair.Item1.Name == StringTable.Fragment4054Len8();
        }

        internal bool IsKindEnNgSixth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentEnNgCap();
        }

        internal bool IsKindCsgSeventh(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment4054Len8();
        }

        internal bool IsKindHaFourteenth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentHa();
        }

        internal bool IsKindShhaSeventh(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentShha();
        }

        internal bool IsKindThetaNinth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTheta();
        }

        internal bool IsKindHaFifteenth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentHa();
        }

        internal bool IsKindShhaEighth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentShha();
        }

        internal bool IsKindShaEighth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentSha();
        }

        /// <summary>
        /// IsKindTse and IsKindTseAlt share FragmentTse; IsKindTseCap and IsKindTseCapAlt share the
        /// separate FragmentTseCap.
        /// </summary>
        internal bool IsKindTse(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTse();
        }

        internal bool IsKindTseCap(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTseCap();
        }

        internal bool IsKindCsgEighth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.Fragment4054Len8();
        }

        internal bool IsKindEnNgFourth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentEnNgCap();
        }

        internal bool IsKindShhaFifth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentShha();
        }

        internal bool IsKindHaEighth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentHa();
        }

        internal bool IsKindTseAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTse();
        }

        internal bool IsKindTseCapAlt(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTseCap();
        }

        internal bool IsKindShaNinth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentSha();
        }

        internal bool IsKindThetaSeventeenth(MemberRegistry.ParamValue param)
        {
            return param.Name == StringTable.FragmentTheta();
        }

        /// <summary>
        /// All IsEql helpers defer to the same RevitModelHelper.IsInvalidName check, whatever the
        /// record type.
        /// </summary>
        internal bool IsEqlE(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        internal bool IsEqlF(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        internal bool IsEqlFCap(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        /// <summary>
        /// Each GetFugo selector returns Fugo exactly as stored, with no trimming, so a following
        /// name check such as an IsEql helper sees any leading or trailing spaces.
        /// </summary>
        internal string GetFugoCccA(CCCSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlG(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        /// <summary>
        /// GetFugoCccA, GetFugoCccB and GetFugoCccC all read the same Fugo field of
        /// CCCSTAxStructure and give identical results.
        /// </summary>
        internal string GetFugoCccB(CCCSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlGCap(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        internal string GetFugoCccC(CCCSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlH(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        internal string GetFugoGggA(GGGSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlHCap(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        internal string GetFugoGggB(GGGSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlI(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        internal string GetFugoGggC(GGGSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlICap(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        internal string GetFugoGggD(GGGSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlJ(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        internal string GetFugoGggE(GGGSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlJCap(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        internal string GetFugoGggF(GGGSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlK(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        internal string GetFugoGggG(GGGSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlKCap(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        internal string GetFugoGggH(GGGSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlL(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        /// <summary>
        /// Returns the brace record's Fugo, whereas CheckJobNames collects the brace table's 階名
        /// instead.
        /// </summary>
        internal string GetFugoBrac(BRACSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlLCap(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        /// <summary>
        /// GetFugoWww and GetFugoWwwAlt both return the same Fugo field.
        /// </summary>
        internal string GetFugoWww(WWWSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlM(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        internal string GetFugoWwwAlt(WWWSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlMCap(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        internal string GetFugoSss(SSSSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlN(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        /// <summary>
        /// The footing record's Fugo here is the same field that FootingRecord and
        /// FoundationContext2 compare against FFFHAIxStructure.Fugo.
        /// </summary>
        internal string GetFugoFff(FFFSTAxStructure sta)
        {
            return sta.Fugo;
        }

        internal bool IsEqlNCap(string name)
        {
            return RevitModelHelper.IsInvalidName(name);
        }

        /// <summary>
        /// Treats a thickness of 9999.0 or more as not set, so the sentinel and anything above it
        /// are caught. A thickness of exactly 9999.0 counts as unset, while 9998.9 does not.
        /// </summary>
        internal bool IsAtuUnset(WWWSTAxStructure sta)
        {
            return sta.ATU >= 9999.0;
        }

        /// <summary>
        /// Writes a warning naming the unset thickness value and the member's Fugo. It reports only
        /// and does not change the value, so the member is still converted with that thickness.
        /// </summary>
        internal void LogWwwAtu(WWWSTAxStructure sta)
        {
            // Entries are logged as warnings, but ConfirmConversion stops on any entry whatever
            // its type, so this warning still blocks conversion.
            EnumLogType logType = EnumLogType.警告;
            // The handler is sized for 11 literal characters and 2 formatted holes. Those are only
            // capacity hints, so longer table fragments still format correctly.
            var defaultInterpolatedStringHandler = new DefaultInterpolatedStringHandler(11, 2);
            defaultInterpolatedStringHandler.AppendLiteral(StringTable.FragmentShaCap());
            // With no format provider, AppendFormatted uses the current culture, so 9999 prints as
            // 9999 and a fractional thickness may show a comma as its decimal separator on some
            // systems.
            defaultInterpolatedStringHandler.AppendFormatted(sta.ATU);
            defaultInterpolatedStringHandler.AppendLiteral(StringTable.FragmentUStroke());
            // The string overload of AppendFormatted appends nothing for a null Fugo instead of
            // throwing.
            defaultInterpolatedStringHandler.AppendFormatted(sta.Fugo);
            defaultInterpolatedStringHandler.AppendLiteral(StringTable.FragmentEn());
            // The two trailing empty strings are passed to the remaining AddEntry arguments
            // unchanged.
            LogBuilder.AddEntry(logType, defaultInterpolatedStringHandler.ToStringAndClear(), "", "");
        }

        /// <summary>
        /// Same 9999.0 cutoff as IsAtuUnset. Keep the two in step so that a wall counted as unset
        /// in one pass is also counted as unset in the other.
        /// </summary>
        internal bool IsAtuUnsetAlt(WWWSTAxStructure sta)
        {
            return sta.ATU >= 9999.0;
        }

        internal void LogWwwAtuAlt(WWWSTAxStructure sta)
        {
            // Builds text identical to LogWwwAtu, so an entry from the OWWSTA pass cannot be told
            // apart from one raised by WWWSTA once it is in the log.
            EnumLogType logType = EnumLogType.警告;
            var defaultInterpolatedStringHandler = new DefaultInterpolatedStringHandler(11, 2);
            defaultInterpolatedStringHandler.AppendLiteral(StringTable.FragmentShaCap());
            defaultInterpolatedStringHandler.AppendFormatted(sta.ATU);
            defaultInterpolatedStringHandler.AppendLiteral(StringTable.FragmentUStroke());
            defaultInterpolatedStringHandler.AppendFormatted(sta.Fugo);
            defaultInterpolatedStringHandler.AppendLiteral(StringTable.FragmentEn());
            LogBuilder.AddEntry(logType, defaultInterpolatedStringHandler.ToStringAndClear(), "", "");
        }

        /// <summary>
        /// Slab version of the 9999.0 unset-thickness test, with the same inclusive cutoff as the
        /// wall checks.
        /// </summary>
        internal bool IsAtuUnsetSss(SSSSTAxStructure sta)
        {
            return sta.ATU >= 9999.0;
        }

        /// <summary>
        /// Differs from the wall warning only in its opening fragment, so slab and wall warnings
        /// can be told apart in the log.
        /// </summary>
        internal void LogSssAtu(SSSSTAxStructure sta)
        {
            EnumLogType logType = EnumLogType.警告;
            // The slab message shares its middle and closing fragments with the wall messages;
            // only the opening fragment changes.
            var defaultInterpolatedStringHandler = new DefaultInterpolatedStringHandler(11, 2);
            defaultInterpolatedStringHandler.AppendLiteral(StringTable.FragmentUStrokeCap());
            defaultInterpolatedStringHandler.AppendFormatted(sta.ATU);
            defaultInterpolatedStringHandler.AppendLiteral(StringTable.FragmentUStroke());
            defaultInterpolatedStringHandler.AppendFormatted(sta.Fugo);
            defaultInterpolatedStringHandler.AppendLiteral(StringTable.FragmentEn());
            LogBuilder.AddEntry(logType, defaultInterpolatedStringHandler.ToStringAndClear(), "", "");
        }

        /// <summary>
        /// For items ["A", "B"] this yields ("A", 0) and ("B", 1); the index is the position Select
        /// sees, so pair before filtering to keep the original positions.
        /// </summary>
        internal ValueTuple<string, int> PairStringWithIndex(string item, int index)
        {
            return new ValueTuple<string, int>(item, index);
        }
    }

    /// <summary>
    /// Same type-name test as InstanceBinding2 and InsertionState, but with the instance held in a
    /// field named FamilyInstance.
    /// </summary>
    private sealed class BuildState
    {
        public FamilyInstance FamilyInstance;

        internal bool MatchesTypeName(MemberRegistry.MemberRecord record)
        {
            // Compares against the placed instance's symbol name; FamilyInstance must be set
            // before this is used.
            return record.TypeName == FamilyInstance.Symbol.Name;
        }
    }

    /// <summary>
    /// For ends with BasePoint Z values 0.0, 3.5 and 0.0 and minLayoutZ set to 0.0, both ends at
    /// 0.0 match, so ties all pass.
    /// </summary>
    private sealed class LayoutState
    {
        public double minLayoutZ;

        internal bool IsAtMinLayoutZ(FrameBuilder.MemberEnd end)
        {
            // Exact double equality. This matches only if minLayoutZ was taken from these same
            // BasePoint values, for example as their minimum; a Z computed another way can miss by
            // rounding.
            return end.BasePoint.Z == minLayoutZ;
        }
    }

    /// <summary>
    /// Point-based twin of LayoutState. For points at Z 1.0, 1.0 and 2.0 with minLayoutZ 1.0, two
    /// points match.
    /// </summary>
    private sealed class FloorLayoutState
    {
        public double minLayoutZ;

        internal bool IsAtMinLayoutZPoint(XYZ point)
        {
            // Exact equality, as in LayoutState. minLayoutZ must come from the same points for any
            // match to occur.
            return point.Z == minLayoutZ;
        }
    }

    /// <summary>
    /// Holds the placed foundation instance whose symbol name MatchesKisoTypeName compares with.
    /// TypeMatcher has the same Predicate signature as that method but nothing in this class
    /// assigns it.
    /// </summary>
    private sealed class FoundationContext
    {
        public FamilyInstance kisoIns;

        public Predicate<MemberRegistry.MemberRecord> TypeMatcher;

        internal bool MatchesKisoTypeName(MemberRegistry.MemberRecord record)
        {
            // kisoIns must be assigned first; a null instance throws.
            return record.TypeName == kisoIns.Symbol.Name;
        }
    }

    /// <summary>
    /// Finds a Level by name, unlike LevelFilter2.MatchesLevelId, which matches by ElementId
    /// whatever the name.
    /// </summary>
    private sealed class LevelFilter
    {
        public string name;

        internal bool MatchesLevelName(Level level)
        {
            // Exact, case-sensitive level name comparison.
            return level.Name == name;
        }
    }

    /// <summary>
    /// A null SSC_KaburiName matches no named cover type, since string == returns false between
    /// null and a non-null name.
    /// </summary>
    private sealed class CoverTypeFilter
    {
        public string SSC_KaburiName;

        internal bool MatchesCoverTypeName(RebarCoverType candidateType)
        {
            // Exact, case-sensitive cover type name comparison.
            return candidateType.Name == SSC_KaburiName;
        }
    }

    /// <summary>
    /// The two methods are meant to run in order: AbsDiffFromTargetZ fills diffList, then
    /// IsMinimumDiff picks the nearest. With TargetZ 4 and levels at 3 and 5, both diffs are 1 and
    /// both levels match. Diffs that are equal on paper can still differ in the last bit once
    /// computed, since they come from double subtraction.
    /// </summary>
    private sealed class DiffFinder
    {
        public double TargetZ;

        /// <summary>
        /// Must hold at least one diff before IsMinimumDiff is called; it is read as is and never
        /// filled by this class.
        /// </summary>
        public List<double> diffList;

        internal double AbsDiffFromTargetZ(ValueTuple<string, double> zLevel)
        {
            // Distance from TargetZ in either direction. For example, entries at Z 3.0 and 5.0
            // against a TargetZ of 4.2 give diffs of 1.2 and 0.8.
            return Math.Abs(zLevel.Item2 - TargetZ);
        }

        internal bool IsMinimumDiff(double diff)
        {
            // Min() is recomputed over diffList on every call, so a scan of n items costs O(n²).
            // Every entry tied for the smallest diff matches, and an empty diffList throws
            // InvalidOperationException.
            return diff == diffList.Min();
        }
    }

    /// <summary>
    /// With keys (famA, X) and (famB, X), a filter set to X keeps both pairs. MappingPredicate is
    /// only a slot for such a delegate and is not assigned in this class.
    /// </summary>
    private sealed class MappingBuzaiFilter
    {
        public EnumMappingBuzai enumMappingBuzai;

        public Func<KeyValuePair<ValueTuple<EnumFamily, EnumMappingBuzai>, MappingTable.MappingEntry>, bool> MappingPredicate;

        internal bool MatchesMappingBuzai(KeyValuePair<ValueTuple<EnumFamily, EnumMappingBuzai>, MappingTable.MappingEntry> pair)
        {
            // Matches on the member kind only and ignores the family half of the key, so one kind
            // can match several families.
            return pair.Key.Item2 == enumMappingBuzai;
        }
    }

    /// <summary>
    /// Each Collect method fixes one EnumBuzai, so the same record type can be collected under
    /// different member kinds by choosing the method. Results is passed by ref on every call, so
    /// CollectFamilies may add to the list or replace it, and the field keeps whatever it leaves.
    /// </summary>
    private sealed class BuzaiCollector
    {
        public List<EnumFamily> Results;

        internal void CollectColumn(CCCSTAxStructure sta)
        {
            FoundationBuilder.CollectFamilies(sta, EnumBuzai.柱, ref Results);
        }

        internal void CollectFoundationColumn(CCCSTAxStructure sta)
        {
            FoundationBuilder.CollectFamilies(sta, EnumBuzai.基礎柱, ref Results);
        }

        internal void CollectPostColumn(CCCSTAxStructure sta)
        {
            FoundationBuilder.CollectFamilies(sta, EnumBuzai.間柱, ref Results);
        }

        internal void CollectGirder(GGGSTAxStructure sta)
        {
            FoundationBuilder.CollectFamilies(sta, EnumBuzai.大梁, ref Results);
        }

        internal void CollectCantileverGirder(GGGSTAxStructure sta)
        {
            FoundationBuilder.CollectFamilies(sta, EnumBuzai.片持大梁, ref Results);
        }

        internal void CollectFoundationGirder(GGGSTAxStructure sta)
        {
            FoundationBuilder.CollectFamilies(sta, EnumBuzai.基礎大梁, ref Results);
        }

        internal void CollectCantileverFoundationGirder(GGGSTAxStructure sta)
        {
            FoundationBuilder.CollectFamilies(sta, EnumBuzai.片持基礎大梁, ref Results);
        }

        internal void CollectBeam(GGGSTAxStructure sta)
        {
            FoundationBuilder.CollectFamilies(sta, EnumBuzai.小梁, ref Results);
        }

        internal void CollectCantileverBeam(GGGSTAxStructure sta)
        {
            FoundationBuilder.CollectFamilies(sta, EnumBuzai.片持小梁, ref Results);
        }

        internal void CollectFoundationBeam(GGGSTAxStructure sta)
        {
            FoundationBuilder.CollectFamilies(sta, EnumBuzai.基礎小梁, ref Results);
        }

        internal void CollectCantileverFoundationBeam(GGGSTAxStructure sta)
        {
            FoundationBuilder.CollectFamilies(sta, EnumBuzai.片持基礎小梁, ref Results);
        }
    }

    /// <summary>
    /// MatchesFugo and MatchesStaKai read Sta and Kai respectively, so set the field that matches
    /// the predicate in use; MatchesStaKai never touches Sta.
    /// </summary>
    private sealed class BeamBuildContext
    {
        public GGGSTAxStructure Sta;

        /// <summary>
        /// Compared with == against the floor number GetPolyNodeStaKai derives from the member's
        /// two node ids.
        /// </summary>
        public int Kai;

        internal bool MatchesFugo(GGGHAIxStructure hai)
        {
            // Trims both Fugo values so that surrounding spaces do not stop a match. A null hai is
            // rejected, but a null Fugo on either side throws.
            return hai != null && hai.Fugo.Trim() == Sta.Fugo.Trim();
        }

        internal bool MatchesStaKai(GGGHAIxStructure hai)
        {
            // Keeps only members whose start and end nodes resolve to the floor number stored in
            // Kai.
            return GarroLor.CalcSub.GetPolyNodeStaKai(hai.SNodeID, hai.ENodeID) == Kai;
        }
    }

    /// <summary>
    /// For a candidate (rcA, steelB, k), all three of RcFamily, SteelFamily and OciKind must equal
    /// rcA, steelB and k; a match on two of them is not enough.
    /// </summary>
    private sealed class FamilyOciFilter
    {
        public EnumFamily RcFamily;

        public EnumFamily SteelFamily;

        public EnumOCI OciKind;

        internal bool MatchesFamilyOci(ValueTuple<EnumFamily, EnumFamily, EnumOCI> candidate)
        {
            // All three parts must match: the RC family, the steel family and the OCI kind.
            return candidate.Item1 == RcFamily && candidate.Item2 == SteelFamily && candidate.Item3 == OciKind;
        }
    }

    /// <summary>
    /// Same GUID test as FootingPoints and PolygonByHaiGuidFilter, but those require LineID 2002,
    /// so the same GUID selects different polygon sets depending on the filter.
    /// </summary>
    private sealed class HaiGuidFilter
    {
        public string haiGuid;

        internal bool MatchesHaiGuid(Polygon3DArrayxStructure polygon)
        {
            // Polygon records are keyed by LineID as well as GUID. Only LineID 2402 counts here,
            // so a polygon with the same GUID under another LineID is skipped.
            return polygon.LineID == 2402 && polygon.GUID == haiGuid;
        }
    }

    /// <summary>
    /// msg has to equal the full stored message. Warnings built by LogWwwAtu include the thickness
    /// and Fugo, so a partial text will not match.
    /// </summary>
    private sealed class ErrorReport
    {
        public string msg;

        internal bool MatchesMessage(LogBuilder.LogEntry entry)
        {
            // Exact, case-sensitive message match, usable for finding an entry that has already
            // been logged.
            return entry.Message == msg;
        }
    }

    /// <summary>
    /// Does the same comparison as FugoTextFilter, but reads the mark from a whole SSSSTA record
    /// instead of a plain string.
    /// </summary>
    private sealed class StaFugoFilter
    {
        public SSSSTAxStructure Sta;

        internal bool MatchesStaFugo(SLBTHAIxStructure hai)
        {
            // Unlike BeamBuildContext, no trimming is done here, so Fugo values with different
            // padding will not match.
            return hai.Fugo == Sta.Fugo;
        }
    }

    /// <summary>
    /// Both methods compare WFugo, not Fugo, on two different record types against one stored mark.
    /// </summary>
    private sealed class FugoFilter
    {
        public string Fugo;

        internal bool MatchesWwwWFugo(WWWHAIxStructure hai)
        {
            return hai.WFugo == Fugo;
        }

        internal bool MatchesXwtWFugo(XWTHAIxStructure hai)
        {
            return hai.WFugo == Fugo;
        }
    }

    private sealed class FugoTextFilter
    {
        public string FugoText;

        internal bool MatchesFugoText(SLBTHAIxStructure hai)
        {
            return hai.Fugo == FugoText;
        }
    }

    /// <summary>
    /// Same Fugo comparison as FoundationContext2.MatchesFugo, held in a field named Sta.
    /// </summary>
    private sealed class FootingRecord
    {
        public FFFSTAxStructure Sta;

        internal bool MatchesFffFugo(FFFHAIxStructure hai)
        {
            return hai.Fugo == Sta.Fugo;
        }
    }

    /// <summary>
    /// Does the same test as PolygonByHaiGuidFilter.MatchesLineAndGuid, with the footing record
    /// held in Hai.
    /// </summary>
    private sealed class FootingPoints
    {
        public FFFHAIxStructure Hai;

        internal bool MatchesHaiLineGuid(Polygon3DArrayxStructure polygon)
        {
            // Footing outlines are taken from LineID 2002 only; the same GUID under another line
            // id is ignored.
            return polygon.LineID == 2002 && polygon.GUID == Hai.GUID;
        }
    }

    private sealed partial class KisoStaHolder
    {
        /// <summary>
        /// Read by KisoStaHolder.MatchesFugo; it must be assigned before that predicate runs, since
        /// a null record throws when its Fugo is read.
        /// </summary>
        public FFFSTAxStructure kisoSta;
    }
}
