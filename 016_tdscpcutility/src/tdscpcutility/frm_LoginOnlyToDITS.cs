/*
 * Hosts an embedded cEXWB browser under a login panel, with a hidden wait panel on top.
 * frm_LoginOnlyToDITS_Load calls loginToTDSOnline, which keeps calling savepages until
 * checkforlogin returns true and then hides the login panel. loaduidpwd reads a user id and
 * password from the first row of a period-specific query, through Jet OLE DB or ODBC depending on
 * flex. On closing, the form navigates the browser to PublicConst.goback, pumps messages until
 * loading completes, and then disposes the browser. btnexit_Click detaches that closing step
 * first.
 */
using System;
using System.Windows.Forms;
using csExWB;
using System.Drawing;
using System.Data;
using System.Data.OleDb;
using System.Data.Odbc;
using App.Resources;
using IncTaxCalc;

namespace tdscpcutility
{
    public partial class frm_LoginOnlyToDITS : Form
    {
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Set to null after disposal in btncan_Click and in the closing handler. Later uses then
        /// throw inside the surrounding try blocks.
        /// </summary>
        internal csExWB.cEXWB browser;
        internal System.Windows.Forms.GroupBox loginGroup;
        internal System.Windows.Forms.PictureBox logoPictureBox;
        internal System.Windows.Forms.Label titleLabel;
        internal System.Windows.Forms.Button loginButton;
        internal System.Windows.Forms.TextBox inputTextBox;
        internal System.Windows.Forms.Label captionLabel;
        internal System.Windows.Forms.PictureBox statusPictureBox;
        internal System.Windows.Forms.Label messageLabel;
        internal System.Windows.Forms.Button cancelButton;
        private System.Windows.Forms.GroupBox groupBoxwindow;
        private System.Windows.Forms.Label waitLabel;

        public frm_LoginOnlyToDITS()
        {
            InitializeComponent();


            // These handlers are added after InitializeComponent, so on Load the LoginForm_Load
            // handler wired there runs before webBrowser_NewWindow.
            this.Load += new System.EventHandler(this.webBrowser_NewWindow);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frm_LoginOnlyToDITS_FormClosing);
        }

        /// <summary>
        /// Filled only by loaduidpwd and left null when the query returns no rows.
        /// </summary>
        string finaluserid;
        string finalpassword;

        DataSet dsdbinfo = new DataSet();

        /// <summary>
        /// Read once when the form is created; true sends loaduidpwd through ODBC.
        /// </summary>
        bool flex = AppSettings.odbcEnabled;
        string finalusername = "";

        private void savepages()
        {
            try
            {
                // Navigating to a javascript: URL runs the script in the current page instead of
                // loading a new one. If this throws, the message is shown and this form closes.
                browser.Navigate("javascript:window.close();");
            }
            catch(Exception exp)
            {
                MessageBox.Show(exp.Message);
                this.Close(); 
            }
        }

        public void loaduidpwd()
        {
            // dataFolder names the Jet file here and also appears in the ODBC connection string
            // below.
            string pth = Application.StartupPath + "\\" + AppSettings.dataFolder + PublicConst.dbextension;

            string connstringodbc = PublicConst.USERDATASTART + AppSettings.databaseServer + ";" + AppSettings.databasePath + ";Uid=Admin;Pwd=" + AppSettings.dataFolder + ";";
            string selcom = "";

            // The period number is appended straight to the query text; for example, periodNumber
            // 5 adds "5" to the end of PublicConst.SELE.
            selcom = PublicConst.SELE + AppSettings.periodNumber;

            if (!flex)
            {

                OleDbConnection cnn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + pth);

                OleDbDataAdapter oledbcmd = new OleDbDataAdapter(new OleDbCommand(selcom, cnn));

                // A fresh DataSet on each call means Tables[0] holds only this query's rows.
                dsdbinfo = new DataSet();
                int ret = oledbcmd.Fill(dsdbinfo);
            }
            else
            {

                OdbcConnection cnnodbc = new OdbcConnection(connstringodbc);
                OdbcDataAdapter odc = new OdbcDataAdapter(new OdbcCommand(selcom, cnnodbc));
                dsdbinfo = new DataSet();
                int ret = odc.Fill(dsdbinfo);

            }

            // Fill creates Tables[0] from the result schema even when there are no rows. In that
            // case a message is shown and the fields stay as they were.
            if (dsdbinfo.Tables[0].Rows.Count > 0)
            {
               
                    finaluserid = System.Convert.ToString(dsdbinfo.Tables[0].Rows[0][PublicConst.challanuid]).Trim();
                    finalpassword = System.Convert.ToString(dsdbinfo.Tables[0].Rows[0][PublicConst.challanpwd]).Trim();
                
            }
            else
            {
                DialogResult ret = MessageBox.Show(PublicConst.frnotprovidedatcof);
            }
        }

        /// <summary>
        /// Returns the text between the first sTag_Start and the next sTag_End after it; for
        /// example, "a[b]c" with "[" and "]" gives "b". If the end tag is missing, IndexOf returns
        /// -1, Substring throws, and "" is returned. If the start tag is missing, num becomes -1
        /// plus its length, so a one-character start tag reads from index 0.
        /// </summary>
        private string GetSubString(string str, string sTag_Start, string sTag_End)
        {
            string text = "";
            try
            {
                int num = str.IndexOf(sTag_Start) + sTag_Start.Length;
                int length = str.IndexOf(sTag_End, num);
                text = str.Substring(num, length - num);
            }
            catch
            {
            }
            return text;
        }

        private bool loginToTDSOnline()
        {

            try
            {

              
                // Calls savepages once, then again on each pass until checkforlogin returns true.
                // An exception from checkforlogin or the panel calls returns false and leaves the
                // login panel visible.
                savepages();

                while (!checkforlogin())
                {
                    savepages();
                }

                this.loginGroup.SendToBack();

                this.loginGroup.Visible = false;

                return true;
            }
            catch (System.Exception ex)
            {
                return false;
            }
        }

        private void Navigate(bool New_Win, int Frame_Number)
        {

        }

        /// <summary>
        /// The browser is disposed and nulled before Close, so the closing handler throws inside
        /// its try and skips the goback navigation.
        /// </summary>
        private void btncan_Click(object sender, EventArgs e)
        {
            try
            {
                ((System.ComponentModel.Component)this.browser).Dispose();
                browser = null;
            }
            catch (System.Exception ex)
            {
            }

            this.Close();
        }

        private void frm_LoginOnlyToDITS_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            try
            {

                // Navigate returns before the page loads, so DoEvents keeps the message loop
                // running until the control is not busy and reports READYSTATE_COMPLETE. Only then
                // is it disposed.
                browser.Navigate(PublicConst.goback);
                bool bprog = true;
                IfacesEnumsStructsClasses.tagREADYSTATE r;
                do
                {
                    System.Windows.Forms.Application.DoEvents();
                    bprog = browser.Busy;
                    r = browser.ReadyState;

                } while (bprog || r != IfacesEnumsStructsClasses.tagREADYSTATE.READYSTATE_COMPLETE);


                ((System.ComponentModel.Component)this.browser).Dispose();
                browser = null;
            }
            catch (System.Exception ex)
            {
            }
        }

        private void webBrowser_NewWindow(object sender, System.EventArgs e)
        {

        }

        private void webBrowser_DocumentComplete(object sender, csExWB.DocumentCompleteEventArgs e)
        {

            // The handler unsubscribes itself, so it acts at most once per subscription.
            browser.DocumentComplete -= new csExWB.DocumentCompleteEventHandler(this.webBrowser_DocumentComplete);
        }

        private void frm_LoginOnlyToDITS_Load(object sender, System.EventArgs e)
        {

            bool bwinlog = loginToTDSOnline();

        }

        private void btnlogin_Click(object sender, System.EventArgs e)
        {

            // Showing the panel and calling DoEvents lets it paint before checkforlogin runs on
            // the UI thread. The form is then minimised whatever checkforlogin returned.
            groupBoxwindow.Visible = true;
            groupBoxwindow.Location = new Point(307, 384);
            System.Windows.Forms.Application.DoEvents();
            bool retres = checkforlogin();
           
            groupBoxwindow.Visible = false;
            
           
            System.Windows.Forms.Application.DoEvents();
           
            WindowState = FormWindowState.Minimized;

        }

        private void control_Click(object sender, System.EventArgs e)
        {
        }

        private void btnexit_Click(object sender, System.EventArgs e)
        {
            // Removing the closing handler first means Close does not navigate or wait on the
            // browser disposed on the next line.
            this.FormClosing -= new System.Windows.Forms.FormClosingEventHandler(this.frm_LoginOnlyToDITS_FormClosing);
            ((System.ComponentModel.Component)this.browser).Dispose();
            this.Close();
        }

        private void loginGroup_Enter(object sender, System.EventArgs e)
        {
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// AcceptButton makes Enter click loginButton. groupBoxwindow starts hidden at the same
        /// point btnlogin_Click sets before showing it.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.browser = new csExWB.cEXWB();
            this.loginGroup = new System.Windows.Forms.GroupBox();
            this.cancelButton = new System.Windows.Forms.Button();
            this.loginButton = new System.Windows.Forms.Button();
            this.inputTextBox = new System.Windows.Forms.TextBox();
            this.captionLabel = new System.Windows.Forms.Label();
            this.statusPictureBox = new System.Windows.Forms.PictureBox();
            this.messageLabel = new System.Windows.Forms.Label();
            this.logoPictureBox = new System.Windows.Forms.PictureBox();
            this.titleLabel = new System.Windows.Forms.Label();
            this.groupBoxwindow = new System.Windows.Forms.GroupBox();
            this.waitLabel = new System.Windows.Forms.Label();
            this.loginGroup.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.statusPictureBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.logoPictureBox)).BeginInit();
            this.groupBoxwindow.SuspendLayout();
            this.SuspendLayout();
            // 
            // browser
            // 
            this.browser.Border3DEnabled = false;
            this.browser.DocumentSource = "<HTML><HEAD></HEAD><BODY></BODY></HTML>";
            this.browser.DocumentTitle = "";
            this.browser.DownloadActiveX = true;
            this.browser.DownloadFrames = true;
            this.browser.DownloadImages = true;
            this.browser.DownloadJava = true;
            this.browser.DownloadScripts = true;
            this.browser.DownloadSounds = true;
            this.browser.DownloadVideo = true;
            this.browser.FileDownloadDirectory = "C:\\";
            ((System.Windows.Forms.Control)this.browser).Location = new System.Drawing.Point(0, 0);
            this.browser.LocationUrl = "about:blank";
            ((System.Windows.Forms.Control)this.browser).Name = "browser";
            this.browser.ObjectForScripting = null;
            this.browser.OffLine = false;
            this.browser.RegisterAsBrowser = true;
            this.browser.RegisterAsDropTarget = true;
            this.browser.RegisterForInternalDragDrop = true;
            this.browser.ScrollBarsEnabled = true;
            this.browser.SendSourceOnDocumentCompleteWBEx = false;
            this.browser.Silent = false;
            ((System.Windows.Forms.Control)this.browser).Size = new System.Drawing.Size(1008, 730);
            ((System.Windows.Forms.Control)this.browser).TabIndex = 0;
            ((System.Windows.Forms.Control)this.browser).Text = "browser";
            this.browser.TextSize = IfacesEnumsStructsClasses.TextSizeWB.Medium;
            this.browser.UseInternalDownloadManager = true;
            this.browser.WBDOCDOWNLOADCTLFLAG = 112;
            this.browser.WBDOCHOSTUIDBLCLK = IfacesEnumsStructsClasses.DOCHOSTUIDBLCLK.DEFAULT;
            this.browser.WBDOCHOSTUIFLAG = 262276;
            // 
            // loginGroup
            // 
            this.loginGroup.Controls.Add(this.cancelButton);
            this.loginGroup.Controls.Add(this.loginButton);
            this.loginGroup.Controls.Add(this.inputTextBox);
            this.loginGroup.Controls.Add(this.captionLabel);
            this.loginGroup.Controls.Add(this.statusPictureBox);
            this.loginGroup.Controls.Add(this.messageLabel);
            this.loginGroup.Controls.Add(this.logoPictureBox);
            this.loginGroup.Controls.Add(this.titleLabel);
            this.loginGroup.Location = new System.Drawing.Point(307, 180);
            this.loginGroup.Name = "loginGroup";
            this.loginGroup.Size = new System.Drawing.Size(400, 300);
            this.loginGroup.TabIndex = 1;
            this.loginGroup.TabStop = false;
            this.loginGroup.Enter += new System.EventHandler(this.loginGroup_Enter);
            // 
            // cancelButton
            // 
            this.cancelButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cancelButton.Location = new System.Drawing.Point(210, 250);
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.Size = new System.Drawing.Size(80, 28);
            this.cancelButton.TabIndex = 7;
            this.cancelButton.Text = "Cancel";
            this.cancelButton.UseVisualStyleBackColor = true;
            this.cancelButton.Click += new System.EventHandler(this.btncan_Click);
            // 
            // loginButton
            // 
            this.loginButton.Location = new System.Drawing.Point(110, 250);
            this.loginButton.Name = "loginButton";
            this.loginButton.Size = new System.Drawing.Size(80, 28);
            this.loginButton.TabIndex = 6;
            this.loginButton.Text = "Login";
            this.loginButton.UseVisualStyleBackColor = true;
            this.loginButton.Click += new System.EventHandler(this.btnlogin_Click);
            // 
            // inputTextBox
            // 
            this.inputTextBox.Location = new System.Drawing.Point(150, 200);
            this.inputTextBox.Name = "inputTextBox";
            this.inputTextBox.Size = new System.Drawing.Size(200, 20);
            this.inputTextBox.TabIndex = 5;
            // 
            // captionLabel
            // 
            this.captionLabel.AutoSize = true;
            this.captionLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.captionLabel.Location = new System.Drawing.Point(30, 203);
            this.captionLabel.Name = "captionLabel";
            this.captionLabel.Size = new System.Drawing.Size(100, 13);
            this.captionLabel.TabIndex = 4;
            this.captionLabel.Text = "Enter the text";
            // 
            // statusPictureBox
            // 
            this.statusPictureBox.Location = new System.Drawing.Point(150, 140);
            this.statusPictureBox.Name = "statusPictureBox";
            this.statusPictureBox.Size = new System.Drawing.Size(200, 50);
            this.statusPictureBox.TabIndex = 3;
            this.statusPictureBox.TabStop = false;
            // 
            // messageLabel
            // 
            this.messageLabel.AutoSize = true;
            this.messageLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.messageLabel.Location = new System.Drawing.Point(30, 110);
            this.messageLabel.Name = "messageLabel";
            this.messageLabel.Size = new System.Drawing.Size(150, 13);
            this.messageLabel.TabIndex = 2;
            this.messageLabel.Text = "Please log in to continue";
            // 
            // logoPictureBox
            // 
            this.logoPictureBox.Location = new System.Drawing.Point(20, 20);
            this.logoPictureBox.Name = "logoPictureBox";
            this.logoPictureBox.Size = new System.Drawing.Size(64, 64);
            this.logoPictureBox.TabIndex = 1;
            this.logoPictureBox.TabStop = false;
            // 
            // titleLabel
            // 
            this.titleLabel.AutoSize = true;
            this.titleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.titleLabel.Location = new System.Drawing.Point(100, 40);
            this.titleLabel.Name = "titleLabel";
            this.titleLabel.Size = new System.Drawing.Size(200, 20);
            this.titleLabel.TabIndex = 0;
            this.titleLabel.Text = "Login";
            // 
            // groupBoxwindow
            // 
            this.groupBoxwindow.Controls.Add(this.waitLabel);
            this.groupBoxwindow.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupBoxwindow.Location = new System.Drawing.Point(307, 384);
            this.groupBoxwindow.Name = "groupBoxwindow";
            this.groupBoxwindow.Size = new System.Drawing.Size(400, 60);
            this.groupBoxwindow.TabIndex = 2;
            this.groupBoxwindow.TabStop = false;
            this.groupBoxwindow.Visible = false;
            // 
            // waitLabel
            // 
            this.waitLabel.AutoSize = true;
            this.waitLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.waitLabel.ForeColor = System.Drawing.Color.Red;
            this.waitLabel.Location = new System.Drawing.Point(120, 25);
            this.waitLabel.Name = "waitLabel";
            this.waitLabel.Size = new System.Drawing.Size(160, 16);
            this.waitLabel.TabIndex = 0;
            this.waitLabel.Text = "Please wait...";
            // 
            // frm_LoginOnlyToDITS
            // 
            this.AcceptButton = this.loginButton;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1008, 730);
            this.Controls.Add(this.groupBoxwindow);
            this.Controls.Add(this.loginGroup);
            this.Controls.Add(this.browser);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.KeyPreview = true;
            this.Location = new System.Drawing.Point(0, 0);
            this.Name = "frm_LoginOnlyToDITS";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Login";
            this.Load += new System.EventHandler(this.LoginForm_Load);
            this.loginGroup.ResumeLayout(false);
            this.loginGroup.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.statusPictureBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.logoPictureBox)).EndInit();
            this.groupBoxwindow.ResumeLayout(false);
            this.groupBoxwindow.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
