/*
 * Shows a modal dialog that takes a date range and a typed captcha answer and passes them to
 * OnlineChallan.Downloadcsi. The caller calls Start before showing it, and AppSettings.lastError
 * carries the path from Start to the download call. On load, the form sets the range and fetches a
 * captcha through a new OnlineChallan. OK checks the answer's length and runs the download. On
 * success the form closes; otherwise it clears the answer and loads a fresh captcha through the
 * refresh handler. Each captcha load replaces cOnlineChallan, so the download always goes through
 * the instance that served the image on screen.
 */
using System;
using System.Windows.Forms;
using System.Threading;
using System.Data.SqlClient;
using System.Drawing;
using System.Xml;
using Microsoft.VisualBasic;
using App.Resources;

namespace tdscpcutility
{
    public class CSIFromToDate : Form
    {
        ListView LVChallan;
        string appPath, file_installpath;
        /// <summary>
        /// Set to true only when Downloadcsi succeeds; btnOK_Click reads it to choose between
        /// closing and retrying.
        /// </summary>
        bool IsConfirmed;

        string captchaText;

        Image captchaImage1;

        /// <summary>
        /// Replaced on every captcha load, in both CSIFromToDate_Load and pictureBox2_Click.
        /// </summary>
        OnlineChallan cOnlineChallan;

        System.IO.StreamReader objStreamReader;

        private System.ComponentModel.IContainer components;
        private DateTimePicker FromDateP1;
        private DateTimePicker ToDateP1;
        private Label label1;
        private Label label2;
        private Button OK;
        private Button btnCancel;
        private Panel panel1;
        private WebControl.WebTextBox txtCaptcha;
        private PictureBox pictureBox1;
        private Label label3;
        private Panel pictureBox2;
        private WebBrowser webBrowser1;

        public CSIFromToDate()
        {
            appPath = "";
            file_installpath = "";
            IsConfirmed = false;
            captchaText = "";
            InitializeComponent();
        }
        /// <summary>
        /// IsdownloadCSI later sends AppSettings.lastError to Downloadcsi, so pfilepath decides the
        /// path that download gets. IsdownloadCSI overwrites file_installpath with the startup
        /// path.
        /// </summary>
        public void Start(string pfilepath, string pfileFullname, string pAppInstallPath)
        {
            AppSettings.lastError = pfilepath;
            appPath = pfileFullname;
            file_installpath = pAppInstallPath;

        }

        public void Start1(ListView pLVChallan)
        {
            LVChallan = pLVChallan;
        }

        public DateTime FromDateP
        {
            get { return FromDateP1.Value; }
            set { FromDateP1.Value = value; }
        }

        public DateTime ToDateP
        {
            get { return ToDateP1.Value; }
            set { ToDateP1.Value = value; }
        }

        private void CSIFromToDate_Load(object sender, EventArgs e)
        {
            // These ServicePointManager settings apply to the whole process, not only this form.
            // With Expect100Continue off, request bodies go out without waiting for an interim 100
            // response.
            System.Net.ServicePointManager.DefaultConnectionLimit = 200;
            System.Net.ServicePointManager.Expect100Continue = false;
            OK.Enabled = true;
            cOnlineChallan = new OnlineChallan();

            // At this point ToDateP1 still holds the picker's initial value. AddMonths clamps the
            // day, so a to-date on the 31st gives a from-date on the last day of the target month.
            DateTime toD = ToDateP1.Value;
            FromDateP1.Value = toD.AddMonths(-3);
            // This assignment raises ToDateP1_ValueChanged. Now is not later than the Now read in
            // the handler, so no warning appears.
            ToDateP1.Value = System.DateTime.Now;

            string error = "";
            AppSettings.lastBookEntry = "";
            captchaImage1 = cOnlineChallan.LoadCaptcha(out error);
            pictureBox1.Image = captchaImage1;
            // OK stays enabled even when the captcha failed to load, so the user can press the
            // refresh panel and try again.
            if (error != "")
            {
                OK.Enabled = true;
                AppSettings.isDebug = false;
                MessageBox.Show(error, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            OK.Visible = true;
        }

        /// <summary>
        /// Each field falls back on its own. A missing node throws on InnerXml and gets its
        /// default. A port that is not numeric becomes 80. If the file cannot be loaded, the outer
        /// catch leaves the ref values as they came in.
        /// </summary>
        public static void getproxySetting(string path, ref string name, ref int port, ref string uname, ref string pwd)
        {
            try
            {
                if (System.IO.File.Exists(path + "\\Proxy.xml"))
                {
                    XmlDocument doc = new XmlDocument();
                    // A null resolver keeps the loader from fetching external DTDs or entities.
                    doc.XmlResolver = null;
                    doc.Load(path + "\\Proxy.xml");
                    try
                    {
                        name = doc.SelectSingleNode("//Data/Proxy_Name").InnerXml;
                    }
                    catch (Exception)
                    {
                        name = "";
                    }
                    try
                    {
                        port = Convert.ToInt32(doc.SelectSingleNode("//Data/Proxy_Port").InnerXml);
                    }
                    catch (Exception)
                    {
                        port = 80;
                    }
                    try
                    {
                        uname = doc.SelectSingleNode("//Data/Proxy_Username").InnerXml;
                    }
                    catch (Exception)
                    {
                        uname = "";
                    }
                    try
                    {
                        pwd = doc.SelectSingleNode("//Data/Proxy_Password").InnerXml;
                    }
                    catch (Exception)
                    {
                        pwd = "";
                    }
                }
                else
                {
                    // A missing file gets the same values as a file whose nodes are all missing.
                    name = "";
                    port = 80;
                    uname = "";
                    pwd = "";
                }
            }
            catch (Exception)
            {
            }
        }

        private void browser()
        {
            try
            {
                webBrowser1.Navigate("javascript: info.generate.generatecaptcha()");
                // DoEvents pumps pending messages so the navigation can start before Sleep blocks
                // the UI thread for one second.
                Application.DoEvents();
                Thread.Sleep(1000);
            }
            catch (Exception)
            {
            }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            captchaText = txtCaptcha.Text;
            AppSettings.isDebug = false;
            // The length is measured after Trim, so padding does not count: " ab c " trims to "AB
            // C", which is 4 characters long and is rejected. captchaText itself is sent
            // untrimmed.
            if (captchaText.ToUpper().Trim().Length < 5)
            {
                MessageBox.Show("The Captcha must be 5 letter/no!!");
                txtCaptcha.Focus();
                return;
            }
            ValidateTDS.TurnOFFCapsLockKey();
            IsdownloadCSI(captchaText);
            DialogResult = DialogResult.OK;

            if (IsConfirmed)
            {
                this.Close();
            }
            else
            {
                txtCaptcha.Text = "";
                txtCaptcha.Focus();
                // Loads a new captcha through the refresh handler, which also creates a new
                // cOnlineChallan for the next attempt.
                pictureBox2_Click(null, null);
            }
        }

        private void btnCancle_Click(object sender, EventArgs e)
        {
            AppSettings.isDebug = false;
            this.Close();
        }

        /// <summary>
        /// The OK handler ignores the return value and reads IsConfirmed instead.
        /// </summary>
        private Boolean IsdownloadCSI(string captcha)
        {
            IsConfirmed = false;

            file_installpath = Application.StartupPath;

            // The dates go out as dd.MM.yyyy, which Downloadcsi splits on dots. AppSettings.lastError here
            // carries the path given to Start as pfilepath.
            if (cOnlineChallan.Downloadcsi(AppSettings.selectedSector, AppSettings.lastError, FromDateP1.Value.ToString("dd.MM.yyyy"), ToDateP1.Value.ToString("dd.MM.yyyy"), captcha))
            {
                IsConfirmed = true;
                this.Close();
            }

            return IsConfirmed;
        }

        /// <summary>
        /// The from-date is computed from the rejected future value, not from Now. If a date two
        /// months ahead is picked, the from-date lands about one month back. Setting ToDateP1 to
        /// Now fires this handler again, but Now passes the check, so it does not loop.
        /// </summary>
        private void ToDateP1_ValueChanged(object sender, EventArgs e)
        {
            DateTime toD1 = ToDateP1.Value;
            if (toD1 > System.DateTime.Now)
            {
                MessageBox.Show("To Date Must Be Less Equal To Cuttrent Date", "Warning", MessageBoxButtons.OK);
                ToDateP1.Value = System.DateTime.Now;
                FromDateP1.Value = toD1.AddMonths(-3);
            }
        }

        private void panel1_KeyUp(object sender, KeyEventArgs e)
        {
            // Setting DialogResult on a dialog shown modally closes it.
            if (e.KeyCode == Keys.F5)
            {
                DialogResult = DialogResult.Cancel;
            }
        }

        /// <summary>
        /// The Panel named pictureBox2 acts as the refresh button. Both the success path and the
        /// error path leave OK enabled.
        /// </summary>
        private void pictureBox2_Click(object sender, EventArgs e)
        {

            string error = "";
            cOnlineChallan = new OnlineChallan();
            captchaImage1 = cOnlineChallan.LoadCaptcha(out error);
            pictureBox1.Image = captchaImage1;
            if (error != "")
            {
                OK.Enabled = true;
                AppSettings.isDebug = false;
                MessageBox.Show(error, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            OK.Enabled = true;
            AppSettings.isDebug = false;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The pickers show dates as yyyy-MM-dd, while IsdownloadCSI sends them as dd.MM.yyyy. The
        /// Load, KeyUp, ValueChanged and Click handlers are all attached here, so none of them runs
        /// until this method has been called from the constructor.
        /// </summary>
        private void InitializeComponent()
        {
            this.FromDateP1 = new DateTimePicker();
            this.ToDateP1 = new DateTimePicker();
            this.label1 = new Label();
            this.label2 = new Label();
            this.OK = new Button();
            this.btnCancel = new Button();
            this.panel1 = new Panel();
            this.webBrowser1 = new WebBrowser();
            this.pictureBox2 = new Panel();
            this.label3 = new Label();
            this.txtCaptcha = new WebControl.WebTextBox();
            this.pictureBox1 = new PictureBox();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // FromDateP1
            // 
            this.FromDateP1.CustomFormat = "yyyy-MM-dd";
            this.FromDateP1.Format = DateTimePickerFormat.Custom;
            this.FromDateP1.Location = new Point(96, 15);
            this.FromDateP1.Name = "FromDateP1";
            this.FromDateP1.Size = new Size(120, 20);
            this.FromDateP1.TabIndex = 0;
            // 
            // ToDateP1
            // 
            this.ToDateP1.CustomFormat = "yyyy-MM-dd";
            this.ToDateP1.Format = DateTimePickerFormat.Custom;
            this.ToDateP1.Location = new Point(96, 45);
            this.ToDateP1.Name = "ToDateP1";
            this.ToDateP1.Size = new Size(120, 20);
            this.ToDateP1.TabIndex = 1;
            this.ToDateP1.ValueChanged += new EventHandler(this.ToDateP1_ValueChanged);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new Point(12, 19);
            this.label1.Name = "label1";
            this.label1.Size = new Size(62, 13);
            this.label1.TabIndex = 2;
            this.label1.Text = "From Date :";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new Point(12, 49);
            this.label2.Name = "label2";
            this.label2.Size = new Size(52, 13);
            this.label2.TabIndex = 3;
            this.label2.Text = "To Date :";
            // 
            // OK
            // 
            this.OK.Location = new Point(60, 170);
            this.OK.Name = "OK";
            this.OK.Size = new Size(75, 23);
            this.OK.TabIndex = 5;
            this.OK.Text = "OK";
            this.OK.UseVisualStyleBackColor = true;
            this.OK.Click += new EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new Point(145, 170);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(75, 23);
            this.btnCancel.TabIndex = 6;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new EventHandler(this.btnCancle_Click);
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.webBrowser1);
            this.panel1.Controls.Add(this.pictureBox2);
            this.panel1.Controls.Add(this.label3);
            this.panel1.Controls.Add(this.txtCaptcha);
            this.panel1.Controls.Add(this.pictureBox1);
            this.panel1.Controls.Add(this.btnCancel);
            this.panel1.Controls.Add(this.OK);
            this.panel1.Controls.Add(this.label2);
            this.panel1.Controls.Add(this.label1);
            this.panel1.Controls.Add(this.ToDateP1);
            this.panel1.Controls.Add(this.FromDateP1);
            this.panel1.Location = new Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new Size(284, 210);
            this.panel1.TabIndex = 0;
            // 
            // webBrowser1
            // 
            this.webBrowser1.Location = new Point(240, 180);
            this.webBrowser1.MinimumSize = new Size(20, 20);
            this.webBrowser1.Name = "webBrowser1";
            this.webBrowser1.Size = new Size(20, 20);
            this.webBrowser1.TabIndex = 9;
            this.webBrowser1.Visible = false;
            // 
            // pictureBox2
            // 
            this.pictureBox2.BackgroundImage = ImageResources.refresh1;
            this.pictureBox2.Location = new Point(250, 80);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new Size(24, 24);
            this.pictureBox2.TabIndex = 8;
            this.pictureBox2.Click += new EventHandler(this.pictureBox2_Click);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new Point(12, 137);
            this.label3.Name = "label3";
            this.label3.Size = new Size(80, 13);
            this.label3.TabIndex = 7;
            this.label3.Text = "Enter Captcha :";
            // 
            // txtCaptcha
            // 
            this.txtCaptcha.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.None;
            this.txtCaptcha.BackColor = Color.White;
            this.txtCaptcha.Backcolor1 = Color.White;
            this.txtCaptcha.CharacterCasing = CharacterCasing.Normal;
            this.txtCaptcha.ConnectToListView = false;
            this.txtCaptcha.CustomInputTypeString = null;
            this.txtCaptcha.EnterColor = Color.White;
            this.txtCaptcha.EnterFocusColor = Color.Lavender;
            this.txtCaptcha.EnterForeColor = Color.Black;
            this.txtCaptcha.ForeColor = Color.Black;
            this.txtCaptcha.HelpString = "";
            this.txtCaptcha.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.Any;
            this.txtCaptcha.IsValidated = false;
            this.txtCaptcha.LeaveColor = Color.White;
            this.txtCaptcha.LeaveFocusColor = Color.White;
            this.txtCaptcha.LeaveForeColor = Color.Black;
            this.txtCaptcha.ListView = null;
            this.txtCaptcha.Location = new Point(96, 134);
            this.txtCaptcha.MandatoryColor = Color.LightGoldenrodYellow;
            this.txtCaptcha.MandatoryField = false;
            this.txtCaptcha.Max = 0;
            this.txtCaptcha.Min = 0;
            this.txtCaptcha.Name = "txtCaptcha";
            this.txtCaptcha.OnEnterBackMoveFocus = false;
            this.txtCaptcha.OnLeftRightMoveFocus = false;
            this.txtCaptcha.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.None;
            this.txtCaptcha.RegularExpression = null;
            this.txtCaptcha.RegularExpressionErrorMessage = null;
            this.txtCaptcha.SearchColumnIndex = 0;
            this.txtCaptcha.ShowHelp = false;
            this.txtCaptcha.ShowMessage = false;
            this.txtCaptcha.Size = new Size(120, 20);
            this.txtCaptcha.TabIndex = 4;
            // 
            // pictureBox1
            // 
            this.pictureBox1.Location = new Point(96, 75);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new Size(150, 50);
            this.pictureBox1.TabIndex = 10;
            this.pictureBox1.TabStop = false;
            // 
            // CSIFromToDate
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(284, 210);
            this.Controls.Add(this.panel1);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "CSIFromToDate";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Warning";
            this.Load += new EventHandler(this.CSIFromToDate_Load);
            this.KeyUp += new KeyEventHandler(this.panel1_KeyUp);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
