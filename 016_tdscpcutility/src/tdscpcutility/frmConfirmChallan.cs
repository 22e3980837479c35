/*
 * Drives an embedded web browser through an online challan lookup page: it picks a date range from
 * the selected category and period, loads the page, copies the form's inputs into the page and
 * reacts to the result. The Load handler sets both pickers and then calls LoadPage, which
 * navigates, clicks the "View Challans" input and hides the browser panel. Submit checks the TAN
 * length, calls LoadData to fill the page, clicks its image button and chooses a layout from the
 * returned HTML. Each wait for the browser spins on Application.DoEvents on the UI thread until
 * the browser reports a complete page.
 */
namespace tdscpcutility
{
    using System;
    using System.ComponentModel;
    using System.Globalization;
    using System.Windows.Forms;
    using App.Resources;
    using WebControl;

    /// <summary>
    /// The controls below are created and placed in InitializeComponent; panel1 holds webBrowser1,
    /// so hiding panel1 hides the browser.
    /// </summary>
    public class FrmConfirmChallan : Form
    {
        private IContainer components;
        private Panel refresh1;
        private Label label4;
        /// <summary>
        /// Deductor TAN entry, upper-cased as typed; button1_Click needs at least 10 characters
        /// before anything is sent to the page.
        /// </summary>
        private WebTextBox tan;
        private Button btnClose;
        private Button btnSubmit;
        private Label label1;
        private Label label2;
        /// <summary>
        /// dateTimePicker1 holds the start and dateTimePicker2 the end of the range; both show
        /// dd-MM-yyyy and are set by the Load handler.
        /// </summary>
        private DateTimePicker dateTimePicker2;
        private DateTimePicker dateTimePicker1;
        private Panel panel1;
        private WebBrowser webBrowser1;

        public FrmConfirmChallan()
        {
            InitializeComponent();
        }

        private void frmConfirmChallan_Load(object sender, EventArgs e)
        {
            webBrowser1.Location = new System.Drawing.Point(0, 0);
            // The browser and panel are enlarged past their design sizes, to 2009 and 2022 pixels
            // wide and a 2000-pixel-high panel.
            webBrowser1.Width = 0x7d9;
            panel1.Width = 0x7e6;
            panel1.Height = 0x7d0;
            tan.Focus();
            // Only categories A to D set the range; any other value leaves both pickers at their
            // defaults before the clamp below. periodCode must fit the yyyy part of the format, or
            // ParseExact throws FormatException inside the Load handler.
            if (AppSettings.selectedCategory == "A")
            {
                // The strings are parsed as day-month-year, whatever the current culture.
                // For example, category "A" with periodCode "2023" gives 20 Aug 2023 to 10 Oct
                // 2023.
                dateTimePicker1.Value = DateTime.ParseExact("20-08-" + AppSettings.periodCode, "dd-MM-yyyy", CultureInfo.InvariantCulture);
                dateTimePicker2.Value = DateTime.ParseExact("10-10-" + AppSettings.periodCode, "dd-MM-yyyy", CultureInfo.InvariantCulture);
            }
            else if (AppSettings.selectedCategory == "B")
            {
                // This range crosses the year end: 20 Nov of periodCode to 10 Jan of the next year.
                dateTimePicker1.Value = DateTime.ParseExact("20-11-" + AppSettings.periodCode, "dd-MM-yyyy", CultureInfo.InvariantCulture);
                dateTimePicker2.Value = DateTime.ParseExact("10-01-" + AppSettings.periodCode, "dd-MM-yyyy", CultureInfo.InvariantCulture).AddYears(1);
            }
            else if (AppSettings.selectedCategory == "C")
            {
                // Category C runs from 20 Feb to 10 Apr, both in periodCode's year.
                dateTimePicker1.Value = DateTime.ParseExact("20-02-" + AppSettings.periodCode, "dd-MM-yyyy", CultureInfo.InvariantCulture);
                dateTimePicker2.Value = DateTime.ParseExact("10-04-" + AppSettings.periodCode, "dd-MM-yyyy", CultureInfo.InvariantCulture);
            }
            else if (AppSettings.selectedCategory == "D")
            {
                // The zero time part parses to midnight, the same value the date-only formats
                // above give.
                dateTimePicker1.Value = DateTime.ParseExact("20-05-" + AppSettings.periodCode + " 00:00:000", "dd-MM-yyyy HH:mm:fff", CultureInfo.InvariantCulture);
                dateTimePicker2.Value = DateTime.ParseExact("10-07-" + AppSettings.periodCode + " 00:00:000", "dd-MM-yyyy HH:mm:fff", CultureInfo.InvariantCulture);
            }
            // The end date is clamped to now, so a range still running ends at the current moment;
            // for example, on 1 Sep 2023 category A ends on 1 Sep 2023 at the current time of day.
            if (DateTime.Now < dateTimePicker2.Value)
            {
                dateTimePicker2.Value = DateTime.Now;
            }
            // This runs after the pickers are set, and it blocks until a page has loaded.
            LoadPage();
        }

        /// <summary>
        /// Returns the form to the page's starting view; it runs on load and from refresh1_Click,
        /// including after a failed search. It clears the TAN, shows the browser panel while
        /// loading and hides it once done.
        /// </summary>
        public void LoadPage()
        {
            this.Text = "Loading TDS CPC Please Wait :";
            tan.Text = "";
            bool flag = tan.Focus();
            panel1.Visible = true;
            webBrowser1.Navigate("https://onlineservices.tin.egov-nsdl.com/etaxnew/tdsnontds.jsp");
            // The start address is kept so the second wait can tell when the click has moved the
            // browser to another page.
            string url = "https://onlineservices.tin.egov-nsdl.com/etaxnew/tdsnontds.jsp";
            // This busy-waits on the UI thread, pumping messages until the page is complete,
            // wherever it lands (this URL, a redirect, an error page or no network).
            while (true)
            {
                System.Windows.Forms.Application.DoEvents();
                if (webBrowser1.ReadyState == WebBrowserReadyState.Complete)
                {
                    if (webBrowser1.Document != null)
                    {
                        break;
                    }
                }
            }
            // Every input whose value attribute contains "View Challans" is clicked, so several
            // matches are each clicked in turn.
            foreach (HtmlElement element in webBrowser1.Document.GetElementsByTagName("input"))
            {
                if (element.GetAttribute("value").ToString().Contains("View Challans"))
                {
                    object obj2 = element.InvokeMember("Click");
                }
            }
            // After the click, the wait below lasts until the browser has left the first page and
            // the next one is complete, whatever its URL; it ends at once if the first never loaded.
            while (true)
            {
                System.Windows.Forms.Application.DoEvents();
                if (webBrowser1.ReadyState == WebBrowserReadyState.Complete)
                {
                    if (url != webBrowser1.Url.AbsoluteUri)
                    {
                        break;
                    }
                }
            }
            // Blocks the UI thread for 400 ms with no messages pumped before the panel is hidden.
            System.Threading.Thread.Sleep(400);
            this.Text = "CPC Confirm Challan";
            panel1.Visible = false;
        }

        /// <summary>
        /// Fills the page left by LoadPage. Each id must exist there, since GetElementById returns
        /// null for a missing id and the following call would then throw NullReferenceException.
        /// </summary>
        public void LoadData()
        {
            this.Text = "Please Wait :";
            System.Windows.Forms.Application.DoEvents();
            while (true)
            {
                System.Windows.Forms.Application.DoEvents();
                if (webBrowser1.ReadyState == WebBrowserReadyState.Complete)
                {
                    if (webBrowser1.Document != null)
                    {
                        break;
                    }
                }
            }
            // The dates are formatted with the invariant culture, so the separator is always "/".
            // Both arrays hold day, month and year. For example, "20/08/2023"
            // splits to {"20","08","2023"}.
            string[] strArray = dateTimePicker1.Value.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture).Split(new char[] { Convert.ToChar("/") });
            string[] strArray2 = dateTimePicker2.Value.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture).Split(new char[] { Convert.ToChar("/") });
            webBrowser1.Document.GetElementById("deductorTan").SetAttribute("value", tan.Text);
            // Month and year come from the start date, while the three date fields take the end
            // date's day, month and year; for example, 20 Aug 2023 to 1 Sep 2023 gives ddlMonth
            // "08", ddlYear "2023", then "01", "09" and "2023".
            webBrowser1.Document.GetElementById("ddlMonth").SetAttribute("value", strArray[1].ToUpper());
            webBrowser1.Document.GetElementById("ddlYear").SetAttribute("value", strArray[2]);
            webBrowser1.Document.GetElementById("firstDate").SetAttribute("value", strArray2[0]);
            webBrowser1.Document.GetElementById("secondDate").SetAttribute("value", strArray2[1]);
            webBrowser1.Document.GetElementById("thirdDate").SetAttribute("value", strArray2[2]);
            webBrowser1.Document.GetElementById("paymType").SetAttribute("value", AppSettings.selectedSector);
            // This element gets the TAN as its inner text rather than as a value attribute.
            webBrowser1.Document.GetElementById("tan_captchBox").InnerText = tan.Text;
            // This click is followed by another wait for a complete page before control returns
            // to the caller.
            object obj2 = webBrowser1.Document.GetElementById("thirdDate").InvokeMember("Click");
            while (true)
            {
                System.Windows.Forms.Application.DoEvents();
                if (webBrowser1.ReadyState == WebBrowserReadyState.Complete)
                {
                    if (webBrowser1.Document != null)
                    {
                        break;
                    }
                }
            }
            this.Text = "CPC Confirm Challan";
        }

        /// <summary>
        /// Submit handler. A TAN shorter than 10 characters only shows a message and refocuses the
        /// box; longer input is not rejected here.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            if (this.tan.Text.Length < 10)
            {
                DialogResult result = System.Windows.Forms.MessageBox.Show("Please Enter 10 Character Deductor TAN.", "Wrong TAN");
                bool flag = tan.Focus();
            }
            else
            {
                LoadData();
                // LoadData has already waited for a complete page; clicking imgButton submits it,
                // and the loop waits for the response.
                webBrowser1.Document.GetElementById("imgButton").InvokeMember("Click");
                while (true)
                {
                    System.Windows.Forms.Application.DoEvents();
                    if (webBrowser1.ReadyState == WebBrowserReadyState.Complete)
                    {
                        if (webBrowser1.Document != null)
                        {
                            break;
                        }
                    }
                }
                // Waits a further 1000 ms and pumps messages once more before the body is read.
                System.Threading.Thread.Sleep(0x3e8);
                System.Windows.Forms.Application.DoEvents();
                // A null body leaves the form as it is. The checks run in order and use
                // case-sensitive substring matches, so a page with only a lower-case "<table"
                // falls to the last branch.
                if (webBrowser1.Document.Body != null)
                {
                    if (webBrowser1.Document.Body.InnerHtml.Contains("No records found for the entered details"))
                    {
                        System.Windows.Forms.MessageBox.Show("No records found for the entered details");
                        // refresh1_Click ignores its null arguments and just calls LoadPage, which
                        // also clears the TAN for a new attempt.
                        refresh1_Click(null, null);
                    }
                    else if (webBrowser1.Document.Body.InnerHtml.Contains("<title>Login Input Page"))
                    {
                        DialogResult result2 = System.Windows.Forms.MessageBox.Show("Try Again", "Code");
                        refresh1_Click(null, null);
                    }
                    else if (webBrowser1.Document.Body.InnerHtml.Contains("<TABLE"))
                    {
                        // A result table is shown maximized with the panel and browser undocked,
                        // keeping the large sizes set in the Load handler.
                        this.Text = "CPC Confirm Challan";
                        base.WindowState = FormWindowState.Maximized;
                        panel1.Dock = DockStyle.None;
                        webBrowser1.Dock = DockStyle.None;
                    }
                    else
                    {
                        // Any other page fills the maximized form with the panel and browser.
                        this.Text = "CPC Confirm Challan";
                        base.WindowState = FormWindowState.Maximized;
                        panel1.Dock = DockStyle.Fill;
                        webBrowser1.Dock = DockStyle.Fill;
                    }
                }
            }
        }

        private void button2_Click(object sender, EventArgs e)
        {
            // Close ends the whole application, not just this form.
            System.Windows.Forms.Application.Exit();
        }

        private void refresh1_Click(object sender, EventArgs e)
        {
            LoadPage();
        }

        private void frmConfirmChallan_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview is set in InitializeComponent, so Escape reaches this handler whichever
            // control has focus, and it exits the application.
            if (e.KeyCode == Keys.Escape)
            {
                System.Windows.Forms.Application.Exit();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (this.components != null)
                {
                    this.components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates and places every control, nests the browser in panel1 and wires the click, Load
        /// and KeyDown handlers. panel1 is added to the form first, so it sits on top of the input
        /// controls and covers them while visible.
        /// </summary>
        private void InitializeComponent()
        {
            this.refresh1 = new Panel();
            this.label4 = new Label();
            this.tan = new WebTextBox();
            this.btnClose = new Button();
            this.btnSubmit = new Button();
            this.label1 = new Label();
            this.label2 = new Label();
            this.dateTimePicker2 = new DateTimePicker();
            this.dateTimePicker1 = new DateTimePicker();
            this.panel1 = new Panel();
            this.webBrowser1 = new WebBrowser();
            this.panel1.SuspendLayout();
            base.SuspendLayout();
            this.refresh1.BackgroundImage = ImageResources.refresh1;
            this.refresh1.Cursor = Cursors.Hand;
            this.refresh1.Location = new System.Drawing.Point(0xea, 0x316);
            this.refresh1.Name = "refresh1";
            this.refresh1.Size = new System.Drawing.Size(0x4a, 0x49);
            this.refresh1.TabIndex = 0x19;
            this.refresh1.Click += new EventHandler(this.refresh1_Click);
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(374, 0x30c);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(0x49, 14);
            this.label4.TabIndex = 0x17;
            this.label4.Text = "Deductor TAN:";
            this.tan.AutoFormat = WebTextBox.AUTOFORMAT_SETTINGS.None;
            this.tan.BackColor = System.Drawing.Color.White;
            this.tan.Backcolor1 = System.Drawing.Color.White;
            this.tan.CharacterCasing = CharacterCasing.Upper;
            this.tan.ConnectToListView = false;
            this.tan.CustomInputTypeString = null;
            this.tan.EnterColor = System.Drawing.Color.White;
            this.tan.EnterFocusColor = System.Drawing.Color.Lavender;
            this.tan.EnterForeColor = System.Drawing.Color.Black;
            this.tan.ForeColor = System.Drawing.Color.Black;
            this.tan.HelpString = "";
            this.tan.InputType = WebTextBox.INPUTTYPES_SETTINGS.Alpha;
            this.tan.IsValidated = false;
            this.tan.LeaveColor = System.Drawing.Color.White;
            this.tan.LeaveFocusColor = System.Drawing.Color.White;
            this.tan.LeaveForeColor = System.Drawing.Color.Black;
            this.tan.ListView = null;
            this.tan.Location = new System.Drawing.Point(480, 0x30c);
            this.tan.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow;
            this.tan.MandatoryField = false;
            this.tan.Max = float.MaxValue;
            this.tan.Min = float.MinValue;
            this.tan.Name = "tan";
            this.tan.OnEnterBackMoveFocus = false;
            this.tan.OnLeftRightMoveFocus = false;
            this.tan.Precision = WebTextBox.PRECISION_SETTINGS.None;
            this.tan.RegularExpression = null;
            this.tan.RegularExpressionErrorMessage = null;
            this.tan.SearchColumnIndex = 0;
            this.tan.ShowHelp = false;
            this.tan.ShowMessage = false;
            this.tan.Size = new System.Drawing.Size(0x51, 20);
            this.tan.TabIndex = 13;
            this.btnClose.Location = new System.Drawing.Point(0x227, 810);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(0x4b, 0x1b);
            this.btnClose.TabIndex = 20;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new EventHandler(this.button2_Click);
            this.btnSubmit.Location = new System.Drawing.Point(0x1c2, 810);
            this.btnSubmit.Name = "btnSubmit";
            this.btnSubmit.Size = new System.Drawing.Size(0x43, 0x1b);
            this.btnSubmit.TabIndex = 0x12;
            this.btnSubmit.Text = "Submit";
            this.btnSubmit.UseVisualStyleBackColor = true;
            this.btnSubmit.Click += new EventHandler(this.button1_Click);
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(0x245, 0x303);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(0x13, 14);
            this.label1.TabIndex = 8;
            this.label1.Text = "To";
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(0x127, 0x303);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(0x25, 14);
            this.label2.TabIndex = 7;
            this.label2.Text = "From";
            this.dateTimePicker2.CustomFormat = "dd-MM-yyyy";
            this.dateTimePicker2.Format = DateTimePickerFormat.Custom;
            this.dateTimePicker2.Location = new System.Drawing.Point(0x260, 0x303);
            this.dateTimePicker2.Name = "dateTimePicker2";
            this.dateTimePicker2.Size = new System.Drawing.Size(100, 0x15);
            this.dateTimePicker2.TabIndex = 11;
            this.dateTimePicker1.CustomFormat = "dd-MM-yyyy";
            this.dateTimePicker1.Format = DateTimePickerFormat.Custom;
            this.dateTimePicker1.Location = new System.Drawing.Point(0x159, 0x303);
            this.dateTimePicker1.Name = "dateTimePicker1";
            this.dateTimePicker1.Size = new System.Drawing.Size(0x5f, 0x15);
            this.dateTimePicker1.TabIndex = 10;
            this.panel1.Controls.Add(this.webBrowser1);
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(0x7d6, 0x3e2);
            this.panel1.TabIndex = 1;
            this.webBrowser1.Location = new System.Drawing.Point(0, 0);
            this.webBrowser1.MinimumSize = new System.Drawing.Size(20, 20);
            this.webBrowser1.Name = "webBrowser1";
            this.webBrowser1.Size = new System.Drawing.Size(0x7d0, 960);
            this.webBrowser1.TabIndex = 0;
            base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            base.ClientSize = new System.Drawing.Size(0x7e6, 0x3e2);
            base.Controls.Add(this.panel1);
            base.Controls.Add(this.refresh1);
            base.Controls.Add(this.label4);
            base.Controls.Add(this.tan);
            base.Controls.Add(this.dateTimePicker1);
            base.Controls.Add(this.btnClose);
            base.Controls.Add(this.dateTimePicker2);
            base.Controls.Add(this.btnSubmit);
            base.Controls.Add(this.label2);
            base.Controls.Add(this.label1);
            base.FormBorderStyle = FormBorderStyle.FixedSingle;
            base.KeyPreview = true;
            base.MaximizeBox = false;
            base.MinimizeBox = false;
            base.Name = "frmConfirmChallan";
            base.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "CPC Confirm Challan";
            base.Load += new EventHandler(this.frmConfirmChallan_Load);
            base.KeyDown += new KeyEventHandler(this.frmConfirmChallan_KeyDown);
            this.panel1.ResumeLayout(false);
            base.ResumeLayout(false);
            base.PerformLayout();
        }
    }
}
