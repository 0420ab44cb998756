/*
 * Runs webse.exe under Mono on a private copy of its build output, with the program it starts
 * replaced by a shell script that writes started.txt. The tests then watch the folder and answer
 * its dialogs with Screen.Click. They check unpacking, the refusal of entries that leave the
 * folder, the report of an unreadable archive, and idle behaviour when started without arguments.
 * One test keeps registry writes inside a temporary HOME. A theory calls the private
 * IsInsideFolder rule directly through reflection.
 */
using System.IO;
using System.IO.Compression;
using System.Reflection;
using Xunit;

namespace GST.Tests
{
    /// <summary>013_WebeSelfExtractor: webse.exe started as the launcher starts it, under Xvfb.</summary>
    public class WebseTests
    {
        /// <summary>
        /// Used both for the copied output and for loading the assembly by reflection.
        /// </summary>
        const string Project = "013_WebeSelfExtractor/src";

        static string Prepare(out string exe)
        {
            string app = Repo.CopyOutput(Project);
            exe = Path.Combine(app, "webse.exe");
            // The configured program to start once unpacked: a script that leaves a mark beside it.
            File.WriteAllText(exe + ".config", File.ReadAllText(exe + ".config").Replace("WGSTSRV.exe", "started.sh"));
            File.WriteAllText(Path.Combine(app, "started.sh"), "#!/bin/sh\necho started > \"$(dirname \"$0\")/started.txt\"\n");
            // The script must be executable for webse to start it.
            System.Diagnostics.Process.Start("chmod", "+x \"" + Path.Combine(app, "started.sh") + "\"").WaitForExit();
            return app;
        }

        [Fact]
        public void UnpacksTheArchiveBesideItselfAndStartsTheConfiguredProgram()
        {
            string app = Prepare(out string exe);
            string archive = Path.Combine(Repo.Temp, Path.GetRandomFileName() + ".zip");
            using (var zip = ZipFile.Open(archive, ZipArchiveMode.Create))
            {
                // "../escaped.txt" would land in Temp, beside the app folder, which is checked
                // below.
                foreach (var (name, text) in new[] { ("one.txt", "first"), ("sub/two.txt", "second"), ("../escaped.txt", "out") })
                    using (var w = new StreamWriter(zip.CreateEntry(name).Open())) w.Write(text);
            }

            using (var p = Repo.StartMono(exe, "launcher", "WebGST", archive))
            {
                // The user answers "Unpack Complete" and the list of failed entries with OK.
                bool started = Repo.WaitFor(() => File.Exists(Path.Combine(app, "started.txt")), 60, () => Screen.Click("OK"));
                if (!p.HasExited) p.Kill();
                Assert.True(started, "the configured program was not started");
            }
            Assert.Equal("first", File.ReadAllText(Path.Combine(app, "one.txt")));
            Assert.Equal("second", File.ReadAllText(Path.Combine(app, "sub", "two.txt")));
            Assert.False(File.Exists(Path.Combine(Path.GetDirectoryName(app), "escaped.txt")), "an entry leaving the folder was written");
            Assert.Contains("Found the HostApp.zip file", File.ReadAllText(Path.Combine(app, "start.log")));

            // An archive that can't be read is reported once the configured program is started.
            app = Prepare(out exe);
            using (var p = Repo.StartMono(exe, "launcher", "WebGST", Path.Combine(Repo.Temp, "missing.zip")))
            {
                // Both must hold at once: the program was started and an OK dialog is still
                // showing.
                bool reported = Repo.WaitFor(() => File.Exists(Path.Combine(app, "started.txt")) && Screen.Click("OK"), 60);
                if (!p.HasExited) p.Kill();
                Assert.True(reported, "the unreadable archive was not reported");
            }
        }

        [Fact]
        public void StaysIdleWithoutAnArchiveToUnpack()
        {
            string app = Prepare(out string exe);
            string log = Path.Combine(app, "start.log");
            using (var p = Repo.StartMono(exe))
            {
                Assert.True(Repo.WaitFor(() => File.Exists(log), 60), "webse did not start");
                // Still running after 3 seconds counts as staying idle.
                bool exited = p.WaitForExit(3000);
                if (!exited) p.Kill();
                Assert.False(exited);
            }
            Assert.False(File.Exists(Path.Combine(app, "HostApp.zip")));
            Assert.DoesNotContain("Assembly Path", File.ReadAllText(log));

            // Without an ExtractFolder no file type is registered, and the user's other types stay.
            string home = Path.Combine(Repo.Temp, Path.GetRandomFileName());
            // Mono keeps its registry under HOME/.mono/registry, so this folder acts as an
            // existing user file type.
            string other = Path.Combine(home, ".mono", "registry", "CurrentUser", "software", "classes", "other");
            Directory.CreateDirectory(other);
            // Empties the configured value "webgst", which the comment above calls the
            // ExtractFolder.
            File.WriteAllText(exe + ".config", File.ReadAllText(exe + ".config").Replace("value=\"webgst\"", "value=\"\""));
            var psi = new System.Diagnostics.ProcessStartInfo("mono", "\"" + exe + "\"") { UseShellExecute = false, WorkingDirectory = app };
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            // Points registry writes at the temporary home and away from the real user.
            psi.EnvironmentVariables["HOME"] = home;
            using (var p = System.Diagnostics.Process.Start(psi))
            {
                // More than two parts means at least two newlines in the log.
                Assert.True(Repo.WaitFor(() => File.ReadAllText(log).Split('\n').Length > 2, 60), "webse did not start");
                if (!p.WaitForExit(3000)) p.Kill();
            }
            Assert.True(Directory.Exists(other), "the user's file types were deleted");
        }

        [Theory]
        [InlineData("sub/two.txt", true)]
        [InlineData("../app2/x.txt", false)]
        [InlineData("/etc/passwd", false)]
        public void AnEntryMustStayInsideTheExtractFolder(string entry, bool inside)
        {
            // Loaded from the build output, since the copies are changed by the other tests.
            var type = Assembly.LoadFrom(Path.Combine(Repo.Output(Project), "webse.exe")).GetType("Web_e_Self_Extractor.Frm_ProgressBar");
            var rule = type.GetMethod("IsInsideFolder", BindingFlags.NonPublic | BindingFlags.Static);
            // Example: /tmp/app2/x.txt begins with the text /tmp/app but lies outside that folder,
            // so it must give false.
            Assert.Equal(inside, (bool)rule.Invoke(null, new object[] { "/tmp/app", entry }));
        }
    }
}
