// Stand-in for the update hosts that 021_DalvaZa's PostActivity downloads from (liveupdate.* and
// www.* of the main and backup hosts), and for 019_GalroDor's live-update site (Sites/). The code reaches
// them through the proxy that its settings name (021: Settings/proxySetting.xml; 019: Proxy.xml); this server is that proxy, on the given port.
// It answers a request for http://HOST/PATH
// with the file <folder>/HOST/PATH, and 404 when there is none, so a host that has no folder fails
// as an unreachable host does.
// Usage: UpdateHost.exe <folder> [port]
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;

namespace UpdateHost
{
    public class Host
    {
        readonly HttpListener listener = new HttpListener();
        readonly string folder;
        /// <summary>The HOST/PATH of each request, in order.</summary>
        public readonly List<string> Requests = new List<string>();

        public Host(string folder) { this.folder = Path.GetFullPath(folder); }

        public static void Main(string[] args)
        {
            Host host = new Host(args[0]);
            int port = args.Length > 1 ? int.Parse(args[1]) : 8021;
            host.Start(port);
            Console.WriteLine("Update hosts on proxy 127.0.0.1:" + port + " serving " + host.folder);
            System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
        }

        public void Start(int port)
        {
            // a proxy request names any host: listen for them all on this port
            listener.Prefixes.Add("http://*:" + port + "/");
            listener.Start();
            listener.BeginGetContext(Answer, null);
        }

        public void Stop() { listener.Close(); }

        void Answer(IAsyncResult ar)
        {
            HttpListenerContext ctx;
            try { ctx = listener.EndGetContext(ar); listener.BeginGetContext(Answer, null); }
            catch (Exception) { return; }
            string key = ctx.Request.Url.Host + ctx.Request.Url.AbsolutePath;
            lock (Requests) Requests.Add(key);
            Console.WriteLine(ctx.Request.HttpMethod + " " + key);
            string path = Path.Combine(folder, key);
            if (File.Exists(path))
            {
                byte[] body = File.ReadAllBytes(path);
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
}
