using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

// The add-in keeps its run state in statics (AppState, LicenseManager, ClsMain.Conf).
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace App.Tests
{
    internal static class TestHost
    {
        /// <summary>
        /// A folder of its own for the user's settings: Mono's ApplicationData is XDG_CONFIG_HOME.
        /// </summary>
        internal static string UseFreshAppData()
        {
            string dir = Path.Combine(Path.GetTempPath(), "app-tests-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", dir);
            return dir;
        }

        /// <summary>
        /// Runs the action and closes each modal window it opens (a log, a dialog or a message
        /// box), so a test ends where the code would wait for the user. Gives back each window's
        /// text (a message box's message, as Mono's message box holds it).
        /// </summary>
        internal static List<string> CloseDialogsWhile(Action action)
        {
            var texts = new List<string>();
            using (var timer = new Timer { Interval = 200 })
            {
                timer.Tick += (s, e) =>
                {
                    foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
                    {
                        texts.Add(form.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic)?.GetValue(form) as string ?? form.Text);
                        form.Close();
                    }
                };
                timer.Start();
                action();
            }
            return texts;
        }
    }
}
