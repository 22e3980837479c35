// Local stand-in for the tax portals that 016_tdscpcutility talks to: TRACES (www.tdscpc.gov.in
// /app/...), NSDL eTIS (tin.tin.nsdl.com /eTIS/...) and the e-filing PAN search
// (incometaxindiaefiling.gov.in /e-Filing..., /e-FilingGS/...). One HttpListener on 127.0.0.1
// answers the pages by path, keeps a session per JSESSIONID cookie (captcha, login, token) and
// serves the records of portal.xml. Start: TracesPortal.exe [port], then give the program
// portalServer=http://127.0.0.1:port.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Web;
using System.Xml.Linq;
using NPOI.XSSF.UserModel;

namespace TracesPortal
{
    public class Portal
    {
        class Session
        {
            public string Captcha = "";
            public bool Traces, Efiling;
            public string Token = "";
        }

        readonly HttpListener listener = new HttpListener();
        readonly XElement data;
        /// <summary>
        /// Sessions stay in this dictionary until the process ends and never time out, unlike a
        /// live server session, which lapses after a period without requests.
        /// </summary>
        readonly Dictionary<string, Session> sessions = new Dictionary<string, Session>();
        readonly Random random = new Random();
        public string Prefix { get; private set; }

        /// <summary>The text of the last captcha image served, for a caller that cannot see it.</summary>
        public string LastCaptcha { get; private set; } = "";

        public Portal(string dataFile) { data = XElement.Load(dataFile); }

        public static void Main(string[] args)
        {
            Portal portal = new Portal(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "portal.xml"));
            portal.Start(args.Length > 0 ? int.Parse(args[0]) : 8095);
            Console.WriteLine("Portal stand-in on " + portal.Prefix + " (Enter stops it)");
            Console.ReadLine();
            portal.Stop();
        }

        public void Start(int port)
        {
            // Only plain HTTP on the loopback address is served here, whereas the live portals are
            // reached over HTTPS.
            Prefix = "http://127.0.0.1:" + port + "/";
            listener.Prefixes.Add(Prefix);
            listener.Start();
            listener.BeginGetContext(Answer, null);
        }

        public void Stop() { listener.Close(); }

        void Answer(IAsyncResult result)
        {
            HttpListenerContext context;
            try { context = listener.EndGetContext(result); listener.BeginGetContext(Answer, null); }
            catch (Exception) { return; }
            try { Serve(context); }
            catch (Exception ex) { Send(context, 500, "text/plain", Encoding.UTF8.GetBytes(ex.Message)); }
        }

        void Serve(HttpListenerContext context)
        {
            HttpListenerRequest request = context.Request;
            Cookie cookie = request.Cookies["JSESSIONID"];
            Session session;
            lock (sessions)
            {
                if (cookie == null || !sessions.TryGetValue(cookie.Value, out session))
                {
                    string id = Guid.NewGuid().ToString("N");
                    sessions[id] = session = new Session();
                    context.Response.AppendHeader("Set-Cookie", "JSESSIONID=" + id + "; Path=/");
                }
            }
            NameValueCollection form = new NameValueCollection();
            if (request.HttpMethod == "POST")
            {
                using (StreamReader reader = new StreamReader(request.InputStream))
                    form = HttpUtility.ParseQueryString(reader.ReadToEnd());
            }
            string path = request.Url.AbsolutePath;
            bool post = request.HttpMethod == "POST";
            switch (path)
            {
                // TRACES: captchas, logins and the home page.
                case "/app/tapsn/NSDL_TAN_Correction_Intermediatory1.xhtml":
                    if (post) { Csi(context, session, form); return; }
                    Captcha(context, session, 6);
                    return;
                case "/app/tapsn/tancaptchaimg.xhtml":
                    Page(context, "<form id='NSDL_TAN_Correction_Intermediatory_Form'></form>");
                    return;
                case "/app/getcaptcha.pngx":
                    // The statement-status login takes a 12-character code.
                    Captcha(context, session, 12);
                    return;
                case "/app/view-image.xhtml":
                    Captcha(context, session, 6);
                    return;
                case "/app/login.xhtml":
                    if (post)
                    {
                        Login(context, session, form["loginFrm:captcha"], form["loginFrm:globalUserId"], "tan", form["loginFrm:password"]);
                        return;
                    }
                    Page(context, "<form id='loginFrm'><input id='loginFrm:userId'/><input id='loginFrm:password'/></form>");
                    return;
                case "/app/login-submit.xhtml":
                    Login(context, session, form["captcha"], form["userId"], "userId", form["password"]);
                    return;
                case "/app/home.xhtml":
                    Page(context, session.Traces ? "<h1>Welcome</h1>" : "<h1>Login</h1>");
                    return;
                case "/app/tdscpc/TDS_Statement_Listing_24Q":
                    if (Expired(context, session.Traces, "/app/login.xhtml")) return;
                    Listing(context, form);
                    return;
                case "/app/tdscpc/TDS_Statement_Upload_Status_Tab_24Q.xhtml":
                    if (Expired(context, session.Traces, "/app/login.xhtml")) return;
                    Status(context, request.QueryString);
                    return;
                case "/app/request.xhtml":
                    if (Expired(context, session.Traces, "/app/login.xhtml")) return;
                    if (post && form["javax.faces.ViewState"] == session.Token && session.Token != "")
                    {
                        session.Token = "";
                        Page(context, "<p>Request submitted for folder " + HttpUtility.HtmlEncode(form["folder"]) + "</p><span id='requestNo'>" + random.Next(10000000, 99999999) + "</span>");
                        return;
                    }
                    // This view state is a short random pair that is accepted for a single post
                    // and then cleared, whereas a standard JSF view state stays valid for further
                    // posts from the same view.
                    session.Token = "j_id" + random.Next(1000, 9999) + ":j_id" + random.Next(1000, 9999);
                    Page(context, "<form><input type='hidden' name='javax.faces.ViewState' id='javax.faces.ViewState' value='" + session.Token + "'/></form>");
                    return;
                // NSDL eTIS: the challan statement.
                case "/eTIS/login.xhtml":
                    Page(context, "<form action='login1.xhtml'></form>");
                    return;
                case "/eTIS/login1.xhtml":
                    if (form["filler4"] != null && form["filler4"] == (string)data.Element("etis").Attribute("password"))
                    {
                        Send(context, 200, "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet", ChallanStatement());
                        return;
                    }
                    Page(context, "<form action='login1.xhtml'><input name='filler4' type='password'/></form>");
                    return;
                // e-filing: PAN status search.
                case "/e-Filing/UserLogin/LoginHome.html":
                    Page(context, "<h1>e-Filing</h1>");
                    return;
                case "/e-FilingGS/Services/DynamicCaptchaImgServlet1":
                    Captcha(context, session, 8);
                    return;
                case "/e-FilingGS/Services/TANPANStatusSearchHistoryAction.do":
                    XElement login = data.Element("efiling");
                    session.Efiling = session.Captcha != "" && form["submittedCaptcha"] == session.Captcha
                        && form["userName"] == (string)login.Attribute("userName") && form["password"] == (string)login.Attribute("password");
                    session.Captcha = "";
                    if (session.Efiling && request.QueryString["actionParam"] == null)
                    {
                        Redirect(context, "/e-FilingGS/Services/TANPANStatusSearchHistoryAction.do?actionParam=tanPanStatusSearch");
                        return;
                    }
                    Page(context, session.Efiling ? "<h1>PAN search</h1>" : "<span class='errMsg'>Invalid captcha</span>");
                    return;
                case "/e-FilingGS/Services/PanStatusSearchHistoryAction.do":
                    if (Expired(context, session.Efiling, "/e-Filing/UserLogin/LoginHome.html")) return;
                    if (post && form["struts.token"] == session.Token && session.Token != "")
                    {
                        session.Token = "";
                        XElement pan = data.Elements("pan").FirstOrDefault(p => (string)p.Attribute("number") == form["panNum"]);
                        Page(context, "<span class='errMsg'>" + (pan == null ? "Invalid Pan. Please Enter valid pan." : HttpUtility.HtmlEncode((string)pan.Attribute("name"))) + "</span>");
                        return;
                    }
                    session.Token = random.Next(100000, 999999).ToString();
                    Page(context, "<form><input type='hidden' name='struts.token' id='struts.token' value='" + session.Token + "'/><input name='panNum'/></form>");
                    return;
            }
            Send(context, 404, "text/html", Encoding.UTF8.GetBytes("<h1>Not found</h1>"));
        }

        /// <summary>A TRACES login: the captcha must match and the account must exist with that password.</summary>
        void Login(HttpListenerContext context, Session session, string captcha, string user, string userField, string password)
        {
            session.Traces = session.Captcha != "" && captcha == session.Captcha
                && data.Elements("account").Any(a => (string)a.Attribute(userField) == user && (string)a.Attribute("password") == password);
            session.Captcha = "";
            if (session.Traces) { Redirect(context, "/app/home.xhtml"); return; }
            Page(context, "<span class='error'>Invalid details</span>");
        }

        /// <summary>The challan status inquiry: the CSI text of the TAN between the two dates.</summary>
        void Csi(HttpListenerContext context, Session session, NameValueCollection form)
        {
            const string f = "NSDL_TAN_Correction_Intermediatory_Form:";
            if (form["captcha"] == null)
            {
                Page(context, "<partial-response/>");
                return;
            }
            string tan = form[f + "tan"];
            bool valid = session.Captcha != "" && form["captcha"] == session.Captcha;
            session.Captcha = "";
            if (!valid || !data.Elements("challan").Any(c => (string)c.Attribute("tan") == tan))
            {
                Page(context, "<script>alert('Please enter valid details');</script>");
                return;
            }
            DateTime from = Day(form[f + "fromDay_input"], form[f + "fromMonth_input"], form[f + "fromYear_input"]);
            DateTime to = Day(form[f + "toDay_input"], form[f + "toMonth_input"], form[f + "toYear_input"]);
            StringBuilder csi = new StringBuilder();
            csi.AppendLine("Challan Status Inquiry - TAN/PAN: " + tan + " From " + from.ToString("dd.MM.yyyy") + " To " + to.ToString("dd.MM.yyyy"));
            csi.AppendLine("BSR Code^Date of Deposit^Challan Serial No^Amount");
            foreach (XElement c in data.Elements("challan").Where(c => (string)c.Attribute("tan") == tan))
            {
                DateTime paid = DateTime.ParseExact((string)c.Attribute("date"), "dd.MM.yyyy", CultureInfo.InvariantCulture);
                if (paid >= from && paid <= to)
                    csi.AppendLine(c.Attribute("bsr").Value + "^" + c.Attribute("date").Value + "^" + c.Attribute("serial").Value + "^" + c.Attribute("amount").Value);
            }
            Send(context, 200, "text/plain", Encoding.ASCII.GetBytes(csi.ToString()));
        }

        static DateTime Day(string day, string month, string year)
        {
            return new DateTime(int.Parse(year), int.Parse(month), int.Parse(day));
        }

        /// <summary>The 24Q statements of a year (posted as tan=year), on page 5 of the listing.</summary>
        void Listing(HttpListenerContext context, NameValueCollection form)
        {
            IEnumerable<XElement> found = data.Elements("statement").Where(s => (string)s.Attribute("year") == form["tan"]);
            if (form["page"] != "5" || !found.Any())
            {
                Page(context, "<span>No record found</span>");
                return;
            }
            StringBuilder rows = new StringBuilder("<tr><td>qd_udate</td><td>qd_Entdate</td><td>qd_Rstatus</td><td>tstatus</td></tr>");
            foreach (XElement s in found)
                rows.Append("<tr><td>" + s.Attribute("quarter").Value + "</td><td>" + s.Attribute("filed").Value + "</td><td>" + s.Attribute("status").Value + "</td><td>" + s.Attribute("token").Value + "</td></tr>");
            // The listing sits in a cell of the page's layout table, as the portal lays it out.
            Page(context, "<table class='layout'><tr><td><h2>Statement status</h2><table id='Form24Q:value29'>" + rows + "</table></td></tr></table>");
        }

        /// <summary>The receipt details of one statement (tan=year, pageid=quarter number).</summary>
        void Status(HttpListenerContext context, NameValueCollection query)
        {
            XElement statement = data.Elements("statement").FirstOrDefault(s => (string)s.Attribute("year") == query["tan"] && (string)s.Attribute("quarter") == "Q" + query["pageid"]);
            StringBuilder rows = new StringBuilder("<tr><td>Upload Date</td><td>Entry Date</td><td>Sender</td><td>Receiver</td><td>Receiver TAN</td></tr>");
            if (statement != null)
                foreach (XElement d in statement.Elements("detail"))
                    rows.Append("<tr>" + string.Concat(new[] { "udate", "entdate", "sender", "rcvname", "rcvtan" }.Select(a => "<td>" + d.Attribute(a).Value + "</td>")) + "</tr>");
            Page(context, "<table class='ui-datatable-data ui-widget-content resizableColumns_header2'>" + rows + "</table>");
        }

        /// <summary>The challans of portal.xml as an .xlsx workbook.</summary>
        byte[] ChallanStatement()
        {
            XSSFWorkbook book = new XSSFWorkbook();
            NPOI.SS.UserModel.ISheet sheet = book.CreateSheet("Challans");
            string[] columns = { "tan", "bsr", "date", "serial", "amount" };
            int r = 0;
            NPOI.SS.UserModel.IRow head = sheet.CreateRow(r++);
            for (int c = 0; c < columns.Length; c++) head.CreateCell(c).SetCellValue(columns[c]);
            foreach (XElement challan in data.Elements("challan"))
            {
                NPOI.SS.UserModel.IRow row = sheet.CreateRow(r++);
                for (int c = 0; c < columns.Length; c++) row.CreateCell(c).SetCellValue((string)challan.Attribute(columns[c]));
            }
            using (MemoryStream stream = new MemoryStream())
            {
                book.Write(stream, true);
                return stream.ToArray();
            }
        }

        void Captcha(HttpListenerContext context, Session session, int length)
        {
            const string letters = "ABCDEFGHJKLMNPQRSTUVWXYZ23456789";
            // The captcha is drawn as plain, undistorted monospace text on a flat background,
            // unlike a live captcha image, which is made hard for a machine to read.
            string text = new string(Enumerable.Range(0, length).Select(i => letters[random.Next(letters.Length)]).ToArray());
            session.Captcha = LastCaptcha = text;
            using (Bitmap image = new Bitmap(12 * length + 10, 36))
            using (Graphics g = Graphics.FromImage(image))
            using (System.Drawing.Font font = new System.Drawing.Font(FontFamily.GenericMonospace, 14, FontStyle.Bold))
            using (MemoryStream stream = new MemoryStream())
            {
                g.Clear(Color.WhiteSmoke);
                g.DrawString(text, font, Brushes.DarkBlue, 4, 8);
                image.Save(stream, ImageFormat.Png);
                Send(context, 200, "image/png", stream.ToArray());
            }
        }

        bool Expired(HttpListenerContext context, bool loggedIn, string loginPage)
        {
            if (!loggedIn) Redirect(context, loginPage);
            return !loggedIn;
        }

        void Redirect(HttpListenerContext context, string path)
        {
            context.Response.Redirect(Prefix.TrimEnd('/') + path);
            context.Response.Close();
        }

        void Page(HttpListenerContext context, string body)
        {
            Send(context, 200, "text/html", Encoding.UTF8.GetBytes("<html><head><title>Portal</title></head><body>" + body + "</body></html>"));
        }

        static void Send(HttpListenerContext context, int status, string type, byte[] body)
        {
            context.Response.StatusCode = status;
            context.Response.ContentType = type;
            context.Response.ContentLength64 = body.Length;
            context.Response.OutputStream.Write(body, 0, body.Length);
            context.Response.Close();
        }
    }
}
