/*
 * Reads a folder path and stored values from the first row of a local query, runs a three-step
 * HTTP exchange with a portal, and writes the last response body to challan.xlsx in that folder.
 * InitializeComponent binds the form's Load event to btndownload_Click, so opening the form runs
 * loaduidpwd and then tdsbulkdownload, in that order. The second step depends on the fields the
 * first one fills. flex is read from AppSettings.odbcEnabled at construction and picks a Jet OLE
 * DB file connection or an ODBC connection string. The request, response and data fields are
 * reused across all three steps.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Odbc;
using System.Text;
using System.Drawing;
using System.Windows.Forms;
using System.Net;
using System.IO;
using System.Diagnostics;
using System.Threading;
using System.Data.SqlClient;
using System.Data.OleDb;
using App.Resources;
using IncTaxCalc;

namespace tdscpcutility
{
    public class Frm_downloadchallan : System.Windows.Forms.Form
    {
        /// <summary>
        /// Replaced at the start of each tdsbulkdownload run, so cookies from an earlier run are
        /// not sent again.
        /// </summary>
        CookieContainer cookie;
        HttpWebRequest request;
        HttpWebResponse response;
        string url;
        string in1;
        string params1;
        string in2;
        /// <summary>
        /// Holds the ASCII bytes of the latest form body and is overwritten before each POST.
        /// </summary>
        byte[] data;
        /// <summary>
        /// Destination folder for challan.xlsx. If loaduidpwd finds no row it stays empty, and
        /// Path.Combine then yields just "challan.xlsx", which resolves against the current
        /// directory.
        /// </summary>
        string finalochallanpath;
        string finalpanno;
        string finalpassword;
        /// <summary>
        /// True sends loaduidpwd through the ODBC connection string; false opens the Jet file named
        /// by dbinfoconnstr.
        /// </summary>
        bool flex;
        string dbinfoconnstr;
        string dbinfoconnstrodbc;
        /// <summary>
        /// Created once in the constructor and filled on every loaduidpwd call. Repeat fills add
        /// rows to the existing table, while the values are always read from Rows[0].
        /// </summary>
        DataSet dsdbinfo;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.FolderBrowserDialog folderBrowserDialog1;

        /// <summary>
        /// Although named as a button handler, this runs on the form's Load event. The boolean
        /// result is not checked because tdsbulkdownload reports failures itself through a message
        /// box.
        /// </summary>
        private void btndownload_Click(object sender, EventArgs e)
        {
            loaduidpwd();

            bool bres = tdsbulkdownload();
        }

        private void loaduidpwd()
        {
            string selcom = PublicConst.SELE;

            if (!flex)
            {

                OleDbConnection cnn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + dbinfoconnstr);

                OleDbDataAdapter oledbcmd = new OleDbDataAdapter(new OleDbCommand(selcom, cnn));

                // Fill opens and closes a closed connection by itself, so no explicit Open is
                // needed.
                int ret = oledbcmd.Fill(dsdbinfo);

                // With no table or no rows, the three fields keep their earlier values, which are
                // empty strings from the constructor on first use.
                if (dsdbinfo.Tables.Count > 0 && dsdbinfo.Tables[0].Rows.Count > 0)
                {
                    // Values are trimmed here, but the ODBC branch below stores them as read.
                    finalochallanpath = Convert.ToString(dsdbinfo.Tables[0].Rows[0][PublicConst.odownloadfolderpath]).Trim();
                    finalpanno = Convert.ToString(dsdbinfo.Tables[0].Rows[0][PublicConst.utenpfor24hpanno]).Trim();
                    finalpassword = Convert.ToString(dsdbinfo.Tables[0].Rows[0][PublicConst.utendigisignpwd]).Trim();
                }
            }
            else
            {

                OdbcConnection cnnodbc = new OdbcConnection(dbinfoconnstrodbc);
                OdbcDataAdapter odc = new OdbcDataAdapter(new OdbcCommand(selcom, cnnodbc));
                int ret =  odc.Fill(dsdbinfo);

                if (dsdbinfo.Tables.Count > 0 && dsdbinfo.Tables[0].Rows.Count > 0)
                {
                    finalochallanpath = Convert.ToString(dsdbinfo.Tables[0].Rows[0][PublicConst.odownloadfolderpath]);
                    finalpanno = Convert.ToString(dsdbinfo.Tables[0].Rows[0][PublicConst.utenpfor24hpanno]);
                    finalpassword = Convert.ToString(dsdbinfo.Tables[0].Rows[0][PublicConst.utendigisignpwd]);
                }

            }
        }

        public Frm_downloadchallan()
        {
            in1 = "";
            params1 = "";
            in2 = "";
            finalochallanpath = "";
            finalpanno = "";
            finalpassword = "";
            flex = AppSettings.odbcEnabled;

            // Both connection strings are computed once here, so AppSettings changes made after
            // the form is built do not reach loaduidpwd. For example, periodNumber 3 places the
            // text "3" between USERDATAHYP and dbextension.
            dbinfoconnstr = Application.StartupPath + "\\" + AppSettings.periodCode + PublicConst.USERDATAHYP + AppSettings.periodNumber.ToString() + PublicConst.dbextension;
            dbinfoconnstrodbc = PublicConst.USERDATASTART + AppSettings.databaseServer + ";" + AppSettings.databasePath +
            PublicConst.USERDATAEND + AppSettings.periodNumber.ToString() + ";";
            dsdbinfo = new DataSet();
            InitializeComponent();
        }

        /// <summary>
        /// Runs three requests in order: a GET, then two POSTs to login1.xhtml. They share one
        /// cookie container so the session carries over. Any exception ends the run, shows its
        /// message and returns false.
        /// </summary>
        private bool tdsbulkdownload()
        {
            url = string.Empty;
            cookie = new CookieContainer();

            string proxy = "";
            int port = 0;
            string cred = "";
            string credpwd="";
            string domain = "";
            WebProxy myproxy=null;

            // getproxySetting fills proxy, port, cred and credpwd through ref. domain is never
            // assigned afterwards and stays empty.
            OnlineChallan.getproxySetting(Application.StartupPath, ref proxy, ref port, ref cred, ref credpwd);
            if (proxy.Trim().Length > 0)
            {


                myproxy = new WebProxy((proxy.ToLower().StartsWith("http://")?"":"http://") + proxy + (port > 0 ? (":" + port.ToString()) : ""), true);

                // Explicit credentials are used only when both the user name and the password are
                // non-empty. Otherwise the proxy gets the current Windows user's default
                // credentials.
                if (cred != "" && credpwd != "")
                {

                    NetworkCredential myCreds = new NetworkCredential(cred, credpwd, domain);
                    myproxy.UseDefaultCredentials = false;
                    myproxy.Credentials = myCreds;
                }
                else
                    myproxy.Credentials = CredentialCache.DefaultCredentials;
            }

            try
            {

                url = AppSettings.PortalUrl("https://tin.tin.nsdl.com/eTIS/login.xhtml");
                request = (HttpWebRequest)WebRequest.Create(url);
                if (proxy.Trim().Length > 0)
                {
                    request.Proxy = (IWebProxy)myproxy;
                }
                // The GET's response body is not read; what carries forward to the POSTs is any
                // cookie the response sets into cookie.
                request.Method = "GET";
                request.CookieContainer = cookie;
                // Timeout is in milliseconds, so each request waits up to 100 seconds. A timeout
                // throws a WebException, which lands in the catch below.
                request.Timeout = 100000;
                request.KeepAlive = true;
                response = (HttpWebResponse)request.GetResponse();



                url = AppSettings.PortalUrl("https://tin.tin.nsdl.com/eTIS/login1.xhtml");
                request = (HttpWebRequest)WebRequest.Create(url);
                if (proxy.Trim().Length > 0)
                {
                    request.Proxy = (IWebProxy)myproxy;
                }
                request.Method = "POST";
                request.ContentType = "application/x-www-form-urlencoded";
                request.Timeout = 100000;
                request.CookieContainer = cookie;
                request.KeepAlive = true;

                // Fixed form fields are sent as they are, with no encoding step.
                params1 = "filler3=392&cbqrystate=MH&cbBranchCd=PNEPS2070E&filler5=";

                using (Stream stream = request.GetRequestStream())
                {
                    data = System.Text.Encoding.ASCII.GetBytes(params1);
                    stream.Write(data, 0, data.Length);
                    stream.Close();
                }
                response = (HttpWebResponse)request.GetResponse();

                // Reading to the end consumes this response before the next request is built.
                in2 = new StreamReader(response.GetResponseStream()).ReadToEnd();



                url = AppSettings.PortalUrl("https://tin.tin.nsdl.com/eTIS/login1.xhtml");
                request = (HttpWebRequest)WebRequest.Create(url);
                if (proxy.Trim().Length > 0)
                {
                    request.Proxy = (IWebProxy)myproxy;
                }
                request.Method = "POST";
                request.ContentType = "application/x-www-form-urlencoded";
                request.Timeout = 100000;
                request.CookieContainer = cookie;
                request.KeepAlive = true; ;


                // The password goes into the form body form-encoded, in ASCII.
                params1 = "class=hlLink&filler4=" + System.Web.HttpUtility.UrlEncode(finalpassword) + "&cbqrystate=MH&cbBranchCd=PNEPS2070E&filler5=";

                using (Stream stream = request.GetRequestStream())
                {
                    data = System.Text.Encoding.ASCII.GetBytes(params1);
                    stream.Write(data, 0, data.Length);
                    stream.Close();
                }
                response = (HttpWebResponse)request.GetResponse();


                Stream sd = response.GetResponseStream();
                // File.Create truncates any existing challan.xlsx. The bytes are written exactly
                // as received, whatever content type the server returned.
                string destPath = Path.Combine(finalochallanpath, "challan.xlsx");
                using (var output = File.Create(destPath))
                    CopyStream(sd, output);
            }
            catch (Exception ex)
            {
                // Only the exception's message text is shown, and the caller gets false.
                MessageBox.Show(ex.Message);
                return false;
            }
            return true;
        }

        public static void CopyStream(Stream input, Stream output)
        {
            // Copies in 16 KB chunks (16 × 1024 = 16384 bytes) until Read returns 0. Writing only
            // bytesRead bytes means a short last read, such as 1000 bytes, adds no stale data from
            // the previous chunk. Neither stream is closed here; the caller's using block closes
            // output.
            byte[] buffer = new byte[16 * 1024];
            int bytesRead;

            while ((bytesRead = input.Read(buffer, 0, buffer.Length)) > 0)
            {
                output.Write(buffer, 0, bytesRead);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.folderBrowserDialog1 = new System.Windows.Forms.FolderBrowserDialog();
            this.SuspendLayout();
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(284, 261);
            this.Name = "Frm_downloadchallan";
            this.Text = "Frm_downloadchallan";
            this.Load += new System.EventHandler(this.btndownload_Click);
            this.ResumeLayout(false);
        }

    }

}
