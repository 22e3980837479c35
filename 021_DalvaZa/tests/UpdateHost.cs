using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Threading;

namespace DalvaZaTests
{
    /// <summary>Local stand-in for the update hosts: an HTTP server on 127.0.0.1 that the code
    /// reaches through its proxy setting; it answers by host name and path.</summary>
    public class UpdateHost : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        public readonly Dictionary<string, byte[]> Files = new Dictionary<string, byte[]>();
        public readonly List<string> Requests = new List<string>();
        public readonly int Port;

        public UpdateHost()
        {
            // the code reads the proxy port as an Int16
            for (Port = new Random().Next(20000, 32000); !listener.IsListening; )
            {
                try
                {
                    listener.Prefixes.Clear();
                    listener.Prefixes.Add("http://*:" + Port + "/");
                    listener.Start();
                }
                catch (HttpListenerException)
                {
                    Port++;
                }
            }
            new Thread(Serve) { IsBackground = true }.Start();
        }

        private void Serve()
        {
            while (listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); } catch { return; }
                string key = ctx.Request.Url.Host + ctx.Request.Url.AbsolutePath;
                lock (Requests) Requests.Add(key);
                byte[] body;
                if (Files.TryGetValue(key, out body))
                {
                    ctx.Response.ContentLength64 = body.Length;
                    ctx.Response.OutputStream.Write(body, 0, body.Length);
                }
                else
                {
                    ctx.Response.StatusCode = 404;
                }
                ctx.Response.Close();
            }
        }

        /// <summary>Writes the proxy setting that points the code at this server.</summary>
        public void WriteProxySetting(string baseDir)
        {
            Directory.CreateDirectory(Path.Combine(baseDir, "Settings"));
            File.WriteAllText(Path.Combine(baseDir, "Settings", "proxySetting.xml"),
                "<root><name>127.0.0.1</name><port>" + Port + "</port></root>");
        }

        public void Dispose()
        {
            listener.Close();
        }
    }
}
