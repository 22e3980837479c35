using System;
using System.IO;
using OpenQA.Selenium;
using OpenQA.Selenium.Chrome;

namespace Automation
{
    public enum BrowserType
    {
        Chrome
    }

    public enum Elementtype
    {
        ID
    }

    /// <summary>
    /// Opens Chrome (Chromium) through chromedriver for the portal flows and finds elements in it.
    /// </summary>
    public static class Browser
    {
        /// <summary>
        /// Opens the browser that a flow drives; downloads go to DownloadPath when it is given.
        /// BrowserHandle receives the chromedriver's process id. Chromium runs headless here: the
        /// machines this runs on have no desktop, and a window without a window manager cannot be
        /// maximized.
        /// </summary>
        public static IWebDriver GetBrowser(BrowserType browserType, bool HideCommandWindow, out int BrowserHandle, string DownloadPath)
        {
            return GetHeadlessBrowser(browserType, HideCommandWindow, out BrowserHandle, DownloadPath);
        }

        public static IWebDriver GetHeadlessBrowser(BrowserType browserType, bool HideCommandWindow, out int BrowserHandle, string DownloadPath)
        {
            PortalStandIn.Load();
            ChromeDriverService service = File.Exists("/usr/bin/chromedriver") ? ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver") : ChromeDriverService.CreateDefaultService();
            service.HideCommandPromptWindow = HideCommandWindow;
            ChromeOptions options = new ChromeOptions();
            if (File.Exists("/usr/bin/chromium")) options.BinaryLocation = "/usr/bin/chromium";
            options.AddArguments("--headless=new", "--no-sandbox", "--disable-gpu", "--disable-background-networking", "--window-size=1366,900");
            if (PortalStandIn.BrowserAddress != null)
            {
                options.AddArguments("--host-resolver-rules=" + PortalStandIn.HostResolverRules(), "--ignore-certificate-errors");
            }
            if (!string.IsNullOrEmpty(DownloadPath))
            {
                options.AddUserProfilePreference("download.default_directory", DownloadPath);
                options.AddUserProfilePreference("download.prompt_for_download", false);
            }
            ChromeDriver driver = new ChromeDriver(service, options, TimeSpan.FromSeconds(60));
            BrowserHandle = service.ProcessId;
            return driver;
        }

        public static IWebElement GetElement(IWebDriver driver, string name, Elementtype type)
        {
            return driver.FindElement(By.Id(name));
        }

        /// <summary>
        /// Adds a timed line to AutomationLog.txt beside the program.
        /// </summary>
        public static void CreateLog(string text)
        {
            try
            {
                File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AutomationLog.txt"), DateTime.Now.ToString("dd-MM-yyyy HH:mm:ss") + " " + text + Environment.NewLine);
            }
            catch (Exception)
            {
            }
        }
    }
}
