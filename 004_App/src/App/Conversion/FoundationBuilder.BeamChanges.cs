/*
 * Turns steel beam and brace data into flat parameter lists and applies detected beam changes to
 * framing instances in the Revit model. CollectBeamParameters and CollectBraceParameters each
 * build a List<ParamEntry> grouped by EnumParamType, reading grid axes, levels and member ends
 * from FrameBuilder and family names from MappingTable. ApplyBeamChange takes a
 * MemberRegistry.MemberChange whose parameter values it reads with Value as the new value and
 * Args[0] as the previous one. It moves, recreates, retypes or re-parameterizes the matching
 * instance in two passes, instance parameters first and type parameters second.
 * PlaceBracesWithProgress walks the frame members selected as braces and calls PlaceBrace for
 * each, which creates a framing instance and sets its angle, GUID and material.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using App.Project;
using Autodesk.Revit.DB;
using DiffCommon;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;
using static System.Math;

namespace App.Conversion
{
  internal partial class FoundationBuilder
  {
    /// <summary>
    /// Builds the beam's entries in a fixed order: symbol, XY coordinates and axis names, offsets,
    /// level, rotation, joints, then other data. Each entry is tagged with EnumKind.S. Small beams
    /// skip the grid axis names and the joint classification and eccentricity entries. The two
    /// license-gated joint entries go last and are added only when HasSmzFeature is set.
    /// </summary>
    internal static List<ParamEntry> CollectBeamParameters(FrameBuilder.MemberEnd start, FrameBuilder.MemberEnd end, string guid, double startShift, double endShift, double length, int startJoint, int endJoint, (int 継手1区分, double 継手1偏心量, int 継手2区分, double 継手2偏心量) joints, GGGSTAxStructure beam, DalraVik.EnumFamily family, EnumOCI oci, bool isSmallBeam, bool isSecondary, double rotation, double offset)
    {
      List<ParamEntry> entries = new List<ParamEntry>();
      // The mapping is keyed by the family together with the buzai value for small or regular
      // beams, so a pair missing from MappingsByFamily throws a KeyNotFoundException.
      MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(family, family.GetMappingBuzai(isSmallBeam))];

      const EnumKind kind = EnumKind.S;

      // The incoming rotation is negated once here. The negated value is both passed to
      // AdjustForRotation and stored as the rotation entry below.
      rotation *= -1;
      XYZ startPoint = GeometryFuncs.GeometryUtils.RoundPoint(start.BasePoint);
      XYZ endPoint = GeometryFuncs.GeometryUtils.RoundPoint(end.BasePoint);
      // The end points are rounded first and then adjusted in place. As a result, the XY
      // coordinates and the Z levels written below are the adjusted values, not the raw BasePoint.
      AdjustForRotation(ref startPoint, ref endPoint, offset, rotation, family, isSmallBeam);

      EnumParamType symbolType = EnumParamType.部材の符号;
      // The type label uses the grid Z index of the start end and treats secondary beams like
      // small beams. The orientation text is appended after the label, so BuildLabel itself always
      // receives EnumOCI.no.
      string typeLabel = BuildLabel(beam.Fugo, start.GridIndex.Item3, isSmallBeam || isSecondary, EnumOCI.no) + oci.ToText();
      AddEntry(entries, StringTable.TextKa(), mapping.FamilyName, symbolType, kind, false, true, false);
      AddEntry(entries, StringTable.Fragment4054Len8(), typeLabel, symbolType, kind, false, true, false);
      AddEntry(entries, StringTable.TextEpsilon(), beam.Fugo, symbolType, kind, true, false, false);
      EnumParamType coordinateType = EnumParamType.部材のXY座標;
      AddEntry(entries, StringTable.TextZeta(), new List<Vector3D>
      {
        GeometryFuncs.GeometryUtils.ToVector3D(startPoint.ToXY()),
        GeometryFuncs.GeometryUtils.ToVector3D(endPoint.ToXY())
      }, coordinateType, kind, false, true, false);
      // The location text is built from the start and end X grid indices, then the start and end Y
      // indices, then the start Z index, with a different prefix for small beams.
      AddMappedEntry(entries, mapping, StringTable.Fragment12862Len14(), (isSmallBeam ? StringTable.TextVe() : StringTable.TextBe()) + StringTable.LookupText279() + start.GridIndex.Item1 + StringTable.TextPe() + end.GridIndex.Item1 + StringTable.TextO() + start.GridIndex.Item2 + StringTable.TextO() + end.GridIndex.Item2 + StringTable.TextEl() + start.GridIndex.Item3, coordinateType, kind, false, true, false);
      if (!isSmallBeam)
      {
        // For the four cantilever families, all axis names are written as empty strings, so no
        // grid axis lookup is done for them.
        bool isCantilever = family == DalraVik.EnumFamily.S梁右跳出梁H || family == DalraVik.EnumFamily.S梁右跳出梁BH || family == DalraVik.EnumFamily.S梁左跳出梁H || family == DalraVik.EnumFamily.S梁左跳出梁BH;
        // GridIndex is 1-based, hence the - 1. For example, a start X index of 3 reads
        // XAxes[2].Item1, and an index of 0 would fall outside the list.
        string startX = (isCantilever ? "" : FrameBuilder.Grid.XAxes[start.GridIndex.Item1 - 1].Item1);
        string endX = (isCantilever ? "" : FrameBuilder.Grid.XAxes[end.GridIndex.Item1 - 1].Item1);
        string startY = (isCantilever ? "" : FrameBuilder.Grid.YAxes[start.GridIndex.Item2 - 1].Item1);
        string endY = (isCantilever ? "" : FrameBuilder.Grid.YAxes[end.GridIndex.Item2 - 1].Item1);
        AddMappedEntry(entries, mapping, StringTable.Fragment10322Len12(), startX, coordinateType, kind, false, true, false);
        AddMappedEntry(entries, mapping, StringTable.Fragment10230Len12(), startY, coordinateType, kind, false, true, false);
        AddMappedEntry(entries, mapping, StringTable.Fragment10202Len12(), endX, coordinateType, kind, false, true, false);
        AddMappedEntry(entries, mapping, StringTable.Fragment9984Len12(), endY, coordinateType, kind, false, true, false);
      }

      // Left and right offsets come from the start and end shifts, adjusted by orientation. The
      // right offset is written before the left one.
      ComputeDirectionalOffsets(oci, EnumKind.S, start, end, startShift, endShift, out double left, out double right);

      AddMappedEntry(entries, mapping, StringTable.Fragment10384Len4(), right, coordinateType, kind, false, true, false);
      AddMappedEntry(entries, mapping, StringTable.Fragment8798Len4(), left, coordinateType, kind, false, true, false);
      EnumParamType levelType = EnumParamType.部材のレベル;
      // The level is found from the end's Z grid index, not the start's. The same index then
      // selects the entry in MemberRegistry.Summaries.
      int levelIndex = FindLevelIndexByName(FrameBuilder.Grid.ZLevels[end.GridIndex.Item3 - 1].Item1);
      AddEntry(entries, StringTable.Fragment8606Len20(), levelIndex, levelType, kind, true, false, false);
      AddEntry(entries, StringTable.TextDe(), MemberRegistry.Summaries[levelIndex].Key, levelType, kind, true, false, false);
      AddEntry(entries, StringTable.Fragment8474Len14(), startPoint.Z, levelType, kind, false, true, false);
      AddEntry(entries, StringTable.Fragment8360Len14(), endPoint.Z, levelType, kind, false, true, false);
      EnumParamType rotationType = EnumParamType.部材の回転;
      AddEntry(entries, StringTable.TextKaCap(), rotation, rotationType, kind, false, true, false);
      EnumParamType jointType = EnumParamType.部材の継手;
      if (!isSmallBeam)
      {
        AddMappedEntry(entries, mapping, StringTable.Fragment9762Len16(), joints.継手1区分, jointType, kind, false, true, false);
        // An eccentricity is written only when the joint classification is 1. Any other
        // classification stores 0.0, so a stale eccentricity is never reported.
        AddMappedEntry(entries, mapping, StringTable.Fragment16576Len14(), (joints.継手1区分 == 1) ? joints.継手1偏心量 : 0.0, jointType, kind, false, true, false);
        AddMappedEntry(entries, mapping, StringTable.Fragment7426Len16(), joints.継手2区分, jointType, kind, false, true, false);
        AddMappedEntry(entries, mapping, StringTable.Fragment9462Len14(), (joints.継手2区分 == 1) ? joints.継手2偏心量 : 0.0, jointType, kind, false, true, false);
      }
      AddMappedEntry(entries, mapping, StringTable.Fragment9906Len14(), JobLoader.GetOrientationLabel(startJoint), jointType, kind, false, true, false);
      AddMappedEntry(entries, mapping, StringTable.Fragment9820Len14(), JobLoader.GetOrientationLabel(endJoint), jointType, kind, false, true, false);
      EnumParamType otherType = EnumParamType.部材その他;
      AddEntry(entries, StringTable.TextLambda(), JobData.GetMateSteel(beam.CShape.MM), otherType, kind, true, false, true);
      double leftExtension = beam.LLLS;
      double rightExtension = beam.RLLS;
      // The extension lengths may be swapped according to oci. Note the argument order, right
      // first and then left, since both are passed by ref.
      SwapByOrientation(oci, ref rightExtension, ref leftExtension);
      AddMappedEntry(entries, mapping, StringTable.Fragment10502Len8(), rightExtension, otherType, kind, true, false, false);
      AddMappedEntry(entries, mapping, StringTable.Fragment10388Len8(), leftExtension, otherType, kind, true, false, false);
      AddEntry(entries, StringTable.TextTheta(), guid, otherType, kind, false, false, false);

      // The joint flag for small beams is inverted: a start joint of 1 stores 0, and any other
      // value, for example 2, stores 1. Regular beams store the raw joint values.
      if (LicenseManager.HasSmzFeature)
      {
        jointType = EnumParamType.部材の継手;
        if (isSmallBeam)
        {
          AddEntry(entries, StringTable.Fragment9342Len18(), (startJoint == 1) ? 0 : 1, jointType, kind, false, true, false);
          AddEntry(entries, StringTable.Fragment9228Len18(), (endJoint == 1) ? 0 : 1, jointType, kind, false, true, false);
        }
        else
        {
          AddEntry(entries, StringTable.Fragment13564Len20(), startJoint, jointType, kind, false, true, false);
          AddEntry(entries, StringTable.Fragment8844Len20(), endJoint, jointType, kind, false, true, false);
        }
      }

      return entries;
    }

    /// <summary>
    /// Runs two passes over the change. In pass i = 0, instance parameters go to the instance found
    /// among change.Elements. In pass i = 1, type parameters go to the element found for the type.
    /// Each pass filters change.Params by the parameter kind set on its own InsertionState.
    /// </summary>
    internal static void ApplyBeamChange(MemberRegistry.MemberChange change)
    {
      bool isSmallBeam = change.BuzaiType == EnumBuzaiType.小梁;

      // The instance pass must run first, because it may move or recreate the element before the
      // type pass reads it again from change.Elements.
      for (int i = 0; i <= 1; i++)
      {
        InsertionState state = new InsertionState();
        bool isInstance = i == 0;
        state.Instance = FindFamilyInstance(change.Elements, isInstance);
        state.paramKind = isInstance ? EnumParamKind.instance : EnumParamKind.type;
        // The filter uses state.paramKind, so paramKind must be assigned before this line.
        List<MemberRegistry.ParamValue> list = change.Params.Where(state.MatchesParamKind).ToList();

        bool hasValue = list.Any(DelegateCache.Instance.HasAeb);

        // When no element exists yet, the member is written through ModelSync instead, with
        // EnumKind.S for the instance pass and EnumKind.no for the type pass, and the rest of the
        // pass is skipped.
        if (state.Instance == null)
        {
          ModelSync.WriteMember(change, isInstance ? EnumKind.S : EnumKind.no);
          continue;
        }

        // If none of this pass's values satisfies HasAeb, the element and its analytical
        // counterpart are deleted, and the pass stops.
        if (!hasValue)
        {
          RevitModelHelper.DeleteWithAnalytical(state.Instance);
          continue;
        }

        EnumMappingBuzai enumMappingBuzai = isSmallBeam ? EnumMappingBuzai.S小梁 : EnumMappingBuzai.S梁;

        MemberRegistry.ParamValue familyValue = list.Find(DelegateCache.Instance.IsKindKaAlt);
        MemberRegistry.ParamValue typeValue = list.Find(DelegateCache.Instance.IsKindCsgAlt);
        bool recreated = false;
        RevitModelHelper.Document.Regenerate();

        // Geometry is updated only for size, parameter or add changes. The XY, start Z, end Z,
        // adjusted point, angle and level entries must all be present in the list, because their
        // casts are unguarded.
        if (change.IsSizeChanged || change.IsParamChanged || change.IsAdded)
        {
          MemberRegistry.ParamValue xyValue = list.Find(DelegateCache.Instance.IsKindZeta);
          MemberRegistry.ParamValue startZValue = list.Find(DelegateCache.Instance.IsKindCsj);
          MemberRegistry.ParamValue endZValue = list.Find(DelegateCache.Instance.IsKindCsi);
          // The old end points combine the previous XY values with the previous Z values. For
          // example, XY (1000, 0) with a start Z of 3500 gives (1000, 0, 3500).
          XYZ oldStart = ((List<Vector3D>)xyValue.Args[0])[0].ToXYZ() + XYZ.BasisZ * (double)startZValue.Args[0];
          XYZ oldEnd = ((List<Vector3D>)xyValue.Args[0])[1].ToXYZ() + XYZ.BasisZ * (double)endZValue.Args[0];
          List<XYZ> oldPoints = new List<XYZ> { oldStart, oldEnd };
          XYZ newStart;
          XYZ newEnd;
          // A size change takes the new XY values. Otherwise the previous XY values are kept.
          if (change.IsSizeChanged)
          {
            newStart = ((List<Vector3D>)xyValue.Value)[0].ToXYZ();
            newEnd = ((List<Vector3D>)xyValue.Value)[1].ToXYZ();
          }
          else
          {
            newStart = ((List<Vector3D>)xyValue.Args[0])[0].ToXYZ();
            newEnd = ((List<Vector3D>)xyValue.Args[0])[1].ToXYZ();
          }
          // Z follows a different flag from XY: it takes new values only on a parameter change. So
          // a size change alone moves the beam in plan but keeps its old heights.
          if (change.IsParamChanged)
          {
            newStart += XYZ.BasisZ * (double)startZValue.Value;
            newEnd += XYZ.BasisZ * (double)endZValue.Value;
          }
          else
          {
            newStart += XYZ.BasisZ * (double)startZValue.Args[0];
            newEnd += XYZ.BasisZ * (double)endZValue.Args[0];
          }
          List<XYZ> newPoints = new List<XYZ> { newStart, newEnd };
          MemberRegistry.ParamValue adjustedValue = list.Find(DelegateCache.Instance.IsKindEta);
          List<XYZ> newAdjusted = (List<XYZ>)adjustedValue.Value;
          List<XYZ> oldAdjusted = (List<XYZ>)adjustedValue.Args[0];
          MemberRegistry.ParamValue angleValue = list.Find(DelegateCache.Instance.IsKindKaCapAlt);
          // The bend angle reads the new value only for an added member. An existing member keeps
          // its previous angle.
          double angle = change.IsAdded ? (double)angleValue.Value : (double)angleValue.Args[0];
          EnumSBeamRotate enumSBeamRotate = ClassifyRotation(angle, isSmallBeam && !isInstance);
          MemberRegistry.ParamValue levelValue = list.Find(DelegateCache.Instance.IsKindCsh);
          int index = change.IsParamChanged ? (int)levelValue.Value : (int)levelValue.Args[0];
          Level level = RevitModelHelper.Levels[index];
          // When the existing instance cannot be moved, it is replaced by a new one with the same
          // symbol. Justification, bend angle in radians and the GUID parameter must then be set
          // again, and recreated forces every later block in this pass to rewrite its parameters.
          if (!MoveFamilyInstance(ref state.Instance, newPoints, oldPoints, newAdjusted, oldAdjusted))
          {
            FamilySymbol symbol = state.Instance.Symbol;
            RevitModelHelper.DeleteWithAnalytical(state.Instance);
            state.Instance = RevitModelHelper.CreateBracedFraming(symbol, newPoints[0].Toft(), newPoints[1].Toft(), newAdjusted[0].Toft(), newAdjusted[1].Toft(), level, isSmallBeam);
            ApplyZJustification(enumSBeamRotate, state.Instance);
            RevitModelHelper.SetParameterValue(state.Instance.get_Parameter(BuiltInParameter.STRUCTURAL_BEND_DIR_ANGLE), angle.ToRad(), convertLength: true, darkMaterial: false, copyMaterial: false);
            RevitModelHelper.SetParameterValue(state.Instance.LookupParameter(StringTable.TextTheta()), list.Find(DelegateCache.Instance.IsKindThetaAlt).ValueOutput, convertLength: true, darkMaterial: false, copyMaterial: false);
            recreated = true;
          }
          else
          {
            // A moved instance keeps its justification and angle, so only its reference level is
            // reset on a parameter change, and the justification and angle are set only when the
            // member was just added.
            if (change.IsParamChanged)
            {
              RevitModelHelper.SetParameterValue(state.Instance.get_Parameter(BuiltInParameter.INSTANCE_REFERENCE_LEVEL_PARAM), level.Id, convertLength: true, darkMaterial: false, copyMaterial: false);
            }
            if (change.IsAdded)
            {
              ApplyZJustification(enumSBeamRotate, state.Instance);
              RevitModelHelper.SetParameterValue(state.Instance.get_Parameter(BuiltInParameter.STRUCTURAL_BEND_DIR_ANGLE), angle.ToRad(), convertLength: true, darkMaterial: false, copyMaterial: false);
            }
          }
        }
        // familyValue and typeValue must be present whenever IsNameChanged is set, and the family
        // and symbol lookups must succeed before ChangeTypeId is called.
        if (change.IsNameChanged)
        {
          string familyName = (string)familyValue.Value;
          string typeName = (string)typeValue.Value;
          FamilySymbol familySymbol = RevitModelHelper.FindFamilySymbolByName(RevitModelHelper.FindFamilyByName(familyName), typeName);
          state.Instance.ChangeTypeId(familySymbol.Id);
        }
        // The mapping is resolved from the instance's current symbol after any type change above,
        // so the mapped parameter names below match the new family.
        DalraVik.EnumFamily enumFamily = FindFamilyByMapping(state.Instance.Symbol.FamilyName, enumMappingBuzai);
        MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(enumFamily, enumMappingBuzai)];
        // Offsets are written only when their entries exist, using the new value on a size change
        // and the previous value when the element was only recreated.
        if (recreated || change.IsSizeChanged)
        {
          MemberRegistry.ParamValue leftValue = list.Find(DelegateCache.Instance.IsKindCtc);
          MemberRegistry.ParamValue rightValue = list.Find(DelegateCache.Instance.IsKindCtb);
          if (leftValue != null)
          {
            double left = change.IsSizeChanged ? (double)leftValue.Value : (double)leftValue.Args[0];
            SetMappedParameters(state.Instance, mapping, StringTable.Fragment8798Len4(), left, true, false, false);
          }
          if (rightValue != null)
          {
            double right = change.IsSizeChanged ? (double)rightValue.Value : (double)rightValue.Args[0];
            SetMappedParameters(state.Instance, mapping, StringTable.Fragment10384Len4(), right, true, false, false);
          }
        }
        // Axis and location names are also rewritten when the IncludeNames setting is on. A
        // missing entry passes a null ValueOutput.
        if (recreated || change.IsSizeChanged || AppState.Settings.Changes.IncludeNames)
        {
          SetMappedParameters(state.Instance, mapping, StringTable.Fragment12862Len14(), list.Find(DelegateCache.Instance.IsKindCtaAlt)?.ValueOutput, true, false, false);
          if (!isSmallBeam)
          {
            SetMappedParameters(state.Instance, mapping, StringTable.Fragment10322Len12(), list.Find(DelegateCache.Instance.IsKindCsz)?.ValueOutput, true, false, false);
            SetMappedParameters(state.Instance, mapping, StringTable.Fragment10230Len12(), list.Find(DelegateCache.Instance.IsKindCsy)?.ValueOutput, true, false, false);
            SetMappedParameters(state.Instance, mapping, StringTable.Fragment10202Len12(), list.Find(DelegateCache.Instance.IsKindCsx)?.ValueOutput, true, false, false);
            SetMappedParameters(state.Instance, mapping, StringTable.Fragment9984Len12(), list.Find(DelegateCache.Instance.IsKindCsw)?.ValueOutput, true, false, false);
          }
        }
        // Material and the four mapped parameters are set only in the instance pass. For material
        // here, darkMaterial is true and copyMaterial is false.
        if (isInstance)
        {
          if (recreated || change.IsRebarChanged)
          {
            RevitModelHelper.SetParameterValue(state.Instance.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), list.Find(DelegateCache.Instance.IsKindShaAlt)?.ValueOutput, convertLength: true, darkMaterial: true, copyMaterial: false);
          }
          if (recreated || change.IsRebarChanged)
          {
            SetMappedParameters(state.Instance, mapping, StringTable.TextXi(), list.Find(DelegateCache.Instance.IsKindXiAlt)?.ValueOutput, true, false, false);
            SetMappedParameters(state.Instance, mapping, StringTable.TextOmicron(), list.Find(DelegateCache.Instance.IsKindOmicronAlt)?.ValueOutput, true, false, false);
            SetMappedParameters(state.Instance, mapping, StringTable.TextPi(), list.Find(DelegateCache.Instance.IsKindPiAlt)?.ValueOutput, true, false, false);
            SetMappedParameters(state.Instance, mapping, StringTable.TextMu(), list.Find(DelegateCache.Instance.IsKindMuAlt)?.ValueOutput, true, false, false);
          }
        }
        // Joint parameters are written only in the type pass. The set of names written mirrors the
        // one in CollectBeamParameters, including the small-beam branch and the license gate.
        if (!isInstance && (recreated || change.IsStateChanged))
        {
          SetMappedParameters(state.Instance, mapping, StringTable.Fragment9906Len14(), list.Find(DelegateCache.Instance.IsKindCsv)?.ValueOutput, true, false, false);
          SetMappedParameters(state.Instance, mapping, StringTable.Fragment9820Len14(), list.Find(DelegateCache.Instance.IsKindCsu)?.ValueOutput, true, false, false);
          if (!isSmallBeam)
          {
            SetMappedParameters(state.Instance, mapping, StringTable.Fragment9762Len16(), list.Find(DelegateCache.Instance.IsKindCst)?.ValueOutput, true, false, false);
            SetMappedParameters(state.Instance, mapping, StringTable.Fragment7426Len16(), list.Find(DelegateCache.Instance.IsKindCss)?.ValueOutput, true, false, false);
            SetMappedParameters(state.Instance, mapping, StringTable.Fragment16576Len14(), list.Find(DelegateCache.Instance.IsKindCsr)?.ValueOutput, true, false, false);
            SetMappedParameters(state.Instance, mapping, StringTable.Fragment9462Len14(), list.Find(DelegateCache.Instance.IsKindCsq)?.ValueOutput, true, false, false);
          }
          if (LicenseManager.HasSmzFeature)
          {
            if (isSmallBeam)
            {
              SetMappedParameters(state.Instance, mapping, StringTable.Fragment9342Len18(), list.Find(DelegateCache.Instance.IsKindCsp)?.ValueOutput, true, false, false);
              SetMappedParameters(state.Instance, mapping, StringTable.Fragment9228Len18(), list.Find(DelegateCache.Instance.IsKindCso)?.ValueOutput, true, false, false);
            }
            else
            {
              SetMappedParameters(state.Instance, mapping, StringTable.Fragment13564Len20(), list.Find(DelegateCache.Instance.IsKindCsn)?.ValueOutput, true, false, false);
              SetMappedParameters(state.Instance, mapping, StringTable.Fragment8844Len20(), list.Find(DelegateCache.Instance.IsKindCsm)?.ValueOutput, true, false, false);
            }
          }
        }
        // A recreated or renamed element gets both material and extensions. Otherwise the registry
        // record that matches the type name decides: an added record gets both, a linked one gets
        // material, a fixed one gets extensions, and no record gets neither.
        bool writeMaterial = false;
        bool writeExtensions = false;
        if (recreated)
        {
          writeMaterial = true;
          writeExtensions = true;
        }
        else if (change.IsNameChanged)
        {
          writeMaterial = true;
          writeExtensions = true;
        }
        else
        {
          MemberRegistry.MemberRecord record = MemberRegistry.Records.Find(state.MatchesTypeName);
          if (record != null)
          {
            if (record.State == EnumState.追加)
            {
              writeMaterial = true;
              writeExtensions = true;
            }
            else
            {
              if (record.IsLinked)
              {
                writeMaterial = true;
              }
              if (record.IsFixed)
              {
                writeExtensions = true;
              }
            }
          }
        }
        // Extensions are written in both passes whenever writeExtensions is set.
        if (writeExtensions)
        {
          SetMappedParameters(state.Instance, mapping, StringTable.Fragment10502Len8(), list.Find(DelegateCache.Instance.IsKindCsl)?.ValueOutput, true, false, false);
          SetMappedParameters(state.Instance, mapping, StringTable.Fragment10388Len8(), list.Find(DelegateCache.Instance.IsKindCsk)?.ValueOutput, true, false, false);
        }
        // The type pass writes material from the Lambda entry with copyMaterial set. The instance
        // pass uses a different entry above.
        if (!isInstance)
        {
          if (writeMaterial)
          {
            RevitModelHelper.SetParameterValue(state.Instance.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), list.Find(DelegateCache.Instance.IsKindLambdaAlt)?.ValueOutput, convertLength: true, darkMaterial: false, copyMaterial: true);
          }
        }
      }
    }

    /// <summary>
    /// Always returns true. When IncludeBrace is off, nothing is placed and the progress bar is
    /// left untouched.
    /// </summary>
    internal static bool PlaceBracesWithProgress(FrmProgressBar frm)
    {
      if (AppState.Settings.IncludeBrace)
      {
        List<FrameBuilder.FrameMember> list = FrameBuilder.Members.Where(new Func<FrameBuilder.FrameMember, bool>(DelegateCache.Instance.SelectBra)).ToList();
        int count = list.Count;
        frm.progressBar.Maximum = count;

        // The progress counter is 1-based. With 5 braces, the text advances from 1/5 to 5/5, and
        // PlaceBrace runs after each update.
        foreach (var (item, i) in list.Select((x, i) => (x, i)))
        {
          frm.AdvanceProgress(i + 1, FormatCountText(StringTable.ReadTextAt6548Length12(), i + 1, count), "", "");
          PlaceBrace(item);
        }
      }
      return true;
    }

    /// <summary>
    /// Places one brace from its section and type data. It returns early, without creating
    /// anything, when the end cells do not overlap or when the ends are closer than Revit's
    /// short-curve tolerance.
    /// </summary>
    internal static void PlaceBrace(FrameBuilder.FrameMember member)
    {
      BRATHAIxStructure section = JobData.BRAThai[member.SectionIndex];
      bool isVertical = VALDANIAExt.IsVertical(section);
      // The overlap test receives the negated vertical flag and -1 for both of the remaining
      // arguments.
      if (!CellsOverlap(member.Ends[0], member.Ends[1], !isVertical, -1, -1))
      {
        return;
      }

      BRACSTAxStructure structure = JobData.BRACSTA[member.TypeIndex];
      // ShortCurveTolerance is in Revit internal feet and is converted with Tomm for comparison
      // with the end points. Too short a brace is logged as an error with the section GUID and
      // then skipped.
      if (member.Ends[0].BasePoint.DistanceTo(member.Ends[1].BasePoint) < RevitModelHelper.Document.Application.ShortCurveTolerance.Tomm())
      {
        LogBuilder.entries.Add(new LogBuilder.LogEntry(EnumLogType.エラー, StringTable.LookupText278(), section.GUID, ""));
        return;
      }
      FindLevel(FrameBuilder.Grid.ZLevels[member.Ends[0].GridIndex.Item3 - 1].Item1);
      // Only the level of the second end is used to create the instance. The lookup for the first
      // end is made, but its result is discarded.
      Level level2 = FindLevel(FrameBuilder.Grid.ZLevels[member.Ends[1].GridIndex.Item3 - 1].Item1);
      DalraVik.EnumFamily enumFamily = VALDANIAExt.GetFamilyBrace(structure);
      Family family = RevitModelHelper.FindFamilyByName(MappingTable.MappingsByFamily[(enumFamily, EnumMappingBuzai.ブレース)].FamilyName);
      string typeName = BuildLabel(structure.Fugo, 0, true, EnumOCI.no);
      FamilySymbol symbol = RevitModelHelper.FindFamilySymbolByName(family, typeName);
      // The document is regenerated before creation, so the new instance is placed against an
      // up-to-date model.
      RevitModelHelper.Document.Regenerate();
      FamilyInstance familyInstance = RevitModelHelper.CreateFramingWithRole(symbol, member.Ends[0].BasePoint.Toft(), member.Ends[1].BasePoint.Toft(), member.Ends[0].AdjustedPoint.Toft(), member.Ends[1].AdjustedPoint.Toft(), level2, isVertical);
      // The bend angle is negated and converted to radians, and it is set only when it is
      // non-zero.
      if (section.Angle != 0.0)
      {
        RevitModelHelper.SetParameterValue(familyInstance.get_Parameter(BuiltInParameter.STRUCTURAL_BEND_DIR_ANGLE), (0.0 - section.Angle.ToRad()), convertLength: true, darkMaterial: false, copyMaterial: false);
      }

      RevitModelHelper.SetParameterValue(familyInstance.LookupParameter(StringTable.TextTheta()), section.GUID, convertLength: true, darkMaterial: false, copyMaterial: false);
      string mateSteel = JobData.GetMateSteel(structure.Shape.MM);
      RevitModelHelper.SetParameterValue(familyInstance.get_Parameter(BuiltInParameter.STRUCTURAL_MATERIAL_PARAM), mateSteel, convertLength: true, darkMaterial: false, copyMaterial: true);
    }

    /// <summary>
    /// Builds the brace's entries with EnumKind.no throughout. Unlike a beam, a brace stores its
    /// adjusted end points and raw BasePoint heights, and it has no offsets, joints or axis names.
    /// </summary>
    internal static List<ParamEntry> CollectBraceParameters(FrameBuilder.MemberEnd start, FrameBuilder.MemberEnd end, bool zengenti, BRACSTAxStructure brace, double 回転角度, string GUID)
    {
      List<ParamEntry> list = new List<ParamEntry>();
      DalraVik.EnumFamily family = VALDANIAExt.GetFamilyBrace(brace);
      MappingTable.MappingEntry mapping = MappingTable.MappingsByFamily[(family, EnumMappingBuzai.ブレース)];
      FindLevel(FrameBuilder.Grid.ZLevels[end.GridIndex.Item3 - 1].Item1);

      EnumParamType enumParamType = EnumParamType.部材の符号;
      string text = BuildLabel(brace.Fugo, 0, true, EnumOCI.no);
      AddEntry(list, StringTable.TextKa(), mapping.FamilyName, enumParamType, EnumKind.no, false, true, false);
      AddEntry(list, StringTable.Fragment4054Len8(), text, enumParamType, EnumKind.no, false, true, false);
      AddEntry(list, StringTable.TextEpsilon(), brace.Fugo, enumParamType, EnumKind.no, true, false, false);
      EnumParamType coordinateType = EnumParamType.部材のXY座標;
      AddEntry(list, StringTable.TextZeta(), new List<Vector3D>
      {
        GeometryFuncs.GeometryUtils.ToVector3D(start.BasePoint.ToXY()),
        GeometryFuncs.GeometryUtils.ToVector3D(end.BasePoint.ToXY())
      }, coordinateType, EnumKind.no, false, true, false);
      // The adjusted points are stored unrounded, next to the XY coordinates.
      AddEntry(list, StringTable.TextEta(), new List<XYZ> { start.AdjustedPoint, end.AdjustedPoint }, coordinateType, EnumKind.no, true, false, false);
      list.Add(new ParamEntry(StringTable.TextEn(), zengenti ? StringTable.LookupText154() : StringTable.TextBe(), coordinateType, EnumKind.no, false, false, false));
      EnumParamType levelType = EnumParamType.部材のレベル;
      // The level comes from the lower of the two grid Z indices. For example, start 2 and end 3
      // read ZLevels[1].
      int levelIndex = FindLevelIndexByName(FrameBuilder.Grid.ZLevels[Min(start.GridIndex.Item3, end.GridIndex.Item3) - 1].Item1);
      AddEntry(list, StringTable.Fragment8606Len20(), levelIndex, levelType, EnumKind.no, true, false, false);
      // The flag is passed for both of the middle flags of the summary key entry, so both are off
      // when IsAzs is set.
      bool isCompared = !AppState.IsAzs;
      AddEntry(list, StringTable.TextDe(), MemberRegistry.Summaries[levelIndex].Key, levelType, EnumKind.no, isCompared, isCompared, false);
      AddEntry(list, StringTable.Fragment8474Len14(), start.BasePoint.Z, levelType, EnumKind.no, false, true, false);
      AddEntry(list, StringTable.Fragment8360Len14(), end.BasePoint.Z, levelType, EnumKind.no, false, true, false);

      EnumParamType rotationType = EnumParamType.部材の回転;
      // As with beams, the stored rotation is the negated input angle.
      list.Add(new ParamEntry(StringTable.TextKaCap(), -回転角度, rotationType, EnumKind.no, false, false, true));
      EnumParamType otherType = EnumParamType.部材その他;
      list.Add(new ParamEntry(StringTable.TextTheta(), GUID, otherType, EnumKind.no, false, false, false));
      AddEntry(list, StringTable.TextLambda(), JobData.GetMateSteel(brace.Shape.MM), otherType, EnumKind.no, true, false, true);

      return list;
    }

  }
}
