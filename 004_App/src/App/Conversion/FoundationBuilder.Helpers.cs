/*
 * These helpers stamp the project-information element with shared text parameters and move
 * physical members together with their analytical curves or panels onto target coordinates. They
 * also pick beam Z justification from rotation angles, derive labels, codes and offsets, and carry
 * parameter name/value sets that are later written onto elements. InitializeProjectParameters and
 * GetParameterText are linked through the position of each name in SharedParamNames. The move
 * helpers set ChangeMode to move on entry and rely on ComputeOffset, which matches two outlines as
 * rotated or reversed point sequences, to find one common shift. RebarRecord and ParamEntry hold
 * per-family parameter sets, and ParamEntry.ApplyToElement pushes each pair through
 * RevitModelHelper.SetParameterValue.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Structure;
using DiffCommon;
using static GarroLor.JobData;
using DalraVik;

namespace App.Conversion
{
	internal partial class FoundationBuilder
	{
		/// <summary>
		/// Order matters: InitializeProjectParameters chooses each value by position (0 to 4), and
		/// GetParameterText reads by the same index, so reordering or inserting names changes which
		/// value lands under which name.
		/// </summary>
		internal static readonly List<string> SharedParamNames = new List<string>
	{
		"_SBIM_Version",
		"_SBIM_DateExport",
		"_SBIM_Code",
		"_SBIM_ClassId",
		"_SBIM_Name"
	};

		/// <summary>
		/// Shared static mode, read by the move helpers; each of them assigns move to it before
		/// testing it.
		/// </summary>
		internal static EnumChangeInstance ChangeMode = EnumChangeInstance.move;

		/// <summary>
		/// Maps "" to "-" and returns any other value unchanged; a null input does not equal "" and
		/// comes back as null.
		/// </summary>
		internal static string NormalizeName(string s)
		{
			string result;
			if (s != "")
			{
				result = s;
			}
			else
			{
				result = "-";
			}
			return result;
		}

		/// <summary>
		/// Same rule as NormalizeName: "" becomes "-", and any other value, null included, passes
		/// through.
		/// </summary>
		internal static string NormalizeLabel(string s)
		{
			string result;
			if (s != "")
			{
				result = s;
			}
			else
			{
				result = "-";
			}
			return result;
		}

		/// <summary>
		/// Runs in its own transaction. It binds every name in SharedParamNames as an instance
		/// parameter on Project Information, creating a visible text definition in the SBIM group
		/// when one is missing. It then regenerates and fills the values. Any exception rolls back,
		/// is logged and makes the result false.
		/// </summary>
		internal static bool InitializeProjectParameters()
		{
			Transaction transaction = new Transaction(RevitModelHelper.Document, "ProjectInfo");
			bool result = true;
			try
			{
				transaction.Start();
				// OpenSharedParameterFile gives null when no shared parameter file is set, and the
				// group lookup gives null when SBIM is absent; either way, the next dereference
				// throws into the catch below.
				DefinitionGroup definitionGroup = RevitModelHelper.Document.Application.OpenSharedParameterFile().Groups.get_Item("SBIM");
				CategorySet categorySet = RevitModelHelper.Document.Application.Create.NewCategorySet();
				categorySet.Insert(RevitModelHelper.Document.Settings.Categories.get_Item(BuiltInCategory.OST_ProjectInformation));
				InstanceBinding instanceBinding = RevitModelHelper.Document.Application.Create.NewInstanceBinding(categorySet);
				// One binding, covering only the Project Information category, is reused for every
				// definition.
				using (List<string>.Enumerator enumerator = FoundationBuilder.SharedParamNames.GetEnumerator())
				{
					while (enumerator.MoveNext())
					{
						string text = enumerator.Current;
						Definition definition = definitionGroup.Definitions.get_Item(text);
						// When the definition is missing it is created, then looked up again, so
						// definition is non-null for the Insert below.
						if (definition == null)
						{
							ExternalDefinitionCreationOptions externalDefinitionCreationOptions = new ExternalDefinitionCreationOptions(text, SpecTypeId.String.Text);
							externalDefinitionCreationOptions.Visible = true;
							definitionGroup.Definitions.Create(externalDefinitionCreationOptions);
							definition = definitionGroup.Definitions.get_Item(text);
						}
						RevitModelHelper.Document.ParameterBindings.Insert(definition, instanceBinding);
					}
				}
				// Regeneration comes before the lookups so that the newly bound parameters can be
				// found; a name still not found is skipped without error.
				RevitModelHelper.Document.Regenerate();
				Element projectInformation = RevitModelHelper.Document.ProjectInformation;
				using (IEnumerator<ValueTuple<string, int>> enumerator2 = FoundationBuilder.SharedParamNames.Select((string x, int i) => new ValueTuple<string, int>(x, i)).GetEnumerator())
				{
					while (enumerator2.MoveNext())
					{
						ValueTuple<string, int> item = enumerator2.Current;
						string name = item.Item1;
						int index = item.Item2;
						Parameter parameter = projectInformation.LookupParameter(name);
						if (parameter != null)
						{
							string text;
							// Index picks the value. 0 is the file name of Settings.Name, then
							// PlanLabel, then the current local time, joined by "_"; for a Name of
							// "dir/plan.xml" it starts "plan.xml_". 1 is the offset as "X,Y". 2 is
							// "DB" or "XML" by ShowTitle, then "," and Title. 3 is the assembly
							// version. 4 is SystemName2.
							switch (index)
							{
								case 0:
									text = Path.GetFileName(AppState.Settings.Name) + "_" + App.Project.ModelViewer.PlanLabel + "_" + DateTime.Now.ToString("yyyy/MM/dd_HH:mm");
									parameter.Set(text);
									break;
								case 1:
									parameter.Set(AppState.Settings.Offset.X.ToString() + "," + AppState.Settings.Offset.Y.ToString());
									break;
								case 2:
									parameter.Set((AppState.Settings.ShowTitle ? "DB" : "XML") + "," + AppState.Settings.Title);
									break;
								case 3:
									parameter.Set(CommonHelpers.AssemblyVersion);
									break;
								default:
									if (index == 4)
									{
										parameter.Set(DalraVik.ClsMain.SystemName2);
									}
									break;
							}
						}
					}
				}
				transaction.Commit();
			}
			catch (Exception e)
			{
				// Rolling back discards the bindings and any values already set in this
				// transaction, so false comes with no partial result kept.
				transaction.RollBack();
				CommonHelpers.LogException(e, "");
				result = false;
			}
			return result;
		}

		/// <summary>
		/// Reads back, by position in SharedParamNames, a value written by
		/// InitializeProjectParameters. An index out of range, a parameter that is not found or a
		/// null string all give "". Example: index 1 returns the "X,Y" offset text.
		/// </summary>
		internal static string GetParameterText(int index)
		{
			Element projectInformation = RevitModelHelper.Document.ProjectInformation;
			string result;
			if (index < 0 || index >= FoundationBuilder.SharedParamNames.Count)
			{
				result = "";
			}
			else
			{
				Parameter parameter = projectInformation.LookupParameter(FoundationBuilder.SharedParamNames[index]);
				result = ((parameter != null) ? parameter.AsString() : null) ?? "";
			}
			return result;
		}

		/// <summary>
		/// Moves a member only when both ends need the same shift. Ends at (0,0,0) and (10,0,0)
		/// with targets (5,0,0) and (15,0,0) both shift by (5,0,0), so the element moves. With
		/// targets (5,0,0) and (15,2,0) the shifts differ by 2, beyond the 0.01 limit, and false
		/// returns with nothing changed. Index 0 is the start and 1 the end, so each list needs two
		/// points. Coordinates pass through Toft before reaching Revit.
		/// </summary>
		internal static bool MoveFamilyInstance(ref FamilyInstance instance, List<XYZ> targetPoints, List<XYZ> currentPoints, List<XYZ> targetAnalytical, List<XYZ> currentAnalytical)
		{
			FoundationBuilder.ChangeMode = EnumChangeInstance.move;
			bool result;
			if (FoundationBuilder.ChangeMode == EnumChangeInstance.deleteInsert)
			{
				result = false;
			}
			else
			{
				// Each shift is target minus current for that end; the two are then compared.
				XYZ startShift = -currentPoints[0] + targetPoints[0];
				XYZ endShift = -currentPoints[1] + targetPoints[1];
				double tolerance = 0.01;
				if (startShift.DistanceTo(endShift) < tolerance)
				{
					if (FoundationBuilder.ChangeMode == EnumChangeInstance.move)
					{
						ElementTransformUtils.MoveElement(RevitModelHelper.Document, instance.Id, DalraVik.Ext.Toft(startShift));
						// A false return here comes after the physical element has already been
						// moved.
						AnalyticalMember analyticalMember = RevitModelHelper.GetAnalyticalMember(instance);
						if (analyticalMember == null)
						{
							return false;
						}
						// The analytical curve is set directly to the target end points rather
						// than moved, so it lands on targetAnalytical even if it did not follow the physical
						// member exactly.
						analyticalMember.SetCurve(Line.CreateBound(DalraVik.Ext.Toft(targetAnalytical[0]), DalraVik.Ext.Toft(targetAnalytical[1])));
					}
					else
					{
						ICollection<ElementId> collection = ElementTransformUtils.CopyElement(RevitModelHelper.Document, instance.Id, DalraVik.Ext.Toft(startShift));
						RevitModelHelper.Document.Delete(instance.Id);
						instance = (FamilyInstance)RevitModelHelper.Document.GetElement(collection.ToList<ElementId>()[0]);
						AnalyticalMember analyticalMember2 = RevitModelHelper.GetAnalyticalMember(instance);
						if (analyticalMember2 != null)
						{
							XYZ analyticalStartShift = -currentAnalytical[0] + targetAnalytical[0];
							XYZ analyticalEndShift = -currentAnalytical[1] + targetAnalytical[1];
							if (analyticalStartShift.DistanceTo(analyticalEndShift) < tolerance)
							{
								try
								{
									ElementTransformUtils.MoveElement(RevitModelHelper.Document, analyticalMember2.Id, DalraVik.Ext.Toft(analyticalStartShift));
								}
								catch
								{
								}
							}
							else
							{
								analyticalMember2.SetCurve(Line.CreateBound(DalraVik.Ext.Toft(targetAnalytical[0]), DalraVik.Ext.Toft(targetAnalytical[1])));
							}
						}
					}
					result = true;
				}
				else
				{
					result = false;
				}
			}
			return result;
		}

		/// <summary>
		/// Moves a panel by the single shift that ComputeOffset finds between its current and
		/// target outlines, whose corners may start elsewhere or run in reverse. If no such shift
		/// exists, it returns false. A shift within 0.1 of zero leaves the element in place and
		/// goes on to the analytical check below.
		/// </summary>
		internal static bool MovePanelInstance(ref Element element, List<XYZ> targetOutline, List<XYZ> currentOutline, List<XYZ> targetAnalytical, List<XYZ> currentAnalytical)
		{
			FoundationBuilder.ChangeMode = EnumChangeInstance.move;
			bool result;
			if (FoundationBuilder.ChangeMode == EnumChangeInstance.deleteInsert)
			{
				result = false;
			}
			else
			{
				XYZ shift;
				if (!FoundationBuilder.ComputeOffset(currentOutline, targetOutline, out shift))
				{
					result = false;
				}
				else
				{
					// Comparing with the zero vector at 0.1 treats tiny shifts as no shift, so no
					// move is issued for them.
					if (!GeometryFuncs.GeometryUtils.IsAlmostEqual(shift, new XYZ(), 0.1))
					{
						if (FoundationBuilder.ChangeMode == EnumChangeInstance.move)
						{
							ElementTransformUtils.MoveElement(RevitModelHelper.Document, element.Id, DalraVik.Ext.Toft(shift));
							AnalyticalPanel analyticalPanel = RevitModelHelper.GetAnalyticalPanel(element);
							if (analyticalPanel != null)
							{
								List<Curve> list = new List<Curve>();
								// Each point is joined to the next and the last point to the
								// first, closing the loop. Edges whose Toft length is not above
								// ShortCurveTolerance are left out, because Revit rejects lines
								// that short. Example: four distinct corners give four edges; a
								// repeated corner drops one.
								for (int i = 0; i < targetAnalytical.Count; i++)
								{
									XYZ xyz = targetAnalytical[i];
									XYZ xyz2 = (i == targetAnalytical.Count - 1) ? targetAnalytical[0] : targetAnalytical[i + 1];
									if (DalraVik.Ext.Toft(xyz.DistanceTo(xyz2)) > RevitModelHelper.Document.Application.ShortCurveTolerance)
									{
										list.Add(Line.CreateBound(DalraVik.Ext.Toft(xyz), DalraVik.Ext.Toft(xyz2)));
									}
								}
								analyticalPanel.SetOuterContour(CurveLoop.Create(list));
								// After a real move the contour was rebuilt from targetAnalytical, so the
								// analytical follow-up below is skipped.
								return true;
							}
						}
						else
						{
							ICollection<ElementId> collection = ElementTransformUtils.CopyElement(RevitModelHelper.Document, element.Id, DalraVik.Ext.Toft(shift));
							RevitModelHelper.Document.Delete(element.Id);
							element = RevitModelHelper.Document.GetElement(collection.ToList<ElementId>()[0]);
						}
					}
					// Reached when no move was made, or a move was made without an analytical
					// panel; in that second case this lookup again finds none and true follows.
					AnalyticalPanel analyticalPanel2 = RevitModelHelper.GetAnalyticalPanel(element);
					if (analyticalPanel2 != null)
					{
						XYZ analyticalShift;
						// When the analytical outline currentAnalytical matches targetAnalytical by
						// a pure shift it is moved; otherwise its contour is rebuilt from
						// targetAnalytical.
						if (FoundationBuilder.ComputeOffset(currentAnalytical, targetAnalytical, out analyticalShift))
						{
							// Exceptions from moving the analytical panel are swallowed, so true
							// is still returned.
							if (!GeometryFuncs.GeometryUtils.IsAlmostEqual(analyticalShift, new XYZ(), 0.1))
							{
								try
								{
									ElementTransformUtils.MoveElement(RevitModelHelper.Document, analyticalPanel2.Id, DalraVik.Ext.Toft(analyticalShift));
								}
								catch
								{
								}
							}
						}
						else
						{
							// Same closed-loop construction as the move branch above, used when no
							// pure shift maps currentAnalytical onto targetAnalytical.
							List<Curve> list2 = new List<Curve>();
							for (int j = 0; j < targetAnalytical.Count; j++)
							{
								XYZ xyz3 = targetAnalytical[j];
								XYZ xyz4 = (j == targetAnalytical.Count - 1) ? targetAnalytical[0] : targetAnalytical[j + 1];
								if (DalraVik.Ext.Toft(xyz3.DistanceTo(xyz4)) > RevitModelHelper.Document.Application.ShortCurveTolerance)
								{
									list2.Add(Line.CreateBound(DalraVik.Ext.Toft(xyz3), DalraVik.Ext.Toft(xyz4)));
								}
							}
							analyticalPanel2.SetOuterContour(CurveLoop.Create(list2));
						}
					}
					result = true;
				}
			}
			return result;
		}

		/// <summary>
		/// Finds one translation that maps outline tmp1 onto tmp2, letting tmp1 start at any point
		/// and run either way. The first alignment that IsWithinTolerance accepts gives offset =
		/// tmp2[0] − aligned[0]. Lists of unequal length, or two empty lists, give false with a
		/// zero offset. Example: tmp1 (0,0),(1,0),(1,1) against tmp2 (6,5),(6,6),(5,5); rotation j
		/// = 1 gives (1,0),(1,1),(0,0), every pair differs by (5,5), and the offset is (5,5,0).
		/// </summary>
		internal static bool ComputeOffset(List<XYZ> tmp1, List<XYZ> tmp2, out XYZ offset)
		{
			offset = new XYZ();
			SearchTolerance tolerance;
			// The 0.1 limit applies in the units of the point lists.
			tolerance.Tolerance = 0.1;
			bool result;
			if (tmp1.Count != tmp2.Count)
			{
				result = false;
			}
			else
			{
				for (int i = 0; i <= 1; i++)
				{
					// Pass 0 tries tmp1 as given; pass 1 tries its reversal.
					List<XYZ> list = (i == 0) ? tmp1 : tmp1.Reverse<XYZ>().ToList<XYZ>();
					for (int j = 0; j < list.Count; j++)
					{
						// Skip(j) followed by Take(j) rotates the list left by j, so j = 1 turns
						// A,B,C into B,C,A.
						List<XYZ> list2 = list.Skip(j).ToList<XYZ>();
						List<XYZ> list3 = list.Take(j).ToList<XYZ>();
						list2.AddRange(list3);
						if (FoundationBuilder.IsWithinTolerance(list2, tmp2, ref tolerance))
						{
							offset = -list2[0] + tmp2[0];
							return true;
						}
					}
				}
				result = false;
			}
			return result;
		}

		/// <summary>
		/// Returns true when every pair tmp1[i], tmp2[i] differs by the same vector as the first
		/// pair, within tolerance.Tolerance. A one-point list always matches. tmp1 must not be
		/// empty, and tmp2 must be at least as long as tmp1.
		/// </summary>
		private static bool IsWithinTolerance(List<XYZ> tmp1, List<XYZ> tmp2, ref SearchTolerance tolerance)
		{
			XYZ first = -tmp1[0] + tmp2[0];
			for (int i = 1; i < tmp1.Count; i++)
			{
				XYZ current = -tmp1[i] + tmp2[i];
				if (first.DistanceTo(current) >= tolerance.Tolerance)
				{
					return false;
				}
			}
			return true;
		}

		/// <summary>
		/// Moves instance by target minus origin with no tolerance check, so equal points still
		/// issue a zero-length move; true follows the move.
		/// </summary>
		internal static bool MoveFamilyBy(ref FamilyInstance instance, XYZ target, XYZ origin)
		{
			FoundationBuilder.ChangeMode = EnumChangeInstance.move;
			bool result;
			if (FoundationBuilder.ChangeMode == EnumChangeInstance.deleteInsert)
			{
				result = false;
			}
			else
			{
				// Moves by target − origin, i.e. from origin to target.
				XYZ shift = -origin + target;
				if (FoundationBuilder.ChangeMode == EnumChangeInstance.move)
				{
					ElementTransformUtils.MoveElement(RevitModelHelper.Document, instance.Id, DalraVik.Ext.Toft(shift));
				}
				else
				{
					ICollection<ElementId> collection = ElementTransformUtils.CopyElement(RevitModelHelper.Document, instance.Id, DalraVik.Ext.Toft(shift));
					RevitModelHelper.Document.Delete(instance.Id);
					instance = (FamilyInstance)RevitModelHelper.Document.GetElement(collection.ToList<ElementId>()[0]);
				}
				result = true;
			}
			return result;
		}

		/// <summary>
		/// Non-beams always get Otherwise. Angles are compared by exact equality in degrees: ±90
		/// and ±270 give Rot90or270, and ±180 gives Rot180. Values such as 89.9999 or 450 give
		/// Otherwise.
		/// </summary>
		private static FoundationBuilder.EnumSBeamRotate ClassifyRotation(double angle, bool isBeam = false)
		{
			FoundationBuilder.EnumSBeamRotate result;
			if (!isBeam)
			{
				result = FoundationBuilder.EnumSBeamRotate.Otherwise;
			}
			else
			{
				if (Math.Abs(angle) == 90.0 || Math.Abs(angle) == 270.0)
				{
					result = FoundationBuilder.EnumSBeamRotate.Rot90or270;
				}
				else
				{
					if (Math.Abs(angle) == 180.0)
					{
						result = FoundationBuilder.EnumSBeamRotate.Rot180;
					}
					else
					{
						result = FoundationBuilder.EnumSBeamRotate.Otherwise;
					}
				}
			}
			return result;
		}

		/// <summary>
		/// isOblique is also passed as the beam flag, so a non-oblique call always returns
		/// Otherwise. Example: depth 200, angle 90, oblique, family S梁Lip2C; depth becomes 400 and
		/// both ends drop by 200 in Z.
		/// </summary>
		private static FoundationBuilder.EnumSBeamRotate AdjustForRotation(ref XYZ start, ref XYZ end, double depth, double angle, EnumFamily family, bool isOblique = false)
		{
			// Only oblique members turned by 90 or 270 are lowered by half their depth at both
			// ends; for the three listed families the depth is doubled first, so they drop by the
			// full depth.
			if (isOblique && (Math.Abs(angle) == 90.0 || Math.Abs(angle) == 270.0))
			{
				if (family == EnumFamily.S梁Lip2C || family == EnumFamily.S梁Roll2C || family == EnumFamily.S梁Roll2L)
				{
					depth *= 2.0;
				}
				start -= depth / 2.0 * new XYZ(0.0, 0.0, 1.0);
				end -= depth / 2.0 * new XYZ(0.0, 0.0, 1.0);
			}
			return FoundationBuilder.ClassifyRotation(angle, isOblique);
		}

		/// <summary>
		/// Rot180 selects Bottom, Rot90or270 selects Center, and anything else selects Top; the
		/// choice is written to the built-in Z_JUSTIFICATION parameter of instance.
		/// </summary>
		private static void ApplyZJustification(FoundationBuilder.EnumSBeamRotate rotation, FamilyInstance instance)
		{
			ZJustification zjustification;
			if (rotation != FoundationBuilder.EnumSBeamRotate.Rot180)
			{
				if (rotation != FoundationBuilder.EnumSBeamRotate.Rot90or270)
				{
					zjustification = ZJustification.Top;
				}
				else
				{
					zjustification = ZJustification.Center;
				}
			}
			else
			{
				zjustification = ZJustification.Bottom;
			}
			RevitModelHelper.SetParameterValue(instance.get_Parameter(BuiltInParameter.Z_JUSTIFICATION), zjustification, true, false, false);
		}

		/// <summary>
		/// Returns the first level whose name matches exactly and case-sensitively, or null when
		/// none does.
		/// </summary>
		internal static Level FindLevel(string name)
		{
			return RevitModelHelper.GetLevels().Find((Level x) => x.Name == name);
		}

		/// <summary>
		/// The label is the floor part (unless isOmit), then name, then the OCI text when oci is
		/// not no. The floor part is the text of JikuName.Zname[floor] after the first "("; without
		/// "(", IndexOf gives -1 and the whole entry is kept. An empty floor part becomes "F" plus
		/// floor. Example: entry "A(2F)" with name "G1" gives "2F)G1".
		/// </summary>
		private static string BuildLabel(string name, int floor, bool isOmit = false, EnumOCI oci = EnumOCI.no)
		{
			string label = "";
			if (!isOmit)
			{
				string floorLabel = JikuName.Zname[floor].Substring(JikuName.Zname[floor].IndexOf("(") + 1);
				if (floorLabel == "")
				{
					floorLabel = string.Format("F{0}", floor);
				}
				if (AppState.Settings.ShowTitle)
				{
					// In DB mode the title text is stripped from the floor label.
					floorLabel = floorLabel.Replace(AppState.Settings.Title, "");
				}
				label += floorLabel;
			}
			label += name;
			if (oci != EnumOCI.no)
			{
				label += oci.ToText();
			}
			return label;
		}

		/// <summary>
		/// Sets coverType to the rebar cover type with this name, duplicating the first existing
		/// cover type under that name if none exists, then sets its cover distance to zero. Needs
		/// an open transaction and at least one cover type in the document; with none, First
		/// throws.
		/// </summary>
		internal static void ResolveCoverType()
		{
			string coverTypeName = "0kabutyo";
			List<RebarCoverType> list = RevitModelHelper.GetRebarCoverTypes();
			FoundationBuilder.coverType = list.Find((RebarCoverType t) => t.Name == coverTypeName);
			if (FoundationBuilder.coverType == null)
			{
				FoundationBuilder.coverType = (RebarCoverType)list.First<RebarCoverType>().Duplicate(coverTypeName);
			}
			FoundationBuilder.coverType.CoverDistance = RevitModelHelper.MmToFeet(0.0, 0);
		}

		/// <summary>
		/// Returns the 1-based position of the ZLevels entry whose Item2 lies nearest z, ties going
		/// to the first. Example: Item2 values 0, 3000 and 6000 with z = 3100 give differences
		/// 3100, 100 and 2900, so the result is 2. Empty ZLevels gives 0, since FindIndex returns
		/// -1 without evaluating Min.
		/// </summary>
		internal static int FindDiffIndex(double z)
		{
			List<double> diffList = (from x in FrameBuilder.Grid.ZLevels
									 select Math.Abs(x.Item2 - z)).ToList<double>();
			return diffList.FindIndex((double x) => x == diffList.Min()) + 1;
		}

		/// <summary>
		/// Scans the MappingsByFamily entries of the given buzai kind for one whose FamilyName
		/// equals name; with several, the first in dictionary order wins, and with none the result
		/// is EnumFamily.no.
		/// </summary>
		internal static EnumFamily FindFamilyByMapping(string name, EnumMappingBuzai enumMappingBuzai)
		{
			foreach (KeyValuePair<ValueTuple<EnumFamily, EnumMappingBuzai>, MappingTable.MappingEntry> keyValuePair in MappingTable.MappingsByFamily.Where((KeyValuePair<ValueTuple<EnumFamily, EnumMappingBuzai>, MappingTable.MappingEntry> x) => x.Key.Item2 == enumMappingBuzai))
			{
				if (keyValuePair.Value.FamilyName == name)
				{
					return keyValuePair.Key.Item1;
				}
			}
			return EnumFamily.no;
		}

		/// <summary>
		/// Each listed beam kind has a fixed numeric code; any kind not listed falls back to 8, the
		/// same as 基礎大梁.
		/// </summary>
		internal static int GetBuzaiCode(EnumBuzai buzai)
		{
			int result;
			switch (buzai)
			{
				case EnumBuzai.大梁:
					result = 10;
					break;
				case EnumBuzai.片持大梁:
					result = 11;
					break;
				case EnumBuzai.基礎大梁:
					result = 8;
					break;
				case EnumBuzai.片持基礎大梁:
					result = 9;
					break;
				case EnumBuzai.小梁:
					result = 14;
					break;
				case EnumBuzai.片持小梁:
					result = 15;
					break;
				case EnumBuzai.基礎小梁:
					result = 12;
					break;
				case EnumBuzai.片持基礎小梁:
					result = 13;
					break;
				default:
					result = 8;
					break;
			}
			return result;
		}

		/// <summary>
		/// The values pass through SwapByOrientation with oci, end before start, before the sign
		/// rules apply. Example with values left unswapped: kind S, start grid (1,1), end (2,3),
		/// values 50 and 30. Both indices rise, so startOffset is -50 and endOffset is -30; for
		/// another kind, endOffset would be +30.
		/// </summary>
		internal static void ComputeDirectionalOffsets(EnumOCI oci, EnumKind kind, FrameBuilder.MemberEnd start, FrameBuilder.MemberEnd end, double startValue, double endValue, out double startOffset, out double endOffset)
		{
			FoundationBuilder.SwapByOrientation<double>(oci, ref endValue, ref startValue);
			// Same first grid index, or both indices rising or both falling together, counts as
			// one diagonal sense and takes a negative startOffset; any other pairing takes a
			// positive startOffset. The endOffset sign flips between Start and End.
			if (start.GridIndex.Item1 == end.GridIndex.Item1 || (start.GridIndex.Item1 < end.GridIndex.Item1 && start.GridIndex.Item2 < end.GridIndex.Item2) || (start.GridIndex.Item1 > end.GridIndex.Item1 && start.GridIndex.Item2 > end.GridIndex.Item2))
			{
				if (kind == EnumKind.S)
				{
					startOffset = -startValue;
					endOffset = -endValue;
				}
				else
				{
					startOffset = -startValue;
					endOffset = endValue;
				}
			}
			else
			{
				if (kind == EnumKind.S)
				{
					startOffset = startValue;
					endOffset = endValue;
				}
				else
				{
					startOffset = startValue;
					endOffset = -endValue;
				}
			}
		}

		/// <summary>
		/// Uses the same sign rules as ComputeDirectionalOffsets but decides from coordinates,
		/// without any swap; an X difference under 50 counts as a shared first index. Example:
		/// start (0,0), end (1000,-500), kind not S, values 20 and 40. X rises while Y falls, so
		/// startOffset is +20 and endOffset is -40.
		/// </summary>
		internal static void ComputeVectorOffsets(EnumKind kind, XYZ start, XYZ end, double startValue, double endValue, out double startOffset, out double endOffset)
		{
			if (Math.Abs(start.X - end.X) < 50.0 || (start.X < end.X && start.Y < end.Y) || (start.X > end.X && start.Y > end.Y))
			{
				if (kind == EnumKind.S)
				{
					startOffset = -startValue;
					endOffset = -endValue;
				}
				else
				{
					startOffset = -startValue;
					endOffset = endValue;
				}
			}
			else
			{
				if (kind == EnumKind.S)
				{
					startOffset = startValue;
					endOffset = endValue;
				}
				else
				{
					startOffset = startValue;
					endOffset = -endValue;
				}
			}
		}

		/// <summary>
		/// Converts degrees to radians. For the six listed column families, it first adds 90 when
		/// typeName equals the S柱 FamilyName of the family's base. HR型X_2 maps to BH型X_2, and each
		/// CFT variant maps to its _2 form. A result above 360 wraps down by 360. Type names
		/// starting with "!" are never adjusted. Example: 300 becomes 390 and then 30.
		/// </summary>
		private static double ToRadiansAdjusted(double angle, string typeName, EnumFamily family)
		{
			if (!typeName.StartsWith("!"))
			{
				if (family == EnumFamily.HR型X_2 || family == EnumFamily.BH型X_2 || family == EnumFamily.BR型X_CFT || family == EnumFamily.BR型X_2 || family == EnumFamily.B型X_CFT || family == EnumFamily.B型X_2)
				{
					string baseFamilyName = MappingTable.MappingsByFamily[new ValueTuple<EnumFamily, EnumMappingBuzai>(((family == EnumFamily.HR型X_2) ? EnumFamily.BH型X_2 : ((family == EnumFamily.BH型X_2) ? EnumFamily.BH型X_2 : ((family == EnumFamily.BR型X_CFT) ? EnumFamily.BR型X_2 : ((family == EnumFamily.BR型X_2) ? EnumFamily.BR型X_2 : ((family == EnumFamily.B型X_CFT) ? EnumFamily.B型X_2 : ((family != EnumFamily.B型X_2) ? EnumFamily.no : EnumFamily.B型X_2)))))), EnumMappingBuzai.S柱)].FamilyName;
					if (typeName == baseFamilyName)
					{
						angle += 90.0;
						if (angle > 360.0)
						{
							angle -= 360.0;
						}
					}
				}
			}
			return angle.ToRad();
		}

		/// <summary>
		/// Groups per-family parameter sets under a title, code, beam kind and floor index;
		/// FloorIndex -1 means no floor, and FloorName then returns "".
		/// </summary>
		internal class RebarRecord
		{
			internal string Title;

			internal string Code;

			internal int FloorIndex;

			internal EnumBuzai BuzaiType;

			internal List<FoundationBuilder.RebarRecord.ParameterSet> Families;

			internal string FloorName
			{
				get
				{
					string result;
					if (FloorIndex != -1)
					{
						result = JikuName.Zname[FloorIndex];
					}
					else
					{
						result = "";
					}
					return result;
				}
			}

			internal RebarRecord(string title, string code, EnumBuzai buzai, int floorIndex = -1)
			{
				Title = title;
				Code = code;
				FloorIndex = floorIndex;
				BuzaiType = buzai;
				Families = new List<FoundationBuilder.RebarRecord.ParameterSet>();
			}

			/// <summary>
			/// Parameter entries for one family within a record; the list starts empty.
			/// </summary>
			internal class ParameterSet
			{
				internal EnumFamily Family;

				internal List<FoundationBuilder.ParamEntry> Parameters;

				internal ParameterSet(EnumFamily family)
				{
					Family = family;
					Parameters = new List<FoundationBuilder.ParamEntry>();
				}
			}
		}

		/// <summary>
		/// One value to write, possibly under several element parameter names. Entries holds the
		/// name/value pairs, and the flags are carried to writing and export.
		/// </summary>
		internal class ParamEntry
		{
			internal EnumParamType ParamType;

			internal List<ValueTuple<string, object>> Entries;

			internal bool IsHidden;

			internal EnumKind Kind;

			/// <summary>
			/// Passed to SetParameterValue for every entry in ApplyToElement.
			/// </summary>
			internal bool KeepExisting;

			internal bool IncludeInExport;

			internal ParamEntry(MappingTable.MappingEntry mapping, string name, object value, EnumParamType paramType, EnumKind kind, bool isHidden = false, bool keepExisting = false, bool includeInExport = true)
			{
				this.OriginalName = name;
				// One entry for every component name that the mapping lists under name, all sharing
				// the same value; throws if name is not in ComponentLists.
				List<ValueTuple<string, object>> entries = (from x in mapping.ComponentLists[name].Item1
														 select new ValueTuple<string, object>(x, value)).ToList<ValueTuple<string, object>>();
				this.Entries = entries;
				this.IsHidden = isHidden;
				this.ParamType = paramType;
				this.Kind = kind;
				this.KeepExisting = keepExisting;
				this.IncludeInExport = includeInExport;
			}

			internal ParamEntry(string name, object value, EnumParamType paramType, EnumKind kind = EnumKind.no, bool isHidden = false, bool keepExisting = false, bool includeInExport = true)
			{
				this.OriginalName = name;
				this.Entries = new List<ValueTuple<string, object>>
				{
					new ValueTuple<string, object>(name, value)
				};
				this.IsHidden = isHidden;
				this.ParamType = paramType;
				this.Kind = kind;
				this.KeepExisting = keepExisting;
				this.IncludeInExport = includeInExport;
			}

			/// <summary>
			/// Stores the caller's list itself, so later changes to that list show up in Entries.
			/// </summary>
			internal ParamEntry(string name, List<ValueTuple<string, object>> entries, EnumParamType paramType, bool isHidden = false, EnumKind kind = EnumKind.no, bool keepExisting = false, bool includeInExport = true)
			{
				this.OriginalName = name;
				this.Entries = entries;
				this.IsHidden = isHidden;
				this.ParamType = paramType;
				this.Kind = kind;
				this.KeepExisting = keepExisting;
				this.IncludeInExport = includeInExport;
			}

			internal string OriginalName { get; private set; }

			internal string paramNameText
			{
				get
				{
					return (from x in this.Entries
							select x.Item1).ToList<string>().ConcatWith(", ");
				}
			}

			internal object[] Values
			{
				get
				{
					return (from x in this.Entries
							select x.Item2).ToArray<object>();
				}
			}

			/// <summary>
			/// Export uses only the first entry's value; an empty Entries list throws here.
			/// </summary>
			internal object ExportValue
			{
				get
				{
					return this.Entries[0].Item2;
				}
			}

			/// <summary>
			/// Unboxes as double: null gives 0, and a boxed int or string throws
			/// InvalidCastException.
			/// </summary>
			internal double ExportValueDbl
			{
				get
				{
					double result;
					if (this.ExportValue != null)
					{
						result = (double)this.ExportValue;
					}
					else
					{
						result = 0.0;
					}
					return result;
				}
			}

			/// <summary>
			/// Casts to string: null gives "", and a non-string value throws InvalidCastException.
			/// </summary>
			internal string ExportValueStr
			{
				get
				{
					string result;
					if (this.ExportValue != null)
					{
						result = (string)this.ExportValue;
					}
					else
					{
						result = "";
					}
					return result;
				}
			}

			/// <summary>
			/// For each pair, looks the name up on element and hands that lookup's result and the
			/// value to SetParameterValue, passing KeepExisting along.
			/// </summary>
			internal void ApplyToElement(Element element)
			{
				using (List<ValueTuple<string, object>>.Enumerator enumerator = this.Entries.GetEnumerator())
				{
					while (enumerator.MoveNext())
					{
						ValueTuple<string, object> param = enumerator.Current;
						RevitModelHelper.SetParameterValue(element.LookupParameter(param.Item1), param.Item2, true, this.KeepExisting, false);
					}
				}
			}
		}
	}
}
