using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Xml.Linq;
using Microsoft.Win32;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace FPIdentify.Tests
{
    /// <summary>
    /// Runs the programs as their users do, each under a copy of Mono that bears its name (so that
    /// GetProcessesByName finds it, as Windows does by its exe), with a database folder, a stand-in
    /// reader folder and an AutoIt log of the test's own. Puts back the registry key they write.
    /// </summary>
    public abstract class ProgramTest : IDisposable
    {
        protected const string Key = @"HKEY_LOCAL_MACHINE\software\norvora\fp";
        protected static readonly string[] TrackTags = { "tr1:", "tr2:", "tr3:", "msrpre:", "msrpost:", "tr1pre:", "tr1post:", "tr2pre:", "tr2post:", "tr3pre:", "tr3post:", "trsep:", "eod:" };
        protected readonly string Db = NewFolder();
        protected readonly string ReaderDir = NewFolder();
        protected readonly string Log = Path.Combine(Path.GetTempPath(), "autoit-" + Guid.NewGuid().ToString("N") + ".log");
        private static readonly string Bin = Path.GetDirectoryName(new Uri(typeof(ProgramTest).Assembly.CodeBase).LocalPath);
        private readonly Dictionary<string, object> saved = new Dictionary<string, object>();
        private readonly List<Process> started = new List<Process>();

        protected ProgramTest()
        {
            using (RegistryKey k = Registry.LocalMachine.CreateSubKey(@"software\norvora\fp"))
            {
                foreach (string name in k.GetValueNames())
                {
                    saved[name] = k.GetValue(name);
                    k.DeleteValue(name);
                }
                k.SetValue("dbloc", Db);
                k.Flush();
            }
        }

        public void Dispose()
        {
            foreach (Process p in started.Where(p => !p.HasExited))
                p.Kill();
            // Until they are gone (AutoIt's stand-in runs under FPIdentify's name too), a next start would count them.
            WaitFor(() => Process.GetProcessesByName("FPIdentify").Length + Process.GetProcessesByName("FpUtility").Length == 0);
            Registry.LocalMachine.DeleteSubKeyTree(@"software\norvora\fp", false);
            using (RegistryKey k = Registry.LocalMachine.CreateSubKey(@"software\norvora\fp"))
            {
                foreach (var pair in saved)
                    k.SetValue(pair.Key, pair.Value);
                k.Flush();
            }
            Directory.Delete(Db, true);
            Directory.Delete(ReaderDir, true);
            File.Delete(Log);
        }

        protected static string NewFolder()
        {
            return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "fp-" + Guid.NewGuid().ToString("N"))).FullName;
        }

        /// <summary>Starts FPIdentify or FpUtility from the test's folder, where autoit3.exe lies too.</summary>
        protected Process Launch(string name, string readerDir = null)
        {
            string runtime = Path.Combine(Bin, name);
            if (!File.Exists(runtime))
                File.Copy(Run("sh", "-c \"readlink -f $(command -v mono)\"").Trim(), runtime);
            ProcessStartInfo info = new ProcessStartInfo(runtime, name + ".exe") { UseShellExecute = false, WorkingDirectory = Bin, RedirectStandardOutput = true, RedirectStandardError = true };
            info.EnvironmentVariables["MONO_IOMAP"] = "all";
            info.EnvironmentVariables["FP_READER_DIR"] = readerDir ?? ReaderDir;
            info.EnvironmentVariables["AUTOIT3_LOG"] = Log;
            Process p = Process.Start(info);
            p.OutputDataReceived += (sender, e) => { };
            p.ErrorDataReceived += (sender, e) => { };
            p.BeginOutputReadLine();
            p.BeginErrorReadLine();
            started.Add(p);
            return p;
        }

        protected static void WaitFor(Func<bool> condition, int seconds = 20)
        {
            DateTime until = DateTime.Now.AddSeconds(seconds);
            while (!condition())
            {
                if (DateTime.Now > until)
                    throw new TimeoutException();
                Thread.Sleep(50);
            }
        }

        /// <summary>A stand-in finger: 16x16 even blocks whose grey levels are the reader's grid of it.</summary>
        protected static int[] Grid(int finger)
        {
            return Enumerable.Range(0, 256).Select(i => (finger * 37 + i * 11 + (i * i * finger) % 53) % 200).ToArray();
        }

        protected static string FmdXml(int finger)
        {
            return "<Fmd><Grid>" + string.Join(" ", Grid(finger)) + "</Grid></Fmd>";
        }

        /// <summary>Puts a finger on the reader (a 357x392 PGM file in its folder) and waits until the reader has taken it.</summary>
        protected void Scan(int finger, int seconds = 20)
        {
            int[] grid = Grid(finger);
            byte[] pixels = new byte[357 * 392];
            for (int y = 0; y < 392; y++)
                for (int x = 0; x < 357; x++)
                    pixels[y * 357 + x] = (byte)grid[y * 16 / 392 * 16 + x * 16 / 357];
            string file = Path.Combine(ReaderDir, Guid.NewGuid().ToString("N") + ".pgm");
            File.WriteAllBytes(file, System.Text.Encoding.ASCII.GetBytes("P5\n357 392\n255\n").Concat(pixels).ToArray());
            WaitFor(() => !File.Exists(file), seconds);
        }

        protected static string[] SimpleRecord(string user, string data, int finger)
        {
            return new[] { user, "simple:" + data, FmdXml(finger) };
        }

        /// <summary>A track record: its 13 fields in file order, tr1 to eod.</summary>
        protected static string[] TrackRecord(string user, int finger, params string[] fields)
        {
            return new[] { user }.Concat(TrackTags.Select((tag, i) => tag + fields[i])).Concat(new[] { FmdXml(finger) }).ToArray();
        }

        protected void WriteDb(params string[][] records)
        {
            File.WriteAllLines(Path.Combine(Db, "fpdata.txt"), records.SelectMany(r => r));
        }

        /// <summary>What AutoIt was given to type, one line a call.</summary>
        protected string[] Typed()
        {
            return File.Exists(Log) ? File.ReadAllLines(Log) : new string[0];
        }

        /// <summary>Starts FPIdentify and waits until its reader takes a finger.</summary>
        protected Process StartIdentify(int finger)
        {
            Process p = Launch("FPIdentify");
            Scan(finger);
            return p;
        }

        /// <summary>The visible windows whose title is the name given, by xdotool.</summary>
        protected static string[] Windows(string title)
        {
            return Run("xdotool", "search --onlyvisible --name \"^" + title + "$\"").Split(new[] { '\n' }, StringSplitOptions.RemoveEmptyEntries);
        }

        protected static string Run(string file, string args)
        {
            Process p = Process.Start(new ProcessStartInfo(file, args) { UseShellExecute = false, RedirectStandardOutput = true });
            string output = p.StandardOutput.ReadToEnd();
            p.WaitForExit();
            return output;
        }

        /// <summary>A value as Mono's registry holds it on disk, written by another process.</summary>
        protected static string Stored(string name)
        {
            XElement values = XElement.Load("/etc/mono/registry/LocalMachine/software/norvora/fp/values.xml");
            return values.Elements("value").Where(v => (string)v.Attribute("name") == name).Select(v => v.Value).FirstOrDefault();
        }
    }
}
