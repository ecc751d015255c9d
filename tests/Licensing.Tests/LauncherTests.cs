/*
 * Runs the built SJapp.exe as a separate process against a throwaway Mono file registry and checks
 * its exit codes, and also checks AppConfig's challenge encoding directly. RunSJapp builds the
 * registry tree for each call, starts the program, waits up to a minute and deletes the tree in a
 * finally block, so no call sees another call's registry. The tests vary only the argument string,
 * the client key and whether the Uninstall key exists.
 */
using System;
using System.Diagnostics;
using System.IO;
using ApplicationLicensing;
using Xunit;

namespace Licensing.Tests
{
    // SJapp.exe run as the add-in runs it: one argument "CODE,a.b.c.d,INSTRUCTION", the answer in
    // the exit code. Mono's registry is laid out as Windows has it (the Uninstall key exists).
    public class LauncherTests
    {
        /// <summary>
        /// Returns SJapp's exit code. Passing clientInstalled true with uninstallKey false would
        /// still create the whole Uninstall path, because CreateDirectory makes every missing
        /// parent; the tests pair uninstallKey false with clientInstalled false.
        /// </summary>
        static int RunSJapp(string argument, bool clientInstalled, bool uninstallKey = true)
        {
            string registry = Path.Combine(Path.GetTempPath(), "sjapp-reg-" + Guid.NewGuid().ToString("N"));
            string uninstall = Path.Combine(registry, "LocalMachine", "software", "microsoft", "windows", "currentversion", "uninstall");
            if (uninstallKey) Directory.CreateDirectory(uninstall);
            if (clientInstalled)
            {
                string client = Directory.CreateDirectory(Path.Combine(uninstall, "scnpclient")).FullName;
                File.WriteAllText(Path.Combine(client, "values.xml"),
                    "<values><value name=\"DisplayName\" type=\"string\">SCNPCLIENT</value></values>");
            }
            string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SJapp.exe");
            bool mono = Type.GetType("Mono.Runtime") != null;
            // On Mono the exe path becomes mono's first argument. The CODE,version,INSTRUCTION
            // string is wrapped in quotes so that it reaches the program as one argument.
            var start = new ProcessStartInfo(mono ? "mono" : exe, (mono ? "\"" + exe + "\" " : "") + "\"" + argument + "\"")
            {
                UseShellExecute = false,
                RedirectStandardError = true,
            };
            start.EnvironmentVariables["MONO_REGISTRY_PATH"] = registry;
            start.EnvironmentVariables["MONO_IOMAP"] = "all";
            try
            {
                using (var process = Process.Start(start))
                {
                    // Reading redirected stderr to the end before waiting keeps the child from
                    // blocking on a full pipe; the text itself is discarded.
                    process.StandardError.ReadToEnd();
                    Assert.True(process.WaitForExit(60000));
                    return process.ExitCode;
                }
            }
            finally
            {
                if (Directory.Exists(registry)) Directory.Delete(registry, true);
            }
        }

        [Fact]
        public void CheckInstructionIsRefusedWithoutLicence()
        {
            Assert.Equal(0, RunSJapp("CODE,1.0.0.0,IN", clientInstalled: true));
            Assert.Equal(0, RunSJapp("CODE,1.0.0.0,IN", clientInstalled: false));
        }

        [Fact]
        public void OtherInstructionReportsNoLicence()
        {
            // /C is an instruction other than IN; with the client key present it also exits 0.
            Assert.Equal(0, RunSJapp("CODE,1.0.0.0,/C", clientInstalled: true));
        }

        [Fact]
        public void VersionThatIsNotFourNumbersStopsBeforeTheLicenceCall()
        {
            // With no Uninstall key the licence lookup itself fails (exit 1): exit 0 shows the
            // version check returned first.
            Assert.NotEqual(0, RunSJapp("CODE,1.0.0.0,IN", clientInstalled: false, uninstallKey: false));
            Assert.Equal(0, RunSJapp("CODE,1.0,IN", clientInstalled: false, uninstallKey: false));
            Assert.Equal(0, RunSJapp("CODE,1.x.0.0,IN", clientInstalled: false, uninstallKey: false));
            Assert.Equal(0, RunSJapp("CODE,0.1.0.0,IN", clientInstalled: false, uninstallKey: false));
        }

        [Fact]
        public void ChallengeComesBackInTheHighBitsWithTheOptionFlags()
        {
            // 12345 is encrypted and then decrypted with options 1, 2, 1. The challenge must come
            // back above bit 16, and the low 16 bits must equal FlagFirst | FlagThird.
            string code = AppConfig.EncryptHexCode(12345);
            int answer = AppConfig.DecryptToFlags(code, 1, 2, 1);
            Assert.Equal(12345, answer >> 16);
            Assert.Equal(AppConfig.FlagFirst | AppConfig.FlagThird, answer & 0xFFFF);
            // 32766 << 16 is 2,147,352,576, still below int.MaxValue, so the arithmetic shift
            // gives back 32766 unchanged.
            Assert.Equal(32766, AppConfig.DecryptToFlags(AppConfig.EncryptHexCode(32766), 2, 2, 2) >> 16);
        }
    }
}
