using System;
using System.IO;
using System.Linq;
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
        /// Runs the action and closes each modal window it opens (a log or a dialog), so a test
        /// ends where the code would wait for the user. Returns how many windows were closed.
        /// </summary>
        internal static int CloseDialogsWhile(Action action)
        {
            int closed = 0;
            using (var timer = new Timer { Interval = 200 })
            {
                timer.Tick += (s, e) =>
                {
                    foreach (Form form in Application.OpenForms.Cast<Form>().Where(f => f.Modal).ToList())
                    {
                        closed++;
                        form.Close();
                    }
                };
                timer.Start();
                action();
            }
            return closed;
        }
    }
}
