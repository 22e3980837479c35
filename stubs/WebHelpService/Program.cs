// Stand-in for the help service (SOAP 1.1 at /WebHelpService.asmx) and its web pages, on 127.0.0.1.
// It serves the topics of a content folder:
//   Topics.xml   DataSet XML: table Topic (Id, ParentId, TopicText, TopicToolTip, VersionNo) and
//                table Product (productmenuemasterid, VersionNo), one row a product;
//   <Id>.html    the page of each topic, at /Help/Topic.aspx?Id=<Id>;
//   CheckNet.xml the connectivity probe, at /LiveUpdate/CheckNet.xml (also when asked as a proxy).
// Usage: WebHelpService.exe <content folder> [port] [user] [password]
using System;
using System.Data;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Xml;

static class Program
{
    static string folder, user = "YOUR_SERVICE_USERNAME", password = "YOUR_SERVICE_PASSWORD";
    const string Ns = "http://tempuri.org/";

    static void Main(string[] args)
    {
        folder = Path.GetFullPath(args[0]);
        int port = args.Length > 1 ? int.Parse(args[1]) : 8086;
        if (args.Length > 3) { user = args[2]; password = args[3]; }
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine("Help service on http://127.0.0.1:" + port + "/ serving " + folder);
        while (true)
        {
            var client = listener.AcceptTcpClient();
            System.Threading.ThreadPool.QueueUserWorkItem(_ => Serve(client));
        }
    }

    static void Serve(TcpClient client)
    {
        using (client)
        using (var stream = client.GetStream())
        {
            try
            {
                var head = ReadHead(stream);
                var lines = head.Split(new[] { "\r\n" }, StringSplitOptions.None);
                var parts = lines[0].Split(' ');
                string method = parts[0], target = parts[1];
                int length = 0; bool expect = false;
                foreach (var l in lines)
                {
                    if (l.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase)) length = int.Parse(l.Substring(15).Trim());
                    if (l.StartsWith("Expect:", StringComparison.OrdinalIgnoreCase)) expect = true;
                }
                if (expect) Write(stream, "HTTP/1.1 100 Continue\r\n\r\n");
                var body = new byte[length];
                for (int read = 0; read < length;) read += stream.Read(body, read, length - read);
                // A proxy request names the whole URL; only its path and query count here.
                var uri = new Uri(target.StartsWith("http") ? target : "http://127.0.0.1" + target);
                Console.WriteLine(method + " " + target);
                if (method == "POST" && uri.AbsolutePath.EndsWith("/WebHelpService.asmx", StringComparison.OrdinalIgnoreCase))
                    Reply(stream, 200, "text/xml; charset=utf-8", Encoding.UTF8.GetBytes(Soap(Encoding.UTF8.GetString(body))));
                else if (uri.AbsolutePath.Equals("/LiveUpdate/CheckNet.xml", StringComparison.OrdinalIgnoreCase))
                    File(stream, "CheckNet.xml", "text/xml");
                else if (uri.AbsolutePath.Equals("/Help/Topic.aspx", StringComparison.OrdinalIgnoreCase))
                    File(stream, Path.GetFileName(Query(uri, "Id")) + ".html", "text/html; charset=utf-8");
                else
                    Reply(stream, 404, "text/plain", Encoding.UTF8.GetBytes("Not found"));
            }
            catch (Exception e) { Console.WriteLine(e.Message); }
        }
    }

    static string ReadHead(NetworkStream s)
    {
        var sb = new StringBuilder();
        while (!sb.ToString().EndsWith("\r\n\r\n"))
        {
            int b = s.ReadByte();
            if (b < 0) break;
            sb.Append((char)b);
        }
        return sb.ToString();
    }

    static string Query(Uri uri, string name)
    {
        foreach (var kv in uri.Query.TrimStart('?').Split('&'))
        {
            var p = kv.Split('=');
            if (p[0].Equals(name, StringComparison.OrdinalIgnoreCase) && p.Length > 1) return Uri.UnescapeDataString(p[1]);
        }
        return "";
    }

    static void File(NetworkStream s, string name, string type)
    {
        var path = Path.Combine(folder, name);
        if (System.IO.File.Exists(path)) Reply(s, 200, type, System.IO.File.ReadAllBytes(path));
        else Reply(s, 404, "text/plain", Encoding.UTF8.GetBytes("Not found"));
    }

    /// <summary>Answers GetVersion, GetTopicMaster and IsUserValid; the caller's user and password must match.</summary>
    static string Soap(string request)
    {
        var doc = new XmlDocument();
        doc.LoadXml(request);
        var nsm = new XmlNamespaceManager(doc.NameTable);
        nsm.AddNamespace("s", "http://schemas.xmlsoap.org/soap/envelope/");
        var call = (XmlElement)doc.SelectSingleNode("/s:Envelope/s:Body/*", nsm);
        string Arg(string n) => call[n, Ns]?.InnerText ?? "";
        bool valid = Arg("UserName") == user && Arg("Password") == password;
        string result;
        var ds = new DataSet();
        ds.ReadXml(Path.Combine(folder, "Topics.xml"), XmlReadMode.Auto);
        switch (call.LocalName)
        {
            case "IsUserValid":
                result = valid ? "1" : "0";
                break;
            case "GetVersion":
                var rows = ds.Tables["Product"].Select("productmenuemasterid=" + int.Parse(Arg("ProductId")));
                result = valid && rows.Length > 0 ? Convert.ToString(rows[0]["VersionNo"]) : "0";
                break;
            case "GetTopicMaster":
                if (!valid) return Fault("The user name or password is not valid.");
                var ms = new MemoryStream();
                using (var gz = new GZipStream(ms, CompressionMode.Compress)) ds.WriteXml(gz, XmlWriteMode.WriteSchema);
                result = Convert.ToBase64String(ms.ToArray());
                break;
            default:
                return Fault("No method " + call.LocalName);
        }
        return "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>"
            + "<" + call.LocalName + "Response xmlns=\"" + Ns + "\"><" + call.LocalName + "Result>" + result + "</" + call.LocalName + "Result></"
            + call.LocalName + "Response></soap:Body></soap:Envelope>";
    }

    static string Fault(string text) =>
        "<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body><soap:Fault>"
        + "<faultcode>soap:Client</faultcode><faultstring>" + System.Security.SecurityElement.Escape(text) + "</faultstring></soap:Fault></soap:Body></soap:Envelope>";

    static void Reply(NetworkStream s, int code, string type, byte[] body)
    {
        // A SOAP fault goes back with status 500, as SOAP 1.1 asks.
        if (type.StartsWith("text/xml") && Encoding.UTF8.GetString(body).Contains("<soap:Fault>")) code = 500;
        Write(s, "HTTP/1.1 " + code + (code == 200 ? " OK" : code == 404 ? " Not Found" : " Internal Server Error") + "\r\nContent-Type: " + type
            + "\r\nContent-Length: " + body.Length + "\r\nConnection: close\r\n\r\n");
        s.Write(body, 0, body.Length);
    }

    static void Write(NetworkStream s, string text) { var b = Encoding.ASCII.GetBytes(text); s.Write(b, 0, b.Length); }
}
