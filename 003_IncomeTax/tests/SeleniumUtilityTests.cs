using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using testRequest;
using Xunit;

namespace IncomeTaxTests
{
    [Collection("portal")]
    public class SeleniumUtilityTests
    {
        readonly FakePortal portal = FakePortal.Instance;

        // The flows leave the browser open for the user; the test closes the one it opened:
        // chromedriver (its id is the flow's BrowserHandle) and what it started.
        static void CloseBrowser(SeleniumUtility selenium)
        {
            int root = (int)typeof(SeleniumUtility).GetField("BrowserHandle", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(selenium);
            List<int> tree = new List<int> { root };
            for (int i = 0; i < tree.Count; i++)
            {
                foreach (string dir in Directory.GetDirectories("/proc").Where(d => char.IsDigit(Path.GetFileName(d)[0])))
                {
                    try
                    {
                        string stat = File.ReadAllText(dir + "/stat");
                        if (int.Parse(stat.Substring(stat.LastIndexOf(')') + 2).Split(' ')[1]) == tree[i]) tree.Add(int.Parse(Path.GetFileName(dir)));
                    }
                    catch (Exception) { }
                }
            }
            foreach (int pid in tree)
            {
                try { Process.GetProcessById(pid).Kill(); } catch (Exception) { }
            }
        }

        [Fact]
        public void LoginAndDirectUpload_OpensTheUploadPageAndPicksTheReturn()
        {
            SeleniumUtility selenium = new SeleniumUtility();
            string status;
            try
            {
                bool opened = selenium.LoginAndDirectUpload(FakePortal.TAN, FakePortal.Password, Path.GetTempPath(), "24Q", "Q1", "C", "2023-24", "111", "222", out status);
                Assert.True(opened, status);
                Assert.Equal("LoginAndDirectUpload  Browser Started", status);
            }
            finally
            {
                CloseBrowser(selenium);
            }
        }
    }
}
