/*
 * Runs a session with the TRACES portal in which the user types the captcha by hand. On load, the
 * form reads the stored user id, password and TAN from a local table, opens the login page and
 * shows the captcha image. Save then logs in, posts a request with the output folder and appends
 * the returned request number to RequestDetails.txt. Every portal request shares the cookiejarqq
 * container, so the login page, the captcha, the login post and the request pages belong to one
 * server session; Refresh replaces that container and resets loggedIn. Each handler reads the
 * proxy settings again and applies them to its own requests.
 */
using System;
using System.Data;
using System.Data.Odbc;
using System.Data.OleDb;
using System.Drawing;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Text;
using System.Windows.Forms;
using System.Web;
using App.Resources;
using HtmlAgilityPack;

namespace tdscpcutility
{
    public partial class FrmSPAN : Form
    {
        /// <summary>
        /// Filled by InitialData from tblTracesSpanDetail; only the first row of its first table is
        /// read.
        /// </summary>
        private System.Data.DataSet tracesSpanDbData = new System.Data.DataSet();       //TracesSpanDbData
        /// <summary>
        /// When true, InitialData reads over ODBC using the SQL Server connection string below;
        /// when false, it reads the Access file through Jet.
        /// </summary>
        private bool is64bitServer = AppSettings.odbcEnabled;
        private string userAgent = "Mozilla/5.0 (Windows NT 6.1)";
        /// <summary>
        /// Shared cookie store that ties every portal request to one session; Page_Load and
        /// Page_LoadN each replace it with a new container.
        /// </summary>
        private CookieContainer cookiejarqq = null;
        private HttpWebRequest http_PostqqWeb = null;
        private HttpWebResponse http_QqWebResp = null;
        /// <summary>
        /// Holds the address of the portal request being built; each step overwrites it, just as
        /// postData_jsButton holds the current form body.
        /// </summary>
        private string jsButton = "";
        private string pageSource = "";
        private byte[] bytes = null;
        /// <summary>
        /// The three credentials stay as empty strings when the table has no rows, and the login
        /// post then sends empty values.
        /// </summary>
        private string tracesUserId = "";
        private string tracesPassword = "";
        private string tracesTan = "";
        /// <summary>
        /// For example, with periodNumber 3 this resolves to the startup folder, then the
        /// periodCode subfolder, then Data3.mdb.
        /// </summary>
        private string tracesAccessDBFile = Application.StartupPath + @"\" + AppSettings.periodCode + @"\Data" + AppSettings.periodNumber.ToString() + ".mdb";
        /// <summary>
        /// Uses Windows authentication (Trusted_Connection=Yes) and sends the period number as the
        /// application name.
        /// </summary>
        private string tracesAccessDBConnectionString_x64 = "Driver={SQL Server};Server=" + AppSettings.databaseServer + ";Database=" + AppSettings.databasePath + ";Trusted_Connection=Yes;App=" + AppSettings.periodNumber.ToString() + ";";
        /// <summary>
        /// These three fields are used only by GetResponse; responseStream is kept so that the next
        /// call can close the previous stream.
        /// </summary>
        private HttpWebRequest http_PostWeb = null;
        private HttpWebResponse http_PostWebResp = null;
        private Stream responseStream = null;
        /// <summary>
        /// Empty until the first response, so the first login post goes out with an empty Referer;
        /// afterwards it holds each response's final address after redirects.
        /// </summary>
        private string ReferURI = "";
        private string postData_jsButton = "";
        /// <summary>
        /// Becomes true only after a successful login post; Page_LoadN sets it back to false, and
        /// Page_Load relies on its initial false.
        /// </summary>
        private bool loggedIn = false;

        public FrmSPAN()
        {
            // The designer code wires Page_Load to Load and connects the three buttons to their
            // click handlers.
            InitializeComponent();
        }

        /// <summary>
        /// Fetches the login page first so that the server sets session cookies, then fetches the
        /// captcha with the same cookies, so the captcha belongs to that session. Credentials are
        /// loaded in between so that Save can use them.
        /// </summary>
        private void Page_Load(object sender, EventArgs e)
        {
            try
            {
                string proxyUrl = "";
                int proxyPort = 0;
                string proxyUserName = "";
                string proxyPassword = "";
                WebProxy myProxy = null;
                // The log strings here have no line breaks, so these entries run together in the
                // log file.
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", ">>> Passes  frmspan_load  ");
                // Fills the four proxy values by reference; an empty proxyUrl means requests go
                // out without a proxy.
                OnlineChallan.getproxySetting(Application.StartupPath, ref proxyUrl, ref proxyPort, ref proxyUserName, ref proxyPassword);

                if (proxyUrl.Trim() != "")
                {
                    File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "<<< Passes getproxy >>>        ");
                    proxyUrl = (proxyUrl.ToLower().StartsWith("http") ? "" : "http://") + proxyUrl + ((proxyPort > 0) ? ":" + proxyPort.ToString() : "");
                    // Passing false for bypass-on-local sends local addresses through the proxy as
                    // well.
                    myProxy = new WebProxy(proxyUrl, false);

                    // Explicit credentials are used only when both the user name and the password
                    // are non-empty; otherwise the logged-on user's default credentials go to the
                    // proxy.
                    if (proxyUserName != "" && proxyPassword != "")
                    {
                        NetworkCredential nwc = new NetworkCredential(proxyUserName, proxyPassword, "");
                        myProxy.UseDefaultCredentials = false;
                        myProxy.Credentials = nwc;
                    }
                    else
                        myProxy.Credentials = CredentialCache.DefaultCredentials;
                }

                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", ">>>>>>>>  Passes  proxysetting  <<<<<<<<<");
                // If the database read throws, the catch below only logs the error, and no portal
                // request or captcha follows.
                InitialData();

                cookiejarqq = new CookieContainer();
                jsButton = AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/login.xhtml");

                http_PostqqWeb = (HttpWebRequest)WebRequest.Create(jsButton);

                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", ">>  passes getHttpWebRequest   <<  1");
                if (proxyUrl.Trim() != "")
                {
                    http_PostqqWeb.Proxy = myProxy;
                }
                http_PostqqWeb.Method = "GET";
                http_PostqqWeb.Accept = "*/*";
                http_PostqqWeb.UserAgent = userAgent;
                http_PostqqWeb.CookieContainer = cookiejarqq;

                // This GET places the session cookies in cookiejarqq; the page body is read into
                // pageSource but not parsed here.
                http_QqWebResp = (HttpWebResponse)http_PostqqWeb.GetResponse();
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", ">>  passes GetResponse  <<   1");

                pageSource = new System.IO.StreamReader(http_QqWebResp.GetResponseStream()).ReadToEnd();


                // The captcha image is requested with the same cookie container, so it matches the
                // session just opened.
                jsButton = AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/view-image.xhtml");
                http_PostqqWeb = (HttpWebRequest)WebRequest.Create(jsButton);
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", ">>  passes getHttpWebRequest   <<  2");
                if (proxyUrl.Trim() != "")
                {
                    http_PostqqWeb.Proxy = myProxy;
                }
                http_PostqqWeb.Method = "GET";
                http_PostqqWeb.Accept = "*/*";
                http_PostqqWeb.UserAgent = userAgent;
                http_PostqqWeb.CookieContainer = cookiejarqq;
                http_QqWebResp = (HttpWebResponse)http_PostqqWeb.GetResponse();
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", ">>  passes GetResponse  <<  2");
                Stream s = http_QqWebResp.GetResponseStream();


                // The image is decoded straight from the response stream, while Page_LoadN copies
                // it into a new Bitmap before closing the response.
                if (s != null)
                    picCaptcha.Image = Image.FromStream(s);

                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", ">>  Over  <<   2");
            }
            catch (Exception ex)
            {
                // Errors are only written to the log, so the form stays open with an empty picture
                // and the user can press Refresh.
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", ">>  Error in frmspan_load  << " + ex.Message);
            }
        }
    
        /// <summary>
        /// Refresh variant of the form load. It starts a new cookie jar, and so a new session that
        /// the next Save logs in to, then loads a fresh captcha. It has no try/catch, so any
        /// network or image error propagates to the Refresh click handler, which shows it.
        /// </summary>
        private void Page_LoadN()
        {
            string proxyUrl = "";
            int proxyPort = 0;
            string proxyUserName = "";
            string proxyPassword = "";
            WebProxy myProxy = null;

            // Proxy setup here matches Page_Load step for step.
            OnlineChallan.getproxySetting(Application.StartupPath, ref proxyUrl, ref proxyPort, ref proxyUserName, ref proxyPassword);

            if (proxyUrl.Trim() != "")
            {
                proxyUrl = (proxyUrl.ToLower().StartsWith("http") ? "" : "http://") + proxyUrl + ((proxyPort > 0) ? ":" + proxyPort.ToString() : "");
                myProxy = new WebProxy(proxyUrl, false);

                if (proxyUserName != "" && proxyPassword != "")
                {
                    NetworkCredential nwc = new NetworkCredential(proxyUserName, proxyPassword, "");
                    myProxy.UseDefaultCredentials = false;
                    myProxy.Credentials = nwc;
                }
                else
                    myProxy.Credentials = CredentialCache.DefaultCredentials;
            }

            // Both settings are process-wide through ServicePointManager, so they also apply to
            // the Save requests that follow. The callback accepts a certificate only when there
            // are no SSL policy errors.
            System.Net.ServicePointManager.Expect100Continue = true;
            System.Net.ServicePointManager.ServerCertificateValidationCallback = (senderc, certc, chainc, sslPolicyErrorsc) => sslPolicyErrorsc == SslPolicyErrors.None;

            // A new container plus loggedIn = false makes the next Save log in again with the
            // captcha of the new session.
            cookiejarqq = new CookieContainer();
            loggedIn = false;
            jsButton = AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/login.xhtml");

            http_PostqqWeb = (HttpWebRequest)WebRequest.Create(jsButton);

            if (proxyUrl.Trim() != "")
            {
                http_PostqqWeb.Proxy = myProxy;
            }
            http_PostqqWeb.Method = "GET";
            http_PostqqWeb.Accept = "*/*";
            http_PostqqWeb.UserAgent = userAgent;
            http_PostqqWeb.CookieContainer = cookiejarqq;

            http_QqWebResp = (HttpWebResponse)http_PostqqWeb.GetResponse();

            pageSource = new System.IO.StreamReader(http_QqWebResp.GetResponseStream()).ReadToEnd();

            jsButton = AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/view-image.xhtml");
            http_PostqqWeb = (HttpWebRequest)WebRequest.Create(jsButton);
            if (proxyUrl.Trim() != "")
            {
                http_PostqqWeb.Proxy = myProxy;
            }
            http_PostqqWeb.Method = "GET";
            http_PostqqWeb.Accept = "*/*";
            http_PostqqWeb.UserAgent = userAgent;
            http_PostqqWeb.CookieContainer = cookiejarqq;
            http_QqWebResp = (HttpWebResponse)http_PostqqWeb.GetResponse();

            Stream s = http_QqWebResp.GetResponseStream();


            // Copying into a new Bitmap lets the source image be disposed, so the response can be
            // closed on the next line.
            if (s != null)
                using (Image image = Image.FromStream(s))
                    picCaptcha.Image = new Bitmap(image);
            http_QqWebResp.Close();
        }

        /// <summary>
        /// Generic request helper: each optional argument is applied only when it is non-null or
        /// non-empty, the body is written when PostData is given, and the whole response body is
        /// returned as a string. It uses the http_PostWeb fields and not the ones used by the Save
        /// flow.
        /// </summary>
        public string GetResponse(string URL, string Method, bool KeepAlive, string Referer, CookieContainer CC, string Accept, string UserAgent, string ContentType, string PostData, params string[] Header)
        {
            string proxyUrl = "";
            int proxyPort = 0;
            string proxyUserName = "";
            string proxyPassword = "";
            WebProxy myProxy = null;

            OnlineChallan.getproxySetting(Application.StartupPath, ref proxyUrl, ref proxyPort, ref proxyUserName, ref proxyPassword);

            if (proxyUrl.Trim() != "")
            {
                proxyUrl = (proxyUrl.ToLower().StartsWith("http") ? "" : "http://") + proxyUrl + ((proxyPort > 0) ? ":" + proxyPort.ToString() : "");
                myProxy = new WebProxy(proxyUrl, false);

                if (proxyUserName != "" && proxyPassword != "")
                {
                    NetworkCredential nwc = new NetworkCredential(proxyUserName, proxyPassword, "");
                    myProxy.UseDefaultCredentials = false;
                    myProxy.Credentials = nwc;
                }
                else
                    myProxy.Credentials = CredentialCache.DefaultCredentials;
            }

            http_PostWeb = (HttpWebRequest)WebRequest.Create(URL);
            if (proxyUrl.Trim() != "")
            {
                http_PostWeb.Proxy = myProxy;
            }
            http_PostWeb.KeepAlive = KeepAlive;

            if (!string.IsNullOrEmpty(Method))
            {
                http_PostWeb.Method = Method;
            }

            if (!string.IsNullOrEmpty(Referer))
            {
                http_PostWeb.Referer = Referer;
            }

            if (CC != null)
            {
                http_PostWeb.CookieContainer = CC;
            }

            if (!string.IsNullOrEmpty(Accept))
            {
                http_PostWeb.Accept = Accept;
            }

            if (!string.IsNullOrEmpty(UserAgent))
            {
                http_PostWeb.UserAgent = UserAgent;
            }

            if (!string.IsNullOrEmpty(ContentType))
            {
                http_PostWeb.ContentType = ContentType;
            }

            // Header is read as name/value pairs, so ("X-A","1","X-B","2") adds two headers. It
            // must hold an even number of entries, or the last Header[i + 1] is out of range and
            // throws.
            for (int i = 0; i < Header.Length; i = i + 2)
            {
                http_PostWeb.Headers.Add(Header[i], Header[i + 1]);
            }

            if (!string.IsNullOrEmpty(PostData))
            {
                using (Stream Sw = http_PostWeb.GetRequestStream())
                {
                    // ASCII encoding means PostData must already be URL-encoded; any non-ASCII
                    // character would be sent as '?'.
                    byte[] untrustCont = Encoding.ASCII.GetBytes(PostData);
                    Sw.Write(untrustCont, 0, untrustCont.Length);
                    Sw.Close();
                }
            }
            // Gives GetResponse 60 seconds before it throws a timeout.
            http_PostWeb.Timeout = 60 * 1000;

            http_PostWebResp = (HttpWebResponse)http_PostWeb.GetResponse();

            string strResponse = null;
            // Closes the previous call's stream before the field is replaced, so the field only
            // ever holds the latest response stream.
            if (responseStream != null)
            {
                responseStream.Close();
            }
            responseStream = http_PostWebResp.GetResponseStream();
            using (StreamReader sr = new StreamReader(responseStream))
            {
                strResponse = sr.ReadToEnd();
                sr.Close();
                sr.Dispose();
            }

            return strResponse;

        }

        /// <summary>
        /// Loads the portal user id, password and TAN from the first row of tblTracesSpanDetail,
        /// either from the Access file or over ODBC. Both branches read the same three columns;
        /// when the table is empty the fields keep their empty defaults.
        /// </summary>
        private void InitialData()
        {
            if (!is64bitServer)
            {
                #region "Log Recording"
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "Initial data executed");
                #endregion
                // Jet 4.0 reads the per-period .mdb file built in tracesAccessDBFile.
                OleDbConnection myConnectionInitial = new OleDbConnection("Provider=Microsoft.JET.OLEDB.4.0; Data Source=" + tracesAccessDBFile);
                OleDbDataAdapter adapterInitial = new OleDbDataAdapter(new OleDbCommand(@"Select * from tblTracesSpanDetail", myConnectionInitial));
                #region "File Logger"
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "-10.1 Traces access db");
                #endregion
                // Fill opens the closed connection itself and closes it again when done.
                int rowsCountFound = adapterInitial.Fill(tracesSpanDbData);
                if (tracesSpanDbData.Tables.Count > 0)
                {
                    if (tracesSpanDbData.Tables[0].Rows.Count > 0)
                    {
                        #region "File Logger"
                        File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "-10.2 Access read data");
                        #endregion
                        // Values are trimmed; a DBNull column becomes an empty string through
                        // ToString.
                        tracesUserId = tracesSpanDbData.Tables[0].Rows[0]["TracesUserId"].ToString().Trim();
                        tracesPassword = tracesSpanDbData.Tables[0].Rows[0]["TracesPassword"].ToString().Trim();
                        tracesTan = tracesSpanDbData.Tables[0].Rows[0]["TracesTan"].ToString().Trim();
                        return;
                    }
                }
            }
            else
            {
                #region "Log Recording"
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "Initial data executed (ODBC)");
                #endregion
                // Connects through the SQL Server ODBC driver with the string built in
                // tracesAccessDBConnectionString_x64.
                OdbcConnection myConnectionInitial = new OdbcConnection(tracesAccessDBConnectionString_x64);
                OdbcDataAdapter adapterInitial = new OdbcDataAdapter(new OdbcCommand(@"Select * from tblTracesSpanDetail", myConnectionInitial));
                #region "File Logger"
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "-10.1 Traces odbc db");
                #endregion
                int rowsCountFound = adapterInitial.Fill(tracesSpanDbData);
                if (tracesSpanDbData.Tables.Count > 0)
                {
                    if (tracesSpanDbData.Tables[0].Rows.Count > 0)
                    {
                        #region "File Logger"
                        File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "-10.2 Odbc read data");
                        #endregion
                        tracesUserId = tracesSpanDbData.Tables[0].Rows[0]["TracesUserId"].ToString().Trim();
                        tracesPassword = tracesSpanDbData.Tables[0].Rows[0]["TracesPassword"].ToString().Trim();
                        tracesTan = tracesSpanDbData.Tables[0].Rows[0]["TracesTan"].ToString().Trim();
                    }
                }
            }

        }

        /// <summary>
        /// Logs in with the stored credentials and the typed captcha if needed, then loads the
        /// request page to get its JSF view state and posts the request form. It reads the request
        /// number from the result and appends it to a file. The Save button is hidden while this
        /// runs and shown again only on the session-expired path or when the outer catch runs.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            string proxyUrl = "";
            int proxyPort = 0;
            string proxyUserName = "";
            string proxyPassword = "";
            WebProxy myProxy = null;
            File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", ">>> Passes  save captcha  ");
            OnlineChallan.getproxySetting(Application.StartupPath, ref proxyUrl, ref proxyPort, ref proxyUserName, ref proxyPassword);

            if (proxyUrl.Trim() != "")
            {
                proxyUrl = (proxyUrl.ToLower().StartsWith("http") ? "" : "http://") + proxyUrl + ((proxyPort > 0) ? ":" + proxyPort.ToString() : "");
                myProxy = new WebProxy(proxyUrl, false);

                if (proxyUserName != "" && proxyPassword != "")
                {
                    NetworkCredential nwc = new NetworkCredential(proxyUserName, proxyPassword, "");
                    myProxy.UseDefaultCredentials = false;
                    myProxy.Credentials = nwc;
                }
                else
                    myProxy.Credentials = CredentialCache.DefaultCredentials;
            }

            // Applies to the POSTs below; this is a process-wide setting.
            System.Net.ServicePointManager.Expect100Continue = true;

            // Only a fully empty box is rejected; text of spaces only passes here and is trimmed
            // to nothing when posted.
            if (txtCaptchaText.Text.Length < 1)
            {
                MessageBox.Show("Please enter the captcha text.");
                return;
            }

            // Hiding the button stops a second click from starting a parallel post while the
            // blocking calls run.
            btnSave.Visible = false;

            try
            {
                // Login runs only on the first successful click of a session (the form load or a
                // Refresh). Later clicks reuse the session cookies and go straight to the request
                // page.
                if (!loggedIn)
                {
                    File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", ">>  Login started  <<");
                    // Lets the form repaint, for example to hide the button, before the
                    // synchronous network calls block the UI thread.
                    Application.DoEvents();
                    // For example, user id ABC and TAN T1 give "ABC^T1". This value, tan and
                    // captcha go into the body without URL encoding; only userId and password are
                    // encoded.
                    string userTan = tracesUserId + "^" + tracesTan;
                    jsButton = AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/login-submit.xhtml");
                    http_PostqqWeb = (HttpWebRequest)WebRequest.Create(jsButton);
                    if (proxyUrl.Trim() != "")
                    {
                        http_PostqqWeb.Proxy = myProxy;
                    }
                    http_PostqqWeb.Method = "POST";
                    http_PostqqWeb.Referer = ReferURI;
                    http_PostqqWeb.CookieContainer = cookiejarqq;
                    http_PostqqWeb.Accept = "*/*";
                    http_PostqqWeb.UserAgent = userAgent;
                    http_PostqqWeb.ContentType = "application/x-www-form-urlencoded";
                    postData_jsButton = "userId=" + HttpUtility.UrlEncode(tracesUserId) + "&username=" + userTan + "&password=" + HttpUtility.UrlEncode(tracesPassword) + "&tan=" + tracesTan + "&captcha=" + txtCaptchaText.Text.Trim();
                    File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n Post Login Url:" + jsButton);
                    bool loginFailed;
                    using (Stream Sw = http_PostqqWeb.GetRequestStream())
                    {
                        File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n Post Login Writing ");
                        bytes = Encoding.ASCII.GetBytes(postData_jsButton);
                        Sw.Write(bytes, 0, bytes.Length);
                        Sw.Close();
                        File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n Post Login Executed ");
                    }
                    loginFailed = false;
                    // The body of this response is read into the log on the next line; pageSource
                    // is set from the same response after a successful login.
                    http_QqWebResp = (HttpWebResponse)http_PostqqWeb.GetResponse();
                    File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n PageSource login is" + new StreamReader(http_QqWebResp.GetResponseStream()).ReadToEnd());
                    // ResponseUri is the final address after redirects, which is how a successful
                    // login is detected: the portal ends on its home page.
                    ReferURI = http_QqWebResp.ResponseUri.ToString();
                    File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n Login response url:" + ReferURI);
                    // A login passes on an exact match with the home page address, or on any final
                    // address containing "home", such as the home page with a query string.
                    if (ReferURI != AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/home.xhtml"))
                    {
                        File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n Login response url differs ");
                        if (!ReferURI.Contains("home"))
                        {
                            loginFailed = true;
                        }
                    }
                    // On failure, Frm_TracesDetails opens modally, and this form closes once that
                    // dialog returns.
                    if (loginFailed)
                    {
                        MessageBox.Show("Login failed. Please check the login details and the captcha text.");
                        Frm_TracesDetails frmTracesDetails = new Frm_TracesDetails();
                        frmTracesDetails.ShowDialog();
                        Close();
                        return;
                    }
                    loggedIn = true;
                    pageSource = new StreamReader(http_QqWebResp.GetResponseStream()).ReadToEnd();
                }

                // The output folder goes into the request form below.
                string outputFolder = AppSettings.outputFolder;
                Application.DoEvents();
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n Request page started ");
                // The request page is fetched first so that its javax.faces.ViewState value can be
                // sent back with the form post.
                jsButton = AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/request.xhtml");
                http_PostqqWeb = (HttpWebRequest)WebRequest.Create(jsButton);
                if (proxyUrl.Trim() != "")
                {
                    http_PostqqWeb.Proxy = myProxy;
                }
                http_PostqqWeb.Method = "GET";
                http_PostqqWeb.Referer = ReferURI;
                http_PostqqWeb.CookieContainer = cookiejarqq;
                http_PostqqWeb.Accept = "*/*";
                http_PostqqWeb.UserAgent = userAgent;
                http_PostqqWeb.ContentType = "application/x-www-form-urlencoded";
                http_QqWebResp = (HttpWebResponse)http_PostqqWeb.GetResponse();
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n Request page received ");
                pageSource = new StreamReader(http_QqWebResp.GetResponseStream()).ReadToEnd();
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n PageSource request is" + pageSource);
                // The final address of this page becomes the Referer tracked for later steps.
                ReferURI = http_QqWebResp.ResponseUri.ToString();
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n Request page parsing ");
                HtmlAgilityPack.HtmlDocument requestDocument = new HtmlAgilityPack.HtmlDocument();
                requestDocument.LoadHtml(pageSource);
                jsButton = AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/request.xhtml");
                http_PostqqWeb = (HttpWebRequest)WebRequest.Create(jsButton);
                if (proxyUrl.Trim() != "")
                {
                    http_PostqqWeb.Proxy = myProxy;
                }
                http_PostqqWeb.Method = "POST";
                http_PostqqWeb.Referer = "https://www.tdscpc.gov.in/app/request.xhtml";
                http_PostqqWeb.CookieContainer = cookiejarqq;
                http_PostqqWeb.Accept = "*/*";
                http_PostqqWeb.UserAgent = userAgent;
                http_PostqqWeb.ContentType = "application/x-www-form-urlencoded";
                // outputFolder is posted without URL encoding. If the page has no element with id
                // javax.faces.ViewState, GetElementbyId returns null and this line throws into the
                // catch below, which shows the error and the button again.
                postData_jsButton = "folder=" + outputFolder + "&submit=submit&javax.faces.ViewState=" + HttpUtility.UrlEncode(requestDocument.GetElementbyId("javax.faces.ViewState").Attributes["value"].Value);
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n PostData request is" + postData_jsButton);
                using (Stream Sw = http_PostqqWeb.GetRequestStream())
                {
                    // The body is written as ASCII bytes, as in the login post.
                    bytes = Encoding.ASCII.GetBytes(postData_jsButton);
                    Sw.Write(bytes, 0, bytes.Length);
                    Sw.Close();
                }
                http_QqWebResp = (HttpWebResponse)http_PostqqWeb.GetResponse();
                pageSource = new StreamReader(http_QqWebResp.GetResponseStream()).ReadToEnd();
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n PageSource submit is" + pageSource);
                ReferURI = http_QqWebResp.ResponseUri.ToString();
                // Ending back on the login page means the server no longer accepts the session.
                // loggedIn is left as it is, and the message sends the user to Refresh, which
                // resets it and opens a new session.
                if (ReferURI == AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/login.xhtml"))
                {
                    MessageBox.Show("Session expired. Please refresh the captcha and try again.");
                    btnSave.Visible = true;
                    return;
                }
                HtmlAgilityPack.HtmlDocument resultDocument = new HtmlAgilityPack.HtmlDocument();
                resultDocument.LoadHtml(pageSource);
                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n Result page parsing ");
                // Looks for the span with id requestNo. If it is missing or empty, nothing is
                // written, no message appears and the Save button stays hidden, so Back is the way
                // out.
                HtmlNode resultNode = resultDocument.DocumentNode.SelectSingleNode(string.Format("//span[@id='{0}']", "requestNo"));
                if (resultNode != null)
                {
                    if (resultNode.InnerText != "")
                    {
                        // The request number is appended to this text file, one line per request.
                        string filePath = Application.StartupPath + @"\RequestDetails.txt";
                        try
                        {
                            File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n Writing request details ");
                            StreamWriter writer = new StreamWriter(File.Open(filePath, FileMode.Append, FileAccess.Write), Encoding.Default);
                            if (!File.Exists(filePath))
                            {
                                File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n Creating request details file ");
                                File.Create(filePath);
                                writer.WriteLine(resultNode.InnerText.Trim());
                                writer.Close();
                            }
                            else if (File.Exists(filePath))
                            {
                                // Writes the trimmed request number as one line.
                                writer.WriteLine(resultNode.InnerText.Trim());
                                writer.Close();
                            }
                            File.AppendAllText(Application.StartupPath + @"\TraceDetailsLog.txt", "\r\n\r\n Request details written ");
                            // Shows the request number to the user, then the form closes.
                            MessageBox.Show(resultNode.InnerText.Trim());
                            writer.Dispose();
                            Close();
                        }
                        catch (Exception ex)
                        {
                            // Only this inner catch handles file errors; the form stays open, and
                            // Save stays hidden because the outer catch does not run.
                            MessageBox.Show("Error : " + ex.Message, "Error");
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error : " + ex.Message, "Error");
                btnSave.Visible = true;
            }
        }

        /// <summary>
        /// Reloads the captcha in a new session; any error from Page_LoadN is shown in a message
        /// box.
        /// </summary>
        private void btnRefresh_Click(object sender, EventArgs e)
        {
            try
            {
                Page_LoadN();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Error : " + ex.Message, "Error");
            }
        }

        /// <summary>
        /// Wired to TextChanged in the designer; it does nothing.
        /// </summary>
        private void txtCaptchaText_TextChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Closes the form without sending any portal request.
        /// </summary>
        private void BackBtn_Click(object sender, EventArgs e)
        {
            Close();
        }
    }
}
