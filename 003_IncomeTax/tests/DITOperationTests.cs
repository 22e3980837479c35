using System.IO;
using testRequest.TracesDashboard;
using Xunit;

namespace IncomeTaxTests
{
    [Collection("portal")]
    public class DITOperationTests
    {
        readonly FakePortal portal = FakePortal.Instance;

        DITOperation SignedIn()
        {
            DITOperation dit = new DITOperation();
            Assert.NotNull(dit.Getcaptcha());
            string status;
            Assert.True(dit.SignIn(FakePortal.PAN, FakePortal.Password, "", "01/01/1980", portal.Captcha, out status), status);
            return dit;
        }

        [Fact]
        public void SignIn_WrongCaptchaIsRefused_ThenLogsIn()
        {
            DITOperation dit = new DITOperation();
            dit.Getcaptcha();
            string status;
            Assert.False(dit.SignIn(FakePortal.PAN, FakePortal.Password, "", "01/01/1980", "000", out status));
            Assert.Equal("Invalid User ID / Password / Captcha", status);
            Assert.False(dit.AllreadyLogedIN());

            dit = SignedIn();
            Assert.True(dit.AllreadyLogedIN());
        }

        [Fact]
        public void Download26AS_ReturnsThePdf()
        {
            using (StreamReader r = new StreamReader(SignedIn().Download26AS_PdfStream("2020")))
            {
                Assert.StartsWith("%PDF-1.4\n% Form 26AS " + FakePortal.PAN + " A.Y. 2020", r.ReadToEnd());
            }
        }

        [Fact]
        public void ReturnStatusAndRequests_ReadTheEFilingPages()
        {
            DITOperation dit = SignedIn();
            string status = dit.Get_EFiling_Status(2019);
            Assert.Contains("<table class=\"grid\">", status);
            Assert.DoesNotContain("onclick", status);

            string result;
            dit = SignedIn();
            Assert.True(dit.TaxCreditMissMatch("2019", out result), result);
            Assert.Contains("48000", result);
            Assert.DoesNotContain("<script", result);
            Assert.DoesNotContain("<input", result);
            dit = SignedIn();
            Assert.False(dit.TaxCreditMissMatch("2021", out result));
            Assert.Equal("There is not found any Tax Credit Mismatch Detail for A.Y. 2021-2022", result);

            dit = SignedIn();
            Assert.True(dit.RactificationStatus(out result));
            Assert.Contains("Order passed", result);

            dit = SignedIn();
            Assert.True(dit.Intimation_143_154("2019", "1", "1", "", out result));
            Assert.Contains("Success: intimation u/s 143(1) for A.Y. 2019", result);

            dit = SignedIn();
            Assert.True(dit.Get_EVerify_Aadhaar_Status("2019-20", out result), result);
            Assert.Equal("Aadhaar OTP has been generated successfully and sent to your Mobile Number registered with Aadhaar.", result);
            Assert.False(dit.Get_EVerify_Aadhaar_Status("2023-24", out result));
            Assert.Equal("Return not Filed for A.Y. 2023-24", result);
        }
    }
}
