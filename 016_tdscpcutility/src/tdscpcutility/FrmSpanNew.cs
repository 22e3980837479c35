/*
 * Drives an embedded cEXWB browser through a fixed sequence of Google Japan pages and logs each
 * step to Report.txt in the startup folder. On load or refresh, LoadPage opens a start page and
 * waits for it. LoadData then reads three keywords from the first Kwdbase row, through OLE DB or
 * ODBC, puts them in that page's inputs and calls a page script. SearchButton_Click types the text
 * box value into the page and loads a preferences URL. It then submits a search for
 * AppSettings.outputFolder and parses the result page's "mw" div. If that text is not the
 * no-results message, it is appended to summaryreport.txt and shown. Every wait spins
 * Application.DoEvents on the UI thread until a ReadyState/URL condition holds.
 */
using System;
using System.Data;
using System.Data.Odbc;
using System.Data.OleDb;
using System.IO;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using App.Resources;
using csExWB;


namespace tdscpcutility
{
    /// <summary>
    /// The browser control is the state every handler shares. The keyword fields are written only
    /// by ReadKeywords and read only by LoadData.
    /// </summary>
    public class FrmSpanNew : Form
    {
        /// <summary>
        /// Reused across reads. ReadKeywords clears it before each Fill, so the query's rows land
        /// in Tables[0].
        /// </summary>
        private DataSet keywordData = new DataSet();
        /// <summary>
        /// Field initializers run at construction, so a later change to AppSettings.odbcEnabled
        /// does not affect a form that already exists.
        /// </summary>
        private bool useOdbc = AppSettings.odbcEnabled;
        /// <summary>
        /// The keyword fields start empty. If a query returns no rows they keep their previous
        /// values, and LoadData writes them to the page unchanged.
        /// </summary>
        private string keyword1 = "";
        private string keyword2 = "";
        private string keyword3 = "";
        /// <summary>
        /// Becomes the OLE DB Data Source. With startup folder C:\App, periodCode "P" and
        /// periodNumber 3 it reads "C:\App\P\3;Persist Security Info=", so the trailing key is
        /// given an empty value.
        /// </summary>
        private string accessDataSource = System.Windows.Forms.Application.StartupPath + "\\" + AppSettings.periodCode + "\\" + AppSettings.periodNumber.ToString() + ";Persist Security Info=";
        /// <summary>
        /// The DSN comes from databaseServer, Uid from databasePath and Pwd from periodNumber as
        /// text.
        /// </summary>
        private string odbcConnectionString = "DSN=" + AppSettings.databaseServer + ";Uid=" + AppSettings.databasePath + ";Pwd=" + AppSettings.periodNumber.ToString() + ";";

        private System.ComponentModel.IContainer components;
        private Button ExitButton;
        internal Button RefreshButton;
        private Button SearchButton;
        private TextBox KeywordTextBox;
        private PictureBox pictureBox;
        private Panel BrowserPanel;
        private cEXWB browser;


        /// <summary>
        /// Only builds the controls; navigation starts from the Load event.
        /// </summary>
        public FrmSpanNew()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Runs the whole search sequence synchronously on the UI thread. The button and text box
        /// are disabled or hidden on entry and only the catch block restores them; on success the
        /// form closes.
        /// </summary>
        private void SearchButton_Click(object sender, EventArgs e)
        {
            this.Text = "Button1";
            this.BrowserPanel.Visible = false;
            this.SearchButton.Enabled = false;
            this.KeywordTextBox.Visible = false;
            // The log labels count down (7, 6, 5…) as the sequence advances, so the last label in
            // Report.txt shows how far a run got.
            File.AppendAllText(Application.StartupPath + "\\Report.txt", "打印7：跳转『输入搜索关键词』页\r\n");
            try
            {
                cEXWB ReloadWBPageVisit = this.browser;
                // A failed delete is ignored. A failed write below goes to the outer catch
                // instead.
                if (File.Exists(Application.StartupPath + "\\NowContentRTurl.txt"))
                {
                    try
                    {
                        File.Delete(Application.StartupPath + "\\NowContentRTurl.txt");
                    }
                    catch (Exception)
                    {
                    }
                }
                // Snapshot of the start page's HTML taken before the click.
                File.WriteAllText(Application.StartupPath + "\\NowContentRTurl.txt", ReloadWBPageVisit.DocumentSource.ToString());
                // Writes the user's text into the page element Q0, then clicks the element
                // Refresh.
                ReloadWBPageVisit.GetElementByID(false, "Q0").innerText = KeywordTextBox.Text;
                ReloadWBPageVisit.GetElementByID(false, "Refresh").click();
                File.AppendAllText(Application.StartupPath + "\\Report.txt", "打印6：点击输入的搜索关键字\r\n");
                // The fixed one-second sleep blocks the message pump. The snapshot below is taken
                // after it, whether or not the new page has finished loading.
                Thread.Sleep(1000);
                ReloadWBPageVisit = this.browser;
                if (File.Exists(Application.StartupPath + "\\NowContentRTurl2.txt"))
                {
                    try
                    {
                        File.Delete(Application.StartupPath + "\\NowContentRTurl2.txt");
                    }
                    catch (Exception)
                    {
                    }
                }
                File.WriteAllText(Application.StartupPath + "\\NowContentRTurl2.txt", ReloadWBPageVisit.DocumentSource.ToString());
                // This is the start page URL that LoadPage waits on.
                string targetUrl = "http://www.google.co.jp/.favini";
                while (true)
                {
                    Application.DoEvents();
                    // Busy-waits until the browser has left the keyword page and the page the
                    // click loads reports ReadyState 4 (complete), whatever its URL; DoEvents
                    // keeps the message pump running so navigation can progress.
                    if ((int)this.browser.ReadyState == 4 && targetUrl != this.browser.LocationUrl)
                    {
                        break;
                    }
                }
                // Only the final URL check below tells whether this navigation succeeded. If the
                // browser settles on any other URL, the loop after it keeps spinning.
                this.browser.Navigate2("http://www.google.co.jp/setprefs?sig=0_A7l1H1aN7iC8FYGRJdM0XWnUcCIY=&hl=ja&prev=http://www.google.co.jp/&submit2=%E4%BF%9D%E5%AD%98&suggon=0");
                Thread.Sleep(500);
                File.AppendAllText(Application.StartupPath + "\\Report.txt", "打印5：跳转『favinit』页\r\n");
                targetUrl = "http://www.google.co.jp/setprefs?sig=0_A7l1H1aN7iC8FYGRJdM0XWnUcCIY=&hl=ja&prev=http://www.google.co.jp/&submit2=%E4%BF%9D%E5%AD%98&suggon=0";
                while (true)
                {
                    Application.DoEvents();
                    // Unlike the previous wait, this one needs an exact URL match.
                    if ((int)this.browser.ReadyState == 4 && targetUrl == this.browser.LocationUrl)
                    {
                        break;
                    }
                }
                File.AppendAllText(Application.StartupPath + "\\Report.txt", "打印4：填写搜索关键字，搜索\r\n");
                ReloadWBPageVisit = this.browser;
                // The search box "q" gets AppSettings.outputFolder, not the text box value, and
                // the "num" select is set to "100".
                ReloadWBPageVisit.GetElementByID(false, "q").innerText = AppSettings.outputFolder;
                (ReloadWBPageVisit.GetElementByID(false, "num") as IfacesEnumsStructsClasses.IHTMLSelectElement).value = "100";
                // The element with id _fZl is clicked to submit. Its innerText is logged without a
                // line break.
                IfacesEnumsStructsClasses.IHTMLElement getLinkResultbtn = ReloadWBPageVisit.GetElementByID(false, "_fZl");
                File.AppendAllText(Application.StartupPath + "\\Report.txt", "getLinkResultbtn.innerText -> " + getLinkResultbtn.innerText);
                getLinkResultbtn.click();
                File.AppendAllText(Application.StartupPath + "\\Report.txt", "打印3：跳转『搜索结果』页\r\n");
                Thread.Sleep(500);
                // This waits until the browser has left the preferences URL and the next page has
                // finished loading; the HTML parsed below is that page.
                targetUrl = "http://www.google.co.jp/setprefs?sig=0_A7l1H1aN7iC8FYGRJdM0XWnUcCIY=&hl=ja&prev=http://www.google.co.jp/&submit2=%E4%BF%9D%E5%AD%98&suggon=0";
                while (true)
                {
                    Application.DoEvents();
                    if ((int)this.browser.ReadyState == 4 && targetUrl != this.browser.LocationUrl)
                    {
                        break;
                    }
                }
                ReloadWBPageVisit = this.browser;
                // The document is parsed after the wait, so it is the page loaded by the submit
                // click.
                HtmlAgilityPack.HtmlDocument descDoc = new HtmlAgilityPack.HtmlDocument();
                descDoc.LoadHtml(ReloadWBPageVisit.DocumentSource.ToString());
                if (File.Exists(Application.StartupPath + "\\NowContentRTurl3.txt"))
                {
                    try
                    {
                        File.Delete(Application.StartupPath + "\\NowContentRTurl3.txt");
                    }
                    catch (Exception)
                    {
                    }
                }
                File.WriteAllText(Application.StartupPath + "\\NowContentRTurl3.txt", ReloadWBPageVisit.DocumentSource.ToString());
                // contains(@class,'mw') matches any class attribute containing the substring, so a
                // class "mwx" would also match. If nothing matches, SelectSingleNode returns null
                // and the method ends without writing or showing anything.
                HtmlAgilityPack.HtmlNode ds = descDoc.DocumentNode.SelectSingleNode(string.Format("//div[contains(@class,'{0}')]", "mw"));
                if (ds != null)
                {
                    File.AppendAllText(Application.StartupPath + "\\Report.txt", "编码长度 -> " + ds.InnerText);
                    // Exact comparison with Google's Japanese no-results sentence. Any difference
                    // in spacing or wording counts as a result and gets saved.
                    if (ds.InnerText!= "検索結果が見つかりませんでした。 他のキーワードでも試してみてください。")
                    {
                        string summaryPath = Application.StartupPath + "\\summaryreport.txt";
                        try
                        {
                            File.AppendAllText(Application.StartupPath + "\\Report.txt", "打印2：获得编码长度，保存txt文件(写入)开始\r\n");
                            // The file is opened in Append mode before the existence check, so
                            // the check below always finds the file and the first branch does not
                            // run. Append mode creates the file if needed and writes after any
                            // existing content.
                            StreamWriter writer = new StreamWriter(File.Open(summaryPath, FileMode.Append, FileAccess.Write), Encoding.Default);
                            if (!File.Exists(summaryPath))
                            {
                                File.AppendAllText(Application.StartupPath + "\\Report.txt", "打印1：获得编码长度，保存txt文件(写入)，不存在该路径，进行创建\r\n");
                                FileStream createdStream = File.Create(summaryPath);
                                writer.WriteLine(ds.InnerText.Trim());
                                writer.Close();
                            }
                            else if (File.Exists(summaryPath))
                            {
                                // Each successful search adds one trimmed line to the end of the
                                // summary file.
                                writer.WriteLine(ds.InnerText.Trim());
                                writer.Close();
                            }
                            File.AppendAllText(Application.StartupPath + "\\Report.txt", "执行最终化：输出所需编码长度\r\n");
                            // The message box blocks until dismissed; the form closes only after
                            // that.
                            MessageBox.Show(ds.InnerText.Trim());
                            writer.Dispose();
                            this.Close();
                        }
                        catch (Exception saveError)
                        {
                            // Save errors are shown but not written to Report.txt, and the search
                            // controls stay disabled.
                            MessageBox.Show("相关关键词长度,将要保存到summaryreport.txt时出错：" + saveError.Message, "抱歉：Error1");
                        }
                    }
                }
            }
            catch (Exception error)
            {
                // Every failure in the search sequence ends here, is logged and shown, and the
                // search button and text box are made usable again.
                File.AppendAllText(Application.StartupPath + "\\Report.txt", "异常操作：" + error.Message);
                this.SearchButton.Enabled = true;
                this.KeywordTextBox.Visible = true;
                MessageBox.Show("异常操作：" + error.Message);
            }
        }

        /// <summary>
        /// Application.Exit closes every open form, not only this one.
        /// </summary>
        private void ExitButton_Click(object sender, EventArgs e)
        {
            Application.Exit();
        }

        /// <summary>
        /// Called from both the Load event and the Refresh button. It resets the UI, opens the
        /// start page, waits for it, then fills the page from the database. Exceptions are logged
        /// and leave the browser panel hidden.
        /// </summary>
        public void LoadPage()
        {
            try
            {
                this.Text = "启动，跳转正题关键词页";
                this.BrowserPanel.Visible = false;
                this.SearchButton.Enabled = false;
                this.KeywordTextBox.Text = "";
                this.KeywordTextBox.Visible = false;
                Application.DoEvents();
                File.AppendAllText(Application.StartupPath + "\\Report.txt", "打印10：跳转『favini』页\r\n");
                // DoEvents inside the wait loop lets the form paint and lets other events run
                // while Load is still in progress.
                this.browser.Navigate2("http://www.google.co.jp/.favini");
                string pageUrl = "http://www.google.co.jp/.favini";
                while (true)
                {
                    Application.DoEvents();
                    // Both conditions must hold: the document is complete and the URL exactly
                    // equals the requested one.
                    if ((int)this.browser.ReadyState == 4 && pageUrl == this.browser.LocationUrl)
                    {
                        break;
                    }
                }
                this.LoadData();
            }
            catch (Exception error)
            {
                File.AppendAllText(Application.StartupPath + "\\Report.txt", "异常操作2: " + error.Message);
                this.BrowserPanel.Visible = false;
            }
        }

        /// <summary>
        /// Needs the start page already loaded, because the inputs Input_KW, Input_KW2 and
        /// Input_KW3 are looked up by id.
        /// </summary>
        public void LoadData()
        {
            this.Text = "执行LoadData方法";
            Application.DoEvents();
            cEXWB dc = this.browser;
            // Refreshes the keyword fields before they are written, so the page gets the current
            // first row.
            this.ReadKeywords();
            dc.GetElementByID(false, "Input_KW").innerText = keyword1;
            dc.GetElementByID(false, "Input_KW2").innerText = keyword2;
            dc.GetElementByID(false, "Input_KW3").innerText = keyword3;
            object[] scriptArgs = new object[1];
            // Calls the page's script function NowClipBoardTheData with one null argument. Its
            // return value is not used.
            object scriptResult = dc.InvokeScript("NowClipBoardTheData", scriptArgs);
            this.Text = "加载成功";
            Application.DoEvents();
        }
        /// <summary>
        /// Only the first row of Kwdbase is used. The OLE DB branch returns early and the ODBC
        /// branch falls through; both leave the same field state.
        /// </summary>
        private void ReadKeywords()
        {
            this.keywordData.Clear();
            if (!useOdbc)
            {
                File.AppendAllText(Application.StartupPath + "\\Report.txt", "打印8：DataSet数据集中取值 -> 当Program.useOdbc为false值情况，执行OleDb.取值操作开始\r\n");
                // The connection is never opened here. DbDataAdapter.Fill opens a closed
                // connection itself and closes it again afterwards.
                OleDbConnection connection = new OleDbConnection("Provider=Microsoft.Ace.OLEDB.12.0;Data Source=" + accessDataSource + "" + "");
                OleDbDataAdapter adapter = new OleDbDataAdapter(new OleDbCommand("Select Keyword, Keyword2, Keyword3 From Kwdbase;") { Connection = connection });
                File.AppendAllText(Application.StartupPath + "\\Report.txt", "打印9：使用OleDB执行取数据操作[执行OledB数据取值填充，到DataTable操作(Sql语句) -> DataSet结构 -> Table 表 -> Rows行 -> Columns列]\r\n");
                // The DataSet is cleared at the start of ReadKeywords, so Rows[0] is the first
                // row of this read.
                int res = adapter.Fill(this.keywordData);
                // With no rows the keyword fields keep their earlier values.
                if (this.keywordData.Tables.Count > 0 && this.keywordData.Tables[0].Rows.Count > 0)
                {
                    File.AppendAllText(Application.StartupPath + "\\Report.txt", "开始赋值，取DataSet数据集中的字段Keyword、Keyword2、Keyword3值到变量ey、ez、fa\r\n");
                    // DBNull.ToString() gives an empty string, so a null column becomes "" rather
                    // than throwing.
                    this.keyword1 = this.keywordData.Tables[0].Rows[0]["Keyword"].ToString().Trim();
                    this.keyword2 = this.keywordData.Tables[0].Rows[0]["Keyword2"].ToString().Trim();
                    this.keyword3 = this.keywordData.Tables[0].Rows[0]["Keyword3"].ToString().Trim();
                    return;
                }
            }
            else
            {
                File.AppendAllText(Application.StartupPath + "\\Report.txt", "打印#：使用Odbc执行取数据语句，Adapter.InsertCommand《dbcon》执行使用LocalSQLData，Access小型数据库操作网格数据，从《txtSetUrl》文本框中读取值。\r\n");
                // Same query and row handling as the OLE DB branch, using the DSN-based connection
                // string.
                OdbcConnection connection = new OdbcConnection(this.odbcConnectionString);
                OdbcDataAdapter adapter = new OdbcDataAdapter(new OdbcCommand("Select Keyword, Keyword2, Keyword3 From Kwdbase;") { Connection = connection });
                File.AppendAllText(Application.StartupPath + "\\Report.txt", "打印9：使用OleDB执行取数据操作[执行OledB数据取值填充，到DataTable操作(Sql语句) -> DataSet结构 -> Table 表 -> Rows行 -> Columns列]\r\n");
                int res = adapter.Fill(this.keywordData);
                if (this.keywordData.Tables.Count > 0 && this.keywordData.Tables[0].Rows.Count > 0)
                {
                    File.AppendAllText(Application.StartupPath + "\\Report.txt", "开始赋值，取DataSet数据集中的字段Keyword、Keyword2、Keyword3值到变量ey、ez、fa\r\n");
                    this.keyword1 = this.keywordData.Tables[0].Rows[0]["Keyword"].ToString().Trim();
                    this.keyword2 = this.keywordData.Tables[0].Rows[0]["Keyword2"].ToString().Trim();
                    this.keyword3 = this.keywordData.Tables[0].Rows[0]["Keyword3"].ToString().Trim();
                }
            }
        }

        private void FrmSpanNew_Load(object sender, EventArgs e)
        {
            this.LoadPage();
        }

        private void FrmSpanNew_KeyDown(object sender, KeyEventArgs e)
        {
            // The form only receives this if KeyPreview is on or the form itself has focus.
            if (e.KeyCode == Keys.F4)
            {
                // F4 ends the whole application, like the Exit button.
                Application.Exit();
            }
        }

        private void RefreshButton_Click(object sender, EventArgs e)
        {
            this.LoadPage();
        }

        /// <summary>
        /// Disposes the designer container; the controls added to Controls are disposed by the base
        /// Form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The browser is a child of BrowserPanel, so hiding the panel hides the browser. The
        /// browser starts on an empty HTML document at about:blank. Load and KeyDown are wired only
        /// here, so none of the handlers run unless this has been called.
        /// </summary>
        private void InitializeComponent()
        {
            this.ExitButton = new Button();
            this.SearchButton = new Button();
            this.KeywordTextBox = new TextBox();
            this.RefreshButton = new Button();
            this.pictureBox = new PictureBox();
            this.BrowserPanel = new Panel();
            this.browser = new cEXWB();
            ((System.ComponentModel.ISupportInitialize)this.pictureBox).BeginInit();
            this.BrowserPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // ExitButton
            // 
            this.ExitButton.Location = new System.Drawing.Point(713, 10);
            this.ExitButton.Name = "ExitButton";
            this.ExitButton.Size = new System.Drawing.Size(75, 23);
            this.ExitButton.TabIndex = 1;
            this.ExitButton.Text = "Exit";
            this.ExitButton.UseVisualStyleBackColor = true;
            this.ExitButton.Click += new EventHandler(this.ExitButton_Click);
            // 
            // SearchButton
            // 
            this.SearchButton.Location = new System.Drawing.Point(418, 10);
            this.SearchButton.Name = "SearchButton";
            this.SearchButton.Size = new System.Drawing.Size(75, 23);
            this.SearchButton.TabIndex = 3;
            this.SearchButton.Text = "Search";
            this.SearchButton.UseVisualStyleBackColor = true;
            this.SearchButton.Click += new EventHandler(this.SearchButton_Click);
            // 
            // KeywordTextBox
            // 
            this.KeywordTextBox.Location = new System.Drawing.Point(12, 12);
            this.KeywordTextBox.Name = "KeywordTextBox";
            this.KeywordTextBox.Size = new System.Drawing.Size(400, 21);
            this.KeywordTextBox.TabIndex = 4;
            // 
            // RefreshButton
            // 
            this.RefreshButton.Image = (System.Drawing.Image)ImageResources.refresh1;
            this.RefreshButton.Location = new System.Drawing.Point(499, 10);
            this.RefreshButton.Name = "RefreshButton";
            this.RefreshButton.Size = new System.Drawing.Size(27, 23);
            this.RefreshButton.TabIndex = 2;
            this.RefreshButton.Text = "";
            this.RefreshButton.UseVisualStyleBackColor = true;
            this.RefreshButton.Click += new EventHandler(this.RefreshButton_Click);
            // 
            // pictureBox
            // 
            this.pictureBox.Location = new System.Drawing.Point(532, 10);
            this.pictureBox.Name = "pictureBox";
            this.pictureBox.Size = new System.Drawing.Size(24, 23);
            this.pictureBox.TabIndex = 5;
            this.pictureBox.TabStop = false;
            // 
            // BrowserPanel
            // 
            this.BrowserPanel.Controls.Add(this.browser);
            this.BrowserPanel.Location = new System.Drawing.Point(12, 41);
            this.BrowserPanel.Name = "BrowserPanel";
            this.BrowserPanel.Size = new System.Drawing.Size(776, 547);
            this.BrowserPanel.TabIndex = 0;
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
            this.browser.FileDownloadDirectory = "C:\\Downloads\\";
            this.browser.Location = new System.Drawing.Point(0, 0);
            this.browser.LocationUrl = "about:blank";
            this.browser.Name = "browser";
            this.browser.ObjectForScripting = null;
            this.browser.OffLine = false;
            this.browser.RegisterAsBrowser = true;
            this.browser.RegisterAsDropTarget = true;
            this.browser.RegisterForInternalDragDrop = true;
            this.browser.ScrollBarsEnabled = true;
            this.browser.SendSourceOnDocumentCompleteWBEx = false;
            this.browser.Silent = false;
            this.browser.Size = new System.Drawing.Size(776, 547);
            this.browser.TabIndex = 0;
            this.browser.Text = "browser";
            this.browser.TextSize = IfacesEnumsStructsClasses.TextSizeWB.Medium;
            this.browser.UseInternalDownloadManager = true;
            this.browser.WBDOCDOWNLOADCTLFLAG = 112;
            this.browser.WBDOCHOSTUIDBLCLK = IfacesEnumsStructsClasses.DOCHOSTUIDBLCLK.DEFAULT;
            this.browser.WBDOCHOSTUIFLAG = 262276;
            // 
            // FrmSpanNew
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(800, 600);
            this.Controls.Add(this.BrowserPanel);
            this.Controls.Add(this.ExitButton);
            this.Controls.Add(this.RefreshButton);
            this.Controls.Add(this.SearchButton);
            this.Controls.Add(this.KeywordTextBox);
            this.Controls.Add(this.pictureBox);
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FrmSpanNew";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "FrmSpanNew";
            this.Load += new EventHandler(this.FrmSpanNew_Load);
            this.KeyDown += new KeyEventHandler(this.FrmSpanNew_KeyDown);
            ((System.ComponentModel.ISupportInitialize)this.pictureBox).EndInit();
            this.BrowserPanel.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
