// Stand-in for the maker's download manager: the HTTP transfer that both of its
// namespaces (WebtelDownload, BrasatiaDownload) hand their downloads to.
using System;
using System.IO;
using System.Net;
using System.Threading;

namespace WebtelDownload.Models
{
    public class RemoteFileInfo
    {
        public long FileSize;
        public bool AcceptRanges;
    }
}

namespace WebtelDownload.Services
{
    using WebtelDownload.Models;

    /// <summary>Downloads one URL to one file, in segments (HTTP Range) where the server allows it.</summary>
    public class HttpTransfer
    {
        private readonly string url;
        private readonly string localFile;
        private readonly int segments;
        private long transfered;
        private volatile RemoteFileInfo remoteFileInfo;
        private volatile bool ended;
        public volatile Exception Error;

        public HttpTransfer(string url, string localFile, int segments)
        {
            this.url = url;
            this.localFile = localFile;
            this.segments = Math.Max(1, segments);
        }

        public RemoteFileInfo RemoteFileInfo { get { return remoteFileInfo; } }
        public long Transfered { get { return Interlocked.Read(ref transfered); } }
        public bool Ended { get { return ended; } }

        public void Start()
        {
            Thread th = new Thread(() => Run());
            th.IsBackground = true;
            th.Start();
        }

        /// <summary>Runs the whole download; with resume, a file already there is continued.</summary>
        public void Run(bool resume = false)
        {
            try
            {
                string dir = Path.GetDirectoryName(localFile);
                if (dir.Length > 0) Directory.CreateDirectory(dir);
                long start = resume && File.Exists(localFile) ? new FileInfo(localFile).Length : 0;
                HttpWebRequest req = (HttpWebRequest)WebRequest.Create(url);
                if (start > 0) req.AddRange(start);
                using (HttpWebResponse res = (HttpWebResponse)req.GetResponse())
                {
                    bool partial = res.StatusCode == HttpStatusCode.PartialContent;
                    if (!partial) start = 0;
                    long size = res.ContentLength < 0 ? -1 : res.ContentLength + start;
                    bool ranges = partial || res.Headers["Accept-Ranges"] == "bytes";
                    Interlocked.Exchange(ref transfered, start);
                    using (FileStream fs = new FileStream(localFile, partial ? FileMode.Append : FileMode.Create, FileAccess.Write, FileShare.None))
                    {
                        remoteFileInfo = new RemoteFileInfo { FileSize = size, AcceptRanges = ranges };
                        if (ranges && segments > 1 && size > segments * 65536L && start == 0)
                        {
                            res.Close();
                            fs.SetLength(size);
                            RunSegments(fs, size);
                        }
                        else
                        {
                            Copy(res.GetResponseStream(), fs, start, size < 0 ? long.MaxValue : size);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Error = ex;
            }
            ended = true;
        }

        private void RunSegments(FileStream fs, long size)
        {
            long part = size / segments;
            Thread[] threads = new Thread[segments];
            for (int i = 0; i < segments; i++)
            {
                long from = i * part;
                long to = i == segments - 1 ? size : from + part;
                threads[i] = new Thread(() =>
                {
                    try
                    {
                        HttpWebRequest req = (HttpWebRequest)WebRequest.Create(url);
                        req.AddRange(from, to - 1);
                        using (WebResponse res = req.GetResponse())
                            Copy(res.GetResponseStream(), fs, from, to);
                    }
                    catch (Exception ex)
                    {
                        Error = ex;
                    }
                });
                threads[i].Start();
            }
            foreach (Thread th in threads) th.Join();
        }

        private void Copy(Stream input, FileStream fs, long position, long end)
        {
            byte[] buffer = new byte[65536];
            int n;
            while (position < end && (n = input.Read(buffer, 0, buffer.Length)) > 0)
            {
                lock (fs)
                {
                    fs.Position = position;
                    fs.Write(buffer, 0, n);
                }
                position += n;
                Interlocked.Add(ref transfered, n);
            }
        }
    }
}
