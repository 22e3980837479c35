using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Threading;
using Ionic.Zip;
using Xunit;

namespace InstallerTests
{
    /// <summary>Runs the installer as a user does, in a copy of its folder, against a local
    /// patch host; shutdown and the framework installer are stand-ins.</summary>
    public class InstallerRunTests : IDisposable
    {
        private readonly string bin = AppDomain.CurrentDomain.BaseDirectory;
        private readonly string dir = Path.Combine(Path.GetTempPath(), "inst020-" + Guid.NewGuid().ToString("N"));
        private readonly HttpListener listener = new HttpListener();
        private byte[] zip;
        private int requests;

        public InstallerRunTests()
        {
            Directory.CreateDirectory(dir);
            foreach (string f in Directory.GetFiles(bin).Where(f => f.EndsWith(".dll") || f.EndsWith(".exe") || f.EndsWith(".config")))
                File.Copy(f, Path.Combine(dir, Path.GetFileName(f)));
            File.Copy(Path.Combine(bin, "shutdown"), Path.Combine(dir, "shutdown"));
            Process.Start("chmod", "+x " + Path.Combine(dir, "shutdown")).WaitForExit();
        }

        public void Dispose()
        {
            if (listener.IsListening) listener.Close();
            Directory.Delete(dir, true);
        }

        private void Serve()
        {
            int port = new Random().Next(20000, 40000);
            for (; ; port++)
                try { listener.Prefixes.Clear(); listener.Prefixes.Add("http://127.0.0.1:" + port + "/"); listener.Start(); break; }
                catch (HttpListenerException) { }
            string config = Path.Combine(dir, "InstallerDotNet45.exe.config");
            File.WriteAllText(config, File.ReadAllText(config).Replace("http://patch.example/", "http://127.0.0.1:" + port + "/"));
            new Thread(() =>
            {
                while (true)
                {
                    HttpListenerContext ctx;
                    try { ctx = listener.GetContext(); } catch { return; }
                    Interlocked.Increment(ref requests);
                    ctx.Response.ContentLength64 = zip.Length;
                    ctx.Response.OutputStream.Write(zip, 0, zip.Length);
                    ctx.Response.Close();
                }
            }) { IsBackground = true }.Start();
        }

        private Process Run(string args)
        {
            ProcessStartInfo psi = new ProcessStartInfo("mono", "InstallerDotNet45.exe " + args);
            psi.WorkingDirectory = dir;
            psi.UseShellExecute = false;
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            psi.EnvironmentVariables["PATH"] = dir + ":" + Environment.GetEnvironmentVariable("PATH");
            return Process.Start(psi);
        }

        private static bool WaitFor(Func<bool> done, int seconds)
        {
            for (int i = 0; i < seconds * 10 && !done(); i++) Thread.Sleep(100);
            return done();
        }

        [Fact]
        public void DownloadsExtractsAndRunsTheInstaller()
        {
            MemoryStream ms = new MemoryStream();
            using (ZipFile z = new ZipFile())
            {
                z.AddFile(Path.Combine(bin, "dotNetFx45_Full_x86_x64.exe"), "setup");
                z.AddEntry("payload.bin", new byte[300000]);
                z.Save(ms);
            }
            zip = ms.ToArray();
            Serve();
            File.WriteAllText(Path.Combine(dir, "DNFenabled.dll"), "");
            Process p = Run("");
            string log = Path.Combine(dir, "framework", "setup", "dotNetFx45_Full_x86_x64.log");
            bool installed = WaitFor(() => File.Exists(Path.Combine(dir, "ExitCode.txt")), 60);
            p.Kill();
            Assert.True(installed);
            Assert.Equal("/passive /norestart", File.ReadAllText(log).Trim());
            Assert.StartsWith("0 at", File.ReadAllText(Path.Combine(dir, "ExitCode.txt")));
        }

        [Fact]
        public void CorruptDownloadIsRetriedThreeTimesAndNotInstalled()
        {
            zip = new byte[5000];
            Serve();
            File.WriteAllText(Path.Combine(dir, "DNFenabled.dll"), "");
            Process p = Run("");
            Assert.True(p.WaitForExit(60000));
            Assert.Equal(4, requests);
            Assert.False(File.Exists(Path.Combine(dir, "ExitCode.txt")));
        }

        [Fact]
        public void EnableOnlyRunsNetfxOnce()
        {
            string bat = Path.Combine(dir, "netfx.bat");
            File.WriteAllText(bat, "#!/bin/sh\necho ran >> netfx.log\n");
            Process.Start("chmod", "+x " + bat).WaitForExit();
            Assert.True(Run("FrameworkEnableOnly").WaitForExit(30000));
            Assert.True(File.Exists(Path.Combine(dir, "DNFenabled.dll")));
            Assert.True(Run("FrameworkEnableOnly").WaitForExit(30000));
            Assert.Equal("ran\n", File.ReadAllText(Path.Combine(dir, "netfx.log")));
            Assert.False(File.Exists(Path.Combine(dir, "shutdown.log")));
        }
    }
}
