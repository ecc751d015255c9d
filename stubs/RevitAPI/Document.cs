// Stand-in for Revit's API (RevitAPI.dll), document part: Document, Element, ElementId, ForgeTypeId,
// parameters and shared parameters, categories, FilteredElementCollector, transactions and the
// application. A plain in-memory Revit: the document holds the elements created in it, collectors
// filter over them, a rolled-back transaction gives back the elements the document held when it
// started (edits made to elements that stay are not undone). Only the members the add-in calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;

namespace Autodesk.Revit.ApplicationServices
{
    using Autodesk.Revit.DB;

    /// <summary>
    /// Elements get their ids from one counter in Document.Add, which refuses to run unless a
    /// transaction that allows changes is open. Collectors and deletes scan the sorted element
    /// table. Ownership is a plain OwnerId link that Delete, MoveElement and CopyElement follow
    /// recursively, so a sketch or opening goes with its host. Parameters are made on first
    /// request: built-in ones from a fixed table of data types, and project ones from the bindings
    /// on the document. A transaction's snapshot copies the table but shares the element objects,
    /// which is why only additions and deletions come back on roll-back.
    /// </summary>
    public class Application
    {
        // About 0.8 mm: shorter curves are refused.
        internal const double CurveTolerance = 0.00256;
        private readonly Dictionary<string, DefinitionFile> sharedParameterFiles = new Dictionary<string, DefinitionFile>(StringComparer.OrdinalIgnoreCase);

        public Autodesk.Revit.Creation.Application Create { get; } = new Autodesk.Revit.Creation.Application();
        public double ShortCurveTolerance => CurveTolerance;
        public string SharedParametersFilename { get; set; } = "";

        // The file must exist, as in Revit; its groups and definitions are kept in memory for the
        // session.
        public DefinitionFile OpenSharedParameterFile()
        {
            // The file's text is never read or written: each path starts as an empty
            // DefinitionFile, and definitions created later are not saved to disk. Revit reads the
            // groups from the file and writes new definitions into it.
            if (string.IsNullOrEmpty(SharedParametersFilename) || !File.Exists(SharedParametersFilename)) return null;
            string path = Path.GetFullPath(SharedParametersFilename);
            if (!sharedParameterFiles.TryGetValue(path, out DefinitionFile file))
            {
                sharedParameterFiles[path] = file = new DefinitionFile();
            }
            return file;
        }
    }
}

namespace Autodesk.Revit.Creation
{
    using Autodesk.Revit.DB;

    public class Application
    {
        public CategorySet NewCategorySet() => new CategorySet();
        public InstanceBinding NewInstanceBinding(CategorySet categories) => new InstanceBinding(categories);
        public TypeBinding NewTypeBinding(CategorySet categories) => new TypeBinding(categories);
    }
}

namespace Autodesk.Revit.DB
{
    using Autodesk.Revit.DB.Structure;

    public class ElementId : IEquatable<ElementId>
    {
        public ElementId(int id) { Value = id; }
        public ElementId(long id) { Value = id; }

        public long Value { get; }
        public static ElementId InvalidElementId => new ElementId(-1L);

        public bool Equals(ElementId other) => !(other is null) && other.Value == Value;
        public override bool Equals(object obj) => Equals(obj as ElementId);
        public override int GetHashCode() => Value.GetHashCode();
        public static bool operator ==(ElementId a, ElementId b) => a is null ? b is null : a.Equals(b);
        public static bool operator !=(ElementId a, ElementId b) => !(a == b);
        public override string ToString() => Value.ToString();
    }

    public class ForgeTypeId : IEquatable<ForgeTypeId>
    {
        /// <summary>
        /// The constructor and TypeId are internal here but public in Revit, and Revit's ids are
        /// versioned schema strings rather than the short names used below.
        /// </summary>
        internal ForgeTypeId(string typeId) { TypeId = typeId; }

        internal string TypeId { get; }

        public bool Equals(ForgeTypeId other) => !(other is null) && other.TypeId == TypeId;
        public override bool Equals(object obj) => Equals(obj as ForgeTypeId);
        public override int GetHashCode() => TypeId.GetHashCode();
        public static bool operator ==(ForgeTypeId a, ForgeTypeId b) => a is null ? b is null : a.Equals(b);
        public static bool operator !=(ForgeTypeId a, ForgeTypeId b) => !(a == b);
        public override string ToString() => TypeId;
    }

    public static class SpecTypeId
    {
        public static ForgeTypeId Angle { get; } = new ForgeTypeId("angle");
        public static ForgeTypeId AreaForce { get; } = new ForgeTypeId("areaForce");
        public static ForgeTypeId Force { get; } = new ForgeTypeId("force");
        public static ForgeTypeId Length { get; } = new ForgeTypeId("length");
        public static ForgeTypeId Moment { get; } = new ForgeTypeId("moment");
        public static ForgeTypeId Number { get; } = new ForgeTypeId("number");
        public static ForgeTypeId ReinforcementSpacing { get; } = new ForgeTypeId("reinforcementSpacing");
        public static ForgeTypeId SectionProperty { get; } = new ForgeTypeId("sectionProperty");
        internal static ForgeTypeId Stress { get; } = new ForgeTypeId("stress");

        public static class Boolean { public static ForgeTypeId YesNo { get; } = new ForgeTypeId("yesno"); }
        public static class Int { public static ForgeTypeId Integer { get; } = new ForgeTypeId("integer"); }
        public static class Reference { public static ForgeTypeId Material { get; } = new ForgeTypeId("material"); }
        public static class String { public static ForgeTypeId Text { get; } = new ForgeTypeId("text"); }
    }

    public static class GroupTypeId
    {
        public static ForgeTypeId IdentityData { get; } = new ForgeTypeId("identityData");
        public static ForgeTypeId Structural { get; } = new ForgeTypeId("structural");
    }

    public enum BuiltInCategory
    {
        /// <summary>
        /// These are numbered from 0 here, while in Revit each one is a distinct negative number;
        /// Category below takes its id from that number in both.
        /// </summary>
        OST_Floors, OST_Grids, OST_Levels, OST_Materials, OST_ProjectInformation, OST_StructuralColumns,
        OST_StructuralFoundation, OST_StructuralFraming, OST_Walls
    }

    public enum StorageType { Integer, Double, String, ElementId }

    // The add-in also names three of these by Revit's numbers (a column's levels, the structural material):
    // those come last, so that no member numbered after them takes one of their values.
    public enum BuiltInParameter
    {
        /// <summary>
        /// These count up from 0 here, but every Revit built-in parameter is a negative number.
        /// </summary>
        ANALYTICAL_ELEMENT_STRUCTURAL_ROLE, CLEAR_COVER_BOTTOM, CLEAR_COVER_OTHER, CLEAR_COVER_TOP, END_Y_OFFSET_VALUE,
        END_Z_OFFSET_VALUE, FAMILY_BASE_LEVEL_OFFSET_PARAM, FAMILY_LEVEL_PARAM,
        FAMILY_TOP_LEVEL_OFFSET_PARAM, FLOOR_HEIGHTABOVELEVEL_PARAM, INSTANCE_FREE_HOST_OFFSET_PARAM,
        INSTANCE_REFERENCE_LEVEL_PARAM, KEYNOTE_PARAM, LEVEL_PARAM, START_Y_OFFSET_VALUE, START_Z_OFFSET_VALUE,
        STRUCTURAL_BEAM_END0_ELEVATION, STRUCTURAL_BEAM_END1_ELEVATION, STRUCTURAL_BEND_DIR_ANGLE,
        STRUCTURAL_CONCRETE_STRENGTH, WALL_BASE_CONSTRAINT, WALL_BASE_OFFSET, WALL_HEIGHT_TYPE,
        WALL_TOP_OFFSET, WALL_USER_HEIGHT_PARAM, YZ_JUSTIFICATION, Y_OFFSET_VALUE, Z_JUSTIFICATION, Z_OFFSET_VALUE,
        FAMILY_BASE_LEVEL_PARAM = -1001350, FAMILY_TOP_LEVEL_PARAM = -1001351, STRUCTURAL_MATERIAL_PARAM = -1005500
    }

    public class Category
    {
        /// <summary>
        /// The name comes from the enum, so OST_StructuralFraming gives StructuralFraming. Revit
        /// gives the display name, with spaces and in the user's language, so a name lookup that
        /// succeeds in Revit can find nothing here.
        /// </summary>
        internal Category(BuiltInCategory category) { Id = new ElementId((long)category); Name = category.ToString().Replace("OST_", ""); }
        public ElementId Id { get; }
        internal string Name { get; }
    }

    public class Categories
    {
        private readonly Dictionary<BuiltInCategory, Category> categories =
            Enum.GetValues(typeof(BuiltInCategory)).Cast<BuiltInCategory>().ToDictionary(c => c, c => new Category(c));

        public Category get_Item(BuiltInCategory category) => categories[category];
        [IndexerName("ByName")]
        public Category this[string name] => categories.Values.FirstOrDefault(c => c.Name == name);
    }

    public class Settings
    {
        public Categories Categories { get; } = new Categories();
    }

    public class CategorySet
    {
        private readonly List<Category> categories = new List<Category>();
        public bool Insert(Category category)
        {
            if (category == null || categories.Contains(category)) return false;
            categories.Add(category);
            return true;
        }
        internal bool Contains(Category category) => category != null && categories.Any(c => c.Id == category.Id);
    }

    public class Binding { }
    public class ElementBinding : Binding
    {
        internal ElementBinding(CategorySet categories) { Categories = categories; }
        internal CategorySet Categories { get; }
    }
    public class InstanceBinding : ElementBinding { internal InstanceBinding(CategorySet c) : base(c) { } }
    public class TypeBinding : ElementBinding { internal TypeBinding(CategorySet c) : base(c) { } }

    public class Definition
    {
        internal Definition(string name, ForgeTypeId dataType, StorageType storageType) { Name = name; DataType = dataType; StorageType = storageType; }
        internal string Name { get; }
        internal ForgeTypeId DataType { get; }
        internal StorageType StorageType { get; }
        internal bool Visible { get; set; } = true;
        public ForgeTypeId GetDataType() => DataType;

        internal static StorageType StorageOf(ForgeTypeId dataType) =>
            dataType == SpecTypeId.String.Text ? StorageType.String
            : dataType == SpecTypeId.Int.Integer || dataType == SpecTypeId.Boolean.YesNo ? StorageType.Integer
            : dataType == SpecTypeId.Reference.Material ? StorageType.ElementId
            : StorageType.Double;
    }

    public class ExternalDefinitionCreationOptions
    {
        public ExternalDefinitionCreationOptions(string name, ForgeTypeId type) { Name = name; Type = type; }
        internal string Name { get; }
        internal ForgeTypeId Type { get; }
        public bool Visible { get; set; } = true;
    }

    public class DefinitionFile
    {
        public DefinitionGroups Groups { get; } = new DefinitionGroups();
    }

    public class DefinitionGroups : IEnumerable<DefinitionGroup>
    {
        private readonly List<DefinitionGroup> groups = new List<DefinitionGroup>();

        public DefinitionGroup Create(string name)
        {
            if (get_Item(name) != null) throw new ArgumentException("A group with this name already exists.", nameof(name));
            var group = new DefinitionGroup(name);
            groups.Add(group);
            return group;
        }
        public DefinitionGroup get_Item(string name) => groups.FirstOrDefault(g => g.Name == name);
        [IndexerName("ByName")]
        public DefinitionGroup this[string name] => get_Item(name);
        public IEnumerator<DefinitionGroup> GetEnumerator() => groups.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class DefinitionGroup
    {
        internal DefinitionGroup(string name) { Name = name; }
        internal string Name { get; }
        public Definitions Definitions { get; } = new Definitions();
    }

    public class Definitions : IEnumerable<Definition>
    {
        private readonly List<Definition> definitions = new List<Definition>();

        public Definition Create(ExternalDefinitionCreationOptions options)
        {
            if (get_Item(options.Name) != null) throw new ArgumentException("A definition with this name already exists.", nameof(options));
            var definition = new Definition(options.Name, options.Type, Definition.StorageOf(options.Type)) { Visible = options.Visible };
            definitions.Add(definition);
            return definition;
        }
        public Definition get_Item(string name) => definitions.FirstOrDefault(d => d.Name == name);
        [IndexerName("ByName")]
        public Definition this[string name] => get_Item(name);
        public IEnumerator<Definition> GetEnumerator() => definitions.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    // Project parameters: a definition bound to categories gives every element of those categories
    // (instances for an InstanceBinding, types for a TypeBinding) a parameter of that name.
    public class BindingMap
    {
        private readonly List<(Definition Definition, Binding Binding, ForgeTypeId Group)> bindings = new List<(Definition, Binding, ForgeTypeId)>();

        public Binding this[Definition definition] => bindings.FirstOrDefault(b => b.Definition == definition).Binding;
        public bool Insert(Definition definition, Binding binding) => Insert(definition, binding, GroupTypeId.IdentityData);
        public bool Insert(Definition definition, Binding binding, ForgeTypeId groupType)
        {
            if (definition == null || binding == null || this[definition] != null) return false;
            bindings.Add((definition, binding, groupType));
            return true;
        }
        public bool ReInsert(Definition definition, Binding binding, ForgeTypeId groupType)
        {
            if (definition == null || binding == null) return false;
            bindings.RemoveAll(b => b.Definition == definition);
            bindings.Add((definition, binding, groupType));
            return true;
        }
        internal Definition Find(Element element, string name) => bindings.FirstOrDefault(b => b.Definition.Name == name
            && b.Binding is ElementBinding eb && (element is ElementType ? eb is TypeBinding : eb is InstanceBinding)
            && eb.Categories.Contains(element.Category)).Definition;
    }

    public class Parameter
    {
        private object value;
        internal Parameter(Definition definition) { Definition = definition; }

        public Definition Definition { get; }
        public StorageType StorageType => Definition.StorageType;
        public bool HasValue => value != null;
        /// <summary>
        /// Always false here; in Revit some parameters, such as computed ones, are read-only and
        /// refuse Set.
        /// </summary>
        public bool IsReadOnly => false;

        public double AsDouble() => value is double d ? d : 0;
        public int AsInteger() => value is int i ? i : 0;
        public string AsString() => value as string;
        public ElementId AsElementId() => value as ElementId ?? ElementId.InvalidElementId;

        public bool Set(double value) => Store(StorageType.Double, value);
        public bool Set(int value) => Store(StorageType.Integer, value);
        public bool Set(string value) => Store(StorageType.String, value);
        public bool Set(ElementId value) => Store(StorageType.ElementId, value);

        /// <summary>
        /// A value is stored without any open transaction here, whereas Revit throws when a
        /// parameter is set outside one.
        /// </summary>
        private bool Store(StorageType storageType, object newValue)
        {
            if (storageType != StorageType) return false;
            value = newValue;
            return true;
        }
        internal Parameter CopyTo(Parameter other) { other.value = value; return other; }
    }

    public class Element
    {
        internal Dictionary<string, Parameter> Parameters = new Dictionary<string, Parameter>();

        internal Element(Document document) { Document = document; }

        public Document Document { get; }
        public ElementId Id { get; internal set; } = ElementId.InvalidElementId;
        public virtual string Name { get; set; } = "";
        public virtual Category Category => null;
        public Location Location { get; internal set; }
        public bool IsValidObject => Document.GetElement(Id) == this;
        // The element this one belongs to (a sketch to its floor or wall, an opening to its wall);
        // it goes with it when that is deleted or copied.
        internal ElementId OwnerId { get; set; } = ElementId.InvalidElementId;
        internal ElementId TypeId { get; set; } = ElementId.InvalidElementId;

        // The level the element stands on: the first level parameter that holds one.
        public ElementId LevelId
        {
            get
            {
                foreach (var p in new[] { BuiltInParameter.LEVEL_PARAM, BuiltInParameter.FAMILY_LEVEL_PARAM, BuiltInParameter.FAMILY_BASE_LEVEL_PARAM,
                    BuiltInParameter.INSTANCE_REFERENCE_LEVEL_PARAM, BuiltInParameter.WALL_BASE_CONSTRAINT })
                {
                    if (Parameters.TryGetValue(p.ToString(), out Parameter parameter) && parameter.HasValue) return parameter.AsElementId();
                }
                return ElementId.InvalidElementId;
            }
        }

        // Built-in parameters: every element has each one, without a value until one is set.
        public Parameter get_Parameter(BuiltInParameter parameterId)
        {
            // Revit returns null for a built-in parameter the element does not have. Here the
            // first call adds one, so a null check on the result never fires.
            string name = parameterId.ToString();
            if (!Parameters.TryGetValue(name, out Parameter parameter))
            {
                ForgeTypeId dataType = BuiltInDataType(parameterId);
                // Text and element-id parameters have no spec: an empty type id.
                Parameters[name] = parameter = new Parameter(new Definition(name, dataType ?? new ForgeTypeId(""),
                    dataType == null ? (parameterId == BuiltInParameter.KEYNOTE_PARAM ? StorageType.String : StorageType.ElementId) : Definition.StorageOf(dataType)));
            }
            return parameter;
        }

        // A parameter set on the element, or one that a project parameter bound to its category
        // gives it; null otherwise.
        public Parameter LookupParameter(string name)
        {
            if (Parameters.TryGetValue(name, out Parameter parameter)) return parameter;
            Definition definition = Document.ParameterBindings.Find(this, name);
            if (definition == null) return null;
            return Parameters[name] = new Parameter(definition);
        }

        internal void SetParameter(BuiltInParameter parameterId, object value)
        {
            Parameter parameter = get_Parameter(parameterId);
            switch (value)
            {
                case ElementId id: parameter.Set(id); break;
                case double d: parameter.Set(d); break;
                case int i: parameter.Set(i); break;
                case string s: parameter.Set(s); break;
            }
        }

        private static ForgeTypeId BuiltInDataType(BuiltInParameter p)
        {
            switch (p)
            {
                case BuiltInParameter.ANALYTICAL_ELEMENT_STRUCTURAL_ROLE:
                case BuiltInParameter.YZ_JUSTIFICATION:
                case BuiltInParameter.Z_JUSTIFICATION: return SpecTypeId.Int.Integer;
                case BuiltInParameter.KEYNOTE_PARAM: return null;
                case BuiltInParameter.STRUCTURAL_MATERIAL_PARAM: return SpecTypeId.Reference.Material;
                case BuiltInParameter.STRUCTURAL_BEND_DIR_ANGLE: return SpecTypeId.Angle;
                case BuiltInParameter.STRUCTURAL_CONCRETE_STRENGTH: return SpecTypeId.Stress;
                case BuiltInParameter.CLEAR_COVER_BOTTOM:
                case BuiltInParameter.CLEAR_COVER_OTHER:
                case BuiltInParameter.CLEAR_COVER_TOP:
                case BuiltInParameter.FAMILY_BASE_LEVEL_PARAM:
                case BuiltInParameter.FAMILY_LEVEL_PARAM:
                case BuiltInParameter.FAMILY_TOP_LEVEL_PARAM:
                case BuiltInParameter.INSTANCE_REFERENCE_LEVEL_PARAM:
                case BuiltInParameter.LEVEL_PARAM:
                case BuiltInParameter.WALL_BASE_CONSTRAINT:
                case BuiltInParameter.WALL_HEIGHT_TYPE: return null;
                default: return SpecTypeId.Length;
            }
        }

        public ElementId ChangeTypeId(ElementId typeId)
        {
            if (!(Document.GetElement(typeId) is ElementType)) throw new ArgumentException("Not a type in this document.", nameof(typeId));
            TypeId = typeId;
            return Id;
        }

        // A copy of the element, with its own parameters, moved by offset; what belongs to it is
        // copied with it by the document.
        internal virtual Element Copy(XYZ offset)
        {
            var copy = (Element)MemberwiseClone();
            copy.Id = ElementId.InvalidElementId;
            copy.Parameters = Parameters.ToDictionary(p => p.Key, p => p.Value.CopyTo(new Parameter(p.Value.Definition)));
            copy.Location = Location?.Copy(copy);
            copy.Move(offset);
            return copy;
        }

        internal virtual void Move(XYZ offset) => Location?.Move(offset);
        internal virtual void Rotate(XYZ origin, XYZ direction, double angle) { }

        public override string ToString() => $"{GetType().Name} {Id} \"{Name}\"";
    }

    public class ElementType : Element
    {
        internal ElementType(Document document, string name, string familyName) : base(document) { Name = name; FamilyName = familyName; }
        public string FamilyName { get; }

        // A new type with the given name and this type's parameters.
        public virtual ElementType Duplicate(string name)
        {
            if (Document.Elements.OfType<ElementType>().Any(t => t.GetType() == GetType() && t.FamilyName == FamilyName && t.Name == name))
            {
                throw new ArgumentException("The name is already in use.", nameof(name));
            }
            var copy = (ElementType)Copy(XYZ.Zero);
            copy.Name = name;
            Document.Add(copy);
            return copy;
        }
    }

    public class Reference
    {
        internal Reference(ElementId elementId) { ElementId = elementId; }
        internal ElementId ElementId { get; }
    }

    public class ElementSet : IEnumerable<Element>
    {
        /// <summary>
        /// The set has no Insert, so it is always empty here; Revit's ElementSet can be filled.
        /// </summary>
        private readonly List<Element> elements = new List<Element>();
        public IEnumerator<Element> GetEnumerator() => elements.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class ProjectInfo : Element
    {
        internal ProjectInfo(Document document) : base(document) { Name = "Project Information"; }
        public override Category Category => Document.Settings.Categories.get_Item(BuiltInCategory.OST_ProjectInformation);
    }

    public class Document
    {
        private readonly SortedDictionary<long, Element> elements = new SortedDictionary<long, Element>();
        private long nextId = 1;
        internal int OpenTransactions;
        internal readonly List<(ElementId Cutting, ElementId Cut)> Joins = new List<(ElementId, ElementId)>();
        internal readonly Dictionary<ElementId, ElementId> Associations = new Dictionary<ElementId, ElementId>();

        /// <summary>
        /// Public here, whereas in Revit a document comes from the application by opening or
        /// creating a project and cannot be constructed.
        /// </summary>
        public Document(Autodesk.Revit.ApplicationServices.Application application, string pathName = "")
        {
            Application = application;
            PathName = pathName;
            Create = new Autodesk.Revit.Creation.Document(this);
            ProjectInformation = new ProjectInfo(this);
            OpenTransactions++;
            Add(ProjectInformation);
            OpenTransactions--;
        }

        public Autodesk.Revit.ApplicationServices.Application Application { get; }
        public Autodesk.Revit.Creation.Document Create { get; }
        public string PathName { get; }
        public ProjectInfo ProjectInformation { get; }
        public Settings Settings { get; } = new Settings();
        public BindingMap ParameterBindings { get; } = new BindingMap();

        internal IEnumerable<Element> Elements => elements.Values;

        internal T Add<T>(T element) where T : Element
        {
            // Revit throws ModificationOutsideTransactionException, a subclass of this type, so
            // code that catches only that subclass does not catch this.
            if (OpenTransactions == 0) throw new Autodesk.Revit.Exceptions.InvalidOperationException("The document is being modified outside a transaction.");
            element.Id = new ElementId(nextId++);
            elements[element.Id.Value] = element;
            return element;
        }

        internal IEnumerable<Element> Owned(ElementId ownerId) => elements.Values.Where(e => e.OwnerId == ownerId).ToList();

        public Element GetElement(ElementId id) => id != null && elements.TryGetValue(id.Value, out Element element) ? element : null;
        public Element GetElement(Reference reference) => GetElement(reference?.ElementId);

        // The element goes with what belongs to it; the ids of all deleted elements are returned.
        public ICollection<ElementId> Delete(ElementId elementId)
        {
            if (OpenTransactions == 0) throw new Autodesk.Revit.Exceptions.InvalidOperationException("The document is being modified outside a transaction.");
            var deleted = new List<ElementId>();
            if (!elements.ContainsKey(elementId.Value)) throw new ArgumentException("The element is not in this document.", nameof(elementId));
            foreach (Element owned in Owned(elementId)) deleted.AddRange(Delete(owned.Id));
            elements.Remove(elementId.Value);
            deleted.Insert(0, elementId);
            return deleted;
        }

        public ICollection<ElementId> Delete(ICollection<ElementId> elementIds) =>
            elementIds.Where(id => elements.ContainsKey(id.Value)).ToList().SelectMany(id => elements.ContainsKey(id.Value) ? Delete(id) : new ElementId[0]).ToList();

        // Nothing here is derived lazily, so there is nothing to bring up to date.
        public void Regenerate() { }

        internal (SortedDictionary<long, Element>, long) Snapshot() => (new SortedDictionary<long, Element>(elements), nextId);
        internal void Restore((SortedDictionary<long, Element> Elements, long NextId) snapshot)
        {
            elements.Clear();
            foreach (var pair in snapshot.Elements) elements.Add(pair.Key, pair.Value);
            nextId = snapshot.NextId;
        }
    }

    public enum TransactionStatus { Uninitialized, Started, Committed, RolledBack }

    // Transaction, SubTransaction and TransactionGroup: what was started is committed or rolled back;
    // a roll-back gives back the elements the document held at the start.
    public abstract class TransactionBase : IDisposable
    {
        private readonly Document document;
        private readonly bool allowsChanges;
        private (SortedDictionary<long, Element>, long) snapshot;
        private TransactionStatus status = TransactionStatus.Uninitialized;

        internal TransactionBase(Document document, string name, bool allowsChanges) { this.document = document; Name = name; this.allowsChanges = allowsChanges; }
        internal string Name { get; private set; }

        public TransactionStatus Start()
        {
            // Nothing here stops a Transaction inside another, a SubTransaction with no
            // Transaction open, a TransactionGroup over an open Transaction, or a Transaction with
            // no name. Revit refuses each of these.
            if (status == TransactionStatus.Started) throw new Autodesk.Revit.Exceptions.InvalidOperationException("Already started.");
            snapshot = document.Snapshot();
            if (allowsChanges) document.OpenTransactions++;
            return status = TransactionStatus.Started;
        }
        public TransactionStatus Start(string name) { Name = name; return Start(); }
        public TransactionStatus Commit() => End(TransactionStatus.Committed);
        public TransactionStatus RollBack()
        {
            // Only the element table and the id counter come back. Joins, associations and
            // parameter bindings changed inside the transaction stay changed, while Revit undoes
            // every change.
            if (status == TransactionStatus.Started) document.Restore(snapshot);
            return End(TransactionStatus.RolledBack);
        }
        private TransactionStatus End(TransactionStatus end)
        {
            if (status != TransactionStatus.Started) throw new Autodesk.Revit.Exceptions.InvalidOperationException("Not started.");
            if (allowsChanges) document.OpenTransactions--;
            return status = end;
        }
        public void Dispose()
        {
            if (status == TransactionStatus.Started) RollBack();
        }
    }

    public class Transaction : TransactionBase
    {
        public Transaction(Document document) : base(document, "", true) { }
        public Transaction(Document document, string name) : base(document, name, true) { }
    }

    public class SubTransaction : TransactionBase
    {
        public SubTransaction(Document document) : base(document, "", true) { }
    }

    public class TransactionGroup : TransactionBase
    {
        public TransactionGroup(Document document, string name) : base(document, name, false) { }
        public TransactionStatus Assimilate() => Commit();
    }

    public abstract class ElementFilter
    {
        internal abstract bool Passes(Element element);
    }

    public class ElementCategoryFilter : ElementFilter
    {
        private readonly ElementId categoryId;
        public ElementCategoryFilter(BuiltInCategory category) { categoryId = new ElementId((long)category); }
        internal override bool Passes(Element element) => element.Category?.Id == categoryId;
    }

    public class ElementClassFilter : ElementFilter
    {
        private readonly Type type;
        public ElementClassFilter(Type type) { this.type = type; }
        internal override bool Passes(Element element) => type.IsInstanceOfType(element);
    }

    // The filters are applied, in the order given, over what the document holds when enumerated.
    public class FilteredElementCollector : IEnumerable<Element>
    {
        private readonly Document document;
        private readonly List<Func<Element, bool>> filters = new List<Func<Element, bool>>();

        public FilteredElementCollector(Document document) { this.document = document; }

        private FilteredElementCollector Where(Func<Element, bool> filter) { filters.Add(filter); return this; }
        public FilteredElementCollector OfCategory(BuiltInCategory category) => WherePasses(new ElementCategoryFilter(category));
        public FilteredElementCollector OfClass(Type type) => WherePasses(new ElementClassFilter(type));
        public FilteredElementCollector WherePasses(ElementFilter filter) => Where(filter.Passes);
        public FilteredElementCollector WhereElementIsElementType() => Where(e => e is ElementType);
        public FilteredElementCollector WhereElementIsNotElementType() => Where(e => !(e is ElementType));
        public IList<Element> ToElements() => this.ToList();

        /// <summary>
        /// With no filter this yields every element, whereas Revit throws rather than iterate a
        /// collector that has no filter.
        /// </summary>
        public IEnumerator<Element> GetEnumerator() => document.Elements.Where(e => filters.All(f => f(e))).ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public static class ElementTransformUtils
    {
        public static void MoveElement(Document document, ElementId elementId, XYZ translation)
        {
            // Elements are moved without checking for an open transaction, which Revit requires.
            document.GetElement(elementId).Move(translation);
            foreach (Element owned in document.Owned(elementId)) MoveElement(document, owned.Id, translation);
        }

        // The copy and the copies of what belongs to it; the first id is the copy's.
        public static ICollection<ElementId> CopyElement(Document document, ElementId elementId, XYZ translation)
        {
            Element copy = document.Add(document.GetElement(elementId).Copy(translation));
            var ids = new List<ElementId> { copy.Id };
            foreach (Element owned in document.Owned(elementId))
            {
                List<ElementId> ownedIds = CopyElement(document, owned.Id, translation).ToList();
                document.GetElement(ownedIds[0]).OwnerId = copy.Id;
                ids.AddRange(ownedIds);
            }
            return ids;
        }
    }

    // Geometry joins kept as (cutting, cut) pairs of element ids.
    public static class JoinGeometryUtils
    {
        private static int Find(Document document, Element a, Element b) =>
            document.Joins.FindIndex(j => (j.Cutting == a.Id && j.Cut == b.Id) || (j.Cutting == b.Id && j.Cut == a.Id));

        public static bool AreElementsJoined(Document document, Element firstElement, Element secondElement) => Find(document, firstElement, secondElement) >= 0;

        public static void JoinGeometry(Document document, Element firstElement, Element secondElement)
        {
            if (AreElementsJoined(document, firstElement, secondElement)) throw new ArgumentException("The elements are already joined.");
            // Joins are recorded without checking for an open transaction, which Revit requires.
            document.Joins.Add((firstElement.Id, secondElement.Id));
        }

        public static ICollection<ElementId> GetJoinedElements(Document document, Element element) =>
            document.Joins.Where(j => j.Cutting == element.Id || j.Cut == element.Id)
                .Select(j => j.Cutting == element.Id ? j.Cut : j.Cutting).Where(id => document.GetElement(id) != null).ToList();

        public static bool IsCuttingElementInJoin(Document document, Element firstElement, Element secondElement)
        {
            int index = Find(document, firstElement, secondElement);
            if (index < 0) throw new ArgumentException("The elements are not joined.");
            return document.Joins[index].Cutting == firstElement.Id;
        }

        public static void SwitchJoinOrder(Document document, Element firstElement, Element secondElement)
        {
            int index = Find(document, firstElement, secondElement);
            if (index < 0) throw new ArgumentException("The elements are not joined.");
            var join = document.Joins[index];
            document.Joins[index] = (join.Cut, join.Cutting);
        }
    }

    public static class NamingUtils
    {
        // Names may not hold the characters Revit reserves.
        public static bool IsValidName(string name) => !string.IsNullOrEmpty(name) && name.IndexOfAny(@"\:{}[]|;<>?`~".ToCharArray()) < 0;
    }
}
