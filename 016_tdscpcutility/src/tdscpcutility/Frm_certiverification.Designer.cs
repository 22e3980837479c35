using System;
using System.ComponentModel;
using System.Data;
using System.Data.Odbc;
using System.Data.OleDb;
using System.Drawing;
using System.IO;
using System.Net;
using System.Text;
using System.Web;
using System.Windows.Forms;
using App.Resources;

namespace tdscpcutility {
public partial class Frm_certiverification : Form {
  string userId = "";
  string userPassword = "";
  string accountCode = "";
  string outputFolder = "";
  bool completed = false;
  DataSet loginData = new DataSet();
  bool useOdbc = (AppSettings.odbcEnabled);
  string databaseFile = Path.Combine(Application.StartupPath, AppSettings.periodCode) + 
                       ResourceLoader2.oy(11609) + 
                       AppSettings.periodNumber + 
                       ResourceLoader2.oy(11620);
  string odbcConnectionString = ResourceLoader2.oy(11629) + 
                                AppSettings.databaseServer + 
                                ResourceLoader2.oy(11708) + 
                                AppSettings.databasePath + 
                                ResourceLoader2.oy(11721) + 
                                AppSettings.periodNumber + 
                                ResourceLoader2.oy(11756);
  string userAgent = ResourceLoader2.oy(11278);
  CookieContainer cookies;
  HttpWebRequest request;
  HttpWebResponse response;
  string pageUrl = "";
  string pageHtml = "";
  byte[] postBytes;
  string responseUrl = "";
  string referer = "";
  string postData = "";
  bool loggedIn = false;
  DataTable resultTable;
  IContainer components;
  ComboBox yearComboBox;
  TextBox captchaTextBox;
  DataGridView resultGrid;
  GroupBox mainGroupBox;
  Label statusLabel;
  PictureBox refreshPictureBox;
  GroupBox yearGroupBox;
  Label yearLabel;
  Button submitButton;
  PictureBox captchaPictureBox;
  Label captchaLabel;

  public Frm_certiverification() {
    this.InitializeComponent();
  }

  void StartVerification() {
    this.outputFolder = AppSettings.outputFolder;
    this.VerifyCertificates();
    this.completed = ResourceLoader.lt(6428) != 0;
    if (!this.completed)
      return;
    MessageBox.Show(ResourceLoader2.oy(25466));
    this.Close();
  }

  void LoadCredentials() {
    if (this.useOdbc) {
      new OdbcDataAdapter(new OdbcCommand(ResourceLoader2.oy(8708)) {
        Connection = new OdbcConnection(this.odbcConnectionString)
      }).Fill(this.loginData);
      if (this.loginData.Tables.Count <= ResourceLoader.lt(6468))
        return;
      if (this.loginData.Tables[ResourceLoader.lt(6472)].Rows.Count <= ResourceLoader.lt(6476))
        return;
      this.userId = this.loginData.Tables[ResourceLoader.lt(6480)].Rows[ResourceLoader.lt(6484)][ResourceLoader2.oy(8602)].ToString();
      this.userPassword = this.loginData.Tables[ResourceLoader.lt(6488)].Rows[ResourceLoader.lt(6492)][ResourceLoader2.oy(8625)].ToString();
      this.accountCode = this.loginData.Tables[ResourceLoader.lt(6496)].Rows[ResourceLoader.lt(6500)][ResourceLoader2.oy(8648)].ToString();
    } else {
      new OleDbDataAdapter(new OleDbCommand(ResourceLoader2.oy(8395)) {
        Connection = new OleDbConnection(ResourceLoader2.oy(8225) + this.databaseFile)
      }).Fill(this.loginData);
      if (this.loginData.Tables.Count <= ResourceLoader.lt(6432))
        return;
      if (this.loginData.Tables[ResourceLoader.lt(6436)].Rows.Count <= ResourceLoader.lt(6440))
        return;
      this.userId = this.loginData.Tables[ResourceLoader.lt(6444)].Rows[ResourceLoader.lt(6448)][ResourceLoader2.oy(8602)].ToString().Trim();
      this.userPassword = this.loginData.Tables[ResourceLoader.lt(6452)].Rows[ResourceLoader.lt(6456)][ResourceLoader2.oy(8625)].ToString().Trim();
      this.accountCode = this.loginData.Tables[ResourceLoader.lt(6460)].Rows[ResourceLoader.lt(6464)][ResourceLoader2.oy(8648)].ToString().Trim();
    }
  }

  void RefreshCaptcha_Click(object obj, EventArgs eventArgs) {
    string address = "";
    int port = ResourceLoader.lt(6504);
    string userName = "";
    string password = "";
    string domain = "";
    WebProxy proxy = null;
    OnlineChallan.getproxySetting(Application.StartupPath, ref address, ref port, ref userName, ref password);
    if (address.Trim().Length > ResourceLoader.lt(6508)) {
      proxy = new WebProxy((address.ToLower().StartsWith(ResourceLoader2.oy(300)) ? "" : ResourceLoader2.oy(309)) + address + (port > ResourceLoader.lt(6512) ? (ResourceLoader2.oy(324) + port.ToString()) : ""), ResourceLoader.lt(6516) != 0);
      if (userName != "" && password != "") {
        NetworkCredential networkCredential = new NetworkCredential(userName, password, domain);
        proxy.UseDefaultCredentials = (ResourceLoader.lt(6520) != 0);
        proxy.Credentials = networkCredential;
      } else
        proxy.Credentials = CredentialCache.DefaultCredentials;
    }
    this.pageUrl = ResourceLoader2.oy(7876);
    this.request = (HttpWebRequest) WebRequest.Create(this.pageUrl);
    if (address.Trim().Length > ResourceLoader.lt(6524))
      this.request.Proxy = proxy;
    this.request.Method = ResourceLoader2.oy(410);
    this.request.Accept = ResourceLoader2.oy(7525);
    this.request.UserAgent = this.userAgent;
    this.request.CookieContainer = this.cookies;
    this.response = (HttpWebResponse) this.request.GetResponse();
    try {
      Stream responseStream = this.response.GetResponseStream();
      if (responseStream == null)
        return;
      using (Image image = Image.FromStream(responseStream))
        this.captchaPictureBox.Image = new Bitmap(image);
    } finally {
      this.response.Close();
    }
  }

  void VerifyCertificates() {
    string address = "";
    int port = ResourceLoader.lt(6684);
    string userName = "";
    string password = "";
    string domain = "";
    WebProxy proxy = null;
    OnlineChallan.getproxySetting(Application.StartupPath, ref address, ref port, ref userName, ref password);
    if (address.Trim().Length > ResourceLoader.lt(6688)) {
      proxy = new WebProxy((address.ToLower().StartsWith(ResourceLoader2.oy(300)) ? "" : ResourceLoader2.oy(309)) + 
                                    address + 
                                    (port > ResourceLoader.lt(6692) ? 
                                                           (ResourceLoader2.oy(324) + port.ToString()) : 
                                                           ""), ResourceLoader.lt(6696) != 0);
      if (userName != "" && password != "") {
        NetworkCredential networkCredential = new NetworkCredential(userName, password, domain);
        proxy.UseDefaultCredentials = (ResourceLoader.lt(6700) != 0);
        proxy.Credentials = networkCredential;
      } else
        proxy.Credentials = CredentialCache.DefaultCredentials;
    }
    if (this.captchaTextBox.Text.Length < ResourceLoader.lt(6704)) {
      MessageBox.Show(ResourceLoader2.oy(8976));
      return;
    }
    this.resultGrid.DataSource = null;
    if (this.yearComboBox.SelectedIndex <= ResourceLoader.lt(6708)) {
      MessageBox.Show(ResourceLoader2.oy(26126));
      // Load presets the year from periodCode; a preset that the list does not hold is still sent.
      if (this.yearComboBox.Text == "" || this.yearComboBox.Text != AppSettings.periodCode)
        return;
    }
    if (!this.loggedIn) {
      Application.DoEvents();
      string str1 = this.userId + ResourceLoader2.oy(9258) + this.accountCode;
      this.pageUrl = ResourceLoader2.oy(9261);
      this.request = (HttpWebRequest) WebRequest.Create(this.pageUrl);
      if (address.Trim().Length > ResourceLoader.lt(6712))
        this.request.Proxy = proxy;
      this.request.Method = ResourceLoader2.oy(1047);
      this.request.Referer = this.referer;
      this.request.CookieContainer = this.cookies;
      this.request.Accept = ResourceLoader2.oy(7525);
      this.request.UserAgent = this.userAgent;
      this.request.ContentType = ResourceLoader2.oy(1056);
      this.postData = ResourceLoader2.oy(9354) + HttpUtility.UrlEncode(this.userId) + 
                      ResourceLoader2.oy(9373) + str1 + 
                      ResourceLoader2.oy(9398) + HttpUtility.UrlEncode(this.userPassword) + 
                      ResourceLoader2.oy(9445) + this.accountCode + 
                      ResourceLoader2.oy(9466) + this.captchaTextBox.Text;
      using (Stream requestStream = this.request.GetRequestStream()) {
        this.postBytes = Encoding.ASCII.GetBytes(this.postData);
        requestStream.Write(this.postBytes, ResourceLoader.lt(6760), this.postBytes.Length);
        requestStream.Close();
      }
      this.response.GetResponseStream();
      this.response = (HttpWebResponse) this.request.GetResponse();
      this.referer = this.response.ResponseUri.ToString();
      if (this.referer != ResourceLoader2.oy(9748)) {
        MessageBox.Show(ResourceLoader2.oy(9881));
        this.Close();
        return;
      }
      this.yearComboBox.Enabled = ResourceLoader.lt(6764) != 0;
      this.loggedIn = (ResourceLoader.lt(6768) != 0);
      this.pageHtml = new StreamReader(this.response.GetResponseStream()).ReadToEnd();
      this.response.Close();
    }
    string startYear = this.yearComboBox.Text.Split(ResourceLoader2.oy(19925).ToCharArray())[ResourceLoader.lt(6772)];
    this.pageUrl = ResourceLoader2.oy(26199);
    this.request = (HttpWebRequest) WebRequest.Create(this.pageUrl);
    if (address.Trim().Length > ResourceLoader.lt(6776))
      this.request.Proxy = proxy;
    this.request.Method = ResourceLoader2.oy(410);
    this.request.Accept = ResourceLoader2.oy(7525);
    this.request.UserAgent = this.userAgent;
    this.request.CookieContainer = this.cookies;
    this.response = (HttpWebResponse) this.request.GetResponse();
    if (this.response.ResponseUri.ToString() == ResourceLoader2.oy(8099)) {
      this.response.Close();
      MessageBox.Show(ResourceLoader2.oy(10593));
      this.Frm_certiverification_Load(new object(), null);
      return;
    }
    using (StreamReader reader = new StreamReader(this.response.GetResponseStream()))
      this.pageHtml = reader.ReadToEnd();
    this.response.Close();
    this.referer = this.pageUrl;
    this.postData = ResourceLoader2.oy(26318) + DateTime.Now.Ticks.ToString() + ResourceLoader2.oy(26353);
    string requestPageUrl = ResourceLoader2.oy(26416) + this.outputFolder + 
                            ResourceLoader2.oy(26556) + startYear + 
                            ResourceLoader2.oy(26587) + this.postData + 
                            ResourceLoader2.oy(17879);
    string responseText = this.GetWebResponseString(requestPageUrl, ResourceLoader2.oy(26199), ResourceLoader2.oy(1047), ResourceLoader2.oy(26610), this.cookies, null, this.postData);
    this.resultTable = this.JsonStringToDataTable(responseText);
    if (this.resultTable.Columns.Count > ResourceLoader.lt(6812)) {
      this.SaveResult();
      return;
    }
    MessageBox.Show(ResourceLoader2.oy(26703));
    this.Close();
  }

  void submitButton_Click(object obj, EventArgs eventArgs) {
    this.StartVerification();
  }

  void SaveResult() {
    if (this.useOdbc) {
      OdbcConnection odbcConnection = new OdbcConnection(this.odbcConnectionString);
      OdbcCommand odbcCommand = new OdbcCommand();
      odbcCommand.Connection = odbcConnection;
      foreach (DataRow current in this.resultTable.Rows) {
        if (odbcConnection.State == ConnectionState.Closed)
          odbcConnection.Open();
        string str = ResourceLoader2.oy(26784) + 
                     SqlText(current[ResourceLoader.lt(6828)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(6840)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(6852)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(6864)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(6876)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(6888)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(6900)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(6912)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(6924)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(6936)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(6948)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(6960)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(6972)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(6984)]) + 
                     ResourceLoader2.oy(27142) + 
                     DateTime.Now.ToString(ResourceLoader2.oy(27149)) + 
                     ResourceLoader2.oy(27202);
        odbcCommand.CommandText = str;
        odbcCommand.ExecuteNonQuery();
        this.completed = (ResourceLoader.lt(7000) != 0);
      }
      MessageBox.Show(ResourceLoader2.oy(25466));
      if ((int) odbcConnection.State != ResourceLoader.lt(7004))
        return;
      odbcConnection.Close();
    } else {
      OleDbConnection oleDbConnection = new OleDbConnection(ResourceLoader2.oy(8225) + this.databaseFile);
      OleDbCommand oleDbCommand = new OleDbCommand();
      oleDbCommand.Connection = oleDbConnection;
      foreach (DataRow current in this.resultTable.Rows) {
        if (oleDbConnection.State == ConnectionState.Closed)
          oleDbConnection.Open();
        string str = ResourceLoader2.oy(26784) + 
                     SqlText(current[ResourceLoader.lt(7020)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(7032)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(7044)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(7056)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(7068)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(7080)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(7092)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(7104)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(7116)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(7128)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(7140)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(7152)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(7164)]) + 
                     ResourceLoader2.oy(27142) + 
                     SqlText(current[ResourceLoader.lt(7176)]) + 
                     ResourceLoader2.oy(27142) + 
                     DateTime.Now.ToString(ResourceLoader2.oy(27149)) + 
                     ResourceLoader2.oy(27202);
        oleDbCommand.CommandText = str;
        oleDbCommand.ExecuteNonQuery();
        this.completed = (ResourceLoader.lt(7192) != 0);
      }
      MessageBox.Show(ResourceLoader2.oy(25466));
      if ((int) oleDbConnection.State != ResourceLoader.lt(7196))
        return;
      oleDbConnection.Close();
    }
  }

  void FillYears() {
    this.yearComboBox.Items.Add(ResourceLoader2.oy(27207));
    for (int index = ResourceLoader.lt(7200); index <= DateTime.Now.Year; index += ResourceLoader.lt(7208))
      this.yearComboBox.Items.Add(index.ToString() + ResourceLoader2.oy(19925) + (index + ResourceLoader.lt(7204)).ToString());
  }

  protected override void Dispose(bool disposing) {
    if (disposing && this.components != null)
      this.components.Dispose();
    base.Dispose(disposing);
  }

  void InitializeComponent() {
    ComponentResourceManager resources = new ComponentResourceManager(typeof (Frm_certiverification));
    this.yearComboBox = new ComboBox();
    this.captchaTextBox = new TextBox();
    this.resultGrid = new DataGridView();
    this.mainGroupBox = new GroupBox();
    this.statusLabel = new Label();
    this.refreshPictureBox = new PictureBox();
    this.yearGroupBox = new GroupBox();
    this.yearLabel = new Label();
    this.submitButton = new Button();
    this.captchaPictureBox = new PictureBox();
    this.captchaLabel = new Label();
    ((ISupportInitialize) this.resultGrid).BeginInit();
    this.mainGroupBox.SuspendLayout();
    ((ISupportInitialize) this.refreshPictureBox).BeginInit();
    this.yearGroupBox.SuspendLayout();
    ((ISupportInitialize) this.captchaPictureBox).BeginInit();
    this.SuspendLayout();
    this.yearComboBox.FormattingEnabled = (ResourceLoader.lt(7212) != 0);
    this.yearComboBox.Location = new Point(ResourceLoader.lt(7216), ResourceLoader.lt(7220));
    this.yearComboBox.Name = ResourceLoader2.oy(27224);
    this.yearComboBox.Size = new Size(ResourceLoader.lt(7224), ResourceLoader.lt(7228));
    this.yearComboBox.TabIndex = ResourceLoader.lt(7232);
    this.captchaTextBox.Location = new Point(ResourceLoader.lt(7236), ResourceLoader.lt(7240));
    this.captchaTextBox.Name = ResourceLoader2.oy(18765);
    this.captchaTextBox.Size = new Size(ResourceLoader.lt(7244), ResourceLoader.lt(7248));
    this.captchaTextBox.TabIndex = ResourceLoader.lt(7252);
    this.resultGrid.AllowUserToDeleteRows = (ResourceLoader.lt(7256) != 0);
    this.resultGrid.AllowUserToOrderColumns = (ResourceLoader.lt(7260) != 0);
    this.resultGrid.ColumnHeadersHeightSizeMode = (DataGridViewColumnHeadersHeightSizeMode) ResourceLoader.lt(7264);
    this.resultGrid.GridColor = Color.FromKnownColor(KnownColor.ActiveCaption);
    this.resultGrid.Location = new Point(ResourceLoader.lt(7268), ResourceLoader.lt(7272));
    this.resultGrid.Name = ResourceLoader2.oy(1);
    this.resultGrid.Size = new Size(ResourceLoader.lt(7276), ResourceLoader.lt(7280));
    this.resultGrid.TabIndex = ResourceLoader.lt(7284);
    this.mainGroupBox.Controls.Add(this.statusLabel);
    this.mainGroupBox.Controls.Add(this.refreshPictureBox);
    this.mainGroupBox.Controls.Add(this.yearGroupBox);
    this.mainGroupBox.Controls.Add(this.captchaTextBox);
    this.mainGroupBox.Controls.Add(this.resultGrid);
    this.mainGroupBox.Controls.Add(this.submitButton);
    this.mainGroupBox.Controls.Add(this.captchaPictureBox);
    this.mainGroupBox.Controls.Add(this.captchaLabel);
    this.mainGroupBox.Font = new Font(ResourceLoader2.oy(18037), ResourceLoader.zp(7288), (FontStyle) ResourceLoader.lt(7292));
    this.mainGroupBox.Location = new Point(ResourceLoader.lt(7296), ResourceLoader.lt(7300));
    this.mainGroupBox.Name = ResourceLoader2.oy(18128);
    this.mainGroupBox.Size = new Size(ResourceLoader.lt(7304), ResourceLoader.lt(7308));
    this.mainGroupBox.TabIndex = ResourceLoader.lt(7312);
    this.mainGroupBox.TabStop = (ResourceLoader.lt(7316) != 0);
    this.mainGroupBox.Text = ResourceLoader2.oy(27243);
    this.statusLabel.AutoSize = (ResourceLoader.lt(7320) != 0);
    this.statusLabel.Font = new Font(ResourceLoader2.oy(18037), ResourceLoader.zp(7324), (FontStyle) ResourceLoader.lt(7328), (GraphicsUnit) ResourceLoader.lt(7332), (byte) ResourceLoader.lt(7336));
    this.statusLabel.Location = new Point(ResourceLoader.lt(7340), ResourceLoader.lt(7344));
    this.statusLabel.Name = ResourceLoader2.oy(27300);
    this.statusLabel.Size = new Size(ResourceLoader.lt(7348), ResourceLoader.lt(7352));
    this.statusLabel.TabIndex = ResourceLoader.lt(7356);
    this.refreshPictureBox.Image = (Image) resources.GetObject(ResourceLoader2.oy(27323));
    this.refreshPictureBox.Location = new Point(ResourceLoader.lt(7360), ResourceLoader.lt(7364));
    this.refreshPictureBox.Name = ResourceLoader2.oy(27358);
    this.refreshPictureBox.Size = new Size(ResourceLoader.lt(7368), ResourceLoader.lt(7372));
    this.refreshPictureBox.TabIndex = ResourceLoader.lt(7376);
    this.refreshPictureBox.TabStop = (ResourceLoader.lt(7380) != 0);
    this.refreshPictureBox.Click += new EventHandler(this.RefreshCaptcha_Click);
    this.yearGroupBox.Controls.Add(this.yearComboBox);
    this.yearGroupBox.Controls.Add(this.yearLabel);
    this.yearGroupBox.Font = new Font(ResourceLoader2.oy(18037), ResourceLoader.zp(7384), (FontStyle) ResourceLoader.lt(7388), (GraphicsUnit) ResourceLoader.lt(7392), (byte) ResourceLoader.lt(7396));
    this.yearGroupBox.Location = new Point(ResourceLoader.lt(7400), ResourceLoader.lt(7404));
    this.yearGroupBox.Name = ResourceLoader2.oy(18611);
    this.yearGroupBox.Size = new Size(ResourceLoader.lt(7408), ResourceLoader.lt(7412));
    this.yearGroupBox.TabIndex = ResourceLoader.lt(7416);
    this.yearGroupBox.TabStop = (ResourceLoader.lt(7420) != 0);
    this.yearGroupBox.Text = ResourceLoader2.oy(27381);
    this.yearLabel.AutoSize = (ResourceLoader.lt(7424) != 0);
    this.yearLabel.Location = new Point(ResourceLoader.lt(7428), ResourceLoader.lt(7432));
    this.yearLabel.Name = ResourceLoader2.oy(2883);
    this.yearLabel.Size = new Size(ResourceLoader.lt(7436), ResourceLoader.lt(7440));
    this.yearLabel.TabIndex = ResourceLoader.lt(7444);
    this.yearLabel.Text = ResourceLoader2.oy(90);
    this.submitButton.Font = new Font(ResourceLoader2.oy(18037), ResourceLoader.zp(7448), (FontStyle) ResourceLoader.lt(7452));
    this.submitButton.Location = new Point(ResourceLoader.lt(7456), ResourceLoader.lt(7460));
    this.submitButton.Name = ResourceLoader2.oy(11136);
    this.submitButton.Size = new Size(ResourceLoader.lt(7464), ResourceLoader.lt(7468));
    this.submitButton.TabIndex = ResourceLoader.lt(7472);
    this.submitButton.Text = ResourceLoader2.oy(27424);
    this.submitButton.UseVisualStyleBackColor = (ResourceLoader.lt(7476) != 0);
    this.submitButton.Click += new EventHandler(this.submitButton_Click);
    this.captchaPictureBox.Location = new Point(ResourceLoader.lt(7480), ResourceLoader.lt(7484));
    this.captchaPictureBox.Name = ResourceLoader2.oy(3097);
    this.captchaPictureBox.Size = new Size(ResourceLoader.lt(7488), ResourceLoader.lt(7492));
    this.captchaPictureBox.TabIndex = ResourceLoader.lt(7496);
    this.captchaPictureBox.TabStop = (ResourceLoader.lt(7500) != 0);
    this.captchaLabel.AutoSize = (ResourceLoader.lt(7504) != 0);
    this.captchaLabel.Font = new Font(ResourceLoader2.oy(18037), ResourceLoader.zp(7508), (FontStyle) ResourceLoader.lt(7512), (GraphicsUnit) ResourceLoader.lt(7516), (byte) ResourceLoader.lt(7520));
    this.captchaLabel.Location = new Point(ResourceLoader.lt(7524), ResourceLoader.lt(7528));
    this.captchaLabel.Name = ResourceLoader2.oy(2847);
    this.captchaLabel.Size = new Size(ResourceLoader.lt(7532), ResourceLoader.lt(7536));
    this.captchaLabel.TabIndex = ResourceLoader.lt(7540);
    this.captchaLabel.Text = ResourceLoader2.oy(18807);
    this.AutoScaleDimensions = new SizeF(ResourceLoader.zp(7544), ResourceLoader.zp(7548));
    this.AutoScaleMode = (AutoScaleMode) ResourceLoader.lt(7552);
    this.ClientSize = new Size(ResourceLoader.lt(7556), ResourceLoader.lt(7560));
    this.Controls.Add(this.mainGroupBox);
    this.Name = ResourceLoader2.oy(27457);
    this.Text = ResourceLoader2.oy(27457);
    this.Load += new EventHandler(this.Frm_certiverification_Load);
    ((ISupportInitialize) this.resultGrid).EndInit();
    this.mainGroupBox.ResumeLayout((ResourceLoader.lt(7564) != 0));
    this.mainGroupBox.PerformLayout();
    ((ISupportInitialize) this.refreshPictureBox).EndInit();
    this.yearGroupBox.ResumeLayout((ResourceLoader.lt(7568) != 0));
    this.yearGroupBox.PerformLayout();
    ((ISupportInitialize) this.captchaPictureBox).EndInit();
    this.ResumeLayout((ResourceLoader.lt(7572) != 0));
  }
}
}
