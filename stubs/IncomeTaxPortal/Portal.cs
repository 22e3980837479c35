// Local stand-in for the tax portals that 003_IncomeTax calls: the e-filing portal's JSON services
// and its browser pages (foservices.html), the e-payment challan page (tdsnontds.html), the DSC
// signer utility on the user's machine (a device: it answers as a signer would), TRACES with its TAN
// validation and certificate lists, the old e-filing site, the 26AS service and the TIN refund
// status. One HttpListener on 127.0.0.1 answers them all by path, from the accounts and records of
// the data file it is given (portal.xml), with state per session and per user/TAN; a TLS front on a
// second port (certificate portal.pfx) lets the browser reach the same pages under the portals'
// https names. Start: IncomeTaxPortal.exe portal.xml [port [tlsPort]], then give the library the
// printed PortalStandIn setting.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Web;
using System.Xml.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace IncomeTaxPortal
{
    public class Portal
    {
        class Session
        {
            public string Captcha, TxnId, Otp, AckNum, SignRequest, VerifiedDsc, View26ASData, TimeStamp;
            public XElement User;
            public bool Served26AS;
            public readonly Dictionary<int, string> Docs = new Dictionary<int, string>();
            public readonly Dictionary<string, JObject> Drafts = new Dictionary<string, JObject>();
        }

        readonly XElement data;
        readonly string pages = AppDomain.CurrentDomain.BaseDirectory;
        readonly Dictionary<string, Session> sessions = new Dictionary<string, Session>();
        readonly Random random = new Random();
        HttpListener listener;
        TcpListener tls;
        X509Certificate2 cert;
        int port, lastDoc = 5500;

        /// <summary>The plain address for web requests and the TLS address for the browser: the PortalStandIn setting.</summary>
        public string WebAddress { get; private set; }
        public string BrowserAddress { get; private set; }

        /// <summary>The last captcha text and Aadhaar OTP, for a caller that cannot see the image or the phone.</summary>
        public string LastCaptcha { get; private set; } = "";
        public string LastOtp { get; private set; } = "";

        public Portal(string dataFile) { data = XElement.Load(dataFile); }

        public static void Main(string[] args)
        {
            if (args.Length == 0)
            {
                Console.WriteLine("IncomeTaxPortal.exe portal.xml [port [tlsPort]]");
                return;
            }
            Portal portal = new Portal(args[0]);
            portal.Start(args.Length > 1 ? int.Parse(args[1]) : 18180, args.Length > 2 ? int.Parse(args[2]) : 18443);
            Console.WriteLine("Portal stand-in running; setting PortalStandIn = \"" + portal.WebAddress + " " + portal.BrowserAddress + "\"");
            Thread.Sleep(Timeout.Infinite);
        }

        /// <summary>Listens on the first free ports from port and tlsPort on.</summary>
        public void Start(int port, int tlsPort)
        {
            for (; ; port++)
            {
                listener = new HttpListener();
                listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
                try { listener.Start(); break; }
                catch (Exception ex) when (ex is HttpListenerException || ex is SocketException) { }
            }
            for (; ; tlsPort++)
            {
                tls = new TcpListener(IPAddress.Loopback, tlsPort);
                try { tls.Start(); break; }
                catch (SocketException) { }
            }
            this.port = port;
            WebAddress = "http://127.0.0.1:" + port;
            BrowserAddress = "127.0.0.1:" + ((IPEndPoint)tls.LocalEndpoint).Port;
            cert = new X509Certificate2(File.ReadAllBytes(Path.Combine(pages, "portal.pfx")), "portal");
            new Thread(Serve) { IsBackground = true }.Start();
            new Thread(ServeTls) { IsBackground = true }.Start();
        }

        void Serve()
        {
            while (true)
            {
                HttpListenerContext ctx = listener.GetContext();
                ThreadPool.QueueUserWorkItem(_ =>
                {
                    try { Handle(ctx); }
                    catch (Exception ex) { Reply(ctx, 500, "text/plain", ex.Message); }
                });
            }
        }

        // Ends TLS for the browser and passes the bytes on to the listener.
        void ServeTls()
        {
            while (true)
            {
                TcpClient client = tls.AcceptTcpClient();
                new Thread(() =>
                {
                    try
                    {
                        using (client)
                        using (SslStream ssl = new SslStream(client.GetStream()))
                        using (TcpClient back = new TcpClient("127.0.0.1", port))
                        {
                            ssl.AuthenticateAsServer(cert, false, System.Security.Authentication.SslProtocols.Tls12, false);
                            NetworkStream plain = back.GetStream();
                            Thread up = new Thread(() => { try { Forward(ssl, plain); back.Client.Shutdown(SocketShutdown.Send); } catch (Exception) { } }) { IsBackground = true };
                            up.Start();
                            plain.CopyTo(ssl);
                        }
                    }
                    catch (Exception) { }
                }) { IsBackground = true }.Start();
            }
        }

        // The listener answers only its own host name, so the browser's Host header is put right.
        void Forward(Stream from, Stream to)
        {
            Encoding latin = Encoding.GetEncoding(28591);
            byte[] buffer = new byte[65536];
            int n;
            while ((n = from.Read(buffer, 0, buffer.Length)) > 0)
            {
                byte[] chunk = latin.GetBytes(Regex.Replace(latin.GetString(buffer, 0, n), "\r\nHost: [^\r]*\r\n", "\r\nHost: 127.0.0.1:" + port + "\r\n"));
                to.Write(chunk, 0, chunk.Length);
            }
        }

        static void Reply(HttpListenerContext ctx, int status, string type, object body, params string[] headers)
        {
            byte[] bytes = body as byte[] ?? Encoding.UTF8.GetBytes(body is string ? (string)body : JsonConvert.SerializeObject(body));
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = type;
            for (int i = 0; i + 1 < headers.Length; i += 2) ctx.Response.AddHeader(headers[i], headers[i + 1]);
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        static void Json(HttpListenerContext ctx, object body) { Reply(ctx, 200, "application/json", body); }

        static void Redirect(HttpListenerContext ctx, string to)
        {
            ctx.Response.Redirect(to);
            ctx.Response.Close();
        }

        static void Pdf(HttpListenerContext ctx, string name, params string[] lines)
        {
            // The reply is only a PDF header, the given lines written as PDF comment lines, and an
            // end marker, with no objects or pages, so a PDF reader shows nothing. The portal's
            // own receipts, 26AS statements and challan forms are real PDF documents.
            Reply(ctx, 200, "application/pdf", Encoding.UTF8.GetBytes("%PDF-1.4\n% " + string.Join("\n% ", lines) + "\n%%EOF\n"), "Content-Disposition", "attachment; filename=\"" + name + ".pdf\"");
        }

        Session GetSession(HttpListenerContext ctx)
        {
            lock (sessions)
            {
                Cookie c = ctx.Request.Cookies["JSESSIONID"];
                if (c != null && sessions.ContainsKey(c.Value)) return sessions[c.Value];
                string id = Guid.NewGuid().ToString("N");
                sessions[id] = new Session();
                ctx.Response.AppendHeader("Set-Cookie", "JSESSIONID=" + id + "; Path=/");
                return sessions[id];
            }
        }

        XElement User(string id) { return data.Elements("user").FirstOrDefault(u => (string)u.Attribute("id") == id); }

        static string A(XElement e, string name) { return (string)e?.Attribute(name) ?? ""; }

        static string Sha(string text)
        {
            using (SHA256 sha = SHA256.Create()) return Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(text)));
        }

        static string B64(object o) { return Convert.ToBase64String(Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(o))); }
        static JObject UnB64(string s) { return JObject.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(s))); }

        string NewAck() { lock (random) return "3456" + random.Next(10000000, 99999999) + random.Next(100, 999); }

        /// <summary>The records of a user that the pages add: challans made, Form 27C drafts.</summary>
        public List<XElement> Records(string userId, string name)
        {
            lock (data) return User(userId)?.Elements(name).ToList() ?? new List<XElement>();
        }

        void Handle(HttpListenerContext ctx)
        {
            string path = ctx.Request.Url.AbsolutePath;
            byte[] raw;
            using (MemoryStream ms = new MemoryStream()) { ctx.Request.InputStream.CopyTo(ms); raw = ms.ToArray(); }
            string body = Encoding.UTF8.GetString(raw);
            NameValueCollection form = HttpUtility.ParseQueryString(body.StartsWith("{") || path == "/iec/document/" ? "" : body);
            NameValueCollection query = ctx.Request.QueryString;
            JObject json = body.StartsWith("{") ? JObject.Parse(body) : new JObject();
            string service = (string)json["serviceName"];
            Session s = GetSession(ctx);
            XElement user;
            lock (data)
            {
                switch (path)
                {
                    // ---- e-filing portal, JSON services ----
                    case "/iec/master/getDetails":
                        Json(ctx, new JObject(new JProperty((string)json["tokenName"], new JArray(data.Elements("docType").Select(d => new JObject(
                            new JProperty("doc_type_cd", A(d, "code")), new JProperty("doc_allowed_content", A(d, "content")), new JProperty("max_doc_size", (long)d.Attribute("maxSize"))))))));
                        return;
                    case "/iec/document/":
                        Upload(ctx, s, raw);
                        return;
                    case "/iec/itfweb/auth/invoke":
                        Invoke(ctx, s, json);
                        return;
                    case "/iec/verificationservices/auth/saveEntity":
                        if (service == "verifyOtpUsingAadhar")
                        {
                            s.TxnId = "TXN" + Guid.NewGuid().ToString("N").Substring(0, 12);
                            lock (random) s.Otp = LastOtp = random.Next(100000, 999999).ToString();
                            // The OTP is printed on the console and kept in LastOtp, and no
                            // message is sent to a phone. The real Aadhaar e-verification sends
                            // the code by SMS to the mobile number registered with Aadhaar.
                            Console.WriteLine("Aadhaar OTP for transaction " + s.TxnId + ": " + s.Otp);
                            Json(ctx, new { header = new { formName = "FO-091-EVERI" }, aadhaarTxnId = s.TxnId, status = "SUCCESS", messages = new object[0] });
                        }
                        else if (service == "verifyDsc" && s.VerifiedDsc != null && s.VerifiedDsc == (string)json["dscId"])
                            Json(ctx, new { ackNum = s.AckNum = NewAck() });
                        else Json(ctx, new { ackNum = "", messages = new[] { new { desc = "DSC is not verified" } } });
                        return;
                    case "/iec/verificationservices/auth/validateOTP":
                        if (s.Otp != null && (string)json["otp"] == s.Otp && (string)json["aadhaarTxnId"] == s.TxnId)
                        {
                            s.Otp = null;
                            Json(ctx, new { status = "SUCCESS", ackNum = s.AckNum = NewAck(), messages = new[] { new { code = "EF00000", desc = "E-Verification successful", fieldName = "", type = "INFO" } } });
                        }
                        else Json(ctx, new { status = "FAILURE", messages = new[] { new { code = "EF40010", desc = "Invalid OTP. Please enter correct OTP", fieldName = "otp", type = "ERROR" } } });
                        return;
                    case "/iec/servicesapi/auth/saveEntity":
                        if (service == "userProfileService")
                        {
                            user = User((string)json["userId"]);
                            if (user == null) { Json(ctx, new { messages = new[] { new { desc = "User not found" } } }); return; }
                            DateTime exp;
                            Json(ctx, new { orgName = A(user, "name"), priEmailId = A(user, "email"), priMobileNum = A(user, "mobile"), dscFlag = A(user, "dscFlag"), dscExpDt = DateTime.TryParse(A(user, "dscExpDate"), out exp) ? long.Parse(exp.ToString("yyyyMMdd")) : 0 });
                        }
                        else if (service == "viewFiledForms")
                        {
                            var forms = Records((string)json["entityNum"], "filed").Where(f => A(f, "form") == (string)json["formTypeCd"]).Select(f => new
                            {
                                ackNum = A(f, "ackNum"), ackDt = A(f, "date"), refYear = (int)f.Attribute("year"), entityNum = (string)json["entityNum"], formTypeCd = A(f, "form"), filingTypeCd = A(f, "filingType"),
                                formStatus = A(f, "status"), verStatus = A(f, "verStatus"), financialQrtr = (int)f.Attribute("quarter"), tempAckNo = A(f, "tempAckNo")
                            }).ToList();
                            Json(ctx, new { forms, responseCount = forms.Count, tokenCount = 0 });
                        }
                        return;
                    case "/iec/servicesapi/auth/getEntity":
                        user = User((string)json["userId"]);
                        Json(ctx, user == null ? new object[0] : new[] { new { dscFlag = A(user, "contactDscFlag"), dscExpDate = A(user, "contactDscExpDate") } });
                        return;
                    case "/iec/dscservices/auth/saveEntity":
                        DscService(ctx, s, json, service);
                        return;
                    case "/iec/pdfweb/pdf":
                        JObject d = (JObject)json["data"];
                        string ack = (string)d["arn"] ?? (string)d["ackNo"];
                        XElement filed = data.Elements("user").Elements("filed").FirstOrDefault(f => A(f, "ackNum") == ack);
                        if (filed == null) { Reply(ctx, 404, "text/plain", "No such acknowledgement"); return; }
                        Pdf(ctx, ack, "receipt " + ack + " " + A(filed.Parent, "name") + " (" + A(filed.Parent, "id") + ")", "Form " + A(filed, "form") + " F.Y. " + A(filed, "year") + " Q" + A(filed, "quarter") + " filed " + A(filed, "date"));
                        return;

                    // ---- DSC signer utility on the user's machine ----
                    case "/DSC/ListToken":
                        Json(ctx, new
                        {
                            status = 1, errorMessage = "",
                            responseData = B64(new { request = (string)json["requestData"], tokens = data.Elements("token").Select(t => new { tokenName = A(t, "name"), certificateList = t.Elements("dsc").Select(c => new { certificateId = A(c, "id"), commonName = A(c, "commonName"), certClass = A(c, "class") }) }) })
                        });
                        return;
                    case "/DSC/PKCSSign":
                        JObject req = UnB64((string)json["requestData"]);
                        XElement token = data.Elements("token").FirstOrDefault(t => A(t, "name") == (string)req["tokenName"]);
                        if (token == null || A(token, "password") != (string)req["tokenPass"] || !token.Elements("dsc").Any(c => A(c, "id") == (string)req["certificateId"]))
                            Json(ctx, new { status = 0, errorMessage = token == null ? "Token not found" : "Incorrect token password", responseData = "" });
                        else
                            Json(ctx, new { status = 1, errorMessage = "", responseData = Convert.ToBase64String(Encoding.UTF8.GetBytes((string)req["certificateId"] + ":" + Sha((string)req["dataToSign"] + (string)req["certificateId"]))) });
                        return;
                }
                if (path.StartsWith("/app/") || path.StartsWith("/e-Filing/") || path.StartsWith("/serv/") || path.StartsWith("/oltas/"))
                {
                    Traces(ctx, s, path, form, query);
                    return;
                }
                Browser(ctx, s, path, json, query);
            }
        }

        // The FVU zip: kept for the session when it is of an allowed type and size.
        void Upload(HttpListenerContext ctx, Session s, byte[] raw)
        {
            string latin = Encoding.GetEncoding(28591).GetString(raw);
            string name = latin.Split(new[] { "filename=\"" }, StringSplitOptions.None)[1].Split('"')[0];
            int start = latin.IndexOf("\r\n\r\n") + 4;
            byte[] file = raw.Skip(start).Take(latin.LastIndexOf("\r\n--") - start).ToArray();
            XElement type = data.Elements("docType").FirstOrDefault(t => name.EndsWith("." + A(t, "content"), StringComparison.OrdinalIgnoreCase));
            if (type == null || file.Length > (long)type.Attribute("maxSize") || file.Length < 4 || file[0] != 'P' || file[1] != 'K')
            {
                Json(ctx, new { id = 0, ty = "", ct = "", nm = name, size = file.Length, hash = "", message = "Invalid file" });
                return;
            }
            int id = ++lastDoc;
            s.Docs[id] = Sha(Encoding.GetEncoding(28591).GetString(file));
            Json(ctx, new { id, ty = A(type, "code"), ct = "application/x-zip-compressed", nm = name, size = file.Length, hash = s.Docs[id] });
        }

        object Profile(XElement u)
        {
            string id = A(u, "id");
            return new
            {
                entityNumber = id, entityFirstName = A(u, "name"), entityAddrLine1Txt = A(u, "address1"), entityAddrLine2Txt = A(u, "address2"), entityPinCd = A(u, "pin"), entityLocalityDesc = A(u, "locality"),
                entityStateCd = (int?)u.Attribute("stateCd") ?? 0, entityStateDesc = A(u, "state"), entityCountryCd = "91", entityCountryName = "India", entityDistrictDesc = A(u, "district"), entityPostofficeDesc = A(u, "postOffice"),
                entityTaxPayerCatgCd = A(u, "category"), entityTaxPayerCatgDesc = A(u, "categoryDesc"), entityJursdAreaCode = A(u, "area"), entityJursdAoTypeCode = A(u, "aoType"), entityJursdRangeCode = A(u, "range"), entityJursdAoNbr = A(u, "aoNo"),
                entityPrimaryEmail = A(u, "email"), entitySecondaryEmail = "", entityPrimaryMobile = A(u, "mobile"), entitySecondaryMobile = "",
                pcFirstName = A(u, "contactFirstName"), pcLastName = A(u, "contactLastName"), citId = 1, pcPan = A(u, "contactPan"), formVersion = 1, schemaVersion = 1,
                userId = id, userFirstName = A(u, "name"), userRoleCd = id.Count(char.IsDigit) > 4 ? "TDS" : "IND", userPan = A(u, "contactPan"), userEmail = A(u, "email"), userMobile = A(u, "mobile")
            };
        }

        void Invoke(HttpListenerContext ctx, Session s, JObject json)
        {
            JObject meta = (JObject)json["metadata"];
            JObject data = (JObject)json["data"];
            string op = (string)meta["operation"];
            object fail = new { allOk = false, messages = new[] { new { desc = "Entity not found" } } };
            if ((string)meta["sn"] == "viewFiledFormService")
            {
                XElement f = this.data.Elements("user").Elements("filed").FirstOrDefault(x => A(x, "ackNum") == (string)data["ackNum"]);
                if (f == null) { Json(ctx, fail); return; }
                JObject reply = JObject.FromObject(Profile(f.Parent));
                reply.Add(new JObject(new JProperty("financialYear", (int)f.Attribute("year")), new JProperty("financialQrtr", (int)f.Attribute("quarter")), new JProperty("filedDt", A(f, "date")), new JProperty("formName", "F" + A(f, "form")),
                    new JProperty("asstYear", (int)f.Attribute("year") + 1), new JProperty("fullName", A(f.Parent, "name")), new JProperty("userType", (string)reply["userRoleCd"] == "TDS" ? "TAN" : "PAN"), new JProperty("ackNo", A(f, "ackNum"))).Properties());
                Json(ctx, new { allOk = true, data = reply });
                return;
            }
            XElement user = User((string)data["entityNumber"]);
            if (user == null) { Json(ctx, fail); return; }
            if (op == "get") Json(ctx, new { allOk = true, data = Profile(user) });
            else if (op == "save" && s.Docs.ContainsKey((int?)data["docId"] ?? 0))
            {
                s.Drafts[A(user, "id")] = data;
                Json(ctx, new { allOk = true, data = new { entityNum = A(user, "id"), formName = (string)meta["formName"], entityType = "TAN", filingType = (string)data["filingTypeCode"], refYear = (int)meta["refYear"], refYearType = (string)meta["refYearType"], financialQtr = (int)data["financialQrtr"], formData = "", ackId = "DRAFT-" + data["docId"], operation = "save", sn = (string)meta["sn"], preview = (string)meta["preview"], returnUrl = (string)meta["returnUrl"], workList = (string)meta["workList"] } });
            }
            else if (op == "submit" && s.AckNum != null && (string)meta["ackId"] == s.AckNum && s.Drafts.ContainsKey(A(user, "id")) && JToken.DeepEquals(data, s.Drafts[A(user, "id")]))
            {
                s.Drafts.Remove(A(user, "id"));
                user.Add(new XElement("filed", new XAttribute("ackNum", s.AckNum), new XAttribute("date", DateTime.Today.ToString("dd-MMM-yyyy", CultureInfo.InvariantCulture)), new XAttribute("form", (string)data["formTypeCode"]),
                    new XAttribute("year", (int)data["financialYear"]), new XAttribute("quarter", (int)data["financialQrtr"]), new XAttribute("filingType", (string)data["filingTypeCode"]),
                    new XAttribute("status", "Uploaded"), new XAttribute("verStatus", "Verified"), new XAttribute("tempAckNo", "T" + data["docId"])));
                Json(ctx, new { allOk = true, messages = new[] { new { desc = "Statement filed, acknowledgement " + s.AckNum } } });
                s.AckNum = null;
            }
            else Json(ctx, new { allOk = false, messages = new[] { new { desc = "Form is not verified" } } });
        }

        void DscService(HttpListenerContext ctx, Session s, JObject json, string service)
        {
            string responseData = (string)json["responseData"];
            if (service == "listingTokens")
            {
                if (responseData == null) Json(ctx, new { requestData = B64(new { action = "listTokens" }) });
                else Json(ctx, UnB64(responseData)["tokens"][0]);
                return;
            }
            if (responseData == null)
            {
                s.SignRequest = Guid.NewGuid().ToString("N");
                Json(ctx, new { requestData = B64(new { dataToSign = s.SignRequest, certificateId = (string)json["certificateId"], tokenName = (string)json["tokenName"], tokenPass = (string)json["tokenPass"] }) });
                return;
            }
            string certificateId = (string)json["certificateId"];
            // The check is the same keyless hash that /DSC/PKCSSign builds, worked out again from
            // the session's SignRequest, so it passes only for a reply to this session's latest
            // request. A real signature would instead be checked against the certificate's public
            // key.
            bool good = s.SignRequest != null && Encoding.UTF8.GetString(Convert.FromBase64String(responseData)) == certificateId + ":" + Sha(s.SignRequest + certificateId);
            if (good && (string)json["requestType"] == "verify") s.VerifiedDsc = (string)json["dscId"] ?? certificateId;
            Json(ctx, good ? new { status = 1, errorMessage = "", message = "DSC registered successfully" } : new { status = 0, errorMessage = "Signature does not match", message = "" });
        }

        static string Year(XElement r) { int ay = (int)r.Attribute("ay"); return ay + "-" + (ay + 1) % 100; }

        // TRACES, the old e-filing site, the 26AS service and the TIN refund status.
        void Traces(HttpListenerContext ctx, Session s, string path, NameValueCollection form, NameValueCollection query)
        {
            string page;
            XElement u = s.User;
            switch (path)
            {
                case "/app/login.xhtml":
                    if (u != null) { Redirect(ctx, "/app/home.xhtml"); return; }
                    page = "<form method='post' action='login-submit.xhtml'>" + (query["err"] != null ? "<span class='error'>Invalid User ID / Password / Captcha</span>" : "") + "<input name='userId'/><input type='password' name='password'/><img src='getcaptcha.pngx'/><input name='captcha'/><input type='submit' value='Login'/></form>";
                    break;
                case "/app/getcaptcha.pngx":
                case "/oltas/captcha.jpg":
                    lock (random) s.Captcha = LastCaptcha = random.Next(100000, 999999).ToString();
                    // The captcha text is a plain six-digit number, drawn undistorted in black on
                    // white, printed on the console and kept in LastCaptcha.
                    Console.WriteLine("Captcha " + s.Captcha);
                    using (Bitmap bmp = new Bitmap(120, 40))
                    using (Graphics g = Graphics.FromImage(bmp))
                    using (MemoryStream png = new MemoryStream())
                    {
                        g.Clear(Color.White);
                        g.DrawString(s.Captcha, new Font(FontFamily.GenericSansSerif, 16), Brushes.Black, 8, 8);
                        bmp.Save(png, ImageFormat.Png);
                        Reply(ctx, 200, "image/png", png.ToArray());
                    }
                    return;
                case "/app/login-submit.xhtml":
                    u = User(form["userId"]) ?? User(form["tan"]);
                    s.User = u != null && A(u, "password") == form["password"] && s.Captcha != null && form["captcha"] == s.Captcha ? u : null;
                    s.Captcha = null;
                    Redirect(ctx, s.User != null ? "/app/home.xhtml" : "/app/login.xhtml?err=1");
                    return;
                case "/app/srv/ValidateTan":
                    u = User(query["tan"]);
                    Json(ctx, u != null && A(u, "id").Count(char.IsDigit) > 4 ? (object)new { valid = true, name = A(u, "name") } : new { valid = false, message = "Invalid TAN" });
                    return;
                case "/oltas/refund-status-pan.html":
                    page = "<form method='post' action='servlet/RefundStatusTrack'>PAN <input name='pandtls.panno'/> A.Y. <input name='pandtls.assessmentYear'/><img src='captcha.jpg'/></form>";
                    break;
                case "/oltas/servlet/RefundStatusTrack":
                    XElement refund = User(form["pandtls.panno"])?.Elements("refund").FirstOrDefault(r => A(r, "ay") == form["pandtls.assessmentYear"]);
                    page = refund == null ? "<p>No Records Found for the given PAN and Assessment Year</p>"
                        : "<table><tr><th>PAN</th><th>A.Y.</th><th>Amount</th><th>Status</th><th>Date</th><th>Mode</th></tr><tr><td>" + form["pandtls.panno"] + "</td><td>" + Year(refund) + "</td><td>" + A(refund, "amount") + "</td><td>" + A(refund, "status") + "</td><td>" + A(refund, "date") + "</td><td>" + A(refund, "mode") + "</td></tr></table>";
                    break;
                default:
                    if (u == null) { Reply(ctx, 200, "text/html", "<html><body><span class='error'>Session expired</span></body></html>"); return; }
                    if (path.StartsWith("/app/srv/GetCertificate")) { Certificates(ctx, u, path, query); return; }
                    if (path.StartsWith("/serv/")) { View26AS(ctx, s, path, form, query); return; }
                    page = EFiling(s, u, path.Replace("/e-Filing/MyAccount/", ""), form, query);
                    if (page == null) { Reply(ctx, 404, "text/plain", "Not found"); return; }
                    break;
            }
            Reply(ctx, 200, "text/html", "<html><body>" + page + "</body></html>");
        }

        // Lower deduction certificates of the logged-in TAN: a list for a year, or one by number.
        void Certificates(HttpListenerContext ctx, XElement u, string path, NameValueCollection query)
        {
            var rows = u.Elements("certificate").Where(c => A(c, "finYear").StartsWith(query["finYr"] ?? "") && (query["certNo"] == null || A(c, "certNo") == query["certNo"]) && (query["pan"] == null || A(c, "pan") == query["pan"]))
                .Select((c, i) => new
                {
                    reqNum = A(c, "reqNum"), certNum = A(c, "certNo"), certino = A(c, "certNo"), pan = A(c, "pan"), deducteepan = A(c, "pan"), dedname = A(c, "name"), tanCode = A(u, "id"), finyear = A(c, "finYear"),
                    validFrom = A(c, "validFrom"), validfrm = A(c, "validFrom"), validTo = A(c, "validTo"), secCode = A(c, "section"), natofpayment = A(c, "nature"), rateoftds = (double)c.Attribute("rate"),
                    certilimit = (long)c.Attribute("limit"), amtconsume = (long)c.Attribute("consumed"), issuedate = A(c, "issued"), cncldate = "", remarks = "", downloadCert = "", serialno = i + 1, certid = i + 1
                }).ToList();
            Json(ctx, new { page = "1", totalpages = 1, rowCount = rows.Count, rows });
        }

        string EFiling(Session s, XElement u, string page, NameValueCollection form, NameValueCollection query)
        {
            List<XElement> returns = u.Elements("return").ToList();
            switch (page)
            {
                case "/app/home.xhtml":
                    return "<a href=\"/e-Filing/MyAccount/MyAccountHome.html?ID=MA1\">My Account</a><a href=\"/e-Filing/MyAccount/ViewReturnsFormsLink.html?ID=VR1\">View Returns / Forms</a><a href=\"/e-Filing/MyAccount/TaxMismatchLink.html?ID=TM1\">Tax Credit Mismatch</a><a href=\"/e-Filing/MyAccount/ServiceRequestTypeLink.html?ID=SR1\">Service Request</a><a href=\"/e-Filing/MyAccount/View26AS.html?ID=VA1\">View Form 26AS</a><a title=\"Logout\" href=\"/app/logout.xhtml\">Logout</a>";
                case "ViewReturnsFormsLink.html":
                case "ServiceRequestTypeLink.html":
                    return "<form><input type=\"hidden\" id=\"requestId\" name=\"requestId\" value=\"RQ-" + query["ID"] + "\"/></form>";
                case "ViewReturnsFormsPage.html":
                    if (form["dropkey"] == "RectificationStatusVR")
                        return returns.Any(r => A(r, "rectification") != "") ? "<div id=\"bodyContent\"><table>" + string.Concat(returns.Where(r => A(r, "rectification") != "").Select(r => "<tr><td>" + Year(r) + "</td><td>" + A(r, "ackNum") + "</td><td>" + A(r, "rectification") + "</td></tr>")) + "</table></div>" : "<p>No Rectification records found</p>";
                    return returns.Count == 0 ? "<p>No e-Filing records found</p>" : "<table class=\"grid\"><tr><th>A.Y.</th><th>ITR</th><th>Filed</th><th>Acknowledgement</th><th>Status</th></tr>" + string.Concat(returns.Select(r => "<tr><td>" + Year(r) + "</td><td><a href=\"javascript:void(0)\" onclick=\"show()\">" + A(r, "form") + "</a></td><td>" + A(r, "filed") + "</td><td>" + A(r, "ackNum") + "</td><td>" + A(r, "status") + "</td></tr>")) + "</table>";
                case "TaxMismatchLink.html":
                    return "<select id=\"TaxMismatchDtls_asYear\">" + string.Concat(u.Elements("mismatch").Select(m => "<option>" + A(m, "ay") + "</option>")) + "</select><input type=\"hidden\" id=\"TaxMismatchDtls_requestId\" value=\"TMR-" + query["ID"] + "\"/>";
                case "TaxMismatchDtls.html":
                    XElement mm = u.Elements("mismatch").FirstOrDefault(m => A(m, "ay") == form["asYear"]);
                    return mm == null || !form["requestId"].StartsWith("TMR-") ? "<div id=\"staticContentsUrl\">Invalid request</div>"
                        : "<div id=\"staticContentsUrl\"><script>init();</script><table><tr><td>TDS claimed</td><td>" + A(mm, "claimed") + "</td></tr><tr><td>TDS as per 26AS</td><td>" + A(mm, "credited") + "</td></tr><tr><td>Difference</td><td>" + ((decimal)mm.Attribute("claimed") - (decimal)mm.Attribute("credited")) + "</td></tr></table><input type=\"hidden\" name=\"x\"/></div>";
                case "ServiceRequestHomePage.html":
                    return "<input type=\"hidden\" id=\"IntimationRequest_requestId\" value=\"IR-" + form["requestId"] + "\"/>";
                case "IntimationRequest.html":
                    if (!(form["requestId"] ?? "").StartsWith("IR-RQ-")) return "<div id=\"bodyContent\">Invalid request</div>";
                    XElement ret = returns.FirstOrDefault(r => A(r, "ay") == form["assessmentYear"] && A(r, "status").Contains("Processed"));
                    return "<div id=\"bodyContent\">" + (ret == null ? "No Intimation order exists for the Assessment Year " + form["assessmentYear"] : "Success: intimation u/s 143(1) for A.Y. " + Year(ret) + " (acknowledgement " + A(ret, "ackNum") + ") will be sent to " + A(u, "email")) + "</div>";
                case "MyAccountHome.html":
                    return "<a href=\"/e-Filing/MyAccount/ESignReturnLink.html?ID=ES1\">e-Verify Return</a>";
                case "ESignReturnLink.html":
                    return "<input type=\"hidden\" name=\"requestId\" value=\"ES-" + query["ID"] + "\"/><table>" + string.Concat(returns.Select(r => "<tr><td><a href=\"/e-Filing/MyAccount/EVerifyReturn.html?ID=" + A(r, "ackNum") + "\">" + A(r, "form") + "</a></td><td>" + Year(r) + "</td></tr>")) + "</table>";
                case "EVerifyReturn.html":
                    return returns.Any(r => A(r, "ackNum") == query["ID"]) ? "<input id=\"sessionId\" value=\"SS-" + query["ID"] + "\"/><input id=\"aadhaarFlag\" value=\"" + (A(u, "aadhaarLinked") == "Y" ? "Y" : "N") + "\"/>" : "<p class=\"error\">Invalid request</p>";
                case "GenerateAadhaarOTPEverifyReturn.html":
                    return returns.Any(r => "SS-" + A(r, "ackNum") == query["ID"]) ? "<p>Aadhaar OTP request sent to UIDAI. You will be receiving OTP from UIDAI shortly to the mobile number registered with Aadhaar</p>" : "<p class=\"error\">Invalid request</p>";
                case "UploadReturnPopUp.html":
                    return "<p>Your PAN is not linked to your Aadhaar.</p>";
                case "View26AS.html":
                    s.View26ASData = "PAN=" + A(u, "id") + "&ts=" + DateTime.Now.Ticks;
                    return "<form action=\"https://services.tdscpc.gov.in/serv/view26AS.xhtml\" method=\"post\"><input type=\"hidden\" name=\"requestId\" value=\"26AS-" + query["ID"] + "\"><input type=\"hidden\" name=\"data\" value=\"" + s.View26ASData + "\"><input type=\"hidden\" name=\"signature\" value=\"" + Sha(s.View26ASData) + "\"></form>";
            }
            return null;
        }

        void View26AS(HttpListenerContext ctx, Session s, string path, NameValueCollection form, NameValueCollection query)
        {
            if (path == "/serv/view26AS.xhtml")
            {
                s.Served26AS = s.View26ASData != null && form["data"] == s.View26ASData && form["signature"] == Sha(s.View26ASData);
                Reply(ctx, 200, "text/html", s.Served26AS ? "<html><body><p>Redirecting to TRACES</p></body></html>" : "<html><body><p class=\"error\">Invalid signature</p></body></html>");
            }
            else if (path == "/serv/tapn/view26AS.xhtml") Reply(ctx, 200, "text/html", "<html><body><h3>View Tax Credit (Form 26AS)</h3></body></html>");
            else if (query["reqtype"] == "getTimeStamp") Json(ctx, new[] { new { t = s.TimeStamp = DateTime.Now.Ticks.ToString() } });
            else if (s.Served26AS && query["reqtype"] == "GetTaxPayer" && query["reqTime"] == s.TimeStamp)
                Pdf(ctx, "26AS", new[] { "Form 26AS " + A(s.User, "id") + " " + A(s.User, "name") + " A.Y. " + query["assessYear"] }.Concat(s.User.Elements("tds").Where(t => A(t, "ay") == query["assessYear"])
                    .Select(t => A(t, "tan") + " " + A(t, "deductor") + " section " + A(t, "section") + " paid " + A(t, "paid") + " tax " + A(t, "tax"))).ToArray());
            else Reply(ctx, 403, "text/plain", "Request expired");
        }

        // Pages that the browser opens: the portal's single-page app and the services it calls.
        void Browser(HttpListenerContext ctx, Session s, string path, JObject json, NameValueCollection query)
        {
            switch (path)
            {
                case "/iec/foservices/":
                    Reply(ctx, 200, "text/html", File.ReadAllBytes(Path.Combine(pages, "foservices.html")));
                    return;
                case "/etaxnew/tdsnontds.jsp":
                    Reply(ctx, 200, "text/html", File.ReadAllBytes(Path.Combine(pages, "tdsnontds.html")));
                    return;
                case "/iec/loginapi/login":
                    XElement u = User((string)json["userId"]);
                    if (u != null && (json["password"] == null || (string)json["password"] == A(u, "password")))
                    {
                        if (json["password"] != null) s.User = u;
                        Json(ctx, new { ok = true });
                    }
                    else Json(ctx, new { ok = false, message = u == null ? "PAN/TAN does not exist. Please register." : "Invalid Password, Please retry." });
                    return;
                case "/iec/loginapi/otp":
                    u = User((string)json["userId"]);
                    if (json["otp"] == null && u != null && A(u, "mobile") == (string)json["mobile"])
                    {
                        lock (random) s.Otp = LastOtp = random.Next(100000, 999999).ToString();
                        // Like the Aadhaar OTP, this login OTP is printed on the console and kept
                        // in LastOtp rather than being sent by SMS to the mobile number given.
                        Console.WriteLine("OTP for " + A(u, "id") + " to " + A(u, "mobile") + ": " + s.Otp);
                        s.TxnId = A(u, "id");
                        Json(ctx, new { ok = true });
                    }
                    else if (json["otp"] != null && s.Otp != null && (string)json["otp"] == s.Otp && s.TxnId == (string)json["userId"])
                    {
                        s.Otp = null;
                        s.User = u;
                        Json(ctx, new { ok = true });
                    }
                    else Json(ctx, new { ok = false, message = json["otp"] == null ? "Mobile number is not registered with this PAN/TAN" : "Invalid OTP" });
                    return;
                case "/iec/loginapi/session":
                    Json(ctx, new { user = A(s.User, "id") });
                    return;
            }
            if (s.User == null) { Reply(ctx, 401, "text/plain", "Login required"); return; }
            switch (path)
            {
                case "/iec/paymentapi/sections":
                    Json(ctx, data.Elements("section").Select(x => A(x, "code") + " - " + A(x, "name")));
                    return;
                case "/iec/paymentapi/challan":
                    string crn = "2510" + NewAck().Substring(4, 10);
                    s.User.Add(new XElement("generated", new XAttribute("crn", crn), json.Properties().Select(p => new XAttribute(p.Name, (string)p.Value))));
                    Json(ctx, new { crn });
                    return;
                case "/iec/paymentapi/challanform":
                    XElement c = s.User.Elements("generated").FirstOrDefault(x => A(x, "crn") == query["crn"]);
                    if (c == null) { Reply(ctx, 404, "text/plain", "No such challan"); return; }
                    Pdf(ctx, query["crn"], "Challan " + A(c, "crn") + " " + A(s.User, "id") + " " + A(s.User, "name"), "A.Y. " + A(c, "assessmentYear") + " section " + A(c, "section") + " minor head " + A(c, "minorHead") + " amount " + A(c, "total"), A(c, "mode") + " " + A(c, "instrument") + " " + A(c, "bank"));
                    return;
                case "/iec/itfweb/form27c":
                    s.User.Add(new XElement("form27c", json.Properties().Select(p => new XAttribute(p.Name, (string)p.Value))));
                    Json(ctx, new { ok = true });
                    return;
                case "/iec/paymentapi/csi":
                    DateTime from, to;
                    string[] formats = { "dd-MM-yyyy", "dd/MM/yyyy", "yyyy-MM-dd" };
                    if (!DateTime.TryParseExact(query["from"], formats, CultureInfo.InvariantCulture, DateTimeStyles.None, out from) || !DateTime.TryParseExact(query["to"], formats, CultureInfo.InvariantCulture, DateTimeStyles.None, out to))
                    {
                        Json(ctx, new { ok = false, message = "Please enter valid dates" });
                        return;
                    }
                    var paid = s.User.Elements("challan").Where(x => { DateTime d = DateTime.ParseExact(A(x, "date"), "dd-MM-yyyy", CultureInfo.InvariantCulture); return d >= from && d <= to; })
                        .Select(x => A(x, "bsr") + "^" + A(x, "date").Replace("-", "") + "^" + A(x, "serial") + "^" + A(x, "amount") + "^" + A(s.User, "id")).ToList();
                    if (query["file"] == null) Json(ctx, new { ok = paid.Count > 0, count = paid.Count, message = "No challans found for the selected period" });
                    else Reply(ctx, 200, "application/octet-stream", Encoding.ASCII.GetBytes(string.Concat(paid.Select(l => l + "\r\n"))), "Content-Disposition", "attachment; filename=\"" + A(s.User, "id") + DateTime.Today.ToString("ddMMyy") + ".csi\"");
                    return;
            }
            Reply(ctx, 404, "text/plain", "Not found");
        }
    }
}
