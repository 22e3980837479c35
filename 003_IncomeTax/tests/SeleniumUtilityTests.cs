/*
 * Drives SeleniumUtility's browser flows against the shared portal, using a fresh SeleniumUtility
 * for each flow. Run asserts the flow's bool and always closes its browser in a finally. Closing
 * works by scanning /proc. The chromedriver pid is read by reflection from the private
 * BrowserHandle field and killed, along with any process whose command line carries the
 * host-mapping rule built from this portal's browser address. Running reads a process's state from
 * /proc/<pid>/stat, so tests can tell whether a flow quit its own driver. Results are checked
 * through the status outputs and through the challan and form records the portal keeps.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using testRequest;
using Xunit;

namespace IncomeTaxTests
{
    [Collection("portal")]
    public class SeleniumUtilityTests
    {
        readonly IncomeTaxPortal.Portal portal = StandIn.Portal;

        // The flows leave the browser open for the user (Login_DownloadCSI and ChallanPrinting quit theirs);
        // the test closes what it opened: chromedriver (its id is the flow's BrowserHandle) and the
        // chromium processes sent to this stand-in.
        static void CloseBrowser(SeleniumUtility selenium)
        {
            // The driver pid is read once, before the scan, so it can be compared against every
            // process found.
            int driver = Driver(selenium);
            // Only browsers launched with this exact host-mapping rule match, so other browsers on
            // the machine are left running.
            string rule = "MAP eportal.incometax.gov.in " + StandIn.Portal.BrowserAddress;
            // Only directories whose names start with a digit are processes; the rest of /proc is
            // skipped.
            foreach (string dir in Directory.GetDirectories("/proc").Where(d => char.IsDigit(Path.GetFileName(d)[0])))
            {
                try
                {
                    int pid = int.Parse(Path.GetFileName(dir));
                    // A process can end between the listing and the read or kill. The empty catch
                    // skips it and lets the scan go on.
                    if (pid == driver || File.ReadAllText(dir + "/cmdline").Contains(rule)) Process.GetProcessById(pid).Kill();
                }
                catch (Exception) { }
            }
        }

        static int Driver(SeleniumUtility selenium)
        {
            // The field is private and of type int. Renaming it or changing its type breaks every
            // test that closes a browser.
            return (int)typeof(SeleniumUtility).GetField("BrowserHandle", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(selenium);
        }

        // Whether the process still runs (a zombie has ended), waiting up to wait ms for it to end.
        static bool Running(int pid, int wait = 0)
        {
            // The deadline is computed once, and the loop's increment sleeps 200 ms between
            // checks. A wait of 0 checks only once.
            for (DateTime end = DateTime.Now.AddMilliseconds(wait); ; System.Threading.Thread.Sleep(200))
            {
                bool running;
                // A stat line reads "pid (comm) state …". The text after the first ')' starts with
                // the state letter, and Z (zombie) counts as ended. A missing file, for a process
                // already reaped, throws and also counts as ended.
                try { running = !File.ReadAllText("/proc/" + pid + "/stat").Split(')')[1].TrimStart().StartsWith("Z"); }
                catch (Exception) { running = false; }
                if (!running || DateTime.Now > end) return running;
            }
        }

        /// <summary>
        /// Builds a one-row table from alternating names and values. For example, ("a","1","b","2")
        /// gives columns a and b and the row (1, 2).
        /// </summary>
        static DataTable Table(params string[] namesAndValues)
        {
            DataTable dt = new DataTable();
            for (int i = 0; i < namesAndValues.Length; i += 2) dt.Columns.Add(namesAndValues[i]);
            dt.Rows.Add(Enumerable.Range(0, namesAndValues.Length / 2).Select(i => (object)namesAndValues[2 * i + 1]).ToArray());
            return dt;
        }

        /// <summary>
        /// CloseBrowser runs even when the flow throws or the assert fails, so no driver outlives a
        /// test.
        /// </summary>
        static void Run(Func<SeleniumUtility, bool> flow, bool expected)
        {
            SeleniumUtility selenium = new SeleniumUtility();
            try { Assert.Equal(expected, flow(selenium)); }
            finally { CloseBrowser(selenium); }
        }

        [Fact]
        public void Loginonly_WrongPasswordShowsThePortalsError_ThenLogsIn()
        {
            string status = null;
            // status is captured by the lambda and set through out, so it is readable after Run
            // returns.
            Run(s => s.Loginonly(StandIn.TAN, "wrong", "", out status), false);
            Assert.Equal("Invalid Password, Please retry.", status);
            // The same TAN logs in right after a refused attempt, which shows the failure leaves
            // no blocking state behind.
            Run(s => s.Loginonly(StandIn.TAN, StandIn.Password, "", out status), true);
        }

        [Fact]
        public void LoginAndDirectUpload_OpensTheUploadPageAndPicksTheReturn()
        {
            string status = null;
            Run(s => s.LoginAndDirectUpload(StandIn.TAN, StandIn.Password, Path.GetTempPath(), "24Q", "Q1", "C", "2023-24", "111", "222", out status), true);
            // The expected text has two spaces between the flow name and "Browser", exactly as the
            // flow reports it.
            Assert.Equal("LoginAndDirectUpload  Browser Started", status);
        }

        [Fact]
        public void EPayment_FillsTheChallanForms()
        {
            string status = null;
            // One row feeds both payment flows. Each flow reads the columns it needs from it.
            DataTable dt = Table("CompanyType", "0020", "TypeOfPayment", "200", "NatureofPayment", "192", "TAN", StandIn.TAN, "PAN", StandIn.PAN, "Flat", "12", "Premises", "MG Road", "Road", "Fort", "Area", "Fort", "City", "Mumbai", "PinCode", "400001", "Email", "a@b.in", "MobileNo", "9820012345", "AssessmentYear", "2025-26", "State", "Maharashtra", "BankName", "HDFC Bank");
            Run(s => s.EPayment_TDS_TCS(dt, Path.GetTempPath(), out status), true);
            // An empty status is what these flows leave on success.
            Assert.Equal("", status);
            Run(s => s.EPayment_IncomTax(dt, Path.GetTempPath(), out status), true);
            Assert.Equal("", status);
        }

        /// <summary>
        /// basicTax 1500 plus cess 60 gives the total of 1560 that both challan tests expect.
        /// Section defaults to 194C.
        /// </summary>
        static DataTable Payment(string section = "194C")
        {
            return Table("TypeOfPayment", "Cash", "Section", section, "MajorHead", "(200)", "basicTax", "1500", "surcharge", "0", "cess", "60", "interest", "0", "penalty", "0", "others", "0", "BankName", "HDFC Bank");
        }

        [Fact]
        public void Login_EPayTAX_WithOtp_MakesTheChallan()
        {
            // The count is taken before the flow, so Skip(before).Single() finds exactly the
            // challan this flow made and fails on zero or two.
            int before = portal.Records(StandIn.TAN, "generated").Count;
            // The OTP answer is armed before the flow because Login_EPayTAX waits on the OTP
            // dialog.
            IncomeTaxNewSiteTests.AnswerOtp(() => portal.LastOtp);
            string status = null;
            Run(s => s.Login_EPayTAX(StandIn.TAN, "9820012345", Path.GetTempPath(), "2025-26", Payment(), "true", out status), true);
            var challan = portal.Records(StandIn.TAN, "generated").Skip(before).Single();
            // The MajorHead value "(200)" appears as minorHead 200, and the total 1560 is 1500 +
            // 60 from Payment.
            Assert.Equal(new[] { "2025-26", "194C - Payments to contractors and sub-contractors", "200", "1560", "Net Banking", "HDFC Bank" }, new[] { "assessmentYear", "section", "minorHead", "total", "mode", "bank" }.Select(a => (string)challan.Attribute(a)));
        }

        [Fact]
        public void ChallanPrinting_DownloadsTheBankCounterChallan_EndsOnAnUnlistedSection()
        {
            // The folder is recreated empty, so the PDF read later can only come from this run.
            string dir = Path.Combine(Path.GetTempPath(), "challans");
            if (Directory.Exists(dir)) Directory.Delete(dir, true);
            Directory.CreateDirectory(dir);
            string status = null;
            // The check runs inside the flow lambda, before Run's own cleanup, so it proves that
            // ChallanPrinting itself ended its driver within 10 s.
            Run(s => { bool ok = s.ChallanPrinting(StandIn.TAN, StandIn.Password, dir, "2025-26", Payment("194I"), "false", out status); Assert.False(Running(Driver(s), 10000)); return ok; }, true);
            var challan = portal.Records(StandIn.TAN, "generated").Last();
            // mode is read with an explicit cast, which gives null if it is missing. instrument
            // and bank use .Value, which throws if missing.
            Assert.Equal("Pay at Bank Counter Cash HDFC Bank", (string)challan.Attribute("mode") + " " + challan.Attribute("instrument").Value + " " + challan.Attribute("bank").Value);
            // The PDF is named after the challan's crn attribute.
            Assert.Contains("section 194I - Rent minor head 200 amount 1560", File.ReadAllText(Path.Combine(dir, challan.Attribute("crn").Value + ".pdf")));

            // A section that the portal does not list ends the flow without a challan, and the browser is closed.
            int made = portal.Records(StandIn.TAN, "generated").Count;
            // The flow runs as a task with a two-minute bound, so a hang on the unlisted section
            // 194Q fails the test instead of blocking it. The flow still returns true.
            Run(s => { Task<bool> flow = Task.Run(() => s.ChallanPrinting(StandIn.TAN, StandIn.Password, dir, "2025-26", Payment("194Q"), "false", out status)); Assert.True(flow.Wait(TimeSpan.FromMinutes(2))); Assert.False(Running(Driver(s), 10000)); return flow.Result; }, true);
            // No challan record was added, only the earlier count.
            Assert.Equal(made, portal.Records(StandIn.TAN, "generated").Count);
        }

        [Fact]
        public void Login_DownloadCSI_SavesTheChallansOfThePeriod_EndsOnlyItsOwnDriver()
        {
            string path = Path.Combine(Path.GetTempPath(), "csi", "challans.csi");
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            File.Delete(path);
            string status = null;
            // A second session stays logged in while the download runs. It must still be running
            // afterwards, which shows Login_DownloadCSI kills only its own driver.
            SeleniumUtility other = new SeleniumUtility();
            try
            {
                Assert.True(other.Loginonly(StandIn.TAN, StandIn.Password, "", out status));
                Run(s => s.Login_DownloadCSI(StandIn.TAN, StandIn.Password, "01-05-2024", "30-06-2024", path, out status), true);
                // The file has one caret-separated line per challan of the period, each ending in
                // CRLF.
                Assert.Equal("0510308^07052024^10233^15400.00^MUMA12345B\r\n0510308^06062024^10871^18250.00^MUMA12345B\r\n", File.ReadAllText(path));
                Assert.True(Running(Driver(other)));
            }
            finally { CloseBrowser(other); }

            // With a wrong password the flow returns false and still ends its driver within 10 s.
            Run(s => { bool ok = s.Login_DownloadCSI(StandIn.TAN, "wrong", "01-05-2024", "30-06-2024", path, out status); Assert.False(Running(Driver(s), 10000)); return ok; }, false);
            Assert.Equal("Invalid Password, Please retry.", status);
        }

        [Fact]
        public void Login_27C_SavesPartOneWithTheBuyers()
        {
            // A one-line buyer list whose text the portal is expected to store unchanged.
            string csv = Path.Combine(Path.GetTempPath(), "buyers27c.csv");
            File.WriteAllText(csv, "AAFPM5678Q,MEERA MOHAN,250000\n");
            string status = null;
            Run(s => s.Login_27C(StandIn.TAN, StandIn.Password, csv, "", Table("formtype", "O", "month", "June", "fy", "2024-25", "status", "Company", "designation", "Director", "place", "Mumbai"), out status), true);
            var form = portal.Records(StandIn.TAN, "form27c").Last();
            // The buyers attribute holds the CSV text verbatim, including its trailing newline.
            Assert.Equal(new[] { "O", "2024-25", "June", "AAFPM5678Q,MEERA MOHAN,250000\n" }, new[] { "filingType", "financialYear", "month", "buyers" }.Select(a => (string)form.Attribute(a)));
        }
    }
}
