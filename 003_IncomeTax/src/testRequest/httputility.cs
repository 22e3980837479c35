using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Net;
using System.Reflection;
using System.Text;
using System.Web;
using HtmlAgilityPack;
using Newtonsoft.Json;

namespace testRequest
{
    /// <summary>
    /// What getTagValueByID returns: the inner HTML of the element (Tags) or the value of the
    /// input (Controls).
    /// </summary>
    public enum TagType
    {
        Tags,
        Controls
    }

    /// <summary>
    /// The session with TRACES and the e-filing site that DITOperation and ReturnStatus share: its
    /// cookies and headers, the last page, the web request they go through, the TRACES login and
    /// the page helpers.
    /// </summary>
    public class httputility
    {
        public string PAN = string.Empty;
        public CookieContainer cookies = new CookieContainer();
        public HttpWebRequest request;
        public HttpWebResponse response;
        public string str_pageoutput = string.Empty;
        public string RequestId = string.Empty;
        public Stream CaptchaStream;
        public bool IsWWWLink;
        public string prevurl = string.Empty;
        public string Accept = "text/html, application/xhtml+xml, */*";
        public string UserAgent = "Mozilla/5.0 (Windows NT 10.0; Win64; x64; Trident/7.0; rv:11.0) like Gecko";
        public string ContentType = "application/x-www-form-urlencoded";

        public httputility()
        {
            Automation.PortalStandIn.Load();
        }

        /// <summary>
        /// Sends one request with the session's cookies; the reply's text goes to str_pageoutput
        /// and its address to prevurl, the referer of the next request.
        /// </summary>
        public string webresponse(string URL, string Method, bool KeepAlive, string Referer, CookieContainer CC, string Accept, string UserAgent, string ContentType, string PostData, params string[] Header)
        {
            request = (HttpWebRequest)WebRequest.Create(URL);
            request.KeepAlive = KeepAlive;
            if (!string.IsNullOrEmpty(Method)) request.Method = Method.ToUpper();
            if (!string.IsNullOrEmpty(Referer)) request.Referer = Referer;
            if (CC != null) request.CookieContainer = CC;
            if (!string.IsNullOrEmpty(Accept)) request.Accept = Accept;
            if (!string.IsNullOrEmpty(UserAgent)) request.UserAgent = UserAgent;
            if (!string.IsNullOrEmpty(ContentType)) request.ContentType = ContentType;
            request.Timeout = 50000;
            for (int i = 0; i + 1 < Header.Length; i += 2)
            {
                request.Headers.Add(Header[i], Header[i + 1]);
            }
            if (!string.IsNullOrEmpty(PostData))
            {
                byte[] bytes = Encoding.ASCII.GetBytes(PostData);
                using (Stream s = request.GetRequestStream())
                {
                    s.Write(bytes, 0, bytes.Length);
                }
            }
            response = (HttpWebResponse)request.GetResponse();
            using (StreamReader sr = new StreamReader(response.GetResponseStream()))
            {
                str_pageoutput = sr.ReadToEnd();
            }
            prevurl = response.ResponseUri.ToString();
            return str_pageoutput;
        }

        /// <summary>
        /// Opens the TRACES login page, which starts the session, and returns its captcha image.
        /// </summary>
        public Image Getcaptcha()
        {
            return Captcha("https://www.tdscpc.gov.in/app/login.xhtml", "https://www.tdscpc.gov.in/app/getcaptcha.pngx");
        }

        /// <summary>
        /// Opens page, which starts the session, and returns the captcha image that image serves
        /// for it (kept in CaptchaStream).
        /// </summary>
        protected Image Captcha(string page, string image)
        {
            webresponse(page, "GET", true, "", cookies, Accept, UserAgent, ContentType, null);
            request = (HttpWebRequest)WebRequest.Create(image);
            request.CookieContainer = cookies;
            request.Referer = prevurl;
            request.UserAgent = UserAgent;
            response = (HttpWebResponse)request.GetResponse();
            CaptchaStream = new MemoryStream();
            using (Stream s = response.GetResponseStream())
            {
                s.CopyTo(CaptchaStream);
            }
            CaptchaStream.Position = 0;
            return Image.FromStream(CaptchaStream);
        }

        /// <summary>
        /// Logs in to TRACES with the captcha from Getcaptcha. The login holds when TRACES lands
        /// on its home page; otherwise Status holds the page's error.
        /// </summary>
        public bool SignIn_Traces(string UserId, string Pwd, string tan, string Captcha, out string Status)
        {
            Status = string.Empty;
            try
            {
                string postdata = "userId=" + HttpUtility.UrlEncode(UserId) + "&username=" + HttpUtility.UrlEncode(UserId + "^" + tan) + "&password=" + HttpUtility.UrlEncode(Pwd) + "&tan=" + tan + "&captcha=" + Captcha.Trim();
                webresponse("https://www.tdscpc.gov.in/app/login-submit.xhtml", "POST", true, prevurl, cookies, Accept, UserAgent, ContentType, postdata);
                if (response.ResponseUri.AbsolutePath.EndsWith("/app/home.xhtml"))
                {
                    Status = "Login Successfully";
                    return true;
                }
                HtmlDocument doc = new HtmlDocument();
                doc.LoadHtml(str_pageoutput);
                HtmlNode err = doc.DocumentNode.SelectSingleNode("//*[contains(@class,'error')]");
                Status = err != null ? err.InnerText.Trim() : "Invalid User Id, Password or Captcha.";
            }
            catch (Exception ex)
            {
                Status = ex.Message;
            }
            return false;
        }

        /// <summary>
        /// Opens "View Returns / Forms" from the current page and lists the income tax returns
        /// filed for PAN; the list is left in str_pageoutput.
        /// </summary>
        public void getitrdetail()
        {
            string id = getstringvalue("/e-Filing/MyAccount/ViewReturnsFormsLink.html?ID=", "\"", str_pageoutput);
            string site = IsWWWLink ? "https://portal.incometaxindiaefiling.gov.in" : "https://incometaxindiaefiling.gov.in";
            webresponse(site + "/e-Filing/MyAccount/ViewReturnsFormsLink.html?ID=" + id, "GET", true, prevurl, cookies, Accept, UserAgent, ContentType, null);
            string requestID = getTagValueByID("requestId", TagType.Controls);
            webresponse(site + "/e-Filing/MyAccount/ViewReturnsFormsPage.html", "POST", true, prevurl, cookies, Accept, UserAgent, ContentType, "requestId=" + requestID + "&panNo=" + PAN + "&dropkey=ITR");
        }

        /// <summary>
        /// The text of source between the first start and the next end after it, or "".
        /// </summary>
        public string getstringvalue(string start, string end, string source)
        {
            int i = source.IndexOf(start);
            if (i < 0) return string.Empty;
            i += start.Length;
            int j = source.IndexOf(end, i);
            return j < 0 ? source.Substring(i) : source.Substring(i, j - i);
        }

        public string getTagValueByID(string id, TagType type)
        {
            HtmlDocument doc = new HtmlDocument();
            doc.LoadHtml(str_pageoutput);
            HtmlNode node = doc.GetElementbyId(id);
            if (node == null) return string.Empty;
            return type == TagType.Controls ? node.GetAttributeValue("value", string.Empty) : node.InnerHtml;
        }

        /// <summary>
        /// Removes every element named tag, with what it holds, from html.
        /// </summary>
        public void RemoveTag(string tag, ref string html)
        {
            HtmlDocument doc = new HtmlDocument();
            doc.LoadHtml(html);
            HtmlNodeCollection nodes = doc.DocumentNode.SelectNodes("//" + tag);
            if (nodes != null)
            {
                foreach (HtmlNode node in nodes) node.Remove();
            }
            html = doc.DocumentNode.OuterHtml;
        }

        /// <summary>
        /// Asks TRACES whether the TAN is valid; msg holds the deductor's name or the reason.
        /// </summary>
        public bool TAN_Validate_Traces(string TAN, out string msg)
        {
            msg = string.Empty;
            try
            {
                webresponse("https://www.tdscpc.gov.in/app/srv/ValidateTan?tan=" + TAN, "GET", true, prevurl, cookies, "application/json", UserAgent, ContentType, null);
                dynamic reply = JsonConvert.DeserializeObject(str_pageoutput);
                msg = (string)reply.name ?? (string)reply.message;
                return reply.valid == true;
            }
            catch (Exception ex)
            {
                msg = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// Lower deduction certificates of the logged-in TAN for FYear.
        /// </summary>
        public bool Get_CertificateList(string FYear, out DataTable dt, out string status)
        {
            return GetGrid<Json_Certificate.Root, Json_Certificate.Row>("https://www.tdscpc.gov.in/app/srv/GetCertificateList?finYr=" + FYear, r => r.rows, out dt, out status);
        }

        /// <summary>
        /// The certificates whose numbers stand in the first column of dtlist.
        /// </summary>
        public bool Get_CertificateListByCertNo(string FYear, DataTable dtlist, out DataTable dt, out string status)
        {
            dt = null;
            status = string.Empty;
            foreach (DataRow row in dtlist.Rows)
            {
                DataTable part;
                if (!GetGrid<Json_CertificateNew.Root, Json_CertificateNew.Row>("https://www.tdscpc.gov.in/app/srv/GetCertificateList?finYr=" + FYear + "&certNo=" + row[0], r => r.rows, out part, out status)) return false;
                if (dt == null) dt = part; else dt.Merge(part);
            }
            return dt != null;
        }

        public bool Get_CertificateDetail(string FYear, string panNo, string certificateno, out DataTable dt, out string status)
        {
            return GetGrid<Json_CerificateDetail.Root, Json_CerificateDetail.Row>("https://www.tdscpc.gov.in/app/srv/GetCertificateDetail?finYr=" + FYear + "&pan=" + panNo + "&certNo=" + certificateno, r => r.rows, out dt, out status);
        }

        bool GetGrid<TRoot, TRow>(string URL, Func<TRoot, List<TRow>> rows, out DataTable dt, out string status)
        {
            dt = new DataTable();
            status = string.Empty;
            try
            {
                webresponse(URL, "GET", true, prevurl, cookies, "application/json", UserAgent, ContentType, null);
                PropertyInfo[] props = typeof(TRow).GetProperties();
                foreach (PropertyInfo p in props) dt.Columns.Add(p.Name);
                List<TRow> list = rows(JsonConvert.DeserializeObject<TRoot>(str_pageoutput));
                if (list == null || list.Count == 0)
                {
                    status = "No record found";
                    return false;
                }
                foreach (TRow row in list)
                {
                    DataRow dr = dt.NewRow();
                    foreach (PropertyInfo p in props) dr[p.Name] = p.GetValue(row, null) ?? DBNull.Value;
                    dt.Rows.Add(dr);
                }
                return true;
            }
            catch (Exception ex)
            {
                status = ex.Message;
                return false;
            }
        }
    }
}
