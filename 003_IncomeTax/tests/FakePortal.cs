// Test stand-in of the tax portals that 003 calls: the e-filing portal's JSON services and its
// browser pages (foservices.html), the e-payment challan page (tdsnontds.html), the local DSC
// signer utility (a device: it answers as a signer would), TRACES, the old e-filing site and the
// 26AS service. One HttpListener on 127.0.0.1 answers them all by path, from the made-up
// accounts below; a TLS front on a second port (certificate portal.pfx) lets Chrome reach the same
// pages under the portals' https names. Automation.PortalStandIn points the code at both.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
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
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace IncomeTaxTests
{
    public class FakePortal
    {
        public const string TAN = "MUMA12345B", Password = "Secret@123", PAN = "ABCDE1234F", Otp = "482915", TokenPass = "1234";
        static FakePortal instance;
        public static FakePortal Instance
        {
            get
            {
                lock (typeof(FakePortal))
                {
                    if (instance == null) instance = new FakePortal();
                    return instance;
                }
            }
        }

        readonly HttpListener listener = new HttpListener();
        readonly TcpListener tls = new TcpListener(IPAddress.Loopback, 0);
        readonly X509Certificate2 cert;
        readonly int port;
        readonly Dictionary<string, Session> sessions = new Dictionary<string, Session>();
        public byte[] Uploaded;
        public JObject SavedForm, Submitted, Form27C;
        public readonly List<JObject> Challans = new List<JObject>();
        public string Captcha = "";
        string txnId, ackNum, signRequest, verifiedDsc, view26ASData, timeStamp;

        class Session
        {
            public string Captcha, PortalUser;
            public bool Traces, Served26AS;
        }

        FakePortal()
        {
            for (port = 18180; ; port++)
            {
                try
                {
                    listener.Prefixes.Clear();
                    listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
                    listener.Start();
                    break;
                }
                catch (HttpListenerException) { }
            }
            new Thread(Serve) { IsBackground = true }.Start();
            cert = new X509Certificate2(File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "portal.pfx")), "portal");
            tls.Start();
            new Thread(ServeTls) { IsBackground = true }.Start();
            Automation.PortalStandIn.Use("http://127.0.0.1:" + port, "127.0.0.1:" + ((IPEndPoint)tls.LocalEndpoint).Port);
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

        static void Redirect(HttpListenerContext ctx, string to)
        {
            ctx.Response.Redirect(to);
            ctx.Response.Close();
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

        static string Sha(string text)
        {
            using (SHA256 sha = SHA256.Create()) return Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(text)));
        }

        static string B64(object o) { return Convert.ToBase64String(Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(o))); }
        static JObject UnB64(string s) { return JObject.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(s))); }

        static readonly object[] Certificates = { new { certificateId = "C-7781", commonName = "ANIL KUMAR", certClass = "Class 3" } };

        void Handle(HttpListenerContext ctx)
        {
            string path = ctx.Request.Url.AbsolutePath;
            byte[] raw;
            using (MemoryStream ms = new MemoryStream()) { ctx.Request.InputStream.CopyTo(ms); raw = ms.ToArray(); }
            string body = Encoding.UTF8.GetString(raw);
            var form = HttpUtility.ParseQueryString(path.StartsWith("/iec/") || path.StartsWith("/DSC/") ? "" : body);
            var query = ctx.Request.QueryString;
            JObject json = body.StartsWith("{") ? JObject.Parse(body) : new JObject();
            string service = (string)json["serviceName"];
            Session s = GetSession(ctx);
            switch (path)
            {
                // ---- e-filing portal, JSON services ----
                case "/iec/master/getDetails":
                    Reply(ctx, 200, "application/json", new { form_doc_type = new[] { new { doc_type_cd = "FVU", doc_allowed_content = "zip", max_doc_size = 52428800 } } });
                    return;
                case "/iec/document/":
                    string latin = Encoding.GetEncoding(28591).GetString(raw);
                    string name = latin.Split(new[] { "filename=\"" }, StringSplitOptions.None)[1].Split('"')[0];
                    int start = latin.IndexOf("\r\n\r\n") + 4;
                    Uploaded = raw.Skip(start).Take(latin.LastIndexOf("\r\n--") - start).ToArray();
                    Reply(ctx, 200, "application/json", new { id = 5501, ty = "FVU", ct = "application/x-zip-compressed", nm = name, size = Uploaded.Length, hash = Sha(Encoding.ASCII.GetString(Uploaded)) });
                    return;
                case "/iec/itfweb/auth/invoke":
                    Invoke(ctx, json);
                    return;
                case "/iec/verificationservices/auth/saveEntity":
                    if (service == "verifyOtpUsingAadhar")
                    {
                        txnId = "TXN" + DateTime.Now.Ticks;
                        Reply(ctx, 200, "application/json", new { header = new { formName = "FO-091-EVERI" }, aadhaarTxnId = txnId, status = "SUCCESS", messages = new object[0] });
                    }
                    else if (service == "verifyDsc" && verifiedDsc == (string)json["dscId"])
                    {
                        ackNum = "3456" + DateTime.Now.Ticks % 100000000;
                        Reply(ctx, 200, "application/json", new { ackNum });
                    }
                    else Reply(ctx, 200, "application/json", new { ackNum = "", messages = new[] { new { desc = "DSC is not verified" } } });
                    return;
                case "/iec/verificationservices/auth/validateOTP":
                    if ((string)json["otp"] == Otp && (string)json["aadhaarTxnId"] == txnId)
                    {
                        ackNum = "3456" + DateTime.Now.Ticks % 100000000;
                        Reply(ctx, 200, "application/json", new { status = "SUCCESS", ackNum, messages = new[] { new { code = "EF00000", desc = "E-Verification successful", fieldName = "", type = "INFO" } } });
                    }
                    else Reply(ctx, 200, "application/json", new { status = "FAILURE", messages = new[] { new { code = "EF40010", desc = "Invalid OTP. Please enter correct OTP", fieldName = "otp", type = "ERROR" } } });
                    return;
                case "/iec/servicesapi/auth/saveEntity":
                    if (service == "userProfileService")
                        Reply(ctx, 200, "application/json", new { orgName = "ACME TRADERS", priEmailId = "accounts@acme.example", priMobileNum = 9820012345, dscFlag = "N" });
                    else if (service == "viewFiledForms")
                        Reply(ctx, 200, "application/json", new
                        {
                            forms = new[] {
                                new { ackNum = "345678901234567", ackDt = "15-Jul-2024", refYear = 2024, entityNum = (string)json["entityNum"], formTypeCd = (string)json["formTypeCd"], filingTypeCd = "O", formStatus = "Processed", verStatus = "Verified", financialQrtr = 1, tempAckNo = "T1001" },
                                new { ackNum = "345678901299999", ackDt = "15-Oct-2024", refYear = 2024, entityNum = (string)json["entityNum"], formTypeCd = (string)json["formTypeCd"], filingTypeCd = "C", formStatus = "Uploaded", verStatus = "Pending", financialQrtr = 2, tempAckNo = "T1002" } },
                            responseCount = 2,
                            tokenCount = 0
                        });
                    return;
                case "/iec/servicesapi/auth/getEntity":
                    Reply(ctx, 200, "application/json", new[] { new { dscFlag = "Y", dscExpDate = "2027-03-15" } });
                    return;
                case "/iec/dscservices/auth/saveEntity":
                    DscService(ctx, json, service);
                    return;
                case "/iec/pdfweb/pdf":
                    Reply(ctx, 200, "application/pdf", Encoding.ASCII.GetBytes("%PDF-1.4\n% receipt " + json["data"]["arn"] + json["data"]["ackNo"] + "\n%%EOF\n"), "Content-Disposition", "attachment; filename=receipt.pdf");
                    return;

                // ---- DSC signer utility on the user's machine ----
                case "/DSC/ListToken":
                    Reply(ctx, 200, "application/json", new { status = 1, errorMessage = "", responseData = B64(new { request = (string)json["requestData"], tokens = new[] { new { tokenName = "ePass2003", certificateList = Certificates } } }) });
                    return;
                case "/DSC/PKCSSign":
                    JObject req = UnB64((string)json["requestData"]);
                    if ((string)req["tokenPass"] != TokenPass)
                        Reply(ctx, 200, "application/json", new { status = 0, errorMessage = "Incorrect token password", responseData = "" });
                    else
                        Reply(ctx, 200, "application/json", new { status = 1, errorMessage = "", responseData = Convert.ToBase64String(Encoding.UTF8.GetBytes((string)req["certificateId"] + ":" + Sha((string)req["dataToSign"] + (string)req["certificateId"]))) });
                    return;

                // ---- TRACES ----
                case "/app/login.xhtml":
                    if (s.Traces) { Redirect(ctx, "/app/home.xhtml"); return; }
                    Reply(ctx, 200, "text/html", "<html><body><form method='post' action='login-submit.xhtml'>" + (query["err"] != null ? "<span class='error'>Invalid User ID / Password / Captcha</span>" : "") + "<input name='userId'/><input type='password' name='password'/><img src='getcaptcha.pngx'/><input name='captcha'/><input type='submit' value='Login'/></form></body></html>");
                    return;
                case "/app/getcaptcha.pngx":
                    s.Captcha = Captcha = new Random().Next(100000, 999999).ToString();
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
                    s.Traces = form["userId"] == PAN && form["password"] == Password && s.Captcha != null && form["captcha"] == s.Captcha;
                    s.Captcha = null;
                    Redirect(ctx, s.Traces ? "/app/home.xhtml" : "/app/login.xhtml?err=1");
                    return;
                case "/app/home.xhtml":
                    if (!s.Traces) { Redirect(ctx, "/app/login.xhtml"); return; }
                    Reply(ctx, 200, "text/html", "<html><body><a href=\"/e-Filing/MyAccount/MyAccountHome.html?ID=MA1\">My Account</a><a href=\"/e-Filing/MyAccount/ViewReturnsFormsLink.html?ID=VR1\">View Returns / Forms</a><a href=\"/e-Filing/MyAccount/TaxMismatchLink.html?ID=TM1\">Tax Credit Mismatch</a><a href=\"/e-Filing/MyAccount/ServiceRequestTypeLink.html?ID=SR1\">Service Request</a><a href=\"/e-Filing/MyAccount/View26AS.html?ID=VA1\">View Form 26AS</a><a title=\"Logout\" href=\"/app/logout.xhtml\">Logout</a></body></html>");
                    return;
            }
            if (path.StartsWith("/e-Filing/") || path.StartsWith("/serv/"))
            {
                if (!s.Traces) { Reply(ctx, 200, "text/html", "<html><body><span class='error'>Session expired</span></body></html>"); return; }
                EFiling(ctx, s, path, form, query);
                return;
            }
            Browser(ctx, s, path, json, query);
        }

        void Invoke(HttpListenerContext ctx, JObject json)
        {
            JObject meta = (JObject)json["metadata"];
            JObject data = (JObject)json["data"];
            string op = (string)meta["operation"];
            if ((string)meta["sn"] == "viewFiledFormService")
            {
                Reply(ctx, 200, "application/json", new { data = new { entityFirstName = "ACME TRADERS", pcFirstName = "ANIL", entityNumber = TAN, entityAddrLine1Txt = "12 MG Road", entityAddrLine2Txt = "Fort", entityLocalityDesc = "Fort", entityPostofficeDesc = "GPO", entityDistrictDesc = "Mumbai", entityStateDesc = "Maharashtra", entityCountryName = "India", entityPinCd = "400001", financialYear = 2024, financialQrtr = 1, pcPan = PAN, filedDt = "15-Jul-2024", formName = "F24Q", asstYear = 2025, fullName = "ACME TRADERS", userType = "TAN", ackNo = (string)data["ackNum"] } });
            }
            else if (op == "get")
            {
                if ((string)data["entityNumber"] != TAN) { Reply(ctx, 200, "application/json", new { allOk = false, messages = new[] { new { desc = "Entity not found" } } }); return; }
                Reply(ctx, 200, "application/json", new
                {
                    allOk = true,
                    data = new
                    {
                        entityNumber = TAN, entityFirstName = "ACME TRADERS", entityAddrLine1Txt = "12 MG Road", entityAddrLine2Txt = "Fort", entityPinCd = "400001", entityLocalityDesc = "Fort", entityStateCd = 19, entityStateDesc = "Maharashtra", entityCountryCd = "91", entityCountryName = "India", entityDistrictDesc = "Mumbai", entityPostofficeDesc = "GPO",
                        entityTaxPayerCatgCd = "C", entityTaxPayerCatgDesc = "Company", entityJursdAreaCode = "MUM", entityJursdAoTypeCode = "W", entityJursdRangeCode = "54", entityJursdAoNbr = "1", entityPrimaryEmail = "accounts@acme.example", entitySecondaryEmail = "", entityPrimaryMobile = "9820012345", entitySecondaryMobile = "",
                        pcFirstName = "ANIL", pcLastName = "KUMAR", citId = 7, pcPan = PAN, formVersion = 1, schemaVersion = 2, userId = TAN, userFirstName = "ACME TRADERS", userRoleCd = "TDS", userPan = PAN, userEmail = "accounts@acme.example", userMobile = "9820012345"
                    }
                });
            }
            else if (op == "save")
            {
                SavedForm = data;
                Reply(ctx, 200, "application/json", new { allOk = true, data = new { entityNum = (string)data["entityNumber"], formName = (string)meta["formName"], entityType = "TAN", filingType = (string)data["filingTypeCode"], refYear = (int)meta["refYear"], refYearType = (string)meta["refYearType"], financialQtr = (int)data["financialQrtr"], formData = "", ackId = "DRAFT-" + data["docId"], operation = "save", sn = (string)meta["sn"], preview = (string)meta["preview"], returnUrl = (string)meta["returnUrl"], workList = (string)meta["workList"] } });
            }
            else if (op == "submit" && ackNum != null && (string)meta["ackId"] == ackNum && SavedForm != null && JToken.DeepEquals(data, SavedForm))
            {
                Submitted = data;
                Reply(ctx, 200, "application/json", new { allOk = true, messages = new[] { new { desc = "Statement filed, acknowledgement " + ackNum } } });
            }
            else Reply(ctx, 200, "application/json", new { allOk = false, messages = new[] { new { desc = "Form is not verified" } } });
        }

        void DscService(HttpListenerContext ctx, JObject json, string service)
        {
            string responseData = (string)json["responseData"];
            if (service == "listingTokens")
            {
                if (responseData == null) Reply(ctx, 200, "application/json", new { requestData = B64(new { action = "listTokens" }) });
                else Reply(ctx, 200, "application/json", new { certificateList = UnB64(responseData)["tokens"][0]["certificateList"], tokenName = UnB64(responseData)["tokens"][0]["tokenName"] });
                return;
            }
            if (responseData == null)
            {
                signRequest = Guid.NewGuid().ToString("N");
                Reply(ctx, 200, "application/json", new { requestData = B64(new { dataToSign = signRequest, certificateId = (string)json["certificateId"], tokenName = (string)json["tokenName"], tokenPass = (string)json["tokenPass"] }) });
                return;
            }
            string certificateId = (string)json["certificateId"];
            bool good = signRequest != null && Encoding.UTF8.GetString(Convert.FromBase64String(responseData)) == certificateId + ":" + Sha(signRequest + certificateId);
            if (good && (string)json["requestType"] == "verify") verifiedDsc = (string)json["dscId"] ?? certificateId;
            Reply(ctx, 200, "application/json", good ? new { status = 1, errorMessage = "", message = "DSC registered successfully" } : new { status = 0, errorMessage = "Signature does not match", message = "" });
        }

        void EFiling(HttpListenerContext ctx, Session s, string path, System.Collections.Specialized.NameValueCollection form, System.Collections.Specialized.NameValueCollection query)
        {
            string page;
            switch (path.Replace("/e-Filing/MyAccount/", ""))
            {
                case "ViewReturnsFormsLink.html":
                case "ServiceRequestTypeLink.html":
                    page = "<form><input type=\"hidden\" id=\"requestId\" name=\"requestId\" value=\"RQ-" + query["ID"] + "\"/></form>";
                    break;
                case "ViewReturnsFormsPage.html":
                    if (form["dropkey"] == "RectificationStatusVR")
                        page = "<div id=\"bodyContent\"><table><tr><td>2019-20</td><td>Rectification u/s 154</td><td>Order passed</td></tr></table></div>";
                    else
                        page = "<table class=\"grid\"><tr><th>A.Y.</th><th>ITR</th><th>Status</th></tr><tr><td>2019-20</td><td><a href=\"javascript:void(0)\" onclick=\"show()\">ITR-1</a></td><td>ITR Processed</td></tr></table>";
                    break;
                case "TaxMismatchLink.html":
                    page = "<select id=\"TaxMismatchDtls_asYear\"><option>2018</option><option>2019</option></select><input type=\"hidden\" id=\"TaxMismatchDtls_requestId\" value=\"TMR-1\"/>";
                    break;
                case "TaxMismatchDtls.html":
                    page = form["requestId"] == "TMR-1" ? "<div id=\"staticContentsUrl\"><script>init();</script><table><tr><td>TDS claimed</td><td>52000</td></tr><tr><td>TDS as per 26AS</td><td>48000</td></tr></table><input type=\"hidden\" name=\"x\"/></div>" : "<div id=\"staticContentsUrl\">Invalid request</div>";
                    break;
                case "ServiceRequestHomePage.html":
                    page = "<input type=\"hidden\" id=\"IntimationRequest_requestId\" value=\"IR-" + form["requestId"] + "\"/>";
                    break;
                case "IntimationRequest.html":
                    page = form["requestId"] == "IR-RQ-SR1" ? "<div id=\"bodyContent\">Success: intimation u/s 143(1) for A.Y. " + form["assessmentYear"] + " will be sent to your e-mail</div>" : "<div id=\"bodyContent\">Invalid request</div>";
                    break;
                case "ESignReturnLink.html":
                    page = "<input type=\"hidden\" name=\"requestId\" value=\"ES1\"/><table><tr><td><a href=\"/e-Filing/MyAccount/EVerifyReturn.html?ID=E2019\">ITR-1</a></td><td>2019-20</td></tr></table>";
                    break;
                case "EVerifyReturn.html":
                    page = "<input id=\"sessionId\" value=\"SS-" + query["ID"] + "\"/><input id=\"aadhaarFlag\" value=\"Y\"/>";
                    break;
                case "GenerateAadhaarOTPEverifyReturn.html":
                    page = query["ID"] == "SS-E2019" ? "<p>Aadhaar OTP request sent to UIDAI. You will be receiving OTP from UIDAI shortly to the mobile number registered with Aadhaar</p>" : "<p class=\"error\">Invalid request</p>";
                    break;
                case "View26AS.html":
                    view26ASData = "PAN=" + PAN + "&ts=" + DateTime.Now.Ticks;
                    page = "<form action=\"https://services.tdscpc.gov.in/serv/view26AS.xhtml\" method=\"post\"><input type=\"hidden\" name=\"requestId\" value=\"26AS-1\"><input type=\"hidden\" name=\"data\" value=\"" + view26ASData + "\"><input type=\"hidden\" name=\"signature\" value=\"" + Sha(view26ASData) + "\"></form>";
                    break;
                case "/serv/view26AS.xhtml":
                    s.Served26AS = form["data"] == view26ASData && form["signature"] == Sha(view26ASData);
                    page = s.Served26AS ? "<p>Redirecting to TRACES</p>" : "<p class=\"error\">Invalid signature</p>";
                    break;
                case "/serv/tapn/view26AS.xhtml":
                    page = "<h3>View Tax Credit (Form 26AS)</h3>";
                    break;
                case "/serv/tapn/srv/TDS26ASServlet":
                    if (query["reqtype"] == "getTimeStamp") { timeStamp = DateTime.Now.Ticks.ToString(); Reply(ctx, 200, "application/json", "[{\"t\":\"" + timeStamp + "\"}]"); return; }
                    if (s.Served26AS && query["reqTime"] == timeStamp) { Reply(ctx, 200, "application/pdf", Encoding.ASCII.GetBytes("%PDF-1.4\n% Form 26AS " + PAN + " A.Y. " + query["assessYear"] + "\n%%EOF\n")); return; }
                    Reply(ctx, 403, "text/plain", "Request expired");
                    return;
                default:
                    Reply(ctx, 404, "text/plain", "Not found");
                    return;
            }
            Reply(ctx, 200, "text/html", "<html><body>" + page + "</body></html>");
        }

        // Pages that Chrome opens: the portal's single-page app and the services it calls.
        void Browser(HttpListenerContext ctx, Session s, string path, JObject json, System.Collections.Specialized.NameValueCollection query)
        {
            switch (path)
            {
                case "/iec/foservices/":
                    Reply(ctx, 200, "text/html", File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "foservices.html")));
                    return;
                case "/etaxnew/tdsnontds.jsp":
                    Reply(ctx, 200, "text/html", File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tdsnontds.html")));
                    return;
                case "/iec/loginapi/login":
                    if ((string)json["userId"] == TAN && (json["password"] == null || (string)json["password"] == Password))
                    {
                        if (json["password"] != null) s.PortalUser = TAN;
                        Reply(ctx, 200, "application/json", new { ok = true });
                    }
                    else Reply(ctx, 200, "application/json", new { ok = false, message = json["password"] == null ? "PAN/TAN does not exist. Please register." : "Invalid Password, Please retry." });
                    return;
                case "/iec/loginapi/session":
                    Reply(ctx, 200, "application/json", new { user = s.PortalUser });
                    return;
                case "/iec/paymentapi/challan":
                    if (s.PortalUser == null) { Reply(ctx, 401, "text/plain", "Login required"); return; }
                    json["crn"] = "2510" + DateTime.Now.Ticks % 100000000;
                    json["tan"] = s.PortalUser;
                    lock (Challans) Challans.Add(json);
                    Reply(ctx, 200, "application/json", new { crn = (string)json["crn"] });
                    return;
                case "/iec/paymentapi/challanform":
                    JObject challan;
                    lock (Challans) challan = Challans.FirstOrDefault(c => (string)c["crn"] == query["crn"] && (string)c["tan"] == s.PortalUser);
                    if (challan == null) { Reply(ctx, 404, "text/plain", "No such challan"); return; }
                    Reply(ctx, 200, "application/pdf", Encoding.ASCII.GetBytes("%PDF-1.4\n% Challan " + challan["crn"] + " " + challan["tan"] + " section " + challan["section"] + " amount " + challan["total"] + " " + challan["bank"] + "\n%%EOF\n"), "Content-Disposition", "attachment; filename=\"" + challan["crn"] + ".pdf\"");
                    return;
                case "/iec/itfweb/form27c":
                    if (s.PortalUser == null) { Reply(ctx, 401, "text/plain", "Login required"); return; }
                    Form27C = json;
                    Reply(ctx, 200, "application/json", new { ok = true });
                    return;
                case "/iec/paymentapi/csi":
                    if (s.PortalUser == null) { Reply(ctx, 401, "text/plain", "Login required"); return; }
                    Reply(ctx, 200, "application/octet-stream", Encoding.ASCII.GetBytes("0510308^" + query["from"] + "^00001^1500.00^" + s.PortalUser + "\r\n"), "Content-Disposition", "attachment; filename=\"" + s.PortalUser + DateTime.Today.ToString("ddMMyy") + ".csi\"");
                    return;
            }
            Reply(ctx, 404, "text/plain", "Not found");
        }
    }
}
