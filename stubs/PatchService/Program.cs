// Stand-in for the patch service (SOAP BindPatchProductMaster at /Service1.asmx) and the patch
// host (GET/HEAD with byte ranges), which can't be reached here. It serves a folder:
//   Patches.xml  DataSet XML: table Table (version_filename, patch_file_path, similar_patchname),
//                the list BindPatchProductMaster answers, one row a patch;
//   any other file, at /<any path>/<its name>: a patch zip (008 fetches X.exe and saves it as X.zip)
//                or the framework zip that 020 fetches.
// A request sent to it as a proxy (the whole URL in the request line) is served by its path too;
// for that it listens as http://*:<port>/, which matches any host name.
// Each request is printed as "METHOD target range"; a client that drops the connection is let go.
// Usage: PatchService.exe <folder> [port]
using System;
using System.Data;
using System.IO;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml;

static class Program
{
    static string folder;

    static void Main(string[] args)
    {
        folder = Path.GetFullPath(args[0]);
        int port = args.Length > 1 ? int.Parse(args[1]) : 8008;
        var listener = new HttpListener();
        listener.Prefixes.Add("http://*:" + port + "/");
        listener.Start();
        Console.WriteLine("Patch service on http://127.0.0.1:" + port + "/ serving " + folder);
        while (true)
        {
            var ctx = listener.GetContext();
            ThreadPool.QueueUserWorkItem(_ => Serve(ctx));
        }
    }

    static void Serve(HttpListenerContext ctx)
    {
        try
        {
            HttpListenerRequest req = ctx.Request;
            Console.WriteLine(req.HttpMethod + " " + req.RawUrl + " " + req.Headers["Range"]);
            byte[] body;
            string path = Path.Combine(folder, Path.GetFileName(req.Url.AbsolutePath));
            if (req.HttpMethod == "POST")
            {
                ctx.Response.ContentType = "text/xml; charset=utf-8";
                body = Encoding.UTF8.GetBytes(SoapAnswer(new StreamReader(req.InputStream).ReadToEnd()));
            }
            else if (File.Exists(path))
            {
                body = File.ReadAllBytes(path);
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
        catch (Exception e)
        {
            Console.WriteLine(e.Message);
            ctx.Response.Abort();
        }
    }

    static string SoapAnswer(string request)
    {
        if (!request.Contains("<BindPatchProductMaster")) return "";
        DataSet ds = new DataSet("NewDataSet");
        ds.ReadXml(Path.Combine(folder, "Patches.xml"));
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
}
