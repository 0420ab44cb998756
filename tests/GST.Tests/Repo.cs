using System;
using System.Diagnostics;
using System.IO;

namespace GST.Tests
{
    /// <summary>Paths into the checkout and the programs' build output, and starting a program under Mono.</summary>
    static class Repo
    {
        public static readonly string Root = FindRoot();

        static string FindRoot()
        {
            var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!File.Exists(Path.Combine(dir.FullName, "GST.sln"))) dir = dir.Parent;
            return dir.FullName;
        }

        public static string Output(string project) => Path.Combine(Root, project, "bin", "Debug");

        /// <summary>Where the tests make their folders and files: the run's folder that tests/run sets (GSTTEST_TMP) and removes, else the system's.</summary>
        public static readonly string Temp = Environment.GetEnvironmentVariable("GSTTEST_TMP") ?? Path.GetTempPath();

        /// <summary>A fresh folder holding a copy of a program's build output, so a run can change it.</summary>
        public static string CopyOutput(string project)
        {
            string dir = Path.Combine(Temp, "gsttest-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            foreach (string f in Directory.GetFiles(Output(project))) File.Copy(f, Path.Combine(dir, Path.GetFileName(f)));
            return dir;
        }

        public static Process StartMono(string exe, params string[] args)
        {
            var psi = new ProcessStartInfo("mono", "\"" + exe + "\" " + string.Join(" ", Array.ConvertAll(args, a => "\"" + a + "\"")))
            {
                UseShellExecute = false,
                WorkingDirectory = Path.GetDirectoryName(exe),
            };
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            return Process.Start(psi);
        }

        /// <summary>Runs SQL on the MariaDB of the tests (as the programs sign in) and returns its rows, tab-separated.</summary>
        public static string Mysql(string sql)
        {
            var p = Process.Start(new ProcessStartInfo("mysql", "-h 127.0.0.1 -u root -pgst -N -e \"" + sql + "\"") { UseShellExecute = false, RedirectStandardOutput = true });
            string output = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            return output;
        }

        /// <summary>Waits up to the given seconds for a condition, polling.</summary>
        public static bool WaitFor(Func<bool> condition, int seconds, Action each = null)
        {
            var sw = Stopwatch.StartNew();
            while (sw.Elapsed.TotalSeconds < seconds)
            {
                if (condition()) return true;
                each?.Invoke();
                System.Threading.Thread.Sleep(300);
            }
            return condition();
        }
    }

    /// <summary>Answers the dialogs of a WinForms program under Xvfb the way a user does: a click on the named button.</summary>
    static class Screen
    {
        static string Xdotool(string args)
        {
            var p = Process.Start(new ProcessStartInfo("xdotool", args) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
            string output = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            return output;
        }

        /// <summary>Clicks every visible button with this caption; true when one was found.</summary>
        public static bool Click(string caption)
        {
            bool found = false;
            foreach (string id in Xdotool("search --onlyvisible --name \"^" + caption + "$\"").Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries))
            {
                found = true;
                Xdotool("mousemove --window " + id + " 5 5");
                System.Threading.Thread.Sleep(200);
                Xdotool("mousedown 1");
                System.Threading.Thread.Sleep(100);
                Xdotool("mouseup 1");
            }
            return found;
        }
    }
}
