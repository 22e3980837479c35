using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using App.Resources;
using Xunit;

namespace tdscpcutility.Tests
{
    /// <summary>
    /// The portal jobs of the utility, run against the local portal stand-in (stubs/TracesPortal)
    /// on 127.0.0.1. One class, so the jobs never share the global settings at the same time.
    /// </summary>
    public class PortalJobsTests : IDisposable
    {
        const string Tan = "PNEA12345B";
        static readonly TracesPortal.Portal portal = StartPortal();
        readonly string work = Path.Combine(Path.GetTempPath(), "tds016-" + Guid.NewGuid().ToString("N"));
        // The forms write their logs and CSI cache beside the program, here the test host.
        static readonly string[] written = { "RECORD.txt", "TraceDetailsLog.txt", "RequestDetails.txt", "csv" };
        readonly string[] existed = written.Where(n => File.Exists(Path.Combine(Application.StartupPath, n)) || Directory.Exists(Path.Combine(Application.StartupPath, n))).ToArray();

        static TracesPortal.Portal StartPortal()
        {
            for (int port = 18000 + new Random().Next(2000); ; port++)
                try { TracesPortal.Portal p = new TracesPortal.Portal(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "portal.xml")); p.Start(port); return p; }
                catch (System.Net.HttpListenerException) { }
        }

        public PortalJobsTests()
        {
            Directory.CreateDirectory(work);
            AppSettings.portalServer = portal.Prefix;
            System.Net.ServicePointManager.DefaultConnectionLimit = 200;
        }

        public void Dispose()
        {
            Directory.Delete(work, true);
            foreach (string name in written.Except(existed).Select(n => Path.Combine(Application.StartupPath, n)))
            {
                if (File.Exists(name)) File.Delete(name);
                if (Directory.Exists(name)) Directory.Delete(name, true);
            }
        }

        /// <summary>A portal address on 127.0.0.1 where nothing listens.</summary>
        static string Unreachable()
        {
            System.Net.Sockets.TcpListener listener = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
            listener.Start();
            int port = ((System.Net.IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return "http://127.0.0.1:" + port + "/";
        }

        static T Field<T>(object o, string name)
        {
            return (T)o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        static void SetField(object o, string name, object value)
        {
            o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).SetValue(o, value);
        }

        static object Call(object o, string name, params object[] args)
        {
            return o.GetType().GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Public).Invoke(o, args);
        }

        /// <summary>Runs the action and closes every message box it shows; returns their texts.</summary>
        static List<string> Answering(Action action)
        {
            List<string> texts = new List<string>();
            EventHandler idle = (s, e) =>
            {
                foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name == "MessageBoxForm").ToList())
                {
                    FieldInfo text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                    texts.Add(text == null ? box.Text : (string)text.GetValue(box));
                    box.Close();
                }
            };
            Application.Idle += idle;
            try { action(); }
            finally { Application.Idle -= idle; }
            return texts;
        }

        [Fact]
        public void Start_fills_the_settings_and_opens_the_named_form()
        {
            string opened = null;
            EventHandler idle = (s, e) =>
            {
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList()) { opened = f.GetType().Name; f.Close(); }
            };
            Application.Idle += idle;
            try
            {
                typeof(CSIFromToDate).Assembly.EntryPoint.Invoke(null, new object[] { new[] { "FrmSPAN", "periodNumber=7", "selectedSector=" + Tan, "portalServer=" + portal.Prefix } });
            }
            finally { Application.Idle -= idle; }
            Assert.Equal("FrmSPAN", opened);
            Assert.Equal(7, AppSettings.periodNumber);
            Assert.Equal(Tan, AppSettings.selectedSector);
        }

        CSIFromToDate OpenCsiForm(string output)
        {
            AppSettings.selectedSector = Tan;
            CSIFromToDate form = new CSIFromToDate();
            form.Start(output, "", "");
            form.Show();
            form.FromDateP = new DateTime(2024, 4, 1);
            form.ToDateP = new DateTime(2024, 6, 30);
            return form;
        }

        [Fact]
        public void Csi_download_saves_the_challans_of_the_period_and_caches_them()
        {
            string output = Path.Combine(work, "CSI");
            // An earlier download with more challans lies at the same path; the new file replaces it whole.
            File.WriteAllLines(output + ".txt", Enumerable.Repeat("TAN/PAN: " + Tan + "^^10001^older challan", 40));
            CSIFromToDate form = OpenCsiForm(output);
            Field<WebControl.WebTextBox>(form, "txtCaptcha").Text = portal.LastCaptcha;
            List<string> boxes = Answering(() => Field<Button>(form, "OK").PerformClick());
            Assert.Empty(boxes);
            Assert.True(form.IsDisposed);
            string[] lines = File.ReadAllLines(output + ".txt");
            Assert.Contains("TAN/PAN: " + Tan, lines[0]);
            Assert.Equal(new[] { "10233", "10871" }, lines.Skip(2).Select(l => l.Split('^')[2]));
            Assert.Equal(File.ReadAllText(output + ".txt"), File.ReadAllText(Path.Combine(Application.StartupPath, "csv", Tan + ".txt")));
        }

        [Fact]
        public void Csi_download_with_a_wrong_captcha_marks_the_failure_and_loads_a_new_captcha()
        {
            string output = Path.Combine(work, "CSI");
            Directory.CreateDirectory(output);
            CSIFromToDate form = OpenCsiForm(output);
            string first = portal.LastCaptcha;
            Field<WebControl.WebTextBox>(form, "txtCaptcha").Text = "WRONG1";
            List<string> boxes = Answering(() => Field<Button>(form, "OK").PerformClick());
            Assert.StartsWith("Application failed to download CSI file", boxes.Single());
            Assert.True(File.Exists(Path.Combine(output, "ErrorText.txt")));
            Assert.False(File.Exists(output + ".txt"));
            Assert.False(form.IsDisposed);
            Assert.NotEqual(first, portal.LastCaptcha);
            form.Close();
        }

        [Fact]
        public void Statement_status_lists_the_24Q_statements_with_their_receipts()
        {
            Frm_demandstatus form = new Frm_demandstatus();
            // Load reads the TAN master (Jet, which cannot be opened here) before its captcha, so
            // its other steps are taken here, with the row it would give set as the form keeps it.
            Call(form, "BindYear");
            SetField(form, "_cookie", new System.Net.CookieContainer());
            SetField(form, "_tannumber", Tan);
            SetField(form, "_tracespassword", "Trc#2024");
            SetField(form, "_pan", "AABCA1234F");
            Call(form, "RefreshGrdStatus", null, EventArgs.Empty);
            Field<ComboBox>(form, "cmb_qtr").Text = "2024 - 2025";
            Field<TextBox>(form, "txt_tanno").Text = portal.LastCaptcha;
            Assert.Empty(Answering(() => Call(form, "btn_submit_Click", null, EventArgs.Empty)));
            DataGridView grid = Field<DataGridView>(form, "grd_tan");
            Assert.Equal(new[] { "Q1", "Q2" }, grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells[0].Value.ToString()));
            System.Data.DataSet receipts = Field<System.Data.DataSet>(form, "_ds");
            Assert.Equal(2, receipts.Tables.Count);
            Assert.Equal("TIN FC PUNE", receipts.Tables[1].Rows[1][3]);
            // A summary that cannot be fetched keeps its statement's place, with no receipts.
            AppSettings.portalServer = Unreachable();
            Call(form, "viewsummary");
            Assert.Equal(new[] { 0, 0 }, Field<System.Data.DataSet>(form, "_ds").Tables.Cast<System.Data.DataTable>().Select(t => t.Rows.Count));
            form.Dispose();
        }

        [Fact]
        public void Challan_statement_is_saved_in_the_download_folder()
        {
            Frm_downloadchallan form = new Frm_downloadchallan();
            // The folder and password come from the user data (Jet), set here as it would give them.
            SetField(form, "finalochallanpath", work);
            SetField(form, "finalpassword", "Etis@392");
            Assert.True((bool)Call(form, "tdsbulkdownload"));
            byte[] file = File.ReadAllBytes(Path.Combine(work, "challan.xlsx"));
            Assert.Equal("PK", System.Text.Encoding.ASCII.GetString(file, 0, 2));
            // With the portal out of reach, the download says why it failed.
            AppSettings.portalServer = Unreachable();
            Assert.Single(Answering(() => Assert.False((bool)Call(form, "tdsbulkdownload"))));
            form.Dispose();
        }

        [Fact]
        public void Pan_validation_loads_the_captcha_colours_the_results_and_exports_them_to_excel()
        {
            frm_bulkpanvalidation form = new frm_bulkpanvalidation();
            // Load takes the captcha, then stops at the login read from the database (the ODBC
            // driver manager, like Jet, is not there).
            SetField(form, "blmultistatus", true);
            string before = portal.LastCaptcha;
            Assert.ThrowsAny<Exception>(() => Call(form, "OnLoad", EventArgs.Empty));
            Assert.NotEqual(before, portal.LastCaptcha);
            Assert.NotNull(Field<PictureBox>(form, "piccaptcha").Image);
            // The PAN list, bound as Load Data binds it, shows its columns, PAN first.
            DataGridView pans = Field<DataGridView>(form, "dgvpanvalidation");
            System.Data.DataTable list = new System.Data.DataTable();
            list.Columns.Add("PAN");
            list.Columns.Add("Name");
            list.Rows.Add("ABCPS1234K", "SURESH KUMAR PATIL");
            pans.DataSource = list;
            Assert.Equal("ABCPS1234K", pans.Rows[0].Cells[0].Value);
            DataGridView results = Field<DataGridView>(form, "dgvpanvendor");
            results.DataSource = null;
            results.Columns.Clear();
            foreach (string column in new[] { "Status", "PAN", "Error", "Name" }) results.Columns.Add(column, column);
            results.AllowUserToAddRows = false;
            results.Rows.Add("Valid", "ABCPS1234K", "SURESH  KUMAR PATIL", "suresh kumar patil");
            results.Rows.Add("Valid", "AAFPM5678Q", "MEERA  MOHAN", "MEERA M NAIR");
            results.Rows.Add("Invalid", "AAAPZ9999Z", "Invalid", "RAJ PATEL");
            results.Rows.Add("Valid", "BBBPK4321L", "KIRAN RAO", "KIRAN RAO");
            // Painting colours each row but the last: sky blue for another name, red for an invalid PAN.
            results.DrawToBitmap(new System.Drawing.Bitmap(results.Width, results.Height), results.ClientRectangle);
            Assert.Equal(new[] { "0", "ff87ceeb", "ffff0000", "0" }, results.Rows.Cast<DataGridViewRow>().Select(r => r.DefaultCellStyle.BackColor.ToArgb().ToString("x")));
            string file = Path.Combine(work, "Pan Validation.xlsx");
            Answering(() => Call(form, "updatepaninfo1", results, file));
            NPOI.XSSF.UserModel.XSSFWorkbook book;
            using (FileStream stream = File.OpenRead(file)) book = new NPOI.XSSF.UserModel.XSSFWorkbook(stream);
            NPOI.SS.UserModel.ISheet sheet = book.GetSheet("Pan Information");
            Assert.Equal("AAFPM5678Q", sheet.GetRow(2).GetCell(1).StringCellValue);
            Assert.Equal(NPOI.SS.UserModel.FillPattern.NoFill, sheet.GetRow(1).GetCell(0).CellStyle.FillPattern);
            // A name that differs from the one the portal gave is marked sky blue.
            Assert.Equal(new byte[] { 135, 206, 235 }, ((NPOI.XSSF.UserModel.XSSFColor)sheet.GetRow(2).GetCell(0).CellStyle.FillForegroundColorColor).RGB);
            Assert.True(sheet.IsColumnHidden(3));
            form.Dispose();
        }

        [Fact]
        public void Traces_request_logs_in_and_records_the_request_number()
        {
            AppSettings.outputFolder = "Form16";
            FrmSPAN form = new FrmSPAN();
            form.Show();
            // With the portal out of reach, Refresh reports the failure.
            AppSettings.portalServer = Unreachable();
            Assert.Single(Answering(() => Call(form, "btnRefresh_Click", null, EventArgs.Empty)));
            AppSettings.portalServer = portal.Prefix;
            // As after an earlier login whose session the portal has ended: Save reports the error
            // and shows its button again, and Refresh starts a new session, which Save logs in to.
            SetField(form, "loggedIn", true);
            Field<TextBox>(form, "txtCaptchaText").Text = "ABCDEF";
            Assert.StartsWith("Error", Answering(() => Call(form, "btnSave_Click", null, EventArgs.Empty)).Single());
            Assert.True(Field<Button>(form, "btnSave").Visible);
            Call(form, "btnRefresh_Click", null, EventArgs.Empty);
            // The login comes from tblTracesSpanDetail (Jet), set here as it would give it.
            SetField(form, "tracesUserId", "TRCUSER01");
            SetField(form, "tracesPassword", "Trc#2024");
            SetField(form, "tracesTan", Tan);
            Field<TextBox>(form, "txtCaptchaText").Text = portal.LastCaptcha;
            string log = Path.Combine(Application.StartupPath, "RequestDetails.txt");
            int before = File.Exists(log) ? File.ReadAllLines(log).Length : 0;
            List<string> boxes = Answering(() => Call(form, "btnSave_Click", null, EventArgs.Empty));
            string number = File.ReadAllLines(log).Last();
            Assert.Equal(before + 1, File.ReadAllLines(log).Length);
            Assert.Matches("^[0-9]{8}$", number);
            Assert.Equal(number, boxes.Single());
            Assert.True(form.IsDisposed);
        }
    }
}
