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
    [Collection("portal")]
    public class IncomeTaxNewSiteTests
    {
        readonly FakePortal portal = FakePortal.Instance;

        static string MakeZip()
        {
            string path = Path.Combine(Path.GetTempPath(), "MUMA12345B_24Q_Q1.zip");
            File.WriteAllBytes(path, new byte[] { 0x50, 0x4B, 3, 4, 20, 0, 0, 0, 0x0D, 0x0A, 0xFF, 0x80, 0x10, 0x2D, 0x2D, 0x0A, 7 });
            return path;
        }

        static IncomeTaxNewSite Validated(string filingType = "Regular")
        {
            IncomeTaxNewSite site = new IncomeTaxNewSite();
            DataSet ds;
            string msg;
            Assert.True(site.ValidateFVU(FakePortal.TAN, MakeZip(), "FTDS", "TAN", "2025", "O", "24Q", "8.7", "1", out ds, out msg, filingType, "123456789012345", "123456789099999"), msg);
            Assert.Single(ds.Tables);
            return site;
        }

        // Types the code into the OTP dialog once it is shown, then presses OK.
        static void AnswerOtp(string code)
        {
            Timer timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                Form f = Application.OpenForms.Cast<Form>().FirstOrDefault(x => x is testRequest.Frm_OTP);
                if (f == null) return;
                timer.Stop();
                f.Controls["txtOTP"].Text = code;
                ((Button)f.AcceptButton).PerformClick();
            };
            timer.Start();
        }

        [Fact]
        public void ValidateFVU_UploadsTheZipAndSavesThePreview()
        {
            string zip = MakeZip();
            IncomeTaxNewSite site = new IncomeTaxNewSite();
            DataSet ds;
            string msg;
            Assert.True(site.ValidateFVU(FakePortal.TAN, zip, "FTDS", "TAN", "2025", "R", "24Q", "8.7", "1", out ds, out msg, "Regular", "111", "222"), msg);
            Assert.Equal(File.ReadAllBytes(zip), portal.Uploaded);
            DataRow row = ds.Tables[0].Rows.Cast<DataRow>().Single();
            Assert.Equal("Y", row["preview"]);
            Assert.Equal("DRAFT-5501", row["ackId"]);
            Assert.Equal(2024, (int)portal.SavedForm["financialYear"]);
            Assert.Equal(5501, (int)portal.SavedForm["attachmentDocument"][0]["docId"]);
            Assert.Equal("ACME TRADERS", (string)portal.SavedForm["entityFirstName"]);
            Assert.Equal("R", (string)portal.SavedForm["filingTypeCode"]);
            Assert.Equal("", (string)portal.SavedForm["origRrrNo"]);
        }

        [Fact]
        public void ValidateFVU_RevisedSendsTheReceiptNumbers_UnknownTanSavesNothing()
        {
            Validated("Revised");
            Assert.Equal("C", (string)portal.SavedForm["filingTypeCode"]);
            Assert.Equal("123456789012345", (string)portal.SavedForm["origRrrNo"]);

            DataSet ds;
            string msg;
            Assert.True(new IncomeTaxNewSite().ValidateFVU("DELX99999Z", MakeZip(), "FTDS", "TAN", "2025", "O", "24Q", "8.7", "1", out ds, out msg, "Regular", "", ""));
            Assert.Empty(ds.Tables);
            Assert.False(new IncomeTaxNewSite().ValidateFVU(FakePortal.TAN, MakeZip(), "FTDS", "TAN", "AY25", "O", "24Q", "8.7", "1", out ds, out msg, "Regular", "", ""));
        }

        [Fact]
        public void UploadJsonOTP_WrongCodeStops_RightCodeFilesTheStatement()
        {
            IncomeTaxNewSite site = Validated();
            DataSet ds;
            string msg;
            AnswerOtp("000000");
            Assert.False(site.UploadJsonOTP(FakePortal.TAN, "", "2025", "24Q", out ds, out msg));
            Assert.Equal("Invalid OTP. Please enter correct OTP", msg);
            Assert.Equal("EF40010", ds.Tables[0].Rows[0]["code"]);

            AnswerOtp(FakePortal.Otp);
            Assert.True(site.UploadJsonOTP(FakePortal.TAN, "", "2025", "24Q", out ds, out msg), msg);
            Assert.StartsWith("Data Uploaded Sucessfully", msg);
            Assert.Equal(portal.SavedForm, portal.Submitted);
        }

        [Fact]
        public void Dsc_ListRegisterAndSignThroughTheSigner()
        {
            IncomeTaxNewSite site = Validated();
            string tokenJson, detail, msg;
            site.LoadTocken_DSC(out tokenJson, out detail, out msg, FakePortal.TAN);
            Assert.Equal("ACME TRADERS", site.FullName);
            Assert.Equal(20270315L, (long)JsonConvert.DeserializeObject<dynamic>(detail).dscExpDt);
            object certificates = JsonConvert.DeserializeObject(tokenJson);

            site.RegisterDSC("ePass2003", "9999", certificates, 0, FakePortal.PAN, site.FullName, out msg);
            Assert.Equal("Incorrect token password", msg);
            site.RegisterDSC("ePass2003", FakePortal.TokenPass, certificates, 0, FakePortal.PAN, site.FullName, out msg);
            Assert.Contains("DSC registered successfully", msg);

            Assert.True(site.SignDSCForJson("ePass2003", FakePortal.TokenPass, certificates, 0, FakePortal.TAN, site.FullName, "7781", "FTDS", "TAN", "O", "", "TDS", FakePortal.PAN, "2025", "", out msg), msg);
            Assert.Equal("Data Uploaded Successfully", msg);
            Assert.Equal(portal.SavedForm, portal.Submitted);
        }

        [Fact]
        public void GetTDSFilingList_ListsTheFiledStatements()
        {
            DataSet ds;
            string msg;
            Assert.True(new IncomeTaxNewSite().GetTDSFilingList(FakePortal.TAN, "24Q", out ds, out msg), msg);
            DataTable t = ds.Tables[0];
            Assert.Equal(new[] { "ackNum", "ackDt", "refYear", "entityNum", "formTypeCd", "filingTypeCd", "formStatus", "verStatus", "financialQrtr", "tempAckNo" }, t.Columns.Cast<DataColumn>().Select(c => c.ColumnName));
            Assert.Equal(2, t.Rows.Count);
            Assert.Equal("345678901299999", t.Rows[1]["ackNum"]);
            Assert.Equal("C", t.Rows[1]["filingTypeCd"]);
        }

        [Theory]
        [InlineData("345678901234567")]
        [InlineData("9876543210")]
        public void DownloadFVUReceipt_SavesThePdf(string ackNum)
        {
            string file = AppDomain.CurrentDomain.BaseDirectory + ackNum + ".pdf";
            File.Delete(file);
            string msg;
            Assert.True(new IncomeTaxNewSite().DownloadFVUReceipt("F24Q", ackNum, "15-Jul-2024", "Regular", "", out msg), msg);
            Assert.StartsWith("%PDF-1.4\n% receipt " + ackNum, File.ReadAllText(file));
            File.Delete(file);
        }
    }
}
