using System.Data;
using System.IO;
using System.Linq;
using testRequest.TracesDashboard;
using Xunit;

namespace IncomeTaxTests
{
    [Collection("portal")]
    public class DITOperationTests
    {
        readonly IncomeTaxPortal.Portal portal = StandIn.Portal;

        DITOperation SignedIn(string user = StandIn.PAN, string password = StandIn.PanPassword)
        {
            DITOperation dit = new DITOperation();
            Assert.NotNull(dit.Getcaptcha());
            string status;
            Assert.True(dit.SignIn(user, password, "", "01/01/1980", portal.LastCaptcha, out status), status);
            return dit;
        }

        [Fact]
        public void SignIn_WrongCaptchaIsRefused_ThenLogsIn()
        {
            DITOperation dit = new DITOperation();
            dit.Getcaptcha();
            string status;
            Assert.False(dit.SignIn(StandIn.PAN, StandIn.PanPassword, "", "01/01/1980", "000", out status));
            Assert.Equal("Invalid User ID / Password / Captcha", status);
            Assert.False(dit.AllreadyLogedIN());

            dit = SignedIn();
            Assert.True(dit.AllreadyLogedIN());
        }

        [Fact]
        public void Download26AS_ReturnsThePdfOfTheYear()
        {
            using (StreamReader r = new StreamReader(SignedIn().Download26AS_PdfStream("2020")))
            {
                Assert.Equal("%PDF-1.4\n% Form 26AS ABCDE1234F ANIL KUMAR A.Y. 2020\n% MUMA12345B ACME TRADERS section 192 paid 600000 tax 52000\n% PNEB54321C BETA SERVICES section 194J paid 80000 tax 8000\n%%EOF\n", r.ReadToEnd());
            }
        }

        [Fact]
        public void ReturnStatusAndRequests_ReadTheEFilingPages()
        {
            DITOperation dit = SignedIn();
            string status = dit.Get_EFiling_Status(2019);
            Assert.Contains("<td>2019-20</td>", status);
            Assert.Contains("<td>Return Verified</td>", status);
            Assert.DoesNotContain("onclick", status);

            string result;
            dit = SignedIn();
            Assert.True(dit.TaxCreditMissMatch("2019", out result), result);
            Assert.Contains("<td>Difference</td><td>4000</td>", result);
            Assert.DoesNotContain("<script", result);
            Assert.DoesNotContain("<input", result);
            dit = SignedIn();
            Assert.False(dit.TaxCreditMissMatch("2021", out result));
            Assert.Equal("There is not found any Tax Credit Mismatch Detail for A.Y. 2021-2022", result);

            dit = SignedIn();
            Assert.True(dit.RactificationStatus(out result));
            Assert.Contains("Rectification u/s 154 - Order passed", result);

            dit = SignedIn();
            Assert.True(dit.Intimation_143_154("2019", "1", "1", "", out result));
            Assert.Contains("Success: intimation u/s 143(1) for A.Y. 2019-20 (acknowledgement 218765432190219) will be sent to anil@example.in", result);
            dit = SignedIn();
            Assert.True(dit.Intimation_143_154("2020", "1", "1", "", out result));
            Assert.Equal("No Intimation order exists for the Assessment Year 2020", result);

            dit = SignedIn();
            Assert.True(dit.Get_EVerify_Aadhaar_Status("2019-20", out result), result);
            Assert.Equal("Aadhaar OTP has been generated successfully and sent to your Mobile Number registered with Aadhaar.", result);
            Assert.False(dit.Get_EVerify_Aadhaar_Status("2023-24", out result));
            Assert.Equal("Return not Filed for A.Y. 2023-24", result);
        }

        [Fact]
        public void TanValidationAndCertificates_AreTheDeductorsOwn()
        {
            string msg;
            Assert.True(new DITOperation().TAN_Validate_Traces(StandIn.TAN, out msg));
            Assert.Equal("ACME TRADERS", msg);
            Assert.False(new DITOperation().TAN_Validate_Traces("DELX99999Z", out msg));
            Assert.Equal("Invalid TAN", msg);

            DITOperation dit = SignedIn(StandIn.TAN, StandIn.Password);
            DataTable list, detail;
            Assert.True(dit.Get_CertificateList("2024", out list, out msg), msg);
            Assert.Equal(new[] { "LDC2400001", "LDC2400002" }, list.Rows.Cast<DataRow>().Select(r => r["certNum"]));
            DataTable numbers = new DataTable();
            numbers.Columns.Add("certNo");
            numbers.Rows.Add("LDC2400002");
            Assert.True(dit.Get_CertificateListByCertNo("2024", numbers, out list, out msg), msg);
            Assert.Equal("SURESH KUMAR PATIL", list.Rows.Cast<DataRow>().Single()["dedname"]);
            Assert.True(dit.Get_CertificateDetail("2024", "AAFPM5678Q", "LDC2400001", out detail, out msg), msg);
            Assert.Equal("120000", detail.Rows[0]["amtconsume"]);
            Assert.False(SignedIn().Get_CertificateList("2024", out list, out msg));
            Assert.Equal("No record found", msg);
        }

        [Fact]
        public void RefundStatus_ReadsTheYearAfterTheFinancialYear()
        {
            DITOperation dit = new DITOperation();
            Assert.NotNull(dit.GetTIN_NSDL_Captcha());
            string html, msg;
            Assert.True(dit.GetRefundDStatus(StandIn.PAN, 2020, out html, out msg), msg);
            Assert.Contains("<td>4000</td><td>Refund paid</td>", html);
            Assert.False(dit.GetRefundDStatus(StandIn.PAN, 2019, out html, out msg));
            Assert.Equal("No Records Found for the given PAN and Assessment Year", msg);
        }
    }
}
