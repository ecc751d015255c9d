/*
 * Reads, creates and converts structural elements in a Revit document held in static fields, and
 * gathers them into MemberRecord lists. Document, CommandData and Levels are shared static state:
 * the caller assigns Document first, and SortLevelsByElevation must fill Levels before any
 * PointIndexEntry is built. CollectStructuralMembers drives the main path. It clears
 * ModelSync.Frames, walks columns, girders, joists, braces, walls, slabs and foundations, gets
 * their endpoints or outlines, has FoundationBuilder build their parameter lists, numbers shared
 * points through GetPointIndex and wraps each element in a MemberRecord. The creation helpers pair
 * each new physical member with an analytical member, FixJoinOrder reorders geometry joins in its
 * own transaction, and RoundFeetToMm and MmToFeet convert between Revit's internal feet and
 * millimetres.
 */
using Autodesk.Revit.DB;
using Autodesk.Revit.DB.Events;
using Autodesk.Revit.DB.Structure;
using Autodesk.Revit.UI;
using Autodesk.Revit.UI.Selection;
using DalraVik;
using System;
using System.Collections.Generic;
using System.Linq;
using Enumerable = System.Linq.Enumerable;
using Exception = System.Exception;
using XYZ = Autodesk.Revit.DB.XYZ;
using DiffCommon;

namespace App.Conversion
{
    /// <summary>
    /// All members are static, and the queries, builders and deleters work on whatever document was
    /// last assigned to Document; the nested MemberRecord and PointIndexEntry types hold the
    /// collected results.
    /// </summary>
    internal class RevitModelHelper
    {
        /// <summary>
        /// The document that the collectors, creation calls and deletions below work on. It must be
        /// assigned before any of them runs. DisallowJoinsAtEnds and DisallowJoinAtPickedMember
        /// instead use the active document reached through CommandData.
        /// </summary>
        internal static Document Document;
        internal static UIDocument UiDocument;
        /// <summary>
        /// Gives the two join-disallowing methods access to the running application's active UI
        /// document and its selection.
        /// </summary>
        internal static ExternalCommandData CommandData;
        /// <summary>
        /// Filled by SortLevelsByElevation in descending elevation. PointIndexEntry reads it in its
        /// constructor, so it must hold at least one level before GetPointIndex creates an entry.
        /// </summary>
        internal static List<Level> Levels;
        /// <summary>
        /// Millimetres in one foot, the length unit Revit stores internally; every feet/millimetre
        /// conversion here multiplies or divides by it.
        /// </summary>
        internal const double MmPerFoot = 304.8;
        /// <summary>
        /// Re-sorts the ascending list from GetLevels into descending order, so levels at 0, 3.5
        /// and 7 ft are stored as 7, 3.5, 0. When two levels are equally near a point,
        /// PointIndexEntry takes the first match and so picks the higher one.
        /// </summary>
        internal static void SortLevelsByElevation()
        {
            Levels = (from item in GetLevels()
                      orderby item.Elevation descending
                      select item).ToList();
        }
        /// <summary>
        /// Collects placed level elements, not level types, and returns them sorted by elevation
        /// with the lowest first.
        /// </summary>
        internal static List<Level> GetLevels()
        {
            List<Level> levels = new FilteredElementCollector(Document)
                .OfCategory(BuiltInCategory.OST_Levels)
                .WhereElementIsNotElementType().OfType<Level>().ToList();
            // GetWallOutline relies on this ascending order and treats index 0 as the lowest
            // level.
            return levels.OrderBy(item => item.Elevation).ToList();
        }
        /// <summary>
        /// Keeps only floor plan view family types, in collector order with no sorting.
        /// </summary>
        internal static List<ViewFamilyType> GetViewFamilyTypes()
        {
            List<ViewFamilyType> viewFamilyTypes = new FilteredElementCollector(Document)
                .OfClass(typeof(ViewFamilyType))
                .OfType<ViewFamilyType>()
                .Where(item => item.ViewFamily == ViewFamily.FloorPlan).ToList();
            return viewFamilyTypes;
        }
        /// <summary>
        /// Placed grid elements in collector order; GetSortedGrids splits and orders them.
        /// </summary>
        internal static List<Grid> GetGrids()
        {
            List<Grid> grids = new FilteredElementCollector(Document).OfCategory(BuiltInCategory.OST_Grids)
                .WhereElementIsNotElementType().OfType<Grid>().ToList();
            return grids;
        }
        /// <summary>
        /// The category is given as a raw numeric value. ToElements followed by OfType keeps only
        /// elements that are Opening objects, so other elements of that category are dropped.
        /// </summary>
        internal static List<Opening> GetOpenings()
        {
            List<Opening> openings = new FilteredElementCollector(Document)
                .OfCategory((BuiltInCategory)(-2000997))
                .WhereElementIsNotElementType().ToElements().OfType<Opening>().ToList();
            return openings;
        }
        /// <summary>
        /// Splits grids into those running along Y (verticalGrids, ordered by increasing X) and
        /// those running along X (horizontalGrids, ordered by increasing Y). The direction comes
        /// from the chord between a curve's two endpoints. A grid that matches neither axis within
        /// tolerance is left out of both lists.
        /// </summary>
        internal static void GetSortedGrids(out List<Grid> verticalGrids, out List<Grid> horizontalGrids)
        {
            verticalGrids = new List<Grid>();
            horizontalGrids = new List<Grid>();
            List<Grid> grids = GetGrids();
            // In Talsator mode, only the first grid seen with each name is kept, so duplicate names
            // do not produce duplicate axes.
            if (AppState.IsTalsator)
            {
                // Holds the names seen so far. The linear Contains keeps the first grid of each
                // name in collector order and drops later ones.
                List<string> names = new List<string>();
                List<Grid> uniqueGrids = new List<Grid>();
                foreach (var grid in grids)
                {
                    if (!names.Contains(grid.Name))
                    {
                        names.Add(grid.Name);
                        uniqueGrids.Add(grid);
                    }
                }
                grids = uniqueGrids;
            }
            // Start point and unit chord direction. The sign of the direction does not matter,
            // because only the length of the cross product is tested.
            foreach (var one in grids)
            {
                XYZ origin = one.Curve.GetEndPoint(0);
                XYZ direction = (one.Curve.GetEndPoint(1) - origin).Normalize();
                // The cross product of two unit vectors has the sine of their angle as its length.
                // Below 0.001 the grid lies within about 0.057 degrees of the Y axis, pointing
                // either way.
                if (direction.CrossProduct(XYZ.BasisY).GetLength() < 0.001)
                {
                    var isFirst = true;
                    // Insertion sort: the new grid goes in front of the first listed grid whose
                    // start lies in +X from the new start. With grids at x = 0 and x = 10 listed
                    // and a new one at x = 5, the vector to x = 0 gives -1 and the vector to x =
                    // 10 gives +1, so the new grid is inserted at index 1, giving 0, 5, 10. A
                    // listed grid whose start has the same X gives 0 and is passed over.
                    for (int i = 0; i < verticalGrids.Count; i++)
                    {
                        if ((verticalGrids[i].Curve.GetEndPoint(0) - origin).Normalize().DotProduct(XYZ.BasisX) > 0)
                        {
                            isFirst = false;
                            verticalGrids.Insert(i, one);
                            break;
                        }
                    }
                    // No listed grid lies further in +X, so the new grid goes last.
                    if (isFirst)
                    {
                        verticalGrids.Add(one);
                    }
                }
                else if (direction.CrossProduct(XYZ.BasisX).GetLength() < 0.001)
                {
                    // Same insertion sort as for the vertical grids, but along +Y, so horizontal
                    // grids end up ordered by increasing Y.
                    var isFirst = true;
                    for (int i = 0; i < horizontalGrids.Count; i++)
                    {
                        if ((horizontalGrids[i].Curve.GetEndPoint(0) - origin).Normalize().DotProduct(XYZ.BasisY) > 0)
                        {
                            isFirst = false;
                            horizontalGrids.Insert(i, one);
                            break;
                        }
                    }
                    if (isFirst)
                    {
                        horizontalGrids.Add(one);
                    }
                }

            }
        }
        /// <summary>
        /// Every rebar cover type in the document, in collector order.
        /// </summary>
        internal static List<RebarCoverType> GetRebarCoverTypes()
        {
            IList<Element> elements = new FilteredElementCollector(Document)
                .OfClass(typeof(RebarCoverType)).ToElements();
            return elements.OfType<RebarCoverType>().ToList();
        }
        /// <summary>
        /// Matches the family name exactly and with case. The first family in collector order wins,
        /// and null comes back when none matches.
        /// </summary>
        internal static Family FindFamilyByName(string familyName)
        {
            return new FilteredElementCollector(Document).OfClass(typeof(Family)).ToElements().OfType<Family>().ToList().Find(m => m.Name == familyName);
        }
        /// <summary>
        /// Searches the family's symbols in the order GetFamilySymbolIds returns them and compares
        /// names without case through MatchesName. A null family or no match gives null.
        /// </summary>
        internal static FamilySymbol FindFamilySymbolByName(Family family, string name)
        {
            if (family == null) return null;
            foreach (ElementId symbolId in family.GetFamilySymbolIds())
            {
                if (Document.GetElement(symbolId) is FamilySymbol symbol && MatchesName(symbol, name)) return symbol;
            }
            return null;
        }
        /// <summary>
        /// Returns the first id of the family that resolves to a FamilySymbol. A null family, or a
        /// family without symbols, gives null.
        /// </summary>
        internal static FamilySymbol GetFirstFamilySymbol(Family family)
        {
            if (family == null) return null;
            foreach (ElementId symbolId in family.GetFamilySymbolIds())
            {
                if (Document.GetElement(symbolId) is FamilySymbol symbol) return symbol;
            }
            return null;
        }
        /// <summary>
        /// Unlike the two lookups above there is no null check here, so family must be non-null.
        /// </summary>
        internal static List<string> GetFamilySymbolNames(Family family)
        {
            List<string> names = new List<string>();
            foreach (ElementId symbolId in family.GetFamilySymbolIds())
            {
                if (Document.GetElement(symbolId) is FamilySymbol symbol)
                {
                    names.Add(symbol.Name);
                }
            }
            return names;
        }
        /// <summary>
        /// Copies the first symbol of the family under the new name and returns the copy; a family
        /// without symbols returns null. Duplicating changes the document, so a transaction must be
        /// open.
        /// </summary>
        internal static FamilySymbol DuplicateFirstFamilySymbol(Family family, string name)
        {
            foreach (ElementId symbolId in family.GetFamilySymbolIds())
            {

                if (Document.GetElement(symbolId) is FamilySymbol symbol)
                {
                    return (FamilySymbol)symbol.Duplicate(name);
                }
            }
            return null;
        }
        /// <summary>
        /// Searches only element types of the wall category whose kind is Basic, so curtain and
        /// stacked wall types never match. The name comparison ignores case.
        /// </summary>
        internal static WallType FindWallTypeByName(string name)
        {
            ElementCategoryFilter filter = new ElementCategoryFilter(
                BuiltInCategory.OST_Walls);
            List<WallType> wallTypes = Enumerable.ToList(Enumerable.Where(Enumerable.OfType<WallType>(new FilteredElementCollector(Document).WherePasses(filter).WhereElementIsElementType().ToElements()), (WallType item) => item.Kind == WallKind.Basic));
            foreach (WallType wallType in wallTypes)
            {
                if (MatchesName(wallType, name)) return wallType;
            }
            return null;
        }

        /// <summary>
        /// Returns the first Basic wall type in collector order. With no Basic wall type, the index
        /// access throws.
        /// </summary>
        internal static WallType GetDefaultWallType()
        {
            ElementCategoryFilter filter = new ElementCategoryFilter(BuiltInCategory.OST_Walls);
            List<WallType> wallTypes = Enumerable.ToList(Enumerable.Where(Enumerable.OfType<WallType>(new FilteredElementCollector(Document).WherePasses(filter).WhereElementIsElementType().ToElements()), (WallType item) => item.Kind == WallKind.Basic));
            return wallTypes[0];
        }
        /// <summary>
        /// Upper-cases both names and compares them, so "wall 200" matches "WALL 200". ToUpper uses
        /// the current culture, and a null name throws.
        /// </summary>
        internal static bool MatchesName(Element element, string name)
        {
            return element.Name.ToUpper() == name.ToUpper();
        }
        /// <summary>
        /// Duplicates the first Basic wall type under the given name. First() throws when no Basic
        /// type exists, and a transaction must be open.
        /// </summary>
        internal static WallType DuplicateDefaultWallType(string name)
        {
            ElementCategoryFilter filter = new ElementCategoryFilter(
                BuiltInCategory.OST_Walls);
            List<WallType> wallTypes = new FilteredElementCollector(Document).WherePasses(filter).WhereElementIsElementType().ToElements().OfType<WallType>().ToList();
            List<WallType> basicTypes = wallTypes.Where(m => m.Kind == WallKind.Basic).ToList();
            return (WallType)basicTypes.First().Duplicate(name);
        }
        /// <summary>
        /// Searches floor types of the floor category, without case, and leaves out foundation slab
        /// types.
        /// </summary>
        internal static FloorType FindFloorTypeByName(string name)
        {
            ElementCategoryFilter filter = new ElementCategoryFilter(
                BuiltInCategory.OST_Floors);
            List<FloorType> floorTypes = Enumerable.ToList(Enumerable.Where(Enumerable.OfType<FloorType>(new FilteredElementCollector(Document).WherePasses(filter).WhereElementIsElementType().ToElements()), (FloorType item) => !item.IsFoundationSlab));
            foreach (FloorType floorType in floorTypes)
            {
                if (MatchesName(floorType, name)) return floorType;
            }
            return null;
        }
        /// <summary>
        /// Returns the first non-foundation floor type in collector order. The index access throws
        /// when there is none.
        /// </summary>
        internal static FloorType GetDefaultFloorType()
        {
            ElementCategoryFilter filter = new ElementCategoryFilter(BuiltInCategory.OST_Floors);
            List<FloorType> floorTypes = Enumerable.ToList(Enumerable.Where(Enumerable.OfType<FloorType>(new FilteredElementCollector(Document).WherePasses(filter).WhereElementIsElementType().ToElements()), (FloorType item) => !item.IsFoundationSlab));
            return floorTypes[0];
        }
        /// <summary>
        /// Duplicates, under the given name, the same type that GetDefaultFloorType would return;
        /// needs an open transaction.
        /// </summary>
        internal static FloorType DuplicateDefaultFloorType(string name)
        {
            ElementCategoryFilter filter = new ElementCategoryFilter(
                BuiltInCategory.OST_Floors);
            List<FloorType> floorTypes = Enumerable.ToList(Enumerable.Where(Enumerable.OfType<FloorType>(new FilteredElementCollector(Document).WherePasses(filter).WhereElementIsElementType().ToElements()), (FloorType item) => !item.IsFoundationSlab));
            return ((FloorType)floorTypes[0].Duplicate(name));
        }
        /// <summary>
        /// Every element in the materials category that is a Material, in whatever order the
        /// collector returns.
        /// </summary>
        internal static List<Material> GetMaterials()
        {
            FilteredElementCollector filteredElementCollector = new FilteredElementCollector(Document);
            ElementCategoryFilter filter = new ElementCategoryFilter(
                BuiltInCategory.OST_Materials);
            return new List<Material>(
                filteredElementCollector.WherePasses(filter).OfType<Material>()
               );
        }
        internal static Material FindMaterialByName(string name)
        {
            // In Talsator mode no material is ever looked up, so GetOrCreateMaterial always creates
            // a new material there.
            if (AppState.IsTalsator)
            {
                return null;
            }
            // An exact match, ignoring case, is preferred. The looser substring search below runs
            // only when no exact match exists.
            List<Material> materials = GetMaterials();
            Material material = materials.Find(item => item.Name.ToUpper() == name.ToUpper());
            if (material == null)
            {
                // Takes the first material, in collector order, whose name contains the requested
                // one. "Concrete" can therefore return "Concrete - Cast" when no material is named
                // exactly "Concrete", and when several names match partly, only that order
                // decides.
                material = materials.Find(m => m.Name.ToUpper().Contains(name.ToUpper()));
            }
            return material;
        }
        /// <summary>
        /// Returns an existing material found by FindMaterialByName. Otherwise it creates a
        /// material with the given name and colours it RGB 192,192,192 when darkColor is set and
        /// 247,247,247 when it is not. Creating the material needs an open transaction.
        /// </summary>
        internal static ElementId GetOrCreateMaterial(string name, bool darkColor = false, bool asCopy = false)
        {
            Material material = FindMaterialByName(name);
            if (material != null)
            {
                return material.Id;
            }
            ElementId materialId = Material.Create(Document, name);
            ((Material)Document.GetElement(materialId)).Color = darkColor
                ? new Color(0xC0, 0xC0, 0xC0) : new Color(0xF7, 0xF7, 0xF7);
            return materialId;
        }
        /// <summary>
        /// Looks for a material named name plus a StringTable suffix. Failing that, it duplicates
        /// the material named name under the suffixed name, and failing that too, it creates a new
        /// material with the suffixed name. Each branch returns the id of the material that now
        /// carries the suffixed name.
        /// </summary>
        internal static ElementId GetOrCreateMaterialCopy(string name, bool darkColor = false, bool asCopy = false)
        {
            string copyName = name + StringTable.ReadTextAt17250Length4();
            Material copy = FindMaterialByName(copyName);
            if (copy != null)
            {
                return copy.Id;
            }
            Material original = FindMaterialByName(name);
            // Material.Duplicate copies the original, so the copy starts with the original's
            // colour and settings rather than the defaults set in GetOrCreateMaterial.
            if (original != null) return original.Duplicate(copyName).Id;
            return GetOrCreateMaterial(copyName, darkColor, false);
        }
        /// <summary>
        /// Writes value into a parameter and reports success. A null or read-only parameter, or a
        /// null value, returns false before anything else happens. The parameter's spec type picks
        /// the conversion, and lengths are converted from millimetres to feet unless convertLength
        /// is false. Spec types not listed fall back to the storage type. Any exception from
        /// conversion or from Set is logged and turned into false.
        /// </summary>
        internal static bool SetParameterValue(Parameter parameter, object value, bool convertLength = true
            , bool darkMaterial = false, bool copyMaterial = false)
        {
            if (parameter == null || parameter.IsReadOnly) return false;
            if (value == null) return false;
            var result = true;
            // When either material flag is set and the parameter stores an element id, value is
            // read as a material name. It is replaced by that material's id, and the material is
            // created first if it is missing.
            if ((darkMaterial || copyMaterial) && parameter.StorageType == StorageType.ElementId)
            {
                value = GetOrCreateMaterial(value.ToString(), darkMaterial, copyMaterial);
            }
            try
            {
                // The spec checks run in this order: integer, yes/no, text with string storage,
                // length-like specs, plain numeric specs, material reference, then the storage
                // type. The first match returns the result of Set.
                ForgeTypeId dataType = parameter.Definition.GetDataType();
                if (dataType == SpecTypeId.Int.Integer)
                {
                    return parameter.Set(Convert.ToInt32(value));
                }
                else if (dataType == SpecTypeId.Boolean.YesNo)
                {
                    // Yes/no parameters store 1 or 0. Convert.ToBoolean accepts bools, numbers and
                    // the strings "True" and "False"; a string such as "1" throws and is caught
                    // below.
                    return parameter.Set(Convert.ToBoolean(value) ? 1 : 0);
                }
                else if (dataType == SpecTypeId.String.Text && parameter.StorageType == StorageType.String)
                {
                    return parameter.Set(value?.ToString() ?? "");
                }
                else if (dataType == SpecTypeId.Length || dataType == SpecTypeId.SectionProperty || dataType == SpecTypeId.ReinforcementSpacing)
                {
                    // With convertLength on, 300 becomes 300 / 304.8 = 0.98425 ft before Set.
                    // Callers that already hold feet, such as SetColumnLevelsAndOffsets, pass
                    // false.
                    return parameter.Set(convertLength ? MmToFeet(Convert.ToDouble(value)) : Convert.ToDouble(value));
                }
                else if (dataType == SpecTypeId.Number || dataType == SpecTypeId.Angle || dataType == SpecTypeId.Moment || dataType == SpecTypeId.Force)
                {
                    // These specs are written as given, with no unit conversion, so the caller
                    // must supply values in the units the parameter stores internally.
                    return parameter.Set(Convert.ToDouble(value));
                }
                else if (dataType == SpecTypeId.Reference.Material)
                {
                    // A value that is not an ElementId writes the invalid id -1, which leaves the
                    // parameter with no material.
                    ElementId materialId = value as ElementId;
                    if (materialId == null)
                    {
                        materialId = new ElementId(-1L);
                    }
                    return parameter.Set(materialId);
                }
                // Reached only for spec types that none of the checks above matched. The storage
                // type then chooses a plain conversion with no unit handling.
                switch (parameter.StorageType)
                {
                    case StorageType.ElementId:
                        ElementId elementId = value as ElementId;
                        if (elementId != null)
                        {
                            parameter.Set(elementId);
                        }
                        break;
                    case StorageType.Double:
                        return parameter.Set(Convert.ToDouble(value));
                    case StorageType.Integer:
                        return parameter.Set(Convert.ToInt32(value));
                    case StorageType.String:
                        return parameter.Set(value?.ToString() ?? "");
                }
            }
            catch (Exception ex)
            {
                // Conversion failures such as FormatException or InvalidCastException land here,
                // as do errors from Set; the exception is logged and false is returned.
                result = false;
                CommonHelpers.LogException(ex, "");
            }
            return result;
        }
        /// <summary>
        /// Places a structural column from symbol and, if asked, sets its levels and offsets. It
        /// then creates an analytical member from analyticalStart to analyticalEnd and associates
        /// the two, so the analytical line can differ from the physical one. The symbol is
        /// activated first because Revit places instances only of active symbols. Needs an open
        /// transaction.
        /// </summary>
        internal static FamilyInstance CreateFramingWithAnalytical(FamilySymbol symbol, XYZ start, XYZ end, Level baseLevel, Level topLevel, double baseOffset, double topOffset, XYZ analyticalStart, XYZ analyticalEnd, bool slanted, bool setLevels = true)
        {
            if (!symbol.IsActive)
            {
                symbol.Activate();
            }
            // A slanted column follows the line from start to end. A vertical column is placed at
            // the point end, and start is not used.
            FamilyInstance instance = slanted ? (Document.Create.NewFamilyInstance(Line.CreateBound(start, end), symbol, baseLevel, StructuralType.Column))
                : (Document.Create.NewFamilyInstance(end, symbol, baseLevel, StructuralType.Column));
            // When setLevels is false, the column keeps the levels and offsets Revit assigns on
            // placement.
            if (setLevels) SetColumnLevelsAndOffsets(instance, baseLevel, topLevel, baseOffset, topOffset);
            AnalyticalMember analyticalMember = AnalyticalMember.Create(Document, Line.CreateBound(analyticalStart, analyticalEnd));
            Parameter roleParameter = analyticalMember.get_Parameter((BuiltInParameter)(-1013453));
            // Only the Set call depends on roleParameter. The association on the same line always
            // runs and links the analytical member to the new column, so the lookup helpers
            // further down can find it.
            if (roleParameter != null) roleParameter.Set(1); AnalyticalToPhysicalAssociationManager.GetAnalyticalToPhysicalAssociationManager(Document).AddAssociation(analyticalMember.Id, instance.Id);
            return instance;
        }
        /// <summary>
        /// Assigns the top and base levels by id and then both offsets. The offsets go through with
        /// convertLength false, so they must already be in feet.
        /// </summary>
        internal static void SetColumnLevelsAndOffsets(FamilyInstance column, Level baseLevel, Level topLevel, double baseOffset, double topOffset)
        {
            SetParameterValue(column.get_Parameter(BuiltInParameter.FAMILY_TOP_LEVEL_PARAM), topLevel.Id);
            SetParameterValue(column.get_Parameter(BuiltInParameter.FAMILY_BASE_LEVEL_PARAM), baseLevel.Id);
            SetParameterValue(column.get_Parameter(BuiltInParameter.FAMILY_BASE_LEVEL_OFFSET_PARAM), baseOffset, false);
            SetParameterValue(column.get_Parameter(BuiltInParameter.FAMILY_TOP_LEVEL_OFFSET_PARAM), topOffset, false);
        }
        /// <summary>
        /// Places a beam from start to end on level, creates and associates its analytical member,
        /// and sets its structural usage. isSecondary selects Joist usage, which
        /// GetBeamInstances(true) picks up, together with one role value. Otherwise the beam gets
        /// Girder usage, which GetBeamInstances(false) picks up, and the other role value. Needs an
        /// open transaction.
        /// </summary>
        internal static FamilyInstance CreateBracedFraming(FamilySymbol symbol, XYZ start, XYZ end, XYZ analyticalStart,
            XYZ analyticalEnd, Level level, bool isSecondary)
        {
            if (!symbol.IsActive)
            {
                symbol.Activate();
            }
            FamilyInstance instance = Document.Create.NewFamilyInstance(Line.CreateBound
                (start, end), symbol, level, StructuralType.Beam);
            AnalyticalMember analyticalMember = AnalyticalMember
                .Create(Document, Line.CreateBound(analyticalStart, analyticalEnd));
            Parameter roleParameter = analyticalMember.get_Parameter(
            (BuiltInParameter)(-1013453));
            if (roleParameter != null)
            {
                // Both role values are cast from plain integers; this line only chooses between
                // them by isSecondary.
                AnalyticalStructuralRole role = isSecondary ?
                (AnalyticalStructuralRole)0 :
            (AnalyticalStructuralRole)4;
                roleParameter.Set((int)role);
            }
            AnalyticalToPhysicalAssociationManager.
                GetAnalyticalToPhysicalAssociationManager(Document).
                AddAssociation(analyticalMember.Id, instance.Id);
            // Later collection depends on this usage: GetBeamInstances and FixJoinOrder both sort
            // framing by it.
            instance.StructuralUsage = isSecondary ?
            StructuralInstanceUsage.Joist :
            StructuralInstanceUsage.Girder;
            return instance;
        }
        /// <summary>
        /// Works like CreateBracedFraming, but places a brace or a beam, always writes the same
        /// analytical role value, and sets Brace or HorizontalBracing usage. Neither usage is Joist
        /// or Girder, so GetBraceInstances collects these members and FixJoinOrder groups them with
        /// other framing.
        /// </summary>
        internal static FamilyInstance CreateFramingWithRole(FamilySymbol symbol, XYZ start, XYZ end,
            XYZ analyticalStart, XYZ analyticalEnd, Level level, bool isBrace)
        {
            if (!symbol.IsActive)
            {
                symbol.Activate();
            }
            FamilyInstance instance = Document.Create.NewFamilyInstance(Line.CreateBound
                (start, end), symbol, level, isBrace ? StructuralType.Brace : StructuralType.Beam);
            AnalyticalMember analyticalMember = AnalyticalMember
                .Create(Document, Line.CreateBound(analyticalStart, analyticalEnd));
            Parameter roleParameter = analyticalMember.get_Parameter(
                (BuiltInParameter)(-1013453));
            if (roleParameter != null)
            {
                AnalyticalStructuralRole role = (AnalyticalStructuralRole)3;
                roleParameter.Set((int)role);
            }
            AnalyticalToPhysicalAssociationManager.
                GetAnalyticalToPhysicalAssociationManager(Document).
                AddAssociation(analyticalMember.Id, instance.Id);
            instance.StructuralUsage = isBrace ? StructuralInstanceUsage.Brace :
            StructuralInstanceUsage.HorizontalBracing;
            return instance;
        }
        /// <summary>
        /// Places a footing at location on level and writes elevation into a numeric built-in
        /// parameter. SetParameterValue runs with length conversion on, so a length-typed parameter
        /// reads elevation as millimetres. Needs an open transaction.
        /// </summary>
        internal static FamilyInstance CreateFoundationInstance(FamilySymbol symbol, XYZ location, Level level, double elevation)
        {
            if (!symbol.IsActive)
            {
                symbol.Activate();
            }
            FamilyInstance instance = Document.Create.NewFamilyInstance(location, symbol, level, StructuralType.Footing);
            SetParameterValue(instance.get_Parameter((BuiltInParameter)(-1001951)), elevation);
            return instance;
        }
        /// <summary>
        /// Makes sure a shared parameter definition named name exists in group and is bound to the
        /// document with binding under groupType. Insert makes a first binding and ReInsert
        /// replaces an existing one, so calling again with other categories updates the binding.
        /// Binding changes need an open transaction.
        /// </summary>
        internal static void AddOrUpdateSharedParameter(string name, ForgeTypeId specType, DefinitionGroup group
            , Binding binding, ForgeTypeId groupType)
        {
            // The definition is created only when the group lacks the name, so an existing
            // definition keeps its spec type even when specType differs.
            if (group.Definitions[name] == null)
            {
                group.Definitions.Create(new ExternalDefinitionCreationOptions(name, specType));
            }
            Definition definition = group.Definitions[name];
            if (Document.ParameterBindings[definition] == null)
            {
                Document.ParameterBindings.Insert(definition, binding, groupType);
            }
            else
            {
                Document.ParameterBindings.ReInsert(definition, binding, groupType);
            }
        }
        /// <summary>
        /// Checks that an outline is a usable planar polygon and, if it is, returns its unit
        /// normal. status is 1 on success, -1 when fewer than three points remain after
        /// near-duplicates are removed, -2 when a point lies off the plane of the first three, and
        /// -3 when two non-adjacent edges intersect. normal stays (0,0,1) on every failure.
        /// </summary>
        internal static bool TryGetPlaneFromOutline(List<XYZ> outline, out XYZ normal, out int status)
        {
            normal = new XYZ(0, 0, 1);
            status = 1;
            List<XYZ> points = new List<XYZ>();
            // A point is dropped when it lies within Revit's short curve tolerance of the next
            // point, wrapping from the last point back to the first. A closed outline that repeats
            // its first point at the end therefore loses that last copy.
            for (int i = 0; i < outline.Count; i++)
            {
                if (outline[i].DistanceTo(i == outline.Count - 1 ?
                    outline[0] : outline[i + 1]) < Document.Application.ShortCurveTolerance)
                {
                    continue;
                }
                points.Add(outline[i]);
            }
            // Two or fewer remaining points cannot span a plane.
            if (points.Count <= 2)
            {
                status = -1;
                return false;
            }
            // Tests each point from index 3 on against the plane through the first three points.
            for (int i = 3; i < points.Count; i++)
            {
                if (!GeometryUtils.IsNearPlane(points[i], points[0], points[1], points[2]))
                {
                    status = -2;
                    return false;
                }
            }
            // Each edge i→i+1 is tested against the later edges j→j+1 that do not share a vertex
            // with it. For four points this checks edge 0-1 against edge 2-3 and edge 1-2 against
            // edge 3-0. The pair i = 0, j = 3 is skipped because that edge's end wraps to vertex
            // 0.
            for (int i = 0; i < points.Count - 1; i++)
            {
                int next = i + 1;
                for (int j = i + 2; j <= points.Count - 1; j++)
                {
                    int jNext = j + 1;
                    if (jNext == points.Count)
                    {
                        jNext = 0;
                    }
                    if (jNext > points.Count)
                    {
                        break;
                    }
                    if (jNext != i)
                    {
                        if (GeometryUtils.IntersectSegments(points[i], points[next], points[j], points[jNext], out bool cut, out bool joined, out double ratio1, out double ratio2, true, false))
                        {
                            status = -3;
                            return false;
                        }
                    }
                }
            }
            // Takes the normal from the first two directions out of point 0. Points ordered
            // counter-clockwise seen from +Z give +Z, and clockwise points give -Z.
            XYZ firstDirection = (points[1] - points[0]).Normalize();
            XYZ secondDirection = (points[2] - points[0]).Normalize();
            normal = firstDirection.CrossProduct(secondDirection).Normalize();
            return true;
        }
        /// <summary>
        /// Makes higher-priority structural elements cut the elements they are joined to, inside
        /// one transaction. The transaction is committed on success; on any exception it is rolled
        /// back and an error message is shown. Elements with at least one join are sorted into
        /// groups 0 to 7. For each element in a group, joined partners outside that group and the
        /// groups before it are switched where needed so the element does the cutting. Framing
        /// instances also get two built-in parameters reset along the way. Returns whether the
        /// transaction committed.
        /// </summary>
        internal static bool FixJoinOrder()
        {
            bool succeeded = true;
            // The transaction name comes from StringTable. Because the method starts its own
            // transaction, it cannot run while another transaction is open on the document.
            Transaction transaction = new Transaction(Document, StringTable.ReadTextAt21750Length16());
            transaction.Start();
            try
            {
                // A lower number means higher priority: marked foundations, other foundations,
                // columns, girders, joists, walls, other framing, then floors.
                int markedFoundationGroup = 0;
                int foundationGroup = 1;
                int columnGroup = 2;
                int girderGroup = 3;
                int joistGroup = 4;
                int wallGroup = 5;
                int otherFramingGroup = 6;
                int floorGroup = 7;
                // The keys 0 to 7 are contiguous, so the processing loop can index groups by its
                // counter.
                Dictionary<int, List<ElementId>> groups = new Dictionary<int, List<ElementId>>
                {
                    {markedFoundationGroup, new List<ElementId>()},
                    {foundationGroup, new List<ElementId>()},
                    {columnGroup, new List<ElementId>()},
                    {girderGroup, new List<ElementId>()},
                    {joistGroup, new List<ElementId>()},
                    {wallGroup, new List<ElementId>()},
                    {otherFramingGroup, new List<ElementId>()},
                    {floorGroup, new List<ElementId>()}
                };
                ElementCategoryFilter filter = new ElementCategoryFilter(BuiltInCategory.OST_StructuralFoundation);
                var elements = new FilteredElementCollector(Document).WherePasses(filter).WhereElementIsNotElementType().ToElements();
                // Groups only foundation instances that are already joined to something. Names
                // containing either of two StringTable texts go to the top-priority group, and the
                // rest go to the ordinary foundation group.
                for (var i = 0; i < elements.Count(); i++)
                {
                    if (elements[i] is FamilyInstance instance)
                    {
                        if (JoinGeometryUtils.GetJoinedElements(Document, instance).Count() > 0)
                        {
                            if (elements[i].Name.Contains(StringTable.ReadTextAt21724Length8()) || elements[i].Name.Contains(StringTable.ReadTextAt21704Length8()))
                            {
                                groups[markedFoundationGroup].Add(elements[i].Id);
                            }
                            else
                            {
                                groups[foundationGroup].Add(elements[i].Id);
                            }
                        }
                    }
                }
                filter = new ElementCategoryFilter(BuiltInCategory.OST_StructuralColumns);
                elements = new FilteredElementCollector(Document).WherePasses(filter).WhereElementIsNotElementType().ToElements();
                for (var i = 0; i < elements.Count(); i++)
                {
                    if (elements[i] is FamilyInstance instance)
                    {
                        if (JoinGeometryUtils.GetJoinedElements(Document, instance).Count() > 0)
                        {
                            groups[columnGroup].Add(elements[i].Id);
                        }
                    }
                }
                filter = new ElementCategoryFilter(BuiltInCategory.OST_StructuralFraming);
                elements = new FilteredElementCollector(Document).WherePasses(filter).WhereElementIsNotElementType().ToElements();
                for (var i = 0; i < elements.Count(); i++)
                {
                    if (elements[i] is FamilyInstance instance)
                    {
                        // Every framing instance, joined or not, gets the same two numeric
                        // built-in parameters: 1 for instances of one family named by a
                        // StringTable text, and 0 for all others.
                        if (instance.Symbol.FamilyName == StringTable.ReadTextAt21664Length28())
                        {
                            SetParameterValue(instance.get_Parameter((BuiltInParameter)(-1152359)), 1d);
                            SetParameterValue(instance.get_Parameter((BuiltInParameter)(-1152360)), 1d);
                        }
                        else
                        {
                            SetParameterValue(instance.get_Parameter((BuiltInParameter)(-1152359)), 0d);
                            SetParameterValue(instance.get_Parameter((BuiltInParameter)(-1152360)), 0d);
                        }
                        // Groups joined framing by its structural usage, read as an integer from a
                        // built-in parameter. Usages not listed below are left out of every group.
                        if (JoinGeometryUtils.GetJoinedElements(Document, instance).Count > 0)
                        {
                            switch ((StructuralInstanceUsage)instance.get_Parameter((BuiltInParameter)(-1001381)).AsInteger())
                            {
                                case StructuralInstanceUsage.Girder:
                                    groups[girderGroup].Add(elements[i].Id);
                                    break;
                                case StructuralInstanceUsage.Joist:
                                    groups[joistGroup].Add(elements[i].Id);
                                    break;
                                case StructuralInstanceUsage.Other:
                                case StructuralInstanceUsage.Brace:
                                case StructuralInstanceUsage.HorizontalBracing:
                                case StructuralInstanceUsage.KickerBracing:
                                    groups[otherFramingGroup].Add(elements[i].Id);
                                    break;
                            }
                        }
                    }
                }
                filter = new ElementCategoryFilter(BuiltInCategory.OST_Walls);
                elements = new FilteredElementCollector(Document).WherePasses(filter).WhereElementIsNotElementType().ToElements();
                for (var i = 0; i < elements.Count(); i++)
                {
                    if (elements[i] is Wall wall)
                    {
                        if (JoinGeometryUtils.GetJoinedElements(Document, wall).Count() > 0)
                        {
                            groups[wallGroup].Add(elements[i].Id);
                        }
                    }
                }
                filter = new ElementCategoryFilter(BuiltInCategory.OST_Floors);
                elements = new FilteredElementCollector(Document).WherePasses(filter).WhereElementIsNotElementType().ToElements();
                for (var i = 0; i < elements.Count(); i++)
                {
                    if (elements[i] is Floor floor)
                    {
                        if (JoinGeometryUtils.GetJoinedElements(Document, floor).Count() > 0)
                        {
                            groups[floorGroup].Add(elements[i].Id);
                        }
                    }
                }
                // The loop stops before the last key, so floors are never the element being
                // processed; they take part only as partners of earlier groups.
                for (var i = 0; i < groups.Count() - 1; i++)
                {
                    for (int j = 0; j < groups[i].Count(); j++)
                    {
                        ElementId elementId = groups[i][j];
                        Element element = Document.GetElement(elementId);
                        var joinedIds = JoinGeometryUtils.GetJoinedElements(Document, element);
                        foreach (var joinedId in joinedIds)
                        {
                            var joinedElement = Document.GetElement(joinedId);
                            // Skips a self-reference if one is reported.
                            if (element.Id == joinedElement.Id) continue;
                            var skipFlag = false;
                            // Partners in the same or an earlier group are left alone. Earlier
                            // groups have already been made to cut this element, and two elements
                            // in one group keep whatever order they had. For a column joined to a
                            // foundation and a girder, only the girder pair is examined here.
                            for (int k = 0; k <= i; k++)
                            {
                                if (groups[k].Contains(joinedId))
                                {
                                    skipFlag = true;
                                    break;
                                }
                            }
                            if (skipFlag) continue;
                            if (JoinGeometryUtils.AreElementsJoined(Document, element, joinedElement))
                            {
                                // The join is switched only when the element is not already
                                // cutting, so a second run leaves the joins unchanged.
                                if (!JoinGeometryUtils.IsCuttingElementInJoin(Document, element, joinedElement))
                                {
                                    JoinGeometryUtils.SwitchJoinOrder(Document, element, joinedElement);
                                }
                            }
                        }
                    }
                }
                transaction.Commit();
            }
            catch (Exception ex)
            {
                // Any exception aborts the whole run: the error text is shown, every change so
                // far, including the parameter resets, is rolled back, and false is returned.
                succeeded = false;
                ConfigFormHandler.ShowErrorMessage(StringTable.ReadTextAt22612Length30(), ex);
                transaction.RollBack();
            }
            return succeeded;
        }
        /// <summary>
        /// Converts feet to millimetres, rounds to digits decimal places with halves away from
        /// zero, then divides by 10^exponent. With 0.1 ft and digits 1, 30.48 mm is scaled to
        /// 304.8, rounds to 305 and gives 30.5. With 1 ft and exponent 3, the result is 304.8 /
        /// 1000 = 0.3048.
        /// </summary>
        internal static double RoundFeetToMm(double feet, int exponent = 0, int digits = 1)
        {
            int divisor = (int)Math.Pow(10, exponent);
            return Math.Round(feet * MmPerFoot * Math.Pow(10, digits),
            MidpointRounding.AwayFromZero) / Math.Pow(10, digits) / divisor;
        }
        /// <summary>
        /// Applies RoundFeetToMm to X, Y and Z alike, so a point at (1, 0, 0.1) ft becomes (304.8,
        /// 0, 30.5).
        /// </summary>
        internal static XYZ RoundPointFeetToMm(XYZ point, int exponent = 0, int digits = 1)
        {
            return new XYZ(RoundFeetToMm(point.X, exponent, digits), RoundFeetToMm(point.Y, exponent, digits), RoundFeetToMm(point.Z, exponent, digits));
        }
        /// <summary>
        /// Divides millimetres by 304.8 and then multiplies by 10^exponent. 3000 mm gives 9.8425
        /// ft, and exponent 3 scales that by 1000.
        /// </summary>
        internal static double MmToFeet(double mm, int exponent = 0)
        {
            int factor = (int)Math.Pow(10, exponent);
            return mm / MmPerFoot * factor;
        }
        /// <summary>
        /// Applies MmToFeet to each coordinate with the same exponent.
        /// </summary>
        internal static XYZ ConvertPointMmToFeet(XYZ point, int exponent = 0)
        {
            return new XYZ(MmToFeet(point.X, exponent), MmToFeet(point.Y, exponent), MmToFeet(point.Z, exponent));
        }
        /// <summary>
        /// Text of a built-in parameter, formatted by ParameterToText; an element without the
        /// parameter gives an empty string.
        /// </summary>
        internal static string GetParameterText(Element element, BuiltInParameter parameterId)
        {
            return ParameterToText(element.get_Parameter(parameterId));
        }
        /// <summary>
        /// A null name is replaced before the lookup, and a missing parameter gives an empty
        /// string.
        /// </summary>
        internal static string GetParameterTextByName(Element element, string name)
        {
            return ParameterToText(element.LookupParameter(name ?? ""));
        }
        /// <summary>
        /// Renders a parameter's value as text according to its storage type. Strings come back as
        /// stored, integers and doubles through ToString in the current culture, and element ids as
        /// the referenced element's name. Doubles are not unit-converted, so a length comes out in
        /// feet.
        /// </summary>
        private static string ParameterToText(Parameter parameter)
        {
            if (parameter != null)
            {
                switch (parameter.StorageType)
                {
                    case StorageType.String:
                        return parameter.AsString() ?? "";
                    case StorageType.Integer:
                        return parameter.AsInteger().ToString();
                    case StorageType.Double:
                        return parameter.AsDouble().ToString();
                    // An id that resolves to no element gives an empty string. A null id breaks
                    // out to the AsString fallback below.
                    case StorageType.ElementId:
                        ElementId elementId = parameter.AsElementId();
                        if (elementId != null)
                        {
                            return Document.GetElement(elementId)?.Name ?? "";
                        }
                        break;
                }
                // Reached for storage type None and for a null element id.
                return parameter.AsString() ?? "";
            }
            return "";
        }
        internal static double GetParameterNumberByName(Element element, string name, bool raw = false)
        {
            return ParameterToNumber(element.LookupParameter(name ?? ""), raw);
        }
        internal static double GetParameterNumber(Element element, BuiltInParameter parameterId, bool raw = false)
        {
            return ParameterToNumber(element.get_Parameter(parameterId), raw);
        }
        /// <summary>
        /// Turns a parameter into a number according to its spec type; a missing parameter gives 0.
        /// Lengths become millimetres rounded to 3 decimals unless raw is set, so 10 ft gives 3048.
        /// Moments are multiplied by 304.8², so 1.0 gives 92903.04. Force and reinforcement spacing
        /// are multiplied by 304.8 and rounded to 1 decimal. Area force goes through MmToFeet with
        /// exponent 3, which divides by 304.8 and multiplies by 1000. Angles and all other specs
        /// return the stored double unchanged.
        /// </summary>
        private static double ParameterToNumber(Parameter parameter, bool raw = false)
        {
            if (parameter != null)
            {
                ForgeTypeId dataType = parameter.Definition.GetDataType();
                if (dataType == SpecTypeId.Length || dataType == SpecTypeId.SectionProperty)
                {
                    if (raw) return parameter.AsDouble();
                    return RoundFeetToMm(parameter.AsDouble(), 0, 3);
                }
                else if (dataType == SpecTypeId.String.Text)
                {
                    // Text that does not parse in the current culture leaves number at 0, so
                    // unreadable text and a real zero look the same.
                    double.TryParse(parameter.AsString(), out double number);
                    return number;
                }
                else if (dataType == SpecTypeId.Int.Integer)
                {
                    return parameter.AsInteger();
                }
                else if (dataType == SpecTypeId.Moment)
                {
                    return parameter.AsDouble() * Math.Pow(MmPerFoot, 2);
                }
                else if (dataType == SpecTypeId.Force)
                {
                    return RoundFeetToMm(parameter.AsDouble(), 0, 1);
                }
                else if (dataType == SpecTypeId.AreaForce)
                {
                    return MmToFeet(parameter.AsDouble(), 3);
                }
                else if (dataType == SpecTypeId.ReinforcementSpacing)
                {
                    return RoundFeetToMm(parameter.AsDouble(), 0, 1);
                }
                else if (dataType == SpecTypeId.Angle)
                {
                    return parameter.AsDouble();
                }
                else
                {
                    return parameter.AsDouble();
                }
            }
            return 0;
        }
        /// <summary>
        /// Returns AsInteger of the named parameter, or 0 when it is missing, so a missing
        /// parameter reads like a stored 0.
        /// </summary>
        internal static int GetParameterIntByName(Element element, string name)
        {
            Parameter parameter = element.LookupParameter(name ?? "");
            if (parameter != null)
            {
                return parameter.AsInteger();
            }
            return 0;
        }
        /// <summary>
        /// Same as GetParameterIntByName, but looks the parameter up by built-in id.
        /// </summary>
        internal static int GetParameterInt(Element element, BuiltInParameter parameterId)
        {
            Parameter parameter = element.get_Parameter(parameterId);
            if (parameter != null)
            {
                return parameter.AsInteger();
            }
            return 0;
        }
        /// <summary>
        /// True only when the element has a parameter of that name and it can be written;
        /// SetParameterValue checks the same read-only flag.
        /// </summary>
        internal static bool HasWritableParameter(Element element, string name)
        {
            Parameter parameter = element.LookupParameter(name ?? "");
            return parameter != null && !parameter.IsReadOnly;
        }
        /// <summary>
        /// Returns the two end points of a framing member's location curve, moved by its
        /// justification offsets and passed through Tomm. The YZ_JUSTIFICATION value decides how
        /// the ends shift: 0 moves both ends by one Y/Z offset pair, 1 moves each end by its own
        /// pair, and any other value leaves them in place. Offsets are read with raw set, so they
        /// stay in feet like the curve.
        /// </summary>
        internal static List<XYZ> GetFramingEndpoints(FamilyInstance instance)
        {
            LocationCurve location = instance.Location as LocationCurve;
            XYZ start = location.Curve.GetEndPoint(0);
            XYZ end = location.Curve.GetEndPoint(1);
            switch (GetParameterInt(instance, BuiltInParameter.YZ_JUSTIFICATION))
            {
                case 0:
                    XYZ facing = instance.FacingOrientation;
                    // up is the hand orientation crossed with the facing orientation, so the
                    // offsets are applied in the member's own facing/up frame.
                    XYZ up = (instance.HandOrientation.CrossProduct(instance.FacingOrientation)).Normalize();
                    double yOffset = GetParameterNumber(instance, BuiltInParameter.Y_OFFSET_VALUE, true);
                    double zOffset = GetParameterNumber(instance, BuiltInParameter.Z_OFFSET_VALUE, true);
                    start += (facing * yOffset + up * zOffset);
                    end += (facing * yOffset + up * zOffset);
                    break;
                case 1:
                    XYZ axis = (end - start).Normalize();
                    // side is Z crossed with the member axis, and normal is the axis crossed with
                    // side. For an axis along +X, side is +Y and normal is +Z, so Y offsets move
                    // across the member in plan and Z offsets move it up.
                    XYZ side = (XYZ.BasisZ.CrossProduct(axis)).Normalize();
                    XYZ normal = axis.CrossProduct(side).Normalize();
                    double sideOffset = GetParameterNumber(instance, BuiltInParameter.START_Y_OFFSET_VALUE, true);
                    double normalOffset = GetParameterNumber(instance, BuiltInParameter.START_Z_OFFSET_VALUE, true);
                    start += side * sideOffset + normal * normalOffset;
                    sideOffset = GetParameterNumber(instance, BuiltInParameter.END_Y_OFFSET_VALUE, true);
                    normalOffset = GetParameterNumber(instance, BuiltInParameter.END_Z_OFFSET_VALUE, true);
                    end += side * sideOffset + normal * normalOffset;
                    break;
            }
            return new List<XYZ>() { start.Tomm(), end.Tomm() };
        }
        /// <summary>
        /// Structural column instances whose family name is an alias of an RC, S or SRC column
        /// mapping and whose material type is concrete or steel.
        /// </summary>
        internal static List<FamilyInstance> GetColumnInstances()
        {
            List<KeyValuePair<(EnumFamily
                    , EnumMappingBuzai)
                    , MappingTable.MappingEntry>> mappings = MappingTable.MappingsByFamily.Where(item =>
                    item.Key.Item2 == EnumMappingBuzai.RC柱
                  || item.Key.Item2 == EnumMappingBuzai.S柱
                  || item.Key.Item2 == EnumMappingBuzai.SRC柱).ToList();
            // Aliases from every matching mapping are flattened into one list, and Contains then
            // matches the family name exactly and with case.
            List<string> familyNames = mappings.SelectMany(item => item.Value.Aliases).ToList();
            FilteredElementCollector collector = new FilteredElementCollector(Document);
            ElementCategoryFilter filter = new ElementCategoryFilter(BuiltInCategory.OST_StructuralColumns);
            return collector.WherePasses(filter).WhereElementIsNotElementType().ToElements().OfType<FamilyInstance>()
                .Where(item => familyNames.Contains(item.Symbol.FamilyName)).ToList()
                .Where(item => item.StructuralMaterialType == StructuralMaterialType.Concrete ||
                item.StructuralMaterialType == StructuralMaterialType.Steel).ToList();
        }
        /// <summary>
        /// Returns the bottom and top points of a column. A slanted column uses its location curve
        /// ends through Tomm, or returns an empty list when it has no curve;
        /// CollectStructuralMembers skips that case. A vertical column uses its plan position, with
        /// Z taken from the base and top level elevations plus their offsets and rounded to 0.1 mm.
        /// A top level at 10 ft with offset -0.5 ft gives Z 9.5 ft, which becomes 2895.6.
        /// </summary>
        internal static List<XYZ> GetColumnEndpoints(FamilyInstance column)
        {
            if (column.IsSlantedColumn)
            {
                LocationCurve location = column.Location as LocationCurve;
                if (location == null) return new List<XYZ>();
                XYZ start = location.Curve.GetEndPoint(0).Tomm();
                XYZ end = location.Curve.GetEndPoint(1).Tomm();
                return new List<XYZ>() { start, end };
            }
            else
            {
                LocationPoint location = (LocationPoint)column.Location;
                Level baseLevel = (Level)Document.GetElement(column.get_Parameter(
                    BuiltInParameter.FAMILY_BASE_LEVEL_PARAM).AsElementId());
                Level topLevel = (Level)Document.GetElement(column.get_Parameter(
                    BuiltInParameter.FAMILY_TOP_LEVEL_PARAM).AsElementId());
                double baseOffset = column.get_Parameter(BuiltInParameter.FAMILY_BASE_LEVEL_OFFSET_PARAM)
                .AsDouble();
                double topOffset = column.get_Parameter(BuiltInParameter.FAMILY_TOP_LEVEL_OFFSET_PARAM)
                .AsDouble();
                // The location point's own Z is dropped; the height comes only from the levels and
                // offsets.
                XYZ planPoint = new XYZ(location.Point.X, location.Point.Y, 0);
                XYZ bottom = RoundPointFeetToMm(planPoint + XYZ.BasisZ * (baseLevel.Elevation + baseOffset), 0, 1);
                XYZ top = RoundPointFeetToMm(planPoint + XYZ.BasisZ * (topLevel.Elevation + topOffset), 0, 1);
                return new List<XYZ>() { bottom, top };
            }
        }
        /// <summary>
        /// Framing instances with Joist usage when secondary is set and Girder usage otherwise.
        /// They are then filtered by the RC/S/SRC secondary-beam or beam mappings and limited to
        /// concrete or steel material.
        /// </summary>
        internal static List<FamilyInstance> GetBeamInstances(bool secondary = false)
        {
            var collector = new FilteredElementCollector(Document);
            ElementCategoryFilter filter = new ElementCategoryFilter(BuiltInCategory.OST_StructuralFraming);
            var instances = collector.WherePasses(filter).WhereElementIsNotElementType().ToElements().
                OfType<FamilyInstance>();
            instances = secondary ? instances.Where(item => item.StructuralUsage == StructuralInstanceUsage.Joist) :
                instances.Where(item => item.StructuralUsage == StructuralInstanceUsage.Girder);
            List<KeyValuePair<(EnumFamily, EnumMappingBuzai), MappingTable.MappingEntry>> mappings = !secondary ? MappingTable.MappingsByFamily.Where(item => item.Key.Item2 == EnumMappingBuzai.RC梁 || item.Key.Item2 == EnumMappingBuzai.S梁 || item.Key.Item2 == EnumMappingBuzai.SRC梁).ToList()
                : MappingTable.MappingsByFamily.Where(item => item.Key.Item2 == EnumMappingBuzai.RC小梁 || item.Key.Item2 == EnumMappingBuzai.S小梁 || item.Key.Item2 == EnumMappingBuzai.SRC小梁).ToList();
            List<string> familyNames = mappings.SelectMany(item => item.Value.Aliases).ToList();
            return instances.Where(item => familyNames.Contains(item.Symbol.FamilyName)).Where(item => item.StructuralMaterialType ==
            StructuralMaterialType.Concrete || item.StructuralMaterialType == StructuralMaterialType.Steel)
            .ToList();
        }
        /// <summary>
        /// Framing whose usage is neither Joist nor Girder and whose family is an alias of the
        /// brace mapping, limited to concrete or steel material.
        /// </summary>
        internal static List<FamilyInstance> GetBraceInstances()
        {
            var collector = new FilteredElementCollector(Document);
            ElementCategoryFilter filter = new ElementCategoryFilter(BuiltInCategory.OST_StructuralFraming);
            var instances = collector.WherePasses(filter).WhereElementIsNotElementType().ToElements().
                OfType<FamilyInstance>().Where(item => item.StructuralUsage != StructuralInstanceUsage.Joist &&
                item.StructuralUsage != StructuralInstanceUsage.Girder);
            List<KeyValuePair<(EnumFamily, EnumMappingBuzai), MappingTable.MappingEntry>> mappings = MappingTable.MappingsByFamily.Where(item => item.Key.Item2 == EnumMappingBuzai.ブレース).ToList();
            List<string> familyNames = mappings.SelectMany(item => item.Value.Aliases).ToList();
            return instances.Where(item => familyNames.Contains(item.Symbol.FamilyName)).Where(item => item.StructuralMaterialType ==
            StructuralMaterialType.Concrete || item.StructuralMaterialType == StructuralMaterialType.Steel).ToList();
        }
        internal static List<Wall> GetWalls()
        {
            ElementCategoryFilter filter = new ElementCategoryFilter(BuiltInCategory.OST_Walls);
            return (from item in new FilteredElementCollector(Document)
                    .WherePasses(filter).WhereElementIsNotElementType().ToElements().OfType<Wall>()
                    select item).ToList();
        }
        /// <summary>
        /// Returns a wall's outline as a list of points. A wall with an edited profile sketch gives
        /// the start points of the curves in its first profile loop, passed through Tomm. Any other
        /// wall gets a rectangle built from its location line and a computed height. The rectangle
        /// is reordered so it starts at the base corner nearer the origin and runs along the base
        /// first. Setting useSketch to false forces the rectangle.
        /// </summary>
        internal static List<XYZ> GetWallOutline(Wall wall, bool useSketch = true)
        {
            List<XYZ> points = new List<XYZ>();
            // Each sketch curve is read as a Line, so this path expects straight edges.
            if ((Document.GetElement(wall.SketchId) is Sketch sketch) && useSketch)
            {
                CurveArray profile = sketch.Profile.get_Item(0);
                for (int i = 0; i < profile.Size; i++)
                {
                    Line line = profile.get_Item(i) as Line;
                    points.Add(line.GetEndPoint(0).Tomm());
                }
                return points;
            }
            LocationCurve location = wall.Location as LocationCurve;
            XYZ start = location.Curve.GetEndPoint(0);
            XYZ end = location.Curve.GetEndPoint(1);
            // The location end nearer the model origin decides where the rectangle starts.
            XYZ nearest = start.DistanceTo(XYZ.Zero) < end.DistanceTo(XYZ.Zero)
            ? start : end;
            XYZ direction = (end - start).Normalize();
            double height = 0;
            double baseHeight = 0;
            ElementId topLevelId = wall.get_Parameter(
            BuiltInParameter.WALL_HEIGHT_TYPE).AsElementId();
            // An invalid top-level id (-1) means the height is taken from the wall's own height
            // parameter and the base stays at 0.
            if (topLevelId.Value == -1)
            {
                height = wall.get_Parameter(BuiltInParameter.WALL_USER_HEIGHT_PARAM).AsDouble();
                baseHeight = 0;
            }
            else
            {
                List<Level> levels = GetLevels();
                // When the base and top level are both the lowest level, the height is the top
                // elevation plus the top offset, and the base is lifted by the base offset minus
                // the base elevation. Otherwise the height is the top elevation minus the base
                // elevation plus both offsets, and the base stays at 0. For a base at 0 ft and a
                // top at 12 ft with both offsets 0, the rectangle is 12 ft high.
                if (levels.FindIndex(m => m.Id == topLevelId) == 0 &&
                    levels.FindIndex((Level m) => m.Id == wall.LevelId) == 0)
                {
                    height = levels.Find(m => m.Id == topLevelId).ProjectElevation;
                    height += wall.get_Parameter(
                        BuiltInParameter.WALL_TOP_OFFSET).AsDouble();
                    baseHeight = -levels.Find(m => m.Id == wall.LevelId).ProjectElevation;
                    baseHeight += wall.get_Parameter(
                        BuiltInParameter.WALL_BASE_OFFSET).AsDouble();
                }
                else
                {
                    height = levels.Find(m => m.Id == topLevelId).ProjectElevation;
                    height += wall.get_Parameter(
                        BuiltInParameter.WALL_TOP_OFFSET).AsDouble();
                    height -= levels.Find(m => m.Id == wall.LevelId).ProjectElevation;
                    height += wall.get_Parameter(
                        BuiltInParameter.WALL_BASE_OFFSET).AsDouble();
                    baseHeight = 0;
                }
            }
            // Corners in order: base start, base end, top end, top start.
            points.Add(start + XYZ.BasisZ * baseHeight);
            points.Add(end + XYZ.BasisZ * baseHeight);
            points.Add(end + XYZ.BasisZ * height);
            points.Add(start + XYZ.BasisZ * height);
            // Finds the first corner that lies nearest the chosen location end, within 0.001 ft.
            // Max keeps the index at 0 or above if FindIndex returns -1.
            double minDistance = points.Min(m => m.DistanceTo(nearest));
            int firstIndex = points.FindIndex(m => Math.Abs(m.DistanceTo(nearest) - minDistance) < 0.001);
            firstIndex = Math.Max(firstIndex, 0);
            int nextIndex = firstIndex + 1;
            if (nextIndex >= points.Count)
            {
                nextIndex = 0;
            }
            XYZ edgeDirection = (points[nextIndex] - points[firstIndex]).Normalize();
            XYZ cross = (direction.CrossProduct(edgeDirection)).Normalize();
            // reverse is true when the edge leaving the first corner is not parallel to the wall.
            // Starting at end (index 1), the next edge goes up, so the loop inserts each later
            // corner at index 1 and builds end, start, top start, top end. Starting at start
            // (index 0) keeps start, end, top end, top start.
            bool reverse = cross.GetLength() > 0.001;
            List<XYZ> ordered = new List<XYZ>(points.Count);
            for (int j = 0; j < points.Count; j++)
            {
                int k = j + firstIndex;
                if (k >= points.Count)
                {
                    k = k - points.Count;
                }
                if (j == 0 || !reverse)
                {
                    ordered.Add(points[k].Tomm());
                }
                else
                {
                    ordered.Insert(1, points[k].Tomm());
                }
            }
            return ordered;
        }
        internal static List<Floor> GetFloors()
        {
            ElementCategoryFilter filter = new ElementCategoryFilter(BuiltInCategory.OST_Floors);
            return (from item in new FilteredElementCollector(Document)
                    .WherePasses(filter).WhereElementIsNotElementType().ToElements().OfType<Floor>()
                    select item).ToList();
        }
        /// <summary>
        /// Reads a floor's boundary by deleting the floor inside a sub-transaction and rolling
        /// back. Delete returns the ids of every element removed with the floor, including its
        /// sketch lines, and those lines exist again after the rollback. The lines are chained
        /// through their adjoined curve elements, projected onto the floor's top face and rounded
        /// to 0.1 mm. Needs an open transaction; fewer than three usable lines give an empty list.
        /// </summary>
        internal static List<XYZ> GetFloorOutlineByDelete(Floor floor)
        {
            List<XYZ> result = new List<XYZ>();
            SubTransaction subTransaction = new SubTransaction(Document);
            subTransaction.Start();
            ICollection<ElementId> deletedIds = Document.Delete(floor.Id);
            subTransaction.RollBack();
            // Keeps only the ModelLine elements among the deleted ids.
            List<ModelLine> lines = (from item in deletedIds.Select(Document.GetElement).OfType<ModelLine>()
                                     select item).ToList();
            // A line with a free end cannot belong to a closed loop, so it is dropped.
            lines.RemoveAll(item => item.GetAdjoinedCurveElements(0).Count == 0
       || item.GetAdjoinedCurveElements(1).Count == 0);
            if (lines.Count > 2)
            {
                List<XYZ> points = new List<XYZ>() { lines[0].GeometryCurve.GetEndPoint(0), lines[0].GeometryCurve.GetEndPoint(1) };
                List<ElementId> lineIds = lines.Select(item => item.Id).ToList();
                List<ElementId> usedIds = new List<ElementId>() { lines[0].Id };
                ModelLine current = lines[0];
                // Walks from the first line. At each step it looks for an unused neighbour at the
                // current line's end 1, then at its end 0, and appends the candidate's far end.
                // For lines A p0→p1, B p1→p2, C p2→p3 and D p3→p0 the points grow p0, p1, p2, p3,
                // p0. Only the loop that contains the first line is traced; other loops are
                // ignored.
                while (true)
                {
                    ISet<ElementId> adjoinedAtEnd = current.GetAdjoinedCurveElements(1);
                    List<ElementId> candidates = adjoinedAtEnd.Where(item => lineIds.Contains(item) && !usedIds.Contains(item)).ToList();
                    if (candidates.Count == 0)
                    {
                        ISet<ElementId> adjoinedAtStart = current.GetAdjoinedCurveElements(0);
                        candidates = adjoinedAtStart.Where(item => lineIds.Contains(item) && !usedIds.Contains(item)).ToList();
                        if (candidates.Count == 0)
                        {
                            break;
                        }
                    }
                    bool found = false;
                    foreach (var candidateId in candidates)
                    {
                        ModelLine candidate = lines.Find(item => item.Id == candidateId);
                        // The candidate's end that touches the current line decides which end is
                        // far, so a line drawn in the opposite direction still adds the right
                        // point.
                        for (int i = 0; i <= 1; i++)
                        {
                            ISet<ElementId> adjoined = candidate.GetAdjoinedCurveElements(i);
                            if (adjoined.Any(item => item == current.Id))
                            {
                                int l = (i + 1) % 2;
                                points.Add(candidate.GeometryCurve.GetEndPoint(l));
                                current = candidate;
                                usedIds.Add(candidate.Id);
                                found = true;
                            }
                            if (found)
                            {
                                break;
                            }
                        }
                        if (found)
                        {
                            break;
                        }
                    }
                }
                // The last point closes the loop back onto the first, so it is removed, leaving p0
                // to p3 in the example.
                points.RemoveAt(points.Count - 1);
                // Points are moved onto the floor's top face where a vertical projection exists;
                // otherwise the sketch point is kept.
                result = points.Select(m => floor.GetVerticalProjectionPoint(m, FloorFace.Top) ?? m).ToList();
            }
            result = result.Select(item => RoundPointFeetToMm(item, 0, 1)).ToList();
            return result;
        }
        /// <summary>
        /// Traces the boundary the same way as GetFloorOutlineByDelete, but on a temporary copy of
        /// the floor placed at a large X offset. The sketch lines and the top-face projection both
        /// come from the copy, and the copy is deleted again before returning. Needs an open
        /// transaction.
        /// </summary>
        internal static List<XYZ> GetFloorOutlineByCopy(Floor floor)
        {
            List<XYZ> result = new List<XYZ>();
            SubTransaction subTransaction = new SubTransaction(Document);
            List<ElementId> copiedIds = Autodesk.Revit.DB.ElementTransformUtils.CopyElement(Document, floor.Id, new XYZ(10000000, 0, 0).Toft()).ToList();
            Floor copy = Document.GetElement(copiedIds[0]) as Floor;
            subTransaction.Start();
            ICollection<ElementId> deletedIds = Document.Delete(copiedIds[0]);
            subTransaction.RollBack();
            List<ModelLine> lines = deletedIds.Select(Document.GetElement).OfType<ModelLine>().ToList();
            lines.RemoveAll(item => item.GetAdjoinedCurveElements(0).Count == 0
       || item.GetAdjoinedCurveElements(1).Count == 0);
            if (lines.Count > 2)
            {
                List<XYZ> points = new List<XYZ>() { lines[0].GeometryCurve.GetEndPoint(0), lines[0].GeometryCurve.GetEndPoint(1) };
                List<ElementId> lineIds = lines.Select(item => item.Id).ToList();
                List<ElementId> usedIds = new List<ElementId>() { lines[0].Id };
                ModelLine current = lines[0];
                while (true)
                {
                    ISet<ElementId> adjoinedAtEnd = current.GetAdjoinedCurveElements(1);
                    List<ElementId> candidates = adjoinedAtEnd.Where(item => lineIds.Contains(item) && !usedIds.Contains(item)).ToList();
                    if (candidates.Count == 0)
                    {
                        ISet<ElementId> adjoinedAtStart = current.GetAdjoinedCurveElements(0);
                        candidates = adjoinedAtStart.Where(item => lineIds.Contains(item) && !usedIds.Contains(item)).ToList();
                        if (candidates.Count == 0)
                        {
                            break;
                        }
                    }
                    bool flag = false;
                    foreach (var candidateId in candidates)
                    {
                        ModelLine candidate = lines.Find(item => item.Id == candidateId);
                        for (int i = 0; i <= 1; i++)
                        {
                            ISet<ElementId> adjoined = candidate.GetAdjoinedCurveElements(i);
                            if (adjoined.Any(item => item == current.Id))
                            {
                                int l = (i + 1) % 2;
                                points.Add(candidate.GeometryCurve.GetEndPoint(l));
                                current = candidate;
                                usedIds.Add(candidate.Id);
                                flag = true;
                            }
                            if (flag)
                            {
                                break;
                            }
                        }
                        if (flag)
                        {
                            break;
                        }
                    }
                }
                points.RemoveAt(points.Count - 1);
                result = points.Select(m => copy.GetVerticalProjectionPoint(m, FloorFace.Top) ?? m).ToList();
            }
            result = result.Select(item => RoundPointFeetToMm(item, 0, 1)).ToList();
            Document.Delete(copiedIds[0]);
            return result;
        }
        /// <summary>
        /// Start points of every curve in every loop of the floor's sketch, with the outer boundary
        /// and any openings in one flat list. The points are optionally projected onto the top face
        /// and passed through Tomm. A floor without a sketch gives an empty list, which
        /// CollectStructuralMembers skips.
        /// </summary>
        internal static List<XYZ> GetFloorProfilePoints(Floor floor, bool project = true)
        {
            List<XYZ> points = new List<XYZ>();
            if ((Document.GetElement(floor.SketchId) is Sketch sketch))
            {
                foreach (var loop in sketch.Profile)
                {
                    foreach (Curve curve in (CurveArray)loop)
                    {
                        XYZ start = curve.GetEndPoint(0);
                        points.Add(start);
                    }
                }
                if (project)
                {
                    points = points.Select(m => floor.GetVerticalProjectionPoint(m, FloorFace.Top) ?? m).ToList();
                }
                points = points.Select(item => item.Tomm()).ToList();
            }
            return points;
        }
        /// <summary>
        /// Collects structural foundation instances whose family name is an alias of the 基礎杭
        /// mapping; CollectStructuralMembers turns them into pile and footing records.
        /// </summary>
        internal static List<FamilyInstance> GetFramingInstancesByFamily()
        {
            var collector = new FilteredElementCollector(Document);
            ElementCategoryFilter filter = new ElementCategoryFilter(BuiltInCategory.OST_StructuralFoundation);
            List<KeyValuePair<(EnumFamily, EnumMappingBuzai), MappingTable.MappingEntry>> mappings = MappingTable.MappingsByFamily.Where(item =>
            item.Key.Item2 == EnumMappingBuzai.基礎杭).ToList();
            List<string> familyNames = mappings.SelectMany(item => item.Value.Aliases).ToList();
            return collector.WherePasses(filter).WhereElementIsNotElementType()
                .ToElements().OfType<FamilyInstance>().Where(item
                => familyNames.Contains(item.Symbol.FamilyName)).ToList();
        }
        /// <summary>
        /// Start points, through Tomm, of the outer contour of the analytical panel associated with
        /// elementId. An element without an associated panel gives an empty list.
        /// </summary>
        internal static List<XYZ> GetPanelOutlinePoints(ElementId elementId)
        {
            List<XYZ> points = new List<XYZ>();
            AnalyticalToPhysicalAssociationManager manager = AnalyticalToPhysicalAssociationManager.
                GetAnalyticalToPhysicalAssociationManager(Document);
            ElementId associatedId = manager.GetAssociatedElementId(elementId);
            Element associated = Document.GetElement(associatedId);
            if (associated is AnalyticalPanel panel)
            {
                foreach (Line line in panel.GetOuterContour())
                {
                    points.Add(line.GetEndPoint(0).Tomm());
                }
            }
            return points;
        }
        /// <summary>
        /// End points, through Tomm, of the analytical member associated with a physical instance,
        /// or an empty list when there is no association.
        /// </summary>
        internal static List<XYZ> GetMemberEndpoints(FamilyInstance instance)
        {
            AnalyticalToPhysicalAssociationManager manager = AnalyticalToPhysicalAssociationManager.
                GetAnalyticalToPhysicalAssociationManager(Document);
            if (manager.HasAssociation(instance.Id))
            {
                ElementId associatedId = manager.GetAssociatedElementId(instance.Id);
                Element associated = Document.GetElement(associatedId);
                AnalyticalMember member = associated as AnalyticalMember;
                XYZ start = member.GetCurve().GetEndPoint(0).Tomm();
                XYZ end = member.GetCurve().GetEndPoint(1).Tomm();
                return new List<XYZ> { start, end };
            }
            return new List<XYZ>();
        }
        /// <summary>
        /// Deletes the analytical member associated with element, if there is one, and then deletes
        /// element itself. Needs an open transaction.
        /// </summary>
        internal static void DeleteWithAnalytical(Element element)
        {
            AnalyticalToPhysicalAssociationManager manager = AnalyticalToPhysicalAssociationManager.
                GetAnalyticalToPhysicalAssociationManager(Document);
            // A null manager, no association or an invalid associated id skips only the analytical
            // deletion; the element is still deleted below.
            if (manager != null && manager.HasAssociation(element.Id))
            {
                ElementId associatedId = manager.GetAssociatedElementId(element.Id);
                if (associatedId != ElementId.InvalidElementId)
                {
                    Element associated = Document.GetElement(associatedId);
                    if (associated != null && associated is Autodesk.Revit.DB.Structure.AnalyticalMember)
                    {
                        Autodesk.Revit.DB.Structure.AnalyticalMember member = Document.GetElement(associatedId)
                            as Autodesk.Revit.DB.Structure.AnalyticalMember;
                        Document.Delete(member.Id);
                    }
                }
            }
            Document.Delete(element.Id);
        }
        internal static AnalyticalMember GetAnalyticalMember(Element element)
        {
            AnalyticalToPhysicalAssociationManager manager = AnalyticalToPhysicalAssociationManager.
                GetAnalyticalToPhysicalAssociationManager(Document);
            if (manager.HasAssociation(element.Id))
            {
                return Document.GetElement(manager.
                GetAssociatedElementId(element.Id)) as AnalyticalMember;
            }
            return null;
        }
        /// <summary>
        /// Deletes the element and its associated analytical panel, when present, in one Delete
        /// call. Needs an open transaction.
        /// </summary>
        internal static void DeleteWithAnalyticalPanel(Element element)
        {
            List<ElementId> ids = new List<ElementId>();
            AnalyticalPanel panel = GetAnalyticalPanel(element);
            if (panel != null)
            {
                ids.Add(panel.Id);
            }
            ids.Add(element.Id);
            Document.Delete(ids);
        }
        internal static AnalyticalPanel GetAnalyticalPanel(Element element)
        {
            AnalyticalToPhysicalAssociationManager manager = AnalyticalToPhysicalAssociationManager.GetAnalyticalToPhysicalAssociationManager(Document);
            if (manager.HasAssociation(element.Id))
            {
                return Document.GetElement(manager.GetAssociatedElementId(element.Id)) as AnalyticalPanel;
            }
            return null;
        }
        /// <summary>
        /// Starts from the physical instance's analytical element and finds every hub whose
        /// connectors reference it, then every analytical element attached through those hubs. Each
        /// associated structural framing instance gets joins disallowed at both ends. The method
        /// works on the active document from CommandData rather than Document, and it opens no
        /// transaction, so the caller must hold one.
        /// </summary>
        internal static void DisallowJoinsAtEnds(FamilyInstance instance)
        {
            Document document = CommandData.Application.ActiveUIDocument.Document;
            AnalyticalToPhysicalAssociationManager manager = AnalyticalToPhysicalAssociationManager.
                GetAnalyticalToPhysicalAssociationManager(document);
            Element analytical = document.GetElement(manager.GetAssociatedElementId(instance.Id));
            if (analytical == null)
            {
                return;
            }
            var collector = new FilteredElementCollector(document);
            collector.OfClass(typeof(Hub));
            List<Element> hubs = collector.ToElements().ToList();
            // GetHubsConnectedTo can list a hub more than once, and the instance's own analytical
            // member is among those connected, so some members are processed more than once.
            foreach (Hub hub in GetHubsConnectedTo(analytical.Id, hubs))
            {
                foreach (object connector in hub.GetHubConnectorManager().Connectors)
                {
                    foreach (object reference in (connector as Connector).AllRefs)
                    {
                        Element owner = (reference as Connector).Owner;
                        FamilyInstance member = document.GetElement(manager.GetAssociatedElementId(owner.Id)) as FamilyInstance;
                        // An exception for one member is ignored so the remaining members are
                        // still processed.
                        try
                        {
                            if (member != null)
                            {
                                // The category id is compared with the framing built-in category
                                // value, so columns and other categories reached through a hub are
                                // left untouched.
                                long categoryId = member.Category.Id.Value;
                                if (categoryId.Equals((long)BuiltInCategory.OST_StructuralFraming))
                                {
                                    StructuralFramingUtils.DisallowJoinAtEnd(member, 0);
                                    StructuralFramingUtils.DisallowJoinAtEnd(member, 1);
                                }
                            }
                        }
                        catch (Exception)
                        {
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Interactive variant: prompts the user to pick an element, then runs the same hub walk as
        /// DisallowJoinsAtEnds inside its own transaction. A picked element that is not a family
        /// instance, or has no analytical element, ends the method without changes. Cancelling the
        /// pick raises the selection's cancellation exception to the caller.
        /// </summary>
        internal static void DisallowJoinAtPickedMember()
        {
            var uiApplication = CommandData.Application;
            UIDocument uiDocument = uiApplication.ActiveUIDocument;
            Document document = uiDocument.Document;
            Reference picked = uiDocument.Selection.PickObject(ObjectType.Element, StringTable.ReadTextAt21292Length26());
            FamilyInstance pickedInstance = document.GetElement(picked) as FamilyInstance;
            if (pickedInstance == null) return;
            AnalyticalToPhysicalAssociationManager manager = AnalyticalToPhysicalAssociationManager.
                GetAnalyticalToPhysicalAssociationManager(document);
            Element analytical = document.GetElement(manager.GetAssociatedElementId(pickedInstance.Id));
            if (analytical == null) return;
            FilteredElementCollector collector = new FilteredElementCollector(document);
            collector.OfClass(typeof(Hub));
            List<Element> hubs = collector.ToElements().ToList();
            // The transaction commits only after every hub is processed. If an exception escapes
            // first, disposing the uncommitted transaction rolls the changes back.
            using (Transaction transaction = new Transaction(document))
            {
                transaction.Start(StringTable.ReadTextAt21074Length52());
                foreach (Hub hub in GetHubsConnectedTo(analytical.Id, hubs))
                {
                    foreach (object connector in hub.GetHubConnectorManager().Connectors)
                    {
                        foreach (object reference in (connector as Connector).AllRefs)
                        {
                            Element owner = (reference as Connector).Owner;
                            FamilyInstance member = document.GetElement(manager.GetAssociatedElementId(owner.Id)) as FamilyInstance;
                            if (member == null) continue;
                            long categoryId = member.Category.Id.Value;
                            if (categoryId.Equals((long)BuiltInCategory.OST_StructuralFraming))
                            {
                                StructuralFramingUtils.DisallowJoinAtEnd(member, 0);
                                StructuralFramingUtils.DisallowJoinAtEnd(member, 1);
                            }
                        }
                    }
                }
                transaction.Commit();
            }
        }
        /// <summary>
        /// Returns the hubs among elements that have a connector referencing elementId. Each entry
        /// of elements is cast to Hub, so only hubs may be passed in. A hub is added once for each
        /// matching reference, so the list can hold duplicates.
        /// </summary>
        internal static List<Hub> GetHubsConnectedTo(ElementId elementId, List<Element> elements)
        {
            List<Hub> hubs = new List<Hub>();
            foreach (Element element in elements)
            {
                Hub hub = element as Hub;
                foreach (object connector in hub.GetHubConnectorManager().Connectors)
                {
                    foreach (object reference in (connector as Connector).AllRefs)
                    {
                        // Compares the owner of each connector reached through the hub with the
                        // element being searched for.
                        if ((reference as Connector).Owner.Id == elementId)
                        {
                            hubs.Add(hub);
                        }
                    }
                }
            }
            return hubs;
        }
        internal static bool IsSteelFamilyInstance(FamilyInstance instance)
        {
            return instance.StructuralMaterialType == StructuralMaterialType.Concrete;
        }
        /// <summary>
        /// Builds the MemberRecord list in a fixed order: columns, girders, joists, braces, walls,
        /// floors, then foundations. Point indices are shared across all of them, so a node used by
        /// both a column and a beam gets one index, and indices are handed out in this order.
        /// Elements whose family has no mapping are skipped. When logMissing is set, they are
        /// reported as one warning per family name.
        /// </summary>
        internal static List<MemberRecord> CollectStructuralMembers(bool logMissing = false)
        {
            List<MemberRecord> records = new List<MemberRecord>();
            // Starting a fresh list makes point indices start at 1 on every call.
            ModelSync.Frames = new List<PointIndexEntry>();
            List<(string, ElementId)> missingFamilies = new List<(string, ElementId)>();
            foreach (FamilyInstance column in GetColumnInstances())
            {
                List<XYZ> endpoints = GetColumnEndpoints(column);
                // A slanted column without a location curve comes back with no endpoints and is
                // skipped.
                if (endpoints.Count != 2) continue;

                string familyName = column.Symbol.FamilyName;
                EnumFamily family = MappingTable.FindFamilyForBuzais(familyName, new EnumMappingBuzai[] { EnumMappingBuzai.RC柱, EnumMappingBuzai.S柱, EnumMappingBuzai.SRC柱 }, out var mapping);

                // S and RC column mappings map to their own kinds; any other outcome falls to SRC.
                EnumKind kind = mapping switch
                {
                    EnumMappingBuzai.S柱 => EnumKind.S,
                    EnumMappingBuzai.RC柱 => EnumKind.RC,
                    _ => EnumKind.SRC
                };
                if (family == EnumFamily.no)
                {
                    missingFamilies.Add((familyName, column.Id));
                    continue;
                }
                else
                {
                    List<FoundationBuilder.ParamEntry> parameters = FoundationBuilder.BuildParameterList(column, family, endpoints, kind);
                    string typeName = column.Symbol.Name;
                    // The column loop has no try/catch. If the parameter list lacks the
                    // environment entry, Find returns null and the exception leaves this method.
                    string environment = (string)parameters.Find(m => m.paramNameText == StringTable.EnvironmentText()).ExportValue;
                    EnumBuzai buzai = GetBuzaiType(column.Symbol, EnumBuzaiSB.柱,
                        familyName);
                    // The first value of the position entry replaces the geometric endpoints only
                    // when it holds exactly two points.
                    List<XYZ> positions = (List<XYZ>)parameters.Find(m => m.paramNameText == StringTable.PositionText())
                        .Values.ElementAt(0);
                    XYZ start = positions.Count == 2 ? positions[0] : endpoints[0];
                    XYZ end = positions.Count == 2 ? positions[1] : endpoints[1];
                    // Points within GetPointIndex's tolerance share one index.
                    var startIndex = GetPointIndex(start);
                    var endIndex = GetPointIndex(end);

                    List<XYZ> nodes = new List<XYZ>() { start, end };
                    List<int> indices = new List<int>() { startIndex, endIndex };
                    records.Add(new MemberRecord(DiffCommon.EnumBuzaiType.柱, column, endpoints,
                        typeName, parameters, family, buzai, nodes, indices, kind, environment));
                }
            }
            // Pass 0 collects girders and pass 1 collects joists; the member type is cast from 1
            // or 2 to match.
            for (var i = 0; i < 2; i++)
            {
                var isSecondary = i == 1;
                DiffCommon.EnumBuzaiType memberType = (DiffCommon.EnumBuzaiType)(i == 1 ? 2 : 1);
                foreach (FamilyInstance beam in GetBeamInstances(isSecondary))
                {
                    try
                    {
                        List<XYZ> endpoints = GetFramingEndpoints(beam);
                        // Members lacking two ends, or whose ends coincide within 0.001, are
                        // skipped.
                        if (endpoints.Count != 2 || endpoints[0].DistanceTo(endpoints[1]) < 0.001)
                        {
                            continue;
                        }
                        string typeName = beam.Symbol.Name;
                        EnumMappingBuzai[] mappings = isSecondary ? new EnumMappingBuzai[] { EnumMappingBuzai.RC小梁
                      , EnumMappingBuzai.S小梁, EnumMappingBuzai.SRC小梁 }
                      : new EnumMappingBuzai[]{
                      EnumMappingBuzai.RC梁, EnumMappingBuzai.S梁, EnumMappingBuzai.SRC梁};
                        string familyName = beam.Symbol.FamilyName;
                        EnumFamily family = MappingTable.FindFamilyForBuzais(familyName, mappings, out EnumMappingBuzai mapping);
                        EnumKind kind = mapping switch
                        {
                            EnumMappingBuzai.RC梁 or EnumMappingBuzai.RC小梁 => EnumKind.RC,
                            EnumMappingBuzai.S梁 or EnumMappingBuzai.S小梁 => EnumKind.S,
                            _ => EnumKind.SRC
                        };
                        if (family == EnumFamily.no)
                        {
                            missingFamilies.Add((familyName, beam.Id));
                            continue;
                        }

                        List<FoundationBuilder.ParamEntry> parameters = FoundationBuilder.BuildBeamParams(isSecondary, beam, family, endpoints, kind, mapping);
                        // Anchorage is read only for girders, except in Talsator mode, where joists
                        // read it too. Find returning null throws, and the catch below logs it and
                        // skips the beam.
                        string anchorage = isSecondary ? "" : (string)parameters.Find(m =>
                       m.paramNameText == StringTable.AnchorageText()).ExportValue;
                        if (AppState.IsTalsator)
                        {
                            anchorage = (string)parameters.Find(m =>
                        m.paramNameText == StringTable.AnchorageText()).ExportValue;
                        }
                        EnumBuzai buzai = GetBuzaiType(beam.Symbol,
                            i == 0 ? EnumBuzaiSB.大梁 : EnumBuzaiSB.小梁, beam.Symbol.FamilyName);
                        List<XYZ> positions = (List<XYZ>)parameters.Find(m => m.paramNameText == StringTable.PositionText())
                        .Values.ElementAt(0);
                        XYZ start = positions.Count == 2 ? positions[0] : endpoints[0];
                        XYZ end = positions.Count == 2 ? positions[1] : endpoints[1];
                        var startIndex = GetPointIndex(start);
                        var endIndex = GetPointIndex(end);

                        List<XYZ> nodes = new List<XYZ>() { start, end };
                        List<int> indices = new List<int>() { startIndex, endIndex };
                        records.Add(new MemberRecord(memberType, beam, endpoints, typeName, parameters, family,
                            buzai, nodes, indices, kind, anchorage));
                    }
                    catch (Exception ex)
                    {
                        CommonHelpers.LogException(ex, "");
                    }
                }
            }
            // Braces use only the brace mapping and get no kind or note. Like columns, they run
            // without a try/catch.
            foreach (FamilyInstance brace in GetBraceInstances())
            {
                List<XYZ> endpoints = GetFramingEndpoints(brace);
                if (endpoints.Count != 2 || endpoints[0].DistanceTo(endpoints[1]) < 0.001)
                {
                    continue;
                }
                string familyName = brace.Symbol.FamilyName;
                EnumFamily family = MappingTable.FindFamilyForBuzai(familyName,
                    EnumMappingBuzai.ブレース);
                if (family == EnumFamily.no)
                {
                    missingFamilies.Add((familyName, brace.Id));
                    continue;
                }
                List<FoundationBuilder.ParamEntry> parameters = FoundationBuilder.BuildInstanceParams(brace, family, endpoints);
                List<XYZ> positions = (List<XYZ>)parameters.Find(m => m.paramNameText == StringTable.PositionText())
                    .Values.ElementAt(0);
                XYZ start = positions.Count == 2 ? positions[0] : endpoints[0];
                XYZ end = positions.Count == 2 ? positions[1] : endpoints[1];
                var startIndex = GetPointIndex(start);
                var endIndex = GetPointIndex(end);

                List<XYZ> nodes = new List<XYZ>() { start, end };
                List<int> indices = new List<int>() { startIndex, endIndex };
                records.Add(new MemberRecord(DiffCommon.EnumBuzaiType.ブレース, brace, endpoints,
                    brace.Symbol.Name, parameters, family, EnumBuzai.ブレース, nodes, indices));
            }
            // Openings are collected once and then matched to each wall by host id.
            List<Wall> walls = GetWalls();
            List<Opening> openings = GetOpenings();
            foreach (Wall wall in walls)
            {
                List<XYZ> outline = GetWallOutline(wall);
                List<Opening> wallOpenings = openings.Where(o => o.Host.Id == wall.Id).ToList();
                List<FoundationBuilder.ParamEntry> parameters = FoundationBuilder.BuildWallParams(wall, outline, wallOpenings);
                // The subtype text is read from the wall type, not from the wall instance.
                EnumBuzai buzai = GetParameterTextByName(wall.WallType, StringTable.BuzaiTypeText()).ToEnumBuzai();
                if (AppState.IsTalsator)
                {
                    buzai = EnumBuzai.壁;
                }
                List<XYZ> positions = (List<XYZ>)parameters.Find(item => item.paramNameText == StringTable.PositionText())
                    .Values.ElementAt(0);
                // A wall uses the position entry's points when it has any and its outline
                // otherwise; every node gets an index.
                List<XYZ> nodes = positions.Any() ? positions : outline;
                List<int> indices = nodes.Select(m => GetPointIndex(m)).ToList();

                records.Add(new MemberRecord(DiffCommon.EnumBuzaiType.壁, wall, outline,
                    wall.Name, parameters, EnumFamily.壁, buzai, nodes, indices));
            }
            foreach (Floor floor in GetFloors())
            {
                List<XYZ> outline = GetFloorProfilePoints(floor);
                if (outline.Count == 0) continue;
                // When the floor has an analytical panel, its points become the nodes, while the
                // sketch outline stays the record's points.
                List<XYZ> panelOutline = GetPanelOutlinePoints(floor.Id);
                if (AppState.IsTalsator)
                {
                    outline = FoundationBuilder.RemoveCollinearPoints(outline);
                    panelOutline = FoundationBuilder.RemoveCollinearPoints(panelOutline);
                }
                List<XYZ> nodes = panelOutline.Any() ? panelOutline : outline;
                try
                {
                    // If the panel starts at the outline's first point but its second point
                    // matches the outline's last, the two run in opposite directions, so the
                    // outline is reversed while keeping its first point. An outline A, B, C, D
                    // with nodes A, D, C, B becomes A, D, C, B. Index errors, such as a single
                    // node, are swallowed and the outline is kept.
                    if (GeometryFuncs.GeometryUtils.IsAlmostEqual(nodes[0], outline[0], 100) && GeometryFuncs.GeometryUtils.IsAlmostEqual(nodes[1], outline.Last(), 10))
                    {
                        List<XYZ> reversed = outline.ToList();
                        reversed.Reverse();
                        reversed.RemoveAt(reversed.Count - 1);
                        outline = new List<XYZ>() { outline[0] };
                        outline.AddRange(reversed);
                    }
                }
                catch (Exception)
                {
                }
                // The outline passed here is the one that may have been reversed above.
                List<FoundationBuilder.ParamEntry> parameters = FoundationBuilder.BuildFloorParameters(floor, outline, panelOutline);
                string sign = (string)parameters.Find(m => m.paramNameText == StringTable.SlabCodeText()).ExportValue;

                List<int> indices = nodes.Select(m => GetPointIndex(m)).ToList();
                records.Add(new MemberRecord(DiffCommon.EnumBuzaiType.スラブ, floor,
                    outline, floor.Name, parameters, EnumFamily.床, EnumBuzai.床, nodes, indices, EnumKind.no, sign));
            }
            // Foundations are matched to the mapping table by family name. Those without a point
            // location or a mapping are skipped, and any exception while building their record
            // drops just that foundation.
            foreach (FamilyInstance foundation in GetFramingInstancesByFamily())
            {
                if (!(foundation.Location is LocationPoint locationPoint)) continue;
                var location = locationPoint.Point.Tomm();
                string typeName = foundation.Symbol.Name;

                // FirstOrDefault over the key/value pairs returns a default pair whose Value is
                // null when no mapping has this family name.
                var entry = MappingTable.MappingsByFamily.FirstOrDefault(item => item.Value.FamilyName ==
            foundation.Symbol.FamilyName);
                if (entry.Value == null)
                {
                    continue;
                }
                // A pile gets a second point below its location, lowered by its length, while a
                // footing keeps one point. For a location at Z -1000 and a length of 12000, the
                // tip lies at Z -13000.
                bool isPile = entry.Key.Item1 == EnumFamily.杭;
                List<XYZ> points = new List<XYZ>() { location };
                try
                {
                    if (isPile)
                    {
                        double pileLength = GetParameterNumberByName(foundation, StringTable.PileLengthText(), false);
                        XYZ tip = location - pileLength * XYZ.BasisZ;
                        points.Add(tip);
                    }
                    List<FoundationBuilder.ParamEntry> parameters = isPile ? FoundationBuilder.BuildPileParameters(foundation, location) : FoundationBuilder.BuildFootingParameters(foundation, location);
                    if (isPile)
                    {
                        records.Add(new MemberRecord(DiffCommon.EnumBuzaiType.基礎, foundation, points, typeName, parameters,
                        EnumFamily.杭, EnumBuzai.基礎, null, null, EnumKind.杭, ""));
                    }
                    else
                    {
                        records.Add(new MemberRecord(DiffCommon.EnumBuzaiType.基礎, foundation, points, typeName, parameters,
                        entry.Key.Item1, EnumBuzai.基礎, null, null, EnumKind.基礎, ""));
                    }
                }
                catch
                {
                }
            }
            // Each distinct family name produces one warning. Its message lists the ids of all
            // that family's skipped elements, joined by a StringTable separator.
            if (logMissing)
            {
                if (missingFamilies.Any())
                {
                    List<string> familyNames = missingFamilies.Select(m => m.Item1).Distinct().ToList();
                    foreach (string familyName in familyNames)
                    {
                        string message = familyName + StringTable.ReadTextAt20302Length80() + missingFamilies.Where(m => m.Item1 == familyName).Select(m => m.Item2.ToString()).ConcatWith(StringTable.Fragment3892Len2()) + StringTable.ReadTextAt340Length2();
                        LogBuilder.entries.Add(new LogBuilder.LogEntry(EnumLogType.警告, message, "", ""));
                    }
                }
            }
            return records;
        }
        /// <summary>
        /// In Talsator mode the member subtype comes from the family name. Otherwise it is read from
        /// the element's type parameter. Categories not handled here fall through to 柱.
        /// </summary>
        internal static EnumBuzai GetBuzaiType(Element element, EnumBuzaiSB category, string familyName)
        {
            // Within each category the family-name tests run in order and the first match wins, so
            // a name containing two of the texts gets the subtype of the earlier test.
            if (AppState.IsTalsator)
            {
                if (category == EnumBuzaiSB.柱)
                {
                    if (!familyName.Contains(StringTable.ReadTextAt19880Length6()))
                    {
                        return EnumBuzai.柱;
                    }
                    return EnumBuzai.間柱;
                }
                else if (category == EnumBuzaiSB.大梁)
                {
                    if (familyName.Contains(StringTable.ReadTextAt13778Length4()))
                    {
                        return EnumBuzai.基礎大梁;
                    }
                    if (familyName.Contains(StringTable.ReadTextAt12990Length4()))
                    {
                        return EnumBuzai.片持大梁;
                    }
                    if (familyName.Contains(StringTable.ReadTextAt16068Length6()))
                    {
                        return EnumBuzai.片持基礎大梁;
                    }
                    return EnumBuzai.大梁;
                }
                else if (category == EnumBuzaiSB.小梁)
                {
                    if (familyName.Contains(StringTable.ReadTextAt2226Length4()))
                    {
                        return EnumBuzai.基礎小梁;
                    }
                    if (familyName.Contains(StringTable.ReadTextAt15660Length4()))
                    {
                        return EnumBuzai.片持小梁;
                    }
                    if (familyName.Contains(StringTable.ReadTextAt2224Length6()))
                    {
                        return EnumBuzai.片持基礎小梁;
                    }
                    return EnumBuzai.小梁;
                }
                else if (category == EnumBuzaiSB.ブレース)
                {
                    return EnumBuzai.ブレース;
                }
                else if (category == EnumBuzaiSB.壁)
                {
                    return EnumBuzai.壁;
                }
                else if (category == EnumBuzaiSB.床)
                {
                    return EnumBuzai.床;
                }
                else if (category == EnumBuzaiSB.基礎杭)
                {
                    return EnumBuzai.基礎;
                }
            }
            else
            {
                // Outside Talsator mode the subtype text comes from a parameter of the element
                // passed in, and the callers here pass the family symbol.
                return GetParameterTextByName(element, StringTable.BuzaiTypeText()).ToEnumBuzai();
            }
            return EnumBuzai.柱;
        }
        /// <summary>
        /// Angle from +X to the hand orientation, measured about +Z in the range 0 to 2π and then
        /// passed through ToAng. A hand orientation along +Y gives π/2 before ToAng.
        /// </summary>
        internal static double GetRotationAngle(FamilyInstance instance)
        {
            return Autodesk.Revit.DB.XYZ.BasisX.AngleOnPlaneTo(instance.HandOrientation, Autodesk.Revit.DB.XYZ.BasisZ).ToAng();
        }
        /// <summary>
        /// Inverts NamingUtils.IsValidName, so true means Revit would reject the name.
        /// </summary>
        internal static bool IsInvalidName(string name)
        {
            return !Autodesk.Revit.DB.NamingUtils.IsValidName(name);
        }
        /// <summary>
        /// Handler with the signature of Revit's failures-processing event. It removes every
        /// warning from the current failure set and lets processing continue, leaving errors
        /// untouched.
        /// </summary>
        internal static void DismissWarnings(object sender, FailuresProcessingEventArgs e)
        {
            FailuresAccessor accessor = e.GetFailuresAccessor();
            accessor.DeleteAllWarnings();
            e.SetProcessingResult(FailureProcessingResult.Continue);
        }
        /// <summary>
        /// Returns the index of a stored point within tolerance 1 of pt, or registers a new entry.
        /// A new index is one above the current maximum: the first point gets 1, a second distant
        /// point gets 2, and a point near the first gets 1 again. The search is linear and compares
        /// pt with the rounded points stored earlier.
        /// </summary>
        internal static int GetPointIndex(XYZ pt)
        {
            PointIndexEntry existing = ModelSync.Frames.Find(m => GeometryFuncs.GeometryUtils.IsAlmostEqual(m.Point, pt, 1));
            if (existing != null) return existing.Index;
            // Creating the entry reads Levels, so SortLevelsByElevation must have run.
            PointIndexEntry entry = new PointIndexEntry(ModelSync.Frames.Any() ? ModelSync.Frames.Max(item => item.Index) + 1 : 1, GeometryFuncs.GeometryUtils.RoundPoint(pt));
            ModelSync.Frames.Add(entry);
            return entry.Index;
        }
        /// <summary>
        /// One collected structural element: its geometry in Points, its analysis nodes with their
        /// shared indices, the parameter list built for it, and codes taken from those parameters.
        /// </summary>
        internal class MemberRecord
        {
            internal DiffCommon.EnumBuzaiType MemberType;
            internal Element Element;
            internal string Name;
            internal string ExportValue;
            internal string Note;
            internal string Mark;
            internal List<XYZ> Points;
            internal EnumKind Role;
            internal List<XYZ> Nodes;
            internal List<int> Indices;
            internal EnumFamily Family;
            internal EnumBuzai Kind;
            /// <summary>
            /// Starts at -1; nothing in this class changes it.
            /// </summary>
            internal int SectionIndex = -1;
            /// <summary>
            /// Computed from Points on each access, so it follows any change to that list.
            /// </summary>
            internal XYZ Centroid
            {
                get
                {
                    return GeometryUtils.Centroid(Points);
                }
            }
            internal List<FoundationBuilder.ParamEntry> Parameters;
            /// <summary>
            /// Copies the arguments and derives Mark and ExportValue from the element and its
            /// parameters. Mark is the element's mark parameter text, replaced by a new GUID-based
            /// string with a StringTable prefix when empty. ExportValue is the panel code for
            /// floors and walls and the member code for everything else, or empty when the entry is
            /// missing. Null nodes or indices, which foundations pass, become empty lists.
            /// </summary>
            internal MemberRecord(DiffCommon.EnumBuzaiType 
                memberType, Element element, List<XYZ> points, string name
                , List<FoundationBuilder.ParamEntry> parameters, EnumFamily family, EnumBuzai kind
                , List<XYZ> nodes = null, List<int> indices = null
                , EnumKind role = EnumKind.no, string note = "")
            {
                MemberType = memberType;
                Element = element;
                Mark = RevitModelHelper.GetParameterTextByName(element, StringTable.MarkParameterText());
                if (Mark == "") Mark = CommonHelpers.NewGuidString(StringTable.DefaultMarkPrefixText());
                Points = points;
                Role = role;
                Name = name;
                Parameters = parameters;
                Family = family;
                if (Family == EnumFamily.床 || Family == EnumFamily.壁)
                {
                    ExportValue = (string)parameters.Find(item => item.OriginalName == StringTable.PanelCodeText())
                        ?.ExportValue ?? "";
                }
                else
                {
                    ExportValue = (string)parameters.Find(item => item.OriginalName == StringTable.MemberCodeText())
                        ?.ExportValue ?? "";
                }
                Note = note;

                Kind = kind;
                Nodes = nodes ?? new List<XYZ>();
                Indices = indices ?? new List<int>();
            }
        }
        /// <summary>
        /// A shared analysis point: its index, its rounded coordinates, the name of the nearest
        /// level, and counters and labels that start at zero or empty.
        /// </summary>
        internal class PointIndexEntry
        {
            /// <summary>
            /// Name of the level whose Elevation, through Tomm, is closest to Point.Z. With levels
            /// at 0 and 3500 and a point at Z 3000, the differences are 3000 and 500, so the second
            /// level is chosen. On a tie, the first level in Levels wins.
            /// </summary>
            internal string m_strAxisZ { get; private set; }
            internal PointIndexEntry(int 
                index, XYZ point)
            {
                Index = index;
                Point = point;
                // Levels must be set and non-empty, because Min throws on an empty sequence.
                var heights = RevitModelHelper.Levels.Select(item => (item.Name, Math.Abs(item.Elevation.Tomm() - Point.Z))).ToList();
                var minDiffHeight = heights.Min(item => item.Item2);
                m_strAxisZ = heights.Find(item => item.Item2 == minDiffHeight).Item1;
                OffsetCount = 0;
                LinkCount = 0;
                SpanCount = 0;
                ShiftCount = 0;
                RankCount = 0;
                Tag = "";
                Label = "";
            }
            internal int Index;
            internal int OffsetCount;
            internal int LinkCount;
            internal int SpanCount;
            internal XYZ Point;
            internal int ShiftCount;
            internal int RankCount;
            internal string Tag;
            internal string Label;
        }
    }
}
