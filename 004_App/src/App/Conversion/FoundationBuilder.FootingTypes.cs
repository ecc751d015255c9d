/*
 * Fills in foundation-related Revit types from job data. It builds the parameter list for a floor
 * type, writes single-layer compound structures onto wall and floor types, finds the lowest node
 * level for each wall or slab with a given mark, and imports each footing record as a family type
 * with its dimensions and rebar values. CollectFloorParams reads the width and material of layer
 * 0. SetWallLayer and SetSlabLayer replace the whole structure with one structural layer. The
 * level helpers turn point ids into z indexes through CalcSub.GetPolyNode and
 * JobLoader.GetNodeCoords. ImportFootings walks the footing table in order, reports progress, and
 * stops as soon as IsCellAllowed refuses.
 */
using App.Project;
using Autodesk.Revit.DB;
using DiffCommon;
using GarroLor;
using static GarroLor.FileFormat;
using DalraVik;
using System.Collections.Generic;
using System.Linq;

namespace App.Conversion
{
    internal partial class FoundationBuilder
    {
        /// <summary>
        /// Returns the floor type's parameter entries in a fixed order: mapped groups and single
        /// parameters first, then layer 0's width and material. Each call appends to the list, so
        /// the order of the calls is the order of the entries, and moving a call changes the layout
        /// of the result. The element is cast to FloorType at the layer reads, so any other element
        /// type throws InvalidCastException there.
        /// </summary>
        private static List<ParamEntry> CollectFloorParams(Element element, MappingTable.MappingEntry mapping)
        {
            // Starts with capacity 0; every helper below appends to this one list.
            List<ParamEntry> list = new(0);
            var noType = EnumParamType.no;
            // Only this first group uses EnumParamType.no; every later entry is tagged with a
            // section-dimension or rebar type.
            AddGroupValues(list, mapping, element, StringTable.Ή(), noType, EnumKind.no, false, true);
            var sizeType = EnumParamType.断面寸法;
            AddGroupWithMode(list, mapping, element, StringTable.LookupText183(), sizeType, EnumKind.no, false, true);
            AddGroupWithMode(list, mapping, element, StringTable.ReadTextAt4034Length12(), sizeType, EnumKind.no, false, true);
            AddGroupWithMode(list, mapping, element, StringTable.ReadTextAt3946Length16(), sizeType, EnumKind.no, false, true);
            AddGroupValues(list, mapping, element, StringTable.ReadTextAt17132Length18(), sizeType, EnumKind.no, false, true);
            // Single parameters are looked up individually here with an empty last argument, while
            // the group calls around them pass the flags false and true.
            AddParameterValues(list, mapping, element, sizeType, StringTable.Ρ(), EnumKind.no, "");
            AddParameterValues(list, mapping, element, sizeType, StringTable.Σ(), EnumKind.no, "");

            // From here the calls mostly come in blocks: one AddGroupWithMode followed by two
            // AddParameterValues.
            AddGroupWithMode(list, mapping, element, StringTable.Τ(), sizeType, EnumKind.no, false, true);
            AddParameterValues(list, mapping, element, sizeType, StringTable.ά(), EnumKind.no, "");
            AddParameterValues(list, mapping, element, sizeType, StringTable.έ(), EnumKind.no, "");
            AddGroupWithMode(list, mapping, element, StringTable.ή(), sizeType, EnumKind.no, false, true);
            AddParameterValues(list, mapping, element, sizeType, StringTable.ζ(), EnumKind.no, "");
            AddParameterValues(list, mapping, element, sizeType, StringTable.η(), EnumKind.no, "");

            AddGroupWithMode(list, mapping, element, StringTable.θ(), sizeType, EnumKind.no, false, true);
            AddParameterValues(list, mapping, element, sizeType, StringTable.π(), EnumKind.no, "");
            AddParameterValues(list, mapping, element, sizeType, StringTable.ρ(), EnumKind.no, "");

            AddGroupWithMode(list, mapping, element, StringTable.ς(), sizeType, EnumKind.no, false, true);
            AddParameterValues(list, mapping, element, sizeType, StringTable.ϊ(), EnumKind.no, "");
            AddParameterValues(list, mapping, element, sizeType, StringTable.ϋ(), EnumKind.no, "");
            AddGroupWithMode(list, mapping, element, StringTable.ό(), sizeType, EnumKind.no, false, true);
            AddParameterValues(list, mapping, element, sizeType, StringTable.І(), EnumKind.no, "");
            AddParameterValues(list, mapping, element, sizeType, StringTable.Ї(), EnumKind.no, "");

            AddGroupWithMode(list, mapping, element, StringTable.Ј(), sizeType, EnumKind.no, false, true);
            AddParameterValues(list, mapping, element, sizeType, StringTable.Χ(), EnumKind.no, "");
            AddParameterValues(list, mapping, element, sizeType, StringTable.Ψ(), EnumKind.no, "");

            AddGroupWithMode(list, mapping, element, StringTable.Ω(), sizeType, EnumKind.no, false, true);
            AddParameterValues(list, mapping, element, sizeType, StringTable.α(), EnumKind.no, "");
            AddParameterValues(list, mapping, element, sizeType, StringTable.β(), EnumKind.no, "");
            AddGroupWithMode(list, mapping, element, StringTable.γ(), sizeType, EnumKind.no, false, true);
            AddParameterValues(list, mapping, element, sizeType, StringTable.λ(), EnumKind.no, "");
            AddParameterValues(list, mapping, element, sizeType, StringTable.μ(), EnumKind.no, "");

            AddGroupWithMode(list, mapping, element, StringTable.ν(), sizeType, EnumKind.no, false, true);
            AddParameterValues(list, mapping, element, sizeType, StringTable.υ(), EnumKind.no, "");
            AddParameterValues(list, mapping, element, sizeType, StringTable.φ(), EnumKind.no, "");
            AddGroupWithMode(list, mapping, element, StringTable.χ(), sizeType, EnumKind.no, false, true);
            AddParameterValues(list, mapping, element, sizeType, StringTable.Ё(), EnumKind.no, "");
            AddParameterValues(list, mapping, element, sizeType, StringTable.Ђ(), EnumKind.no, "");

            AddGroupWithMode(list, mapping, element, StringTable.Ѓ(), sizeType, EnumKind.no, false, true);
            AddParameterValues(list, mapping, element, sizeType, StringTable.Ћ(), EnumKind.no, "");
            AddParameterValues(list, mapping, element, sizeType, StringTable.Ќ(), EnumKind.no, "");

            AddGroupWithMode(list, mapping, element, StringTable.Ў(), sizeType, EnumKind.no, false, true);
            // From this point on, only AddGroupValues is used, two calls per block.
            AddGroupValues(list, mapping, element, StringTable.Υ(), sizeType, EnumKind.no, false, true);
            AddGroupValues(list, mapping, element, StringTable.Φ(), sizeType, EnumKind.no, false, true);

            AddGroupValues(list, mapping, element, StringTable.ί(), sizeType, EnumKind.no, false, true);
            AddGroupValues(list, mapping, element, StringTable.ΰ(), sizeType, EnumKind.no, false, true);

            AddGroupValues(list, mapping, element, StringTable.ι(), sizeType, EnumKind.no, false, true);
            AddGroupValues(list, mapping, element, StringTable.κ(), sizeType, EnumKind.no, false, true);

            AddGroupValues(list, mapping, element, StringTable.σ(), sizeType, EnumKind.no, false, true);
            AddGroupValues(list, mapping, element, StringTable.τ(), sizeType, EnumKind.no, false, true);

            AddGroupValues(list, mapping, element, StringTable.ύ(), sizeType, EnumKind.no, false, true);
            AddGroupValues(list, mapping, element, StringTable.ώ(), sizeType, EnumKind.no, false, true);

            AddGroupValues(list, mapping, element, StringTable.Љ(), sizeType, EnumKind.no, false, true);
            AddGroupValues(list, mapping, element, StringTable.Њ(), sizeType, EnumKind.no, false, true);

            AddGroupValues(list, mapping, element, StringTable.Ϊ(), sizeType, EnumKind.no, false, true);
            AddGroupValues(list, mapping, element, StringTable.Ϋ(), sizeType, EnumKind.no, false, true);

            AddGroupValues(list, mapping, element, StringTable.δ(), sizeType, EnumKind.no, false, true);
            AddGroupValues(list, mapping, element, StringTable.ε(), sizeType, EnumKind.no, false, true);

            AddGroupValues(list, mapping, element, StringTable.ξ(), sizeType, EnumKind.no, false, true);
            AddGroupValues(list, mapping, element, StringTable.ο(), sizeType, EnumKind.no, false, true);

            AddGroupValues(list, mapping, element, StringTable.ψ(), sizeType, EnumKind.no, false, true);
            AddGroupValues(list, mapping, element, StringTable.ω(), sizeType, EnumKind.no, false, true);

            AddGroupValues(list, mapping, element, StringTable.Є(), sizeType, EnumKind.no, false, true);
            AddGroupValues(list, mapping, element, StringTable.Ѕ(), sizeType, EnumKind.no, false, true);

            AddGroupValues(list, mapping, element, StringTable.Џ(), sizeType, EnumKind.no, false, true);
            AddGroupValues(list, mapping, element, StringTable.А(), sizeType, EnumKind.no, false, true);

            // Holds the same enum value as sizeType and is used only for the layer-width entry
            // below.
            var widthType = EnumParamType.断面寸法;

            // Reads the width of layer 0 and converts it with Tomm before storing it. This needs a
            // compound structure with at least one layer; if GetCompoundStructure returns null,
            // the chained call throws NullReferenceException.
            AddEntry(list, StringTable.Κ(), ((FloorType)element).GetCompoundStructure().GetLayerWidth(0).Tomm(), widthType, EnumKind.no, false, true, false);
            // The material name is filed under the rebar-information type rather than the
            // section-dimension type.
            var rebarType = EnumParamType.配筋情報;
            // A layer 0 with no material (an invalid id) gives an empty material name.
            var materialId = ((FloorType)element).GetCompoundStructure().GetMaterialId(0);
            var materialName = RevitModelHelper.Document.GetElement(materialId)?.Name ?? "";
            AddEntry(list, StringTable.Fragment19228Len16(), materialName, rebarType, EnumKind.no, false, true, false);

            return list;
        }

        /// <summary>
        /// Replaces the wall type's compound structure with a single structural layer built from
        /// two entries of values. Each entry is found by a cached predicate. The flags choose
        /// between an entry's Value and its first Args item: the material comes out as a string and
        /// the width as a double, so any other stored type throws InvalidCastException.
        /// </summary>
        internal static void SetWallLayer(Element element, List<MemberRegistry.ParamValue> values, bool useWidthValue, bool useMaterialValue)
        {
            var materialValue = values.Find(DelegateCache.Instance.ElementValidity);
            var widthValue = values.Find(DelegateCache.Instance.IsKappaKind);
            // The material name is taken from Value or Args[0], depending on useMaterialValue, and
            // resolved to an ElementId for the new layer.
            ElementId materialId = RevitModelHelper.GetOrCreateMaterial(useMaterialValue ? (string)materialValue.Value : (string)materialValue.Args[0], true, false);
            var width = useWidthValue ? (double)widthValue.Value : (double)widthValue.Args[0];
            // The wall overload of CreateSingleLayerCompoundStructure takes a sample height first,
            // here 6000 converted by MmToFeet. The width is converted with Toft before use.
            var structure = CompoundStructure.CreateSingleLayerCompoundStructure(RevitModelHelper.MmToFeet(6000d, 0), MaterialFunctionAssignment.Structure, width.Toft(), materialId);
            // With only one layer, index 0 is the only valid structural material index.
            structure.StructuralMaterialIndex = 0;
            ((WallType)element).SetCompoundStructure(structure);
        }

        /// <summary>
        /// Floor counterpart of SetWallLayer. It uses its own pair of cached predicates and the
        /// overload without a sample height, and turns off end caps before applying the structure.
        /// </summary>
        internal static void SetSlabLayer(Element element, List<MemberRegistry.ParamValue> values, bool useWidthValue, bool useMaterialValue)
        {
            var materialValue = values.Find(DelegateCache.Instance.IsCtoKindAlternate);
            var widthValue = values.Find(DelegateCache.Instance.IsKappaKindAlternate);
            ElementId materialId = RevitModelHelper.GetOrCreateMaterial(useMaterialValue ? (string)materialValue.Value : (string)materialValue.Args[0], true, false);
            var width = useWidthValue ? (double)widthValue.Value : (double)widthValue.Args[0];
            var structure = CompoundStructure.CreateSingleLayerCompoundStructure(MaterialFunctionAssignment.Structure, width.Toft(), materialId);
            structure.EndCap = EndCapCondition.NoEndCap;
            structure.StructuralMaterialIndex = 0;
            ((FloorType)element).SetCompoundStructure(structure);
        }

        /// <summary>
        /// Turns node ids into their distinct z indexes. Ids whose node has ID 0 are skipped, and
        /// so are nodes whose coordinates GetNodeCoords cannot read. A z index of -1 is stored as
        /// 1, so levels -1, 1, 3, 3 give 1, 3.
        /// </summary>
        private static List<int> DistinctNodeLevels(List<int> nodeIds)
        {
            var result = new List<int>();

            foreach (var nodeId in nodeIds)
            {
                var node = CalcSub.GetPolyNode(nodeId);
                // A node ID of 0 means the lookup found no node, so that point adds nothing.
                if (node.ID != 0)
                {
                    if (JobLoader.GetNodeCoords(node, out _, out _, out var zIndex, out _, out _, out _))
                    {
                        if (zIndex == -1)
                        {
                            // Folds -1 into level 1, so a point at -1 and a point at 1 count as
                            // the same level.
                            zIndex = 1;
                        }

                        result.Add(zIndex);
                    }
                }
            }

            // Copies the distinct values into a new list; empty input, or input where no node
            // resolves, gives an empty list.
            return [.. result.Distinct()];
        }

        /// <summary>
        /// For one mark, collects the lowest z index of each matching wall in both wall tables,
        /// keeping each minimum only once and in the order found. For example, walls with levels
        /// {2,3}, {2,5} and {1} give 2, 1. A wall with no readable nodes adds nothing.
        /// </summary>
        private static List<int> GetFugoMinIds(string fugo)
        {
            var filter = new FugoFilter
            {
                Fugo = fugo
            };
            var minIds = new List<int>();

            // Only the first wall table is scanned here, using GetWallNodeIds for the levels.
            foreach (var wall in JobData.WWhai.Remove0().ToList().Where(filter.MatchesWwwWFugo).ToList())
            {
                var zIndexes = GetWallNodeIds(wall);
                if (zIndexes.Any())
                {
                    var minId = zIndexes.Min();
                    // This check keeps the result free of duplicates when several walls start at
                    // the same level.
                    if (!minIds.Contains(minId))
                    {
                        minIds.Add(minId);
                    }
                }
            }

            // The second wall source filters the raw node list through DistinctNodeLevels, so here a
            // level of -1 is read as 1, while GetWallNodeIds above keeps -1 as it is.
            foreach (var wall in JobData.XWhai.Remove0().ToList().Where(filter.MatchesXwtWFugo).ToList())
            {
                // Each point is mapped to its node id through the cached selector before the
                // levels are resolved.
                var zIndexes = DistinctNodeLevels(wall.Point.Remove0().Select(DelegateCache.Instance.GetXwwNodeId).ToList());
                if (zIndexes.Any())
                {
                    var minId = zIndexes.Min();
                    if (!minIds.Contains(minId))
                    {
                        minIds.Add(minId);
                    }
                }
            }

            return minIds;
        }

        /// <summary>
        /// Slab counterpart of GetFugoMinIds. It filters the slab table by mark text and keeps each
        /// slab's lowest z index once. It has no -1 folding, because GetSlabNodeIds keeps levels as
        /// read.
        /// </summary>
        private static List<int> GetSlabMinIds(string fugo)
        {
            var filter = new FugoTextFilter
            {
                FugoText = fugo
            };
            var minIds = new List<int>();

            // A slab whose points resolve to no level is skipped, so the result can be empty even
            // when slabs match.
            foreach (var slab in JobData.SLABhai.Remove0().ToList().Where(filter.MatchesFugoText).ToList())
            {
                var zIndexes = GetSlabNodeIds(slab);
                if (zIndexes.Any())
                {
                    var minId = zIndexes.Min();
                    if (!minIds.Contains(minId))
                    {
                        minIds.Add(minId);
                    }
                }
            }

            return minIds;
        }

        /// <summary>
        /// Returns the distinct z indexes of the wall's points, not node ids. Points whose node has
        /// ID 0, or whose coordinates cannot be read, are dropped, and -1 is kept unchanged.
        /// </summary>
        private static List<int> GetWallNodeIds(WWWHAIxStructure wall)
        {
            var result = new List<int>();

            foreach (var nodeId in wall.Point.Remove0().Select(DelegateCache.Instance.GetWwwNodeId))
            {
                var node = CalcSub.GetPolyNode(nodeId);
                if (node.ID != 0)
                {
                    if (JobLoader.GetNodeCoords(node, out _, out _, out var zIndex, out _, out _, out _))
                    {
                        result.Add(zIndex);
                    }
                }
            }

            return [.. result.Distinct()];
        }

        /// <summary>
        /// Same as GetWallNodeIds for a slab's points, using the slab node-id selector.
        /// </summary>
        private static List<int> GetSlabNodeIds(SLBTHAIxStructure slab)
        {
            var result = new List<int>();

            foreach (var nodeId in slab.Point.Remove0().Select(DelegateCache.Instance.GetSlbNodeId))
            {
                var node = CalcSub.GetPolyNode(nodeId);
                if (node.ID != 0)
                {
                    if (JobLoader.GetNodeCoords(node, out _, out _, out var zIndex, out _, out _, out _))
                    {
                        result.Add(zIndex);
                    }
                }
            }

            return [.. result.Distinct()];
        }

        /// <summary>
        /// Imports every footing record in table order as a type of its mapped family. For each one
        /// it reports progress, checks IsCellAllowed, finds or creates the type named by
        /// BuildLabel, and writes the dimensions, any geometry-derived sizes, the bar counts and
        /// the bar diameters.
        /// </summary>
        private static void ImportFootings(FrmProgressBar progress)
        {
            var footings = JobData.FFFSTA.Remove0().ToList();
            var count = footings.Count;
            // The bar's maximum is the footing count, and progress is reported as index + 1, so
            // the last footing reaches the maximum.
            progress.progressBar.Maximum = count;
            foreach (var (footing, index) in footings.Select((x, I) => (x, I)))
            {
                var record = new FootingRecord
                {
                    Sta = footing
                };
                progress.AdvanceProgress(index + 1, BuildProgressText(EnumBuzai.基礎.ToText(false) + StringTable.LookupText332(), footing.Fugo, index + 1, count), "", "");
                // The check runs after the progress update. A refusal ends the whole loop: earlier
                // footings stay written and later ones are not touched.
                if (!IsCellAllowed(1, false)) break;

                var familyKind = footing.GetFamily();
                // Indexing the dictionary throws KeyNotFoundException if there is no mapping for
                // this family kind paired with the pile-foundation member.
                var mapping = MappingTable.MappingsByFamily[(familyKind, EnumMappingBuzai.基礎杭)];
                var family = RevitModelHelper.FindFamilyByName(mapping.FamilyName);
                var typeName = BuildLabel(footing.Fugo, -1, true, EnumOCI.no);
                // When no type with this label is found, the family's first type is duplicated
                // under the label. When one is found, all the writes below go to that existing
                // type.
                var symbol = RevitModelHelper.FindFamilySymbolByName(family, typeName) ??
                RevitModelHelper.DuplicateFirstFamilySymbol(family, typeName);
                SetMappedParameters(symbol, mapping, StringTable.Έ(), footing.Fugo, true, false, false);
                // Both of these keys receive Item1 of the first grid z level, whatever the
                // footing.
                SetMappedParameters(symbol, mapping, StringTable.LookupText285(), FrameBuilder.Grid.ZLevels[0].Item1, true, false, false);
                SetMappedParameters(symbol, mapping, StringTable.LookupText286(), FrameBuilder.Grid.ZLevels[0].Item1, true, false, false);
                SetMappedParameters(symbol, mapping, StringTable.LookupText306(), footing.BB1, true, false, false);
                SetMappedParameters(symbol, mapping, StringTable.LookupText307(), footing.BB2, true, false, false);
                // The tapered box family gets two height values; every other family gets FH1 under
                // a different key.
                if (familyKind == EnumFamily.BOX基礎テーパ付)
                {
                    SetMappedParameters(symbol, mapping, StringTable.LookupText308(), footing.FH1, true, false, false);
                    SetMappedParameters(symbol, mapping, StringTable.LookupText309(), footing.FH2, true, false, false);
                }
                else
                {
                    SetMappedParameters(symbol, mapping, StringTable.Ө(), footing.FH1, true, false, false);
                }

                // For these seven families, extra sizes are measured from the footing's polygon
                // instead of being read from the record.
                if (familyKind == EnumFamily.基礎３１ ||
                    familyKind == EnumFamily.基礎３２ ||
                    familyKind == EnumFamily.基礎３３ ||
                    familyKind == EnumFamily.基礎４１Ｘ ||
                    familyKind == EnumFamily.基礎４１Ｙ ||
                    familyKind == EnumFamily.六角基礎Ｘ ||
                    familyKind == EnumFamily.六角基礎Ｙ)
                {
                    var shape = new FootingPoints
                    {
                        Hai = JobData.FFhai.Remove0().ToList().Find(record.MatchesFffFugo)
                    };
                    // If no shape record matches the footing's mark, no geometry-derived sizes are
                    // written.
                    if (shape.Hai != null)
                    {
                        // This requires a polygon whose line guid matches, with at least two
                        // solids. The vertices come from solid 1, converted to XYZ, and the
                        // branches below index up to vertex 6.
                        var vertices = JobData.PolygonArray.Remove0().ToList().Find(shape.MatchesHaiLineGuid).Solids[1].Points.Select(DelegateCache.Instance.ConvertPolygonPointToXyzAlternate).ToList();
                        if (familyKind == EnumFamily.基礎３１)
                        {
                            // The reference line runs from the midpoint of vertices 1 and 6 to the
                            // midpoint of vertices 3 and 4. The first size is the distance between
                            // where vertices 2 and 3 project onto it: feet at (0,100) and (0,400)
                            // give 300.
                            var lineStart = (vertices[1] + vertices[6]) / 2;
                            var lineEnd = (vertices[3] + vertices[4]) / 2;
                            GeometryUtils.ProjectPointOnLine(vertices[2], lineStart, lineEnd, out _, out var projected1, out _, false);
                            GeometryUtils.ProjectPointOnLine(vertices[3], lineStart, lineEnd, out _, out var projected2, out _, false);
                            SetMappedParameters(symbol, mapping, StringTable.LookupText310(), (projected1 - projected2).GetLength(), true, false, false);

                            // Second size: the distance from vertex 3 to the foot of vertex 2 on
                            // the line through vertices 3 and 4.
                            GeometryUtils.ProjectPointOnLine(vertices[2], vertices[3], vertices[4], out _, out var projected3, out _, false);
                            SetMappedParameters(symbol, mapping, StringTable.LookupText311(), (projected3 - vertices[3]).GetLength(), true, false, false);

                            // Third size: the distance between the feet of vertices 2 and 1 on
                            // that same line.
                            GeometryUtils.ProjectPointOnLine(vertices[2], vertices[3], vertices[4], out _, out var projected4, out _, false);
                            GeometryUtils.ProjectPointOnLine(vertices[1], vertices[3], vertices[4], out _, out var projected5, out _, false);
                            SetMappedParameters(symbol, mapping, StringTable.LookupText312(), (projected4 - projected5).GetLength(), true, false, false);
                        }
                        else if (familyKind == EnumFamily.基礎３２)
                        {
                            // First size: the distance from vertex 3 to the foot of vertex 4 on
                            // the line through vertices 2 and 3.
                            GeometryUtils.ProjectPointOnLine(vertices[4], vertices[2], vertices[3], out _, out var projected, out _, false);
                            SetMappedParameters(symbol, mapping, StringTable.LookupText310(), (projected - vertices[3]).GetLength(), true, false, false);
                            GeometryUtils.ProjectPointOnLine(vertices[3], vertices[4], vertices[5], out _, out _, out _, false);
                            // This reuses projected from the first step, so the value is the
                            // perpendicular distance from vertex 4 to the line through vertices 2
                            // and 3.
                            SetMappedParameters(symbol, mapping, StringTable.LookupText311(), (projected - vertices[4]).GetLength(), true, false, false);
                        }
                        else if (familyKind == EnumFamily.基礎３３)
                        {
                            // First size: the distance from vertex 1 to the foot of vertex 2 on
                            // the line through vertices 1 and 6.
                            GeometryUtils.ProjectPointOnLine(vertices[2], vertices[1], vertices[6], out _, out var projected, out _, false);
                            SetMappedParameters(symbol, mapping, StringTable.LookupText310(), (projected - vertices[1]).GetLength(), true, false, false);
                            GeometryUtils.ProjectPointOnLine(vertices[1], vertices[2], vertices[3], out _, out _, out _, false);
                            // This reuses projected, so the value is the distance from vertex 2 to
                            // the line through vertices 1 and 6.
                            SetMappedParameters(symbol, mapping, StringTable.LookupText311(), (projected - vertices[2]).GetLength(), true, false, false);
                        }
                        else if (familyKind == EnumFamily.基礎４１Ｘ)
                        {
                            // First size: the distance from vertex 3 to the foot of vertex 2 on
                            // the line through vertices 3 and 4.
                            GeometryUtils.ProjectPointOnLine(vertices[2], vertices[3], vertices[4], out _, out var projected, out _, false);
                            SetMappedParameters(symbol, mapping, StringTable.LookupText310(), (projected - vertices[3]).GetLength(), true, false, false);
                            GeometryUtils.ProjectPointOnLine(vertices[3], vertices[1], vertices[2], out _, out _, out _, false);
                            // This reuses projected, so the value is the distance from vertex 2 to
                            // the line through vertices 3 and 4.
                            SetMappedParameters(symbol, mapping, StringTable.LookupText311(), (projected - vertices[2]).GetLength(), true, false, false);
                        }
                        else if (familyKind == EnumFamily.基礎４１Ｙ)
                        {
                            // This uses the same vertex indices as the 32 branch: vertex 4 is
                            // projected onto the line through vertices 2 and 3.
                            GeometryUtils.ProjectPointOnLine(vertices[4], vertices[2], vertices[3], out _, out var projected, out _, false);
                            SetMappedParameters(symbol, mapping, StringTable.LookupText310(), (projected - vertices[3]).GetLength(), true, false, false);
                            GeometryUtils.ProjectPointOnLine(vertices[3], vertices[4], vertices[5], out _, out _, out _, false);
                            // This reuses projected, so the value is the distance from vertex 4 to
                            // the line through vertices 2 and 3.
                            SetMappedParameters(symbol, mapping, StringTable.LookupText311(), (projected - vertices[4]).GetLength(), true, false, false);
                        }
                        else if (familyKind == EnumFamily.六角基礎Ｘ || familyKind == EnumFamily.六角基礎Ｙ)
                        {
                            // Both hexagonal variants write only one size: the distance from
                            // vertex 2 to the foot of vertex 1 on the line through vertices 2 and
                            // 3.
                            GeometryUtils.ProjectPointOnLine(vertices[1], vertices[2], vertices[3], out _, out var projected, out _, false);
                            SetMappedParameters(symbol, mapping, StringTable.LookupText310(), (projected - vertices[2]).GetLength(), true, false, false);
                        }
                    }
                }

                // Bar counts pass false as the first flag, unlike the dimension values above,
                // which pass true.
                SetMappedParameters(symbol, mapping, StringTable.LookupText313(), footing.UKIN.YNUM, false, false, false);   // 基礎主筋上端鉄筋数
                SetMappedParameters(symbol, mapping, StringTable.LookupText314(), footing.UKIN.TNUM, false, false, false);   // 基礎主筋上端鉄筋数
                SetMappedParameters(symbol, mapping, StringTable.LookupText315(), footing.UKIN.NNUM, false, false, false);   // 基礎主筋上端鉄筋数
                SetMappedParameters(symbol, mapping, StringTable.LookupText316(), footing.DKIN.YNUM, false, false, false);   // 基礎主筋下端鉄筋数
                SetMappedParameters(symbol, mapping, StringTable.LookupText317(), footing.DKIN.TNUM, false, false, false);   // 基礎主筋下端鉄筋数
                SetMappedParameters(symbol, mapping, StringTable.LookupText318(), footing.DKIN.NNUM, false, false, false);   // 基礎主筋下端鉄筋数
                // The text variant takes the value before the key, the reverse of
                // SetMappedParameters.
                SetMappedTextParameters(symbol, mapping, footing.UKIN.YKEI, StringTable.LookupText319(), "");
                SetMappedTextParameters(symbol, mapping, footing.UKIN.TKEI, StringTable.LookupText320(), "");
                SetMappedTextParameters(symbol, mapping, footing.UKIN.NKEI, StringTable.LookupText321(), "");
                SetMappedTextParameters(symbol, mapping, footing.DKIN.YKEI, StringTable.LookupText322(), "");
                SetMappedTextParameters(symbol, mapping, footing.DKIN.TKEI, StringTable.LookupText323(), "");
                SetMappedTextParameters(symbol, mapping, footing.DKIN.NKEI, StringTable.LookupText324(), "");

                // Every GetRebarSpec call below uses the same kind 0 and step 1. The six diameter
                // fields just written as text are converted here and written again under further
                // keys.
                var rebarKind = 0;
                var rebarStep = 1;
                SetMappedParameters(symbol, mapping, StringTable.LookupText325(), JobLoader.GetRebarSpec(rebarKind, rebarStep, 0, 0, footing.UKIN.YKEI), true, false, false); // 基礎主筋上端１段筋径
                SetMappedParameters(symbol, mapping, StringTable.LookupText326(), JobLoader.GetRebarSpec(rebarKind, rebarStep, 0, 0, footing.UKIN.TKEI), true, false, false);
                SetMappedParameters(symbol, mapping, StringTable.LookupText327(), JobLoader.GetRebarSpec(rebarKind, rebarStep, 0, 0, footing.UKIN.NKEI), true, false, false);
                SetMappedParameters(symbol, mapping, StringTable.LookupText328(), JobLoader.GetRebarSpec(rebarKind, rebarStep, 0, 0, footing.DKIN.YKEI), true, false, false);
                SetMappedParameters(symbol, mapping, StringTable.LookupText329(), JobLoader.GetRebarSpec(rebarKind, rebarStep, 0, 0, footing.DKIN.TKEI), true, false, false);
                SetMappedParameters(symbol, mapping, StringTable.LookupText330(), JobLoader.GetRebarSpec(rebarKind, rebarStep, 0, 0, footing.DKIN.NKEI), true, false, false);
            }
        }
    }
}
