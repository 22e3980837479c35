/*
 * Runs a Windows form that checks deductee or deductor PANs in bulk against the income tax
 * e-filing portal and stores each result in an Access database. loadData reads the PANs not yet in
 * the panvalidation table into the left grid and the stored results into the right grid. It uses
 * either a local Jet file or a shared ODBC database, chosen by AppSettings.odbcEnabled. getproxy
 * starts a portal session with a fresh cookie container and shows that session's captcha image.
 * btnsavetodb_Click logs in with the typed captcha and the saved credentials, then queries up to
 * 100 PANs one at a time, inserting each result and reloading the grids. The right grid is colored
 * by status and name match, and it can be searched or exported to an Excel workbook.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Data;
using System.Data.OleDb;
using System.Drawing;
using System.IO;
using System.Threading;
using System.Text;
using System.Net;
using System.Net.Security;
using System.Runtime.InteropServices;
using System.Data.Odbc;
using System.Web;
using HtmlAgilityPack;
using App.Resources;


namespace tdscpcutility
{
    /// <summary>
    /// Portal session state lives in fields, so one login made in btnsavetodb_Click is reused by
    /// the PAN queries that follow it. That state is the cookie container, the current request and
    /// response, and the last response URI.
    /// </summary>
    public class frm_bulkpanvalidation : Form
    {
        /// <summary>
        /// Result of the last list query. Its Tables[0] is bound to the left grid, and loadData
        /// replaces it on every call. getcredential declares a local of the same name, so it never
        /// touches this field.
        /// </summary>
        DataSet dsqry = new DataSet();
        
        /// <summary>
        /// True sends every read and insert to the shared ODBC database at strLcse. False sends
        /// them to the local Jet file at strCds. The value is read once, when the form is created.
        /// </summary>
        bool blmultistatus = AppSettings.odbcEnabled;
        /// <summary>
        /// User agent string sent on every portal request made by getproxy and btnsavetodb_Click.
        /// </summary>
        string strBrowser301 = "Mozilla/5.0 (Windows NT 6.1; rv:29.0) Gecko/20100101 Firefox/29.0";

        /// <summary>
        /// One container serves a whole session, so the cookies from the login page and the login
        /// post travel with each PAN query. getproxy replaces it, which starts a new session.
        /// </summary>
        CookieContainer cookies;
        HttpWebRequest request;
        HttpWebResponse response;
        string loginurl = "";
        string url = "";
        /// <summary>
        /// Body text of the most recent portal response.
        /// </summary>
        string responseFromServer = "";
        /// <summary>
        /// ASCII bytes of the last form body written to a request stream.
        /// </summary>
        byte[] rgb;
        /// <summary>
        /// Login values filled by getcredential from taxsite row 1. key is also sent as panNum in
        /// the login post and shown in lblpanid.
        /// </summary>
        string userid = "";
        string password = "";
        string key = "";
        /// <summary>
        /// Local Jet database path, built in the constructor.
        /// </summary>
        string strCds = "";
        /// <summary>
        /// ODBC connection string for the shared Access file, built in the constructor.
        /// </summary>
        string strLcse = "";
        /// <summary>
        /// Count and status queries chosen by loadData. They are fields, so their text stays set
        /// between calls.
        /// </summary>
        string sqlstrnew1 = "";
        string sqlstrnew2 = "";
        string sqlstrnew3 = "";
        string sqlstrnew4 = "";
        /// <summary>
        /// Number of distinct PANs whose stored message is exactly the fixed invalid text. The
        /// count is appended to the summary label only when it is above zero.
        /// </summary>
        int cntnotfound;
        /// <summary>
        /// Used only by GetResponse. The stream left from one call is closed at the start of the
        /// next.
        /// </summary>
        HttpWebRequest request1;
        HttpWebResponse response1;
        Stream stream1;
        /// <summary>
        /// Final URI of the last response after redirects. It is the Referer of the login post and
        /// is compared with known pages to detect login success or session expiry.
        /// </summary>
        string responseFromServerurl = "";
        string postDataNew1 = "";
        /// <summary>
        /// Number of PAN queries in one click: the left grid's row count, capped at 100.
        /// </summary>
        int maxsize;
        /// <summary>
        /// Set to true once the login post succeeds in the current session, so later clicks skip
        /// the login. getproxy resets it to false.
        /// </summary>
        bool cntCValues;
        /// <summary>
        /// Set to true only after the Excel workbook has been saved. save_Click reads it to decide
        /// whether to report success.
        /// </summary>
        bool blexportstatus;
        /// <summary>
        /// Stored validation results bound to the right grid, refilled by loadData.
        /// </summary>
        DataTable dt = new DataTable();
        
        /// <summary>
        /// Builds both database targets. With period number 3, the local file is
        /// StartupPath\periodCode\3.mdb, and the ODBC string points the Access driver at
        /// \\databaseServer\databasePath\3.mdb.
        /// </summary>
        public frm_bulkpanvalidation()
        {
            InitializeComponent();
            strCds = Application.StartupPath + @"\" + AppSettings.periodCode + @"\" + AppSettings.periodNumber.ToString() + ".mdb";
            strLcse = "Driver={Microsoft Access Driver (*.mdb)};Dbq=\\\\" + AppSettings.databaseServer + "\\" + AppSettings.databasePath;
            strLcse += "\\" + AppSettings.periodNumber.ToString() + ".mdb;";
        }
        /// <summary>
        /// On load, getproxy opens a portal session and shows its captcha, then getcredential loads
        /// the saved login. Expect100Continue is a process-wide setting.
        /// </summary>
        private void frm_bulkpanvalidation_Load(object sender, EventArgs e)
        {
            getproxy();
            getcredential();
            System.Net.ServicePointManager.Expect100Continue = true;

            picwait.Hide();
            dgvpanvalidation.AutoGenerateColumns = true;
        }
        /// <summary>
        /// Rebuilds both grids from the database. The left grid gets the PANs with no panvalidation
        /// row yet. The right grid gets the joined results. The summary label gets the total,
        /// pending and not-found counts.
        /// </summary>
        public void loadData()
        {
            dgvpanvalidation.DataSource = null;
            dgvpanvendor.DataSource = null;
            DataTable dt1 = new DataTable();
            DataTable dt2 = new DataTable();
            dt = new DataTable();
            DataTable dt3 = new DataTable();
            string sqlstrnew = "";

            // The status column reads 'Invalid' only when the stored message equals the fixed
            // invalid text exactly; any other message reads 'Valid'. btnsavetodb_Click stores that
            // same text when no error span is found, so the two strings must stay identical.
            if (optdeductor.Checked == true)
            {
                sqlstrnew = "Select tan as PAN, Name, [year], [quarter] From deductor where tan not in (select pan from panvalidation) group by tan, Name, [year], [quarter] order by [year], [quarter]";
                // Counts distinct pending PANs. The list query groups by year and quarter too, so
                // one PAN can show on several grid rows but counts once here.
                sqlstrnew1 = "Select count(*) as [Total Records] From (Select tan From deductor where tan not in (select pan from panvalidation) group by tan)";
                sqlstrnew2 = "Select count(*) as [Total Records] From deductor";
                sqlstrnew3 = "Select iif(v.panvalidstatuserrmsg = 'Invalid Pan. Please Enter valid pan.', 'Invalid', 'Valid') as panvalidationstatus, d.tan as PAN, v.panvalidstatuserrmsg as panvalidationerror, d.Name From deductor as d inner join panvalidation as v on d.tan = v.pan group by v.panvalidstatuserrmsg, d.tan, d.Name";
                sqlstrnew4 = "Select count(*) as cntnotfound From (Select d.tan From deductor as d inner join panvalidation as v on d.tan = v.pan where v.panvalidstatuserrmsg = 'Invalid Pan. Please Enter valid pan.' group by d.tan)";
            }
            else if (optdeductee.Checked == true)
            {
                sqlstrnew = "Select PAN, Name, [year], [quarter] From deductee where PAN not in (select pan from panvalidation) group by PAN, Name, [year], [quarter] order by [year], [quarter]";
                sqlstrnew1 = "Select count(*) as [Total Records] From (Select PAN From deductee where PAN not in (select pan from panvalidation) group by PAN)";
                sqlstrnew2 = "Select count(*) as [Total Records] From deductee";
                sqlstrnew3 = "Select iif(v.panvalidstatuserrmsg = 'Invalid Pan. Please Enter valid pan.', 'Invalid', 'Valid') as panvalidationstatus, d.PAN, v.panvalidstatuserrmsg as panvalidationerror, d.Name From deductee as d inner join panvalidation as v on d.PAN = v.pan group by v.panvalidstatuserrmsg, d.PAN, d.Name";
                sqlstrnew4 = "Select count(*) as cntnotfound From (Select d.PAN From deductee as d inner join panvalidation as v on d.PAN = v.pan where v.panvalidstatuserrmsg = 'Invalid Pan. Please Enter valid pan.' group by d.PAN)";
            }
            else
            {
                sqlstrnew = "Select PAN, Name, [year], [quarter] From deductee where PAN not in (select pan from panvalidation) union Select tan, Name, [year], [quarter] From deductor where tan not in (select pan from panvalidation)";
            }

            // Jet branch. One adapter runs all five queries in turn by changing CommandText. Fill
            // opens the closed connection and closes it again for each query.
            if (!blmultistatus)
            {
                OleDbConnection cnqry = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + strCds);
                OleDbCommand cmdqry = new OleDbCommand(sqlstrnew);
                cmdqry.Connection = cnqry;
                OleDbDataAdapter adpqry = new OleDbDataAdapter(cmdqry);
                dsqry = new DataSet();
                adpqry.Fill(dsqry);
                cmdqry.CommandText = sqlstrnew1;
                adpqry.Fill(dt1);
                cmdqry.CommandText = sqlstrnew2;
                adpqry.Fill(dt2);
                cmdqry.CommandText = sqlstrnew3;
                int i = adpqry.Fill(dt);
                cmdqry.CommandText = sqlstrnew4;
                int j = adpqry.Fill(dt3);
                // A count query always returns one row, so reading Rows[0][0] here has a row to
                // read.
                cntnotfound = Convert.ToInt32(dt3.Rows[0][0]);

                dgvpanvalidation.DataSource = dsqry.Tables[0];
                dgvpanvendor.DataSource = dt;
                if (optdeductee.Checked == true)
                {
                    // Example label: with 500 deductee rows and 120 pending PANs, it reads
                    // "Deductee :500    Records in List  : 120".
                    lbldeductee.Text = "Deductee :" + dt2.Rows[0][0].ToString() + "    Records in List  : " + dt1.Rows[0][0].ToString();
                }
                else
                {
                    lbldeductee.Text = "Deductor :" + dt2.Rows[0][0].ToString() + "    Records in List  : " + dt1.Rows[0][0].ToString();
                }
                
            }
            else
            {
                // ODBC branch. It selects the same query texts again, then fills the same five
                // tables through an OdbcDataAdapter.
                if (optdeductor.Checked == true)
                {
                    sqlstrnew = "Select tan as PAN, Name, [year], [quarter] From deductor where tan not in (select pan from panvalidation) group by tan, Name, [year], [quarter] order by [year], [quarter]";
                    sqlstrnew1 = "Select count(*) as [Total Records] From (Select tan From deductor where tan not in (select pan from panvalidation) group by tan)";
                    sqlstrnew2 = "Select count(*) as [Total Records] From deductor";
                    sqlstrnew3 = "Select iif(v.panvalidstatuserrmsg = 'Invalid Pan. Please Enter valid pan.', 'Invalid', 'Valid') as panvalidationstatus, d.tan as PAN, v.panvalidstatuserrmsg as panvalidationerror, d.Name From deductor as d inner join panvalidation as v on d.tan = v.pan group by v.panvalidstatuserrmsg, d.tan, d.Name";
                    sqlstrnew4 = "Select count(*) as cntnotfound From (Select d.tan From deductor as d inner join panvalidation as v on d.tan = v.pan where v.panvalidstatuserrmsg = 'Invalid Pan. Please Enter valid pan.' group by d.tan)";
                }
                else if (optdeductee.Checked == true)
                {
                    sqlstrnew = "Select PAN, Name, [year], [quarter] From deductee where PAN not in (select pan from panvalidation) group by PAN, Name, [year], [quarter] order by [year], [quarter]";
                    sqlstrnew1 = "Select count(*) as [Total Records] From (Select PAN From deductee where PAN not in (select pan from panvalidation) group by PAN)";
                    sqlstrnew2 = "Select count(*) as [Total Records] From deductee";
                    sqlstrnew3 = "Select iif(v.panvalidstatuserrmsg = 'Invalid Pan. Please Enter valid pan.', 'Invalid', 'Valid') as panvalidationstatus, d.PAN, v.panvalidstatuserrmsg as panvalidationerror, d.Name From deductee as d inner join panvalidation as v on d.PAN = v.pan group by v.panvalidstatuserrmsg, d.PAN, d.Name";
                    sqlstrnew4 = "Select count(*) as cntnotfound From (Select d.PAN From deductee as d inner join panvalidation as v on d.PAN = v.pan where v.panvalidstatuserrmsg = 'Invalid Pan. Please Enter valid pan.' group by d.PAN)";
                }
                else
                {
                    sqlstrnew = "Select PAN, Name, [year], [quarter] From deductee where PAN not in (select pan from panvalidation) union Select tan, Name, [year], [quarter] From deductor where tan not in (select pan from panvalidation)";
                }
                OdbcConnection cnqry = new OdbcConnection(strLcse);
                OdbcCommand cmdqry = new OdbcCommand(sqlstrnew);
                cmdqry.Connection = cnqry;
                OdbcDataAdapter adpqry = new OdbcDataAdapter(cmdqry);
                dsqry = new DataSet();
                int i = adpqry.Fill(dsqry);
                cmdqry.CommandText = sqlstrnew1;
                int j = adpqry.Fill(dt1);
                cmdqry.CommandText = sqlstrnew2;
                int k = adpqry.Fill(dt2);
                cmdqry.CommandText = sqlstrnew3;
                int l = adpqry.Fill(dt);
                cmdqry.CommandText = sqlstrnew4;
                int m = adpqry.Fill(dt3);
                cntnotfound = Convert.ToInt32(dt3.Rows[0][0]);

                dgvpanvalidation.DataSource = dsqry.Tables[0];
                dgvpanvendor.DataSource = dt;
                // Detaches a handler only. Removing a handler that is not attached has no effect.
                dgvpanvendor.RowPrePaint -= dgvpanvendorview_RowPrePaint;

                if (optdeductee.Checked == true)
                {
                    lbldeductee.Text = "Deductee :" + dt2.Rows[0][0].ToString() + "    Records in List  : " + dt1.Rows[0][0].ToString();
                }
                else
                {
                    lbldeductee.Text = "Deductor :" + dt2.Rows[0][0].ToString() + "    Records in List  : " + dt1.Rows[0][0].ToString();
                }
                
            }
            // Right-grid column positions follow the select order in sqlstrnew3: 0 status, 1 PAN,
            // 2 portal message, 3 Name. The coloring, export and search code rely on these
            // positions.
            dgvpanvalidation.Columns[0].Width = 100;
            dgvpanvendor.Columns[1].Width = 75;
            dgvpanvendor.Columns[3].Width = 250;
            dgvpanvendor.Columns[2].Width = 250;
            dgvpanvendor.Columns[2].HeaderText = "Pan Validation Error";
            dgvpanvendor.Columns[0].HeaderText = "Pan Validation Status";
            if (cntnotfound > 0)
            {
                lbldeductee.Text = lbldeductee.Text + "      No of Records not found :" + cntnotfound.ToString();
            }
        }
        private void GetResponse1(object sender, EventArgs e)
        {
        }
        /// <summary>
        /// Starts a new portal session. It resets the cookie container and the login flag, requests
        /// the login page to collect session cookies, then loads the captcha image for that same
        /// session into piccaptcha. Every caller that needs a fresh captcha calls this method.
        /// </summary>
        private void getproxy()
        {
            try
            {
                string proxyaddress = "";
                int portnumber = 0;
                string username = "";
                string username1 = "";
                string password = "";
                WebProxy wcp = null;
                // Fills the proxy address, port, user and password through ref parameters.
                // username stays empty and is passed as the credential domain.
                OnlineChallan.getproxySetting(Application.StartupPath, ref proxyaddress, ref portnumber, ref username1, ref password);

                Stream stream;

                if (proxyaddress.Trim().Length > 0)
                {
                    wcp = new WebProxy((!proxyaddress.ToLower().StartsWith("http://") ? "http://" : "") + proxyaddress +
                        (portnumber > 0 ? ":" + portnumber.ToString() : ""), true);
                    // Explicit proxy credentials are used only when both user and password are
                    // non-empty. Otherwise the proxy gets the current Windows credentials.
                    if (username1 != "" && password != "")
                    {
                        System.Net.NetworkCredential n = new NetworkCredential(username1, password, username);

                        wcp.UseDefaultCredentials = true;
                        wcp.Credentials = n;
                    }
                    else
                    {
                        wcp.Credentials = CredentialCache.DefaultCredentials;
                    }
                }

                System.Net.ServicePointManager.Expect100Continue = true;
                picwait.Hide();
                dgvpanvalidation.AutoGenerateColumns = true;

                // Process-wide: from here on, HTTPS connections accept a server certificate only
                // when it has no policy errors.
                System.Net.ServicePointManager.ServerCertificateValidationCallback = (sender, certificate, chain, sslPolicyErrors) => sslPolicyErrors == SslPolicyErrors.None;
                cookies = new CookieContainer();
                cntCValues = false;

                // Requesting the login page stores the session cookies in the new container before
                // the captcha is requested.
                url = AppSettings.PortalUrl("https://incometaxindiaefiling.gov.in/e-Filing/UserLogin/LoginHome.html");
                request = (HttpWebRequest)WebRequest.Create(url);
                if (proxyaddress.Trim().Length > 0)
                {
                    request.Proxy = wcp;
                }
                request.Method = "GET";
                request.Accept = "*/*";
                request.UserAgent = strBrowser301;
                request.CookieContainer = cookies;
                response = (HttpWebResponse)request.GetResponse();
                responseFromServer = new StreamReader(response.GetResponseStream()).ReadToEnd();

                // The captcha comes from the same cookie container, so the text the user types
                // matches the session that btnsavetodb_Click logs into.
                url = AppSettings.PortalUrl("https://incometaxindiaefiling.gov.in/e-FilingGS/Services/DynamicCaptchaImgServlet1");

                request = (HttpWebRequest)WebRequest.Create(url);
                if (proxyaddress.Trim().Length > 0)
                {
                    request.Proxy = wcp;
                }

                request.Method = "GET";
                request.Accept = "*/*";
                request.UserAgent = strBrowser301;
                request.CookieContainer = cookies;
                response = (HttpWebResponse)request.GetResponse();
                stream = response.GetResponseStream();
                if (stream != null) piccaptcha.Image = Image.FromStream(stream);
            }
            catch (Exception ex)
            {
                // Any network, proxy or image failure lands here. The cookie container and login
                // flag have already been reset by then, so the next attempt starts a new session
                // anyway.
                MessageBox.Show("kindly check your if USE PROXY SERVER is selected then kindly check your Proxy settings / Status " + ex.Message,
                    "TDSCpCExpress Pan Validation Update", MessageBoxButtons.OK, MessageBoxIcon.Error);

            }
        }
        /// <summary>
        /// General request helper that builds its own proxy the same way getproxy does. Every empty
        /// argument leaves that request property at its default. It returns the whole response body
        /// as text.
        /// </summary>
        public String GetResponse(String URL, String Method, Boolean KeepAlive, String Referer, CookieContainer CC, String Accept, String UserAgent, String ContentType, String PostData, params string[] Header)
        {
            string proxyaddress = "";
            int portnumber = 0;
            string username = "";
            string username1 = "";
            string password = "";
            WebProxy wcp = null;
            OnlineChallan.getproxySetting(Application.StartupPath, ref proxyaddress, ref portnumber, ref username1, ref password);


            if (proxyaddress.Trim().Length > 0)
            {
                wcp = new WebProxy((!proxyaddress.ToLower().StartsWith("http://") ? "http://" : "") + proxyaddress +
                (portnumber > 0 ? ":" + portnumber.ToString() : ""), true);
                if (username1 != "" && password != "")
                {
                    System.Net.NetworkCredential n = new NetworkCredential(username1, password, username);

                    wcp.UseDefaultCredentials = true;
                    wcp.Credentials = n;
                }
                else
                {
                    wcp.Credentials = CredentialCache.DefaultCredentials;
                }
            }
            request1 = (HttpWebRequest)WebRequest.Create(URL);
            if (proxyaddress.Trim().Length > 0)
            {
                request1.Proxy = wcp;
            }
            request1.KeepAlive = KeepAlive;
            if (!string.IsNullOrEmpty(Method)) request1.Method = Method;
            if (!string.IsNullOrEmpty(Referer)) request1.Referer = Referer;
            if (CC != null) request1.CookieContainer = CC;
            if (!string.IsNullOrEmpty(Accept)) request1.Accept = Accept;
            if (!string.IsNullOrEmpty(UserAgent)) request1.UserAgent = UserAgent;
            if (!string.IsNullOrEmpty(ContentType)) request1.ContentType = ContentType;
            // Extra headers come in name/value pairs. For example, ("A","1","B","2") adds two
            // headers, so the array length must be even.
            for (int i = 0; i < Header.Length; i += 2)
                request1.Headers.Add(Header[i], Header[i + 1]);

            // A body is written only when PostData is non-empty. It is encoded as ASCII.
            if (!string.IsNullOrEmpty(PostData))
                using (Stream stream = request1.GetRequestStream())
                {
                    byte[] rgbHeader = Encoding.ASCII.GetBytes(PostData);
                    stream.Write(rgbHeader, 0, rgbHeader.Length);
                    stream.Close();
                }
            // 60 * 500 = 30000 ms, a 30 second timeout.
            request1.Timeout = 60 * 500;


            response1 = (HttpWebResponse)request1.GetResponse();

            string html = null;
            // Closes the stream left by the previous call before stream1 is replaced.
            if (stream1 != null) stream1.Close();
            stream1 = response1.GetResponseStream();
            using (StreamReader tr = new StreamReader(stream1))
            {
                html = tr.ReadToEnd();
                tr.Close();
                tr.Dispose();
            }

            return html;
        }
        /// <summary>
        /// Loads the portal login from taxsite row 1 into userid, password and key, then shows key
        /// in lblpanid. If no row is found, the fields keep their earlier values, which start
        /// empty.
        /// </summary>
        private void getcredential()
        {
            DataSet dsqry = new DataSet();
            if (!blmultistatus)
            {
                OleDbConnection cnqry = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + strCds);
                OleDbCommand cmdqry = new OleDbCommand("select panefilingid, panefilingpassword, panefilingsecretkey from taxsite where taxsiteid=1");
                cmdqry.Connection = cnqry;
                OleDbDataAdapter adpqry = new OleDbDataAdapter(cmdqry);
                adpqry.Fill(dsqry);

                if (dsqry.Tables.Count > 0)
                {
                    if (dsqry.Tables[0].Rows.Count > 0)
                    {
                        userid = dsqry.Tables[0].Rows[0]["panefilingid"].ToString();
                        password = dsqry.Tables[0].Rows[0]["panefilingpassword"].ToString();
                        key = dsqry.Tables[0].Rows[0]["panefilingsecretkey"].ToString();
                    }
                    else
                    {
                        // Only the Jet branch reports a missing row; the ODBC branch below is
                        // silent.
                        MessageBox.Show("Id Password not Found /Not Saved  ", "TDSCpCExpress Pan Validation",
                                                MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
            }
            else
            {
                OdbcConnection cn4 = new OdbcConnection(strLcse);
                OdbcCommand cmd = new OdbcCommand("select panefilingid, panefilingpassword, panefilingsecretkey from taxsite where taxsiteid=1");
                cmd.Connection = cn4;
                OdbcDataAdapter adp = new OdbcDataAdapter(cmd);
                int i = adp.Fill(dsqry);

                if (dsqry.Tables.Count > 0)
                {
                    if (dsqry.Tables[0].Rows.Count > 0)
                    {
                        userid = dsqry.Tables[0].Rows[0]["panefilingid"].ToString();
                        password = dsqry.Tables[0].Rows[0]["panefilingpassword"].ToString();
                        key = dsqry.Tables[0].Rows[0]["panefilingsecretkey"].ToString();
                    }
                }
            }
            // Example: a stored key of "abcde1234f" is shown as "PAN : ABCDE1234F".
            lblpanid.Text = "PAN : " + key.ToUpper();
        }

        private void lblpanid_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Stores one PAN result in the local Jet file. It returns true only when the insert
        /// affected a row. An exception is shown in a message box and makes it return false.
        /// </summary>
        public bool updatepaninfo(string panno, string name)
        {
            OleDbConnection cnqryupdate = null;
            try
            {
                cnqryupdate = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + strCds);
                // OleDb binds parameters by position, so they must be added in column order, pan
                // first, then message.
                OleDbCommand cmdqryupdate = new OleDbCommand("insert into panvalidation ([pan], [panvalidstatuserrmsg]) values (@pan, @panvalidstatuserrmsg)");
                cmdqryupdate.Parameters.AddWithValue("@pan", panno);
                OleDbParameter quantityParameter3 = cmdqryupdate.Parameters.AddWithValue("@panvalidstatuserrmsg", name);
                cmdqryupdate.Connection = cnqryupdate;
                // A new connection is opened for each insert and is disposed after it, whether or
                // not a row was written.
                if (cnqryupdate.State == System.Data.ConnectionState.Closed) { cnqryupdate.Open(); }
                if (cmdqryupdate.ExecuteNonQuery() > 0)
                {
                    cnqryupdate.Close();
                    return true;
                }
                return false;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            finally
            {
                if (cnqryupdate != null) cnqryupdate.Dispose();
            }
            return false;

        }
        /// <summary>
        /// Shared-database version of updatepaninfo. The ? placeholders are positional, so
        /// Parameters[0] must be the PAN and Parameters[1] the message.
        /// </summary>
        public bool updatemultiuserpaninfo(string panno, string name)
        {
            OdbcConnection cnqryupdate = null;
            try
            {
                cnqryupdate = new OdbcConnection(strLcse);
                OdbcCommand cmdqryupdate = new OdbcCommand("insert into [panvalidation] ([pan], [panvalidstatuserrmsg]) values (?, ?)");

                OdbcParameter quantityParameter1 = cmdqryupdate.Parameters.Add("@pan", OdbcType.VarChar);
                OdbcParameter quantityParameter2 = cmdqryupdate.Parameters.Add("@panvalidstatuserrmsg", OdbcType.VarChar);
                cmdqryupdate.Parameters[0].Value = panno;
                cmdqryupdate.Parameters[1].Value = name;
                cmdqryupdate.Connection = cnqryupdate;
                if (cnqryupdate.State == System.Data.ConnectionState.Closed) { cnqryupdate.Open(); }
                if (cmdqryupdate.ExecuteNonQuery() > 0)
                {
                    cnqryupdate.Close();
                    return true;
                }
                return false;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            finally
            {
                if (cnqryupdate != null) cnqryupdate.Dispose();
            }
            return false;
        }

        /// <summary>
        /// Exports the given grid to an Excel workbook through COM automation. It writes one header
        /// row from the column headers and one sheet row per grid row, and applies the same red and
        /// sky blue rules as the grid painter. blexportstatus becomes true only when SaveAs
        /// completes.
        /// </summary>
        private void updatepaninfo1(System.Windows.Forms.DataGridView dv112, string filename)
        {
            blexportstatus = false;
            try
            {
                object miss = System.Reflection.Missing.Value;

                Microsoft.Office.Interop.Excel.Application excel = new Microsoft.Office.Interop.Excel.Application();

                excel.Visible = false;

                DataObject danNormal = new DataObject();


                Microsoft.Office.Interop.Excel.Workbook excelWorkBook = (Microsoft.Office.Interop.Excel.Workbook)excel.Workbooks.Add
               (Microsoft.Office.Interop.Excel.XlWBATemplate.xlWBATWorksheet);

                Microsoft.Office.Interop.Excel.Worksheet excelWorkSheet = (Microsoft.Office.Interop.Excel.Worksheet)excelWorkBook.ActiveSheet;

                excelWorkSheet.UsedRange.Borders.Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin;

                // Sheet columns are 1-based, so grid column i-1 fills sheet column i.
                for (int i = 1; i < dv112.Columns.Count + 1; i++)
                {
                    ((Microsoft.Office.Interop.Excel.Range)excelWorkSheet.Cells[1, i]).Value2 = dv112.Columns[i - 1].HeaderText;
                }

                // Grid row i-1 goes to sheet row i+1, below the header row.
                for (int i = 1; i <= dv112.RowCount; i++)
                {
                    for (int j = 1; j <= dv112.Rows[0].Cells.Count; j++)
                    {
                        Microsoft.Office.Interop.Excel.Range range1 = (Microsoft.Office.Interop.Excel.Range)excelWorkSheet.Cells[i + 1, j];
                        range1.Value2 = dv112.Rows[i - 1].Cells[j - 1].Value;
                        // Every cell of a row whose status column reads "invalid" is filled red.
                        if (dv112.Rows[i - 1].Cells[0].Value.ToString().ToLower().Trim() == "invalid")
                        {
                            range1.Interior.Color = ColorTranslator.ToOle(Color.Red);
                        }
                        String txt = "";
                        // Collapses runs of spaces in the portal message. For example, "RAM
                        // KUMAR" becomes "RAM KUMAR " and then compares as "ram kumar" after
                        // trimming.
                        string[] tt = dv112.Rows[i - 1].Cells[2].Value.ToString().Split(" ".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                        foreach (string t in tt)
                        {
                            txt += t + " ";
                        }
                        // When the cleaned message differs from the Name column, ignoring case,
                        // and is not just "invalid", the cell is filled sky blue. This marks a
                        // name mismatch.
                        if (txt.ToLower().Trim() != dv112.Rows[i - 1].Cells[3].Value.ToString().ToLower().Trim())
                        {


                            if (txt.Trim().ToLower() != "invalid")
                            {
                                range1.Interior.Color = ColorTranslator.ToOle(Color.SkyBlue);
                            }


                        }
                    }
                }
                excelWorkSheet.UsedRange.Borders.Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin;
                Microsoft.Office.Interop.Excel.Range range = excelWorkSheet.get_Range("A1", "c1");

                range.HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter;


                range.Borders.Weight = Microsoft.Office.Interop.Excel.XlBorderWeight.xlThin;
                // These widths are in Excel character units, not the pixel widths of the grid.
                excelWorkSheet.get_Range("A:A", Type.Missing).EntireColumn.ColumnWidth = 105;
                excelWorkSheet.get_Range("B:B", Type.Missing).EntireColumn.ColumnWidth = 250;
                excelWorkSheet.get_Range("C:C", Type.Missing).EntireColumn.ColumnWidth = 250;

                excelWorkSheet.Name = "Pan Information";
                range.Font.Bold = true;             
                // Column D holds the Name values. It is hidden, but they stay in the file.
                excelWorkSheet.get_Range("D1", "D1").EntireColumn.Hidden = true;
                // The ".xlsx" extension is cut from the chosen name. For example, "Pan
                // Validation.xlsx" becomes "Pan Validation", and xlWorkbookDefault adds the
                // extension back when saving.
                excelWorkBook.SaveAs(Path.GetFullPath(filename.Remove(filename.IndexOf(".xlsx"))), Microsoft.Office.Interop.Excel.XlFileFormat.xlWorkbookDefault, miss, miss, miss, miss, Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlExclusive, miss, miss, miss, miss, miss);
                blexportstatus = true;

                excelWorkBook.Close(true, miss, miss);

                excel.Quit();

                // The Excel application, workbook and sheet are released after Quit so that the
                // Excel process can exit.
                releaseObject(excel);

                releaseObject(excelWorkBook);
                releaseObject(excelWorkSheet);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message + Environment.NewLine + ex.InnerException);
            }
        }

        /// <summary>
        /// Releases a COM object and then forces a garbage collection. A failure is reported in a
        /// message box instead of being thrown.
        /// </summary>
        private void releaseObject(object obj)
        {
            try
            {
                Marshal.ReleaseComObject(obj);
                obj = null;
            }
            catch (Exception ex)
            {
                obj = null;
                MessageBox.Show("Exception Occured while releasing object " + ex.ToString());
            }
            finally
            {
                GC.Collect();
            }
        }

        private void optdeductor_CheckedChanged(object sender, EventArgs e)
        {

        }

        private void optdeductee_CheckedChanged(object sender, EventArgs e)
        {

        }

        private void frm_bulkpanvalidation_FormClosing(object sender, FormClosingEventArgs e)
        {
        }

        private void dgvpanvendorview_RowPrePaint(object sender, DataGridViewRowPrePaintEventArgs e)
        {
        }

        /// <summary>
        /// Colors each painted row except the last visible one. Rows whose status is "invalid" turn
        /// red. Rows whose cleaned portal message differs from the Name column turn sky blue. Red
        /// is applied again last, so an invalid row stays red even when its name also differs.
        /// </summary>
        private void dgvpanvendorview_RowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            if (!e.IsLastVisibleRow)
            {
                if (dgvpanvendor.Rows[e.RowIndex].Cells[0].Value.ToString().ToLower().Trim() == "invalid")
                {
                    dgvpanvendor.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.Red;
                }
                String txt = "";
                string[] tt = dgvpanvendor.Rows[e.RowIndex].Cells[2].Value.ToString().Split(" ".ToCharArray(), StringSplitOptions.RemoveEmptyEntries);
                foreach (string t in tt)
                {
                    txt += t + " ";
                }
                if (txt.ToLower().Trim() != dgvpanvendor.Rows[e.RowIndex].Cells[3].Value.ToString().ToLower().Trim())
                {


                    if (txt.Trim().ToLower() != "invalid")
                    {
                        dgvpanvendor.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.SkyBlue;
                    }

                    if (dgvpanvendor.Rows[e.RowIndex].Cells[0].Value.ToString().ToLower().Trim() == "invalid")
                    {
                        dgvpanvendor.Rows[e.RowIndex].DefaultCellStyle.BackColor = Color.Red;
                    }
                }



            }
        }

        /// <summary>
        /// Starts a new session and shows a new captcha. Any earlier login flag and cookies are
        /// dropped.
        /// </summary>
        private void btnrefreshcaptcha_Click(object sender, EventArgs e)
        {
            getproxy();
        }

        /// <summary>
        /// Designer layout for the form. It wires six handlers: Load, Load Data, Validate PAN,
        /// Search, Export to Excel and the right grid's RowPostPaint. The summary group stays
        /// hidden until data is loaded, and the Both check box is hidden. lblnote states the same
        /// 100-PAN cap that btnsavetodb_Click enforces.
        /// </summary>
        private void InitializeComponent()
        {
            this.lblskyblue = new System.Windows.Forms.Label();
            this.lblskybluetext = new System.Windows.Forms.Label();
            this.grpmain = new System.Windows.Forms.GroupBox();
            this.lblred = new System.Windows.Forms.Label();
            this.lblredtext = new System.Windows.Forms.Label();
            this.save = new System.Windows.Forms.Button();
            this.getbtnsearchbyid = new System.Windows.Forms.Button();
            this.grppanvendor = new System.Windows.Forms.GroupBox();
            this.dgvpanvendor = new System.Windows.Forms.DataGridView();
            this.lblpanid = new System.Windows.Forms.Label();
            this.lblrecnoinlist = new System.Windows.Forms.Label();
            this.txtsearch = new System.Windows.Forms.TextBox();
            this.grpsummary = new System.Windows.Forms.GroupBox();
            this.lbldeductee = new System.Windows.Forms.Label();
            this.grppanvalidation = new System.Windows.Forms.GroupBox();
            this.picwait = new System.Windows.Forms.ProgressBar();
            this.dgvpanvalidation = new System.Windows.Forms.DataGridView();
            this.grpoption = new System.Windows.Forms.GroupBox();
            this.optdeductee = new System.Windows.Forms.RadioButton();
            this.optdeductor = new System.Windows.Forms.RadioButton();
            this.chkboth = new System.Windows.Forms.CheckBox();
            this.txtcaptcha = new System.Windows.Forms.TextBox();
            this.btnsavetodb = new System.Windows.Forms.Button();
            this.btnloaddata = new System.Windows.Forms.Button();
            this.piccaptcha = new System.Windows.Forms.PictureBox();
            this.lblcaptcha = new System.Windows.Forms.Label();
            this.lblnote = new System.Windows.Forms.Label();
            this.grpmain.SuspendLayout();
            this.grppanvendor.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvpanvendor)).BeginInit();
            this.grpsummary.SuspendLayout();
            this.grppanvalidation.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvpanvalidation)).BeginInit();
            this.grpoption.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.piccaptcha)).BeginInit();
            this.SuspendLayout();
            // 
            // lblskyblue
            // 
            this.lblskyblue.AutoSize = true;
            this.lblskyblue.BackColor = System.Drawing.Color.SkyBlue;
            this.lblskyblue.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.lblskyblue.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.lblskyblue.Location = new System.Drawing.Point(700, 20);
            this.lblskyblue.Name = "lblskyblue";
            this.lblskyblue.Size = new System.Drawing.Size(25, 13);
            this.lblskyblue.TabIndex = 0;
            this.lblskyblue.Text = "      ";
            // 
            // lblskybluetext
            // 
            this.lblskybluetext.AutoSize = true;
            this.lblskybluetext.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.lblskybluetext.ForeColor = System.Drawing.Color.Black;
            this.lblskybluetext.Location = new System.Drawing.Point(730, 20);
            this.lblskybluetext.Name = "lblskybluetext";
            this.lblskybluetext.Size = new System.Drawing.Size(150, 13);
            this.lblskybluetext.TabIndex = 1;
            this.lblskybluetext.Text = "Name Mismatch";
            // 
            // grpmain
            // 
            this.grpmain.Controls.Add(this.lblskyblue);
            this.grpmain.Controls.Add(this.lblskybluetext);
            this.grpmain.Controls.Add(this.lblred);
            this.grpmain.Controls.Add(this.lblredtext);
            this.grpmain.Controls.Add(this.save);
            this.grpmain.Controls.Add(this.getbtnsearchbyid);
            this.grpmain.Controls.Add(this.grppanvendor);
            this.grpmain.Controls.Add(this.lblpanid);
            this.grpmain.Controls.Add(this.lblrecnoinlist);
            this.grpmain.Controls.Add(this.txtsearch);
            this.grpmain.Controls.Add(this.grpsummary);
            this.grpmain.Controls.Add(this.grppanvalidation);
            this.grpmain.Controls.Add(this.grpoption);
            this.grpmain.Controls.Add(this.txtcaptcha);
            this.grpmain.Controls.Add(this.btnsavetodb);
            this.grpmain.Controls.Add(this.btnloaddata);
            this.grpmain.Controls.Add(this.piccaptcha);
            this.grpmain.Controls.Add(this.lblcaptcha);
            this.grpmain.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular);
            this.grpmain.Location = new System.Drawing.Point(12, 12);
            this.grpmain.Name = "grpmain";
            this.grpmain.Size = new System.Drawing.Size(960, 600);
            this.grpmain.TabIndex = 0;
            this.grpmain.TabStop = false;
            this.grpmain.Text = "Bulk PAN Validation";
            // 
            // lblred
            // 
            this.lblred.AutoSize = true;
            this.lblred.BackColor = System.Drawing.Color.Red;
            this.lblred.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.lblred.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.lblred.Location = new System.Drawing.Point(700, 45);
            this.lblred.Name = "lblred";
            this.lblred.Size = new System.Drawing.Size(25, 13);
            this.lblred.TabIndex = 2;
            this.lblred.Text = "      ";
            // 
            // lblredtext
            // 
            this.lblredtext.AutoSize = true;
            this.lblredtext.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.lblredtext.ForeColor = System.Drawing.Color.Black;
            this.lblredtext.Location = new System.Drawing.Point(730, 45);
            this.lblredtext.Name = "lblredtext";
            this.lblredtext.Size = new System.Drawing.Size(80, 13);
            this.lblredtext.TabIndex = 3;
            this.lblredtext.Text = "Invalid PAN";
            // 
            // save
            // 
            this.save.Location = new System.Drawing.Point(820, 555);
            this.save.Name = "save";
            this.save.Size = new System.Drawing.Size(120, 25);
            this.save.TabIndex = 4;
            this.save.Text = "Export to Excel";
            this.save.UseVisualStyleBackColor = true;
            this.save.Click += new System.EventHandler(this.save_Click);
            // 
            // getbtnsearchbyid
            // 
            this.getbtnsearchbyid.Location = new System.Drawing.Point(280, 555);
            this.getbtnsearchbyid.Name = "getbtnsearchbyid";
            this.getbtnsearchbyid.Size = new System.Drawing.Size(75, 25);
            this.getbtnsearchbyid.TabIndex = 5;
            this.getbtnsearchbyid.Text = "Search";
            this.getbtnsearchbyid.UseVisualStyleBackColor = true;
            this.getbtnsearchbyid.Click += new System.EventHandler(this.getbtnsearchbyid_Click);
            // 
            // grppanvendor
            // 
            this.grppanvendor.Controls.Add(this.dgvpanvendor);
            this.grppanvendor.Location = new System.Drawing.Point(480, 95);
            this.grppanvendor.Name = "grppanvendor";
            this.grppanvendor.Size = new System.Drawing.Size(465, 400);
            this.grppanvendor.TabIndex = 6;
            this.grppanvendor.TabStop = false;
            this.grppanvendor.Text = "PAN Validation Status";
            // 
            // dgvpanvendor
            // 
            this.dgvpanvendor.AllowUserToAddRows = false;
            this.dgvpanvendor.AllowUserToDeleteRows = false;
            this.dgvpanvendor.AllowUserToOrderColumns = true;
            this.dgvpanvendor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvpanvendor.GridColor = System.Drawing.SystemColors.ActiveCaption;
            this.dgvpanvendor.Location = new System.Drawing.Point(6, 19);
            this.dgvpanvendor.Name = "dgvpanvendor";
            this.dgvpanvendor.ReadOnly = true;
            this.dgvpanvendor.Size = new System.Drawing.Size(453, 375);
            this.dgvpanvendor.TabIndex = 0;
            this.dgvpanvendor.RowPostPaint += new System.Windows.Forms.DataGridViewRowPostPaintEventHandler(this.dgvpanvendorview_RowPostPaint);
            // 
            // lblpanid
            // 
            this.lblpanid.AutoSize = true;
            this.lblpanid.Location = new System.Drawing.Point(15, 20);
            this.lblpanid.Name = "lblpanid";
            this.lblpanid.Size = new System.Drawing.Size(0, 13);
            this.lblpanid.TabIndex = 7;
            // 
            // lblrecnoinlist
            // 
            this.lblrecnoinlist.AutoSize = true;
            this.lblrecnoinlist.Location = new System.Drawing.Point(15, 560);
            this.lblrecnoinlist.Name = "lblrecnoinlist";
            this.lblrecnoinlist.Size = new System.Drawing.Size(85, 13);
            this.lblrecnoinlist.TabIndex = 8;
            this.lblrecnoinlist.Text = "Records in List";
            // 
            // txtsearch
            // 
            this.txtsearch.Location = new System.Drawing.Point(120, 557);
            this.txtsearch.Name = "txtsearch";
            this.txtsearch.Size = new System.Drawing.Size(150, 20);
            this.txtsearch.TabIndex = 9;
            // 
            // grpsummary
            // 
            this.grpsummary.Controls.Add(this.lbldeductee);
            this.grpsummary.Location = new System.Drawing.Point(15, 500);
            this.grpsummary.Name = "grpsummary";
            this.grpsummary.Size = new System.Drawing.Size(450, 45);
            this.grpsummary.TabIndex = 10;
            this.grpsummary.TabStop = false;
            this.grpsummary.Text = "Summary";
            this.grpsummary.Visible = false;
            // 
            // lbldeductee
            // 
            this.lbldeductee.AutoSize = true;
            this.lbldeductee.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.lbldeductee.Location = new System.Drawing.Point(6, 20);
            this.lbldeductee.Name = "lbldeductee";
            this.lbldeductee.Size = new System.Drawing.Size(0, 13);
            this.lbldeductee.TabIndex = 0;
            // 
            // grppanvalidation
            // 
            this.grppanvalidation.Controls.Add(this.picwait);
            this.grppanvalidation.Controls.Add(this.dgvpanvalidation);
            this.grppanvalidation.Location = new System.Drawing.Point(15, 95);
            this.grppanvalidation.Name = "grppanvalidation";
            this.grppanvalidation.Size = new System.Drawing.Size(450, 400);
            this.grppanvalidation.TabIndex = 11;
            this.grppanvalidation.TabStop = false;
            this.grppanvalidation.Text = "PAN List";
            // 
            // picwait
            // 
            this.picwait.Location = new System.Drawing.Point(6, 370);
            this.picwait.Name = "picwait";
            this.picwait.Size = new System.Drawing.Size(438, 20);
            this.picwait.Step = 1;
            this.picwait.TabIndex = 1;
            // 
            // dgvpanvalidation
            // 
            this.dgvpanvalidation.AllowUserToAddRows = false;
            this.dgvpanvalidation.AllowUserToDeleteRows = false;
            this.dgvpanvalidation.AllowUserToOrderColumns = true;
            this.dgvpanvalidation.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvpanvalidation.GridColor = System.Drawing.SystemColors.ActiveCaption;
            this.dgvpanvalidation.Location = new System.Drawing.Point(6, 19);
            this.dgvpanvalidation.Name = "dgvpanvalidation";
            this.dgvpanvalidation.ReadOnly = true;
            this.dgvpanvalidation.Size = new System.Drawing.Size(438, 345);
            this.dgvpanvalidation.TabIndex = 0;
            // 
            // grpoption
            // 
            this.grpoption.Controls.Add(this.optdeductee);
            this.grpoption.Controls.Add(this.optdeductor);
            this.grpoption.Controls.Add(this.chkboth);
            this.grpoption.Location = new System.Drawing.Point(15, 40);
            this.grpoption.Name = "grpoption";
            this.grpoption.Size = new System.Drawing.Size(300, 45);
            this.grpoption.TabIndex = 12;
            this.grpoption.TabStop = false;
            this.grpoption.Text = "Select Type";
            // 
            // optdeductee
            // 
            this.optdeductee.AutoSize = true;
            this.optdeductee.Location = new System.Drawing.Point(10, 18);
            this.optdeductee.Name = "optdeductee";
            this.optdeductee.Size = new System.Drawing.Size(70, 17);
            this.optdeductee.TabIndex = 0;
            this.optdeductee.TabStop = true;
            this.optdeductee.Text = "Deductee";
            this.optdeductee.UseVisualStyleBackColor = true;
            // 
            // optdeductor
            // 
            this.optdeductor.AutoSize = true;
            this.optdeductor.Location = new System.Drawing.Point(100, 18);
            this.optdeductor.Name = "optdeductor";
            this.optdeductor.Size = new System.Drawing.Size(68, 17);
            this.optdeductor.TabIndex = 1;
            this.optdeductor.TabStop = true;
            this.optdeductor.Text = "Deductor";
            this.optdeductor.UseVisualStyleBackColor = true;
            // 
            // chkboth
            // 
            this.chkboth.AutoSize = true;
            this.chkboth.Location = new System.Drawing.Point(190, 18);
            this.chkboth.Name = "chkboth";
            this.chkboth.Size = new System.Drawing.Size(48, 17);
            this.chkboth.TabIndex = 2;
            this.chkboth.Text = "Both";
            this.chkboth.UseVisualStyleBackColor = true;
            this.chkboth.Visible = false;
            // 
            // txtcaptcha
            // 
            this.txtcaptcha.Location = new System.Drawing.Point(690, 525);
            this.txtcaptcha.Name = "txtcaptcha";
            this.txtcaptcha.Size = new System.Drawing.Size(120, 20);
            this.txtcaptcha.TabIndex = 13;
            // 
            // btnsavetodb
            // 
            this.btnsavetodb.Location = new System.Drawing.Point(820, 522);
            this.btnsavetodb.Name = "btnsavetodb";
            this.btnsavetodb.Size = new System.Drawing.Size(120, 25);
            this.btnsavetodb.TabIndex = 14;
            this.btnsavetodb.Text = "Validate PAN";
            this.btnsavetodb.UseVisualStyleBackColor = true;
            this.btnsavetodb.Click += new System.EventHandler(this.btnsavetodb_Click);
            // 
            // btnloaddata
            // 
            this.btnloaddata.Location = new System.Drawing.Point(330, 50);
            this.btnloaddata.Name = "btnloaddata";
            this.btnloaddata.Size = new System.Drawing.Size(100, 25);
            this.btnloaddata.TabIndex = 15;
            this.btnloaddata.Text = "Load Data";
            this.btnloaddata.UseVisualStyleBackColor = true;
            this.btnloaddata.Click += new System.EventHandler(this.btnloaddata_Click);
            // 
            // piccaptcha
            // 
            this.piccaptcha.Location = new System.Drawing.Point(480, 505);
            this.piccaptcha.Name = "piccaptcha";
            this.piccaptcha.Size = new System.Drawing.Size(200, 50);
            this.piccaptcha.TabIndex = 16;
            this.piccaptcha.TabStop = false;
            // 
            // lblcaptcha
            // 
            this.lblcaptcha.AutoSize = true;
            this.lblcaptcha.Location = new System.Drawing.Point(690, 505);
            this.lblcaptcha.Name = "lblcaptcha";
            this.lblcaptcha.Size = new System.Drawing.Size(75, 13);
            this.lblcaptcha.TabIndex = 17;
            this.lblcaptcha.Text = "Enter Captcha";
            // 
            // lblnote
            // 
            this.lblnote.AutoSize = true;
            this.lblnote.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblnote.ForeColor = System.Drawing.Color.Red;
            this.lblnote.Location = new System.Drawing.Point(12, 620);
            this.lblnote.Name = "lblnote";
            this.lblnote.Size = new System.Drawing.Size(700, 15);
            this.lblnote.TabIndex = 1;
            this.lblnote.Text = "Note : Maximum 100 PAN are validated in one attempt. Enter the captcha shown and click Validate PAN.";
            // 
            // frm_bulkpanvalidation
            // 
            this.ClientSize = new System.Drawing.Size(984, 650);
            this.Controls.Add(this.grpmain);
            this.Controls.Add(this.lblnote);
            this.Name = "frm_bulkpanvalidation";
            this.Load += new System.EventHandler(this.frm_bulkpanvalidation_Load);
            this.grpmain.ResumeLayout(false);
            this.grpmain.PerformLayout();
            this.grppanvendor.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvpanvendor)).EndInit();
            this.grpsummary.ResumeLayout(false);
            this.grpsummary.PerformLayout();
            this.grppanvalidation.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvpanvalidation)).EndInit();
            this.grpoption.ResumeLayout(false);
            this.grpoption.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.piccaptcha)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        /// <summary>
        /// Shows the summary box, then loads the data and starts a new captcha session. A type must
        /// be selected first, or the method stops after a message.
        /// </summary>
        private void btnloaddata_Click(object sender, EventArgs e)
        {
            grpsummary.Visible = true;
            if (!optdeductor.Checked && !optdeductee.Checked && !chkboth.Checked)
            {
                MessageBox.Show("Kindly select Deductee / Deductor");
                return;
            }
            loadData();
            // A fresh session is started after every reload, so the captcha on screen always
            // belongs to the current cookies.
            getproxy();
            btnsavetodb.Visible = true;
            txtcaptcha.Text = "";
        }

        /// <summary>
        /// Validates a batch of up to 100 PANs. On the first click of a session it logs in with the
        /// saved credentials and the typed captcha. Then, for each PAN, it fetches a form token,
        /// posts the PAN, reads the portal's message and stores it. At the end, or on any failure,
        /// it reloads the grids and starts a new captcha session.
        /// </summary>
        private void btnsavetodb_Click(object sender, EventArgs e)
        {
            string proxyaddress = "";
            int portnumber = 0;
            string username = "";
            string username1 = "";
            string proxypassword = "";
            WebProxy wcp = null;
            // The proxy is rebuilt here from the settings, the same way as in getproxy, for the
            // requests this handler sends.
            OnlineChallan.getproxySetting(Application.StartupPath, ref proxyaddress, ref portnumber, ref username1, ref proxypassword);

            if (proxyaddress.Trim().Length > 0)
            {
                wcp = new WebProxy((!proxyaddress.ToLower().StartsWith("http://") ? "http://" : "") + proxyaddress +
                    (portnumber > 0 ? ":" + portnumber.ToString() : ""), true);
                if (username1 != "" && proxypassword != "")
                {
                    System.Net.NetworkCredential n = new NetworkCredential(username1, proxypassword, username);

                    wcp.UseDefaultCredentials = true;
                    wcp.Credentials = n;
                }
                else
                {
                    wcp.Credentials = CredentialCache.DefaultCredentials;
                }
            }

            // Credentials are read again on every click, so changes saved elsewhere take effect
            // without reopening the form.
            getcredential();
            System.Net.ServicePointManager.Expect100Continue = true;

            // Input shorter than 8 characters is rejected before any request is made.
            if (txtcaptcha.Text.Length < 8)
            {
                MessageBox.Show("Kindly give the captcha as displayed (8 digit)");
                return;
            }

            // Example: 250 pending rows give maxsize 100, and 40 rows give 40.
            if (dgvpanvalidation.Rows.Count > 100)
            {
                maxsize = 100;
            }
            else
            {
                maxsize = dgvpanvalidation.Rows.Count;
            }

            try
            {
                btnsavetodb.Visible = false;
                // The login post runs once for each session started by getproxy. The PAN loop then
                // reuses the cookies in the shared container.
                if (!cntCValues)
                {
                    this.UseWaitCursor = true;

                    lblrecnoinlist.Visible = true;
                    lblrecnoinlist.Text = "Connecting...";
                    Application.DoEvents();

                    loginurl = "http://www.incometaxindiaefiling.gov.in/e-Filing/Registration/LogIn.html";

                    lblrecnoinlist.Visible = true;
                    lblrecnoinlist.Text = "Connecting...";
                    Application.DoEvents();

                    // The login post's a field is userid and key joined by a caret.
                    String siCaptcha1 = userid + "^" + key;
                    url = AppSettings.PortalUrl("https://incometaxindiaefiling.gov.in/e-FilingGS/Services/TANPANStatusSearchHistoryAction.do");

                    request = (HttpWebRequest)WebRequest.Create(url);
                    if (proxyaddress.Trim().Length > 0)
                    {
                        request.Proxy = wcp;
                    }
                    request.Method = "POST";
                    request.Referer = responseFromServerurl;
                    request.CookieContainer = cookies;
                    request.Accept = "*/*";
                    request.UserAgent = strBrowser301;
                    request.ContentType = "application/x-www-form-urlencoded; charset=UTF-8";

                    // Only the password is URL-encoded. The user id, key and captcha are sent as
                    // typed.
                    postDataNew1 = "userName=" + userid + "&a=" + siCaptcha1 + "&password=" + HttpUtility.UrlEncode(password) + "&panNum=" + key + "&submittedCaptcha=" + txtcaptcha.Text;

                    using (Stream stream3 = request.GetRequestStream())
                    {
                        rgb = Encoding.ASCII.GetBytes(postDataNew1);
                        stream3.Write(rgb, 0, rgb.Length);
                        stream3.Close();
                    }
                    response = (HttpWebResponse)request.GetResponse();
                    responseFromServerurl = response.ResponseUri.ToString();

                    // The login counts as successful only when the redirect lands on the
                    // tanPanStatusSearch page. Any other URI is treated as a wrong captcha, and
                    // the form resets with a new captcha.
                    if (responseFromServerurl != AppSettings.PortalUrl("https://incometaxindiaefiling.gov.in/e-FilingGS/Services/TANPANStatusSearchHistoryAction.do?actionParam=tanPanStatusSearch"))
                    {
                        response.Close();
                        MessageBox.Show("Captcha Image is Invalid !!! Kindly try again. Process is being stopped");
                        loadData();
                        getproxy();
                        btnsavetodb.Visible = true;
                        picwait.Hide();
                        lblrecnoinlist.Text = "Records in List";
                        txtcaptcha.Text = "";
                        this.UseWaitCursor = false;
                        return;
                    }

                    // Marks the session as logged in, so another click before the session resets
                    // goes straight to the PAN loop.
                    cntCValues = true;
                    responseFromServer = new StreamReader(response.GetResponseStream()).ReadToEnd();
                }
                string txtpanno = "";
                // Progress moves by 100 / maxsize in integer steps. For example, maxsize 30 adds 3
                // each pass and ends at 90, while maxsize 100 adds 1 and ends at 100. With zero
                // rows the loop never runs, so no division takes place.
                picwait.Value = 0;
                picwait.Minimum = 0;
                picwait.Maximum = 100;
                picwait.Show();
                int max = 0;
                // Each pass takes row 0 of the left grid. The loadData call at the end of the pass
                // drops the PAN just stored, because it now has a panvalidation row, so the next
                // row 0 is the next pending PAN.
                for (int i = 0; i < maxsize; i++)
                {
                    max += (picwait.Maximum / maxsize);
                    picwait.Value = max;
                    if (dgvpanvalidation.Rows.Count > 0)
                    {
                        txtpanno = dgvpanvalidation.Rows[0].Cells[0].Value.ToString().Trim();
                        lblrecnoinlist.Visible = true;
                        Application.DoEvents();
                        // A GET of the search page comes first, to read the struts.token hidden
                        // field that the POST must echo back.
                        url = AppSettings.PortalUrl("https://incometaxindiaefiling.gov.in/e-FilingGS/Services/PanStatusSearchHistoryAction.do");
                        request = (HttpWebRequest)WebRequest.Create(url);
                        if (proxyaddress.Trim().Length > 0)
                        {
                            request.Proxy = wcp;
                        }
                        request.Method = "GET";
                        request.Referer = "https://incometaxindiaefiling.gov.in/e-FilingGS/Services/PanStatusSearchHistoryAction.do";
                        request.CookieContainer = cookies;
                        request.Accept = "*/*";
                        request.UserAgent = strBrowser301;
                        request.ContentType = "application/x-www-form-urlencoded; charset=UTF-8";
                        response = (HttpWebResponse)request.GetResponse();
                        responseFromServer = new StreamReader(response.GetResponseStream()).ReadToEnd();

                        responseFromServerurl = response.ResponseUri.ToString();

                        HtmlAgilityPack.HtmlDocument doc1 = new HtmlAgilityPack.HtmlDocument();
                        doc1.LoadHtml(responseFromServer);

                        url = AppSettings.PortalUrl("https://incometaxindiaefiling.gov.in/e-FilingGS/Services/PanStatusSearchHistoryAction.do");
                        request = (HttpWebRequest)WebRequest.Create(url);
                        if (proxyaddress.Trim().Length > 0)
                        {
                            request.Proxy = wcp;
                        }
                        request.Method = "POST";
                        request.Referer = "https://incometaxindiaefiling.gov.in/e-FilingGS/Services/PanStatusSearchHistoryAction.do";
                        request.CookieContainer = cookies;
                        request.Accept = "*/*";
                        request.UserAgent = strBrowser301;
                        request.ContentType = "application/x-www-form-urlencoded; charset=UTF-8";

                        // The token value is URL-encoded. The PAN is sent trimmed but not encoded.
                        postDataNew1 = "panNum=" + txtpanno + "&submitButton=Submit&struts.token.name=struts.token&struts.token=" + HttpUtility.UrlEncode(doc1.GetElementbyId("struts.token").Attributes["value"].Value);

                        HtmlAgilityPack.HtmlNode nameresult;
                        using (Stream stream3 = request.GetRequestStream())
                        {
                            rgb = Encoding.ASCII.GetBytes(postDataNew1);
                            stream3.Write(rgb, 0, rgb.Length);
                            stream3.Close();
                        }
                        response = (HttpWebResponse)request.GetResponse();
                        responseFromServer = new StreamReader(response.GetResponseStream()).ReadToEnd();
                        responseFromServerurl = response.ResponseUri.ToString();

                        // A redirect to the login page means the portal session ended. The run
                        // stops and the form resets with a new captcha.
                        if (responseFromServerurl == AppSettings.PortalUrl("https://incometaxindiaefiling.gov.in/e-Filing/UserLogin/LoginHome.html"))
                        {
                            MessageBox.Show("Session expired !!! Kindly try again. Process is being stopped");
                            loadData();
                            getproxy();
                            btnsavetodb.Visible = true;
                            picwait.Hide();
                            lblrecnoinlist.Text = "Records in List";
                            txtcaptcha.Text = "";
                            this.UseWaitCursor = false;
                            return;
                        }

                        HtmlAgilityPack.HtmlDocument doc = new HtmlAgilityPack.HtmlDocument();
                        doc.LoadHtml(responseFromServer);
                        // The result is read from the first span whose class contains "errMsg",
                        // and its inner text is stored as the message for this PAN.
                        nameresult = doc.DocumentNode.SelectSingleNode(string.Format(@"//span[contains(@class, '{0}')]", "errMsg"));
                        if (nameresult != null)
                        {
                            if (!blmultistatus)
                            {
                                updatepaninfo(txtpanno, nameresult.InnerText);
                            }
                            else
                            {
                                updatemultiuserpaninfo(txtpanno, nameresult.InnerText);
                            }
                        }
                        else if (!blmultistatus)
                        {
                            updatepaninfo(txtpanno, "Invalid Pan. Please Enter valid pan.");
                        }
                        else
                        {
                            updatemultiuserpaninfo(txtpanno, "Invalid Pan. Please Enter valid pan.");
                        }
                    }
                    loadData();
                }
                // After the batch, a new session is started, so the next batch needs a new captcha
                // and a new login.
                loadData();
                getproxy();
                btnsavetodb.Visible = true;
                picwait.Hide();
                lblrecnoinlist.Text = "Records in List";
                txtcaptcha.Text = "";
                this.UseWaitCursor = false;

            }
            catch (Exception ex)
            {
                // Any exception, including a missing token element, is shown. The form then resets
                // the same way as after a normal batch.
                MessageBox.Show(ex.Message);
                loadData();
                getproxy();
                btnsavetodb.Visible = true;
                picwait.Hide();
                lblrecnoinlist.Text = "Records in List";
                txtcaptcha.Text = "";
                this.UseWaitCursor = false;
            }
        }

        /// <summary>
        /// Searches the right grid's column 0, which holds the Valid or Invalid status text. It
        /// matches by prefix and ignores case. Each matching row is marked selected and the current
        /// cell moves to it, so the search ends on the last match.
        /// </summary>
        private void getbtnsearchbyid_Click(object keyPressEvent, EventArgs e)
        {
            int i;
            string strSearch = txtsearch.Text;
            int cols = 0;
            dgvpanvalidation.SelectionMode = DataGridViewSelectionMode.CellSelect;
            try
            {
                bool SearchSuccess = false;
                foreach (DataGridViewRow row in dgvpanvendor.Rows)
                {
                    // An empty search text is a prefix of every value, so every row matches.
                    if (row.Cells[cols].Value.ToString().Trim().ToLower().StartsWith(strSearch.ToLower().Trim()) == true)
                    {
                        i = row.Index;
                        dgvpanvendor.Rows[i].Selected = true;
                        dgvpanvendor.CurrentCell = dgvpanvendor.Rows[i].Cells[0];
                        i = i + 1;
                        SearchSuccess = true;
                    }
                }
                if (SearchSuccess == false)
                {
                    MessageBox.Show("No records found with " + txtsearch.Text, "TDSCpC Pan Validation");
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Asks for a target file, then exports the right grid. "File exported" is shown only when
        /// updatepaninfo1 set blexportstatus.
        /// </summary>
        private void save_Click(object sender, EventArgs e)
        {
            SaveFileDialog sv = new SaveFileDialog();
            sv.Filter = "Excel Files|*.xlsx";
            sv.FileName = "Pan Validation";
            if (sv.ShowDialog() == DialogResult.OK)
            {
                updatepaninfo1(dgvpanvendor, sv.FileName);
                if (blexportstatus)
                {
                    MessageBox.Show("File exported");
                }
            }
        }

        private System.Windows.Forms.Label lblskyblue;
        private System.Windows.Forms.Label lblskybluetext;
        private System.Windows.Forms.GroupBox grpmain;
        private System.Windows.Forms.Label lblred;
        private System.Windows.Forms.Label lblredtext;
        private System.Windows.Forms.Button save;
        private System.Windows.Forms.Button getbtnsearchbyid;
        private System.Windows.Forms.GroupBox grppanvendor;
        /// <summary>
        /// Right grid bound to the stored results. Its column order is status, PAN, message, Name.
        /// </summary>
        private System.Windows.Forms.DataGridView dgvpanvendor;
        private System.Windows.Forms.Label lblpanid;
        private System.Windows.Forms.Label lblrecnoinlist;
        private System.Windows.Forms.TextBox txtsearch;
        private System.Windows.Forms.GroupBox grpsummary;
        private System.Windows.Forms.Label lbldeductee;
        private System.Windows.Forms.GroupBox grppanvalidation;
        private System.Windows.Forms.ProgressBar picwait;
        /// <summary>
        /// Left grid bound to the pending PANs. Column 0 holds the PAN that each validation pass
        /// reads from row 0.
        /// </summary>
        private System.Windows.Forms.DataGridView dgvpanvalidation;
        private System.Windows.Forms.GroupBox grpoption;
        private System.Windows.Forms.RadioButton optdeductee;
        private System.Windows.Forms.RadioButton optdeductor;
        private System.Windows.Forms.CheckBox chkboth;
        private System.Windows.Forms.TextBox txtcaptcha;
        private System.Windows.Forms.Button btnsavetodb;
        private System.Windows.Forms.Button btnloaddata;
        private System.Windows.Forms.PictureBox piccaptcha;
        private System.Windows.Forms.Label lblcaptcha;
        private System.Windows.Forms.Label lblnote;
    }
}
