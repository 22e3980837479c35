using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml;

namespace PatchDownloaderTests
{
    /// <summary>Local stand-in for the patch service (SOAP BindPatchProductMaster) and the
    /// patch host (GET/HEAD with byte ranges), on 127.0.0.1.</summary>
    public class PatchHost : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        public readonly Dictionary<string, byte[]> Files = new Dictionary<string, byte[]>();
        public readonly DataTable Patches = new DataTable("Table");
        public readonly List<string> Requests = new List<string>();
        public readonly string Root;
        /// <summary>A second port, for the program's proxy setting; requests that come through it are marked "via proxy".</summary>
        public readonly int ProxyPort;

        public PatchHost()
        {
            Patches.Columns.Add("version_filename");
            Patches.Columns.Add("patch_file_path");
            Patches.Columns.Add("similar_patchname");
            int port = new Random().Next(20000, 40000);
            Root = "http://127.0.0.1:" + port + "/";
            ProxyPort = port + 1;
            listener.Prefixes.Add("http://*:" + port + "/");
            listener.Prefixes.Add("http://*:" + ProxyPort + "/");
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        private void Serve()
        {
            while (true)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); } catch { return; }
                HttpListenerRequest req = ctx.Request;
                lock (Requests) Requests.Add(req.HttpMethod + " " + req.RawUrl + " " + req.Headers["Range"] + (req.LocalEndPoint.Port == ProxyPort ? " via proxy" : ""));
                byte[] body;
                if (req.HttpMethod == "POST")
                {
                    ctx.Response.ContentType = "text/xml; charset=utf-8";
                    body = Encoding.UTF8.GetBytes(SoapAnswer(new StreamReader(req.InputStream).ReadToEnd()));
                }
                else if (Files.TryGetValue(req.Url.AbsolutePath, out body))
                {
                    long from = 0;
                    if (req.Headers["Range"] != null)
                    {
                        from = long.Parse(req.Headers["Range"].Replace("bytes=", "").Split('-')[0]);
                        ctx.Response.StatusCode = 206;
                        ctx.Response.AddHeader("Content-Range", "bytes " + from + "-" + (body.Length - 1) + "/" + body.Length);
                    }
                    byte[] part = new byte[body.Length - from];
                    Array.Copy(body, from, part, 0, part.Length);
                    body = part;
                }
                else
                {
                    ctx.Response.StatusCode = 404;
                    body = new byte[0];
                }
                ctx.Response.ContentLength64 = body.Length;
                if (req.HttpMethod != "HEAD") ctx.Response.OutputStream.Write(body, 0, body.Length);
                ctx.Response.Close();
            }
        }

        private string SoapAnswer(string request)
        {
            if (!request.Contains("<BindPatchProductMaster")) return "";
            DataSet ds = new DataSet("NewDataSet");
            ds.Tables.Add(Patches.Copy());
            StringWriter sw = new StringWriter();
            using (XmlWriter xw = XmlWriter.Create(sw, new XmlWriterSettings { OmitXmlDeclaration = true }))
            {
                xw.WriteStartElement("soap", "Envelope", "http://schemas.xmlsoap.org/soap/envelope/");
                xw.WriteStartElement("soap", "Body", null);
                xw.WriteStartElement("BindPatchProductMasterResponse", "http://tempuri.org/");
                xw.WriteStartElement("BindPatchProductMasterResult");
                ds.WriteXmlSchema(xw);
                ds.WriteXml(xw, XmlWriteMode.DiffGram);
                xw.WriteEndDocument();
            }
            return sw.ToString();
        }

        public void Dispose()
        {
            listener.Close();
        }
    }
}
