/*
 * End-to-end runs of the downloader. Each test copies the built program into its own temporary
 * folder and starts a local patch service that serves a zipped patch and a two-row patch list. It
 * then rewrites the program's config and runs it under mono with a patch name. Checks cover the
 * requests the service saw, the files written and the path logged by PatchUpdater.exe. Dispose
 * stops the service and deletes the folder, so no state passes between tests.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using Ionic.Zip;
using Xunit;

namespace PatchDownloaderTests
{
    /// <summary>Runs the patch downloader as a user does, in a copy of its folder, against the
    /// patch service stand-in; PatchUpdater.exe is a stand-in that notes its argument.</summary>
    public class PatchDownloadRunTests : IDisposable
    {
        private readonly string bin = AppDomain.CurrentDomain.BaseDirectory;
        private readonly string dir = Path.Combine(Path.GetTempPath(), "patch008-" + Guid.NewGuid().ToString("N"));
        private readonly PatchServiceRun host = new PatchServiceRun();
        private readonly byte[] zip;

        public PatchDownloadRunTests()
        {
            Directory.CreateDirectory(dir);
            // Each test gets its own copy, so one run's config edits and its Files and WebtelPatch
            // output never reach another run.
            foreach (string f in Directory.GetFiles(bin).Where(f => f.EndsWith(".dll") || f.EndsWith(".exe") || f.EndsWith(".config")))
                File.Copy(f, Path.Combine(dir, Path.GetFileName(f)));
            File.Copy(Path.Combine(bin, "dotNetFx45_Full_x86_x64.exe"), Path.Combine(dir, "PatchUpdater.exe"));
            MemoryStream ms = new MemoryStream();
            using (ZipFile z = new ZipFile())
            {
                // 200000 seeded random bytes give the same entry on every run and barely compress,
                // so the download is large enough to resume part-way.
                byte[] setup = new byte[200000];
                new Random(1).NextBytes(setup);
                z.AddEntry("TDSPatch21.exe", setup);
                z.Save(ms);
            }
            zip = ms.ToArray();
            // The zip is served under an .exe name; the first test expects it stored locally as
            // Files/TDSPatch21.zip.
            File.WriteAllBytes(Path.Combine(host.Folder, "TDSPatch21.exe"), zip);
            // The first row's path is on the local service. The second row's host can be reached
            // only through a proxy, which the resume test supplies.
            File.WriteAllText(Path.Combine(host.Folder, "Patches.xml"), "<NewDataSet>"
                + "<Table><version_filename>TDS Patch 2.1</version_filename><patch_file_path>" + host.Root + "patches/TDSPatch21.exe</patch_file_path><similar_patchname>TDS Patch 2.1</similar_patchname></Table>"
                + "<Table><version_filename>TDS Patch 2.0</version_filename><patch_file_path>http://patches.example/patches/TDSPatch21.exe</patch_file_path><similar_patchname>TDS Patch 2.0</similar_patchname></Table>"
                + "</NewDataSet>");
        }

        public void Dispose()
        {
            host.Dispose();
            Directory.Delete(dir, true);
        }

        private Process Run(string onlyDownload, string patch, string systemProxy = null)
        {
            string config = Path.Combine(dir, "PatchDownloader.exe.config");
            // Swaps every value="N" setting for the mode under test, and the default service
            // address for this run's. When the address was changed beforehand, as in the
            // unreachable test, the address replace matches nothing.
            File.WriteAllText(config, File.ReadAllText(config)
                .Replace("value=\"N\"", "value=\"" + onlyDownload + "\"")
                .Replace("http://127.0.0.1:8008/", host.Root));
            ProcessStartInfo psi = new ProcessStartInfo("mono", "PatchDownloader.exe \"" + patch + "\"");
            psi.WorkingDirectory = dir;
            psi.UseShellExecute = false;
            // Lets mono resolve the program's backslash paths and file names whose case does not
            // match.
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            // The environment proxy points at the patch service itself. A request that reaches the
            // other server therefore shows the saved proxy setting was used instead.
            if (systemProxy != null) psi.EnvironmentVariables["http_proxy"] = systemProxy;
            return Process.Start(psi);
        }

        private string UpdaterArgument()
        {
            string log = Path.Combine(dir, "PatchUpdater.log");
            // the updater stand-in makes the file, then writes its argument: wait for the line
            for (int i = 0; i < 600 && !(File.Exists(log) && File.ReadAllText(log).EndsWith("\n")); i++) Thread.Sleep(100);
            // Waits up to 600 × 100 ms. It then normalises separators, so a logged
            // dir\WebtelPatch\TDSPatch21.exe compares equal to Path.Combine output on this system.
            return File.ReadAllText(log).Trim().Replace('\\', '/').Replace("//", "/");
        }

        [Fact]
        public void NamedPatchIsListedDownloadedUnzippedAndHandedToTheUpdater()
        {
            Process p = Run("N", "TDS Patch 2.1");
            Assert.True(p.WaitForExit(60000));
            Assert.Contains("POST /Service1.asmx ", host.Requests);
            Assert.Equal(zip, File.ReadAllBytes(Path.Combine(dir, "Files", "TDSPatch21.zip")));
            Assert.Equal(Path.Combine(dir, "WebtelPatch", "TDSPatch21.exe"), UpdaterArgument());
        }

        [Fact]
        public void SetupDownloadInAFreshFolderStartsTheUpdater()
        {
            Process p = Run("Y", "TDS Patch 2.1");
            string updated = UpdaterArgument();
            // The program is stopped once the updater has its argument, whether or not it would
            // have exited by itself.
            p.Kill();
            Assert.Equal(Path.Combine(dir, "WebtelPatch", "TDSPatch21.exe"), updated);
        }

        [Fact]
        public void SetupDownloadResumesThroughTheProxyUnzipsAndStartsTheUpdater()
        {
            using (PatchServiceRun proxy = new PatchServiceRun())
            {
                File.WriteAllBytes(Path.Combine(proxy.Folder, "TDSPatch21.exe"), zip);
                Directory.CreateDirectory(Path.Combine(dir, "Settings"));
                File.WriteAllText(Path.Combine(dir, "Settings", "proxySetting.xml"), "<root><name>127.0.0.1</name><port>" + proxy.Port + "</port><username></username><password></password><domain></domain></root>");
                Directory.CreateDirectory(Path.Combine(dir, "Files"));
                // A 1000-byte partial download; the proxy must then see a request that resumes
                // from byte 1000.
                File.WriteAllBytes(Path.Combine(dir, "Files", "TDSPatch21.zip.progress"), zip.Take(1000).ToArray());
                Process p = Run("Y", "TDS Patch 2.0", host.Root);
                string updated = UpdaterArgument();
                p.Kill();
                Assert.Contains("GET http://patches.example/patches/TDSPatch21.exe bytes=1000-", proxy.Requests);
                Assert.Equal(zip, File.ReadAllBytes(Path.Combine(dir, "Files", "TDSPatch21.exe.progress")));
                Assert.Equal(Path.Combine(dir, "WebtelPatch", "TDSPatch21.exe"), updated);
                // 200000 is the entry's length, so the file passed on is the unzipped patch, not
                // the zip.
                Assert.Equal(200000, new FileInfo(updated).Length);
            }
        }

        [Fact]
        public void UnlistedPatchWaitsForTheUser()
        {
            Process p = Run("N", "TDS Patch 9.9");
            // Still running after 8 s means the program waits on the user. No HEAD request means
            // no download was probed.
            Assert.False(p.WaitForExit(8000));
            p.Kill();
            Assert.DoesNotContain(host.Requests, r => r.StartsWith("HEAD"));
        }

        [Fact]
        public void UnreachableServiceIsTriedThreeTimesThenTheConnectionErrorWaitsForTheUser()
        {
            string config = Path.Combine(dir, "PatchDownloader.exe.config");
            // Nothing listens on port 1, so every connection fails.
            File.WriteAllText(config, File.ReadAllText(config).Replace("127.0.0.1:8008", "127.0.0.1:1"));
            Process p = Run("N", "TDS Patch 2.1");
            Assert.False(p.WaitForExit(8000));
            p.Kill();
            Assert.Contains("Connection attempt 3 ...", File.ReadAllText(Path.Combine(dir, "PatchDownloader.log")));
        }
    }
}
