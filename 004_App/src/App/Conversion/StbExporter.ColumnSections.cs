/*
 * Builds the in-memory structural model held in StbData (an STBclass14) for export, one part at a
 * time. InitializeDocument replaces StbData with a new root that carries header data and a fixed
 * reinforcement strength table, so it has to run before the other methods; anything they wrote
 * earlier would be dropped. ExportNodes, ExportAxes, ExportStories and ExportSections each fill
 * one part of StbData.StbModel from ModelSync, RevitModelHelper, RebarCollector and AllSections.
 * Each method catches any exception raised inside its try block, logs it through FormatError and
 * returns false, so a failure ends only that method's remaining work. ExportSections sorts column
 * sections into RC, steel and SRC branches and turns Revit type parameters into section dimensions
 * and shape names.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB;
using DalraVik;

namespace App.Conversion
{
    internal partial class StbExporter
    {
        /// <summary>
        /// INIT DOCUMENT
        /// </summary>
        /// <returns></returns>
        private bool InitializeDocument()
        {
            // ret stays true unless the catch below runs, so the caller gets false only when
            // building the root object or its strength list threw.
            var ret = true;
            try
            {
                // Assigning a new root discards every node, axis, story and section that an
                // earlier export wrote into the old StbData.
                StbData = new STBclass14()
                {
                    version = DefaultPrefix,
                    StbCommon = new STBclass14.StbCommonClass()
                    {
                        globalID = StringTable.ReadTextAt585Length2(),
                        app_name = ClsMain.SystemName + StringTable.ReadTextAt14386Length14()
                    }
                };

                // Twelve strength entries follow. Each has its own D text, and all of them share
                // the same SD text.
                StbData.StbCommon.steel_standard_code = "";
                StbData.StbCommon.StbReinforcement_Strength_List = new List<STBclass14.StbCommonClass.StbReinforcement_Strength>
                {
                    new STBclass14.StbCommonClass.StbReinforcement_Strength(){ D = StringTable.ReadTextAt14318Length6(), SD = StringTable.ReadTextAt7794Length10() },
                    new STBclass14.StbCommonClass.StbReinforcement_Strength(){ D = StringTable.ReadTextAt14242Length6(), SD = StringTable.ReadTextAt7794Length10() },
                    new STBclass14.StbCommonClass.StbReinforcement_Strength(){ D = StringTable.ReadTextAt14202Length6(), SD = StringTable.ReadTextAt7794Length10() },
                    new STBclass14.StbCommonClass.StbReinforcement_Strength(){ D = StringTable.ReadTextAt14196Length6(), SD = StringTable.ReadTextAt7794Length10() },
                    new STBclass14.StbCommonClass.StbReinforcement_Strength(){ D = StringTable.ReadTextAt14190Length6(), SD = StringTable.ReadTextAt7794Length10() },
                    new STBclass14.StbCommonClass.StbReinforcement_Strength(){ D = StringTable.ReadTextAt14126Length6(), SD = StringTable.ReadTextAt7794Length10() },
                    new STBclass14.StbCommonClass.StbReinforcement_Strength(){ D = StringTable.ReadTextAt7796Length6(), SD = StringTable.ReadTextAt7794Length10() },
                    new STBclass14.StbCommonClass.StbReinforcement_Strength(){ D = StringTable.ReadTextAt14062Length6(), SD = StringTable.ReadTextAt7794Length10() },
                    new STBclass14.StbCommonClass.StbReinforcement_Strength(){ D = StringTable.ReadTextAt14056Length6(), SD = StringTable.ReadTextAt7794Length10() },
                    new STBclass14.StbCommonClass.StbReinforcement_Strength(){ D = StringTable.ReadTextAt14034Length6(), SD = StringTable.ReadTextAt7794Length10() },
                    new STBclass14.StbCommonClass.StbReinforcement_Strength(){ D = StringTable.ReadTextAt13970Length6(), SD = StringTable.ReadTextAt7794Length10() },
                    new STBclass14.StbCommonClass.StbReinforcement_Strength(){ D = StringTable.ReadTextAt13936Length6(), SD = StringTable.ReadTextAt7794Length10() }
                };
            }
            catch (Exception ex)
            {
                // An exception here leaves StbData in whatever state it reached before the throw,
                // so the caller needs the false result to stop depending on it.
                ret = false;
                // The message combines a prefix text with the exception message through
                // FormatError, so every method in this class logs errors in the same form.
                LogBuilder.AddEntry(EnumLogType.エラー, FormatError(StringTable.ReadTextAt13908Length8(), ex), "", "");
            }

            return ret;
        }



        /// <summary>
        /// Export Node
        /// </summary>
        /// <param name="progress"></param>
        /// <returns></returns>
        private static bool ExportNodes(FrmProgressBar progress)
        {
            // Copies every frame point in ModelSync.Frames into StbNodes in collection order and
            // advances the progress bar once per frame.
            var ret = true;
            var progressText = StringTable.ReadTextAt13838Length4();
            try
            {
                // The frame count becomes the bar maximum, which matches the 1-based progress
                // values passed below.
                var numrec = ModelSync.Frames.Count;
                progress.progressBar.Maximum = numrec;

                // A fresh list replaces any earlier one, so running the export again rebuilds the
                // nodes instead of adding duplicates.
                StbData.StbModel.StbNodes = new List<STBclass14.StbModelClass.StbNode>();

                //節点データをトランスファー
                foreach (var (node, index) in ModelSync.Frames.Select((point, i) => (point, i)))
                {
                    // Progress counts from one. For example, the third of 10 frames shows 3 of 10
                    // and sets the bar to 3, so the last frame fills it exactly.
                    var prgstr = FoundationBuilder.FormatCountText(progressText, index + 1, numrec);
                    progress.AdvanceProgress(index + 1, prgstr, "", "");
                    // The node id comes from node.Index, not from the loop position, so ids stay
                    // whatever ModelSync gave the frames, gaps included.
                    var sn = new STBclass14.StbModelClass.StbNode
                    {
                        id = node.Index,
                        x = node.Point.X,
                        y = node.Point.Y,
                        z = node.Point.Z,
                    };
                    StbData.StbModel.StbNodes.Add(sn);
                }
            }
            catch (Exception ex)
            {
                ret = false;
                LogBuilder.AddEntry(EnumLogType.エラー, FormatError(progressText, ex), "", "");
            }
            return ret;
        }

        /// <summary>
        /// AXIS
        /// </summary>
        /// <param name="progress"></param>
        /// <returns></returns>
        private bool ExportAxes(FrmProgressBar progress, AxisLine[] xAxes, AxisLine[] yAxes)
        {
            // Writes the X and Y axis lists from the two AxisLine arrays. Along the way it gives a
            // generated label to every axis whose IsDouble is false.
            var ret = true;
            try
            {
                RevitModelHelper.GetSortedGrids(out List<Grid> verticalGrids, out List<Grid> horizontalGrids);

                // A single counter serves both loops, so generated labels never repeat between
                // directions. For example, two such X axes become suffix 1 and 2, and the first
                // such Y axis gets 3.
                int cnt = 1;

                StbData.StbModel.StbAxes.StbX_Axis = new List<STBclass14.StbModelClass.StbAxesClass.Stb_Axis>();

                // Counting starts at index 1, so element 0 of xAxes is never written. An array
                // with one element gives an empty X list.
                for (int i = 1; i < xAxes.Length; i++)
                {
                    //ダミー通りの場合、名前をつける
                    if (xAxes[i].IsDouble == false)
                    {
                        // The label is written back into the caller's array, so code that reads
                        // xAxes after this call sees the generated name.
                        xAxes[i].Label = $"{StringTable.ReadTextAt13818Length10()}{cnt}";
                        cnt++;
                    }
                    // isdummy is true whenever IsDouble is not true. Distinct drops repeated node
                    // ids from Sequence and keeps the first one of each, so each node appears once
                    // per axis.
                    var sa = new STBclass14.StbModelClass.StbAxesClass.Stb_Axis
                    {
                        id = xAxes[i].Index,
                        name = xAxes[i].Label,
                        distance = xAxes[i].Span,
                        isdummy = xAxes[i].IsDouble == true ? false : true,
                        StbNodeid_List = xAxes[i].Sequence.Distinct().Select(p => new STBclass14.StbNodeid { id = p }).ToList(),
                    };
                    StbData.StbModel.StbAxes.StbX_Axis.Add(sa);
                }

                // The Y list is rebuilt the same way as the X list, skipping element 0 of yAxes as
                // well.
                StbData.StbModel.StbAxes.StbY_Axis = new List<STBclass14.StbModelClass.StbAxesClass.Stb_Axis>();

                for (int i = 1; i < yAxes.Length; i++)
                {
                    //ダミー通りの場合、名前をつける
                    if (yAxes[i].IsDouble == false)
                    {
                        // The counter keeps going from where the X loop left it.
                        yAxes[i].Label = $"{StringTable.ReadTextAt13818Length10()}{cnt}";
                        cnt++;
                    }
                    var sa = new STBclass14.StbModelClass.StbAxesClass.Stb_Axis
                    {
                        id = yAxes[i].Index,
                        name = yAxes[i].Label,
                        distance = yAxes[i].Span,
                        isdummy = yAxes[i].IsDouble == true ? false : true,
                        StbNodeid_List = yAxes[i].Sequence.Distinct().Select(p => new STBclass14.StbNodeid { id = p }).ToList(),
                    };
                    StbData.StbModel.StbAxes.StbY_Axis.Add(sa);
                }
            }
            catch (Exception ex)
            {
                ret = false;
                LogBuilder.AddEntry(EnumLogType.エラー, FormatError(StringTable.ReadTextAt1008Length2(), ex), "", "");
            }
            return ret;
        }


        /// <summary>
        /// FLR
        /// </summary>
        /// <returns></returns>
        private bool ExportStories()
        {
            // Writes one story per Revit level in ascending elevation, then one concrete strength
            // record per story.
            var ret = true;
            try
            {
                // Both lists start empty on every call, so earlier stories and strength records
                // are replaced.
                StbData.StbModel.StbStories = new STBclass14.StbModelClass.StbStoriesClass()
                {
                    StbStory = new List<STBclass14.StbModelClass.StbStoriesClass.StbStoryClass>(),
                    StbConcrete_strength = new List<STBclass14.StbModelClass.StbStoriesClass.StbConcrete_strength_Class>()
                };

                //出力対象のレベルを取得
                List<Level> levels = RevitModelHelper.Levels.OrderBy(p => p.Elevation).ToList();
                // Story ids are 1-based and follow the sorted elevation order, so the lowest level
                // gets id 1.
                int cnt = 1;
                foreach (var n in levels)
                {
                    // The level elevation passes through Ext.Tomm before it is stored as height.
                    // kind is the same string table text for every story.
                    var s = new STBclass14.StbModelClass.StbStoriesClass.StbStoryClass
                    {
                        id = cnt,
                        height = Ext.Tomm(n.Elevation),
                        name = n.Name,
                        kind = StringTable.ReadTextAt13648Length14()
                    };
                    // Each story's node list holds a single entry with id 1, whatever nodes lie on
                    // that level.
                    cnt++;

                    //管理対象に節点情報を加える
                    s.StbNodeid_List = new List<STBclass14.StbNodeid>
                    {
                        new STBclass14.StbNodeid() { id = 1 }
                    };

                    StbData.StbModel.StbStories.StbStory.Add(s);
                }

                //コンクリート設定
                string concreteStrength = StringTable.ReadTextAt13592Length8();
                // cnt carries on from the story loop, so strength ids follow the story ids without
                // clashing. With three levels, stories get 1 to 3 and strength records get 4 to 6.
                for (int hh = 0; hh < StbData.StbModel.StbStories.StbStory.Count; hh++)
                {
                    // The filter holds the story name, and MatchesFloorLevel picks the floor group
                    // that belongs to that level.
                    var filter = new FloorFilter();
                    int storyId = StbData.StbModel.StbStories.StbStory[hh].id;
                    filter.flName = StbData.StbModel.StbStories.StbStory[hh].name;

                    // If no floor group matches, or the match has a null Dominant, the slab
                    // strength falls back to the default text used for every other member kind.
                    string slabFc = RebarCollector.FloorGroups.Find(filter.MatchesFloorLevel)?.Dominant ?? concreteStrength;

                    // Each record covers exactly one story, because start_id and end_id are the
                    // same. SlabFc is the only field that can differ from the default.
                    var scs = new STBclass14.StbModelClass.StbStoriesClass.StbConcrete_strength_Class
                    {
                        id = cnt,
                        start_id = storyId,
                        end_id = storyId,
                        GirderFc = concreteStrength,
                        ColumnFc = concreteStrength,
                        WallFc = concreteStrength,
                        SlabFc = slabFc,
                        BeamFc = concreteStrength,
                        CantiGirFc = concreteStrength,
                        CantiSlabFc = concreteStrength,
                    };
                    StbData.StbModel.StbStories.StbConcrete_strength.Add(scs);
                    cnt++;
                }

            }
            catch (Exception ex)
            {
                ret = false;
                LogBuilder.AddEntry(EnumLogType.エラー, FormatError(StringTable.ReadTextAt932Length2(), ex), "", "");
            }
            return ret;
        }

        /// <summary>
        /// Builds a log message as the prefix, a fixed separator text, the exception message and a
        /// fixed closing text.
        /// </summary>
        private static string FormatError(string prefix, Exception ex) => prefix + StringTable.ReadTextAt13526Length30() + ex.Message + StringTable.ReadTextAt23246Length4();


        /// <summary>
        /// 柱断面
        /// </summary>
        /// <param name="progress"></param>
        /// <returns></returns>
        private bool ExportSections(FrmProgressBar progress)
        {
            // Writes one column section per column entry in AllSections. The section's family
            // count and kind select an RC, steel or SRC record, and each record gets the section's
            // Serial, primary key and secondary key.
            var ret = true;
            string progressText = StringTable.ReadTextAt13384Length6();
            // The filter runs outside the try block, so an exception thrown here goes to the
            // caller instead of being logged.
            var sections = AllSections.Where(DelegateCache.Instance.IsColumn).ToList();

            try
            {
                // The bar maximum is the number of column sections, and each one advances it once.
                int prgmax = sections.Count;
                progress.progressBar.Maximum = prgmax;

                foreach (var (sectionInfo, index) in sections.Select((p, i) => (p, i)))
                {
                    // SectionEntry wraps the current section so its matching methods can be handed
                    // to Find and Where as predicates.
                    var entry = new SectionEntry();
                    entry.sec = sectionInfo;

                    var prgstr = FoundationBuilder.FormatCountText(progressText, index + 1, prgmax);
                    progress.AdvanceProgress(index + 1, prgstr, "", "");

                    ModelSync.CurrentGroups.ColumnGroups.Where(entry.MatchesFamilySequence).ToList();
                    // group holds the member records whose family sequence matches this section.
                    // If nothing matches, Find returns null and the first group[0] below throws,
                    // so the catch logs the error and the remaining sections are skipped.
                    RevitModelHelper.MemberRecord[] group = ModelSync.CurrentGroups.ColumnGroups.Find(entry.MatchesFamilySequenceB);

                    // One family lets ExtEnum.GetKind decide the kind, two families always mean SRC,
                    // and any other count is Other, which no branch below writes.
                    EnumKind kind = entry.sec.Families.Length == 1
                        ? ExtEnum.GetKind(entry.sec.Families[0])
                        : entry.sec.Families.Length == 2 ? EnumKind.SRC : EnumKind.no;

                    // The RC record takes its figure from the type parameters of the first
                    // member's symbol.
                    if (kind == EnumKind.RC)
                    {
                        // Each kind's list is created only when its first section appears, so a
                        // model without RC columns leaves StbSecColumns_RC null.
                        if (StbData.StbModel.StbSections.StbSecColumns_RC == null)
                        {
                            StbData.StbModel.StbSections.StbSecColumns_RC = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_RC>();
                        }

                        RevitModelHelper.MemberRecord first = group[0];
                        // The cast throws if the element is not a FamilyInstance. The catch then
                        // ends the whole section export.
                        FamilyInstance rvtfam = (FamilyInstance)group[0].Element;
                        // isRect picks between a rectangular figure with DX and DY and a circular
                        // figure with D.
                        var isRect = IsColumnFamily(first.Family);

                        // typeParams is the parameter set that GetDoubleParam reads for the figure
                        // sizes below.
                        var typeParams = FoundationBuilder.GetElementParts(rvtfam.Symbol, EnumMappingBuzai.RC柱, group[0].Family);
                        var buzai = RevitModelHelper.GetBuzaiType(rvtfam.Symbol, EnumBuzaiSB.柱, rvtfam.Symbol.FamilyName);

                        var column = new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_RC();

                        column.id = entry.sec.Serial;
                        column.name = entry.sec.Key.PrimaryKey;
                        column.floor = entry.sec.Key.SecondaryKey;

                        // The four cover depths are read only when GetBuzaiType returns the
                        // default value. Otherwise they keep the values the new record started
                        // with.
                        if (buzai == default)
                        {
                            this.ReadRcSectionSizes(first.Parameters, first.Family, out column.depth_cover_start_X, out column.depth_cover_end_X, out column.depth_cover_start_Y, out column.depth_cover_end_Y);
                        }

                        // Exactly one of StbSecRect and StbSecCircle is created, so the other
                        // stays unset in the output.
                        column.StbSecFigure = new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecFigureClass();

                        if (isRect)
                        {
                            column.StbSecFigure.StbSecRect = new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecFigureClass.StbSecRectClass();

                            column.StbSecFigure.StbSecRect.DX = GetDoubleParam(typeParams, FoundationBuilder.ColumnParamNames.ColumnDX, 0);
                            column.StbSecFigure.StbSecRect.DY = GetDoubleParam(typeParams, FoundationBuilder.ColumnParamNames.ColumnDY, 0);
                        }
                        else
                        {
                            column.StbSecFigure.StbSecCircle = new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_RC.StbSecFigureClass.StbSecCircleClass();
                            // The circle diameter field takes its value from the ColumnR
                            // parameter.
                            column.StbSecFigure.StbSecCircle.D = GetDoubleParam(typeParams, FoundationBuilder.ColumnParamNames.ColumnR, 0);
                        }

                        StbData.StbModel.StbSections.StbSecColumns_RC.Add(column);
                    }
                    else if (kind == default)
                    {
                        // This branch runs when kind equals the EnumKind zero value. It writes a
                        // steel column whose shape name comes from the first family.
                        if (StbData.StbModel.StbSections.StbSecColumns_S == null)
                        {
                            StbData.StbModel.StbSections.StbSecColumns_S = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_S>();
                        }

                        // context is declared without new, so both of its fields are set before it
                        // is passed by ref to ApplyParamFallback.
                        ColumnContext context;
                        FamilyInstance rvtfam = (FamilyInstance)group[0].Element;
                        // secRvtParam is the parameter set every case below reads its sizes from.
                        context.secRvtParam = FoundationBuilder.GetElementParts(rvtfam.Symbol, EnumMappingBuzai.S柱, group[0].Family);
                        RevitModelHelper.GetBuzaiType(rvtfam.Symbol, EnumBuzaiSB.柱, rvtfam.Symbol.FamilyName);

                        var column = new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_S();

                        column.id = entry.sec.Serial;
                        column.name = entry.sec.Key.PrimaryKey;
                        column.floor = entry.sec.Key.SecondaryKey;

                        // The record starts with zeroed dimensions, and each case fills only the
                        // fields its shape uses.
                        context.param = new SectionDims();
                        // A family that no case lists leaves shape empty, yet the column is still
                        // added with that empty shape name.
                        string shape = "";

                        switch (entry.sec.Families[0])
                        {
                            // The Y-direction H families read one set of parameter names, and the
                            // X-direction cases below read another.
                            case EnumFamily.HR型Y_2:
                            case EnumFamily.BH型Y_2:
                                context.param.WidthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8086Length8(), 0);
                                context.param.DepthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8078Length8(), 0);
                                context.param.FlangeValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt7998Length10(), 0);
                                context.param.WebValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt7988Length10(), 0);
                                context.param.LengthValue = GetDoubleParam(context.secRvtParam, FoundationBuilder.ColumnParamNames.ColumnHR_Rot, 0);
                                context.param.SectionCode = "";
                                // ApplyParamFallback runs after the raw reads and before the shape
                                // is chosen, so any value it changes affects both the choice and
                                // the shape name.
                                entry.ApplyParamFallback(ref context);

                                // A zero ColumnHR_Rot value means a built-up H section, and any
                                // other value means a rolled H section. For example, 0 calls
                                // AddBuildHSection.
                                shape = context.param.LengthValue == 0 ? AddBuildHSection(context.param) : AddRollHSection(context.param);
                                break;

                            // Same build-or-roll choice as the Y case, but reading the X-direction
                            // parameter names.
                            case EnumFamily.HR型X_2:
                            case EnumFamily.BH型X_2:
                                context.param.WidthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8374Length8(), 0);
                                context.param.DepthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8298Length8(), 0);
                                context.param.FlangeValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8288Length10(), 0);
                                context.param.WebValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8224Length10(), 0);
                                context.param.LengthValue = GetDoubleParam(context.secRvtParam, FoundationBuilder.ColumnParamNames.ColumnHR_Rot, 0);
                                context.param.SectionCode = "";
                                entry.ApplyParamFallback(ref context);

                                shape = context.param.LengthValue == 0 ? AddBuildHSection(context.param) : AddRollHSection(context.param);
                                break;

                            // The box and CFT box families all become a box section after the
                            // fallback step.
                            case EnumFamily.BR型Y_CFT:
                            case EnumFamily.BR型Y_2:
                            case EnumFamily.B型Y_CFT:
                            case EnumFamily.B型Y_2:
                                context.param.WidthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt9188Length12(), 0);
                                context.param.DepthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt9012Length12(), 0);
                                context.param.FlangeValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8918Length14(), 0);
                                context.param.WebValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8830Length14(), 0);
                                context.param.SectionCode = "";
                                entry.ApplyParamFallback(ref context);

                                shape = AddBoxSection(context.param);
                                break;

                            case EnumFamily.BR型X_CFT:
                            case EnumFamily.BR型X_2:
                            case EnumFamily.B型X_CFT:
                            case EnumFamily.B型X_2:
                                context.param.WidthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt9866Length12(), 0);
                                context.param.DepthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt9778Length12(), 0);
                                context.param.FlangeValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt9748Length14(), 0);
                                context.param.WebValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt9654Length14(), 0);
                                context.param.SectionCode = "";
                                entry.ApplyParamFallback(ref context);

                                shape = AddBoxSection(context.param);
                                break;

                            // The four T families each read their own parameter names and skip
                            // ApplyParamFallback, so they keep the raw values.
                            case EnumFamily.T型YR:
                                context.param.WidthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt12774Length12(), 0);
                                context.param.DepthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt12736Length12(), 0);
                                context.param.FlangeValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt12660Length14(), 0);
                                context.param.WebValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt12586Length14(), 0);
                                context.param.SectionCode = "";

                                shape = AddRollTSection(context.param);
                                break;

                            case EnumFamily.T型YL:
                                context.param.WidthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt12166Length12(), 0);
                                context.param.DepthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt12072Length12(), 0);
                                context.param.FlangeValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt12018Length14(), 0);
                                context.param.WebValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt11946Length14(), 0);
                                context.param.SectionCode = "";

                                shape = AddRollTSection(context.param);
                                break;

                            case EnumFamily.T型XU:
                                context.param.WidthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt11488Length12(), 0);
                                context.param.DepthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt11448Length12(), 0);
                                context.param.FlangeValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt11366Length14(), 0);
                                context.param.WebValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt11260Length14(), 0);
                                context.param.SectionCode = "";

                                shape = AddRollTSection(context.param);
                                break;

                            case EnumFamily.T型XD:
                                context.param.WidthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt10594Length12(), 0);
                                context.param.DepthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt10568Length12(), 0);
                                context.param.FlangeValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt10424Length14(), 0);
                                context.param.WebValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt10370Length14(), 0);
                                context.param.SectionCode = "";

                                shape = AddRollTSection(context.param);
                                break;

                            case EnumFamily.P型_CFT:
                            case EnumFamily.P型_2:
                                // For pipes the record is replaced and only WidthValue and
                                // FlangeValue are set, so depth, web and length keep the values a
                                // new SectionDims starts with.
                                context.param = new SectionDims()
                                {
                                    WidthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8374Length8(), 0),
                                    FlangeValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8288Length10(), 0),
                                    SectionCode = ""
                                };

                                shape = AddPipeSection(context.param);
                                break;

                            // The C family reads the X-direction H names but not ColumnHR_Rot, so
                            // the build-or-roll choice below depends on the LengthValue left after
                            // new SectionDims().
                            case EnumFamily.C型:
                                context.param.WidthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8374Length8(), 0);
                                context.param.DepthValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8298Length8(), 0);
                                context.param.FlangeValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8288Length10(), 0);
                                context.param.WebValue = GetDoubleParam(context.secRvtParam, StringTable.ReadTextAt8224Length10(), 0);
                                context.param.SectionCode = "";

                                shape = context.param.LengthValue == 0 ? AddBuildHSection(context.param) : AddRollHSection(context.param);
                                break;
                        }

                        // Every steel column gets exactly one steel entry, with a fixed position
                        // text and an empty strength.
                        column.StbSecSteelColumn = new[]
                        {
                            new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_S.StbSecSteelColumnClass
                            {
                                pos = StringTable.ReadTextAt13344Length6(),
                                shape = shape,
                                strength_main = ""
                            }
                        };

                        StbData.StbModel.StbSections.StbSecColumns_S.Add(column);
                    }
                    else if (kind == EnumKind.SRC)
                    {
                        // kind is SRC either because a single family is classified as SRC or
                        // because the section has two families.
                        if (StbData.StbModel.StbSections.StbSecColumns_SRC == null)
                        {
                            StbData.StbModel.StbSections.StbSecColumns_SRC = new List<STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_SRC>();
                        }

                        // Both lists start empty and are only refilled in the single-family case.
                        var rcArgs = new List<FoundationBuilder.ParamEntry>();

                        var steelArgs = new List<FoundationBuilder.ParamEntry>();

                        // Only single-family SRC sections are written. Two-family sections, which
                        // the kind rule always marks SRC, add nothing to the list.
                        if (entry.sec.Families.Length == 1)
                        {
                            FamilyInstance rvtf = (FamilyInstance)group[0].Element;

                            // One parameter set covers both materials and is split below, so the
                            // concrete figure and the steel shapes read separate lists.
                            var allParams = FoundationBuilder.GetElementParts(rvtf.Symbol, EnumMappingBuzai.SRC柱, group[0].Family);

                            // The concrete figure sizes come only from the entries that IsRcKind
                            // accepts.
                            rcArgs = allParams.Where(DelegateCache.Instance.IsRcKind).ToList();

                            // The steel dimensions come only from the entries that IsSteelKind
                            // accepts.
                            steelArgs = allParams.Where(DelegateCache.Instance.IsSteelKind).ToList();

                            RevitModelHelper.GetBuzaiType(rvtf.Symbol, entry.sec.BuzaiEnum, rvtf.Symbol.FamilyName);

                            // As in the RC branch, isRect picks a rectangular or a circular
                            // concrete figure.
                            bool isRect = IsColumnFamily(entry.sec.Families[0]);

                            var column = new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_SRC();
                            column.id = entry.sec.Serial;
                            column.name = entry.sec.Key.PrimaryKey;
                            column.floor = entry.sec.Key.SecondaryKey;

                            column.StbSecFigure =
                               new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecFigureClass();

                            if (isRect)
                            {
                                column.StbSecFigure.StbSecRect =
                                    new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecFigureClass.StbSecRectClass();

                                column.StbSecFigure.StbSecRect.DX = GetDoubleParam(rcArgs, FoundationBuilder.ColumnParamNames.ColumnDX, 0);
                                column.StbSecFigure.StbSecRect.DY = GetDoubleParam(rcArgs, FoundationBuilder.ColumnParamNames.ColumnDY, 0);
                            }
                            else
                            {
                                column.StbSecFigure.StbSecCircle =
                                    new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecFigureClass.StbSecCircleClass();

                                column.StbSecFigure.StbSecCircle.D = GetDoubleParam(rcArgs, FoundationBuilder.ColumnParamNames.ColumnR, 0);
                            }

                            // The bar arrangement is always type 1 with an empty same-arrangement
                            // object. No bar sizes are read here.
                            column.StbSecBar_Arrangement =
                                new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBar_ArrangementClass();

                            // Type 1 is paired with StbSecRect_Column_Same, the only arrangement
                            // object this method creates.
                            column.StbSecBar_Arrangement.StbSecBar_ArrangementType = 1;
                            column.StbSecBar_Arrangement.StbSecRect_Column_Same =
                                new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecBar_ArrangementClass.StbSecRect_Column_SameClass();

                            // There is always exactly one steel entry. Its shape object depends on
                            // the family case below.
                            column.StbSecSteelColumn_SRC =
                                new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelColumn_SRC_Class[1];

                            column.StbSecSteelColumn_SRC[0] =
                                new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelColumn_SRC_Class();

                            // The steel entry uses the same position text as the steel column
                            // branch.
                            column.StbSecSteelColumn_SRC[0].pos = StringTable.ReadTextAt13344Length6();

                            switch (entry.sec.Families[0])
                            {
                                // The build-or-roll choice depends on ColumnHR_Rot, as in the
                                // steel column branch.
                                case EnumFamily.SRC角柱H形鋼:
                                case EnumFamily.SRC円柱H形鋼:

                                    var dims = new SectionDims
                                    {
                                        WidthValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8374Length8(), 0),
                                        DepthValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8298Length8(), 0),
                                        FlangeValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8288Length10(), 0),
                                        WebValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8224Length10(), 0),
                                        LengthValue = GetDoubleParam(steelArgs, FoundationBuilder.ColumnParamNames.ColumnHR_Rot, 0),
                                        SectionCode = "",
                                    };

                                    column.StbSecSteelColumn_SRC[0].StbSecColumn_SRC_ShapeH =
                                        new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelColumn_SRC_Class.StbSecColumn_SRC_ShapeH_Class()
                                        {
                                            shape = dims.LengthValue == 0 ? AddBuildHSection(dims) : AddRollHSection(dims)
                                        };
                                    break;

                                // A cross shape pairs two built-up H sections, one from the
                                // X-direction names and one from the Y-direction names. Neither
                                // part reads ColumnHR_Rot.
                                case EnumFamily.SRC角柱H形鋼_クロス:
                                case EnumFamily.SRC円柱H形鋼_クロス:
                                    var crossX = new SectionDims
                                    {
                                        WidthValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8374Length8(), 0),
                                        DepthValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8298Length8(), 0),
                                        FlangeValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8288Length10(), 0),
                                        WebValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8224Length10(), 0),
                                        SectionCode = "",
                                    };

                                    var crossY = new SectionDims
                                    {
                                        WidthValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8086Length8(), 0),
                                        DepthValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8078Length8(), 0),
                                        FlangeValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt7998Length10(), 0),
                                        WebValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt7988Length10(), 0),
                                        SectionCode = "",
                                    };

                                    column.StbSecSteelColumn_SRC[0].StbSecColumn_SRC_ShapeCross =
                                        new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelColumn_SRC_Class.StbSecColumn_SRC_ShapeCross_Class()
                                        {
                                            shape_X = AddBuildHSection(crossX),
                                            shape_Y = AddBuildHSection(crossY)
                                        };
                                    break;

                                // A T shape pairs a built-up H section from the X-direction names
                                // with a rolled T section from the same parameter names that T型XD
                                // uses.
                                case EnumFamily.SRC角柱T型:
                                case EnumFamily.SRC円柱T型:
                                    var hPart = new SectionDims
                                    {
                                        WidthValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8374Length8(), 0),
                                        DepthValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8298Length8(), 0),
                                        FlangeValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8288Length10(), 0),
                                        WebValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt8224Length10(), 0),
                                        SectionCode = "",
                                    };

                                    var tPart = new SectionDims
                                    {
                                        WidthValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt10594Length12(), 0),
                                        DepthValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt10568Length12(), 0),
                                        FlangeValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt10424Length14(), 0),
                                        WebValue = GetDoubleParam(steelArgs, StringTable.ReadTextAt10370Length14(), 0),
                                        SectionCode = "",
                                    };

                                    column.StbSecSteelColumn_SRC[0].StbSecColumn_SRC_ShapeT =
                                        new STBclass14.StbModelClass.StbSectionsClass.StbSecColumn_SRC.StbSecSteelColumn_SRC_Class.StbSecColumn_SRC_ShapeT_Class()
                                        {
                                            shape_H = AddBuildHSection(hPart),
                                            shape_T = AddRollTSection(tPart)
                                        };
                                    break;
                            }

                            // A family that no case lists still adds the column, with a steel
                            // entry that has only its position set.
                            StbData.StbModel.StbSections.StbSecColumns_SRC.Add(column);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // A failure here drops the current section and all later ones. Sections already
                // added stay in their lists.
                ret = false;
                LogBuilder.AddEntry(EnumLogType.エラー, FormatError(progressText, ex), "", "");
            }
            return ret;
        }

    }
}
