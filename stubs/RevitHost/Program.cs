// Stands in for Revit as the host of the add-in, and does Revit's part and no more: loads the add-in
// assembly, starts its external application (OnStartup) and prints the ribbon it built, runs each
// command named on the command line by full class name (as Revit runs a command an .addin manifest
// names) on one stand-in document, prints what each returned and what the document then holds,
// and shuts the application down (OnShutdown).
// Usage: RevitHost [ADD-IN.dll] [--answer] [--file PATH ...] [Namespace.CommandClass ...]
// Without a .dll argument the add-in is the assembly next to RevitHost.exe that holds an external
// application. With --answer (or any --file) nobody needs to be at the screen: each window the
// add-in opens is printed and answered (Dialogs.cs), a file dialog with the next --file given.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using Autodesk.Revit.DB;
using Autodesk.Revit.UI;

internal static class Program
{
    [STAThread]
    private static int Main(string[] args)
    {
        // Blank placeholder texts are NUL characters: printed as \0.
        Console.SetOut(new NulWriter(Console.Out));
        List<string> commands = args.ToList();
        var files = new List<string>();
        for (int i = commands.IndexOf("--file"); i >= 0 && i + 1 < commands.Count; i = commands.IndexOf("--file"))
        {
            files.Add(commands[i + 1]);
            commands.RemoveRange(i, 2);
        }
        if (commands.Remove("--answer") | files.Count > 0) Dialogs.Answer(files, Console.Out);
        // What the add-in traces (the exceptions its commands log and swallow) is shown, as
        // Revit's debug output would.
        System.Diagnostics.Trace.Listeners.Add(new System.Diagnostics.TextWriterTraceListener(Console.Out) { IndentSize = 2 });
        System.Diagnostics.Trace.AutoFlush = true;
        string addinPath = commands.FirstOrDefault(a => a.EndsWith(".dll", StringComparison.OrdinalIgnoreCase));
        commands.Remove(addinPath);
        if (addinPath != null) addinPath = Path.GetFullPath(addinPath);
        // As Revit (on .NET 8) does for an add-in, what the add-in's assemblies ask for is taken
        // from the add-in's folder by name, whatever version was asked for: resources name their
        // reader's assembly (System.Resources.Extensions) at an older version than the one beside them.
        if (addinPath != null)
            AppDomain.CurrentDomain.AssemblyResolve += (sender, e) =>
            {
                string file = Path.Combine(Path.GetDirectoryName(addinPath), new AssemblyName(e.Name).Name + ".dll");
                return File.Exists(file) ? Assembly.LoadFrom(file) : null;
            };
        Assembly addin = addinPath != null ? Assembly.LoadFrom(addinPath) : FindAddin();
        Type applicationType = addin == null ? null : LoadableTypes(addin).FirstOrDefault(t => typeof(IExternalApplication).IsAssignableFrom(t) && !t.IsAbstract);
        if (applicationType == null)
        {
            Console.Error.WriteLine("No add-in with an external application found.");
            return 2;
        }
        Console.WriteLine($"Add-in: {addin.Location}");
        // The add-in finds SJapp.exe by cutting its own path at the last '\': on Linux that gives
        // no folder at all, so the host runs in the add-in's folder.
        Environment.CurrentDirectory = Path.GetDirectoryName(addin.Location);

        var application = (IExternalApplication)Activator.CreateInstance(applicationType);
        var controlled = new UIControlledApplication();
        // Revit reports an application whose start throws and keeps what it added to the ribbon.
        bool started = false;
        try
        {
            Console.WriteLine($"{applicationType.FullName}.OnStartup: {application.OnStartup(controlled)}");
            started = true;
        }
        catch (Exception e)
        {
            Console.WriteLine($"{applicationType.FullName}.OnStartup: failed: {e}");
        }
        PrintRibbon(controlled, addin);

        var document = new Document(new Autodesk.Revit.ApplicationServices.Application());
        var commandData = new ExternalCommandData(new UIApplication(new UIDocument(document)));
        foreach (string className in commands)
        {
            Type commandType = addin.GetType(className);
            if (commandType == null || !typeof(IExternalCommand).IsAssignableFrom(commandType))
            {
                Console.WriteLine($"{className}: no such external command");
                continue;
            }
            string message = "";
            try
            {
                Result result = ((IExternalCommand)Activator.CreateInstance(commandType)).Execute(commandData, ref message, new ElementSet());
                Console.WriteLine($"{className}: {result}" + (message == "" ? "" : $" ({message})"));
            }
            catch (Exception e)
            {
                // Revit reports a command that throws as failed and carries on.
                Console.WriteLine($"{className}: failed: {(e as TargetInvocationException)?.InnerException ?? e}");
            }
            List<Element> elements = new FilteredElementCollector(document).ToList();
            Console.WriteLine($"  The document holds {elements.Count} elements:");
            foreach (Element element in elements) Console.WriteLine($"    {element}");
        }

        try
        {
            Console.WriteLine($"{applicationType.FullName}.OnShutdown: {application.OnShutdown(controlled)}");
        }
        catch (Exception e)
        {
            Console.WriteLine($"{applicationType.FullName}.OnShutdown: failed: {e}");
            return 1;
        }
        return started ? 0 : 1;
    }

    private static Assembly FindAddin()
    {
        string here = Path.GetDirectoryName(typeof(Program).Assembly.Location);
        foreach (string path in Directory.GetFiles(here, "*.dll").Where(p => Path.GetFileName(p) != "RevitAPI.dll"))
        {
            try
            {
                Assembly assembly = Assembly.LoadFrom(path);
                if (LoadableTypes(assembly).Any(t => typeof(IExternalApplication).IsAssignableFrom(t) && !t.IsAbstract)) return assembly;
            }
            catch (BadImageFormatException)
            {
            }
        }
        return null;
    }

    private static IEnumerable<Type> LoadableTypes(Assembly assembly)
    {
        try
        {
            return assembly.GetTypes();
        }
        catch (ReflectionTypeLoadException e)
        {
            return e.Types.Where(t => t != null);
        }
    }

    private static void PrintRibbon(UIControlledApplication controlled, Assembly addin)
    {
        foreach (RibbonPanel panel in controlled.GetRibbonPanels())
        {
            Console.WriteLine($"Ribbon panel \"{panel.Name}\"");
            PrintItems(panel.GetItems(), "  ", addin);
        }
    }

    private static void PrintItems(IEnumerable<RibbonItem> items, string indent, Assembly addin)
    {
        foreach (RibbonItem item in items)
        {
            switch (item)
            {
                case null:
                    Console.WriteLine(indent + "----");
                    break;
                case PulldownButton pulldown:
                    Console.WriteLine($"{indent}Pulldown \"{pulldown.Name}\" \"{pulldown.ItemText}\" tooltip \"{pulldown.ToolTip}\"{Image(pulldown)}");
                    PrintItems(pulldown.GetItems(), indent + "  ", addin);
                    break;
                case PushButton button:
                    // Revit runs a button's command by its class name in its assembly: say when there is none.
                    bool found = Path.GetFullPath(button.AssemblyName ?? "") == addin.Location && addin.GetType(button.ClassName ?? "") != null;
                    Console.WriteLine($"{indent}Button \"{button.Name}\" \"{button.ItemText}\" -> {button.ClassName} in {Path.GetFileName(button.AssemblyName)}{(found ? "" : " (no such class there)")}, tooltip \"{button.ToolTip}\"{Image(button)}");
                    break;
            }
        }
    }

    private static string Image(RibbonButton button) =>
        button.LargeImage is System.Windows.Media.Imaging.BitmapImage image && image.UriSource != null ? $", image {image.UriSource.LocalPath}" : "";
}

internal class NulWriter : TextWriter
{
    private readonly TextWriter inner;
    internal NulWriter(TextWriter inner) { this.inner = inner; }
    public override System.Text.Encoding Encoding => inner.Encoding;
    public override void Write(char value)
    {
        if (value == '\0') inner.Write("\\0");
        else inner.Write(value);
    }
    public override void Flush() => inner.Flush();
}
