// Part of the Revit stand-in host: plays the user at the windows the add-in opens, for a run with
// nobody at the screen (xvfb-run). Each modal window is printed (its title and, for a message box,
// its message) and then answered: a file dialog with the next file given, any other window closed as
// a user closing it would (Cancel). Modeless windows (progress bars) are left to the add-in.
// It reads Mono's own WinForms dialogs (MessageBox, FileDialog), which Mono draws as forms.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

public static class Dialogs
{
    private static Timer timer;

    /// <summary>Answers every modal window from now on; file dialogs take the files in order.</summary>
    public static void Answer(IEnumerable<string> files, TextWriter log)
    {
        var queue = new Queue<string>(files);
        timer?.Dispose();
        timer = new Timer { Interval = 300 };
        timer.Tick += (sender, e) =>
        {
            foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible).ToList())
            {
                string message = Field(form, "msgbox_text") as string;
                if (Field(form, "owner") is FileDialog fileDialog)
                {
                    string file = queue.Count > 0 ? queue.Dequeue() : null;
                    log.WriteLine($"  Dialog {fileDialog.GetType().Name} \"{fileDialog.Title}\" filter \"{fileDialog.Filter}\": " + (file ?? "cancelled"));
                    if (file != null && Field(fileDialog, "fileNameComboBox") is ComboBox name && Field(fileDialog, "openSaveButton") is Button open)
                    {
                        name.Text = Path.GetFullPath(file);
                        open.PerformClick();
                        continue;
                    }
                }
                else
                {
                    log.WriteLine($"  Dialog {form.GetType().Name} \"{form.Text}\"" + (message == null ? "" : $": {message}") + ": closed");
                }
                form.Close();
            }
        };
        timer.Start();
    }

    private static object Field(object target, string name)
    {
        for (Type type = target.GetType(); type != null; type = type.BaseType)
        {
            FieldInfo field = type.GetField(name, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);
            if (field != null) return field.GetValue(target);
        }
        return null;
    }
}
