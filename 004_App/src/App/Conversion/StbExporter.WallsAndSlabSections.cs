/*
 * Converts wall frames and floor sections into STB model objects held in StbData. ConvertWalls
 * builds one StbWall per entry of ModelSync.CurrentGroups.WallFrames. Each wall takes its node ids
 * from Indices, its node offsets from attribute point lists, and its openings from two-point
 * opening coordinates measured against the Revit wall outline. ConvertSlabs passes each section
 * whose EnumBuzai is 床 to AddSlabSection. That method picks a straight, taper or haunch figure
 * from the thickness, haunch and topping parameters, chooses a bar arrangement by
 * ReinforcementLayout.AllMatch, and writes the section name back to the floor type; AddDeckSection
 * fills StbSecSlabs_Deck the same way. ElementCounter and nextMemberId advance after each id is
 * taken, so ids follow call order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using DalraVik;
using static STBclass14;

namespace App.Conversion
{
	internal partial class StbExporter
	{
		/// <summary>
		/// STB出力実行（壁）
		/// </summary>
		/// <param name="progress"></param>
		/// <returns></returns>
		private bool ConvertWalls(FrmProgressBar progress)
		{
			// Stays true unless the catch block below runs.
			var flag = true;
			// Read once and reused for every progress label and for the error log entry.
			var progressText = StringTable.ReadTextAt7804Length6();

			// 壁部材の対象部材がない場合は制御を戻す
			if (!ModelSync.CurrentGroups.WallFrames.Any())
			{
				// With no wall frames, StbWalls and StbSecOpens_RC keep whatever they held before,
				// and the result is true.
				return flag;
			}

			// Any exception aborts the remaining walls, but walls already added to StbWalls stay
			// there.
			try
			{
				// StbDataに空リストを設定（初期化）
				StbData.StbModel.StbMembers.StbWalls = [];
				// Assigning new lists discards walls and opening sections from any earlier run, so
				// a second call rebuilds rather than appends.
				StbData.StbModel.StbSections.StbSecOpens_RC = [];

				// A single opening section, with an empty bar arrangement, is created up front;
				// every opening of every wall below points at its id.
				var openRcSection = new StbModelClass.StbSectionsClass.StbSecOpen_RC()
				{
					name = StringTable.ReadTextAt12498Length6(),
					id = ElementCounter,
					StbSecBar_Arrangement = new StbModelClass.StbSectionsClass.StbSecOpen_RC.StbSecBar_ArrangementClass(),
				};
				// Incremented after use so the next element that draws from ElementCounter gets a
				// different id.
				ElementCounter++;
				StbData.StbModel.StbSections.StbSecOpens_RC.Add(openRcSection);

				// プログレスバーの初期化
				var maximum = ModelSync.CurrentGroups.WallFrames.Count;
				// Maximum is the wall count, and AdvanceProgress receives a 1-based step, so the
				// last wall reaches it exactly.
				progress.progressBar.Maximum = maximum;

				// Select with index pairs each wall frame with its zero-based position for the
				// progress display.
				foreach (var (wallInfo, index) in ModelSync.CurrentGroups.WallFrames.Select((value, index) => (value, index)))
				{
					// For the third of ten walls, index is 2, so step 3 is shown and the text is
					// formatted with 3 and 10.
					progress.AdvanceProgress(index + 1, FoundationBuilder.FormatCountText(progressText, index + 1, maximum), "", "");

					//------------------------------
					// 壁情報を取得
					//------------------------------
					var guid = (string)wallInfo.Parameters.Find(p => p.OriginalName == StringTable.IfcTypeKey())!.Values[0];
					// The guid is passed by ref, so AssignSharedGuid can replace it before it is
					// stored on the wall.
					AssignSharedGuid(ref guid, [wallInfo.Element]);

					// Outline points from the attributes; this list may be empty, in which case
					// the axis points are used instead.
					var points = (List<XYZ>)wallInfo.Parameters.Find(p => p.OriginalName == StringTable.OutlinePointsKey())!.Values[0];

					var walPoints = wallInfo.Parameters.Find(p => p.OriginalName == StringTable.XyCoordinatesKey())!.Values[0];
					// Each axis vector goes through St_XZYtoS_XYZ so it becomes an XYZ that can be
					// subtracted from the other points.
					var axisPoints = ((List<DiffCommon.Vector3D>)walPoints)
						.Select(e => e.St_XZYtoS_XYZ()).ToList();

					// 断面情報取得
					var section = AllSections.Find(p => p.Serial == wallInfo.SectionIndex);
					// isPress is true only for sections whose EnumBuzai is 雑壁.
					var isPress = section.EnumBuzai == EnumBuzai.雑壁;

					// 構造情報
					var stbWall = new StbModelClass.StbMembersClass.StbWall
					{
						id = nextMemberId,
						guid = guid,
						id_section = section.Serial,
						name = wallInfo.Name,
						kind_structure = StringTable.ReadTextAt1778Length4(),
						kind_layout = StringTable.ReadTextAt12458Length18(),
						thickness_ex_left = 0,
						thickness_ex_right = 0,
						slit_upper = 0,
						slit_bottom = 0,
						slit_left = 0,
						slit_right = 0,
						isPress = isPress,
						sb_kind_bui = 0,
						StbNodeid_List = [],
						StbWallOffset_List = [],
						StbOpens = [],
					};
					// Walls and openings share nextMemberId: with it at 100, a wall with two
					// openings takes 100, its openings 101 and 102, and the next wall 103.
					nextMemberId++;

					// Outline points win whenever there are any; axis points are only the
					// fallback.
					var setPoints = points.Any() ? points : axisPoints;

					// 属性として保持している座標リストをSTB部材の節点情報にセットする
					for (var topChildIndex = 0; topChildIndex < setPoints.Count; topChildIndex++)
					{
						// ノード
						var nodeId = wallInfo.Indices[topChildIndex];
						// Node ids are taken by position, so Indices needs an entry for every
						// point index used in this loop.
						stbWall.StbNodeid_List.Add(new StbNodeid
						{
							id = nodeId,
						});

						// オフセット座標取得
						var diffXYZ = (setPoints.Count == axisPoints.Count ?
							axisPoints[topChildIndex] :
							setPoints[topChildIndex]) - setPoints[topChildIndex];

						// The offset is axis point minus set point only when both lists have the
						// same count; otherwise the set point minus itself, which is zero. With
						// axis (0,0,3) and outline (0,0,0) the offset is (0,0,3); when outline is
						// empty, setPoints is axisPoints and every offset is zero.
						var stbWallOffsetList = new StbModelClass.StbMembersClass.StbWall.StbWallOffset
						{
							offset_x = diffXYZ.X,
							offset_y = diffXYZ.Y,
							offset_z = diffXYZ.Z,
						};
						// Offsets are added in the same order as node ids, one per node.
						stbWall.StbWallOffset_List.Add(stbWallOffsetList);
					}

					// Each entry is the corner list of one opening; the loop uses only entries
					// with exactly two corners.
					var floorOpenings = (List<DiffCommon.Vector3D[]>)wallInfo.Parameters.Find(p => p.OriginalName == StringTable.OpeningCoordinatesKey())!.Values[0];

					// The Revit outline supplies the reference start point and direction; it needs
					// at least two points for the indexing below.
					var refPlanePoints = RevitModelHelper.GetWallOutline((Wall)wallInfo.Element, false);
					// Unit vector along the first outline edge, used as the plane normal in refD.
					var refDirection = (refPlanePoints[1] - refPlanePoints[0]).Normalize();
					// refD puts the plane with normal refDirection through the wall's first outline
					// point, so n·p + d = 0 there. |n·p + d| is then the distance along the wall
					// from its start. For example, with start (0,0,0), direction (1,0,0) and
					// corner x = 2.5, the result is 2.5.
					var refD = -(refDirection.X * refPlanePoints[0].X + refDirection.Y * refPlanePoints[0].Y + refDirection.Z * refPlanePoints[0].Z);

					foreach (var openingPoints in floorOpenings)
					{
						// Entries with any other corner count are skipped with no log entry.
						if (openingPoints.Count() != 2)
						{
							continue;
						}

						// Corners are converted the same way as the axis points so they share one
						// coordinate frame with the outline.
						var firstOpenPoint = openingPoints[0].St_XZYtoS_XYZ();
						var secondOpenPoint = openingPoints[1].St_XZYtoS_XYZ();

						// Both corners are dropped to the height of the outline start, so the
						// choice below compares plan distance only.
						var firstOpenRefPoint = new XYZ(firstOpenPoint.X, firstOpenPoint.Y, refPlanePoints[0].Z);
						var secondOpenRefPoint = new XYZ(secondOpenPoint.X, secondOpenPoint.Y, refPlanePoints[0].Z);

						// The corner nearer the outline start in plan is used, so position_X is
						// measured to the opening edge closest to the wall start; on a tie the
						// second corner is taken.
						var posX = refPlanePoints[0].DistanceTo(firstOpenRefPoint) < refPlanePoints[0].DistanceTo(secondOpenRefPoint) ? firstOpenRefPoint : secondOpenRefPoint;
						// The second corner is moved to the first corner's height so length_X is
						// horizontal only: first (1,0,0.5) and second (3,0,2.5) give (3,0,0.5) and
						// a length of 2.
						var secondOpenRefPoint2 = new XYZ(secondOpenPoint.X, secondOpenPoint.Y, firstOpenPoint.Z);

						// Math.Abs keeps the position non-negative whichever side of the reference
						// plane the corner lies on.
						var openPosXThickness = Math.Abs((refDirection.X * posX.X + refDirection.Y * posX.Y + refDirection.Z * posX.Z + refD));

						// position_Y is the lower corner's height above the outline start: corner
						// heights 1.0 and 3.0 with a start height of 0.5 give 0.5. length_Y uses
						// the y components of the unconverted vectors.
						var stbOpen = new StbModelClass.StbMembersClass.StbWall.StbOpen()
						{
							id = nextMemberId,
							position_X = openPosXThickness,
							position_Y = Math.Min(firstOpenPoint.Z, secondOpenPoint.Z) - refPlanePoints[0].Z,
							length_X = firstOpenPoint.DistanceTo(secondOpenRefPoint2),
							length_Y = Math.Abs(openingPoints[1].y - openingPoints[0].y),
							name = "",
							rotate = 0,
							id_section = openRcSection.id,
						};
						// Advanced per opening so the next opening or wall gets a new id.
						nextMemberId++;

						stbWall.StbOpens.Add(stbOpen);
					}

					// 作成した壁を登録する
					StbData.StbModel.StbMembers.StbWalls.Add(stbWall);
				}
			}
			catch (Exception ex)
			{
				// Reports failure to the caller; walls added before the exception remain in the
				// model.
				flag = false;
				// The log entry combines the wall progress text with the exception details.
				LogBuilder.AddEntry(EnumLogType.エラー, FormatError(progressText, ex), "", "");
			}

			return flag;
		}

		/// <summary>
		/// STB出力実行（床）
		/// </summary>
		/// <param name="progress"></param>
		/// <returns></returns>
		private bool ConvertSlabs(FrmProgressBar progress)
		{
			// 戻り値
			var ret = true;
			// Used both for progress labels and for the error log entry.
			var progressText = StringTable.ReadTextAt12224Length10();
			
			// Only sections whose EnumBuzai is 床 are converted here; all others are ignored.
			var outputSections = AllSections.Where(p => p.EnumBuzai == EnumBuzai.床).ToList();
			// Only the IsAzs path drives the progress bar and catches exceptions.
			if (AppState.IsAzs)
			{
				// The list is replaced only when there is at least one floor section; otherwise
				// its current content is left as is.
				if(outputSections.Any())
				{
					StbData.StbModel.StbSections.StbSecSlabs_RC = [];
				}

				// プログレスバー
				var sectionCount = outputSections.Count;
				// Maximum equals the number of floor sections, matching the 1-based steps below.
				progress.progressBar.Maximum = sectionCount; // プログレスバー上限
				// An exception stops the remaining sections and makes the result false.
				try
				{
					foreach (var (section, index) in outputSections.Select((value, index) => (value, index)))
					{
						// プログレスバー
						progress.AdvanceProgress(index + 1, FoundationBuilder.FormatCountText(progressText, index + 1, sectionCount), "", "");

						// Every section receives the same azsType string, so the figure choice in
						// AddSlabSection depends only on that string and each section's own
						// parameters.
						this.AddSlabSection(section, StringTable.ReadTextAt312Length2());
					}
				}
				catch (Exception ex)
				{
					// エラーログメッセージ
					ret = false;
					// 断面情報で例外が発生
					LogBuilder.AddEntry(EnumLogType.エラー, FormatError(progressText, ex), "", "");
				}
			}
			else
			{
				// This path shows no progress and has no catch, so exceptions reach the caller and
				// ret stays true.
				foreach (var section in outputSections)
				{
					this.AddSlabSection(section, StringTable.ReadTextAt312Length2());
				}
			}

			// False only when the IsAzs path caught an exception.
			return ret;
		}

		/// <summary>
		/// 床スラブ出力用処理（RC）
		/// </summary>
		/// <param name="value"></param>
		/// <param name="azsType"></param>
		private void AddSlabSection(SectionInfo value, string azsType)
		{
			// parameters and value.SecParamList are the same list; the lines below read through
			// both names.
			var parameters = value.SecParamList;
			// Each numeric parameter is read with 0 passed as the default.
			var thickness = GetDoubleParam(value.SecParamList, StringTable.ReadSlabThicknessKey(), 0);
			var concreteClass = GetStringParam(value.SecParamList, StringTable.ReadTextAt17132Length18(), StringTable.ReadDefaultConcreteClass());
			var haunchLength = GetDoubleParam(parameters, StringTable.ReadTextAt4034Length12(), 0);
			var toppingThickness = GetDoubleParam(parameters, StringTable.ReadTextAt3946Length16(), 0);
			// Because deckThickness is the absolute haunch, haunchLength != deckThickness holds
			// only for a negative haunch: -50 gives 50 and they differ, while 50 gives 50 and they
			// match.
			var deckThickness = Math.Abs(haunchLength);

			// 配筋情報を取得
			var layout = new ReinforcementLayout(value.SecParamList);

			#region 断面情報の記入

			// isEarthen tests one of the two strings that also set isFoundation, so isEarthen
			// being true implies isFoundation is true.
			var stbSecSlab = new StbModelClass.StbSectionsClass.StbSecSlab_RC
			{
				id = value.Serial,
				name = value.Key.PrimaryKey,
				isCanti = azsType == StringTable.ReadTextAt1852Length2() || azsType == StringTable.ReadTextAt2880Length2(),
				isFoundation = azsType == StringTable.ReadTextAt1862Length2() || azsType == StringTable.ReadTextAt1866Length2(),
				isEarthen = azsType == StringTable.ReadTextAt1862Length2(),
				StbSecFigure = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecFigureClass(),
				StbSecBar_Arrangement = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass(),
			};

			// The first section element must be a FloorType, or the cast throws; its parameter
			// receives the section's PrimaryKey.
			RevitModelHelper.SetParameterValue(((FloorType)value.SecElements[0]).LookupParameter(StringTable.ReadTextAt5386Length18()), value.Key.PrimaryKey, true, false, false);

			// Order 1 selects the straight figure; the branches below may raise it to 2 or 3.
			var order = 1;
			// The first matching string wins; this branch only logs a warning and keeps the
			// straight figure.
			if (azsType == StringTable.ReadTextAt585Length2())
			{
				LogBuilder.AddEntry(EnumLogType.警告, StringTable.ReadTextAt12108Length58() + value.Key.PrimaryKey + StringTable.ReadTextAt23246Length4(), "", "");
			}
			else if (azsType == StringTable.ReadTextAt1854Length2())
			{
				// Warns and then applies the same haunch rule as the next branch.
				LogBuilder.AddEntry(EnumLogType.警告, StringTable.ReadTextAt11748Length72() + value.Key.PrimaryKey + StringTable.ReadTextAt23246Length4(), "", "");
				// Order 3 needs nonzero topping, nonzero haunch and a negative haunch: topping 20
				// with haunch -50 gives 3, while haunch 50 gives 1.
				order = (toppingThickness != 0 && haunchLength != 0 && haunchLength != deckThickness) ? 3 : 1;
			}
			else if (azsType == StringTable.ReadTextAt312Length2())
			{
				order = (toppingThickness != 0 && haunchLength != 0 && haunchLength != deckThickness) ? 3 : 1;
			}
			else if (azsType == StringTable.ReadTextAt1852Length2())
			{
				// Thickness 200 with haunch 150 gives order 2, a taper from 150 to 200; haunch 200
				// or 0 keeps the straight figure.
				order = (haunchLength != 0 && thickness != deckThickness) ? 2 : 1;
			}
			else if (azsType == StringTable.ReadTextAt1862Length2())
			{
				// Here the haunch condition only produces a warning, and the figure stays
				// straight.
				if (toppingThickness != 0 && haunchLength != 0 && haunchLength != deckThickness)
				{
					LogBuilder.AddEntry(EnumLogType.警告, StringTable.ReadTextAt11398Length50() + value.Key.PrimaryKey + StringTable.ReadTextAt23246Length4(), "", "");
				}
			}
			else if (azsType == StringTable.ReadTextAt1866Length2())
			{
				order = (toppingThickness != 0 && haunchLength != 0 && haunchLength != deckThickness) ? 3 : 1;
			}

			// Only one of the three figure members is assigned; the other two are left unset.
			switch (order)
			{
				case 1:
					// A straight slab carries only the parameter thickness.
					stbSecSlab.StbSecFigure.StbSecStraight = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecFigureClass.StbSecStraightClass
					{
						depth = thickness,
					};
					break;
				case 2:
					// The taper runs from the absolute haunch at its base to the thickness at its
					// tip.
					stbSecSlab.StbSecFigure.StbSecTaper = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecFigureClass.StbSecTaperClass
					{
						depth_base = deckThickness,
						depth_tip = thickness,
					};
					break;
				case 3:
					// length_haunch is filled from the topping thickness parameter.
					stbSecSlab.StbSecFigure.StbSecHaunch = new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecFigureClass.StbSecHaunchClass
					{
						depth_base = deckThickness,
						depth_center = thickness,
						length_haunch = toppingThickness,
					};
					break;
			}

			#endregion

			// AllMatch decides the layout: true gives four one-way entries, false gives twelve
			// standard entries.
			var is1Way = layout.AllMatch();
			if (is1Way == true)
			{
				// The four one-way entries read Group5, Group6, GroupA and GroupB, in that order.
				stbSecSlab.StbSecBar_Arrangement.StbSec1Way_Slab_1 = new[]
				{
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSec1Way_Slab_1_Class
					{
						// In each entry, D takes the group Key, pitch takes Size and strength
						// takes GetLabel.
						pos = StringTable.ReadTextAt10964Length16(),
						D = layout.Group5.Key,
						pitch = layout.Group5.Size,
						strength = layout.Group5.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSec1Way_Slab_1_Class
					{
						pos = StringTable.ReadTextAt10888Length22(),
						D = layout.Group6.Key,
						pitch = layout.Group6.Size,
						strength = layout.Group6.GetLabel(),        
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSec1Way_Slab_1_Class
					{
						pos = StringTable.ReadTextAt10634Length26(),
						D = layout.GroupA.Key,
						pitch = layout.GroupA.Size,
						strength = layout.GroupA.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSec1Way_Slab_1_Class
					{
						pos = StringTable.ReadTextAt10510Length32(),
						D = layout.GroupB.Key,
						pitch = layout.GroupB.Size,
						strength = layout.GroupB.GetLabel(),
					},
				};
			}
			else
			{
				// The twelve standard entries use every group once, in the order 5, 3, 1, 6, 4, 2,
				// A, 9, 7, B, 10, 8.
				stbSecSlab.StbSecBar_Arrangement.StbSecStandard_Slab = new[]
				{
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt10334Length32(),
						D = layout.Group5.Key,
						pitch = layout.Group5.Size,
						strength = layout.Group5.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt10162Length40(),
						D = layout.Group3.Key,
						pitch = layout.Group3.Size,
						strength = layout.Group3.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt12924Length34(),
						D = layout.Group1.Key,
						pitch = layout.Group1.Size,
						strength = layout.Group1.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt9616Length38(),
						D = layout.Group6.Key,
						pitch = layout.Group6.Size,
						strength = layout.Group6.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt9402Length46(),
						D = layout.Group4.Key,
						pitch = layout.Group4.Size,
						strength = layout.Group4.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt9024Length40(),
						D = layout.Group2.Key,
						pitch = layout.Group2.Size,
						strength = layout.Group2.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt8800Length30(),
						D = layout.GroupA.Key,
						pitch = layout.GroupA.Size,
						strength = layout.GroupA.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt8568Length38(),
						D = layout.Group9.Key,
						pitch = layout.Group9.Size,
						strength = layout.Group9.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt8328Length32(),
						D = layout.Group7.Key,
						pitch = layout.Group7.Size,
						strength = layout.Group7.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt8094Length36(),
						D = layout.GroupB.Key,
						pitch = layout.GroupB.Size,
						strength = layout.GroupB.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt7944Length44(),
						D = layout.Group10.Key,
						pitch = layout.Group10.Size,
						strength = layout.Group10.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_RC.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt7738Length38(),
						D = layout.Group8.Key,
						pitch = layout.Group8.Size,
						strength = layout.Group8.GetLabel(),
					}
				};
			}

			// コンクリート区分の出力
			if (concreteClass == StringTable.ReadTextAt104Length2())
			{
				// An informational entry whose middle text depends on is1Way; concrete classes
				// matching neither string produce no log.
				LogBuilder.AddEntry(EnumLogType.情報, $"{StringTable.ReadTextAt7544Length28()}{(is1Way ? StringTable.ReadTextAt7334Length6() : StringTable.ReadTextAt282Length4())}{StringTable.ReadTextAt10980Length30()}{value.Key.PrimaryKey}{StringTable.ReadTextAt23246Length4()}", "", "");
			}
			else if (concreteClass == StringTable.ReadTextAt100Length2())
			{
				// This concrete class produces a warning that names the section key.
				LogBuilder.AddEntry(EnumLogType.警告, StringTable.ReadTextAt7152Length42() + value.Key.PrimaryKey + StringTable.ReadTextAt23246Length4(), "", "");
			}

			// 床スラブ要素を追加
			StbData.StbModel.StbSections.StbSecSlabs_RC.Add(stbSecSlab);
		}

		/// <summary>
		/// 床スラブ出力用処理（合成・鉄骨）
		/// </summary>
		/// <param name="value"></param>
		/// <param name="azsType"></param>
		private void AddDeckSection(SectionInfo value, string azsType)
		{
			var parameters = value.SecParamList;
			var thickness = GetDoubleParam(value.SecParamList, StringTable.ReadSlabThicknessKey(), 0);
			var concreteClass = GetStringParam(value.SecParamList, StringTable.ReadTextAt17132Length18(), StringTable.ReadDefaultConcreteClass());
			var haunchLength = GetDoubleParam(parameters, StringTable.ReadTextAt4034Length12(), 0);
			var toppingThickness = GetDoubleParam(parameters, StringTable.ReadTextAt3946Length16(), 0);
			// deckThickness is derived as in AddSlabSection, but here it is used only in the
			// warning test below.
			var deckThickness = Math.Abs(haunchLength);

			// 配筋情報を取得
			var layout = new ReinforcementLayout(value.SecParamList);

			// The warning fires when topping and haunch are nonzero and thickness differs from the
			// absolute haunch; no taper or haunch figure is built, and depth_concrete is always
			// the thickness.
			if (toppingThickness != 0 && haunchLength != 0 && thickness != deckThickness)
			{
				LogBuilder.AddEntry(EnumLogType.警告, StringTable.ReadTextAt6850Length74() + value.Key.PrimaryKey + StringTable.ReadTextAt23246Length4(), "", "");
			}

			// デッキスラブ要素を作成
			var stbSecSlab = new StbModelClass.StbSectionsClass.StbSecSlab_Deck
			{
				id = value.Serial,
				name = value.Key.PrimaryKey,
				StbSecBar_Arrangement = new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass(),
				depth_concrete = thickness,
			};

			// As in AddSlabSection, the first section element must be a FloorType, and its
			// parameter receives the PrimaryKey.
			RevitModelHelper.SetParameterValue(((FloorType)value.SecElements[0]).LookupParameter(StringTable.ReadTextAt5386Length18()), value.Key.PrimaryKey, true, false, false);

			// Same layout rule as AddSlabSection, but the one-way entries go into StbSec1Way_Slab.
			var is1Way = layout.AllMatch();
			if (is1Way == true)
			{
				stbSecSlab.StbSecBar_Arrangement.StbSec1Way_Slab = new[]
				{
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSec1Way_Slab_Class
					{
						pos = StringTable.ReadTextAt10964Length16(),
						D = layout.Group5.Key,
						pitch = layout.Group5.Size,
						strength = layout.Group5.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSec1Way_Slab_Class
					{
						pos = StringTable.ReadTextAt10888Length22(),
						D = layout.Group6.Key,
						pitch = layout.Group6.Size,
						strength = layout.Group6.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSec1Way_Slab_Class
					{
						pos = StringTable.ReadTextAt10634Length26(),
						D = layout.GroupA.Key,
						pitch = layout.GroupA.Size,
						strength = layout.GroupA.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSec1Way_Slab_Class
					{
						pos = StringTable.ReadTextAt10510Length32(),
						D = layout.GroupB.Key,
						pitch = layout.GroupB.Size,
						strength = layout.GroupB.GetLabel(),
					},
				};
			}
			else
			{
				// Same twelve groups in the same order as the RC standard arrangement.
				stbSecSlab.StbSecBar_Arrangement.StbSecStandard_Slab = new[]
				{
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt10334Length32(),
						D = layout.Group5.Key,
						pitch = layout.Group5.Size,
						strength = layout.Group5.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt10162Length40(),
						D = layout.Group3.Key,
						pitch = layout.Group3.Size,
						strength = layout.Group3.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt12924Length34(),
						D = layout.Group1.Key,
						pitch = layout.Group1.Size,
						strength = layout.Group1.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt9616Length38(),
						D = layout.Group6.Key,
						pitch = layout.Group6.Size,
						strength = layout.Group6.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt9402Length46(),
						D = layout.Group4.Key,
						pitch = layout.Group4.Size,
						strength = layout.Group4.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt9024Length40(),
						D = layout.Group2.Key,
						pitch = layout.Group2.Size,
						strength = layout.Group2.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt8800Length30(),
						D = layout.GroupA.Key,
						pitch = layout.GroupA.Size,
						strength = layout.GroupA.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt8568Length38(),
						D = layout.Group9.Key,
						pitch = layout.Group9.Size,
						strength = layout.Group9.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt8328Length32(),
						D = layout.Group7.Key,
						pitch = layout.Group7.Size,
						strength = layout.Group7.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt8094Length36(),
						D = layout.GroupB.Key,
						pitch = layout.GroupB.Size,
						strength = layout.GroupB.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt7944Length44(),
						D = layout.Group10.Key,
						pitch = layout.Group10.Size,
						strength = layout.Group10.GetLabel(),
					},
					new StbModelClass.StbSectionsClass.StbSecSlab_Deck.StbSecBar_ArrangementClass.StbSecStandard_Slab_Class
					{
						pos = StringTable.ReadTextAt7738Length38(),
						D = layout.Group8.Key,
						pitch = layout.Group8.Size,
						strength = layout.Group8.GetLabel(),

					}
				};
			}

			// コンクリート区分の出力
			if (concreteClass == StringTable.ReadTextAt104Length2())
			{
				// Same concrete-class logging as AddSlabSection.
				LogBuilder.AddEntry(EnumLogType.情報, $"{StringTable.ReadTextAt7544Length28()}{(is1Way ? StringTable.ReadTextAt7334Length6() : StringTable.ReadTextAt282Length4())}{StringTable.ReadTextAt10980Length30()}{value.Key.PrimaryKey}{StringTable.ReadTextAt23246Length4()}", "", "");
			}
			else if (concreteClass == StringTable.ReadTextAt100Length2())
			{
				// Warning for the other concrete class value, naming the section key.
				LogBuilder.AddEntry(EnumLogType.警告, StringTable.ReadTextAt7152Length42() + value.Key.PrimaryKey + StringTable.ReadTextAt23246Length4(), "", "");
			}

			// StbSecSlabs_Deck is never assigned in these methods, so it must already hold a list
			// when this runs.
			StbData.StbModel.StbSections.StbSecSlabs_Deck.Add(stbSecSlab);
		}
	}
}
