/*
 * Exports the Revit model into the static StbData object and writes it to a file inside one Revit
 * transaction. ExportDifference runs a chain of export steps that stops at the first one returning
 * false; the transaction is committed only when every step and the file write succeed, and
 * otherwise a log window is shown and the transaction is rolled back. BuildGroups fills the shared
 * AllSections list from the current column, beam, sub-beam, brace, wall and slab groups, reusing a
 * section whenever an equal key is found, and then AssignGroupCodes renames keys that occur more
 * than once. BuildAxes feeds levels, columns and girders to an axis calculator, gathers frame
 * point indices per calculated node, and then matches the calculated axes to the model's grids
 * through MatchAxes and NumberMissingAxes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Autodesk.Revit.DB;
using AxisMaker;
using DalraVik;

namespace App.Conversion;

internal partial class StbExporter
{
	/// <summary>
	/// Shared section list that BuildGroups rebuilds from scratch; each group searches it with
	/// Find, so members with matching keys share one entry and one Serial.
	/// </summary>
	internal static List<SectionInfo> AllSections;

	/// <summary>
	/// The structure that ExportDifference writes to the output path once every export step has
	/// succeeded.
	/// </summary>
	internal static STBclass14 StbData;

	/// <summary>
	/// Returns true only when every step and the file write succeeded and the transaction was
	/// committed; in every other case the document changes are rolled back.
	/// </summary>
	internal bool ExportDifference(string filePath)
	{
		bool succeeded = false;
		using (Transaction transaction = new Transaction(RevitModelHelper.Document, StringTable.ReadTextAt15128Length20()))
		{
			using FrmProgressBar frmProgressBar = new FrmProgressBar(StringTable.ReadTextAt3446Length16(), "", 20, "", "");
			// Document changes made by the export steps stay inside this transaction, so the
			// rollback below can undo a failure at any step.
			transaction.Start();
			frmProgressBar.Show();
			// Member ids restart at 1 for each export run.
			nextMemberId = 1;
			// The && chain short-circuits, so the order matters: BuildAxes produces axesX and
			// axesY for ExportAxes, and each section step runs before the member step of the same
			// kind (ExportSections before ImportColumns, ExportBeamSections before AddGirders and
			// AddBeams, and so on). The first step that returns false skips all remaining steps
			// and goes straight to the failure path.
			if (FoundationBuilder.AddSharedParameters(true) && InitializeDocument() && BuildAxes(out AxisLine[] axesX, out AxisLine[] axesY) && ExportNodes(frmProgressBar) && ExportAxes(frmProgressBar, axesX, axesY) && ExportStories() && ExportSections(frmProgressBar) && ImportColumns(frmProgressBar) && ExportBeamSections(frmProgressBar) && AddGirders(frmProgressBar) && AddBeams(frmProgressBar) && AddBraceSections(frmProgressBar) && AddBraces(frmProgressBar) && AddWallSections(frmProgressBar) && ConvertWalls(frmProgressBar) && ConvertSlabs(frmProgressBar) && ImportSlabs(frmProgressBar))
			{
				// These four calls run only after every step has succeeded, and they run before
				// the file is written.
				ResetState();
				ReleaseResources();
				FlushCache();
				ShutdownHandlers();
				// WriteFile returns error text. Because of Trim, text made only of whitespace
				// counts as success.
				string writeError = StbData.WriteFile(filePath, null, StringTable.Fragment3542Len18()).Trim();
				if (writeError != "")
				{
					string text = StringTable.ReadTextAt14984Length44();
					// The error is only logged here; succeeded stays false, so the log dialog and
					// the rollback below still run.
					LogBuilder.AddEntry(EnumLogType.エラー, text, "", "");
				}
				else
				{
					succeeded = true;
					transaction.Commit();
				}
			}
			// Reached both when an export step returned false and when the write reported an
			// error; the modal log window is shown before the rollback.
			if (!succeeded)
			{
				using (FrmLog frmLog = new FrmLog(EnumLog.差分エクスポート_梓, AppState.CurrentTransType))
				{
					frmLog.WindowState = FormWindowState.Maximized;
					frmLog.ShowDialog();
				}
				transaction.RollBack();
			}
			// Runs on both paths; the using block then disposes the form.
			frmProgressBar.Close();
		}
		return succeeded;
	}

	/// <summary>
	/// Resets ElementCounter and replaces AllSections, so sections from an earlier call are
	/// dropped. Every group must contain at least one record, because the note and the SectionIndex
	/// are taken from members[0].
	/// </summary>
	internal static void BuildGroups()
	{
		ElementCounter = 1;
		AllSections = new List<SectionInfo>();
		foreach (RevitModelHelper.MemberRecord[] members in ModelSync.CurrentGroups.ColumnGroups)
		{
			ColumnGroupDraft column = new ColumnGroupDraft();
			// The key joins the origin names of all members in the group (see JoinNames) and pairs
			// them with the first member's note.
			column.uniqueInfo = new SectionInfo.FamilyKey(JoinNames(members.Select(DelegateCache.Instance.GetOrigin).ToArray()), members[0].Note);
			column.typeName = JoinNames(members.Select(DelegateCache.Instance.GetCode).ToArray());
			column.families = members.Select(DelegateCache.Instance.GetFamily).ToArray();
			SectionInfo section = AllSections.Find(column.MatchesFamilyTypeA);
			if (section == null)
			{
				section = new SectionInfo(column.uniqueInfo, column.families, column.typeName, EnumBuzai.柱, false, null, null);
				AllSections.Add(section);
			}
			// Only the group's first record receives the section serial.
			members[0].SectionIndex = section.Serial;
		}
		BuzaiOption option = new BuzaiOption();
		option.Value = 0;
		// Value 0 handles BeamGroups as columns and Value 1 handles SubBeamGroups as beams.
		// The beam flag on SectionInfo is set only for pass 1.
		while (option.Value < 2)
		{
			// The same loop body handles both lists, and the pass number travels to the matcher
			// through the shared option object.
			foreach (RevitModelHelper.MemberRecord[] members in (option.Value == 0) ? ModelSync.CurrentGroups.BeamGroups : ModelSync.CurrentGroups.SubBeamGroups)
			{
				FamilyTypeMatcherB matcher = new FamilyTypeMatcherB();
				matcher.option = option;
				matcher.uniqueInfo = new SectionInfo.FamilyKey(JoinNames(members.Select(DelegateCache.Instance.GetOriginAlt).ToArray()), members[0].Note);
				matcher.typeName = JoinNames(members.Select(DelegateCache.Instance.GetCodeAlt).ToArray());
				matcher.families = members.Select(DelegateCache.Instance.GetFamilyAlt).ToArray();
				SectionInfo section = AllSections.Find(matcher.MatchesFamilyTypeB);
				if (section == null)
				{
					GroupBuildContext context = new GroupBuildContext();
					context.mapping = matcher;
					context.secParamList = new List<FoundationBuilder.ParamEntry>();
					// Each member adds its parameters to secParamList. This happens only when a
					// new section is created, not when an existing one is reused.
					members.ToList().ForEach(context.CollectParams);
					FamilyInstance first = (FamilyInstance)members[0].Element;
					// The member kind is read from the first member's symbol, with 柱 passed as the
					// hint in pass 0 and 小梁 in pass 1.
					EnumBuzai buzai = RevitModelHelper.GetBuzaiType(first.Symbol, (context.mapping.option.Value == 0) ? EnumBuzaiSB.柱 : EnumBuzaiSB.小梁, first.Symbol.FamilyName);
					List<Element> elements = members.Select(DelegateCache.Instance.GetSymbol).ToList();
					section = new SectionInfo(context.mapping.uniqueInfo, context.mapping.families, context.mapping.typeName, buzai, context.mapping.option.Value == 1, context.secParamList, elements);
					AllSections.Add(section);
				}
				members[0].SectionIndex = section.Serial;
			}
			option.Value++;
		}
		// Braces and walls are not grouped; each record is keyed by its own ExportValue and note,
		// and has a single family.
		foreach (RevitModelHelper.MemberRecord brace in ModelSync.CurrentGroups.BraceFrames)
		{
			BraceGroupDraft draft = new BraceGroupDraft();
			draft.uniqueInfo = new SectionInfo.FamilyKey(brace.ExportValue, brace.Note);
			draft.typeName = brace.Name;
			draft.families = new EnumFamily[1] { brace.Family };
			SectionInfo section = AllSections.Find(draft.MatchesFamilyTypeC);
			if (section == null)
			{
				Element symbol = ((FamilyInstance)brace.Element).Symbol;
				section = new SectionInfo(draft.uniqueInfo, draft.families, draft.typeName, EnumBuzai.ブレース, false, null, new List<Element> { symbol });
				AllSections.Add(section);
			}
			brace.SectionIndex = section.Serial;
		}
		foreach (RevitModelHelper.MemberRecord wall in ModelSync.CurrentGroups.WallFrames)
		{
			FamilyTypeMatcherD matcher = new FamilyTypeMatcherD();
			matcher.uniqueInfo = new SectionInfo.FamilyKey(wall.ExportValue, wall.Note);
			matcher.typeName = wall.Name;
			matcher.families = new EnumFamily[1] { EnumFamily.壁 };
			SectionInfo section = AllSections.Find(matcher.MatchesFamilyTypeD);
			if (section == null)
			{
				section = new SectionInfo(matcher.uniqueInfo, matcher.families, matcher.typeName, EnumBuzai.壁, false, null, null);
				AllSections.Add(section);
			}
			wall.SectionIndex = section.Serial;
		}
		foreach (RevitModelHelper.MemberRecord slab in ModelSync.CurrentGroups.SlabFrames)
		{
			FamilyTypeMatcherE matcher = new FamilyTypeMatcherE();
			// Slab keys always use an empty note, so slabs that differ only in note share a
			// section.
			matcher.uniqueInfo = new SectionInfo.FamilyKey(slab.ExportValue, "");
			matcher.typeName = slab.Name;
			matcher.families = new EnumFamily[1] { EnumFamily.床 };
			SectionInfo section = AllSections.Find(matcher.MatchesFamilyTypeE);
			if (section == null)
			{
				// The parameter list is read from the floor type only when a new section is
				// created; a reused section keeps the list from the first slab.
				List<FoundationBuilder.ParamEntry> paramList = FoundationBuilder.GetElementParts(((Floor)slab.Element).FloorType, EnumMappingBuzai.床, EnumFamily.床);
				Element floorType = ((Floor)slab.Element).FloorType;
				section = new SectionInfo(matcher.uniqueInfo, matcher.families, matcher.typeName, EnumBuzai.床, false, paramList, new List<Element> { floorType });
				AllSections.Add(section);
			}
			slab.SectionIndex = section.Serial;
		}
		// Runs last because it compares keys across the complete list.
		AssignGroupCodes();
	}

	/// <summary>
	/// Examples: ["A"] returns "A"; ["A", "A "] returns "A" because both are trimmed before
	/// comparing; ["A", "B"] returns A, then the separator text, then B. Three or more names return
	/// only the first name, and an empty array throws IndexOutOfRangeException.
	/// </summary>
	private static string JoinNames(string[] names)
	{
		if (names.Length == 1)
		{
			return names[0];
		}
		if (names.Length == 2)
		{
			if (names[0].Trim() == names[1].Trim())
			{
				return names[0];
			}
			return $"{names[0]}{StringTable.ReadTextAt180Length2()}{names[1]}";
		}
		return names[0];
	}

	/// <summary>
	/// Takes a snapshot of every section's key. Any section whose key matches more than one
	/// snapshot entry gets a new PrimaryKey from NextUniqueName, built from its Fgo_Origin and the
	/// current distinct values; a key that occurs once is left as it is.
	/// </summary>
	internal static void AssignGroupCodes()
	{
		List<SectionInfo.FamilyKey> keys = AllSections.Select(DelegateCache.Instance.GetPartKind).ToList();
		foreach (SectionInfo section in AllSections)
		{
			GroupRecord record = new GroupRecord();
			record.sec = section;
			if (keys.Count(record.MatchesUniqueKind) > 1)
			{
				// The list of existing values is rebuilt on each rename instead of being computed
				// once before the loop.
				record.sec.Key.PrimaryKey = NextUniqueName(record.sec.Key.Fgo_Origin, AllSections.Select(DelegateCache.Instance.GetPartCoj).Distinct().ToList());
			}
		}
	}

	/// <summary>
	/// Both out arrays start empty, so callers get non-null arrays even when an exception is
	/// caught, logged and false is returned.
	/// </summary>
	private bool BuildAxes(out AxisLine[] axesX, out AxisLine[] axesY)
	{
		bool succeeded = true;
		axesX = new AxisLine[0];
		axesY = new AxisLine[0];
		try
		{
			AxisContext context = new AxisContext();
			// NearDist is also the largest distance MatchAxes accepts when it falls back to the
			// nearest grid.
			MakeToriJiku makeToriJiku = new MakeToriJiku
			{
				NearDist = 1000.0
			};
			context.Axes = RevitModelHelper.Levels.OrderBy(DelegateCache.Instance.GetElevation).Select(DelegateCache.Instance.ToFloorStructure).ToList();
			// Slot 0 of the level, column and girder lists holds a default entry, so real entries
			// start at index 1, in line with the 1-based node and axis indices used below.
			context.Axes.Insert(0, default(MakeToriJiku.amFloorStructure));
			List<MakeToriJiku.amColumnStructure> columns = new List<MakeToriJiku.amColumnStructure>();
			columns.Add(default(MakeToriJiku.amColumnStructure));
			// Stud groups are skipped. Each column gets a fixed 500 by 500 size and its plan
			// positions from the first member's bottom node (0) and top node (1).
			foreach (RevitModelHelper.MemberRecord[] members in ModelSync.CurrentGroups.ColumnGroups.Where(DelegateCache.Instance.IsNotStud))
			{
				XYZ bottom = members[0].Nodes[0];
				XYZ top = members[0].Nodes[1];
				MakeToriJiku.amColumnStructure column = default(MakeToriJiku.amColumnStructure);
				column.B = 500.0;
				column.D = 500.0;
				column.bPosX = bottom.X;
				column.bPosY = bottom.Y;
				column.tPosX = top.X;
				column.tPosY = top.Y;
				columns.Add(column);
			}
			makeToriJiku.SetColumn(columns.ToArray());
			makeToriJiku.SetFloor(context.Axes.ToArray());
			List<MakeToriJiku.amGirderStructure> girders = new List<MakeToriJiku.amGirderStructure>();
			girders.Add(default(MakeToriJiku.amGirderStructure));
			foreach (RevitModelHelper.MemberRecord[] members in ModelSync.CurrentGroups.BeamGroups.Where(DelegateCache.Instance.IsBeamLike))
			{
				BeamNameFilter filter = new BeamNameFilter();
				filter.Beams = members;
				XYZ start = filter.Beams[0].Points[0];
				XYZ end = filter.Beams[0].Points[1];
				// FindIndex returns -1 when no level matches. Example: no match gives -1 + 1 = 0,
				// which is then set to 1; a match at index 2 gives level 3.
				int level = RevitModelHelper.Levels.FindIndex(filter.MatchesBeamName) + 1;
				if (level == 0)
				{
					level = 1;
				}
				MakeToriJiku.amGirderStructure girder = default(MakeToriJiku.amGirderStructure);
				girder.W = 500.0;
				girder.z = level;
				girder.sPosX = start.X;
				girder.sPosY = start.Y;
				girder.ePosX = end.X;
				girder.ePosY = end.Y;
				girders.Add(girder);
			}
			makeToriJiku.SetGirder(girders.ToArray());
			makeToriJiku.CalcMode = 2;
			makeToriJiku.CalcBlockArea = 1000.0;
			makeToriJiku.CalcBlockGirderEdge = true;
			makeToriJiku.NodeConfigPath = AppState.Options.NodeConfigPath;
			makeToriJiku.CalcToriJiku(true, null);
			int spanCountX = makeToriJiku.Nspx;
			int spanCountY = makeToriJiku.Nspy;
			int spanCountZ = makeToriJiku.Nspz;
			// New point indices continue above the largest existing frame index. If Frames is
			// empty, Max throws, and the catch below returns false.
			int nextIndex = ModelSync.Frames.Max(DelegateCache.Instance.GetAxisIndex);
			GridPoint[,,] grid = new GridPoint[spanCountX + 2, spanCountY + 2, spanCountZ + 2];
			context.AxisIndex = 1;
			while (context.AxisIndex <= spanCountZ + 1)
			{
				for (int iy = 1; iy <= spanCountY + 1; iy++)
				{
					for (int ix = 1; ix <= spanCountX + 1; ix++)
					{
						// Each node starts with its integer index triple as its position; a frame
						// point that lies within 1e-5 in plan of the calculated node replaces it
						// and adds its index.
						grid[ix, iy, context.AxisIndex] = new GridPoint
						{
							Position = new XYZ(ix, iy, context.AxisIndex)
						};
						var node = makeToriJiku.Node((short)ix, (short)iy, (short)context.AxisIndex);
						foreach (RevitModelHelper.PointIndexEntry entry in ModelSync.Frames.Where(context.MatchesAxisB))
						{
							double distance = DalraVik.Ext.ToXY(entry.Point).DistanceTo(new XYZ(node.posX, node.posY, 0.0));
							if (distance <= 1E-05)
							{
								grid[ix, iy, context.AxisIndex].Weight = distance;
								grid[ix, iy, context.AxisIndex].Indices.Add(entry.Index);
								grid[ix, iy, context.AxisIndex].Flag = true;
								grid[ix, iy, context.AxisIndex].Position = entry.Point;
							}
						}
					}
				}
				context.AxisIndex++;
			}
			// Within a row (same iy and iz), when two nodes have the same Indices list, the entry
			// of the node with the larger Weight is set to 0. A 0 marks an entry for renumbering.
			double weight = 0.0;
			for (int iz = 1; iz <= spanCountZ + 1; iz++)
			{
				for (int iy = 1; iy <= spanCountY + 1; iy++)
				{
					for (int ix = 1; ix <= spanCountX + 1; ix++)
					{
						for (int k = 0; k < grid[ix, iy, iz].Indices.Count; k++)
						{
							if (grid[ix, iy, iz].Indices[k] == 0)
							{
								continue;
							}
							weight = grid[ix, iy, iz].Weight;
							for (int other = 1; other <= spanCountX + 1; other++)
							{
								if (ix == other || grid[ix, iy, iz].Indices != grid[other, iy, iz].Indices)
								{
									continue;
								}
								if (weight > grid[other, iy, iz].Weight)
								{
									weight = grid[other, iy, iz].Weight;
									grid[ix, iy, iz].Indices[k] = 0;
								}
								else
								{
									grid[other, iy, iz].Indices[k] = 0;
								}
							}
						}
					}
				}
			}
			// Each entry still 0 gets a new number, assigned in z, y, x order. Example: nextIndex
			// 40 with two zero entries gives 41 and 42.
			for (int iz = 1; iz <= spanCountZ + 1; iz++)
			{
				for (int iy = 1; iy <= spanCountY + 1; iy++)
				{
					for (int ix = 1; ix <= spanCountX + 1; ix++)
					{
						for (int k = 0; k < grid[ix, iy, iz].Indices.Count; k++)
						{
							if (grid[ix, iy, iz].Indices[k] == 0)
							{
								nextIndex++;
								grid[ix, iy, iz].Indices[k] = nextIndex;
							}
						}
					}
				}
			}
			axesX = new AxisLine[spanCountX + 2];
			axesY = new AxisLine[spanCountY + 2];
			RevitModelHelper.GetSortedGrids(out var gridsX, out var gridsY);
			// X grids are tagged true and Y grids false in one combined list. The used array is
			// shared by both MatchAxes calls, so a grid can be claimed only once.
			List<(Grid, bool)> grids = gridsX.Select(DelegateCache.Instance.PairWithTrue).ToList();
			grids.AddRange(gridsY.Select(DelegateCache.Instance.PairWithFalse).ToList());
			bool[] used = new bool[grids.Count];
			int maxIndex = 0;
			// Both directions are matched before any numbering, so maxIndex holds the largest grid
			// number matched in either direction, and the numbers added by NumberMissingAxes come
			// after it.
			MatchAxes(axesX, true, makeToriJiku, grids, used, ref maxIndex);
			MatchAxes(axesY, false, makeToriJiku, grids, used, ref maxIndex);
			NumberMissingAxes(axesX, ref maxIndex);
			NumberMissingAxes(axesY, ref maxIndex);
			// Each X axis collects the distinct point indices of every node in its ix column,
			// across all iy and iz, sorted ascending; the next loop does the same for each Y axis
			// over iy.
			for (int ix = 1; ix <= spanCountX + 1; ix++)
			{
				for (int iz = 1; iz <= spanCountZ + 1; iz++)
				{
					for (int iy = 1; iy <= spanCountY + 1; iy++)
					{
						foreach (int index in grid[ix, iy, iz].Indices)
						{
							if (!axesX[ix].Sequence.Contains(index))
							{
								axesX[ix].Sequence.Add(index);
							}
						}
					}
				}
				if (axesX[ix].Sequence.Count > 0)
				{
					axesX[ix].Sequence.Sort();
				}
			}
			for (int iy = 1; iy <= spanCountY + 1; iy++)
			{
				for (int iz = 1; iz <= spanCountZ + 1; iz++)
				{
					for (int ix = 1; ix <= spanCountX + 1; ix++)
					{
						foreach (int index in grid[ix, iy, iz].Indices)
						{
							if (!axesY[iy].Sequence.Contains(index))
							{
								axesY[iy].Sequence.Add(index);
							}
						}
					}
				}
				if (axesY[iy].Sequence.Count > 0)
				{
					axesY[iy].Sequence.Sort();
				}
			}
		}
		catch (Exception ex)
		{
			succeeded = false;
			LogBuilder.AddEntry(EnumLogType.エラー, FormatError(StringTable.ReadTextAt14434Length6(), ex), "", "");
		}
		return succeeded;
	}

	/// <summary>
	/// Uses the grid curve's start point projected to plan, taking X or Y and passing it through
	/// Ext.Tomm before it is compared with calculated axis positions.
	/// </summary>
	private static double GetGridCoordinate(Grid grid, bool alongX)
	{
		XYZ point = DalraVik.Ext.ToXY(grid.Curve.GetEndPoint(0));
		return DalraVik.Ext.Tomm(alongX ? point.X : point.Y);
	}

	/// <summary>
	/// Three passes. The first gives each calculated axis the first unused grid in the same
	/// direction within 1e-5 and marks that grid used. The second gives each still unmatched axis
	/// the nearest unused grid within NearDist, without marking it used. The third settles axes
	/// that claimed the same grid. Index is the grid position + 1, so 0 means no grid was matched.
	/// </summary>
	private static void MatchAxes(AxisLine[] axes, bool alongX, MakeToriJiku makeToriJiku, List<(Grid, bool)> grids, bool[] used, ref int maxIndex)
	{
		for (int a = 1; a < axes.Length; a++)
		{
			MakeToriJiku.amAxisStructure axis = alongX ? makeToriJiku.AxisX((short)a) : makeToriJiku.AxisY((short)a);
			axes[a] = new AxisLine
			{
				Index = 0,
				Label = axis.name,
				Span = axis.pos,
				Sequence = new List<int>()
			};
			for (int g = 0; g < grids.Count; g++)
			{
				if (grids[g].Item2 != alongX || used[g])
				{
					continue;
				}
				double distance = Math.Abs(GetGridCoordinate(grids[g].Item1, alongX) - axis.pos);
				if (distance <= 1E-05)
				{
					axes[a].Index = g + 1;
					axes[a].Label = grids[g].Item1.Name;
					axes[a].Rank = g;
					axes[a].IsDouble = true;
					axes[a].Height = distance;
					if (maxIndex < axes[a].Index)
					{
						maxIndex = axes[a].Index;
					}
					used[g] = true;
					break;
				}
			}
		}
		for (int a = 1; a < axes.Length; a++)
		{
			if (axes[a].Index != 0)
			{
				continue;
			}
			double nearest = double.MaxValue;
			for (int g = 0; g < grids.Count; g++)
			{
				if (grids[g].Item2 != alongX || used[g])
				{
					continue;
				}
				double distance = Math.Abs(GetGridCoordinate(grids[g].Item1, alongX) - axes[a].Span);
				// Example: an axis at 3000 with unused grids at 2600 and 3800 gives distances 400
				// and 800; both are within 1000, and 400 wins because it is smaller.
				if (distance < nearest && distance <= makeToriJiku.NearDist)
				{
					axes[a].Index = g + 1;
					axes[a].Label = grids[g].Item1.Name;
					axes[a].Rank = g;
					axes[a].IsDouble = true;
					axes[a].Height = distance;
					if (maxIndex < axes[a].Index)
					{
						maxIndex = axes[a].Index;
					}
					nearest = distance;
				}
			}
		}
		// When two axes hold the same grid Index, the one with the larger Height loses its Index
		// (set to 0), which leaves it for NumberMissingAxes.
		for (int a = 1; a < axes.Length; a++)
		{
			if (axes[a].Index == 0 || used[axes[a].Rank])
			{
				continue;
			}
			double best = axes[a].Height;
			int index = axes[a].Index;
			for (int other = 1; other < axes.Length; other++)
			{
				if (a == other || index != axes[other].Index)
				{
					continue;
				}
				if (best > axes[other].Height)
				{
					best = axes[other].Height;
					axes[a].Index = 0;
				}
				else
				{
					axes[other].Index = 0;
				}
			}
			used[axes[a].Rank] = true;
		}
	}

	/// <summary>
	/// Example: maxIndex 5 and two unmatched axes give them indices 6 and 7. Each also gets Rank
	/// -1, an empty label and IsDouble false, and maxIndex is carried forward to the next call.
	/// </summary>
	private static void NumberMissingAxes(AxisLine[] axes, ref int maxIndex)
	{
		for (int a = 1; a < axes.Length; a++)
		{
			if (axes[a].Index != 0)
			{
				continue;
			}
			maxIndex++;
			axes[a].Index = maxIndex;
			axes[a].Rank = -1;
			axes[a].Label = "";
			axes[a].IsDouble = false;
		}
	}
}
