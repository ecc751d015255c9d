// Stand-in for Revit's API (RevitAPI.dll and RevitAPIUI.dll), user-interface part: the external
// application and command interfaces, the data Revit hands a command, the ribbon (which records the
// panels and buttons an add-in adds), selection, the command attributes and Revit's exceptions.
// Also the two WPF types Revit's ribbon takes (ImageSource, BitmapImage): Mono has no WPF. Only the
// members the add-in calls, plus what a host needs to read back the ribbon (GetItems, the button
// data) and to hand a command its document.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Media;
using Autodesk.Revit.DB;

namespace Autodesk.Revit.Attributes
{
    public enum TransactionMode { Manual }
    public enum RegenerationOption { Manual }
    public enum JournalingMode { NoCommandData }

    [AttributeUsage(AttributeTargets.Class)]
    public class TransactionAttribute : Attribute { public TransactionAttribute(TransactionMode mode) { Mode = mode; } public TransactionMode Mode { get; } }
    [AttributeUsage(AttributeTargets.Class)]
    public class RegenerationAttribute : Attribute { public RegenerationAttribute(RegenerationOption option) { Option = option; } public RegenerationOption Option { get; } }
    [AttributeUsage(AttributeTargets.Class)]
    public class JournalingAttribute : Attribute { public JournalingAttribute(JournalingMode mode) { Mode = mode; } public JournalingMode Mode { get; } }
}

namespace Autodesk.Revit.Exceptions
{
    public class InvalidOperationException : System.ApplicationException { public InvalidOperationException(string message) : base(message) { } }
    public class ArgumentsInconsistentException : System.ApplicationException { public ArgumentsInconsistentException(string message) : base(message) { } }
    // What a pick throws when the user cancels it.
    public class OperationCanceledException : System.ApplicationException { public OperationCanceledException(string message) : base(message) { } }
}

// Namespaces the add-in imports but takes nothing from.
namespace Autodesk.Revit.DB.Analysis { internal class Namespace { } }
namespace Autodesk.Revit.DB.Electrical { internal class Namespace { } }
namespace Autodesk.Revit.DB.Mechanical { internal class Namespace { } }
namespace Autodesk.Revit.UI.Events { internal class Namespace { } }

namespace Autodesk.Revit.UI.Selection
{
    public enum ObjectType { Element }

    // There is no user to pick in the stand-in: every pick is cancelled.
    public class Selection
    {
        public Reference PickObject(ObjectType objectType, string statusPrompt) =>
            throw new Autodesk.Revit.Exceptions.OperationCanceledException("The user aborted the pick operation.");
    }
}

namespace Autodesk.Revit.UI
{
    using Autodesk.Revit.UI.Selection;

    public enum Result { Succeeded }

    public interface IExternalApplication
    {
        Result OnStartup(UIControlledApplication application);
        Result OnShutdown(UIControlledApplication application);
    }

    public interface IExternalCommand
    {
        Result Execute(ExternalCommandData commandData, ref string message, ElementSet elements);
    }

    public class UIDocument
    {
        public UIDocument(Document document) { Document = document; }
        public Document Document { get; }
        public Selection.Selection Selection { get; } = new Selection.Selection();
    }

    public class UIApplication
    {
        public UIApplication(UIDocument activeUIDocument) { ActiveUIDocument = activeUIDocument; }
        public UIDocument ActiveUIDocument { get; }
    }

    public class ExternalCommandData
    {
        public ExternalCommandData(UIApplication application) { Application = application; }
        public UIApplication Application { get; }
    }

    public class UIControlledApplication
    {
        private readonly List<RibbonPanel> panels = new List<RibbonPanel>();

        public RibbonPanel CreateRibbonPanel(string panelName)
        {
            var panel = new RibbonPanel(panelName);
            panels.Add(panel);
            return panel;
        }
        public List<RibbonPanel> GetRibbonPanels() => panels.ToList();
    }

    public abstract class RibbonItemData
    {
        internal RibbonItemData(string name) { Name = name; }
        public string Name { get; }
    }

    public abstract class ButtonData : RibbonItemData
    {
        internal ButtonData(string name, string text) : base(name) { Text = text; }
        public string Text { get; }
    }

    public class PushButtonData : ButtonData
    {
        public PushButtonData(string name, string text, string assemblyName, string className) : base(name, text)
        {
            AssemblyName = assemblyName;
            ClassName = className;
        }
        public string AssemblyName { get; }
        public string ClassName { get; }
    }

    public class PulldownButtonData : ButtonData
    {
        public PulldownButtonData(string name, string text) : base(name, text) { }
    }

    public abstract class RibbonItem
    {
        internal RibbonItem(RibbonItemData data) { Name = data.Name; }
        public string Name { get; }
        public string ToolTip { get; set; }
        public string LongDescription { get; set; }
    }

    public abstract class RibbonButton : RibbonItem
    {
        internal RibbonButton(ButtonData data) : base(data) { ItemText = data.Text; }
        public string ItemText { get; }
        public ImageSource LargeImage { get; set; }
    }

    public class PushButton : RibbonButton
    {
        internal PushButton(PushButtonData data) : base(data) { AssemblyName = data.AssemblyName; ClassName = data.ClassName; }
        public string AssemblyName { get; }
        public string ClassName { get; }
    }

    // A pulldown and a panel record their items as added, a separator as null.
    public class PulldownButton : RibbonButton
    {
        private readonly List<RibbonItem> items = new List<RibbonItem>();
        internal PulldownButton(PulldownButtonData data) : base(data) { }

        public PushButton AddPushButton(PushButtonData buttonData)
        {
            var button = new PushButton(buttonData);
            items.Add(button);
            return button;
        }
        public void AddSeparator() => items.Add(null);
        public IList<RibbonItem> GetItems() => items.ToList();
    }

    public class RibbonPanel
    {
        private readonly List<RibbonItem> items = new List<RibbonItem>();
        internal RibbonPanel(string name) { Name = name; }

        public string Name { get; }
        public RibbonItem AddItem(RibbonItemData itemData)
        {
            RibbonItem item = itemData is PushButtonData push ? new PushButton(push)
                : itemData is PulldownButtonData pulldown ? (RibbonItem)new PulldownButton(pulldown)
                : throw new ArgumentException("Unknown item data.", nameof(itemData));
            items.Add(item);
            return item;
        }
        public void AddSeparator() => items.Add(null);
        public IList<RibbonItem> GetItems() => items.ToList();
    }
}

namespace System.Windows.Media
{
    public abstract class ImageSource { }
}

namespace System.Windows.Media.Imaging
{
    // Holds where the image comes from and the size asked for; nothing is decoded.
    public class BitmapImage : ImageSource
    {
        public BitmapImage() { }
        public BitmapImage(Uri uriSource) { UriSource = uriSource; }
        public Uri UriSource { get; set; }
        public int DecodePixelHeight { get; set; }
        public int DecodePixelWidth { get; set; }
    }
}
