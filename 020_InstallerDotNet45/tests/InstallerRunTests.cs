using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using Ionic.Zip;
using PatchDownloaderTests;
using Xunit;

namespace InstallerTests
{
    /// <summary>Runs the installer as a user does, in a copy of its folder, against the patch host
    /// stand-in; shutdown and the framework installer are stand-ins.</summary>
    public class InstallerRunTests : IDisposable
    {
        private readonly string bin = AppDomain.CurrentDomain.BaseDirectory;
        private readonly string dir = Path.Combine(Path.GetTempPath(), "inst020-" + Guid.NewGuid().ToString("N"));
        private readonly PatchServiceRun host = new PatchServiceRun();

        public InstallerRunTests()
        {
            Directory.CreateDirectory(dir);
            foreach (string f in Directory.GetFiles(bin).Where(f => f.EndsWith(".dll") || f.EndsWith(".exe") || f.EndsWith(".config")))
                File.Copy(f, Path.Combine(dir, Path.GetFileName(f)));
            File.Copy(Path.Combine(bin, "shutdown"), Path.Combine(dir, "shutdown"));
            Process.Start("chmod", "+x " + Path.Combine(dir, "shutdown")).WaitForExit();
            string config = Path.Combine(dir, "InstallerDotNet45.exe.config");
            File.WriteAllText(config, File.ReadAllText(config).Replace("http://127.0.0.1:8008/", host.Root));
            // An empty DNFenabled.dll marks the netfx step as done, as EnableOnlyRunsNetfxOnce
            // shows. Only tests that call Netfx, which deletes the flag, reach netfx.bat.
            File.WriteAllText(Path.Combine(dir, "DNFenabled.dll"), "");
        }

        public void Dispose()
        {
            host.Dispose();
            Directory.Delete(dir, true);
        }

        private Process Run(string args)
        {
            ProcessStartInfo psi = new ProcessStartInfo("mono", "InstallerDotNet45.exe " + args);
            psi.WorkingDirectory = dir;
            psi.UseShellExecute = false;
            // MONO_IOMAP=all lets Mono resolve the program's Windows-style paths, with backslashes
            // and any letter case.
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            psi.EnvironmentVariables["PATH"] = dir + ":" + Environment.GetEnvironmentVariable("PATH");
            return Process.Start(psi);
        }

        /// <summary>Removes the flag and puts a netfx.bat that logs each run and ends with the given lines.</summary>
        private void Netfx(string end)
        {
            File.Delete(Path.Combine(dir, "DNFenabled.dll"));
            string bat = Path.Combine(dir, "netfx.bat");
            File.WriteAllText(bat, "#!/bin/sh\necho ran >> netfx.log\n" + end);
            Process.Start("chmod", "+x " + bat).WaitForExit();
        }

        private static bool WaitFor(Func<bool> done, int seconds)
        {
            // Polls every 100 ms, at most seconds * 10 times. done is asked once more after the
            // loop, so a condition met during the last sleep still counts.
            for (int i = 0; i < seconds * 10 && !done(); i++) Thread.Sleep(100);
            return done();
        }

        [Fact]
        public void DownloadsExtractsAndRunsTheInstallerOfItsFolder()
        {
            using (ZipFile z = new ZipFile())
            {
                z.AddEntry("NDP45/readme.txt", "Run the installer.");
                z.AddFile(Path.Combine(bin, "dotNetFx45_Full_x86_x64.exe"), "NDP45");
                z.AddEntry("payload.bin", new byte[300000]);
                z.Save(Path.Combine(host.Folder, "dotNetFrameWork.zip"));
            }
            Process p = Run("");
            string log = Path.Combine(dir, "framework", "NDP45", "dotNetFx45_Full_x86_x64.log");
            bool installed = WaitFor(() => File.Exists(Path.Combine(dir, "ExitCode.txt")), 60);
            // The run is killed once ExitCode.txt appears or the wait ends, so the asserts never
            // depend on the program exiting by itself.
            p.Kill();
            Assert.True(installed);
            // The installer from the zip logs the arguments it got beside itself, and the program
            // must pass exactly these two switches.
            Assert.Equal("/passive /norestart", File.ReadAllText(log).Trim());
            Assert.StartsWith("0 at", File.ReadAllText(Path.Combine(dir, "ExitCode.txt")));
        }

        [Theory]
        [InlineData("#!/bin/sh\nexit 1\n", "+x")]
        [InlineData("not a program", "-x")]
        public void InstallerThatFailsOrCannotStartIsNotTakenAsInstalled(string setup, string mode)
        {
            using (ZipFile z = new ZipFile())
            {
                // Stored without compression, the 5000 repeated letters keep the archive above the
                // 1 KB floor. Deflated, they would shrink far below it and the run would end
                // before the installer.
                z.CompressionLevel = Ionic.Zlib.CompressionLevel.None;
                z.AddEntry("NDP45/readme.txt", new string('x', 5000));
                z.Save(Path.Combine(host.Folder, "dotNetFrameWork.zip"));
            }
            // The zip holds no installer, so the run meets the file placed here beforehand: a
            // script that exits 1, or a text file without execute permission that cannot start.
            string exe = Path.Combine(dir, "framework", "NDP45", "dotNetFx45_Full_x86_x64.exe");
            Directory.CreateDirectory(Path.GetDirectoryName(exe));
            File.WriteAllText(exe, setup);
            Process.Start("chmod", mode + " " + exe).WaitForExit();
            Process p = Run("");
            bool ended = p.WaitForExit(60000);
            if (!ended) p.Kill();
            Assert.True(ended);
            Assert.True(File.Exists(Path.Combine(dir, "shortpath.txt")));
            Assert.False(File.Exists(Path.Combine(dir, "shutdown.log")));
        }

        [Fact]
        public void CorruptDownloadIsRetriedThreeTimesAndNotInstalled()
        {
            File.WriteAllBytes(Path.Combine(host.Folder, "dotNetFrameWork.zip"), new byte[5000]);
            Process p = Run("");
            Assert.True(p.WaitForExit(60000));
            // Four GETs are the first download of the all-zero archive plus three retries.
            Assert.Equal(4, host.Requests.Count(r => r.StartsWith("GET ")));
            Assert.False(File.Exists(Path.Combine(dir, "ExitCode.txt")));
        }

        [Fact]
        public void FailedDownloadEndsTheRun()
        {
            Process p = Run("");
            Assert.True(p.WaitForExit(60000));
            Assert.Contains(host.Requests, r => r.StartsWith("GET /framework/dotNetFrameWork.zip"));
            Assert.False(File.Exists(Path.Combine(dir, "ExitCode.txt")));
        }

        [Fact]
        public void DownloadUnder1KBEndsTheRun()
        {
            File.WriteAllBytes(Path.Combine(host.Folder, "dotNetFrameWork.zip"), new byte[500]);
            Process p = Run("");
            Assert.True(p.WaitForExit(60000));
            Assert.False(File.Exists(Path.Combine(dir, "ExitCode.txt")));
        }

        [Fact]
        public void FailedNetfxIsRunAgainAtTheNextStart()
        {
            Netfx("exit 1\n");
            Assert.True(Run("FrameworkEnableOnly").WaitForExit(30000));
            // netfx runs a second time because the failed first run left no DNFenabled.dll.
            Assert.True(Run("FrameworkEnableOnly").WaitForExit(30000));
            Assert.False(File.Exists(Path.Combine(dir, "DNFenabled.dll")));
            Assert.Equal("ran\nran\n", File.ReadAllText(Path.Combine(dir, "netfx.log")));
        }

        [Fact]
        public void EnableOnlyRunsNetfxOnce()
        {
            Netfx("");
            Assert.True(Run("FrameworkEnableOnly").WaitForExit(30000));
            Assert.True(File.Exists(Path.Combine(dir, "DNFenabled.dll")));
            // The flag written by the first, successful run makes the second run skip netfx, so
            // netfx.log holds one line.
            Assert.True(Run("FrameworkEnableOnly").WaitForExit(30000));
            Assert.Equal("ran\n", File.ReadAllText(Path.Combine(dir, "netfx.log")));
            Assert.False(File.Exists(Path.Combine(dir, "shutdown.log")));
        }
    }
}
