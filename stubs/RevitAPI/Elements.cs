// Stand-in for Revit's API (RevitAPI.dll), element part: the kinds of element the add-in creates and
// reads (levels, views, grids, families and their instances, walls, floors and their sketches,
// openings, materials, groups, analytical members and panels with their hubs) and the creation
// calls. Elements keep what they are created with and what is set on them; only the members the
// add-in calls, plus public constructors for what a project brings with it (loaded families and
// their types, wall, floor, view and cover types), since the add-in creates none of those.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Autodesk.Revit.DB.Structure;

namespace Autodesk.Revit.DB
{
    /// <summary>
    /// Models Revit elements as plain objects that keep what they were created with, registered
    /// through Document.Add and found again by type or owner. A Location keeps its owning element,
    /// so Rotate turns both the location and the owner, which for a family instance also turns its
    /// hand and facing directions. Walls and floors store their boundary as a Sketch, whose model
    /// lines carry a loop index; Profile regroups them into loops in that index order. Setting an
    /// analytical member's curve adds a hub at each end unless one already lies within
    /// CurveTolerance, and a hub's connectors are rebuilt on each call from the members ending at
    /// its point. The association manager writes each pair into the document's Associations in both
    /// directions, so either id looks up the other.
    /// </summary>
    public abstract class Location
    {
        internal Element Owner;
        internal abstract void Move(XYZ offset);
        internal abstract void Turn(XYZ origin, XYZ direction, double angle);
        internal Location Copy(Element owner) { var copy = (Location)MemberwiseClone(); copy.Owner = owner; return copy; }

        public bool Rotate(Line axis, double angle)
        {
            XYZ origin = axis.GetEndPoint(0), direction = axis.GetEndPoint(1) - origin;
            Turn(origin, direction, angle);
            Owner?.Rotate(origin, direction, angle);
            return true;
        }
    }

    public class LocationPoint : Location
    {
        internal LocationPoint(XYZ point) { Point = point; }
        public XYZ Point { get; private set; }
        internal override void Move(XYZ offset) => Point += offset;
        internal override void Turn(XYZ origin, XYZ direction, double angle) => Point = Point.Rotated(origin, direction, angle);
    }

    public class LocationCurve : Location
    {
        internal LocationCurve(Curve curve) { Curve = curve; }
        public Curve Curve { get; private set; }
        internal override void Move(XYZ offset) => Curve = Curve.Mapped(p => p + offset);
        internal override void Turn(XYZ origin, XYZ direction, double angle) => Curve = Curve.Mapped(p => p.Rotated(origin, direction, angle));
    }

    public class Level : Element
    {
        private Level(Document document, double elevation) : base(document) { Elevation = elevation; }

        public double Elevation { get; set; }
        // The project base point stands at the origin, so both elevations are the same.
        public double ProjectElevation => Elevation;
        public override Category Category => Document.Settings.Categories.get_Item(BuiltInCategory.OST_Levels);

        public static Level Create(Document document, double elevation) =>
            document.Add(new Level(document, elevation) { Name = "Level " + (document.Elements.OfType<Level>().Count() + 1) });
        internal override void Move(XYZ offset) => Elevation += offset.Z;
    }

    public class Grid : Element
    {
        private Grid(Document document, Curve curve) : base(document) { Curve = curve; }

        public Curve Curve { get; private set; }
        internal (double Bottom, double Top) VerticalExtents { get; private set; }
        public override Category Category => Document.Settings.Categories.get_Item(BuiltInCategory.OST_Grids);

        public static Grid Create(Document document, Line line) =>
            document.Add(new Grid(document, line) { Name = (document.Elements.OfType<Grid>().Count() + 1).ToString() });
        public void SetVerticalExtents(double bottom, double top) => VerticalExtents = (bottom, top);
        internal override void Move(XYZ offset) => Curve = Curve.Mapped(p => p + offset);
    }

    public enum ViewFamily { FloorPlan, Legend, StructuralPlan }

    public class ViewFamilyType : ElementType
    {
        public ViewFamilyType(Document document, string name, ViewFamily viewFamily) : base(document, name, viewFamily.ToString())
        {
            ViewFamily = viewFamily;
            document.Add(this);
        }
        public ViewFamily ViewFamily { get; }
    }

    public class ViewPlan : Element
    {
        private ViewPlan(Document document) : base(document) { }
        internal ElementId GenLevelId { get; private set; }

        public static ViewPlan Create(Document document, ElementId viewFamilyTypeId, ElementId levelId)
        {
            if (!(document.GetElement(viewFamilyTypeId) is ViewFamilyType type) || type.ViewFamily == ViewFamily.Legend) throw new ArgumentException("Not a plan view type.", nameof(viewFamilyTypeId));
            if (!(document.GetElement(levelId) is Level level)) throw new ArgumentException("Not a level.", nameof(levelId));
            return document.Add(new ViewPlan(document) { Name = level.Name, GenLevelId = levelId, TypeId = viewFamilyTypeId });
        }
    }

    public class Family : Element
    {
        private readonly BuiltInCategory category;

        public Family(Document document, string name, BuiltInCategory category, StructuralMaterialType materialType) : base(document)
        {
            Name = name;
            this.category = category;
            StructuralMaterialType = materialType;
            document.Add(this);
        }

        internal Category FamilyCategory => Document.Settings.Categories.get_Item(category);
        internal StructuralMaterialType StructuralMaterialType { get; }

        public ISet<ElementId> GetFamilySymbolIds() => new HashSet<ElementId>(Document.Elements.OfType<FamilySymbol>().Where(s => s.Family == this).Select(s => s.Id));
    }

    public class FamilySymbol : ElementType
    {
        public FamilySymbol(Family family, string name) : base(family.Document, name, family.Name)
        {
            Family = family;
            Document.Add(this);
        }

        internal Family Family { get; }
        public override Category Category => Family.FamilyCategory;
        public bool IsActive { get; private set; }
        public void Activate() => IsActive = true;
    }

    public class FamilyInstance : Element
    {
        internal readonly bool[] JoinAllowedAtEnd = { true, true };

        internal FamilyInstance(Document document, FamilySymbol symbol, StructuralType structuralType) : base(document)
        {
            TypeId = symbol.Id;
            StructuralType = structuralType;
            StructuralUsage = structuralType == StructuralType.Beam ? StructuralInstanceUsage.Girder
                : structuralType == StructuralType.Brace ? StructuralInstanceUsage.Brace : StructuralInstanceUsage.Other;
        }

        public FamilySymbol Symbol => Document.GetElement(TypeId) as FamilySymbol;
        public override string Name { get => Symbol?.Name ?? ""; set { } }
        public override Category Category => Symbol?.Category;
        internal StructuralType StructuralType { get; }
        public StructuralInstanceUsage StructuralUsage { get; set; }
        public StructuralMaterialType StructuralMaterialType => Symbol.Family.StructuralMaterialType;
        public bool IsSlantedColumn => StructuralType == StructuralType.Column && Location is LocationCurve;
        public XYZ HandOrientation { get; private set; } = XYZ.BasisX;
        public XYZ FacingOrientation { get; private set; } = XYZ.BasisY;

        // Along a horizontal member the hand runs with the member and the facing across it.
        internal void Orient(Curve curve)
        {
            XYZ direction = (curve.GetEndPoint(1) - curve.GetEndPoint(0)).Normalize();
            XYZ across = XYZ.BasisZ.CrossProduct(direction);
            if (across.GetLength() < 1e-9) return;
            HandOrientation = direction;
            FacingOrientation = across.Normalize();
        }

        internal override void Rotate(XYZ origin, XYZ direction, double angle)
        {
            HandOrientation = HandOrientation.Rotated(XYZ.Zero, direction, angle);
            FacingOrientation = FacingOrientation.Rotated(XYZ.Zero, direction, angle);
        }

        // The types this instance may take: those of its family.
        public ICollection<ElementId> GetValidTypes() => Symbol.Family.GetFamilySymbolIds().ToList();
    }

    public class CompoundStructure
    {
        private readonly List<(MaterialFunctionAssignment Function, double Width, ElementId MaterialId)> layers = new List<(MaterialFunctionAssignment, double, ElementId)>();

        public static CompoundStructure CreateSingleLayerCompoundStructure(MaterialFunctionAssignment layerFunction, double width, ElementId materialId)
        {
            var structure = new CompoundStructure();
            structure.layers.Add((layerFunction, width, materialId));
            return structure;
        }
        // sampleHeight is the height a wall type's vertical structure is drawn against.
        public static CompoundStructure CreateSingleLayerCompoundStructure(double sampleHeight, MaterialFunctionAssignment layerFunction, double width, ElementId materialId) =>
            CreateSingleLayerCompoundStructure(layerFunction, width, materialId);

        public EndCapCondition EndCap { get; set; }
        public int StructuralMaterialIndex { get; set; }
        public double GetLayerWidth(int layerIdx) => layers[layerIdx].Width;
        public ElementId GetMaterialId(int layerIdx) => layers[layerIdx].MaterialId;
    }

    public enum MaterialFunctionAssignment { Structure }
    public enum EndCapCondition { NoEndCap }

    public class HostObjAttributes : ElementType
    {
        private CompoundStructure structure;
        internal HostObjAttributes(Document document, string name, string familyName) : base(document, name, familyName) { }

        /// <summary>
        /// Here the very object last passed to SetCompoundStructure comes back, and null before any
        /// is set, so changes made to it show at once; in Revit they take effect only once the
        /// structure is set back with SetCompoundStructure.
        /// </summary>
        public CompoundStructure GetCompoundStructure() => structure;
        public void SetCompoundStructure(CompoundStructure structure) => this.structure = structure;
    }

    public enum WallKind { Basic }

    public class WallType : HostObjAttributes
    {
        public WallType(Document document, string name) : base(document, name, "Basic Wall") { document.Add(this); }
        public WallKind Kind => WallKind.Basic;
        public override Category Category => Document.Settings.Categories.get_Item(BuiltInCategory.OST_Walls);
    }

    public class FloorType : HostObjAttributes
    {
        public FloorType(Document document, string name, bool isFoundationSlab) : base(document, name, isFoundationSlab ? "Foundation Slab" : "Floor")
        {
            IsFoundationSlab = isFoundationSlab;
            document.Add(this);
        }
        public bool IsFoundationSlab { get; }
        public override Category Category => Document.Settings.Categories.get_Item(BuiltInCategory.OST_Floors);
    }

    // The boundary of a floor or a profile wall: model lines belonging to the sketch, one loop each.
    public class Sketch : Element
    {
        internal Sketch(Document document) : base(document) { }

        internal static Sketch Create(Element owner, IEnumerable<IEnumerable<Curve>> loops)
        {
            Document document = owner.Document;
            Sketch sketch = document.Add(new Sketch(document) { OwnerId = owner.Id });
            int loop = 0;
            foreach (IEnumerable<Curve> curves in loops)
            {
                foreach (Curve curve in curves) document.Add(new ModelLine(document, curve, loop) { OwnerId = sketch.Id });
                loop++;
            }
            return sketch;
        }

        public CurveArrArray Profile => new CurveArrArray(Document.Owned(Id).OfType<CurveElement>().GroupBy(l => l.Loop).OrderBy(g => g.Key)
            .Select(g => new CurveArray(g.Select(l => l.GeometryCurve))));

        internal static ElementId Of(Element owner) => owner.Document.Owned(owner.Id).OfType<Sketch>().FirstOrDefault()?.Id ?? ElementId.InvalidElementId;
    }

    public class CurveElement : Element
    {
        internal CurveElement(Document document, Curve curve, int loop) : base(document) { GeometryCurve = curve; Loop = loop; }

        public Curve GeometryCurve { get; private set; }
        internal int Loop { get; }
        internal override void Move(XYZ offset) => GeometryCurve = GeometryCurve.Mapped(p => p + offset);

        // The other lines of the same sketch that touch the given end of this one.
        public ISet<ElementId> GetAdjoinedCurveElements(int end)
        {
            XYZ point = GeometryCurve.GetEndPoint(end);
            return new HashSet<ElementId>(Document.Owned(OwnerId).OfType<CurveElement>().Where(c => c != this
                && (c.GeometryCurve.GetEndPoint(0).DistanceTo(point) < Autodesk.Revit.ApplicationServices.Application.CurveTolerance
                    || c.GeometryCurve.GetEndPoint(1).DistanceTo(point) < Autodesk.Revit.ApplicationServices.Application.CurveTolerance)).Select(c => c.Id));
        }
    }

    public class ModelLine : CurveElement { internal ModelLine(Document d, Curve c, int loop) : base(d, c, loop) { } }

    public class Wall : Element
    {
        private Wall(Document document) : base(document) { }

        public override Category Category => Document.Settings.Categories.get_Item(BuiltInCategory.OST_Walls);
        public WallType WallType => Document.GetElement(TypeId) as WallType;
        public ElementId SketchId => Sketch.Of(this);

        // A wall from a closed profile in a vertical plane: the profile becomes its sketch, the
        // location line runs along the foot of the profile, base offset and height follow from it.
        public static Wall Create(Document document, IList<Curve> profile, ElementId wallTypeId, ElementId levelId, bool structural)
        {
            if (!(document.GetElement(wallTypeId) is WallType)) throw new ArgumentException("Not a wall type.", nameof(wallTypeId));
            if (!(document.GetElement(levelId) is Level level)) throw new ArgumentException("Not a level.", nameof(levelId));
            List<XYZ> points = profile.SelectMany(c => new[] { c.GetEndPoint(0), c.GetEndPoint(1) }).ToList();
            double bottom = points.Min(p => p.Z), top = points.Max(p => p.Z);
            var ends = (from a in points from b in points orderby new XYZ(a.X - b.X, a.Y - b.Y, 0).GetLength() descending select (a, b)).First();
            var wall = document.Add(new Wall(document) { TypeId = wallTypeId });
            wall.Location = new LocationCurve(Line.CreateBound(new XYZ(ends.a.X, ends.a.Y, bottom), new XYZ(ends.b.X, ends.b.Y, bottom))) { Owner = wall };
            wall.SetParameter(BuiltInParameter.WALL_BASE_CONSTRAINT, levelId);
            wall.SetParameter(BuiltInParameter.WALL_BASE_OFFSET, bottom - level.Elevation);
            wall.SetParameter(BuiltInParameter.WALL_HEIGHT_TYPE, ElementId.InvalidElementId);
            wall.SetParameter(BuiltInParameter.WALL_USER_HEIGHT_PARAM, top - bottom);
            wall.SetParameter(BuiltInParameter.WALL_TOP_OFFSET, 0.0);
            Sketch.Create(wall, new[] { profile });
            return wall;
        }
    }

    public enum FloorFace { Top }

    public class Floor : Element
    {
        private Line slopeArrow;
        private double slope;
        private Floor(Document document) : base(document) { }

        public override Category Category => Document.Settings.Categories.get_Item(BuiltInCategory.OST_Floors);
        public FloorType FloorType => Document.GetElement(TypeId) as FloorType;
        public ElementId SketchId => Sketch.Of(this);

        // With a slope arrow the top rises by slope (a tangent) along the arrow, from the level at
        // its start.
        public static Floor Create(Document document, IList<CurveLoop> profile, ElementId floorTypeId, ElementId levelId, bool isStructural, Line slopeArrow, double slope)
        {
            if (!(document.GetElement(floorTypeId) is FloorType)) throw new ArgumentException("Not a floor type.", nameof(floorTypeId));
            if (!(document.GetElement(levelId) is Level)) throw new ArgumentException("Not a level.", nameof(levelId));
            var floor = document.Add(new Floor(document) { TypeId = floorTypeId, slopeArrow = slopeArrow, slope = slope });
            floor.SetParameter(BuiltInParameter.LEVEL_PARAM, levelId);
            floor.SetParameter(BuiltInParameter.FLOOR_HEIGHTABOVELEVEL_PARAM, 0.0);
            Sketch.Create(floor, profile);
            return floor;
        }

        internal override void Move(XYZ offset)
        {
            if (slopeArrow != null) slopeArrow = (Line)slopeArrow.Mapped(p => p + offset);
        }

        // The point of the top face straight above or below the given point; null outside the
        // floor's outer loop.
        public XYZ GetVerticalProjectionPoint(XYZ point, FloorFace floorFace)
        {
            // This stub tests only the start points of the outer loop's curves with an even–odd
            // ray cast, so arcs count as their chords and inner loops are not subtracted, and it
            // gets the height from the level, the offset and the slope arrow rather than from the
            // face geometry that Revit projects onto. For example, with offset 0, slope 0.1 and
            // the arrow starting at x = 0 and pointing along +X, a point at x = 10 gives the level
            // elevation + 1.
            if (!(Document.GetElement(SketchId) is Sketch sketch)) return null;
            List<XYZ> outline = sketch.Profile.get_Item(0).Cast<Curve>().Select(c => c.GetEndPoint(0)).ToList();
            bool inside = false;
            for (int i = 0, j = outline.Count - 1; i < outline.Count; j = i++)
            {
                XYZ a = outline[i], b = outline[j];
                if ((a.Y > point.Y) != (b.Y > point.Y) && point.X < (b.X - a.X) * (point.Y - a.Y) / (b.Y - a.Y) + a.X) inside = !inside;
            }
            if (!inside) return null;
            double z = ((Level)Document.GetElement(LevelId)).Elevation + get_Parameter(BuiltInParameter.FLOOR_HEIGHTABOVELEVEL_PARAM).AsDouble();
            if (slopeArrow != null)
            {
                XYZ start = slopeArrow.GetEndPoint(0);
                XYZ direction = new XYZ(slopeArrow.GetEndPoint(1).X - start.X, slopeArrow.GetEndPoint(1).Y - start.Y, 0).Normalize();
                z += slope * new XYZ(point.X - start.X, point.Y - start.Y, 0).DotProduct(direction);
            }
            return new XYZ(point.X, point.Y, z);
        }
    }

    public class Opening : Element
    {
        // The category the add-in collects wall openings by.
        private static readonly Category OpeningCategory = new Category((BuiltInCategory)(-2000997));
        private Opening(Document document) : base(document) { }

        public override Category Category => OpeningCategory;
        public Element Host => Document.GetElement(OwnerId);
        public IList<XYZ> BoundaryRect { get; private set; }
        internal static Opening Create(Wall wall, XYZ pntStart, XYZ pntEnd) =>
            wall.Document.Add(new Opening(wall.Document) { OwnerId = wall.Id, BoundaryRect = new List<XYZ> { pntStart, pntEnd } });
        internal override void Move(XYZ offset) => BoundaryRect = BoundaryRect.Select(p => p + offset).ToList();
    }

    public class Color
    {
        public Color(byte red, byte green, byte blue) { Red = red; Green = green; Blue = blue; }
        internal byte Red { get; }
        internal byte Green { get; }
        internal byte Blue { get; }
    }

    public class Material : Element
    {
        private Material(Document document) : base(document) { }

        public override Category Category => Document.Settings.Categories.get_Item(BuiltInCategory.OST_Materials);
        public Color Color { get; set; } = new Color(127, 127, 127);

        public static ElementId Create(Document document, string name)
        {
            if (document.Elements.OfType<Material>().Any(m => m.Name == name)) throw new ArgumentException("The name is already in use.", nameof(name));
            return document.Add(new Material(document) { Name = name }).Id;
        }
        public Material Duplicate(string name)
        {
            var copy = (Material)Document.GetElement(Create(Document, name));
            copy.Color = Color;
            return copy;
        }
    }

    public class Group : Element
    {
        internal Group(Document document, IEnumerable<ElementId> members) : base(document) { Members = members.ToList(); }
        internal List<ElementId> Members { get; }
    }

    // Hubs join analytical members at their ends; a hub's connectors refer to those of the members
    // whose ends are at the hub's point.
    public class Hub : Element
    {
        private Hub(Document document, XYZ point) : base(document) { Point = point; }
        internal XYZ Point { get; private set; }
        internal override void Move(XYZ offset) => Point += offset;

        internal static void AddAt(Document document, IEnumerable<XYZ> points)
        {
            foreach (XYZ point in points)
            {
                if (!document.Elements.OfType<Hub>().Any(h => h.Point.DistanceTo(point) < Autodesk.Revit.ApplicationServices.Application.CurveTolerance))
                {
                    document.Add(new Hub(document, point));
                }
            }
        }

        public ConnectorManager GetHubConnectorManager() => new ConnectorManager(new ConnectorSet(
            Document.Elements.OfType<AnalyticalMember>().Where(m => Enumerable.Range(0, 2).Any(i => m.GetCurve().GetEndPoint(i).DistanceTo(Point) < Autodesk.Revit.ApplicationServices.Application.CurveTolerance))
                .Select(m => new Connector(this, new ConnectorSet(new[] { new Connector(m, new ConnectorSet(new Connector[0])) })))));
    }

    public class ConnectorManager
    {
        internal ConnectorManager(ConnectorSet connectors) { Connectors = connectors; }
        public ConnectorSet Connectors { get; }
    }

    public class ConnectorSet : IEnumerable
    {
        private readonly List<Connector> connectors;
        internal ConnectorSet(IEnumerable<Connector> connectors) { this.connectors = connectors.ToList(); }
        public IEnumerator GetEnumerator() => connectors.GetEnumerator();
    }

    public class Connector
    {
        internal Connector(Element owner, ConnectorSet allRefs) { Owner = owner; AllRefs = allRefs; }
        public Element Owner { get; }
        public ConnectorSet AllRefs { get; }
    }
}

namespace Autodesk.Revit.Creation
{
    using Autodesk.Revit.DB;

    public class Document
    {
        private readonly Autodesk.Revit.DB.Document document;
        internal Document(Autodesk.Revit.DB.Document document) { this.document = document; }

        private FamilyInstance Place(FamilySymbol symbol, StructuralType structuralType, Location location)
        {
            if (!symbol.IsActive) throw new Autodesk.Revit.Exceptions.InvalidOperationException("The symbol is not active.");
            var instance = document.Add(new FamilyInstance(document, symbol, structuralType));
            instance.Location = location;
            location.Owner = instance;
            return instance;
        }

        // The level above the given one, or the level itself at the top.
        private Level Above(Level level) =>
            document.Elements.OfType<Level>().Where(l => l.Elevation > level.Elevation).OrderBy(l => l.Elevation).FirstOrDefault() ?? level;

        // A member along a curve: a beam or brace has the level for reference, a slanted column
        // runs from the level to the one above.
        public FamilyInstance NewFamilyInstance(Curve curve, FamilySymbol symbol, Level level, StructuralType structuralType)
        {
            FamilyInstance instance = Place(symbol, structuralType, new LocationCurve(curve));
            instance.Orient(curve);
            if (structuralType == StructuralType.Column)
            {
                Level top = Above(level);
                instance.SetParameter(BuiltInParameter.FAMILY_BASE_LEVEL_PARAM, level.Id);
                instance.SetParameter(BuiltInParameter.FAMILY_BASE_LEVEL_OFFSET_PARAM, curve.GetEndPoint(0).Z - level.Elevation);
                instance.SetParameter(BuiltInParameter.FAMILY_TOP_LEVEL_PARAM, top.Id);
                instance.SetParameter(BuiltInParameter.FAMILY_TOP_LEVEL_OFFSET_PARAM, curve.GetEndPoint(1).Z - top.Elevation);
            }
            else
            {
                instance.SetParameter(BuiltInParameter.INSTANCE_REFERENCE_LEVEL_PARAM, level.Id);
            }
            return instance;
        }

        // A member at a point: a column stands from the point up to the next level, anything else
        // sits on the level at the point's height.
        public FamilyInstance NewFamilyInstance(XYZ location, FamilySymbol symbol, Level level, StructuralType structuralType)
        {
            FamilyInstance instance = Place(symbol, structuralType, new LocationPoint(location));
            if (structuralType == StructuralType.Column)
            {
                Level top = Above(level);
                instance.SetParameter(BuiltInParameter.FAMILY_BASE_LEVEL_PARAM, level.Id);
                instance.SetParameter(BuiltInParameter.FAMILY_BASE_LEVEL_OFFSET_PARAM, location.Z - level.Elevation);
                instance.SetParameter(BuiltInParameter.FAMILY_TOP_LEVEL_PARAM, top.Id);
                instance.SetParameter(BuiltInParameter.FAMILY_TOP_LEVEL_OFFSET_PARAM, 0.0);
            }
            else
            {
                instance.SetParameter(BuiltInParameter.FAMILY_LEVEL_PARAM, level.Id);
                instance.SetParameter(BuiltInParameter.INSTANCE_FREE_HOST_OFFSET_PARAM, location.Z - level.Elevation);
            }
            return instance;
        }

        public Group NewGroup(ICollection<ElementId> elementIds)
        {
            if (elementIds.Count == 0 || elementIds.Any(id => document.GetElement(id) == null)) throw new ArgumentException("The elements to group are not in the document.", nameof(elementIds));
            return document.Add(new Group(document, elementIds));
        }

        public Opening NewOpening(Wall wall, XYZ pntStart, XYZ pntEnd) => Opening.Create(wall, pntStart, pntEnd);
    }
}

namespace Autodesk.Revit.DB.Structure
{
    using Autodesk.Revit.DB;

    public enum StructuralType { Beam, Brace, Column, Footing }
    public enum StructuralInstanceUsage { Brace, Girder, HorizontalBracing, Joist, KickerBracing, Other }
    public enum StructuralMaterialType { Concrete, Steel }
    public enum ZJustification { Bottom, Center, Top }
    public enum AnalyticalStructuralRole { }

    public class AnalyticalMember : Element
    {
        private Curve curve;
        private AnalyticalMember(Document document) : base(document) { }

        // A hub stands at each end.
        public static AnalyticalMember Create(Document document, Curve curve)
        {
            var member = document.Add(new AnalyticalMember(document));
            member.SetCurve(curve);
            return member;
        }
        public Curve GetCurve() => curve;
        public void SetCurve(Curve curve)
        {
            this.curve = curve;
            Hub.AddAt(Document, new[] { curve.GetEndPoint(0), curve.GetEndPoint(1) });
        }
        internal override void Move(XYZ offset) => SetCurve(curve.Mapped(p => p + offset));
    }

    public class AnalyticalPanel : Element
    {
        private CurveLoop contour;
        private AnalyticalPanel(Document document) : base(document) { }

        public static AnalyticalPanel Create(Document document, CurveLoop curveLoop) => document.Add(new AnalyticalPanel(document) { contour = curveLoop });
        public CurveLoop GetOuterContour() => contour;
        public void SetOuterContour(CurveLoop outerContour) => contour = outerContour;
        internal override void Move(XYZ offset) => contour = contour.Mapped(p => p + offset);
    }

    // Analytical and physical elements associated in pairs, looked up from either side.
    public class AnalyticalToPhysicalAssociationManager
    {
        private readonly Document document;
        private AnalyticalToPhysicalAssociationManager(Document document) { this.document = document; }

        public static AnalyticalToPhysicalAssociationManager GetAnalyticalToPhysicalAssociationManager(Document document) => new AnalyticalToPhysicalAssociationManager(document);

        public void AddAssociation(ElementId analyticalElementId, ElementId physicalElementId)
        {
            document.Associations[analyticalElementId] = physicalElementId;
            document.Associations[physicalElementId] = analyticalElementId;
        }
        public bool HasAssociation(ElementId elementId) => document.GetElement(GetAssociatedElementId(elementId)) != null;
        public ElementId GetAssociatedElementId(ElementId elementId) =>
            elementId != null && document.Associations.TryGetValue(elementId, out ElementId other) ? other : ElementId.InvalidElementId;
    }

    public class RebarCoverType : ElementType
    {
        public RebarCoverType(Document document, string name, double coverDistance) : base(document, name, "Rebar Cover")
        {
            CoverDistance = coverDistance;
            document.Add(this);
        }
        public double CoverDistance { get; set; }
    }

    public static class StructuralFramingUtils
    {
        public static void DisallowJoinAtEnd(FamilyInstance familyInstance, int end) => familyInstance.JoinAllowedAtEnd[end] = false;
    }
}

namespace Autodesk.Revit.DB.Events
{
    public enum FailureProcessingResult { Continue }

    // No failures arise in the stand-in: warnings are none, so there are none to delete.
    public class FailuresAccessor
    {
        public void DeleteAllWarnings() { }
    }

    public class FailuresProcessingEventArgs : EventArgs
    {
        internal FailureProcessingResult ProcessingResult { get; private set; }
        public FailuresAccessor GetFailuresAccessor() => new FailuresAccessor();
        public void SetProcessingResult(FailureProcessingResult result) => ProcessingResult = result;
    }
}
