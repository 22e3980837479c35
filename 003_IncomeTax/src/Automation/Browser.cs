using System;
using System.Collections.Generic;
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
        /// Opens the browser that a flow drives and hands to the user; downloads go to
        /// DownloadPath when it is given. BrowserHandle receives the chromedriver's process id.
        /// </summary>
        public static IWebDriver GetBrowser(BrowserType browserType, bool HideCommandWindow, out int BrowserHandle, string DownloadPath)
        {
            return Open(HideCommandWindow, out BrowserHandle, DownloadPath, false);
        }

        /// <summary>
        /// As GetBrowser, without a window.
        /// </summary>
        public static IWebDriver GetHeadlessBrowser(BrowserType browserType, bool HideCommandWindow, out int BrowserHandle, string DownloadPath)
        {
            return Open(HideCommandWindow, out BrowserHandle, DownloadPath, true);
        }

        static IWebDriver Open(bool HideCommandWindow, out int BrowserHandle, string DownloadPath, bool headless)
        {
            PortalStandIn.Load();
            ChromeDriverService service = File.Exists("/usr/bin/chromedriver") ? ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver") : ChromeDriverService.CreateDefaultService();
            service.HideCommandPromptWindow = HideCommandWindow;
            ChromeOptions options = new ChromeOptions();
            if (File.Exists("/usr/bin/chromium")) options.BinaryLocation = "/usr/bin/chromium";
            options.AddArguments("--no-sandbox", "--disable-gpu", "--disable-background-networking", "--window-size=1366,900", "--start-maximized");
            if (headless) options.AddArgument("--headless=new");
            if (PortalStandIn.BrowserAddress != null)
            {
                options.AddArguments("--host-resolver-rules=" + PortalStandIn.HostResolverRules(), "--ignore-certificate-errors");
            }
            if (!string.IsNullOrEmpty(DownloadPath))
            {
                options.AddUserProfilePreference("download.default_directory", DownloadPath);
                options.AddUserProfilePreference("download.prompt_for_download", false);
            }
            ChromeDriver driver = new Chrome(service, options);
            BrowserHandle = service.ProcessId;
            return driver;
        }

        /// <summary>
        /// Chromedriver maximizes a window through the window manager; on a display without one
        /// (Xvfb) it fails, and the window is then sized to the screen, which is what maximizing does.
        /// </summary>
        class Chrome : ChromeDriver
        {
            public Chrome(ChromeDriverService service, ChromeOptions options) : base(service, options, TimeSpan.FromSeconds(60)) { }

            protected override Response Execute(string driverCommandToExecute, Dictionary<string, object> parameters)
            {
                try
                {
                    return base.Execute(driverCommandToExecute, parameters);
                }
                catch (WebDriverException) when (driverCommandToExecute == DriverCommand.MaximizeWindow)
                {
                    Dictionary<string, object> screen = (Dictionary<string, object>)ExecuteScript("return {x: screen.availLeft, y: screen.availTop, width: screen.availWidth, height: screen.availHeight};");
                    return base.Execute(DriverCommand.SetWindowRect, screen);
                }
            }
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
