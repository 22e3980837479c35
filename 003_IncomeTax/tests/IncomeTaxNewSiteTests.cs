/*
 * Runs IncomeTaxNewSite's filing calls against one portal that is started once for the whole
 * "portal" collection. StandIn loads portal.xml, starts the portal on two ports and points the
 * automation at its addresses before any test uses it. Each test builds fresh IncomeTaxNewSite
 * objects. Validated runs ValidateFVU first, so the upload and signing calls have a validated
 * return to work on, and Filed reads back what the portal lists as filed for a form. OTP prompts
 * are answered by AnswerOtp, which must be armed before the call that opens the dialog. The
 * portal's records persist across tests, so the asserts pick rows with Last, Single or an unknown
 * TAN rather than expecting a clean store.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using IncomeTax;
using Newtonsoft.Json;
using Xunit;

namespace IncomeTaxTests
{
    /// <summary>
    /// The portal stand-in (stubs/IncomeTaxPortal) on its shipped sample data, which the library is pointed at.
    /// </summary>
    public static class StandIn
    {
        /// <summary>
        /// These identifiers and passwords match the sample data the portal loads. The tests use
        /// other values, such as DELX99999Z or "wrong", to get the not-found and rejected paths.
        /// </summary>
        public const string TAN = "MUMA12345B", Password = "Secret@123", PAN = "ABCDE1234F", PanPassword = "Pan@2019", TokenPass = "1234";
        /// <summary>
        /// The static initializer calls Start once per app domain, the first time StandIn is
        /// touched, so both test classes share one running portal and its records.
        /// </summary>
        public static readonly IncomeTaxPortal.Portal Portal = Start();

        /// <summary>
        /// The steps run in a fixed order: load the data, start listening, then hand the live
        /// addresses to the automation.
        /// </summary>
        static IncomeTaxPortal.Portal Start()
        {
            IncomeTaxPortal.Portal p = new IncomeTaxPortal.Portal(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "portal.xml"));
            // WebAddress and BrowserAddress are read only after Start, because they describe the
            // running portal.
            p.Start(18180, 18443);
            Automation.PortalStandIn.Use(p.WebAddress, p.BrowserAddress);
            // The OTP forms and their answering timer need the display: open it once here, before
            // any browser window starts.
            System.Windows.Forms.Application.DoEvents();
            return p;
        }
    }

    /// <summary>
    /// Classes in the same xUnit collection never run in parallel, which keeps two flows from
    /// racing over the shared records and over LastOtp.
    /// </summary>
    [Collection("portal")]
    public class IncomeTaxNewSiteTests
    {
        readonly IncomeTaxPortal.Portal portal = StandIn.Portal;

        /// <summary>
        /// Every call overwrites the same temp file. The first byte can be changed; the test passes
        /// 0x41 for a file the portal is expected to ignore.
        /// </summary>
        static string MakeZip(byte first = 0x50)
        {
            string path = Path.Combine(Path.GetTempPath(), "MUMA12345B_Q1.zip");
            File.WriteAllBytes(path, new byte[] { first, 0x4B, 3, 4, 20, 0, 0, 0, 0x0D, 0x0A, 0xFF, 0x80, 0x10, 0x2D, 0x2D, 0x0A, 7 });
            return path;
        }

        /// <summary>
        /// Fails the test unless validation succeeds and returns exactly one table. It then returns
        /// the site object, which holds the validated draft for the next call.
        /// </summary>
        static IncomeTaxNewSite Validated(string formType, string filingType = "Regular")
        {
            IncomeTaxNewSite site = new IncomeTaxNewSite();
            DataSet ds;
            string msg;
            // msg is passed as the assert message, so a rejected validation shows the portal's
            // text. Quarter "3" here shows up later as financialQrtr "3" in the filed row.
            Assert.True(site.ValidateFVU(StandIn.TAN, MakeZip(), "FTDS", "TAN", "2025", "O", formType, "8.7", "3", out ds, out msg, filingType, "123456789012345", "123456789099999"), msg);
            Assert.Single(ds.Tables);
            return site;
        }

        /// <summary>
        /// Returns the filed rows of formType for the test TAN. An unknown TAN still gets a
        /// Tables[0], only with no rows.
        /// </summary>
        static DataRow[] Filed(string formType)
        {
            DataSet ds;
            string msg;
            Assert.True(new IncomeTaxNewSite().GetTDSFilingList(StandIn.TAN, formType, out ds, out msg), msg);
            return ds.Tables[0].Rows.Cast<DataRow>().ToArray();
        }

        // Types the code into the OTP dialog once it is shown, then presses OK.
        internal static void AnswerOtp(Func<string> code)
        {
            // This is the WinForms timer. It ticks only while a message loop pumps, such as the
            // modal OTP dialog's, and it polls every 200 ms.
            Timer timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                Form f = Application.OpenForms.Cast<Form>().FirstOrDefault(x => x is testRequest.Frm_OTP);
                if (f == null) return;
                // The timer stops before typing, so a tick that arrives during the click cannot
                // answer a second time.
                timer.Stop();
                // code() is called at tick time, so portal.LastOtp yields the OTP issued for this
                // dialog, not one from when the timer was armed.
                f.Controls["txtOTP"].Text = code();
                ((Button)f.AcceptButton).PerformClick();
            };
            timer.Start();
        }

        [Fact]
        public void ValidateFVU_SavesThePreview_UnknownTanOrOtherFileSavesNothing()
        {
            IncomeTaxNewSite site = new IncomeTaxNewSite();
            DataSet ds;
            string msg;
            // A return of type "R" is saved as a preview draft: preview is "Y" and ackId starts
            // with DRAFT-.
            Assert.True(site.ValidateFVU(StandIn.TAN, MakeZip(), "FTDS", "TAN", "2025", "R", "24Q", "8.7", "1", out ds, out msg, "Regular", "111", "222"), msg);
            DataRow row = ds.Tables[0].Rows.Cast<DataRow>().Single();
            Assert.Equal("Y", row["preview"]);
            Assert.StartsWith("DRAFT-", (string)row["ackId"]);

            // An unknown TAN is not an error. The call returns true but saves nothing, so the
            // DataSet has no tables.
            Assert.True(new IncomeTaxNewSite().ValidateFVU("DELX99999Z", MakeZip(), "FTDS", "TAN", "2025", "O", "24Q", "8.7", "1", out ds, out msg, "Regular", "", ""));
            Assert.Empty(ds.Tables);
            // Changing only the first byte of the file gives the same outcome: success with no
            // tables.
            Assert.True(new IncomeTaxNewSite().ValidateFVU(StandIn.TAN, MakeZip(0x41), "FTDS", "TAN", "2025", "O", "24Q", "8.7", "1", out ds, out msg, "Regular", "", ""));
            Assert.Empty(ds.Tables);
            // A year that is not a plain year, "AY25", makes the call itself return false.
            Assert.False(new IncomeTaxNewSite().ValidateFVU(StandIn.TAN, MakeZip(), "FTDS", "TAN", "AY25", "O", "24Q", "8.7", "1", out ds, out msg, "Regular", "", ""));
        }

        [Fact]
        public void UploadJsonOTP_WrongCodeStops_RightCodeFilesTheStatement_OtherCallersKeepTheirDrafts()
        {
            // A second site validates a regular 26Q after site's revised one. The final row's type
            // "C" shows that site uploads its own draft, not the later one.
            IncomeTaxNewSite site = Validated("26Q", "Revised");
            Validated("26Q");
            DataSet ds;
            string msg;
            // The timer is armed before UploadJsonOTP because that call blocks in the OTP dialog
            // until it is answered.
            AnswerOtp(() => "000000");
            Assert.False(site.UploadJsonOTP(StandIn.TAN, "", "2025", "26Q", out ds, out msg));
            Assert.Equal("Invalid OTP. Please enter correct OTP", msg);
            // On a wrong code the portal's error code comes back in the first row of the returned
            // table.
            Assert.Equal("EF40010", ds.Tables[0].Rows[0]["code"]);

            AnswerOtp(() => portal.LastOtp);
            Assert.True(site.UploadJsonOTP(StandIn.TAN, "", "2025", "26Q", out ds, out msg), msg);
            Assert.StartsWith("Data Uploaded Sucessfully", msg);
            DataRow filed = Filed("26Q").Last();
            // The call passed year "2025" and the filed row holds refYear "2024", one less.
            // Quarter "3" comes from Validated.
            Assert.Equal(new object[] { "2024", "C", "Uploaded", "3" }, new[] { filed["refYear"], filed["filingTypeCd"], filed["formStatus"], filed["financialQrtr"] });
        }

        [Fact]
        public void Dsc_ListRegisterAndSignThroughTheSigner()
        {
            IncomeTaxNewSite site = Validated("27Q");
            string tokenJson, detail, msg;
            // LoadTocken_DSC fills FullName as a side effect. RegisterDSC and SignDSCForJson are
            // then given site.FullName.
            site.LoadTocken_DSC(out tokenJson, out detail, out msg, StandIn.TAN);
            Assert.Equal("ACME TRADERS", site.FullName);
            // dscExpDt comes back as a JSON number, so it is cast to long before comparing.
            Assert.Equal(20270315L, (long)JsonConvert.DeserializeObject<dynamic>(detail).dscExpDt);
            object certificates = JsonConvert.DeserializeObject(tokenJson);

            // Three attempts share one certificate list at index 0. A wrong PIN and a PIN
            // containing a double quote are both refused the same way; only the right PIN
            // registers.
            site.RegisterDSC("ePass2003", "9999", certificates, 0, StandIn.PAN, site.FullName, out msg);
            Assert.Equal("Incorrect token password", msg);
            site.RegisterDSC("ePass2003", "12\"34", certificates, 0, StandIn.PAN, site.FullName, out msg);
            Assert.Equal("Incorrect token password", msg);
            site.RegisterDSC("ePass2003", StandIn.TokenPass, certificates, 0, StandIn.PAN, site.FullName, out msg);
            Assert.Contains("DSC registered successfully", msg);

            // Nothing is filed for 27Q beforehand, so the Single after signing proves that signing
            // uploaded exactly one statement.
            Assert.Empty(Filed("27Q"));
            Assert.True(site.SignDSCForJson("ePass2003", StandIn.TokenPass, certificates, 0, StandIn.TAN, site.FullName, "7781", "FTDS", "TAN", "O", "", "TDS", StandIn.PAN, "2025", "", out msg), msg);
            Assert.Equal("Data Uploaded Successfully", msg);
            Assert.Equal("O", Filed("27Q").Single()["filingTypeCd"]);
        }

        [Fact]
        public void GetTDSFilingList_ListsTheFiledStatementsOfTheForm()
        {
            // The sample data holds two 24Q statements, and the second one is of type C.
            DataRow[] rows = Filed("24Q");
            Assert.Equal(new[] { "345678901234567", "345678901299999" }, rows.Select(r => r["ackNum"]));
            Assert.Equal("C", rows[1]["filingTypeCd"]);
            DataSet ds;
            string msg;
            Assert.True(new IncomeTaxNewSite().GetTDSFilingList("DELX99999Z", "24Q", out ds, out msg), msg);
            Assert.Empty(ds.Tables[0].Rows);
        }

        /// <summary>
        /// The last ack number is expected to fail and to write no PDF.
        /// </summary>
        [Theory]
        [InlineData("345678901234567")]
        [InlineData("9876543210")]
        [InlineData("111111111111111")]
        public void DownloadFVUReceipt_SavesThePdf(string ackNum)
        {
            // The receipt is saved in the base directory under the ack number. It is deleted
            // before the call so an old file cannot satisfy the check.
            string file = AppDomain.CurrentDomain.BaseDirectory + ackNum + ".pdf";
            File.Delete(file);
            string msg;
            // The expected bool comes from the ack number itself: true for the first two cases,
            // false for the third.
            Assert.Equal(ackNum != "111111111111111", new IncomeTaxNewSite().DownloadFVUReceipt("F24Q", ackNum, "15-Jul-2024", "Regular", "", out msg));
            // The receipt text starts with a PDF 1.4 header followed by the ack number and the
            // deductor's name and TAN.
            if (ackNum != "111111111111111") Assert.StartsWith("%PDF-1.4\n% receipt " + ackNum + " ACME TRADERS (MUMA12345B)", File.ReadAllText(file));
            File.Delete(file);
        }
    }
}
