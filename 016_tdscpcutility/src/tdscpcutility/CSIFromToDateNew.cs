/*
 * This form collects a date range and a captcha from the user and drives an embedded browser
 * through a tax portal's CSI download page. The date pickers are preset from the static
 * AppSettings fields, and then LoadPage navigates the browser and waits for the captcha.
 * LoadDataBIN fills the portal's selects and inputs from the pickers and AppSettings, then
 * submits. DownloadGovChallanList polls the resulting document and writes it to temp_csi.
 * CheckValidCSIFile1, SaveCSI and IsLocalCSIExist keep a per-TAN copy under "01. CSI" and fall
 * back to it when a download comes back as a failure page.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using App.Resources;

namespace tdscpcutility
{
    public partial class CSIFromToDateNew : Form
    {
        /// <summary>
        /// Reset at the start of each call to CheckValidCSIFile1 and returned as false when no
        /// branch sets it.
        /// </summary>
        bool csiResult;
        IContainer components = null;

        Panel panel_captcha;
        WebBrowser wb;
        Panel panel_refreshCaptcha;
        Label label_captcha;
        WebControl.WebTextBox textbox_captcha;
        PictureBox pbCaptcha;
        Button button_cancel;
        Button button_genrate;
        Label label3;
        Label label4;
        DateTimePicker dtpFromMonYr;
        DateTimePicker dtpToMonYr;
        /// <summary>
        /// All navigation, form filling and result reading go through this control. It sits inside
        /// panel5, which LoadPage hides.
        /// </summary>
        csExWB.cEXWB exWebBrowser1;
        Panel panel5;
        public CSIFromToDateNew()
        {
            InitializeComponent();
        }
        #region "Form Events"
        private void frmCaptcha_Load(object sender, EventArgs e)
        {
            textbox_captcha.Focus();
            // This is a process-wide setting for .NET connections that use ServicePointManager. It
            // is applied on every load, before any navigation starts, and allows TLS 1.0, 1.1 and
            // 1.2.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls | System.Net.SecurityProtocolType.Tls11 | System.Net.SecurityProtocolType.Tls12;
            // Any selectedUnit other than these two values leaves both pickers at their designed
            // defaults, and the method goes straight to the window setup and LoadPage.
            if (AppSettings.selectedUnit == "NotManualCSI")
            {
                if (AppSettings.selectedCategory == "Yearly")
                {
                    // Convert.ToDateTime parses with the current culture, so how these strings are
                    // read depends on the machine's date settings and on the format of periodCode.
                    // A value that does not parse throws FormatException out of Load.
                    dtpToMonYr.Value = Convert.ToDateTime("04-" + AppSettings.periodCode);
                    dtpFromMonYr.Value = Convert.ToDateTime("03-" + AppSettings.periodCode);
                }
                else if (AppSettings.selectedCategory == "Half-Yearly")
                {
                    dtpToMonYr.Value = Convert.ToDateTime("03-" + AppSettings.periodCode);
                    dtpFromMonYr.Value = Convert.ToDateTime("10-" + AppSettings.periodCode);
                }
                else if (AppSettings.selectedCategory == "Quarterly")
                {
                    dtpToMonYr.Value = Convert.ToDateTime("12-" + AppSettings.periodCode);
                    dtpFromMonYr.Value = Convert.ToDateTime("10-" + AppSettings.periodCode);
                }
                else if (AppSettings.selectedCategory == "Monthly")
                {
                    // ParseExact with the invariant culture needs periodCode to be exactly a
                    // four-digit year. One day before 1 March gives the last day of February, so
                    // leap years come out right: for "2024" the start is 29-02-2024 and the end is
                    // 31-03-2024.
                    dtpToMonYr.Value = DateTime.ParseExact("01-03-" + AppSettings.periodCode, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture).AddDays(-1);
                    dtpFromMonYr.Value = DateTime.ParseExact("31-03-" + AppSettings.periodCode, "dd-MM-yyyy", System.Globalization.CultureInfo.InvariantCulture);
                }

                // This keeps the range from ending in the future. For example, a preset end of 31
                // March is replaced by the current date and time when today is earlier than that.
                if (DateTime.Now < dtpFromMonYr.Value)
                {
                    dtpFromMonYr.Value = DateTime.Now;
                }
            }
            else if (AppSettings.selectedUnit == "ManualCSI")
            {
                File.AppendAllText(Application.StartupPath + "\\Logs.txt", "Manual CSI\nExport Downloaded path after Set:" + AppSettings.lastError);
                // The download directory is taken from AppSettings.lastError as it stands, and is
                // logged before and after it is set.
                exWebBrowser1.FileDownloadDirectory = AppSettings.lastError;
                File.AppendAllText(Application.StartupPath + "\\Logs.txt", "After Manual\nExwebbrowser Downloaded Path:" + exWebBrowser1.FileDownloadDirectory);
                DateTime dtpToDateValue = dtpFromMonYr.Value;
                dtpToMonYr.Value = dtpToDateValue.AddMonths(-2);
                dtpFromMonYr.Value = DateTime.Now;
            }

            this.Height = 545;
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Text = "CSI";
            // LoadPage blocks, pumping messages, until the captcha page has loaded. The title set
            // after it is only seen once that has happened.
            LoadPage();
            textbox_captcha.Focus();
            this.Text = "Enter Captcha and Click GENERATE Button";
        }
        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void btnRefresh_Click(object sender, EventArgs e)
        {
            LoadPage();
            this.Text = "Enter Captcha and Click GENERATE Button";
            // A new captcha image has just been loaded, so any text typed for the old one is
            // cleared.
            textbox_captcha.Text = "";
            textbox_captcha.Focus();
        }
        private void frmCaptcha_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                Close();
            }
        }
        private void txtCaptcha_KeyDown(object sender, KeyEventArgs e)
        {
            // Generate's Click handler re-enters this method with Keys.None, which matches neither
            // branch below. Return triggers that click, and Backspace moves focus to the Generate
            // button.
            Application.DoEvents();
            if (e.KeyCode == Keys.Return)
            {
                button_genrate.PerformClick();
            }
            if (e.KeyCode == Keys.Back)
            {
                button_genrate.Focus();
            }
        }
        #endregion
        #region "UDF"

        public void LoadPage() // Load Web Page of the site for export CSI (NSDL)
        {
            // Generate stays disabled and the browser panel stays hidden while the page loads. The
            // title tells the user what is happening.
            button_genrate.Enabled = false;
            panel5.Visible = false;
            this.Text = "Loading Captcha...";
            Application.DoEvents();
            // The BIN type uses its own captcha path and returns early, so it skips the TDS portal
            // navigation below.
            if (AppSettings.selectedType == "BIN")
            {
                LoadCaptchaBIN();
                return;
            }
            File.AppendAllText(Application.StartupPath + "\\Logs.txt", "=================\nFilling TAN Details\n");
            exWebBrowser1.Navigate2("https://www.tdscpc.gov.in/app/tapan/downloadcsi.xhtml");
            string prevLoadingUrl = "https://www.tdscpc.gov.in/app/tapan/downloadcsi.xhtml";
            // This spins, pumping messages so the browser can keep working, until the document is
            // complete and the URL matches the requested one exactly. Any redirect to another URL
            // keeps the loop running.
            while (true)
            {
                Application.DoEvents();
                if (exWebBrowser1.ReadyState == csExWB.cEXWB.READYSTATE.READYSTATE_COMPLETE)
                {
                    if (prevLoadingUrl == exWebBrowser1.LocationUrl)
                        break;
                }
            }
            string currentURL = exWebBrowser1.LocationUrl;
            csExWB.cEXWB exweb1 = exWebBrowser1;
            File.AppendAllText(Application.StartupPath + "\\Logs.txt", "Current URL:");
            if (currentURL == "https://www.tdscpc.gov.in/app/tapan/downloadcsi.xhtml")
            {
                // Every input whose type contains "submit" is clicked, in document order.
                foreach (IfacesEnumsStructsClasses.IHTMLElement link_elmnt in exweb1.GetElementsByTagName(true, "input"))
                {
                    if (link_elmnt.getAttribute("type", 0).ToString().Contains("submit"))
                    {
                        link_elmnt.click();
                    }
                }
            }
            File.AppendAllText(Application.StartupPath + "\\Logs.txt", "Landing Page : ");
            // The second wait ends only when the browser's location is the captcha image URL
            // itself.
            prevLoadingUrl = "https://www.tdscpc.gov.in/app/Captcha.jpg";
            while (true)
            {
                Application.DoEvents();
                if (exWebBrowser1.ReadyState == csExWB.cEXWB.READYSTATE.READYSTATE_COMPLETE)
                {
                    if (prevLoadingUrl == exWebBrowser1.LocationUrl)
                        break;
                }
            }
            File.AppendAllText(Application.StartupPath + "\\Logs.txt", "Captcha Page : ");
            LoadCaptcha();// To show captcha image on the screen after login

        }

        public void LoadDataBIN()
        {
            this.Text = "Loading Data...";
            Application.DoEvents();
            // The wait uses the BIN download page's URL. That same value is also the baseline the
            // submit loop below uses to detect that navigation has happened.
            string prevLoadingUrl = "http://tin.tin.nsdl.com/DownloadCsi/DownloadCsi.jsp";
            while (true)
            {
                Application.DoEvents();
                if (exWebBrowser1.ReadyState == csExWB.cEXWB.READYSTATE.READYSTATE_COMPLETE)
                {
                    if (prevLoadingUrl == exWebBrowser1.LocationUrl)
                        break;
                }
            }
            // dtpToMonYr always holds the earlier date of the range, under the From Date label, and
            // dtpFromMonYr the later one, under To Date (Load moves it up to today), so the portal's
            // from fields are filled from dtpToMonYr and its to fields from dtpFromMonYr.
            string[] fromDateMonthYear = dtpToMonYr.Value.ToString("dd-MM-yyyy").Split('-');
            string[] toDateMonthYear = dtpFromMonYr.Value.ToString("dd-MM-yyyy").Split('-');
            csExWB.cEXWB exweb1 = exWebBrowser1;
            // Select names are matched by substring, so a name containing several keys receives
            // several values in turn. "rd" is set to "D".
            foreach (IfacesEnumsStructsClasses.IHTMLElement ihe1 in exweb1.GetElementsByTagName(true, "select"))
            {
                try
                {
                    if (ihe1.getAttribute("name", 0).ToString().Contains("rd"))
                    {
                        ((IfacesEnumsStructsClasses.IHTMLSelectElement)ihe1).value = "D";
                    }
                    if (ihe1.getAttribute("name", 0).ToString().Contains("fd"))
                    { ((IfacesEnumsStructsClasses.IHTMLSelectElement)ihe1).value = Convert.ToInt16(fromDateMonthYear[0]).ToString(); }
                    if (ihe1.getAttribute("name", 0).ToString().Contains("fm")) { ((IfacesEnumsStructsClasses.IHTMLSelectElement)ihe1).value = fromDateMonthYear[1]; }
                    if (ihe1.getAttribute("name", 0).ToString().Contains("td"))
                    { ((IfacesEnumsStructsClasses.IHTMLSelectElement)ihe1).value = Convert.ToInt16(toDateMonthYear[0]).ToString(); }
                    if (ihe1.getAttribute("name", 0).ToString().Contains("tm")) { ((IfacesEnumsStructsClasses.IHTMLSelectElement)ihe1).value = toDateMonthYear[1]; }
                }
                catch (Exception ex)
                {
                }
            }
            foreach (IfacesEnumsStructsClasses.IHTMLElement link_elmnt in exweb1.GetElementsByTagName(true, "input"))
            {
                // The type is appended to the name after a space. A part whose read throws, for
                // example when the attribute is missing and ToString fails on null, is left out.
                string eleType = "";
                try
                {
                    eleType = link_elmnt.getAttribute("name", 0).ToString();
                }
                catch (Exception e1)
                {
                }
                try
                {
                    eleType = eleType + " " + link_elmnt.getAttribute("type", 0).ToString();
                }
                catch (Exception e1)
                {
                }

                // Inputs are filled and clicked in one pass. Any tan, pass or captcha field that
                // appears after the submit element in the document is filled only after the click.
                IfacesEnumsStructsClasses.IHTMLInputElement input = (IfacesEnumsStructsClasses.IHTMLInputElement)link_elmnt;
                if (eleType.Contains("tan")) { input.value = AppSettings.selectedSector; }
                if (eleType.Contains("pass")) { input.value = AppSettings.selectedStatus; }
                if (eleType.Contains("captcha")) { input.value = textbox_captcha.Text; }
                // Clicking submit starts navigation. This loop then spins until the browser has
                // left the download page and the page the click loads is complete, whatever its
                // URL (the update page, or the portal's answer to a wrong captcha or password).
                if (eleType.Contains("submit"))
                {
                    link_elmnt.click();
                    while (true)
                    {
                        Application.DoEvents();
                        if (exWebBrowser1.ReadyState == csExWB.cEXWB.READYSTATE.READYSTATE_COMPLETE)
                        {
                            if (prevLoadingUrl != exWebBrowser1.LocationUrl)
                                break;
                        }
                    }
                }
            }

        }

        /// <summary>
        /// The previous result file is deleted first, so the loop's exit test, which checks that
        /// the file exists, reflects only this run.
        /// </summary>
        public bool DownloadGovChallanList()
        {
            if (File.Exists(Application.StartupPath + "\\temp_csi\\DeducteeCSIResult.html"))
            {
                File.Delete(Application.StartupPath + "\\temp_csi\\DeducteeCSIResult.html");
            }
            // This polls until the result file exists. While the body is null it keeps waiting.
            // Exceptions are logged to Logs.txt and polling continues, including the one thrown
            // when the document is not yet available.
            do
            {
                Application.DoEvents();
                try
                {
                    IfacesEnumsStructsClasses.IHTMLDocument2 doc = this.exWebBrowser1.WebbrowserObject.Document as IfacesEnumsStructsClasses.IHTMLDocument2;
                    if (doc.body != null)
                    {
                        // "DEDUCTOR ID" marks a successful result. Any loaded body without it is
                        // treated as a failure at once: the user is told, the captcha is reloaded,
                        // and the method returns false.
                        if (doc.body.innerText.Contains("DEDUCTOR ID"))
                        {
                            File.AppendAllText(Application.StartupPath + "\\temp_csi\\DeducteeCSIResult.html", doc.body.innerHTML);
                            // Closing the form does not leave the loop. The next test finds the
                            // file just written, and the method returns true.
                            Close();
                        }
                        else
                        {
                            MessageBox.Show("The TAN No. or password or entered captcha is wrong or request has been failed.\nPlease check the details and retry.");
                            btnRefresh_Click(null, null);
                            return false;
                        }
                    }
                }
                catch (Exception ex)
                {
                    File.AppendAllText(Application.StartupPath + "\\Logs.txt", "Exception : " + ex.Message);
                }
            } while (!File.Exists(Application.StartupPath + "\\temp_csi\\DeducteeCSIResult.html"));
            return true;
        }

        /// <summary>
        /// A downloaded file that contains "tan" is treated as a failed result. The marker file
        /// CSIFileCreated.txt is recreated, and the downloaded file is removed. Any other existing
        /// file is saved as the local copy for this TAN. If str_filepath does not exist, the method
        /// returns false.
        /// </summary>
        public bool CheckValidCSIFile1(string str_filepath, string Path, string strtan)
        {
            csiResult = false;
            if (File.Exists(str_filepath))
            {
                if (File.ReadAllText(str_filepath).Contains("tan"))
                {
                    // The retry counter and isDebug are shared through AppSettings and are only
                    // set here, on a failure page.
                    AppSettings.retryCount += 1;
                    if (File.Exists(Path + "\\CSIFileCreated.txt"))
                    {
                        File.Delete(Path + "\\CSIFileCreated.txt");
                    }
                    // File.Create returns an open stream. Dispose releases it so the empty marker
                    // file is not left locked.
                    File.Create(Path + "\\CSIFileCreated.txt").Dispose();
                    AppSettings.isDebug = true;
                    if (File.Exists(str_filepath))
                    {
                        // If the first delete fails, for example because the file is still held
                        // open, it is retried once after two seconds. A second failure is ignored
                        // and the method continues.
                        try
                        {
                            File.Delete(str_filepath);
                        }
                        catch (Exception)
                        {
                            System.Threading.Thread.Sleep(2000);
                            try
                            {
                                File.Delete(str_filepath);
                            }
                            catch (Exception ex)
                            { }

                        }
                    }
                    // After a failure, the user is offered the saved copy only when
                    // IsLocalCSIExist accepts it. Answering No, or having no valid copy, leaves
                    // the marker in place and returns false.
                    if (IsLocalCSIExist(strtan) == false)
                    {
                        MessageBox.Show("TAN Details are Empty for the selected TAN. Please generate CSI for selected TAN and try again.\nIf TAN details are not empty, then check captcha warning and sytem date.", "CSI verification", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else
                    {
                        if (MessageBox.Show("Don\'t want update TAN detail." + System.Environment.NewLine + "Click 'Yes' to extract data from local CSI.", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                        {
                            // The saved tanDetails.txt overwrites the failed download at
                            // str_filepath, so callers go on to read the local copy. This path is
                            // the only one that returns true.
                            CopyCSI(Application.StartupPath + "\\01. CSI\\" + strtan + "\\tanDetails.txt", str_filepath);
                            if (File.Exists(Path + "\\CSIFileCreated.txt"))
                            {
                                File.Delete(Path + "\\CSIFileCreated.txt");
                            }
                            csiResult = true;
                            return csiResult;
                        }
                    }
                }
                else
                {
                    if (File.Exists(Path + "\\CSIFileCreated.txt"))
                    {
                        File.Delete(Path + "\\CSIFileCreated.txt");
                    }
                    // A good download replaces the saved copy for this TAN and returns false, the
                    // same value as an unanswered failure. Callers must tell the two apart by
                    // other state, such as the marker file.
                    SaveCSI(strtan, str_filepath);
                    csiResult = false;
                }
            }
            return csiResult;
        }
        public void SaveCSI(string strTAN, string strCSIfile)
        {
            // Both directories are created on demand. File.Copy then overwrites any previous
            // tanDetails.txt for this TAN.
            if (!Directory.Exists(Application.StartupPath + "\\01. CSI"))
            {
                Directory.CreateDirectory(Application.StartupPath + "\\01. CSI");
            }
            if (Directory.Exists(Application.StartupPath + "\\01. CSI"))
            {
                if (!Directory.Exists(Application.StartupPath + "\\01. CSI\\" + strTAN))
                {
                    Directory.CreateDirectory(Application.StartupPath + "\\01. CSI\\" + strTAN);
                }
                if (Directory.Exists(Application.StartupPath + "\\01. CSI\\" + strTAN))
                {
                    File.Copy(strCSIfile, Application.StartupPath + "\\01. CSI\\" + strTAN + "\\tanDetails.txt", true);
                }
            }
        }
        public void CopyCSI(string source, string destination)
        {
            // When the source does not exist, the call silently does nothing and the destination
            // is left as it was.
            if (File.Exists(source))
            { File.Copy(source, destination, true); }
        }
        /// <summary>
        /// Returns true only when the saved file exists, does not contain "tan" and contains the
        /// TAN itself.
        /// An empty or unrelated file counts as absent.
        /// </summary>
        public bool IsLocalCSIExist(string strTAN)
        {
            bool boolStatus = false;
            if (Directory.Exists(Application.StartupPath + "\\01. CSI"))
            {
                if (Directory.Exists(Application.StartupPath + "\\01. CSI\\" + strTAN))
                {
                    if (File.Exists(Application.StartupPath + "\\01. CSI\\" + strTAN + "\\tanDetails.txt"))
                    {
                        string str = string.Empty;
                        str = File.ReadAllText(Application.StartupPath + "\\01. CSI\\" + strTAN + "\\tanDetails.txt");
                        // This is the same case-sensitive "tan" test that CheckValidCSIFile1 uses
                        // to spot a failure page. A failure page saved earlier is therefore never
                        // offered as a local copy.
                        if (!str.Contains("tan"))
                        {
                            if (str.Contains(strTAN))
                            {
                                boolStatus = true;
                            }
                        }
                    }
                }
            }
            return boolStatus;
        }

        #endregion

        #region "Control Events"
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        /// <summary>
        /// This wires the refresh panel to btnRefresh_Click, Generate to txtCaptcha_KeyDown with
        /// Keys.None, and the browser's DownloadComplete event. KeyPreview lets frmCaptcha_KeyDown
        /// see Escape before the focused child control does.
        /// </summary>
        private void InitializeComponent()
        {
            this.panel_captcha = new System.Windows.Forms.Panel();
            this.panel5 = new System.Windows.Forms.Panel();
            this.exWebBrowser1 = new csExWB.cEXWB();
            this.wb = new System.Windows.Forms.WebBrowser();
            this.panel_refreshCaptcha = new System.Windows.Forms.Panel();
            this.label_captcha = new System.Windows.Forms.Label();
            this.textbox_captcha = new WebControl.WebTextBox();
            this.pbCaptcha = new System.Windows.Forms.PictureBox();
            this.button_cancel = new System.Windows.Forms.Button();
            this.button_genrate = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.dtpFromMonYr = new System.Windows.Forms.DateTimePicker();
            this.dtpToMonYr = new System.Windows.Forms.DateTimePicker();
            this.panel_captcha.SuspendLayout();
            this.panel5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbCaptcha)).BeginInit();
            this.SuspendLayout();
            // 
            // panel_captcha
            // 
            this.panel_captcha.Controls.Add(this.panel5);
            this.panel_captcha.Controls.Add(this.wb);
            this.panel_captcha.Controls.Add(this.panel_refreshCaptcha);
            this.panel_captcha.Controls.Add(this.label_captcha);
            this.panel_captcha.Controls.Add(this.textbox_captcha);
            this.panel_captcha.Controls.Add(this.pbCaptcha);
            this.panel_captcha.Controls.Add(this.button_cancel);
            this.panel_captcha.Controls.Add(this.button_genrate);
            this.panel_captcha.Controls.Add(this.label3);
            this.panel_captcha.Controls.Add(this.label4);
            this.panel_captcha.Controls.Add(this.dtpFromMonYr);
            this.panel_captcha.Controls.Add(this.dtpToMonYr);
            this.panel_captcha.Location = new System.Drawing.Point(12, 12);
            this.panel_captcha.Name = "panel_captcha";
            this.panel_captcha.Size = new System.Drawing.Size(483, 187);
            this.panel_captcha.TabIndex = 6;
            // 
            // panel5
            // 
            this.panel5.Controls.Add(this.exWebBrowser1);
            this.panel5.Location = new System.Drawing.Point(4, 146);
            this.panel5.Name = "panel5";
            this.panel5.Size = new System.Drawing.Size(42, 35);
            this.panel5.TabIndex = 17;
            // 
            // exWebBrowser1
            // 
            this.exWebBrowser1.Border3DEnabled = false;
            this.exWebBrowser1.DocumentSource = "";
            this.exWebBrowser1.DocumentTitle = "";
            this.exWebBrowser1.DownloadActiveX = false;
            this.exWebBrowser1.DownloadFrames = false;
            this.exWebBrowser1.DownloadImages = false;
            this.exWebBrowser1.DownloadJava = false;
            this.exWebBrowser1.DownloadScripts = false;
            this.exWebBrowser1.DownloadSounds = false;
            this.exWebBrowser1.DownloadVideo = false;
            this.exWebBrowser1.FileDownloadDirectory = "C:\\Users\\Admin\\AppData\\Local\\Temp";
            this.exWebBrowser1.Location = new System.Drawing.Point(0, 0);
            this.exWebBrowser1.LocationUrl = "https://www.tdscpc.gov.in/app/tapan/downloadcsi.xhtml";
            this.exWebBrowser1.Name = "exWebBrowser1";
            this.exWebBrowser1.ObjectForScripting = null;
            this.exWebBrowser1.OffLine = false;
            this.exWebBrowser1.RegisterAsBrowser = false;
            this.exWebBrowser1.RegisterAsDropTarget = false;
            this.exWebBrowser1.RegisterForInternalDragDrop = false;
            this.exWebBrowser1.ScrollBarsEnabled = false;
            this.exWebBrowser1.SendSourceOnDocumentCompleteWBEx = false;
            this.exWebBrowser1.Silent = false;
            this.exWebBrowser1.Size = new System.Drawing.Size(50, 40);
            this.exWebBrowser1.TabIndex = 0;
            this.exWebBrowser1.Text = "cEXWB1";
            this.exWebBrowser1.TextSize = IfacesEnumsStructsClasses.TextSizeWB.Medium;
            this.exWebBrowser1.UseInternalDownloadManager = false;
            this.exWebBrowser1.WBDOCDOWNLOADCTLFLAG = 0;
            this.exWebBrowser1.WBDOCHOSTUIDBLCLK = IfacesEnumsStructsClasses.DOCHOSTUIDBLCLK.DEFAULT;
            this.exWebBrowser1.WBDOCHOSTUIFLAG = 0;
            this.exWebBrowser1.DownloadComplete += new csExWB.DownloadCompleteEventHandler(this.exWebBrowser1_DownloadComplete);
            // 
            // wb
            // 
            this.wb.Location = new System.Drawing.Point(6, 146);
            this.wb.MinimumSize = new System.Drawing.Size(20, 20);
            this.wb.Name = "wb";
            this.wb.Size = new System.Drawing.Size(40, 35);
            this.wb.TabIndex = 16;
            this.wb.Visible = false;
            // 
            // panel_refreshCaptcha
            // 
            this.panel_refreshCaptcha.BackgroundImage = global::App.Resources.ImageResources.refresh1;
            this.panel_refreshCaptcha.Location = new System.Drawing.Point(372, 107);
            this.panel_refreshCaptcha.Name = "panel_refreshCaptcha";
            this.panel_refreshCaptcha.Size = new System.Drawing.Size(50, 36);
            this.panel_refreshCaptcha.TabIndex = 5;
            this.panel_refreshCaptcha.Click += new System.EventHandler(this.btnRefresh_Click);
            // 
            // label_captcha
            // 
            this.label_captcha.AutoSize = true;
            this.label_captcha.Location = new System.Drawing.Point(3, 113);
            this.label_captcha.Name = "label_captcha";
            this.label_captcha.Size = new System.Drawing.Size(49, 13);
            this.label_captcha.TabIndex = 1;
            this.label_captcha.Text = "Captcha";
            // 
            // textbox_captcha
            // 
            this.textbox_captcha.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.NONE;
            this.textbox_captcha.BackColor = System.Drawing.Color.White;
            this.textbox_captcha.Backcolor1 = System.Drawing.Color.White;
            this.textbox_captcha.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower;
            this.textbox_captcha.ConnectToListView = false;
            this.textbox_captcha.CustomInputTypeString = null;
            this.textbox_captcha.EnterColor = System.Drawing.Color.White;
            this.textbox_captcha.EnterFocusColor = System.Drawing.Color.Lavender;
            this.textbox_captcha.EnterForeColor = System.Drawing.Color.Black;
            this.textbox_captcha.ForeColor = System.Drawing.Color.Black;
            this.textbox_captcha.HelpString = "";
            this.textbox_captcha.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.ALPHANUMERIC_All;
            this.textbox_captcha.IsValidated = false;
            this.textbox_captcha.LeaveColor = System.Drawing.Color.White;
            this.textbox_captcha.LeaveFocusColor = System.Drawing.Color.White;
            this.textbox_captcha.LeaveForeColor = System.Drawing.Color.Black;
            this.textbox_captcha.ListView = null;
            this.textbox_captcha.Location = new System.Drawing.Point(93, 110);
            this.textbox_captcha.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow;
            this.textbox_captcha.MandatoryField = false;
            this.textbox_captcha.Max = -1;
            this.textbox_captcha.Min = -1;
            this.textbox_captcha.Name = "textbox_captcha";
            this.textbox_captcha.OnEnterBackMoveFocus = true;
            this.textbox_captcha.OnLeftRightMoveFocus = false;
            this.textbox_captcha.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NONE;
            this.textbox_captcha.RegularExpression = null;
            this.textbox_captcha.RegularExpressionErrorMessage = null;
            this.textbox_captcha.SearchColumnIndex = -1;
            this.textbox_captcha.ShowHelp = true;
            this.textbox_captcha.ShowMessage = false;
            this.textbox_captcha.Size = new System.Drawing.Size(126, 29);
            this.textbox_captcha.TabIndex = 3;
            this.textbox_captcha.KeyDown += new System.Windows.Forms.KeyEventHandler(this.txtCaptcha_KeyDown);
            // 
            // pbCaptcha
            // 
            this.pbCaptcha.Location = new System.Drawing.Point(225, 76);
            this.pbCaptcha.Name = "pbCaptcha";
            this.pbCaptcha.Size = new System.Drawing.Size(144, 63);
            this.pbCaptcha.TabIndex = 4;
            this.pbCaptcha.TabStop = false;
            // 
            // button_cancel
            // 
            this.button_cancel.Location = new System.Drawing.Point(124, 155);
            this.button_cancel.Name = "button_cancel";
            this.button_cancel.Size = new System.Drawing.Size(96, 29);
            this.button_cancel.TabIndex = 4;
            this.button_cancel.Text = "&Cancel";
            this.button_cancel.UseVisualStyleBackColor = true;
            this.button_cancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // button_genrate
            // 
            this.button_genrate.Location = new System.Drawing.Point(4, 155);
            this.button_genrate.Name = "button_genrate";
            this.button_genrate.Size = new System.Drawing.Size(96, 29);
            this.button_genrate.TabIndex = 3;
            this.button_genrate.Text = "&Generate";
            this.button_genrate.UseVisualStyleBackColor = true;
            this.button_genrate.Click += (sender, e) => this.txtCaptcha_KeyDown(sender, new System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.None));
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(307, 15);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(47, 13);
            this.label3.TabIndex = 1;
            this.label3.Text = "To Date";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(110, 15);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(59, 13);
            this.label4.TabIndex = 1;
            this.label4.Text = "From Date";
            // 
            // dtpFromMonYr
            // 
            this.dtpFromMonYr.CustomFormat = "dd/MM/yyyy";
            this.dtpFromMonYr.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtpFromMonYr.Location = new System.Drawing.Point(218, 31);
            this.dtpFromMonYr.Name = "dtpFromMonYr";
            this.dtpFromMonYr.Size = new System.Drawing.Size(181, 21);
            this.dtpFromMonYr.TabIndex = 1;
            // 
            // dtpToMonYr
            // 
            this.dtpToMonYr.CustomFormat = "dd/MM/yyyy";
            this.dtpToMonYr.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtpToMonYr.Location = new System.Drawing.Point(3, 31);
            this.dtpToMonYr.Name = "dtpToMonYr";
            this.dtpToMonYr.Size = new System.Drawing.Size(181, 21);
            this.dtpToMonYr.TabIndex = 2;
            // 
            // CSIFromToDateNew
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(508, 211);
            this.Controls.Add(this.panel_captcha);
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "CSIFromToDateNew";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "CSIFromToDateNew";
            this.Load += new System.EventHandler(this.frmCaptcha_Load);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmCaptcha_KeyDown);
            this.panel_captcha.ResumeLayout(false);
            this.panel_captcha.PerformLayout();
            this.panel5.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pbCaptcha)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
