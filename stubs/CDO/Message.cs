// Stand-in for CDO's Message (COM, Windows only): CreateMHTMLBody fetches a page and the images it
// names and keeps them as one MIME multipart/related message (an .mht archive).
using System;
using System.Collections.Generic;
using System.Net;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;

namespace CDO
{
    /// <summary>
    /// Builds an MHTML archive in memory: CreateMHTMLBody base64-encodes the downloaded page and
    /// each distinct img source into one multipart/related string, which DataSource.SaveToObject
    /// writes into an ADODB stream.
    /// </summary>
    [Flags]
    public enum CdoMHTMLFlags { cdoSuppressNone = 0, cdoSuppressImages = 1, cdoSuppressBGSounds = 2, cdoSuppressFrames = 4, cdoSuppressObjects = 8, cdoSuppressStyleSheets = 16, cdoSuppressAll = 31 }

    [ProgId("CDO.Message")]
    public class Message
    {
        private string mime = "";
        public DataSource DataSource { get; }

        public Message() { DataSource = new DataSource(this); }

        internal string Mime => mime;

        public void CreateMHTMLBody(string url, CdoMHTMLFlags flags = CdoMHTMLFlags.cdoSuppressNone, string userName = "", string password = "")
        {
            using (var web = new WebClient())
            {
                if (!string.IsNullOrEmpty(userName)) web.Credentials = new NetworkCredential(userName, password);
                byte[] page = web.DownloadData(url);
                string html = Encoding.UTF8.GetString(page);
                const string boundary = "----=_NextPart_000_0000";
                var sb = new StringBuilder();
                sb.Append("MIME-Version: 1.0\r\n");
                sb.Append("Content-Type: multipart/related;\r\n\ttype=\"text/html\";\r\n\tboundary=\"" + boundary + "\"\r\n\r\n");
                sb.Append("This is a multi-part message in MIME format.\r\n\r\n");
                Part(sb, boundary, "text/html; charset=\"utf-8\"", url, page);
                // Only cdoSuppressImages is read; CDO also takes in style sheets, frames, objects
                // and background sounds unless flagged, which this stub never does.
                if ((flags & CdoMHTMLFlags.cdoSuppressImages) == 0)
                {
                    var seen = new HashSet<string>();
                    foreach (Match m in Regex.Matches(html, "<img[^>]+src\\s*=\\s*[\"']([^\"']+)[\"']", RegexOptions.IgnoreCase))
                    {
                        var src = new Uri(new Uri(url), m.Groups[1].Value).AbsoluteUri;
                        if (!seen.Add(src)) continue;
                        try { Part(sb, boundary, web.ResponseHeaders?[HttpResponseHeader.ContentType] ?? "application/octet-stream", src, web.DownloadData(src)); }
                        catch (WebException) { }
                    }
                }
                sb.Append("--" + boundary + "--\r\n");
                mime = sb.ToString();
            }
        }

        private static void Part(StringBuilder sb, string boundary, string type, string location, byte[] body)
        {
            sb.Append("--" + boundary + "\r\n");
            sb.Append("Content-Type: " + type + "\r\n");
            sb.Append("Content-Transfer-Encoding: base64\r\n");
            sb.Append("Content-Location: " + location + "\r\n\r\n");
            sb.Append(Convert.ToBase64String(body, Base64FormattingOptions.InsertLineBreaks) + "\r\n\r\n");
        }
    }

    public class DataSource
    {
        private readonly Message msg;
        internal DataSource(Message msg) { this.msg = msg; }

        /// <summary>Writes the message into an ADO stream; "_Stream" is the only kind of object.</summary>
        public void SaveToObject(object target, string interfaceName)
        {
            if (interfaceName != "_Stream" || !(target is ADODB.Stream s))
                throw new ArgumentException("Only an ADODB stream (\"_Stream\") can take the message.");
            s.WriteText(msg.Mime);
        }
    }
}
