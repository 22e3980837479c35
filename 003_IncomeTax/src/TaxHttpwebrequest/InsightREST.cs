using System;
using System.IO;
using System.Net;
using System.Text;

namespace TaxHttpwebrequest
{
    /// <summary>
    /// Uploads a file to the portal as a multipart form, with the session's cookies and headers.
    /// </summary>
    public static class InsightREST
    {
        public static string webresponse(string URL, string Method, bool KeepAlive, string Referer, CookieContainer CC, string Accept, string UserAgent, string ContentType, string PostData, string FilePath, params string[] Header)
        {
            string boundary = "----" + DateTime.Now.Ticks.ToString("x");
            HttpWebRequest req = (HttpWebRequest)WebRequest.Create(URL);
            req.KeepAlive = KeepAlive;
            req.Method = Method.ToUpper();
            req.AutomaticDecompression = DecompressionMethods.GZip | DecompressionMethods.Deflate;
            if (!string.IsNullOrEmpty(Referer)) req.Referer = Referer;
            if (CC != null) req.CookieContainer = CC;
            if (!string.IsNullOrEmpty(Accept)) req.Accept = Accept;
            if (!string.IsNullOrEmpty(UserAgent)) req.UserAgent = UserAgent;
            req.ContentType = string.IsNullOrEmpty(ContentType) ? "multipart/form-data; boundary=" + boundary : ContentType;
            for (int i = 0; i + 1 < Header.Length; i += 2)
            {
                req.Headers.Add(Header[i], Header[i + 1]);
            }
            byte[] head = Encoding.UTF8.GetBytes("--" + boundary + "\r\nContent-Disposition: form-data; name=\"file\"; filename=\"" + Path.GetFileName(FilePath) + "\"\r\nContent-Type: application/x-zip-compressed\r\n\r\n");
            byte[] tail = Encoding.UTF8.GetBytes("\r\n--" + boundary + "--\r\n");
            byte[] file = File.ReadAllBytes(FilePath);
            using (Stream s = req.GetRequestStream())
            {
                s.Write(head, 0, head.Length);
                s.Write(file, 0, file.Length);
                s.Write(tail, 0, tail.Length);
            }
            using (HttpWebResponse resp = (HttpWebResponse)req.GetResponse())
            using (StreamReader sr = new StreamReader(resp.GetResponseStream()))
            {
                return sr.ReadToEnd();
            }
        }
    }
}
