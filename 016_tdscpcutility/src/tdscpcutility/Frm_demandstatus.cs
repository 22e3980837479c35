/*
 * Signs in to the portal with a captcha the user types, pages through the 24Q statement listing
 * for one period, and shows the rows in a grid. It then fetches a per-quarter status page for each
 * row and stores the headers and details in an ODBC DBF database or a Jet database. The load
 * handler fetches the login page and a captcha into one shared cookie container. btn_submit_Click
 * posts the login, loops over listing pages, then calls viewsummary and saveQuraterdetail in that
 * order, because saving reads the per-row tables viewsummary leaves in _ds. The _isserver flag,
 * set once at construction, picks ODBC or OLE DB for every read and write, and an expired session
 * re-runs the load handler to start over.
 */
namespace tdscpcutility {
  using System;
  using System.Collections.Generic;
  using System.ComponentModel;
  using System.Data;
  using System.Data.Odbc;
  using System.Collections;
  using System.Data.OleDb;
  using System.Drawing;
  using System.IO;
  using System.Net;
  using System.Text;
  using System.Windows.Forms;
  using App.Resources;
  using WindowsFormsApplication1;
  using System.Net.Security;

  public class Frm_demandstatus : Form {
    /// <summary>
    /// Copied from AppSettings.odbcEnabled at construction. True routes every database call through
    /// ODBC with the DBF connection strings; false routes it through the Jet OLE DB provider.
    /// </summary>
    private bool _isserver;
    /// <summary>
    /// Folder under the startup path. The OLE DB branches of checkdataexist and saveQuraterdetail
    /// use it as the Jet data source.
    /// </summary>
    private string _Apppath;
    /// <summary>
    /// Holds the full path of the period's .mdb file, not a whole connection string; each caller
    /// prepends the Jet provider prefix.
    /// </summary>
    private string _connectionString;
    /// <summary>
    /// _connectionStringfox includes the period-number folder and is used only to read tanentry.
    /// _Connectionstringws omits that folder and is used for the Itd_Qt and qtddetail tables.
    /// </summary>
    private string _connectionStringfox;
    private string _Connectionstringws;
    private string _useragent;
    /// <summary>
    /// One container per session. It is created in the load handler and attached to every request,
    /// so the captcha, the login and later pages share one portal session; replacing it drops the
    /// login.
    /// </summary>
    private CookieContainer _cookie;
    private HttpWebRequest _httpWReq;
    private HttpWebResponse _httpWResp;
    private string _url;
    /// <summary>
    /// Holds the body of the most recent response read; each step overwrites it.
    /// </summary>
    private string _htmlFrmall;
    private byte[] _data;
    private string _tannumber;
    /// <summary>
    /// Filled from the TANNAME column of the first tanentry row and sent URL-encoded as the login
    /// password.
    /// </summary>
    private string _tracespassword;
    private string _pan;
    private DataSet _ds_tanmaster;
    private bool _IsactiveDB;
    private string _XMLtanno;
    /// <summary>
    /// URI after redirects of the last response. Both login success and session expiry are judged
    /// by comparing it with portal pages.
    /// </summary>
    private string _responseuri;
    private string _postdata;
    /// <summary>
    /// Accumulates listing rows across all pages of one submit and is reset to empty at the start
    /// of each submit.
    /// </summary>
    private string _XMldata;
    /// <summary>
    /// True once a login has reached the home page, so later submits skip the login post. The load
    /// handler sets it back to false.
    /// </summary>
    private bool _isformsubmitted;
    /// <summary>
    /// Holds one DataTable per grid row that has a quarter, in grid order. viewsummary fills it;
    /// saveQuraterdetail and the cell click handlers read it.
    /// </summary>
    private DataSet _ds;
    /// <summary>
    /// Reassigned by every BindGrd call, so it only refers to the table built last.
    /// </summary>
    private DataTable _dt;
    private IContainer components;
    private GroupBox groupBox1;
    private TextBox txt_tanno;
    private DataGridView grd_tan;
    private Button btn_submit;
    private PictureBox pictureBox1;
    private Label lbl_tanno;
    private GroupBox groupBox2;
    private ComboBox cmb_qtr;
    private Label Period;
    private PictureBox pictureBox2;
    private Label lbl_telnum;
    private ProgressBar progressBar1;
    private Label lbl_process;
    private Label lbl_tanname;
    private DataGridViewTextBoxColumn Column1;
    private DataGridViewTextBoxColumn Column2;
    private DataGridViewTextBoxColumn Column3;
    private DataGridViewLinkColumn Column4;
    private DataGridViewTextBoxColumn tstatus;

    /// <summary>
    /// Connection details are fixed here from AppSettings, so later changes to those settings do
    /// not reach an open form. For example, periodCode P and periodNumber 3 give the path
    /// &lt;startup&gt;\P\3.mdb in _connectionString.
    /// </summary>
    public Frm_demandstatus() {
      this._isserver = AppSettings.odbcEnabled;
      this._Apppath = Application.StartupPath + "\\Traces_extracted_files\\";
      this._connectionString =
      Path.Combine(Application.StartupPath, AppSettings.periodCode) + @"\" + AppSettings.periodNumber.ToString() +
      @".mdb";
      this._connectionStringfox = @"Driver={Microsoft Visual FoxPro Driver}; SourceType=DBF;SourceDB=" + AppSettings.databaseServer +
                                  "\\" + AppSettings.databasePath + @"\" + AppSettings.periodNumber.ToString() +
                                  @"\Databases\Itd_data;";
      this._Connectionstringws = @"Driver={Microsoft Visual FoxPro Driver}; SourceType=DBF;SourceDB=" + AppSettings.databaseServer + "\\" +
                                 AppSettings.databasePath + @"\Databases\Itd_data;";
      this._useragent = "Mozilla/5.0 (Windows NT 6.1; WOW64; rv:18.0) Gecko/20100101 Firefox/18.0";
      this._url = "";
      this._htmlFrmall = "";
      this._tannumber = "";
      this._tracespassword = "";
      this._pan = "";
      this._ds_tanmaster = new DataSet();
      this._XMLtanno = "";
      this._responseuri = "";
      this._postdata = "";
      this._XMldata = "";
      this._ds = new DataSet();

      // Controls are created after the fields are set. The load handler, not the constructor, does
      // the network work.
      this.InitializeComponent();
    }

    /// <summary>
    /// Runs when the form first shows and again after a session expiry. It rebuilds the proxy and
    /// resets the login state. It then opens a new session by fetching the login page and a captcha
    /// into a fresh cookie container, and shows the captcha in pictureBox2.
    /// </summary>
    private void Frm_demandstatus_Load(object sender, EventArgs e) {
      string proxyip = "";
      int portnumber = 80;
      string loginid = "";
      string pwd = "";
      string domainname = "";
      WebProxy myproxy = null;
      OnlineChallan.getproxySetting(Application.StartupPath, ref proxyip, ref portnumber, ref loginid, ref pwd);
      if (proxyip.Trim().Length > 0) {
        string where =
        proxyip.ToLower().StartsWith("http://") ? "" : "http://";
        string where0 = proxyip;
        string @where1;
        if (portnumber > 0) {
         @where1 = string.Concat(":", portnumber.ToString());
        } else {
         @where1 = "";
        }
        string address1 = string.Concat(where, where0, @where1);
        myproxy = new WebProxy(address1, true);
        // Explicit credentials need both login and password to be non-empty; otherwise the proxy
        // uses the process's default credentials. The domain is always empty here.
        if (loginid != "" && pwd != "") {
          NetworkCredential networkCredential = new NetworkCredential(loginid, pwd, domainname);
          myproxy.UseDefaultCredentials = false;
          myproxy.Credentials = networkCredential;
        } else {
          myproxy.Credentials = CredentialCache.DefaultCredentials;
        }
      }
      // Process-wide setting: POST bodies are sent without first waiting for a 100-Continue reply.
      ServicePointManager.Expect100Continue = false;
      this.grd_tan.AutoGenerateColumns = false;
      this.BindYear();
      this.getOnTanMasterDetail();
      this.btn_submit.Visible = true;
      // On first load the period combo text comes from AppSettings.reportName. The flag is then
      // cleared, so a reload after expiry forces a new login.
      if (!this._isformsubmitted) {
        this.cmb_qtr.SelectedText = AppSettings.reportName;
      }
      this._isformsubmitted = false;
      // The combo stays disabled until a submit finishes, so the first run uses the preset period.
      this.cmb_qtr.Enabled = false;
      // Process-wide callback: a server certificate is accepted only when there are no SSL policy
      // errors at all.
      ServicePointManager.ServerCertificateValidationCallback = (ss, cert, chain, sslPolicyErrors) => sslPolicyErrors == SslPolicyErrors.None;
      // A new container means a new session; any earlier login is not carried over.
      this._cookie = new CookieContainer();
      this._url = AppSettings.PortalUrl(@"https://www.tdscpc.gov.in/app/login.xhtml");
      this._httpWReq = (HttpWebRequest)WebRequest.Create(this._url);
      if (proxyip.Trim().Length > 0)
      this._httpWReq.Proxy = myproxy;
      this._httpWReq.Method = "GET";
      this._httpWReq.Accept = "text/html, application/xhtml+xml, */*";
      this._httpWReq.UserAgent = this._useragent;
      this._httpWReq.CookieContainer = this._cookie;
      // The login page is read so the portal sets its session cookies; the body itself is not
      // parsed.
      this._httpWResp = (HttpWebResponse)this._httpWReq.GetResponse();
      StreamReader streamReader = new StreamReader(this._httpWResp.GetResponseStream());
      this._htmlFrmall = streamReader.ReadToEnd();
      // The captcha is fetched with the same cookies, which ties the image to this session. The
      // text typed for it is then posted with the login in that session.
      this._url = AppSettings.PortalUrl(@"https://www.tdscpc.gov.in/app/getcaptcha.pngx");
      this._httpWReq = (HttpWebRequest)WebRequest.Create(this._url);
      if (proxyip.Trim().Length > 0)
      this._httpWReq.Proxy = myproxy;
      this._httpWReq.Method = "GET";
      this._httpWReq.Accept = "text/html, application/xhtml+xml, */*";
      this._httpWReq.UserAgent = this._useragent;
      this._httpWReq.CookieContainer = this._cookie;
      this._httpWResp = (HttpWebResponse)this._httpWReq.GetResponse();
      Stream responseStream = this._httpWResp.GetResponseStream();
      // The image is built from the live response stream, which is left open while pictureBox2
      // shows it.
      if (responseStream != null)
      pictureBox2.Image = Image.FromStream(responseStream);
    }

    /// <summary>
    /// Fills the period combo with a --Select-- entry followed by year pairs from "2007 - 2008" up
    /// to the pair starting in the current year. For a current year N, the last entry is "N - N+1"
    /// and the list holds N - 2005 items.
    /// </summary>
    private void BindYear() {
      this.cmb_qtr.Items.Clear();
      int index = this.cmb_qtr.Items.Add("--Select--");
      int x1 = 2007;
      while (x1 <= DateTime.Now.Year) {
        this.cmb_qtr.Items.Add(x1.ToString() + " - " + (x1 + 1).ToString());
        x1 += 1;
      }
    }

    /// <summary>
    /// Reads the non-deleted tanentry rows from the period database and keeps only the first row's
    /// TANNO, TANNAME and PAN for the login. With no rows, the three fields keep their empty
    /// initial values. The ODBC branch stores the values as read, while the OLE DB branch trims
    /// them.
    /// </summary>
    private void getOnTanMasterDetail() {
      if (this._isserver) {
        OdbcDataAdapter odbcDataAdapter1 = new OdbcDataAdapter(new OdbcCommand("select * from tanentry where del=0") {
          Connection =
          new OdbcConnection(this._connectionStringfox)
        });
        // The adapter is handed a closed connection, so Fill opens and closes it itself.
        odbcDataAdapter1.Fill(this._ds_tanmaster);
        if (this._ds_tanmaster.Tables.Count > 0 &&
        this._ds_tanmaster.Tables[0].Rows.Count > 0) {
          this._tannumber =
          this._ds_tanmaster.Tables[0].Rows[0]["TANNO"].ToString();
          this._tracespassword =
          this._ds_tanmaster.Tables[0].Rows[0]["TANNAME"].ToString();
          this._pan =
          this._ds_tanmaster.Tables[0].Rows[0]["PAN"].ToString();
        }
      }
      else {
        OleDbDataAdapter oleDbDataAdapter1 = new OleDbDataAdapter(new OleDbCommand("select * from tanentry where del=0") {
          Connection = new OleDbConnection(@"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + this._connectionString)
        });
        oleDbDataAdapter1.Fill(this._ds_tanmaster);
        if (this._ds_tanmaster.Tables.Count > 0 && this._ds_tanmaster.Tables[0].Rows.Count > 0) {
          this._tannumber = this._ds_tanmaster.Tables[0].Rows[0]["TANNO"].ToString().Trim();
          this._tracespassword = this._ds_tanmaster.Tables[0].Rows[0]["TANNAME"].ToString().Trim();
          this._pan = this._ds_tanmaster.Tables[0].Rows[0]["PAN"].ToString().Trim();
        }
      }
      // Only the PAN is shown, upper-cased, after an opening parenthesis.
      this.lbl_tanname.Text = "(" + this._pan.ToUpper();
    }

    /// <summary>
    /// Runs the whole fetch: checks the captcha text length, logs in once per session, pages
    /// through the 24Q listing, then binds the grid, fetches per-row details and saves. Any
    /// exception inside the try ends the run with the progress bar hidden and the button restored,
    /// with no message.
    /// </summary>
    private void btn_submit_Click(object sender, EventArgs e) {
      System.Net.ServicePointManager.Expect100Continue = false;
      // txt_tanno carries the captcha text. Text shorter than 12 characters stops here, before any
      // request is made.
      if (this.txt_tanno.Text.Length < 12) {
        MessageBox.Show("Please enter valid TAN no ");
      } else {
        bool flag = false;
        string proxyip = "";
        int portnumber = 80;
        string loginid = "";
        string pwd = "";
        string domainname = "";
        WebProxy myproxy = null;
        OnlineChallan.getproxySetting(Application.StartupPath, ref proxyip, ref portnumber, ref loginid, ref pwd);
        if (proxyip.Trim().Length > 0) {
          string where = proxyip.ToLower().StartsWith("http://") ? "" : "http://";
          string where0 = proxyip;
          string @where1 = portnumber > 0 ? string.Concat(":", portnumber.ToString()) : "";
          string address1 = string.Concat(where, where0, @where1);
          myproxy = new WebProxy(address1, true);
          if (loginid != "" && pwd != "") {
            NetworkCredential networkCredential = new NetworkCredential(loginid, pwd, domainname);
            myproxy.UseDefaultCredentials = false;
            myproxy.Credentials = networkCredential;
          } else {
            myproxy.Credentials = CredentialCache.DefaultCredentials;
          }
        }
        try {
          this.progressBar1.Value = 0;
          this.progressBar1.Show();
          this.btn_submit.Visible = false;
          this.grd_tan.AutoGenerateColumns = false;
          this._XMldata = "";
          this.grd_tan.DataSource = null;
          // Skipped when an earlier submit already logged in during this session.
          if (!this._isformsubmitted) {
            this.progressBar1.Increment(10);
            this.progressBar1.Value = 15;
            this.lbl_process.Visible = true;
            this.lbl_process.Text = "Verifying Details";
            // DoEvents lets the label and progress bar repaint while the requests below block the
            // UI thread.
            Application.DoEvents();
            // The portal user id is formed as TAN-PAN; for example, T and P give "T-P".
            string value = this._tannumber + "-" + this._pan;
            this._url = AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/login.xhtml");
            this._httpWReq = (HttpWebRequest)WebRequest.Create(this._url);
            if (proxyip.Trim().Length > 0)
            this._httpWReq.Proxy = myproxy;
            this._httpWReq.Method = "POST";
            // On the first login the Referer is empty, since _responseuri starts as an empty
            // string.
            this._httpWReq.Referer = this._responseuri;
            this._httpWReq.CookieContainer = this._cookie;
            this._httpWReq.Accept = "text/html, application/xhtml+xml, */*";
            this._httpWReq.UserAgent = this._useragent;
            this._httpWReq.ContentType = "application/x-www-form-urlencoded";
            // Only the password is URL-encoded; the other fields are concatenated as they stand.
            // The captcha text comes from txt_tanno.
            this._postdata = "AJAXREQUEST=_viewRoot&loginFrm=loginFrm&loginFrm%3AglobalUserId=" + this._tannumber + "&loginFrm%3AuserId=" + value + "&loginFrm%3Apassword=" + System.Web.HttpUtility.UrlEncode(this._tracespassword) + "&loginFrm%3Apan=" + this._pan + "&loginFrm%3Acaptcha=" + this.txt_tanno.Text;
            using (Stream requestStream = this._httpWReq.GetRequestStream()) {
              // Encoding.ASCII turns each non-ASCII character into '?', so the posted values go
              // out as plain ASCII.
              this._data = Encoding.ASCII.GetBytes(this._postdata);
              requestStream.Write(this._data, 0, this._data.Length);
              requestStream.Close();
            }
            this._httpWResp = (HttpWebResponse)this._httpWReq.GetResponse();
            this._responseuri = this._httpWResp.ResponseUri.ToString();
            // The login counts as successful only when redirects end on the home page. Any other
            // final URI is reported as a wrong captcha or credentials, and the method returns with
            // the button restored.
            if (this._responseuri != AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/home.xhtml")) {
              MessageBox.Show("Sorry You entered Wrong captcha or may be wrong userid or password. \nPlease try another time!");
              this.progressBar1.Hide();
              this.btn_submit.Visible = true;
              return;
            }
            this._isformsubmitted = true;
            StreamReader loginReader = new StreamReader(this._httpWResp.GetResponseStream());
            this._htmlFrmall = loginReader.ReadToEnd();
          }
          // Takes the first year of the period: "X - Y", split on space and hyphen characters,
          // gives "X" as element 0.
          string tempperiod = this.cmb_qtr.Text;
          string period_ = tempperiod.Split(" - ".ToCharArray())[0];
          // Requests pages 5 through 20, sixteen in all, shown to the user as 1 to 16. Value is
          // set to the page number, which stays within the bar's Maximum of 20. Raising the upper
          // bound past 20 needs a larger Maximum, since an out-of-range Value throws.
          for (int index = 5; index <= 20; index++) {
            this.lbl_process.Visible = true;
            this.progressBar1.Increment(5);
            this.progressBar1.Value = index;
            this.lbl_process.Text = "Processing... Form No.24Q (" + (index - 4) + ") " + this.cmb_qtr.Text;
            Application.DoEvents();
            this._url = AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/tdscpc/TDS_Statement_Listing_24Q");
            this._httpWReq = (HttpWebRequest)WebRequest.Create(this._url);
            if (proxyip.Trim().Length > 0)
            this._httpWReq.Proxy = myproxy;
            this._httpWReq.Method = "POST";
            this._httpWReq.Referer =
            "https://www.tdscpc.gov.in/app/jsps/TDS_Statement_Listing.jsp";
            this._httpWReq.CookieContainer = this._cookie;
            this._httpWReq.Accept = "text/html, application/xhtml+xml, */*";
            this._httpWReq.UserAgent = this._useragent;
            this._httpWReq.ContentType = "application/x-www-form-urlencoded";
            // The tan field carries the period's first year, and the page field carries the loop
            // index.
            this._postdata = "tan=" + period_.Trim() + "&page=" + index + "&period=" + tempperiod.Trim();
            using (Stream requestStream = this._httpWReq.GetRequestStream()) {
              this._data = Encoding.ASCII.GetBytes(this._postdata);
              requestStream.Write(this._data, 0, this._data.Length);
              requestStream.Close();
            }
            this._httpWResp = (HttpWebResponse)this._httpWReq.GetResponse();
            this._responseuri = this._httpWResp.ResponseUri.ToString();
            // A redirect back to the login page means the session expired. The load handler is
            // re-run, which fetches a new captcha and clears the login flag, and the user must
            // submit again.
            if (this._responseuri == AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/login.xhtml")) {
              MessageBox.Show("Your Session has been expired \nPlease Re-login and try again...!");
              this.Frm_demandstatus_Load(new object(), null);
              return;
            }
            this._htmlFrmall = new StreamReader(this._httpWResp.GetResponseStream()).ReadToEnd();
            HtmlAgilityPack.HtmlDocument htmlAgilityPack1 = new HtmlAgilityPack.HtmlDocument();
            htmlAgilityPack1.LoadHtml(this._htmlFrmall);
            string xpath = "//span";
            HtmlAgilityPack.HtmlNode htmlNode = htmlAgilityPack1.DocumentNode.SelectSingleNode(xpath);
            // If the first span reads exactly "No record found", the page is skipped without
            // touching _XMldata.
            if (htmlNode != null) {
              if (htmlNode.InnerText == "No record found")
              continue;
            }
            // Each matched tr is appended after a <ROOT> marker, and flag records that at least
            // one row was found. A page without the Form24Q:value29 element makes GetElementbyId
            // return null, and the resulting exception lands in the catch below.
            foreach (HtmlAgilityPack.HtmlNode current in htmlAgilityPack1.GetElementbyId("Form24Q:value29").SelectNodes("//tr")) {
              this._XMldata = this._XMldata + "<ROOT>";
              this._XMldata = this._XMldata + current.InnerHtml;
              this._XMldata = this._XMldata + "";
              flag = true;
            }
          }
          // One closing tag ends the accumulated text before BindGrd parses it.
          this._XMldata = this._XMldata + "</ROOT>";
          this.lbl_process.Text = "Completed ... Form No.24Q (" + this.cmb_qtr.Text;
          Application.DoEvents();
          // An enabled combo means an earlier submit finished, so the grid is rebound even when no
          // rows were found. On the first run the combo is disabled: binding happens only when
          // flag is set, and the combo is then enabled for later runs.
          if (this.cmb_qtr.Enabled) {
            this.grd_tan.DataSource = this.BindGrd(this._XMldata);
            this.grd_tan.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
            // viewsummary must run before saveQuraterdetail, because saving reads the tables it
            // leaves in _ds.
            this.viewsummary();
            this.saveQuraterdetail();
            this.progressBar1.Hide();
            this.lbl_process.Text = "";
          } else {
            if (flag) {
              this.grd_tan.DataSource = this.BindGrd(this._XMldata);
              this.viewsummary();
              this.saveQuraterdetail();
              this.progressBar1.Hide();
              this.lbl_process.Visible = true;
              this.lbl_process.Text = "";
            } else {
              MessageBox.Show("Sorry ! It seems that forms have not been submitted for this period \nTry another period...Thanks !");
            }
            this.cmb_qtr.Enabled = true;
            this.btn_submit.Visible = true;
            this.progressBar1.Hide();
          }
        } catch (Exception) {
          progressBar1.Hide();
          this.btn_submit.Visible = true;
        }
      }
    }

    /// <summary>
    /// Clears earlier saved data for the selected period and PAN before a new save. It finds
    /// matching undeleted Itd_Qt rows, then deletes each header and its qtddetail rows by
    /// transaction number. It returns true on every path that finishes without an exception.
    /// </summary>
    public bool checkdataexist() {
      if (_isserver) {
        DateTime now = DateTime.Now;
        string str2 = now.ToString("dd/MM/yyyy");

        var odbcCon = new OdbcConnection(_Connectionstringws);

        var odbcCmd = new OdbcCommand();
        odbcCmd.Connection = odbcCon;
        odbcCmd.CommandText = "select * from Itd_Qt where  Qt_period = ? and qt_tanno=? and qt_del=0";
        // OLE DB and ODBC bind ? markers by position, so the parameters must be added in marker
        // order; their names are not used for matching.
        odbcCmd.Parameters.AddWithValue("@period", cmb_qtr.Text);
        // qt_tanno is matched against the PAN, the same value saveQuraterdetail stores in that
        // column.
        odbcCmd.Parameters.AddWithValue("@tanno", _pan);
        odbcCon.Open();
        DataTable dt = new DataTable();
        // All matching rows are loaded before any delete runs, so the same command can be reused
        // inside the loop.
        dt.Load(odbcCmd.ExecuteReader());
        if (dt != null) {
          if (dt.Rows.Count > 0) {
            foreach (DataRow dr in dt.Rows) {
              int tranno = Convert.ToInt32(dr["qt_tranno"]);
              odbcCmd.Parameters.Clear();
              odbcCmd.CommandText = "delete from Itd_Qt where qt_tranno=?";
              odbcCmd.Parameters.AddWithValue("@tranno", tranno.ToString());
              odbcCmd.ExecuteNonQuery();
              // Parameters are not cleared between the two deletes, so this statement binds the
              // same tranno value as the one before it.
              odbcCmd.CommandText = "delete from qtddetail where qd_tranno=?";
              odbcCmd.ExecuteNonQuery();
            }

          }
        }
        odbcCon.Close();
        return true;
      } else {
        // Mirrors the ODBC branch step for step, using the Jet provider.
        OleDbConnection OleCon = new OleDbConnection(@"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _Apppath);
        OleDbCommand OleCmd = new OleDbCommand();
        OleCmd.Connection = OleCon;
        OleCmd.CommandText = "select * from Itd_Qt where  Qt_period = ? and qt_tanno=? and qt_del=0";
        OleCmd.Parameters.AddWithValue("@period", cmb_qtr.Text);
        OleCmd.Parameters.AddWithValue("@tanno", _pan);
        OleCon.Open();
        DataTable dt = new DataTable();
        dt.Load(OleCmd.ExecuteReader());
        if (dt != null) {
          if (dt.Rows.Count > 0) {
            foreach (DataRow dr in dt.Rows) {
              int tranno = Convert.ToInt32(dr["qt_tranno"]);
              OleCmd.Parameters.Clear();
              OleCmd.CommandText = "delete from Itd_Qt where qt_tranno=?";
              OleCmd.Parameters.AddWithValue("@tranno", tranno.ToString());
              OleCmd.ExecuteNonQuery();
              OleCmd.CommandText = "delete from qtddetail where qd_tranno=?";
              OleCmd.ExecuteNonQuery();
            }
          }
        }
        OleCon.Close();
        return true;
      }
    }

    public void saveQuraterdetail() {
      // Earlier rows for this period and PAN are removed first, so repeating a submit replaces the
      // stored rows rather than duplicating them.
      bool isdel = checkdataexist();

      if (_isserver) {
        try {
          // qt_tranno gets a running counter that starts at 1 here and at 0 in the OLE DB branch.
          // The link to qtddetail uses the generated identity, not this counter.
          int trannochal = 1;
          int tableIndex = 0;
          DateTime now = DateTime.Now;
          string str2 = now.ToString("dd/MM/yyyy");
          OdbcConnection OleCon = new OdbcConnection(_Connectionstringws);
          OdbcCommand OleCmd = new OdbcCommand();
          OleCmd.Connection = OleCon;

          foreach (DataGridViewRow dg in grd_tan.Rows) {
            // The connection is opened on the first row and kept open until all rows are written.
            if (OleCon.State == ConnectionState.Closed) {
              OleCon.Open();
            }
            // The grid's empty new-row placeholder has a null first cell and is skipped, as is any
            // other row without a value there.
            if (dg.Cells[0].Value != null) {
              string clmn = "INSERT INTO Itd_Qt" +
                                "(qt_qno,qt_entdate,qt_rstatus,qt_period,qt_tranno,qt_udate,qt_tanno)" +
                                "VALUES (?,?,?,?,?,?,?)";
              OleCmd.Parameters.Clear();
              OleCmd.CommandText = clmn;
              OleCmd.Parameters.AddWithValue("@qno", dg.Cells[0].Value.ToString());
              OleCmd.Parameters.AddWithValue("@entdate", dg.Cells[1].Value.ToString());
              OleCmd.Parameters.AddWithValue("@rstatus", dg.Cells[2].Value.ToString());
              OleCmd.Parameters.AddWithValue("@period", cmb_qtr.Text);
              OleCmd.Parameters.AddWithValue("@tranno", trannochal.ToString());
              // Today's date is stored as dd/MM/yyyy text.
              OleCmd.Parameters.AddWithValue("@udate", str2);
              OleCmd.Parameters.AddWithValue("@tanno", _pan);
              OleCmd.ExecuteNonQuery();
              trannochal = trannochal + 1;
              OleCmd.Parameters.Clear();
              OleCmd.CommandText = "select @@identity from itd_qt";
              int tranno = Convert.ToInt32(OleCmd.ExecuteScalar());
              // Tables in _ds are matched to grid rows purely by position. tableIndex advances
              // only for rows with a non-null first cell, while viewsummary adds a table only for
              // rows with a quarter from 1 to 4 (an empty one when the fetch failed). These two
              // orders must stay in step.
              foreach (DataRow dr in _ds.Tables[tableIndex].Rows) {
                string clmn1 = "INSERT INTO qtddetail" +
                                    "(qd_udate,qd_entdate,qd_sender,qd_rcvname,qd_rcvtan,qd_tranno)" +
                                    "VALUES (?,?,?,?,?,?)";
                if (OleCon.State == ConnectionState.Closed) {
                  OleCon.Open();
                }
                OleCmd.Parameters.Clear();
                OleCmd.CommandText = clmn1;
                // Detail values are taken by column position 0 to 4, so each _ds table needs at
                // least five columns. An empty table from a failed fetch adds no detail rows.
                OleCmd.Parameters.AddWithValue("@udate", dr[0].ToString());
                OleCmd.Parameters.AddWithValue("@entdate", dr[1].ToString());
                OleCmd.Parameters.AddWithValue("@sender", dr[2].ToString());
                OleCmd.Parameters.AddWithValue("@rcvname", dr[3].ToString());
                OleCmd.Parameters.AddWithValue("@rcvtan", dr[4].ToString());
                OleCmd.Parameters.AddWithValue("@tranno", tranno.ToString());
                // A failing detail insert shows its message, and the loop carries on with the next
                // detail row.
                try {
                  OleCmd.ExecuteNonQuery();
                } catch (Exception ex1) {
                  MessageBox.Show(ex1.Message);
                }
              }
              tableIndex = tableIndex + 1;
            }
          }
          if (OleCon.State == ConnectionState.Open) {
            OleCon.Close();
          }
        } catch (Exception ex) {
          MessageBox.Show(ex.Message);
        }
      } else {
        // Same steps as the ODBC branch but with no catch, and the counter starts at 0.
        int trannochal = 0;
        int tableIndex = 0;
        DateTime now = DateTime.Now;
        string str2 = now.ToString("dd/MM/yyyy");
        OleDbConnection OleCon = new OleDbConnection(@"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _Apppath + "");
        OleDbCommand OleCmd = new OleDbCommand();
        OleCmd.Connection = OleCon;
        foreach (DataGridViewRow dg in grd_tan.Rows) {
          if (OleCon.State == ConnectionState.Closed) {
            OleCon.Open();
          }
          if (dg.Cells[0].Value != null) {
            string clmn = "INSERT INTO Itd_Qt" +
                              "(qt_qno,qt_entdate,qt_rstatus,qt_period,qt_tranno,qt_udate,qt_tanno)" +
                              "VALUES (?,?,?,?,?,?,?)";
            OleCmd.Parameters.Clear();
            OleCmd.CommandText = clmn;
            OleCmd.Parameters.AddWithValue("@qno", dg.Cells[0].Value.ToString());
            OleCmd.Parameters.AddWithValue("@entdate", dg.Cells[1].Value.ToString());
            OleCmd.Parameters.AddWithValue("@rstatus", dg.Cells[2].Value.ToString());
            OleCmd.Parameters.AddWithValue("@period", cmb_qtr.Text);
            OleCmd.Parameters.AddWithValue("@tranno", trannochal.ToString());
            OleCmd.Parameters.AddWithValue("@udate", str2);
            OleCmd.Parameters.AddWithValue("@tanno", _pan);
            OleCmd.ExecuteNonQuery();
            trannochal = trannochal + 1;
            OleCmd.Parameters.Clear();
            // On Jet, @@identity reports the last key generated on this connection, which is why
            // the connection stays open between the insert and this read.
            OleCmd.CommandText = "SELECT @@identity FROM Itd_Qt";
            int tranno = Convert.ToInt32(OleCmd.ExecuteScalar());
            foreach (DataRow dr in _ds.Tables[tableIndex].Rows) {
              string clmn1 = "INSERT INTO qtddetail" +
                                  "(qd_udate,qd_entdate,qd_sender,qd_rcvname,qd_rcvtan,qd_tranno)" +
                                  "VALUES (?,?,?,?,?,?)";
              if (OleCon.State == ConnectionState.Closed) {
                OleCon.Open();
              }
              OleCmd.Parameters.Clear();
              OleCmd.CommandText = clmn1;
              OleCmd.Parameters.AddWithValue("@udate", dr[0].ToString());
              OleCmd.Parameters.AddWithValue("@entdate", dr[1].ToString());
              OleCmd.Parameters.AddWithValue("@sender", dr[2].ToString());
              OleCmd.Parameters.AddWithValue("@rcvname", dr[3].ToString());
              OleCmd.Parameters.AddWithValue("@rcvtan", dr[4].ToString());
              OleCmd.Parameters.AddWithValue("@tranno", tranno.ToString());
              OleCmd.ExecuteNonQuery();
            }

            tableIndex = tableIndex + 1;
          }
        }
        if (OleCon.State == ConnectionState.Open) {
          OleCon.Close();
        }
      }
    }

    /// <summary>
    /// Builds _ds. For each grid row whose first cell is Q1 to Q4, it fetches that quarter's status
    /// tab page with the session cookies, then parses each page's data table with BindGrd. Pages
    /// are collected first and parsed afterwards, keeping grid order. _ds is cleared at the start,
    /// so earlier results are dropped.
    /// </summary>
    public void viewsummary() {
      string period = cmb_qtr.Text;
      // Takes the first year of the period: "X - Y" gives "X".
      string period_ = period.Split(' ')[0];
      _ds.Tables.Clear();
      List<string> summaryhtmllist = new List<string>();
      string proxyip = "";
      int portnumber = 80;
      string loginid = "";
      string pwd = "";
      string domainname = "";
      WebProxy myproxy = null;
      OnlineChallan.getproxySetting(Application.StartupPath, ref proxyip, ref portnumber, ref loginid, ref pwd);
      if (proxyip.Trim().Length > 0) {
        string where =
        proxyip.ToLower().StartsWith("http://") ? "" : "http://";
        string where0 = proxyip;
        string @where1;
        if (portnumber > 0) {
         @where1 = string.Concat(":", portnumber.ToString());
        } else {
         @where1 = "";
        }
        string address1 = string.Concat(where, where0, @where1);
        myproxy = new WebProxy(address1, true);
        if (loginid != "" && pwd != "") {
          NetworkCredential networkCredential = new NetworkCredential(loginid, pwd, domainname);
          myproxy.UseDefaultCredentials = false;
          myproxy.Credentials = networkCredential;
        } else {
          myproxy.Credentials = CredentialCache.DefaultCredentials;
        }
      }
      // A row whose fetch fails gets an empty table in _ds, so the tables stay in step with the
      // rows saveQuraterdetail stores.
      foreach (DataGridViewRow viewrow in (IEnumerable)this.grd_tan.Rows) {
        try {
          // Rows with any other first-cell value get quarter 0 and contribute nothing. The new-row
          // placeholder throws on its null cell, and the catch drops it because that cell is null.
          int quarter = this.getquarter(viewrow.Cells[0].Value.ToString());
          if (quarter > 0) {
            // The URL carries the year, the grid's third cell as page, the quarter number as
            // pageid and the second cell as date.
            this._url = AppSettings.PortalUrl(@"https://www.tdscpc.gov.in/app/tdscpc/TDS_Statement_Upload_Status_Tab_24Q.xhtml?tab=view&tan=" + period_.Trim() + "&page=" + viewrow.Cells[2].Value.ToString().Trim() + "&pageid=" + quarter.ToString().Trim() + "&date=" + viewrow.Cells[1].Value.ToString().Trim() + "&period=" + period.Trim());
            this._httpWReq = (HttpWebRequest)WebRequest.Create(this._url);
              if (proxyip.Trim().Length > 0)
              this._httpWReq.Proxy = myproxy;
            this._httpWReq.Method = "GET";
            this._httpWReq.Accept = "text/html, application/xhtml+xml, */*";
            this._httpWReq.UserAgent =
            this._useragent;
            this._httpWReq.CookieContainer = this._cookie;
            this._httpWResp = (HttpWebResponse)this._httpWReq.GetResponse();
            this._htmlFrmall = new StreamReader(this._httpWResp.GetResponseStream()).ReadToEnd();
            summaryhtmllist.Add(this._htmlFrmall);
          }
        } catch (Exception) {
          if (viewrow.Cells[0].Value != null) {
            summaryhtmllist.Add(null);
          }
        }
      }
      HtmlAgilityPack.HtmlDocument htmlAgilityPack1 = new HtmlAgilityPack.HtmlDocument();
      foreach (string html in summaryhtmllist) {
        if (html == null) {
          this._ds.Tables.Add(new DataTable());
          continue;
        }
        htmlAgilityPack1.LoadHtml(html);
        // The table is matched by its full class attribute string, so a page with a different
        // class list makes SelectSingleNode return null and this line throws. The two Replace
        // calls rewrite the listed characters before parsing.
        string innerHtml = htmlAgilityPack1.DocumentNode.SelectSingleNode("//table[@class='ui-datatable-data ui-widget-content resizableColumns_header2']").InnerHtml.Replace("‹", "td");
        string table = innerHtml.Replace("Á", "");
        DataTable bindGrdandsave = this.BindGrd(table);
        this._ds.Tables.Add(bindGrdandsave);
      }
    }

    /// <summary>
    /// Turns HTML rows into a DataTable of strings. The first tr's td texts, trimmed, become the
    /// column names, and each later tr becomes one row holding its first ten td texts. For example,
    /// a header with 5 cells and one data row with 5 cells give 5 columns and one row with cells 0
    /// to 4 set. Header texts must be distinct, since DataTable rejects duplicate column names.
    /// </summary>
    private DataTable BindGrd(string xmldata) {
      this._dt = new DataTable();
      HtmlAgilityPack.HtmlDocument htmlAgilityPack1 = new HtmlAgilityPack.HtmlDocument();
      htmlAgilityPack1.LoadHtml(xmldata);
      int rowCounter = 0;
      DataRow row = (DataRow)null;
      foreach (HtmlAgilityPack.HtmlNode htmlNode in htmlAgilityPack1.DocumentNode.SelectNodes("//tr")) {
        int cellIndex = 0;
        row = this._dt.NewRow();
        // A data row with more td nodes than the header has columns throws when cellIndex reaches
        // the column count, unless the cap of 10 stops it first.
        foreach (HtmlAgilityPack.HtmlNode selectNode in htmlNode.SelectNodes("td")) {
          if (rowCounter == 0) {
            this._dt.Columns.Add(selectNode.InnerText.Trim(), typeof (string));
          } else if (cellIndex < 10) {
            row[cellIndex] = selectNode.InnerText.Trim();
            ++cellIndex;
          }
        }
        // The header tr only adds columns; it never becomes a data row.
        if (rowCounter > 0)
        this._dt.Rows.Add(row);
        ++rowCounter;
      }
      return this._dt;
    }

    /// <summary>
    /// Maps Q1 to Q4, in any case and with surrounding spaces, to 1 to 4; for example, " q3 " gives
    /// 3. Anything else gives 0, which callers treat as no quarter. A null argument throws.
    /// </summary>
    public int getquarter(string quarter) {
      if (quarter.ToLower().Trim() == "q1") return 1;
      if (quarter.ToLower().Trim() == "q2") return 2;
      if (quarter.ToLower().Trim() == "q3") return 3;
      if (quarter.ToLower().Trim() == "q4") return 4;
      return 0;
    }

    /// <summary>
    /// Wired to pictureBox1's click. Fetches a new captcha within the current session, keeping the
    /// cookies and any login state.
    /// </summary>
    private void RefreshGrdStatus(object sender, EventArgs e) {
      string proxyip = "";
      int portnumber = 80;
      string loginid = "";
      string pwd = "";
      string domainname = "";
      WebProxy myproxy = null;
      OnlineChallan.getproxySetting(Application.StartupPath, ref proxyip, ref portnumber, ref loginid, ref pwd);
      if (proxyip.Trim().Length > 0) {
        string where =
        proxyip.ToLower().StartsWith("http://") ? "" : "http://";
        string where0 = proxyip;
        string @where1;
        if (portnumber > 0) {
        @where1 = string.Concat(":", portnumber.ToString());
        } else {
        @where1 = "";
        }
        string address1 = string.Concat(where, where0, @where1);
        myproxy = new WebProxy(address1, true);
        if (loginid != "" && pwd != "") {
          NetworkCredential networkCredential = new NetworkCredential(loginid, pwd, domainname);
          myproxy.UseDefaultCredentials = false;
          myproxy.Credentials = networkCredential;
        } else {
          myproxy.Credentials = CredentialCache.DefaultCredentials;
        }
      }
      ServicePointManager.Expect100Continue = false;
      this._url = AppSettings.PortalUrl(@"https://www.tdscpc.gov.in/app/getcaptcha.pngx");
      this._httpWReq = (HttpWebRequest)WebRequest.Create(this._url);
      if (proxyip.Trim().Length > 0)
      this._httpWReq.Proxy = myproxy;
      this._httpWReq.Method = "GET";
      this._httpWReq.Accept = "text/html, application/xhtml+xml, */*";
      this._httpWReq.UserAgent = this._useragent;
      this._httpWReq.CookieContainer = this._cookie;
      this._httpWResp = (HttpWebResponse)this._httpWReq.GetResponse();
      Stream responseStream = this._httpWResp.GetResponseStream();
      // The image is copied into a new Bitmap so that the decoded source can be disposed and the
      // response closed. An Image from FromStream needs its stream kept open for its lifetime.
      if (responseStream != null)
      using (Image image = Image.FromStream(responseStream))
      pictureBox2.Image = new Bitmap(image);
      this._httpWResp.Close();
    }

    private void groupBox1_Enter(object sender, EventArgs e) {
    }

    /// <summary>
    /// Opens the preview for the row's table in _ds, using the row index directly as the table
    /// index. The bounds check prevents reading past the tables held. Grid rows and tables line up
    /// only while every earlier row contributed a table.
    /// </summary>
    private void grd_tan_CellDoubleClick(object sender, DataGridViewCellEventArgs e) {
      if (this._ds.Tables.Count > 0 && e.RowIndex >= 0 && e.RowIndex < this._ds.Tables.Count) {
        frm_preview frmpreview = new frm_preview(this._ds.Tables[e.RowIndex], this._pan, this.cmb_qtr.Text, this.grd_tan.Rows[e.RowIndex].Cells[0].Value.ToString());
        DialogResult dialogResult = frmpreview.ShowDialog();
      }
    }

    /// <summary>
    /// Attached to the grid's CellClick event, so a click on any cell opens the same preview as a
    /// double click.
    /// </summary>
    private void grd_tan_CellContentClick(object sender, DataGridViewCellEventArgs e) {
      if (this._ds.Tables.Count > 0 && e.RowIndex >= 0 && e.RowIndex < this._ds.Tables.Count) {
        frm_preview frmpreview = new frm_preview(this._ds.Tables[e.RowIndex], this._pan, this.cmb_qtr.Text, this.grd_tan.Rows[e.RowIndex].Cells[0].Value.ToString());
        DialogResult dialogResult = frmpreview.ShowDialog();
      }
    }

    /// <summary>
    /// Reloads saved detail rows for one header key from qtddetail and shows them in the preview,
    /// titled with the first cell of grid row index. Nothing is shown when no rows match. The ODBC
    /// branch reads the DBF database without the period folder; the OLE DB branch reads the period
    /// .mdb file.
    /// </summary>
    public void getdetaildata(string parentid, int index) {
      if (_isserver) {
        DateTime now = DateTime.Now;
        string str2 = now.ToString("dd/MM/yyyy");

        OdbcConnection OleCon = new OdbcConnection(_Connectionstringws);
        OdbcCommand OleCmd = new OdbcCommand();


        OleCmd.Connection = OleCon;
        OleCmd.CommandText = "select * from qtddetail where qd_tranno = ?";
        OleCmd.Parameters.AddWithValue("@tranno", parentid);
        DataTable _dt = new DataTable();
        OleCon.Open();
        _dt.Load(OleCmd.ExecuteReader());
        OleCon.Close();
        if (_dt.Rows.Count > 0) {
          frm_preview frmpreview = new frm_preview(_dt, this._pan, this.cmb_qtr.Text, this.grd_tan.Rows[index].Cells[0].Value.ToString());
          DialogResult dialogResult = frmpreview.ShowDialog();
        }
      } else {
        OleDbConnection OleCon = new OleDbConnection(@"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + _connectionString + "");
        OleDbCommand OleCmd = new OleDbCommand();
        OleCmd.Connection = OleCon;
        OleCmd.CommandText = "select * from qtddetail where qd_tranno = ?";
        OleCmd.Parameters.AddWithValue("@tranno", parentid);
        DataTable _dt = new DataTable();
        OleCon.Open();
        _dt.Load(OleCmd.ExecuteReader());
        OleCon.Close();
        if (_dt.Rows.Count > 0) {
          frm_preview frmpreview = new frm_preview(_dt, _pan, cmb_qtr.Text, grd_tan.Rows[index].Cells[0].Value.ToString());
          DialogResult dialogResult = frmpreview.ShowDialog();
        }
      }
    }

    /// <summary>
    /// Choosing a period makes the submit button visible again.
    /// </summary>
    private void cmb_qtr_SelectionChangeCommitted(object sender, EventArgs e) {
      this.btn_submit.Visible = true;
    }

    protected override void Dispose(bool disposing) {
      if (disposing && components != null) components.Dispose();
      base.Dispose(disposing);
    }

    /// <summary>
    /// Lays out the controls and wires their events. pictureBox1 refreshes the captcha, the grid's
    /// CellClick and CellDoubleClick both open the preview, and the progress bar's Maximum of 20
    /// matches the last listing page. Grid columns bind by DataPropertyName, and tstatus is hidden.
    /// </summary>
    private void InitializeComponent() {
      ComponentResourceManager resources = new ComponentResourceManager(typeof(Frm_demandstatus));
      this.groupBox1 = new GroupBox();
      this.lbl_tanname = new Label();
      this.lbl_telnum = new Label();
      this.pictureBox1 = new PictureBox();
      this.groupBox2 = new GroupBox();
      this.cmb_qtr = new ComboBox();
      this.Period = new Label();
      this.txt_tanno = new TextBox();
      this.grd_tan = new DataGridView();
      this.btn_submit = new Button();
      this.pictureBox2 = new PictureBox();
      this.lbl_tanno = new Label();
      this.progressBar1 = new ProgressBar();
      this.lbl_process = new Label();
      this.Column1 = new DataGridViewTextBoxColumn();
      this.Column2 = new DataGridViewTextBoxColumn();
      this.Column3 = new DataGridViewTextBoxColumn();
      this.Column4 = new DataGridViewLinkColumn();
      this.tstatus = new DataGridViewTextBoxColumn();
      this.groupBox1.SuspendLayout();
      ((ISupportInitialize)this.pictureBox1).BeginInit();
      this.groupBox2.SuspendLayout();
      ((ISupportInitialize)this.grd_tan).BeginInit();
      ((ISupportInitialize)this.pictureBox2).BeginInit();
      this.SuspendLayout();
      this.groupBox1.Controls.Add((Control)this.lbl_tanname);
      this.groupBox1.Controls.Add((Control)this.lbl_telnum);
      this.groupBox1.Controls.Add((Control)this.pictureBox1);
      this.groupBox1.Controls.Add((Control)this.groupBox2);
      this.groupBox1.Controls.Add((Control)this.txt_tanno);
      this.groupBox1.Controls.Add((Control)this.grd_tan);
      this.groupBox1.Controls.Add((Control)this.btn_submit);
      this.groupBox1.Controls.Add((Control)this.pictureBox2);
      this.groupBox1.Controls.Add((Control)this.lbl_tanno);
      this.groupBox1.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Bold);
      this.groupBox1.Location = new Point(19, 22);
      this.groupBox1.Name = "groupBox1";
      this.groupBox1.Size = new Size(859, 453);
      this.groupBox1.TabIndex = 0;
      this.groupBox1.TabStop = false;
      this.groupBox1.Text = "TAN Detail";
      this.groupBox1.Enter += new EventHandler(this.groupBox1_Enter);
      this.lbl_tanname.AutoSize = true;
      this.lbl_tanname.Location = new Point(20, 84);
      this.lbl_tanname.Name = "lbltanname";
      this.lbl_tanname.Size = new Size(0, 17);
      this.lbl_tanname.TabIndex = 12;
      this.lbl_telnum.AutoSize = true;
      this.lbl_telnum.Font = new Font("Microsoft Sans Serif", 7.5f, FontStyle.Bold, GraphicsUnit.Point, 0);
      this.lbl_telnum.Location = new Point(18, 153);
      this.lbl_telnum.Name = "lbl_username";
      this.lbl_telnum.Size = new Size(76, 15);
      this.lbl_telnum.TabIndex = 11;

      this.pictureBox1.Image = (Image)resources.GetObject("pictureBox1.Image");
      this.pictureBox1.Location = new Point(273, 142);
      this.pictureBox1.Name = "pictureBox1";
      this.pictureBox1.Size = new Size(34, 26);
      this.pictureBox1.TabIndex = 10;
      this.pictureBox1.TabStop = false;
      this.pictureBox1.Click += new EventHandler(this.RefreshGrdStatus);
      this.groupBox2.Controls.Add((Control)this.cmb_qtr);
      this.groupBox2.Controls.Add((Control)this.Period);
      this.groupBox2.Font = new Font("Microsoft Sans Serif", 9.75f, FontStyle.Bold, GraphicsUnit.Point, 0);
      this.groupBox2.Location = new Point(15, 80);
      this.groupBox2.Name = "groupBox2";
      this.groupBox2.Size = new Size(329, 55);
      this.groupBox2.TabIndex = 9;
      this.groupBox2.TabStop = false;
      this.groupBox2.Text = "Period";
      this.cmb_qtr.FormattingEnabled = true;
      this.cmb_qtr.Location = new Point(178, 21);
      this.cmb_qtr.Name = "cmb_qtr";
      this.cmb_qtr.Size = new Size(113, 24);
      this.cmb_qtr.TabIndex = 1;
      this.cmb_qtr.SelectionChangeCommitted += new EventHandler(this.cmb_qtr_SelectionChangeCommitted);
      this.Period.AutoSize = true;
      this.Period.Location = new Point(76, 24);
      this.Period.Name = "lbl_pan";
      this.Period.Size = new Size(45, 17);
      this.Period.TabIndex = 0;
      this.Period.Text = "Period";
      this.txt_tanno.Location = new Point(178, 146);
      this.txt_tanno.Name = "txt_tanno";
      this.txt_tanno.Size = new Size(79, 22);
      this.txt_tanno.TabIndex = 7;
      this.grd_tan.AllowUserToDeleteRows = false;
      this.grd_tan.AllowUserToOrderColumns = true;
      this.grd_tan.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
      this.grd_tan.Columns.AddRange(new DataGridViewColumn[5]
      {
        (DataGridViewColumn) this.Column1,
        (DataGridViewColumn) this.Column2,
        (DataGridViewColumn) this.Column3,
        (DataGridViewColumn) this.Column4,
        (DataGridViewColumn) this.tstatus
      });
      this.grd_tan.GridColor = SystemColors.ActiveCaption;
      this.grd_tan.Location = new Point(15, 179);
      this.grd_tan.Name = "grd_tan";
      this.grd_tan.Size = new Size(827, 233);
      this.grd_tan.TabIndex = 6;
      this.grd_tan.CellDoubleClick += new DataGridViewCellEventHandler(this.grd_tan_CellDoubleClick);
      this.grd_tan.CellClick += new DataGridViewCellEventHandler(this.grd_tan_CellContentClick);
      this.btn_submit.Font = new Font("Microsoft Sans Serif", 7.5f, FontStyle.Bold);
      this.btn_submit.Location = new Point(21, 421);
      this.btn_submit.Name = "btn_submit";
      this.btn_submit.Size = new Size(101, 27);
      this.btn_submit.TabIndex = 2;
      this.btn_submit.Text = "Submit";
      this.btn_submit.UseVisualStyleBackColor = true;
      this.btn_submit.Click += new EventHandler(this.btn_submit_Click);
      this.pictureBox2.Location = new Point(178, 97);
      this.pictureBox2.Name = "pictureBox2";
      this.pictureBox2.Size = new Size(129, 39);
      this.pictureBox2.TabIndex = 4;
      this.pictureBox2.TabStop = false;
      this.lbl_tanno.AutoSize = true;
      this.lbl_tanno.Font = new Font("Microsoft Sans Serif", 7.5f, FontStyle.Bold, GraphicsUnit.Point, 0);
      this.lbl_tanno.Location = new Point(18, 18);
      this.lbl_tanno.Name = "lbl_tanno";
      this.lbl_tanno.Size = new Size(36, 15);
      this.lbl_tanno.TabIndex = 0;
      this.lbl_tanno.Text = "TAN:";
      this.progressBar1.Location = new Point(490, 480);
      this.progressBar1.Maximum = 20;
      this.progressBar1.Name = "progressBar1";
      this.progressBar1.Size = new Size(378, 27);
      this.progressBar1.Step = 10;
      this.progressBar1.TabIndex = 25;
      this.lbl_process.AutoSize = true;
      this.lbl_process.Font = new Font("Microsoft Sans Serif", 9f, FontStyle.Bold, GraphicsUnit.Point, 0);
      this.lbl_process.Location = new Point(223, 488);
      this.lbl_process.Name = "lbl_process";
      this.lbl_process.Size = new Size(261, 18);
      this.lbl_process.TabIndex = 3;
      this.Column1.DataPropertyName = "qd_udate";
      this.Column1.HeaderText = "qd_udate";
      this.Column1.Name = "qd_udate";
      this.Column2.DataPropertyName = "qd_Entdate";
      this.Column2.HeaderText = "Upload Date";
      this.Column2.Name = "qd_Entdate";
      this.Column3.DataPropertyName = "qd_Rstatus";
      this.Column3.HeaderText = "Form Status";
      this.Column3.Name = "qd_Rstatus";
      this.Column4.HeaderText = "";
      this.Column4.LinkBehavior = LinkBehavior.HoverUnderline;
      this.Column4.Name = "Column4";
      this.Column4.Resizable = DataGridViewTriState.True;
      this.Column4.Text = "";
      this.Column4.ToolTipText = "";
      this.Column4.UseColumnTextForLinkValue = true;
      this.tstatus.DataPropertyName = "tstatus";
      this.tstatus.FillWeight = 84.21635f;
      this.tstatus.HeaderText = "tstatus";
      this.tstatus.Name = "tstatus";
      this.tstatus.Visible = false;
      this.tstatus.Width = 29;
      this.AutoScaleDimensions = new SizeF(7f, 16f);
      this.AutoScaleMode = AutoScaleMode.Font;
      this.ClientSize = new Size(899, 530);
      this.Controls.Add((Control)this.lbl_process);
      this.Controls.Add((Control)this.progressBar1);
      this.Controls.Add((Control)this.groupBox1);
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "frm_demandstatus";
      this.StartPosition = FormStartPosition.CenterScreen;
      this.Text = "TDS CPC-Utility :: TAN Formsubmitted Status Check:: TRACES-Reconcilation Services ";
      this.Load += new EventHandler(this.Frm_demandstatus_Load);
      this.groupBox1.ResumeLayout(false);
      this.groupBox1.PerformLayout();
      ((ISupportInitialize)this.pictureBox1).EndInit();
      this.groupBox2.ResumeLayout(false);
      this.groupBox2.PerformLayout();
      ((ISupportInitialize)this.grd_tan).EndInit();
      ((ISupportInitialize)this.pictureBox2).EndInit();
      this.ResumeLayout(false);
      this.PerformLayout();
    }
  }
}
