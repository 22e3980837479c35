/*
 * Starts the patch service under mono for one test, serving Folder on a random local port. A
 * background thread collects each line the service prints into Requests. Dispose stops the process
 * before deleting the folder.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Threading;

namespace PatchDownloaderTests
{
    /// <summary>Runs the patch service stand-in (stubs/PatchService) over a folder of its own, on a
    /// port of 127.0.0.1, and keeps the lines it prints: one for each request it gets.</summary>
    public class PatchServiceRun : IDisposable
    {
        public readonly string Folder = Path.Combine(Path.GetTempPath(), "patchservice-" + Guid.NewGuid().ToString("N"));
        public readonly List<string> Requests = new List<string>();
        /// <summary>
        /// Picked at random from 20000 to 31999, so concurrent runs are unlikely to clash.
        /// </summary>
        public readonly int Port = new Random().Next(20000, 32000);
        private readonly Process process;

        public PatchServiceRun()
        {
            Directory.CreateDirectory(Folder);
            ProcessStartInfo psi = new ProcessStartInfo("mono", "PatchService.exe \"" + Folder + "\" " + Port);
            psi.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory;
            psi.UseShellExecute = false;
            psi.RedirectStandardOutput = true;
            process = Process.Start(psi);
            // Adds each line under a lock on the list; the thread ends when the service closes its
            // output.
            new Thread(() => { string line; while ((line = process.StandardOutput.ReadLine()) != null) lock (Requests) Requests.Add(line); }) { IsBackground = true }.Start();
            // Waits up to 10 s for the first printed line before the test sends anything.
            for (int i = 0; i < 100 && Requests.Count == 0; i++) Thread.Sleep(100);
        }

        public string Root { get { return "http://127.0.0.1:" + Port + "/"; } }

        public void Dispose()
        {
            process.Kill();
            // Waiting for exit lets the process release the served files, so the folder can then
            // be deleted.
            process.WaitForExit();
            Directory.Delete(Folder, true);
        }
    }
}
