// Stand-in for the live-update web site that 019_GalroDor fetches RenveLinLiveUpdate45.xml from,
// which can't be reached here: serves the files of a folder over HTTP on 127.0.0.1, also when it
// is asked as a proxy (GET http://host/path answers <folder>/path).
// Usage: LiveUpdateSite.exe <folder> [port]
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;

static class Program
{
    static void Main(string[] args)
    {
        string folder = Path.GetFullPath(args[0]);
        var listener = new TcpListener(IPAddress.Loopback, args.Length > 1 ? int.Parse(args[1]) : 8019);
        listener.Start();
        Console.WriteLine("Live update site on 127.0.0.1:" + ((IPEndPoint)listener.LocalEndpoint).Port + " serving " + folder);
        while (true)
        {
            using (var client = listener.AcceptTcpClient())
            using (var stream = client.GetStream())
            {
                var reader = new StreamReader(stream, Encoding.ASCII);
                string target = reader.ReadLine().Split(' ')[1];
                for (string line = reader.ReadLine(); !string.IsNullOrEmpty(line); line = reader.ReadLine()) { }
                string path = Path.GetFullPath(Path.Combine(folder, Uri.UnescapeDataString(new Uri(new Uri("http://127.0.0.1/"), target).AbsolutePath).TrimStart('/')));
                bool found = path.StartsWith(folder) && File.Exists(path);
                byte[] body = found ? File.ReadAllBytes(path) : new byte[0];
                Console.WriteLine("GET " + target + (found ? " 200" : " 404"));
                byte[] head = Encoding.ASCII.GetBytes((found ? "HTTP/1.1 200 OK" : "HTTP/1.1 404 Not Found") + "\r\nContent-Type: text/xml\r\nContent-Length: " + body.Length + "\r\nConnection: close\r\n\r\n");
                stream.Write(head, 0, head.Length);
                stream.Write(body, 0, body.Length);
            }
        }
    }
}
