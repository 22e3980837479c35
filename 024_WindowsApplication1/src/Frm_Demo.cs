/*
 * Reads a TDS/TCS text return, parses it into a DataSet through cls_Ds.GetTextDataDemo, and then
 * runs a fixed chain of checks that fill the snapshot labels and switch each step's icon from the
 * busy image to the completed image. The checks are deductor details, unmatched challans tested
 * against a CSI file of MD5 hashes, the late filing fee counted from DayDiff, PAN verification
 * backed by a per-TAN XML cache under Info2, short deduction for invalid PANs and for other rows,
 * and interest for delay in deduction and in deposit. Two entry points run the chain over the
 * shared _MainDs: timer1_Tick, for a path passed in through cls_static.filePath, and
 * btn_Path_Click, after the user picks a file. They differ in several details, such as the basis
 * for the fee, how PANs are rechecked, and whether zero interest is shown as "0" or "NIL". Every
 * step reads the header from Tables[1] row 0, challans from Tables[2] and deductee rows from
 * Tables[3].
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Web;
using System.IO;
using System.Xml.XPath;
using System.Security.Cryptography;
using System.Drawing;
using System.Windows.Forms;
using MySql.Data.MySqlClient;
using System.Text;
using System.Net.NetworkInformation;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace WindowsApplication1
{
    public partial class Frm_Demo : System.Windows.Forms.Form 
    {
        /// <summary>
        /// Parsed return for the current run, replaced by each call to GetTextDataDemo. Index 0 is
        /// only tested for rows. Index 1 row 0 holds header fields such as TANNo, FinancialYear,
        /// Period, FileType and UploaderType. Index 2 holds challans with TotalTaxAmt, InterestAmt,
        /// Fee and Unmatched. Index 3 holds deductee rows with PANNo, IsValidPAN, AmtOfTax,
        /// CorrectAmtOfTax and the delay fields.
        /// </summary>
        System.Data.DataSet _MainDs= new System.Data.DataSet();
        /// <summary>
        /// PANs whose lookup timed out, could not connect, or got an empty reply. Only timer1_Tick
        /// adds to this list, and nothing clears it, so entries collect for the life of the form.
        /// </summary>
        List<string> SrvUnav = new List<string>();
        /// <summary>
        /// Set together with any addition to SrvUnav. It tells timer1_Tick whether to write the
        /// joined PAN list to the log once the loop ends.
        /// </summary>
        bool srvFail = false;

        public Frm_Demo()
        {
           
            InitializeComponent();
        }

        /// <summary>
        /// The automatic run starts only when a path was handed over before the form loaded.
        /// Otherwise the labels stay empty until another entry point fills them; btn_Path is
        /// created hidden in the designer.
        /// </summary>
        private void Frm_Demo_Load(object sender, EventArgs e)
        {

            // A path made only of spaces counts as no path. timer1 has a 1000 ms interval, so the
            // work starts about a second after load, once the form has painted.
            if (cls_static.filePath.Trim().Length > 0)
                timer1.Enabled = true;
        }

        private void timer1_Tick(object sender, EventArgs e)
        {
            // Disabled first so the tick runs once. The DoEvents calls below pump messages, and a
            // still-enabled timer would start this whole chain again in the middle of a run.
            timer1.Enabled = false;
            // Lets pending paint messages run so the empty form is drawn before the blocking file
            // read.
            Application.DoEvents();

            // Prepared here but shown only when no TDSCSI.csi sits next to the text file and the
            // uploader type is neither "a" nor "s".
            OpenFileDialog dlg = new OpenFileDialog();
            dlg.Title = "Select CSI File...";
            dlg.Filter = "CSI File|*.csi";
            // Stays empty when the CSI dialog is not shown or is cancelled. Step 2 then marks the
            // challan check done and leaves its labels blank.
            string fileName = "";


            string ls_text = "";
            // Reads the whole return into memory in one go, because GetTextDataDemo takes the
            // text, not a path.
            StreamReader d = new StreamReader(cls_static.filePath);
            ls_text = d.ReadToEnd();
            d.Close();
            cls_Ds objds = new cls_Ds();
            Application.DoEvents();

            try
            {
                // process1 is the busy icon for each step; the same picture box later gets
                // task_complete once that step's labels are filled.
                this.pictureBox1.Image = global::WindowsApplication1.Properties.Resources.process1;
                Application.DoEvents();

                // Any exception from the parser is treated as an invalid file and lands in the
                // catch below.
                _MainDs = objds.GetTextDataDemo(ls_text);


                Application.DoEvents();


            }
            catch
            {
                // The parse failed; the user is told the run ends, and control passes to
                // cls_static.closeadp.
                MessageBox.Show("Invalid Text File Selected." + System.Environment.NewLine + "Application Terminated", "Web-TDS ADP");
                cls_static.closeadp();
            }

            Application.DoEvents();
            // These three checks run in order: no DataSet, a DataSet with no tables, then a first
            // table with no rows. Each one gives the same message and calls closeadp.
            if (_MainDs == null)
            {
                MessageBox.Show("Invalid Text File Selected." + System.Environment.NewLine + "Application Terminated", "Web-TDS ADP");
                cls_static.closeadp();
            }

            if (_MainDs.Tables.Count == 0)
            {
                MessageBox.Show("Invalid Text File Selected." + System.Environment.NewLine + "Application Terminated", "Web-TDS ADP");
                cls_static.closeadp();
            }

            if (_MainDs.Tables[0].Rows.Count == 0)
            {
                MessageBox.Show("Invalid Text File Selected." + System.Environment.NewLine + "Application Terminated", "Web-TDS ADP");
                cls_static.closeadp();
            }

            // The CSI prompt depends on two conditions. The default TDSCSI.csi must be missing
            // from the text file's folder, and UploaderType, compared in lower case, must be
            // something other than "a" or "s". For "a" and "s" no CSI is asked for here.
            if (!System.IO.File.Exists(Path.GetDirectoryName(cls_static.filePath) + "\\TDSCSI.csi")
                   && (_MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower()
                      != "a" && _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "s")
                )
            {
                // Any dialog result other than Cancel takes the chosen file name.
                if (dlg.ShowDialog() != System.Windows.Forms.DialogResult.Cancel)
                    fileName = dlg.FileName;
            }
            // The first four characters of FinancialYear are read as the start year. For "201314"
            // the value is 2013, so the analysis goes ahead; for "201213" it is 2012, which only
            // shows the message below.
            if (Convert.ToDouble(_MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(0, 4)) <= 2012)
            {
                this.pictureBox1.Image = global::WindowsApplication1.Properties.Resources.process1;
         

                this.pictureBox1.Image = new System.Drawing.Bitmap(0, 0);
                Application.DoEvents();
                // For years up to 2012 the method ends after this message and no step labels are
                // filled.
                MessageBox.Show("WEB-TDS ADP Is Available For Financial Year 2013-14 Onwards.", "WEB-TDS ADP");               

            }
            else
            {
                //Step 2 going for process
                this.pictureBox1.Image = global::WindowsApplication1.Properties.Resources.process1;
                // All eight step icons are set to busy before any step runs. Each one then
                // switches to task_complete as its step finishes.
                this.pictureBox2.Image = global::WindowsApplication1.Properties.Resources.process1;
                this.pictureBox3.Image = global::WindowsApplication1.Properties.Resources.process1;
                this.pictureBox4.Image = global::WindowsApplication1.Properties.Resources.process1;
                this.pictureBox5.Image = global::WindowsApplication1.Properties.Resources.process1;
                this.pictureBox6.Image = global::WindowsApplication1.Properties.Resources.process1;
                this.pictureBox7.Image = global::WindowsApplication1.Properties.Resources.process1;
                this.pictureBox8.Image = global::WindowsApplication1.Properties.Resources.process1;
                Application.DoEvents();

                string defconfigPath = "";
                // The whole analysis depends on defaults.cfg existing beside the executable; when
                // it is missing, only the "Unable to find configuration file" message is shown.
                if (System.IO.File.Exists(Application.StartupPath + "\\defaults.cfg"))
                {
                    // to check defconfig path if already exist or not
                    for (int ij = 0; ij <= 10000; ij++)
                    {
                        // Copies defaults.cfg into the text file's folder under a name built from
                        // several parts: "DS", then the first six characters of the deductor name
                        // with spaces removed, then FileType, Period, "-" and FinancialYear. A
                        // "(n)" suffix is added on retries, and ".xls" at the end. For example,
                        // "Acme Traders", 26Q, Q1 and 201314 give DSAcmeTr26QQ1-201314.xls.
                        // File.Copy without overwrite throws IOException when that name exists,
                        // and the loop then tries "(1)", "(2)" and so on, up to 10000.
                        try
                        {
                            System.IO.File.Copy(Application.StartupPath + "\\defaults.cfg",
                                Path.GetDirectoryName(cls_static.filePath) + "\\DS" +
                                Microsoft.VisualBasic.Strings.Left(_MainDs.Tables[1].Rows[0]["NameOFDeductor"].ToString().Replace(" ", ""), 6)
                                + _MainDs.Tables[1].Rows[0]["FileType"].ToString() +
                                _MainDs.Tables[1].Rows[0]["Period"].ToString() + "-" +
                                _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString() +
                                (ij > 0 ? "(" + ij.ToString() + ")" : "") + ".xls");
                            defconfigPath = Path.GetDirectoryName(cls_static.filePath) + "\\DS" +
                                Microsoft.VisualBasic.Strings.Left(_MainDs.Tables[1].Rows[0]["NameOFDeductor"].ToString().Replace(" ", ""), 6)
                                + _MainDs.Tables[1].Rows[0]["FileType"].ToString() +
                                _MainDs.Tables[1].Rows[0]["Period"].ToString() + "-" +
                                _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString() +
                                (ij > 0 ? "(" + ij.ToString() + ")" : "") + ".xls";
                        }
                        catch (IOException excp) when (excp.GetType() == typeof(IOException))
                        {
                            // The name is taken: try the next "(n)". Any other error is shown once.
                            continue;
                        }
                        catch (Exception excp)
                        {
                            // Errors other than a plain IOException are shown, and the break below
                            // ends the loop. The filter matches IOException exactly, so derived
                            // types such as DirectoryNotFoundException also end up here.
                            MessageBox.Show(excp.Message, "WEB-TDS ADP");
                        }

                        // Reached after a successful copy or after an error has been shown, so the
                        // loop stops at the first name that works or at the first other error.
                        break;
                    }
                    // The snapshot is dated with today's date in dd/MM/yyyy, not with any date
                    // taken from the return.
                    lbl_TDSDefaultSnapShot.Text = DateTime.Now.Date.ToString("dd/MM/yyyy");
                    this.pictureBox1.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                    Application.DoEvents();



                    //Step 1
                    lbl_NameOfDeductor.Text = _MainDs.Tables[1].Rows[0]["NameOFDeductor"].ToString();
                    // Step 1 copies the header fields from Tables[1] row 0 straight into the
                    // deductor panel.
                    lbl_TAN.Text = _MainDs.Tables[1].Rows[0]["TANNo"].ToString();
                    // Splits FinancialYear after four characters, so "201314" is shown as
                    // "2013-14".
                    lbl_FinancialYear.Text = _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(0, 4) +
                        "-" + _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(4);
                    lbl_Quarter.Text = _MainDs.Tables[1].Rows[0]["Period"].ToString();
                    lbl_Form.Text = _MainDs.Tables[1].Rows[0]["FileType"].ToString();
                    this.pictureBox2.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                    Application.DoEvents();
                    //Step 2
                    if (System.IO.File.Exists(Path.GetDirectoryName(cls_static.filePath) + "\\TDSCSI.csi")
                              && (_MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower()
                                 != "a" && _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "s")
                       )
                    {
                        // Step 2, first case: the default TDSCSI.csi exists and the uploader type
                        // is not "a" or "s", so every challan is checked against that file.
                        double challanamt = 0;
                        int challancount = 0;
                        foreach (DataRow dr in _MainDs.Tables[2].Rows)
                        {
                            Application.DoEvents();
                            // Starts as matched, so a challan row with an empty ChallanNo is never
                            // counted as unmatched.
                            bool flagSuch = true;
                            // Arguments passed to VerifyChallan: BranchCode, the payment date
                            // turned from yyyyMMdd into ddMMyyyy, the challan number passed
                            // through a double to drop leading zeros ("00123" becomes "123"), the
                            // amount, and the TAN.
                            if (dr["ChallanNo"].ToString().Length > 0)
                                flagSuch = VerifyChallan(Path.GetDirectoryName(cls_static.filePath) + "\\TDSCSI.csi",
                                                        dr["BranchCode"].ToString(),
                                                        changeDateToTxtFormat(dr["dateOfPayment"].ToString()),
                                                        Convert.ToDouble(dr["ChallanNo"].ToString()).ToString(),
                                                        Convert.ToDouble(dr["TotalTaxAmt"].ToString()),
                                                        _MainDs.Tables[1].Rows[0]["TANNo"].ToString());

                            if (!flagSuch)
                            {
                                // Marks the challan row itself, so later readers of Tables[2] can
                                // see which challans failed. The amount and the count add up for
                                // the panel.
                                dr["Unmatched"] = true;
                                challanamt += Convert.ToDouble(dr["TotalTaxAmt"].ToString());
                                challancount++;
                            }
                        }
                        // Amount and count are shown only when at least one challan failed;
                        // otherwise both labels read NIL.
                        if (challancount > 0)
                        {
                            lbl_ChallanAmt.Text = challanamt.ToString();
                            lbl_NumOfChallans.Text = challancount.ToString();
                        }
                        else
                        {
                            lbl_ChallanAmt.Text = "NIL";
                            lbl_NumOfChallans.Text = "NIL";
                        }
                        this.pictureBox8.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                        Application.DoEvents();
                    }
                    else
                    {
                        // Step 2, other case: either the default CSI file is missing, or the
                        // uploader type is "a" or "s". For other uploader types the file picked in
                        // the dialog is used, if one was picked.
                        if (_MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower()
                                 != "a" && _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "s")
                        {
                        if (fileName.Length > 0)
                        {
                            double challanamt = 0;
                            int challancount = 0;
                            foreach (DataRow dr in _MainDs.Tables[2].Rows)
                            {
                                Application.DoEvents();
                                bool flagSuch = true;
                                if (dr["ChallanNo"].ToString().Length > 0)
                                    flagSuch = VerifyChallan(dlg.FileName, dr["BranchCode"].ToString(),
                                                            changeDateToTxtFormat(dr["dateOfPayment"].ToString()),
                                                            Convert.ToDouble(dr["ChallanNo"].ToString()).ToString(),
                                                            Convert.ToDouble(dr["TotalTaxAmt"].ToString()),
                                                            _MainDs.Tables[1].Rows[0]["TANNo"].ToString());

                                if (!flagSuch)
                                {
                                    dr["Unmatched"] = true;
                                    challanamt += Convert.ToDouble(dr["TotalTaxAmt"].ToString());
                                    challancount++;
                                }
                            }
                            if (challancount > 0)
                            {
                                lbl_ChallanAmt.Text = challanamt.ToString();
                                lbl_NumOfChallans.Text = challancount.ToString();
                            }
                            else
                            {
                                lbl_ChallanAmt.Text = "NIL";
                                lbl_NumOfChallans.Text = "NIL";
                            }
                            this.pictureBox8.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                        else
                        {
                            // No CSI was chosen, so the challan labels keep their designer text,
                            // which is empty, and only the icon is marked done.
                            this.pictureBox8.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                        }
                        else
                        {
                            // For uploader types "a" and "s" no CSI check applies, and the panel
                            // says so.
                            lbl_ChallanAmt.Text = "No CSI";
                            lbl_NumOfChallans.Text = "No CSI";
                            this.pictureBox8.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                    }

                    // step 3
                   
                    double numOfDays = DayDiff();
                    // Step 3: DayDiff gives whole days from the due date for the quarter to today.
                    // Only a positive value means the return is late.
                    if (numOfDays > 0)
                    {
                        lbl_NumOfDays.Text = numOfDays.ToString();
                        lbl_Date.Text = DateTime.Now.Date.ToString("dd/MM/yyyy");

                        // The fee is capped at net tax, which is the sum of TotalTaxAmt less the
                        // sums of InterestAmt and Fee over all challans, and is otherwise 200 per
                        // day. With a net tax of 5000, 30 days gives 6000, so 5000 is shown; 10
                        // days gives 2000, which is below the cap and is shown.
                        lbl_TotalFee.Text = (Convert.ToDouble(_MainDs.Tables[2].Compute("sum(TotalTaxAmt)", "")) - Convert.ToDouble(_MainDs.Tables[2].Compute("sum(InterestAmt)", "")) - Convert.ToDouble(_MainDs.Tables[2].Compute("sum(Fee)", "")) < (numOfDays * 200) ? Convert.ToDouble(_MainDs.Tables[2].Compute("sum(TotalTaxAmt)", "")) - Convert.ToDouble(_MainDs.Tables[2].Compute("sum(InterestAmt)", "")) - Convert.ToDouble(_MainDs.Tables[2].Compute("sum(Fee)", "")) : (numOfDays * 200)).ToString();
                        lbl_TotalFee.Text = (Convert.ToDouble(_MainDs.Tables[2].Compute("sum(TotalTaxAmt)", "")) - Convert.ToDouble(_MainDs.Tables[2].Compute("sum(InterestAmt)", "")) - Convert.ToDouble(_MainDs.Tables[2].Compute("sum(Fee)", "")) < (numOfDays * 200) ? Convert.ToDouble(_MainDs.Tables[2].Compute("sum(TotalTaxAmt)", "")) - Convert.ToDouble(_MainDs.Tables[2].Compute("sum(InterestAmt)", "")) - Convert.ToDouble(_MainDs.Tables[2].Compute("sum(Fee)", "")) : (numOfDays * 200)).ToString();

                    }
                    else
                    {
                        // On the due date or before it, both the day count and the fee read NIL.
                        lbl_NumOfDays.Text = "NIL";
                        lbl_TotalFee.Text = "NIL";
                    }
                    this.pictureBox3.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                    Application.DoEvents();
                    // Records whether PAN verification ran. Step 5 fills the invalid-PAN figures
                    // only when it did, because without it IsValidPAN holds whatever the parser
                    // set.
                    bool isSched = false;
                    if (cls_static.IsInternetAvailable())
                    {
                        // Shows the "Verifying PAN(s)" progress panel during the loop below.
                        groupBox9.Visible = true;
                        Application.DoEvents();
                        isSched = true;
                        // step 4
                        //To Verify PAN

                        DataSet dsPan = new System.Data.DataSet();
                        // ReadXml matches element names against this table name, so the cached
                        // file must carry rows under the same name to load.
                        DataTable dtPan = new System.Data.DataTable("Table4");
                        dsPan.Tables.Add(dtPan);
                        dsPan.AcceptChanges();
                        // Info2 beside the executable holds one cache file per TAN. If creating
                        // the folder fails, the error is ignored.
                        if (!System.IO.Directory.Exists(Application.StartupPath + "\\Info2"))
                        {
                            try
                            {
                                System.IO.Directory.CreateDirectory(Application.StartupPath + "\\Info2\\");

                            }
                            catch { }
                        }
                        // Each TAN has a cache file named after the TAN, with no extension.
                        // Columns are defined only when that file exists, and the file is then
                        // loaded into dtPan as pairs of PAN and validity.
                        if (System.IO.File.Exists(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString()))
                        {
                            Application.DoEvents();
                            dtPan.Columns.Add("PANNo", typeof(System.String));
                            dtPan.Columns.Add("IsValidPAN", typeof(System.Boolean));
                            dtPan.AcceptChanges();
                            dtPan.ReadXml(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString());
                            dtPan.AcceptChanges();
                        }








                        // When the web-service path is off, the captcha form is shown modally once
                        // before the loop. The form-post branches below then send
                        // cls_static.captcha with each PAN.
                        if (cls_static.websrv == false)
                        {
                            Frm_Captcha objFrmCaptcha = new Frm_Captcha();
                            objFrmCaptcha.ShowDialog();
                        }
                        // The progress maximum is the number of distinct PANs; ToTable(true,
                        // "PANNo") removes duplicates. Rows with PANs A, B and A give a maximum of
                        // 2.
                        progressBar1.Maximum = _MainDs.Tables[3].DefaultView.ToTable(true, "PANNo").Rows.Count;

                        // Each distinct PAN is checked once, and the result is then copied to
                        // every deductee row that carries it.
                        foreach (DataRow dr in _MainDs.Tables[3].DefaultView.ToTable(true, "PANNo").Rows)
                        {

                            // A PAN counts as invalid unless a check below proves otherwise.
                            // Placeholders are never checked, so they keep false.
                            bool flagPan = false;
                            progressBar1.Value += 1;
                            lbl_PANCount.Text = progressBar1.Value.ToString() + " of " + progressBar1.Maximum.ToString();
                            Application.DoEvents();

                            Application.DoEvents();
                            // PANNOTAVBL, PANINVALID and PANAPPLIED, in any case, are placeholders
                            // rather than real PANs. They skip every lookup.
                            if (dr["PANNo"].ToString().ToLower() != "pannotavbl" && dr["PANNo"].ToString().ToLower() != "paninvalid" && dr["PANNo"].ToString().ToLower() != "panapplied")
                            {
                                try
                                {

                                    Application.DoEvents();
                                    // With a cache, a PAN cached as valid is taken as it stands, a
                                    // PAN cached as invalid is checked again, and a PAN not in the
                                    // cache is checked and added.
                                    if (System.IO.File.Exists(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString()))
                                    {
                                        if (dr["PANNo"].ToString().ToLower() != "pannotavbl" && dr["PANNo"].ToString().ToLower() != "paninvalid" && dr["PANNo"].ToString().ToLower() != "panapplied")
                                        {
                                            // The filter is built from the PAN text; only the
                                            // first matching row is read below.
                                            DataRow[] drr = dtPan.Select("PANNo='" + dr["PANNo"].ToString() + "'");

                                            if (drr.Length != 0)
                                            {
                                                // Index 1 is IsValidPAN, the second column added to
                                                // dtPan above.
                                                flagPan = Convert.ToBoolean(drr[0].ItemArray[1]);

                                                if (flagPan == false)
                                                {

                                                    // Web-service check: when getITRVStatus returns
                                                    // without an exception, the PAN is valid. This
                                                    // branch builds the assessment year from the
                                                    // AssessmentYear field, with a dash after four
                                                    // characters, so "201415" becomes "2014-15".
                                                    if (cls_static.websrv)
                                                    {
                                                        try
                                                        {
                                                            Application.DoEvents();
                                                            WindowsApplication1.incometaxindiaefiling.getITRVStatusRequest request = new WindowsApplication1.incometaxindiaefiling.getITRVStatusRequest();
                                                            request.AssessmentYear = _MainDs.Tables[1].Rows[0]["AssessmentYear"].ToString().Insert(4, "-");
                                                            request.PAN = dr["PANNo"].ToString();
                                                            WindowsApplication1.incometaxindiaefiling.itrvstatusService sr = new WindowsApplication1.incometaxindiaefiling.itrvstatusService();
                                                            sr.getITRVStatus(request);
                                                            flagPan = true;
                                                            
                                                            Application.DoEvents();
                                                            // The new valid result is appended as its own row,
                                                            // so it is written to the cache file at the end.
                                                            DataRow dr2 = dtPan.NewRow();
                                                            dr2["PANNo"] = dr["PANNo"].ToString();
                                                            dr2["IsValidPAN"] = true;
                                                            dtPan.Rows.Add(dr2);
                                                            dtPan.AcceptChanges();
                                                            
                                                           
                                                            Application.DoEvents();



                                                        }

                                                        catch (Exception excp)
                                                        {
                                                            // This specific service message is also taken as a
                                                            // valid PAN. Any message not listed here leaves
                                                            // flagPan false and is not recorded.
                                                            if (excp.Message == "No e-Return has been filed for this PAN and Assessment Year.")
                                                            {
                                                                Application.DoEvents();
                                                                flagPan = true;                                                               
                                                                DataRow dr2 = dtPan.NewRow();
                                                                dr2["PANNo"] = dr["PANNo"].ToString();
                                                                dr2["IsValidPAN"] = true;
                                                                dtPan.Rows.Add(dr2);
                                                                dtPan.AcceptChanges();                                                              
                                                                Application.DoEvents();
                                                            }
                                                            else if (excp.Message == "The operation has timed out")
                                                            {

                                                                // A timeout or a refused connection means the PAN
                                                                // was not checked. It is listed for the log rather
                                                                // than marked valid.
                                                                SrvUnav.Add(dr["PANNo"].ToString());
                                                                srvFail = true;
                                                            }
                                                            else if (excp.Message == "Unable to connect to the remote server")
                                                            {
                                                                SrvUnav.Add(dr["PANNo"].ToString());
                                                                srvFail = true;
                                                            }
                                                        }
                                                    }
                                                    else
                                                    {
                                                        
                                                        try
                                                        {
                                                            // Form-post check: the PAN and the captcha value are
                                                            // posted to the public e-filing jurisdiction page,
                                                            // with the session cookies held in cls_static.
                                                            string accept = "image/gif, image/jpeg, image/pjpeg, image/pjpeg, application/x-shockwave-flash, application/vnd.ms-excel, application/vnd.ms-powerpoint, application/msword, */*";
                                                            string agent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; Trident/4.0; SLCC2; .NET CLR 2.0.50727; .NET CLR 3.5.30729; .NET CLR 3.0.30729; Media Center PC 6.0; InfoPath.2)";
                                                            string context = "application/x-www-form-urlencoded";
                                                            string post = "requestId=&panOfDeductee=" + dr["PANNo"].ToString() + "&captchaCode=" + cls_static.captcha + "";
                                                            string strResp = cls_static.GetResponse("https://incometaxindiaefiling.gov.in/e-Filing/Services/KnowYourJurisdiction.html", "post", false, "https://incometaxindiaefiling.gov.in/e-Filing/UserLogin/LoginHome.html", cls_static.cookies, accept, agent, context, post);
                                                            // An empty or whitespace reply is retried up to
                                                            // three more times (bc from 0 to 2) as a "get", and
                                                            // the loop stops at the first reply that is not
                                                            // blank.
                                                            if (strResp.Trim().Length == 0)
                                                            {
                                                                for (int bc = 0; bc <= 2; bc++)
                                                                {
                                                                    strResp = cls_static.GetResponse("https://incometaxindiaefiling.gov.in/e-Filing/Services/KnowYourJurisdiction.html", "get", false, "https://incometaxindiaefiling.gov.in/e-Filing/UserLogin/LoginHome.html", cls_static.cookies, accept, agent, context, post);
                                                                    if (strResp.Trim().Length > 0)
                                                                    {
                                                                        break;
                                                                    }
                                                                }
                                                            }
                                                            // Here the untrimmed length is tested, so only a
                                                            // truly empty reply counts as the server being
                                                            // unavailable. Any other reply is taken as a valid
                                                            // PAN.
                                                            if (strResp.Length == 0)
                                                            {
                                                                SrvUnav.Add(dr["PANNo"].ToString());
                                                                srvFail = true;
                                                            }
                                                            else
                                                            {
                                                                flagPan = true;
                                                                Application.DoEvents();
                                                                DataRow dr3 = dtPan.NewRow();
                                                                dr3["PANNo"] = dr["PANNo"].ToString();
                                                                dr3["IsValidPAN"] = true;
                                                                dtPan.Rows.Add(dr3);
                                                                dtPan.AcceptChanges();
                                                                Application.DoEvents();
                                                                // Each PAN accepted through the form post is written
                                                                // to the log with its status.
                                                                cls_static.WriteLog("PAN & Status : " + dr["PANNo"].ToString() + " " + flagPan);

                                                            }

                                                        }
                                                        catch
                                                        { }
                                                    }
                                                }
                                            }

                                            else
                                            {








                                                // The PAN is not in the cache yet. The same two
                                                // kinds of check run, but the web-service request
                                                // takes its year from FinancialYear instead of
                                                // AssessmentYear.
                                                if (cls_static.websrv)
                                                {
                                                    try
                                                    {
                                                        WindowsApplication1.incometaxindiaefiling.getITRVStatusRequest request = new WindowsApplication1.incometaxindiaefiling.getITRVStatusRequest();
                                                        request.AssessmentYear = _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Insert(4, "-");
                                                        request.PAN = dr["PANNo"].ToString();
                                                        WindowsApplication1.incometaxindiaefiling.itrvstatusService sr = new WindowsApplication1.incometaxindiaefiling.itrvstatusService();
                                                        sr.getITRVStatus(request);
                                                        flagPan = true;
                                                        DataRow dr2 = dtPan.NewRow();
                                                        dr2["PANNo"] = dr["PANNo"].ToString();
                                                        dr2["IsValidPAN"] = true;
                                                        dtPan.Rows.Add(dr2);
                                                        dtPan.AcceptChanges();






                                                    }

                                                    catch (Exception excp)
                                                    {
                                                        if (excp.Message == "No e-Return has been filed for this PAN and Assessment Year.")
                                                        {
                                                            flagPan = true;
                                                            DataRow dr2 = dtPan.NewRow();
                                                            dr2["PANNo"] = dr["PANNo"].ToString();
                                                            dr2["IsValidPAN"] = true;
                                                            dtPan.Rows.Add(dr2);
                                                            dtPan.AcceptChanges();
                                                        }
                                                        else if (excp.Message == "The operation has timed out" || excp.Message == "Unable to connect to the remote server")
                                                        {
                                                            SrvUnav.Add(dr["PANNo"].ToString());
                                                            srvFail = true;
                                                        }

                                                    }
                                                }
                                                else
                                                {


                                                    try
                                                    {
                                                        string accept = "image/gif, image/jpeg, image/pjpeg, image/pjpeg, application/x-shockwave-flash, application/vnd.ms-excel, application/vnd.ms-powerpoint, application/msword, */*";
                                                        string agent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; Trident/4.0; SLCC2; .NET CLR 2.0.50727; .NET CLR 3.5.30729; .NET CLR 3.0.30729; Media Center PC 6.0; InfoPath.2)";
                                                        string context = "application/x-www-form-urlencoded";
                                                        string post = "requestId=&panOfDeductee=" + dr["PANNo"].ToString() + "&captchaCode=" + cls_static.captcha + "";
                                                        string strResp = cls_static.GetResponse("https://incometaxindiaefiling.gov.in/e-Filing/Services/KnowYourJurisdiction.html", "post", false, "https://incometaxindiaefiling.gov.in/e-Filing/UserLogin/LoginHome.html", cls_static.cookies, accept, agent, context, post);
                                                        if (strResp.Trim().Length == 0)
                                                        {
                                                            for (int bc = 0; bc <= 2; bc++)
                                                            {
                                                                strResp = cls_static.GetResponse("https://incometaxindiaefiling.gov.in/e-Filing/Services/KnowYourJurisdiction.html", "get", false, "https://incometaxindiaefiling.gov.in/e-Filing/UserLogin/LoginHome.html", cls_static.cookies, accept, agent, context, post);
                                                                if (strResp.Trim().Length > 0)
                                                                {
                                                                    break;
                                                                }
                                                            }
                                                        }
                                                        if (strResp.Length == 0)
                                                        {
                                                            SrvUnav.Add(dr["PANNo"].ToString());
                                                            srvFail = true;
                                                        }
                                                        else
                                                        {
                                                            flagPan = true;
                                                            Application.DoEvents();
                                                            DataRow dr3 = dtPan.NewRow();
                                                            dr3["PANNo"] = dr["PANNo"].ToString();
                                                            dr3["IsValidPAN"] = true;
                                                            dtPan.Rows.Add(dr3);
                                                            dtPan.AcceptChanges();
                                                            Application.DoEvents();
                                                            cls_static.WriteLog("PAN & Status : " + dr["PANNo"].ToString() + " " + flagPan);
                                                        }
                                                    }
                                                    catch
                                                    { }

                                                }
                                            }
                                        }
                                    }

                                    else
                                    {



                                        // No cache file exists for this TAN. Every real PAN is
                                        // checked, and the results reach the file only through the
                                        // write of Tables[3] after the loop.
                                        if (cls_static.websrv)
                                        {
                                            try
                                            {
                                                WindowsApplication1.incometaxindiaefiling.getITRVStatusRequest request = new WindowsApplication1.incometaxindiaefiling.getITRVStatusRequest();
                                                request.AssessmentYear = _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Insert(4, "-");
                                                request.PAN = dr["PANNo"].ToString();
                                                WindowsApplication1.incometaxindiaefiling.itrvstatusService sr = new WindowsApplication1.incometaxindiaefiling.itrvstatusService();
                                                sr.getITRVStatus(request);
                                                flagPan = true;
                                                






                                            }

                                            catch (Exception excp)
                                            {
                                                // The same service message counts as valid here,
                                                // while timeouts and refused connections are listed
                                                // for the log.
                                                if (excp.Message == "No e-Return has been filed for this PAN and Assessment Year.")
                                                    flagPan = true;
                                                else if (excp.Message == "The operation has timed out" || excp.Message == "Unable to connect to the remote server")
                                                {
                                                    SrvUnav.Add(dr["PANNo"].ToString());
                                                    srvFail = true;
                                                }
                                            }
                                        }
                                        else
                                        {
                                           
                                            try
                                            {
                                                string accept = "image/gif, image/jpeg, image/pjpeg, image/pjpeg, application/x-shockwave-flash, application/vnd.ms-excel, application/vnd.ms-powerpoint, application/msword, */*";
                                                string agent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; Trident/4.0; SLCC2; .NET CLR 2.0.50727; .NET CLR 3.5.30729; .NET CLR 3.0.30729; Media Center PC 6.0; InfoPath.2)";
                                                string context = "application/x-www-form-urlencoded";
                                                string post = "requestId=&panOfDeductee=" + dr["PANNo"].ToString() +  "&captchaCode=" + cls_static.captcha + "";


                                                string strResp = cls_static.GetResponse("https://incometaxindiaefiling.gov.in/e-Filing/Services/KnowYourJurisdiction.html", "post", false, "https://incometaxindiaefiling.gov.in/e-Filing/UserLogin/LoginHome.html", cls_static.cookies, accept, agent, context, post);
                                                if (strResp.Trim().Length == 0)
                                                {
                                                    for (int bc = 0; bc <= 2; bc++)
                                                    {
                                                        strResp = cls_static.GetResponse("https://incometaxindiaefiling.gov.in/e-Filing/Services/KnowYourJurisdiction.html", "get", false, "https://incometaxindiaefiling.gov.in/e-Filing/UserLogin/LoginHome.html", cls_static.cookies, accept, agent, context, post);
                                                        if (strResp.Trim().Length > 0)
                                                        {
                                                            break;
                                                        }
                                                    }
                                                }
                                                // The same retry and empty-reply rule applies as in
                                                // the cached case.
                                                if (strResp.Length == 0)
                                                {
                                                    SrvUnav.Add(dr["PANNo"].ToString());
                                                    srvFail = true;
                                                }
                                                else
                                                {
                                                    flagPan = true;
                                                    Application.DoEvents();
                                                    DataRow dr3 = dtPan.NewRow();
                                                    dr3["PANNo"] = dr["PANNo"].ToString();
                                                    dr3["IsValidPAN"] = true;
                                                    dtPan.Rows.Add(dr3);
                                                    dtPan.AcceptChanges();
                                                    Application.DoEvents();
                                                    cls_static.WriteLog("PAN & Status : " + dr["PANNo"].ToString() + " " + flagPan);

                                                }
                                            }
                                            catch
                                            { }
                                        }
                                    }
                                }
                                catch (Exception excp)
                                {
                                    // Any exception not handled further in leaves flagPan false,
                                    // unless it carries the "No e-Return" message.
                                    if (excp.Message == "No e-Return has been filed for this PAN and Assessment Year.")
                                        flagPan = true;
                                }
                            }
                            // Copies the result to every deductee row with this PAN, placeholders
                            // included, which get false. Step 5 reads these flags.
                            foreach (DataRow dr2 in _MainDs.Tables[3].Rows)
                            {
                                if (dr2["PANNo"].ToString() == dr["PANNo"].ToString())
                                    dr2["IsValidPAN"] = flagPan;
                            }
                        }
                        Application.DoEvents();
                        // On a first run the cache is created from Tables[3]. Columns marked
                        // Hidden are left out by WriteXml, so only columns 6 and 11, plus any past
                        // index 18, are written for each row.
                        if (!System.IO.File.Exists(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString()))
                        {
                            DataTable dtOriginal = _MainDs.Tables[3];
                            dtOriginal.Columns[0].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[1].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[2].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[3].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[4].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[5].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[7].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[8].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[9].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[10].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[12].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[13].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[14].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[15].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[16].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[17].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[18].ColumnMapping = MappingType.Hidden;

                            dtOriginal.WriteXml(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString());
                        }
                        else
                        {
                            // When a cache already existed, it is replaced by dtPan: the cached
                            // rows plus the rows appended during this run.
                            System.IO.File.Delete(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString());
                            dtPan.WriteXml(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString());
                        }
                        groupBox9.Visible = false;
                        Application.DoEvents();
                    }
                    else
                    {
                        // Without internet, no PAN is checked and isSched stays false. The
                        // invalid-PAN panel then keeps its empty labels.
                        MessageBox.Show("PAN Varification Not Done Due To Unavailablity Of Internet Connection.", "Web-TDS ADP");
                    }
                    // Commits the IsValidPAN edits, so the Select and Compute calls below read the
                    // current values.
                    _MainDs.Tables[3].AcceptChanges();
                    Application.DoEvents();
                    // The list of PANs that could not be checked is joined with commas, and the
                    // trailing comma is cut. ["A","B"] gives "A,"+"B," and then "A,B". srvFail is
                    // set only when an entry is added, so the string is never empty here.
                    if (srvFail)
                    {
                        string msg = "";

                        for (int pc = 0; pc < SrvUnav.Count; pc++)
                        {
                            msg = msg + SrvUnav[pc] + ",";
                        }
                        cls_static.WriteLog(msg.Substring(0, msg.Length - 1));
                    }
                    // step 5
                    if (_MainDs.Tables[3].Select("IsValidPAN = false and RateOfTax < 20").Length != 0)
                    {
                        // Step 5: the rows counted are those with an invalid PAN and a rate below
                        // 20. "TDS deducted" is the sum of AmtOfTax over them. For forms other
                        // than 27EQ, "to be deducted" is 20% of the summed AmountPaid, rounded.
                        // For example, 10000 paid with 1000 deducted gives 2000 and a shortfall of
                        // 1000. For 27EQ both figures show 0.
                        if (isSched)
                        {
                            double amttax = 0;
                            amttax = Convert.ToDouble(_MainDs.Tables[3].Compute("sum(AmtOfTax)", "IsValidPAN = false and RateOfTax < 20"));
                            lbl_InvalidPAN_TDSDeducted.Text = amttax.ToString();
                            object numamt = _MainDs.Tables[3].Compute("sum(AmountPaid)", "IsValidPAN = false and RateOfTax < 20");
                            // Math.Round rounds halves to even, so 20% of 12.5 gives 2.5, which
                            // becomes 2.
                            numamt = Math.Round(Convert.ToDouble(numamt) * (_MainDs.Tables[1].Rows[0]["FileType"].ToString() != "27EQ" ? 20 : 0) / 100.0);
                            lbl_InvalidPAN_TDSToBeDeducted.Text = _MainDs.Tables[1].Rows[0]["FileType"].ToString() != "27EQ" ? Convert.ToDouble(numamt).ToString() : "0";
                            lbl_InvalidPAN_Shortfall.Text = _MainDs.Tables[1].Rows[0]["FileType"].ToString() != "27EQ" ? (Convert.ToDouble(numamt) - amttax).ToString() : "0";
                            lbl_InvalidPAN_NumOfRecords.Text = _MainDs.Tables[3].Select("IsValidPAN = false and RateOfTax < 20").Length.ToString();
                            this.pictureBox4.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                        else
                        {
                            // Rows exist, but PANs were not checked in this run, so only the icon
                            // is completed.
                            this.pictureBox4.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }

                    }
                    else
                    {
                        if (isSched)
                        {
                            lbl_InvalidPAN_TDSDeducted.Text = "NIL";
                            lbl_InvalidPAN_Shortfall.Text = "NIL";
                            lbl_InvalidPAN_TDSToBeDeducted.Text = "NIL";
                            lbl_InvalidPAN_NumOfRecords.Text = "NIL";
                            this.pictureBox4.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                        else
                        {
                            this.pictureBox4.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                      
                    }
                    Application.DoEvents();
                    // The "others" group takes rows with a valid PAN where AmtOfTax differs from
                    // CorrectAmtOfTax, except where the correct figure is exactly one less. For
                    // example, 1000 against 1500 is included with a shortfall of 500, while 1001
                    // against 1000 is left out.
                    double tds_deducted = 0;
                    // Compute returns DBNull when no row matches; Convert.ToString turns that into
                    // "", and TryParse then leaves 0.
                    double.TryParse(Convert.ToString(_MainDs.Tables[3].Compute("sum(AmtOfTax)", "IsValidPAN = true AND AmtOfTax <> CorrectAmtOfTax and (CorrectAmtOfTax - AmtOfTax) <> -1")), out tds_deducted);
                    double tds_tba = 0;
                    double.TryParse(Convert.ToString(_MainDs.Tables[3].Compute("sum(CorrectAmtOfTax)", "IsValidPAN = true AND AmtOfTax <> CorrectAmtOfTax and (CorrectAmtOfTax - AmtOfTax) <> -1")), out tds_tba);
                    // When both sums are equal, including both 0 for no rows, the whole panel
                    // shows NIL.
                    if (tds_deducted != tds_tba)
                    {
                        double otherAmtTax = 0;
                        otherAmtTax = Convert.ToDouble(_MainDs.Tables[3].Compute("sum(AmtOfTax)", "IsValidPAN = true AND AmtOfTax <> CorrectAmtOfTax and (CorrectAmtOfTax - AmtOfTax) <> -1"));
                        object otherNumAmt = _MainDs.Tables[3].Compute("sum(CorrectAmtOfTax)", "IsValidPAN = true  AND AmtOfTax <> CorrectAmtOfTax and (CorrectAmtOfTax - AmtOfTax) <> -1");
                        if (otherAmtTax != Convert.ToDouble(otherNumAmt))
                        {
                            lbl_Others_TDSDeducted.Text = otherAmtTax.ToString();
                            lbl_Others_TDSToBeDeducted.Text = Convert.ToDouble(otherNumAmt).ToString();
                            // Summed over the group, so over-deducted rows lower the total and can
                            // push the shortfall below zero.
                            lbl_Others_Shortfall.Text = (Convert.ToDouble(otherNumAmt) - otherAmtTax).ToString();
                            lbl_Others_NumOfRecords.Text = _MainDs.Tables[3].Select("IsValidPAN = True AND AmtOfTax <> CorrectAmtOfTax and (CorrectAmtOfTax - AmtOfTax) <> -1").Length.ToString();

                        }
                        else
                        {
                            lbl_Others_TDSDeducted.Text = "NIL";
                            lbl_Others_TDSToBeDeducted.Text = "NIL";
                            lbl_Others_Shortfall.Text = "NIL";
                            lbl_Others_NumOfRecords.Text = "NIL";
                        }

                    }
                    else
                    {
                        lbl_Others_TDSDeducted.Text = "NIL";
                        lbl_Others_TDSToBeDeducted.Text = "NIL";
                        lbl_Others_Shortfall.Text = "NIL";
                        lbl_Others_NumOfRecords.Text = "NIL";
                    }

                    this.pictureBox5.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                    Application.DoEvents();

                    //step 6
                    double amtint = 0;
                    // Step 6: interest for delay in deduction is worked out for each row with
                    // DelayMonthDeduction above 0 and a correct tax of at least 100.
                    if (_MainDs.Tables[3].Select("DelayMonthDeduction > 0 and CorrectAmtOfTax >= 100").Length != 0)
                    {
                        foreach (DataRow dr in _MainDs.Tables[3].Select("DelayMonthDeduction > 0 and CorrectAmtOfTax >= 100"))
                        {
                            // Correct tax is rounded to the nearest hundred, with halves going to
                            // even, and charged at 1% per month. For example, 1250 becomes 12.5,
                            // which rounds to 12, giving 1200; that yields 12 per month, so 3
                            // months give 36.
                            amtint += Math.Round(Math.Round(Convert.ToDouble(dr["CorrectAmtOfTax"].ToString()) / 100.0) * 100.0 * 1.00) / 100.00 * Convert.ToDouble(dr["DelayMonthDeduction"].ToString());
                        }

                        if (amtint > 0)
                        {
                            lbl_DelayInDeduction_Interest.Text = amtint.ToString();
                            this.pictureBox7.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                        else
                        {
                            // Here a zero total is shown as "0". btn_Path_Click shows NIL in the
                            // same case.
                            lbl_DelayInDeduction_Interest.Text = amtint.ToString();
                            this.pictureBox7.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                          
                        }
                    }
                    else
                    {
                        lbl_DelayInDeduction_Interest.Text = amtint.ToString();
                        this.pictureBox7.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                       
                    }
                    Application.DoEvents();
                    // The sum is reset before step 7, which reuses the same variable.
                    amtint = 0.00;
                    //step 7
                    if (_MainDs.Tables[3].Select("DelayInDeposite = true and CorrectAmtOfTax >= 100").Length != 0)
                    {
                        // Step 7: for delayed deposits the dates are read as yyyyMMdd from
                        // dteofdeposit and dteofdeduction, using the first four, next two and last
                        // two characters.
                        foreach (DataRow dr in _MainDs.Tables[3].Select("DelayInDeposite = true and CorrectAmtOfTax >= 100"))
                        {
                            DateTime dteofdepnew = new DateTime(Convert.ToInt16(dr["dteofdeposit"].ToString().Substring(0, 4)), 
                                Convert.ToInt16(dr["dteofdeposit"].ToString().Substring(4, 2)), Convert.ToInt16(dr["dteofdeposit"].ToString().Substring(6, 2)));
                            DateTime dteofdedc = new DateTime(Convert.ToInt16(dr["dteofdeduction"].ToString().Substring(0, 4)),
                                   Convert.ToInt16(dr["dteofdeduction"].ToString().Substring(4, 2)), Convert.ToInt16(dr["dteofdeduction"].ToString().Substring(6, 2)));

                            // A deduction in March to May 2020 that was deposited by June 2020 is
                            // charged at 0.75% per month. For example, 5000 gives 37.5 per month,
                            // so 2 months give 75.
                            if (dteofdepnew.Year == 2020 && dteofdepnew.Month <= 6 && dteofdedc.Year == 2020 &&
                                (dteofdedc.Month == 3 || dteofdedc.Month == 4 || dteofdedc.Month == 5))

                            {
                                amtint += Math.Round(Math.Round(Convert.ToDouble(dr["CorrectAmtOfTax"].ToString()) / 100.0) * 100.0 * 0.75) / 100.00 *
                                Convert.ToDouble(dr["DelayMonthDeposit"].ToString());


                            }
                            else
                            {

                                // Other rows are charged at 1.5% per month, or 1% for form 27EQ,
                                // on the correct tax rounded to hundreds. For example, 4960
                                // becomes 49.6, which rounds to 50, giving 5000; at 1.5% that is
                                // 75 per month, so 2 months give 150.
                                amtint += Math.Round(Math.Round(Convert.ToDouble(dr["CorrectAmtOfTax"].ToString()) / 100.0) * 100 *
                                    (_MainDs.Tables[1].Rows[0]["FileType"].ToString() != "27EQ" ? 1.5 : 1.00)) / 100.00 * Convert.ToDouble(dr["DelayMonthDeposit"].ToString());

                            }
                        }
                        if (amtint > 0)
                        {
                            lbl_DelayInDeposit_Interest.Text = amtint.ToString();
                            this.pictureBox6.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                        }
                        else
                        {
                            lbl_DelayInDeposit_Interest.Text = amtint.ToString();
                            this.pictureBox6.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                          
                        }
                    }
                    else
                    {
                        lbl_DelayInDeposit_Interest.Text = amtint.ToString();
                        this.pictureBox6.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                       
                    }
                   

                    Application.DoEvents();
                    // The full collection after the run runs finalizers twice over the objects the
                    // analysis left behind.
                    GC.WaitForPendingFinalizers();
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                    GC.Collect();
                }
                else
                {
                    MessageBox.Show("Unable to find configuration file.", "WEB-TDS ADP");
                }
            }
        }

        /// <summary>
        /// timer2 does nothing but switch itself off at its first tick.
        /// </summary>
        private void timer2_Tick(object sender, EventArgs e)
        {
            timer2.Enabled = false;
        }

        /// <summary>
        /// Returns true when the MD5 of the challan details, wrapped in two fixed keys, appears as
        /// one of the lines in the CSI file after its first line. Any error reading the file is
        /// shown, and the result is false, so the caller counts that challan as unmatched.
        /// </summary>
        public static bool VerifyChallan(string CsiFilePath,
                                        string BankBranchCode,
                                        string DateOfChallanNo,
                                        string BankChallanNo,
                                        double DepositAmountAsPerChallan,
                                        string TAN)
        {
            try
            {
                string key1 = "<CSI_HASH_KEY_1>";
                string key2 = "<CSI_HASH_KEY_2>";

                // Formats the amount with two decimals, so 1234.5 becomes "1234.50"; the hashed
                // text must match the one used to build the CSI file.
                string DepositAmt = Microsoft.VisualBasic.Strings.Format(DepositAmountAsPerChallan, ".00");
                // The pieces are joined in a fixed order with no separators: branch code, ddMMyyyy
                // date, challan number, TAN and amount. Changing the order or any format changes
                // the hash, and no challan would match.
                string stringToBeHashed = key1 + BankBranchCode + DateOfChallanNo + BankChallanNo + TAN + DepositAmt + key2;

                using (StreamReader rf = new StreamReader(CsiFilePath))
                {
                // The first line of the CSI file is not a hash, so it is skipped.
                rf.ReadLine();

                // The hash is computed once, before scanning the lines.
                string HashedString = GetMd5Hash(MD5.Create(), stringToBeHashed);

                while (rf.Peek() != -1)
                {
                    string line = rf.ReadLine();

                    // The comparison is exact and case-sensitive. It matches only because
                    // GetMd5Hash produces lowercase hex, so the file lines must be lowercase too.
                    if (line == HashedString)
                    {
                        return true;
                    }
                }
                rf.Close();
                return false;
                }
            }
            catch (Exception e)
            {

                MessageBox.Show(e.Message);
            }

            return false;
        }



        /// <summary>
        /// Hashes the UTF-8 bytes of the input and returns the 16-byte digest as 32 lowercase hex
        /// characters, two per byte; the byte 0x0A becomes "0a".
        /// </summary>
        public static string GetMd5Hash(MD5 md5Hash, string input)
        {
            StringBuilder sb;
            byte[] data;
            data = md5Hash.ComputeHash(Encoding.UTF8.GetBytes(input));
            sb = new StringBuilder();
            for (int i = 0; i <= data.Length - 1; i++)
            {
                sb.Append(data[i].ToString("x2"));
            }
            return sb.ToString();
        }

        /// <summary>
        /// Returns the days from the statutory due date of the return's quarter to today, counted
        /// between whole dates. A result of zero or less means the return is not late.
        /// </summary>
        private double DayDiff()
        {
            TimeSpan ts = new TimeSpan();
            // Period is read as "Q1" to "Q4" with the "Q" removed. Any other number matches none
            // of the four branches, so the TimeSpan stays zero and the caller shows NIL.
            if (Convert.ToInt16(_MainDs.Tables[1].Rows[0]["Period"].ToString().Replace("Q", "")) == 1)
            {
                DateTime d1 = System.DateTime.Now.Date;
                // For Q1 and Q2 the due date falls in the start year: 15 July and 15 October for
                // regular uploaders, or the 30th of those months for uploader types "a" and "s". A
                // run 30 days after 15 July gives 30.
                DateTime d2 = _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "a" && _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "s" ? new System.DateTime(Convert.ToInt16(_MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(0, 4)), 7, 15) : new System.DateTime(Convert.ToInt16(_MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(0, 4)), 7, 30);
                ts = d1 - d2;

            }
            if (Convert.ToInt16(_MainDs.Tables[1].Rows[0]["Period"].ToString().Replace("Q", "")) == 2)
            {
                DateTime d1 = System.DateTime.Now.Date;
                DateTime d2 =  _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "a" && _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "s" ? new System.DateTime(Convert.ToInt16(_MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(0, 4)), 10, 15) : new System.DateTime(Convert.ToInt16(_MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(0, 4)), 10, 30);
                ts = d1 - d2;

            }
            if (Convert.ToInt16(_MainDs.Tables[1].Rows[0]["Period"].ToString().Replace("Q", "")) == 3)
            {
                DateTime d1 = System.DateTime.Now.Date;
                // For Q3 and Q4 the year is the first two digits plus the last two of
                // FinancialYear, so "201314" becomes "20"+"14", giving 2014. The due date is then
                // 15 January or 15 May, or the 30th for "a" and "s".
                DateTime d2 =  _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "a" && _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "s" ? new System.DateTime(Convert.ToInt16(_MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(0, 2) + _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(4)), 1, 15) : new System.DateTime(Convert.ToInt16(_MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(0, 2) + _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(4)), 1, 30);
                ts = d1 - d2;

            }
            if (Convert.ToInt16(_MainDs.Tables[1].Rows[0]["Period"].ToString().Replace("Q", "")) == 4)
            {
                DateTime d1 = System.DateTime.Now.Date;
                DateTime d2 = _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "a" && _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "s" ? new System.DateTime(Convert.ToInt16(_MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(0, 2) + _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(4)), 5, 15) : new System.DateTime(Convert.ToInt16(_MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(0, 2) + _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(4)), 5, 30);
                ts = d1 - d2;

            }

            return ts.TotalDays;
        }

        /// <summary>
        /// Turns a yyyyMMdd date into ddMMyyyy, so "20130715" becomes "15072013", for the CSI hash.
        /// An empty string gives "". Non-empty input must have at least eight characters.
        /// </summary>
        private string changeDateToTxtFormat(string date)
        {
            if (date.Length > 0)
                return date.Substring(6, 2) + date.Substring(4, 2) + date.Substring(0, 4);
            else
                return "";

        }

        /// <summary>
        /// Turns yyyyMMdd into dd/MM/yyyy for display, so "20130715" becomes "15/07/2013"; an empty
        /// string gives "".
        /// </summary>
        private string getDateFormat(string date)
        {
            if (date.Length > 0)
                return date.Substring(6, 2) + "/" + date.Substring(4, 2) + "/" + date.Substring(0, 4);
            else
                return "";

        }

        private void btn_register_Click(object sender, EventArgs e)
        {

            // The demo form is hidden while a registration dialog is open. The process then ends,
            // so the demo never comes back.
            this.Hide();
            // A stored key leads to frm_TDSRegister; without one, frm_register is shown.
            if (cls_static.cdkey.Trim().Length > 0)
            {
               
                frm_TDSRegister objReg = new frm_TDSRegister();
                objReg.ShowDialog();

            }
            else
            {
                frm_register objReg = new frm_register();
                objReg.ShowDialog();
            }
            // Ends the process with exit code -1 once the dialog closes, whatever the dialog
            // returned.
            System.Environment.Exit(-1);
        }

        private void button1_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Runs the same chain as timer1_Tick on a file the user picks, with these differences.
        /// There is no check for 2012 or earlier, and no captcha form. Cached PAN results are used
        /// without a recheck. Server failures are not listed. The fee is capped by the header's
        /// TotalAmt, and a zero interest total shows NIL.
        /// </summary>
        private void btn_Path_Click(object sender, EventArgs e)
        {
            OpenFileDialog dlg = new OpenFileDialog();
            dlg.Title = "Select Text File...";
            dlg.Filter = "Text File|*.txt|All Files|*.*";


            if (dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                Application.DoEvents();
                OpenFileDialog dlg1 = new OpenFileDialog();
                dlg1.Title = "Select CSI File...";
                dlg1.Filter = "CSI File|*.csi";
                string fileName = "";


                string ls_text = "";
                // The text file is read through the stream the dialog opens, so the chosen path is
                // not opened a second time.
                System.IO.Stream st = dlg.OpenFile();
                System.IO.StreamReader d = new System.IO.StreamReader(st);
                ls_text = d.ReadToEnd();
                st.Close();
                cls_Ds objds = new cls_Ds();
                Application.DoEvents();

                try
                {
                    // As in the timer path, any parser exception is reported as an invalid file.
                    _MainDs = objds.GetTextDataDemo(ls_text);
                }
                catch
                {

                    MessageBox.Show("Invalid Text File Selected." + System.Environment.NewLine + "Application Terminated", "Web-TDS ADP");

                    cls_static.closeadp();
                }
                Application.DoEvents();

                if (_MainDs == null)
                {
                    MessageBox.Show("Invalid Text File Selected." + System.Environment.NewLine + "Application Terminated", "Web-TDS ADP");
                    cls_static.closeadp();
                }

                if (_MainDs.Tables.Count == 0)
                {
                    MessageBox.Show("Invalid Text File Selected." + System.Environment.NewLine + "Application Terminated", "Web-TDS ADP");
                    cls_static.closeadp();
                }

                if (_MainDs.Tables[0].Rows.Count == 0)
                {
                    MessageBox.Show("Invalid Text File Selected." + System.Environment.NewLine + "Application Terminated", "Web-TDS ADP");
                    cls_static.closeadp();
                }

                // The default CSI is looked for beside the chosen text file rather than beside
                // cls_static.filePath.
                if (!System.IO.File.Exists(Path.GetDirectoryName(dlg.FileName) + "\\TDSCSI.csi")
                    && (_MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower()
                       != "a" && _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "s")
                   )
                {
                    if (dlg1.ShowDialog() != System.Windows.Forms.DialogResult.Cancel)
                        fileName = dlg1.FileName;
                }

                this.pictureBox1.Image = global::WindowsApplication1.Properties.Resources.process1;
                this.pictureBox2.Image = global::WindowsApplication1.Properties.Resources.process1;
                this.pictureBox3.Image = global::WindowsApplication1.Properties.Resources.process1;
                this.pictureBox4.Image = global::WindowsApplication1.Properties.Resources.process1;
                this.pictureBox5.Image = global::WindowsApplication1.Properties.Resources.process1;
                this.pictureBox6.Image = global::WindowsApplication1.Properties.Resources.process1;
                this.pictureBox7.Image = global::WindowsApplication1.Properties.Resources.process1;
                this.pictureBox8.Image = global::WindowsApplication1.Properties.Resources.process1;
                Application.DoEvents();

                string defconfigPath = "";
                if (System.IO.File.Exists(Application.StartupPath + "\\defaults.cfg"))
                {
                    for (int ij = 0; ij <= 10000; ij++)
                    {
                        try
                        {
                            // The same unique-name copy loop as in timer1_Tick, written beside the
                            // chosen text file.
                            System.IO.File.Copy(Application.StartupPath + "\\defaults.cfg", Path.GetDirectoryName(dlg.FileName) + "\\DS" + Microsoft.VisualBasic.Strings.Left(_MainDs.Tables[1].Rows[0]["NameOFDeductor"].ToString().Replace(" ", ""), 6) + _MainDs.Tables[1].Rows[0]["FileType"].ToString() + _MainDs.Tables[1].Rows[0]["Period"].ToString() + "-" + _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString() + (ij > 0 ? "(" + ij.ToString() + ")" : "") + ".xls");
                            defconfigPath = Path.GetDirectoryName(dlg.FileName) + "\\DS" + Microsoft.VisualBasic.Strings.Left(_MainDs.Tables[1].Rows[0]["NameOFDeductor"].ToString().Replace(" ", ""), 6) + _MainDs.Tables[1].Rows[0]["FileType"].ToString() + _MainDs.Tables[1].Rows[0]["Period"].ToString() + "-" + _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString() + (ij > 0 ? "(" + ij.ToString() + ")" : "") + ".xls";
                        }
                        catch (IOException excp) when (excp.GetType() == typeof(IOException))
                        {
                            continue;
                        }
                        catch (Exception excp)
                        {
                            MessageBox.Show(excp.Message, "WEB-TDS ADP");
                        }
                        break;
                    }
                    lbl_TDSDefaultSnapShot.Text = DateTime.Now.Date.ToString("dd/MM/yyyy");
                    this.pictureBox1.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                    Application.DoEvents();

                    //Step 1

                    lbl_NameOfDeductor.Text = _MainDs.Tables[1].Rows[0]["NameOFDeductor"].ToString();
                    lbl_TAN.Text = _MainDs.Tables[1].Rows[0]["TANNo"].ToString();
                    lbl_FinancialYear.Text = _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(0, 4) +
                        "-" + _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Substring(4);
                    lbl_Quarter.Text = _MainDs.Tables[1].Rows[0]["Period"].ToString();
                    lbl_Form.Text = _MainDs.Tables[1].Rows[0]["FileType"].ToString();
                    this.pictureBox2.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                    Application.DoEvents();

                    //Step 2
                    if (System.IO.File.Exists(Path.GetDirectoryName(dlg.FileName) + "\\TDSCSI.csi")
                               && (_MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower()
                                 != "a" && _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "s")
                        )
                    {

                        double challanamt = 0;
                        int challancount = 0;
                        foreach (DataRow dr in _MainDs.Tables[2].Rows)
                        {
                            Application.DoEvents();
                            bool flagSuch = true;
                            if (dr["ChallanNo"].ToString().Length > 0)
                                flagSuch = VerifyChallan(Path.GetDirectoryName(dlg.FileName) + "\\TDSCSI.csi", dr["BranchCode"].ToString(),
                                                        changeDateToTxtFormat(dr["dateOfPayment"].ToString()),
                                                        Convert.ToDouble(dr["ChallanNo"].ToString()).ToString(),
                                                        Convert.ToDouble(dr["TotalTaxAmt"].ToString()),
                                                        _MainDs.Tables[1].Rows[0]["TANNo"].ToString());

                            if (!flagSuch)
                            {
                                dr["Unmatched"] = true;
                                challanamt += Convert.ToDouble(dr["TotalTaxAmt"].ToString());
                                challancount++;
                            }
                        }
                        if (challancount > 0)
                        {
                            lbl_ChallanAmt.Text = challanamt.ToString();
                            lbl_NumOfChallans.Text = challancount.ToString();
                        }
                        else
                        {
                            lbl_ChallanAmt.Text = "NIL";
                            lbl_NumOfChallans.Text = "NIL";
                        }
                        this.pictureBox8.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                        Application.DoEvents();
                    }
                    else
                    {
                        if (_MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower()
                                 != "a" && _MainDs.Tables[1].Rows[0]["UploaderType"].ToString().ToLower() != "s")
                        {
                        if (fileName.Length > 0)
                        {
                            double challanamt = 0;
                            int challancount = 0;
                            foreach (DataRow dr in _MainDs.Tables[2].Rows)
                            {
                                Application.DoEvents();
                                bool flagSuch = true;
                                // The CSI file picked in the second dialog is used, under the same
                                // rule that rows with an empty challan number count as matched.
                                if (dr["ChallanNo"].ToString().Length > 0)
                                    flagSuch = VerifyChallan(dlg1.FileName, dr["BranchCode"].ToString(),
                                                            changeDateToTxtFormat(dr["dateOfPayment"].ToString()),
                                                            Convert.ToDouble(dr["ChallanNo"].ToString()).ToString(),
                                                            Convert.ToDouble(dr["TotalTaxAmt"].ToString()),
                                                            _MainDs.Tables[1].Rows[0]["TANNo"].ToString());

                                if (!flagSuch)
                                {
                                    dr["Unmatched"] = true;
                                    challanamt += Convert.ToDouble(dr["TotalTaxAmt"].ToString());
                                    challancount++;
                                }
                            }
                            if (challancount > 0)
                            {
                                lbl_ChallanAmt.Text = challanamt.ToString();
                                lbl_NumOfChallans.Text = challancount.ToString();
                            }
                            else
                            {
                                lbl_ChallanAmt.Text = "NIL";
                                lbl_NumOfChallans.Text = "NIL";
                            }
                            this.pictureBox8.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                        else
                        {
                            this.pictureBox8.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                        }
                        else
                        {
                            // For uploader types "a" and "s" the challan labels stay blank here
                            // instead of reading "No CSI".
                            this.pictureBox8.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                    }

                    // step 3
                    double numOfDays = DayDiff();
                    if (numOfDays > 0)
                    {
                        lbl_NumOfDays.Text = numOfDays.ToString();
                        lbl_Date.Text = DateTime.Now.Date.ToString("dd/MM/yyyy");
                        // The fee is the smaller of the header's TotalAmt and 200 per late day.
                        // With a TotalAmt of 3000, 20 days gives 3000, since 4000 is over the cap.
                        lbl_TotalFee.Text = (Convert.ToDouble(_MainDs.Tables[1].Rows[0]["TotalAmt"].ToString()) < (numOfDays * 200) ? Convert.ToDouble(_MainDs.Tables[1].Rows[0]["TotalAmt"].ToString()) : (numOfDays * 200)).ToString();

                    }
                    else
                    {
                        lbl_NumOfDays.Text = "NIL";
                        lbl_TotalFee.Text = "NIL";
                    }
                    this.pictureBox3.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                    Application.DoEvents();
                    bool isSched = false;
                    if (cls_static.IsInternetAvailable())
                    {
                        isSched = true;
                        groupBox9.Visible = true;
                        Application.DoEvents();
                        // step 4
                        //To Verify PAN
                        DataSet dsPan = new System.Data.DataSet();
                        DataTable dtPan = new System.Data.DataTable("Table4");
                        dsPan.Tables.Add(dtPan);
                        dsPan.AcceptChanges();
                        if (!System.IO.Directory.Exists(Application.StartupPath + "\\Info2"))
                        {
                            try
                            {
                                System.IO.Directory.CreateDirectory(Application.StartupPath + "\\Info2\\");

                            }
                            catch { }
                        }
                        if (System.IO.File.Exists(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString()))
                        {
                            Application.DoEvents();
                            dtPan.Columns.Add("PANNo", typeof(System.String));
                            dtPan.Columns.Add("IsValidPAN", typeof(System.Boolean));
                            dtPan.AcceptChanges();
                            dtPan.ReadXml(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString());
                            dtPan.AcceptChanges();
                        }


                        progressBar1.Maximum = _MainDs.Tables[3].DefaultView.ToTable(true, "PANNo").Rows.Count;
                        // Starts the bar at zero, so a second file chosen from the same form
                        // counts from the start.
                        progressBar1.Value = 0;
                        foreach (DataRow dr in _MainDs.Tables[3].DefaultView.ToTable(true, "PANNo").Rows)
                        {

                            bool flagPan = false;
                            progressBar1.Value += 1;
                            lbl_PANCount.Text = progressBar1.Value.ToString() + " of " + progressBar1.Maximum.ToString();
                            Application.DoEvents();

                            Application.DoEvents();

                            Application.DoEvents();
                            if (dr["PANNo"].ToString().ToLower() != "pannotavbl" && dr["PANNo"].ToString().ToLower() != "paninvalid" && dr["PANNo"].ToString().ToLower() != "panapplied")
                            {
                                try
                                {

                                    Application.DoEvents();
                                    if (System.IO.File.Exists(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString()))
                                    {
                                        if (dr["PANNo"].ToString().ToLower() != "pannotavbl" && dr["PANNo"].ToString().ToLower() != "paninvalid" && dr["PANNo"].ToString().ToLower() != "panapplied")
                                        {
                                            DataRow[] drr = dtPan.Select("PANNo='" + dr["PANNo"].ToString() + "'");

                                            if (drr.Length != 0)
                                            {
                                                // A cached result is used as it stands, even when
                                                // false; only PANs missing from the cache go to the
                                                // service.
                                                flagPan = Convert.ToBoolean(drr[0].ItemArray[1]);
                                            }

                                            else
                                            {
                                                // Only the web service is used here. Its year is
                                                // FinancialYear with a dash after four characters,
                                                // and only the "No e-Return" message counts as
                                                // valid.
                                                try
                                                {
                                                    WindowsApplication1.incometaxindiaefiling.getITRVStatusRequest request = new WindowsApplication1.incometaxindiaefiling.getITRVStatusRequest();
                                                    request.AssessmentYear = _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Insert(4, "-");
                                                    request.PAN = dr["PANNo"].ToString();
                                                    WindowsApplication1.incometaxindiaefiling.itrvstatusService sr = new WindowsApplication1.incometaxindiaefiling.itrvstatusService();
                                                    sr.getITRVStatus(request);
                                                    flagPan = true;
                                                    DataRow dr2 = dtPan.NewRow();
                                                    dr2["PANNo"] = dr["PANNo"].ToString();
                                                    dr2["IsValidPAN"] = true;
                                                    dtPan.Rows.Add(dr2);
                                                    dtPan.AcceptChanges();

                                                }

                                                catch (Exception excp)
                                                {
                                                    if (excp.Message == "No e-Return has been filed for this PAN and Assessment Year.")
                                                    {
                                                        flagPan = true;
                                                        DataRow dr2 = dtPan.NewRow();
                                                        dr2["PANNo"] = dr["PANNo"].ToString();
                                                        dr2["IsValidPAN"] = true;
                                                        dtPan.Rows.Add(dr2);
                                                        dtPan.AcceptChanges();
                                                    }

                                                }
                                            }
                                        }
                                    }

                                    else
                                    {
                                        // Without a cache, each PAN is sent straight to the
                                        // service. Any exception falls to the outer catch, where
                                        // only the "No e-Return" message marks the PAN valid.
                                        WindowsApplication1.incometaxindiaefiling.getITRVStatusRequest request = new WindowsApplication1.incometaxindiaefiling.getITRVStatusRequest();
                                        request.AssessmentYear = _MainDs.Tables[1].Rows[0]["FinancialYear"].ToString().Insert(4, "-");
                                        request.PAN = dr["PANNo"].ToString();
                                        WindowsApplication1.incometaxindiaefiling.itrvstatusService sr = new WindowsApplication1.incometaxindiaefiling.itrvstatusService();
                                        sr.getITRVStatus(request);
                                        flagPan = true;
                                    }
                                }
                                catch (Exception excp)
                                {
                                    if (excp.Message == "No e-Return has been filed for this PAN and Assessment Year.")
                                        flagPan = true;
                                }
                            }
                            foreach (DataRow dr2 in _MainDs.Tables[3].Rows)
                            {
                                if (dr2["PANNo"].ToString() == dr["PANNo"].ToString())
                                    dr2["IsValidPAN"] = flagPan;
                            }
                        }
                        Application.DoEvents();
                        // As in the timer path, the first run writes the visible columns of
                        // Tables[3] as the cache, and later runs replace the file with dtPan.
                        if (!System.IO.File.Exists(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString()))
                        {
                            DataTable dtOriginal = _MainDs.Tables[3];
                            dtOriginal.Columns[0].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[1].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[2].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[3].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[4].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[5].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[7].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[8].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[9].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[10].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[12].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[13].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[14].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[15].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[16].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[17].ColumnMapping = MappingType.Hidden;
                            dtOriginal.Columns[18].ColumnMapping = MappingType.Hidden;

                            dtOriginal.WriteXml(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString());
                        }
                        else
                        {
                            System.IO.File.Delete(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString());
                            dtPan.WriteXml(Application.StartupPath + "\\Info2\\" + _MainDs.Tables[1].Rows[0]["TANNo"].ToString());
                        }
                        groupBox9.Visible = false;
                        Application.DoEvents();
                    }
                    else
                    {
                        MessageBox.Show("PAN Varification Not Done Due To Unavailablity Of Internet Connection.", "Web-TDS ADP");
                    }
                    _MainDs.Tables[3].AcceptChanges();
                    Application.DoEvents();
                    // step 5
                    if (_MainDs.Tables[3].Select("IsValidPAN = false and RateOfTax < 20").Length != 0)
                    {

                        if (isSched)
                        {
                            double amttax = 0;
                            amttax = Convert.ToDouble(_MainDs.Tables[3].Compute("sum(AmtOfTax)", "IsValidPAN = false and RateOfTax < 20"));
                            lbl_InvalidPAN_TDSDeducted.Text = amttax.ToString();
                            object numamt = _MainDs.Tables[3].Compute("sum(AmountPaid)", "IsValidPAN = false and RateOfTax < 20");
                            numamt = Math.Round(Convert.ToDouble(numamt) * (_MainDs.Tables[1].Rows[0]["FileType"].ToString() != "27EQ" ? 20 : 0) / 100.0);
                            lbl_InvalidPAN_TDSToBeDeducted.Text = _MainDs.Tables[1].Rows[0]["FileType"].ToString() != "27EQ" ? Convert.ToDouble(numamt).ToString() : "0";
                            lbl_InvalidPAN_Shortfall.Text = _MainDs.Tables[1].Rows[0]["FileType"].ToString() != "27EQ" ? (Convert.ToDouble(numamt) - amttax).ToString() : "0";
                            lbl_InvalidPAN_NumOfRecords.Text = _MainDs.Tables[3].Select("IsValidPAN = false and RateOfTax < 20").Length.ToString();
                            this.pictureBox4.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                        else
                        {
                            this.pictureBox4.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                    }
                    else
                    {
                        if (isSched)
                        {
                            lbl_InvalidPAN_TDSDeducted.Text = "NIL";
                            lbl_InvalidPAN_Shortfall.Text = "NIL";
                            lbl_InvalidPAN_TDSToBeDeducted.Text = "NIL";
                            lbl_InvalidPAN_NumOfRecords.Text = "NIL";
                            this.pictureBox4.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                        else
                        {
                            this.pictureBox4.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                    }
                    Application.DoEvents();


                    // step 6
                    double amtint = 0;
                    double tds_deducted = 0;
                    // This step is the same "others" group as in timer1_Tick: rows with a valid
                    // PAN where AmtOfTax differs from CorrectAmtOfTax, leaving out a difference of
                    // exactly -1.
                    double.TryParse(Convert.ToString(_MainDs.Tables[3].Compute("sum(AmtOfTax)", "IsValidPAN = true AND AmtOfTax <> CorrectAmtOfTax and (CorrectAmtOfTax - AmtOfTax) <> -1")), out tds_deducted);
                    double tds_tba = 0;
                    double.TryParse(Convert.ToString(_MainDs.Tables[3].Compute("sum(CorrectAmtOfTax)", "IsValidPAN = true AND AmtOfTax <> CorrectAmtOfTax and (CorrectAmtOfTax - AmtOfTax) <> -1")), out tds_tba);
                    if (tds_deducted != tds_tba)
                    {
                        double otherAmtTax = 0;
                        otherAmtTax = Convert.ToDouble(_MainDs.Tables[3].Compute("sum(AmtOfTax)", "IsValidPAN = true AND AmtOfTax <> CorrectAmtOfTax and (CorrectAmtOfTax - AmtOfTax) <> -1"));
                        object otherNumAmt = _MainDs.Tables[3].Compute("sum(CorrectAmtOfTax)", "IsValidPAN = true  AND AmtOfTax <> CorrectAmtOfTax and (CorrectAmtOfTax - AmtOfTax) <> -1");
                        if (otherAmtTax != Convert.ToDouble(otherNumAmt))
                        {
                            lbl_Others_TDSDeducted.Text = otherAmtTax.ToString();
                            lbl_Others_TDSToBeDeducted.Text = Convert.ToDouble(otherNumAmt).ToString();
                            lbl_Others_Shortfall.Text = (Convert.ToDouble(otherNumAmt) - otherAmtTax).ToString();
                            lbl_Others_NumOfRecords.Text = _MainDs.Tables[3].Select("IsValidPAN = True AND AmtOfTax <> CorrectAmtOfTax and (CorrectAmtOfTax - AmtOfTax) <> -1").Length.ToString();

                        }
                        else
                        {
                            lbl_Others_TDSDeducted.Text = "NIL";
                            lbl_Others_TDSToBeDeducted.Text = "NIL";
                            lbl_Others_Shortfall.Text = "NIL";
                            lbl_Others_NumOfRecords.Text = "NIL";
                        }

                    }
                    else
                    {
                        lbl_Others_TDSDeducted.Text = "NIL";
                        lbl_Others_TDSToBeDeducted.Text = "NIL";
                        lbl_Others_Shortfall.Text = "NIL";
                        lbl_Others_NumOfRecords.Text = "NIL";
                    }

                    this.pictureBox5.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                    Application.DoEvents();
                    //Step 7
                    amtint = 0.00;
                    if (_MainDs.Tables[3].Select("DelayMonthDeduction > 0 and CorrectAmtOfTax >= 100").Length != 0)
                    {
                        foreach (DataRow dr in _MainDs.Tables[3].Select("DelayMonthDeduction > 0 and CorrectAmtOfTax >= 100"))
                        {
                            // The same 1% per month on correct tax rounded to hundreds as in
                            // timer1_Tick; 1250 over 3 months again gives 36.
                            amtint += Math.Round(Math.Round(Convert.ToDouble(dr["CorrectAmtOfTax"].ToString()) / 100.0) * 100.0 * 1.00) / 100.00 * Convert.ToDouble(dr["DelayMonthDeduction"].ToString());
                        }
                        
                        if (amtint > 0)
                        {
                            lbl_DelayInDeduction_Interest.Text = amtint.ToString();
                            this.pictureBox7.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                            Application.DoEvents();
                        }
                        else
                        {
                            // Here a zero total reads NIL, unlike the timer path, which shows "0".
                            lbl_DelayInDeduction_Interest.Text = "NIL";
                            this.pictureBox7.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                         
                        }
                    }
                    else
                    {
                        lbl_DelayInDeduction_Interest.Text = "NIL";
                        this.pictureBox7.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                       
                    }
                    Application.DoEvents();

                    // step 8

                    amtint = 0.00;
                    if (_MainDs.Tables[3].Select("DelayInDeposite = true and CorrectAmtOfTax >= 100").Length != 0)
                    {
                        foreach (DataRow dr in _MainDs.Tables[3].Select("DelayInDeposite = true and CorrectAmtOfTax >= 100"))
                        {
                            DateTime dteofdepnew = new DateTime(Convert.ToInt16(dr["dteofdeposit"].ToString().Substring(0, 4)),
                                Convert.ToInt16(dr["dteofdeposit"].ToString().Substring(4, 2)), Convert.ToInt16(dr["dteofdeposit"].ToString().Substring(6, 2)));
                            DateTime dteofdedc = new DateTime(Convert.ToInt16(dr["dteofdeduction"].ToString().Substring(0, 4)),
                                   Convert.ToInt16(dr["dteofdeduction"].ToString().Substring(4, 2)), Convert.ToInt16(dr["dteofdeduction"].ToString().Substring(6, 2)));

                            // The same 2020 rule applies: a deduction from March to May 2020
                            // deposited by June 2020 is charged at 0.75% per month, and other rows
                            // at 1.5%, or 1% for 27EQ.
                            if (dteofdepnew.Year == 2020 && dteofdepnew.Month <= 6 && dteofdedc.Year == 2020 && 
                                (dteofdedc.Month == 3 || dteofdedc.Month == 4 || dteofdedc.Month == 5))

                            {
                                amtint += Math.Round(Math.Round(Convert.ToDouble(dr["CorrectAmtOfTax"].ToString()) / 100.0) * 100.0 * 0.75) / 100.00 *
                                Convert.ToDouble(dr["DelayMonthDeposit"].ToString());


                            }
                            else
                            {

                                amtint += Math.Round(Math.Round(Convert.ToDouble(dr["CorrectAmtOfTax"].ToString()) / 100.0) *
                                       100.0 * (_MainDs.Tables[1].Rows[0]["FileType"].ToString() != "27EQ" ? 1.5 : 1.00)) / 100.00 * Convert.ToDouble(dr["DelayMonthDeposit"].ToString());
                            }
                        }
                        if (amtint > 0)
                        {
                            lbl_DelayInDeposit_Interest.Text = amtint.ToString();
                            this.pictureBox6.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                        }
                        else
                        {
                            lbl_DelayInDeposit_Interest.Text ="NIL";
                            this.pictureBox6.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                        }
                    }
                    else
                    {
                        lbl_DelayInDeposit_Interest.Text = "NIL";
                        this.pictureBox6.Image = global::WindowsApplication1.Properties.Resources.task_complete;
                      }
                    Application.DoEvents();
                    GC.WaitForPendingFinalizers();
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                    GC.Collect();
                }
            }
        }
    }
}
