/*
 * Drives Chrome through Selenium to log in to the income tax e-filing portal and work through its
 * pages: starting a quarterly TDS return upload, filling the older e-tax challan forms, preparing
 * e-pay-tax payments, downloading a challan file, printing a challan and starting a form 27C
 * filing. Every public method starts its own browser through Automation.Browser, and most repeat
 * the same login steps: user ID, then password, then a check of the error banner. Buttons are then
 * found by class, tag, attribute or visible text, and a script click is the fallback when a normal
 * click throws. Most methods keep the driver in a local variable and leave the browser open.
 * ChallanPrinting instead stores it in the IWD field, which FindElementAndClick reads, and quits
 * it after each attempt. Results come back as a bool plus an out status string, and most step
 * failures are swallowed so that later steps still run.
 */
using Automation;
using HtmlAgilityPack;
using OpenQA.Selenium;
using OpenQA.Selenium.Interactions;
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;

namespace testRequest
{
    /// <summary>
    /// Keeps only two fields between calls: the last browser handle, and the driver that
    /// ChallanPrinting opens. Each public method starts a fresh browser, so the methods do not
    /// depend on each other's pages, but two calls running at once on one instance share those
    /// fields.
    /// </summary>
    public class SeleniumUtility
    {
        /// <summary>
        /// Receives the handle output of every browser start in this class, so it holds the value
        /// from the most recent start; no method here reads it back.
        /// </summary>
        int BrowserHandle;
        /// <summary>
        /// Driver used by ChallanPrinting and read by FindElementAndClick. Every other method
        /// declares a local variable with the same name, which hides this field, so
        /// FindElementAndClick only ever sees the browser that ChallanPrinting opened.
        /// </summary>
        IWebDriver IWD;

        /// <summary>
        /// Opens a headless Chrome session and navigates it straight to the given address. It
        /// returns true as soon as the navigation call returns, without waiting for a download,
        /// checking the page or closing the browser. A failure to start or navigate comes out as an
        /// exception, not as false.
        /// </summary>
        public bool download26aspdf(string filepath)
        {
            // The last argument is an empty string here, where the other methods pass a path or
            // directory; the handle lands in BrowserHandle as in every other start.
            IWebDriver IBrowser = Automation.Browser.GetHeadlessBrowser(Automation.BrowserType.Chrome, false, out BrowserHandle, "");
            var driver = IBrowser.Navigate();
            driver.GoToUrl(filepath);
            return true;

        }

        /// <summary>
        /// Logs in with a user ID and password and tries to end on the dashboard. It returns false,
        /// with the portal's error text in status, when either login step shows an error banner.
        /// Otherwise it returns true, even if the later pop-up steps find nothing, because each of
        /// those steps is wrapped in an empty catch. path is handed to the browser start unchanged.
        /// </summary>
        public bool Loginonly(string username, string password, string path, out string status)
        {
            status = "";
            IWebDriver IWD = Automation.Browser.GetBrowser(Automation.BrowserType.Chrome, true, out BrowserHandle, path);
            IWD.Manage().Window.Maximize();
            IWD.Navigate().GoToUrl("https://eportal.incometax.gov.in/iec/foservices/#/login");
            System.TimeSpan timeout = IWD.Manage().Timeouts().ImplicitWait;
            timeout.Add(System.TimeSpan.FromSeconds(30));
            // The user ID goes in alone first. The password field is filled only after this step
            // is sent and the page has had eight seconds.
            Automation.Browser.GetElement(IWD, "panAdhaarUserId", Elementtype.ID).SendKeys(username);
            IWebElement ele = IWD.FindElement(By.ClassName("large-button-primary"));
            // Submit is tried first, and Click is the fallback when Submit throws, so the step
            // goes through either way.
            try
            {
                ele.Submit();
            }
            catch (Exception)
            {
                ele.Click();
            }
            // elemsg stays null when no element with id mat-error-0 exists, because FindElement
            // throws and the catch is empty. A present element with empty text is also treated as
            // no error.
            IWebElement elemsg = null;
            try
            {
                elemsg = IWD.FindElement(By.Id("mat-error-0"));
            }
            catch (Exception ex) { }
            if (elemsg != null && elemsg.Text != "")
            {
                status = elemsg.Text;
                return false;
            }
            // Fixed eight-second pause before the password step; Thread.Sleep blocks the calling
            // thread for the whole time.
            Thread.Sleep(8000);
            // The check box is ticked before the password is typed, the same order used by every
            // password login in this class.
            Automation.Browser.GetElement(IWD, "passwordCheckBox", Elementtype.ID).Click();
            Automation.Browser.GetElement(IWD, "loginPasswordField", Elementtype.ID).SendKeys(password);
            // Here a failed second submit is ignored and control goes on to the error check.
            try
            {
                ele = IWD.FindElement(By.ClassName("large-button-primary"));
                ele.Submit();
            }
            catch (Exception)
            {
            }
            // mat-error-1 is read after mat-error-0, so when both exist the second wins. When
            // neither exists, elemsg keeps what the user-ID check found, which was null or had
            // empty text for control to reach this point.
            try
            {
                elemsg = IWD.FindElement(By.Id("mat-error-0"));
            }
            catch (Exception ex) { }
            try
            {
                elemsg = IWD.FindElement(By.Id("mat-error-1"));
            }
            catch (Exception ex) { }
            if (elemsg != null && elemsg.Text != "")
            {
                status = elemsg.Text;
                return false;
            }
            // Clicks a button of class primaryBtnMargin only when its text is exactly Login Here.
            // FindElement throws when no such element exists, and the catch lets the flow go on.
            try
            {
                Thread.Sleep(1000);
                IWebElement submit = IWD.FindElement(By.ClassName("primaryBtnMargin"));
                if (submit != null && submit.Text == "Login Here")
                {
                    submit.Click();
                }
            }
            catch (Exception ex) { }
            // FirstOrDefault gives null when no secondaryButton reads Skip, so Submit on it throws
            // a NullReferenceException that the empty catch absorbs; the dashboard link below
            // works the same way.
            try
            {
                Thread.Sleep(1000);
                var vv = IWD.FindElements(By.ClassName("secondaryButton")).Where(p => p.Text.Equals("Skip")).FirstOrDefault();
                vv.Submit();
            }
            catch (Exception ex) { }
            try
            {
                IWD.FindElements(By.ClassName("hyperLink")).Where(p => p.Text.Equals("Go to Dashboard")).FirstOrDefault().Click();
            }
            catch (Exception ex) { }
            // Returns with the browser still open. The driver sits in a local variable, so nothing
            // in this class can reach or quit it afterwards.
            return true;
        }

        /// <summary>
        /// Logs in and walks to the quarterly TDS return page, then fills the form type, financial
        /// year and quarter dropdowns and the upload-type radio. The short form codes are widened
        /// to the dropdown labels first. It returns false with the portal's error text on a login
        /// banner, or with a message after an exception outside the form loop. It returns true
        /// otherwise, including when filling the form fails twice, in which case status holds the
        /// last exception message. The browser is left open on the form.
        /// </summary>
        public bool LoginAndDirectUpload(string username, string password, string path, string _FormNo, string _Qtr, string _UploadType, string _FYear, string _origRrrNo, string _prevRrrNo, out string status)
        {
            status = "";
            // status is rewritten as steps pass and by each optional step that fails. A successful
            // run does not clear it, so true may come back alongside the message of the last
            // optional step that failed.
            Browser.CreateLog("LoginAndDirectUpload  Start");
            status = "LoginAndDirectUpload  Start";
            bool r = false;
            try
            {
                IWebDriver IWD = Browser.GetBrowser(BrowserType.Chrome, true, out BrowserHandle, path);
                IWD.Manage().Window.Maximize();
                IWD.Navigate().GoToUrl("https://eportal.incometax.gov.in/iec/foservices/#/login");
                System.TimeSpan timeout = IWD.Manage().Timeouts().ImplicitWait;
                timeout.Add(System.TimeSpan.FromSeconds(30));
                Browser.CreateLog("LoginAndDirectUpload  Browser Started");
                status = "LoginAndDirectUpload  Browser Started";
                Browser.GetElement(IWD, "panAdhaarUserId", Elementtype.ID).SendKeys(username);

                IWebElement ele = IWD.FindElement(By.ClassName("large-button-primary"));
                try
                {
                    ele.Submit();
                }
                catch (Exception)
                {
                    ele.Click();
                }
                IWebElement elemsg = null;
                try
                {
                    elemsg = IWD.FindElement(By.Id("mat-error-0"));
                }
                catch (Exception ex) { }
                if (elemsg != null && elemsg.Text != "")
                {
                    status = elemsg.Text;
                    return false;
                }
                Thread.Sleep(8000);
                Browser.GetElement(IWD, "passwordCheckBox", Elementtype.ID).Click();
                Browser.GetElement(IWD, "loginPasswordField", Elementtype.ID).SendKeys(password);
                // Unlike the user-ID step, this submit has no Click fallback. If it throws, the
                // outer catch turns the exception into a false result with the message in status.
                ele = IWD.FindElement(By.ClassName("large-button-primary"));
                ele.Submit();
                try
                {
                    elemsg = IWD.FindElement(By.Id("mat-error-0"));
                }
                catch (Exception ex) { }
                try
                {
                    elemsg = IWD.FindElement(By.Id("mat-error-1"));
                }
                catch (Exception ex) { }
                if (elemsg != null && elemsg.Text != "")
                {
                    status = elemsg.Text;
                    return false;
                }
                // Each optional step below sleeps three seconds, then records any failure in
                // status and carries on to the next step.
                try
                {
                    Thread.Sleep(3000);
                    var vv = IWD.FindElements(By.ClassName("defaultButton")).Where(p => p.Text.Equals("Login Here")).FirstOrDefault();
                    vv.Click();
                }
                catch (Exception ex)
                {
                    status = "Login Here button Error :" + ex.Message;
                }
                try
                {
                    Thread.Sleep(3000);
                    var vv = IWD.FindElements(By.ClassName("secondaryButton")).Where(p => p.Text.Equals("Skip")).FirstOrDefault();
                    vv.Submit();
                }
                catch (Exception ex) { }

                Thread.Sleep(3000);

                // Once the login pop-ups are dealt with, goes straight to the file-forms page by
                // address instead of through the menus.
                IWD.Navigate().GoToUrl("https://eportal.incometax.gov.in/iec/foservices/#/dashboard/fileIncomeTaxForm");

                // Clicks the first button whose text is exactly No. When none exists,
                // FirstOrDefault gives null and Click throws into the catch.
                try
                {
                    Thread.Sleep(3000);
                    IWD.FindElements(By.TagName("button")).Where(p => p.Text.Equals("No")).FirstOrDefault().Click();
                }
                catch (Exception ex)
                {
                    status = "No button Error :" + ex.Message;
                }
                try
                {
                    Thread.Sleep(3000);
                    // Matches the whole card text, including the line breaks between its three
                    // lines, which Selenium gives as Environment.NewLine. Any change to the card
                    // wording stops the match.
                    var vv = IWD.FindElements(By.ClassName("subCardList"))
                    .Where(p => p.Text.Equals("Deduction of tax at source (Form TDS)" + Environment.NewLine + "Quarterly TDS/TCS Return (24Q,26Q,27Q,27EQ)" + Environment.NewLine + "File Now")).FirstOrDefault();
                    vv.Click();
                }
                catch (Exception ex)
                {
                    status = "subCardList Error :" + ex.Message;
                }
                try
                {
                    Thread.Sleep(3000);
                    // Let's Get Started is compared with the visible text exactly, apostrophe
                    // included.
                    var tt = IWD.FindElements(By.ClassName("largeButton")).Where(p => p.Text.Equals("Let's Get Started")).FirstOrDefault();
                    tt.Click();
                }
                catch (Exception ex)
                {
                    status = "Let's Get Started Error :" + ex.Message;
                }
                // tr counts attempts at filling the form. The first exception (tr is 1) retries
                // the whole block from the form type down. The second logs the exception, puts its
                // message in status and leaves the loop, and the method still returns true after
                // that.
                int tr = 0;
                while (true)
                {
                    IWD.Manage().Timeouts().ImplicitWait.Add(TimeSpan.FromSeconds(100));
                    try
                    {
                        tr = tr + 1;
                        // Short codes map to the labels the dropdown shows; e.g. 26Q becomes 26Q
                        // (Other than salary). Any other value passes through unchanged. On a
                        // retry the value already holds the long label, which equals none of the
                        // short codes, so it is not widened twice.
                        if (_FormNo == "24Q")
                        {
                            _FormNo = "24Q (Salary)";
                        }
                        else if (_FormNo == "26Q")
                        {
                            _FormNo = "26Q (Other than salary)";
                        }
                        else if (_FormNo == "27Q")
                        {
                            _FormNo = "27Q (Non Resident-Other than Salary)";
                        }
                        else if (_FormNo == "27EQ")
                        {
                            _FormNo = "27EQ (TCS)";
                        }
                        // Each dropdown is opened by clicking its element, then the option is
                        // chosen by text. The sleeps give the option overlay time to open and the
                        // next control time to settle.
                        Thread.Sleep(5000);
                        IWD.FindElement(By.Id("formTypeCode")).Click();
                        Thread.Sleep(1000);
                        // contains() matches the option's text anywhere, so a value that is part
                        // of a longer label also matches, and the first such option in page order
                        // is taken.
                        IWD.FindElement(By.XPath("//mat-option/span[contains(.,'" + _FormNo + "')]")).Click();
                        Thread.Sleep(2000);
                        IWD.FindElement(By.Id("financialYear")).Click();
                        Thread.Sleep(1000);
                        // The year is matched the same way, so _FYear must be written as the
                        // dropdown shows it or as a part of that text.
                        IWD.FindElement(By.XPath("//mat-option/span[contains(.,'" + _FYear + "')]")).Click();
                        Thread.Sleep(2000);
                        // The quarter dropdown is reached by the generated id mat-select-3, while
                        // the first two dropdowns have the fixed ids formTypeCode and
                        // financialYear.
                        IWD.FindElement(By.Id("mat-select-3")).Click();
                        Thread.Sleep(1000);
                        IWD.FindElement(By.XPath("//mat-option/span[contains(.,'" + _Qtr + "')]")).Click();
                        // R picks the radio with id mat-radio-3. C picks mat-radio-4 and also
                        // types the two arguments into origRrrNo and prevRrrNo. Any other value
                        // leaves the radios untouched.
                        if (_UploadType == "R")
                        {
                            var elem = Browser.GetElement(IWD, "mat-radio-3", Elementtype.ID);
                            // The radio is clicked through an Actions chain that first moves the
                            // pointer onto it, not through the element's own Click.
                            new OpenQA.Selenium.Interactions.Actions(IWD).MoveToElement(elem).Click().Perform();
                        }
                        else if (_UploadType == "C")
                        {
                            var elem = Browser.GetElement(IWD, "mat-radio-4", Elementtype.ID);

                            new OpenQA.Selenium.Interactions.Actions(IWD).MoveToElement(elem).Click().Perform();
                            Browser.GetElement(IWD, "origRrrNo", Elementtype.ID).SendKeys(_origRrrNo);
                            Browser.GetElement(IWD, "prevRrrNo", Elementtype.ID).SendKeys(_prevRrrNo);
                        }
                        // Reached only when every step in the attempt ran without throwing.
                        break;
                    }
                    catch (Exception ex)
                    {
                        if (tr < 2)
                        {
                            continue;
                        }
                        else
                        {

                            Browser.CreateLog("LoginAndDirectUpload  Exception=" + ex.Message.ToString());
                            status = ex.Message;
                            break;
                        }
                    }
                }
                // Set after the loop, whether the loop ended in success or after the second
                // failure.
                r = true;
            }
            catch (Exception ex)
            {
                // Only failures outside the retry loop end here and make the method return false,
                // such as a login step or the browser start throwing.
                status = "LoginAndDirectUpload Error : " + ex.Message;
            }
            return r;
        }

        /// <summary>
        /// Fills the first page of a challan form on the e-tax payment site from row 0 of dt. It
        /// first runs a page script with argument 281, then ticks a company radio and a
        /// payment-type radio, then types row values into the visible fields of matching names. It
        /// stops before any submit and leaves the browser open. It returns false with Record not
        /// found when dt is null, and with the exception message on any escaped failure. An empty
        /// table returns true with an empty status, and nothing is filled.
        /// </summary>
        public bool EPayment_TDS_TCS(DataTable dt, string path, out string status)
        {
            status = "";
            IWebDriver IWD = Browser.GetBrowser(BrowserType.Chrome, true, out BrowserHandle, path);
            IWD.Manage().Window.Maximize();
            // No login happens on this route; the form page is opened directly.
            IWD.Navigate().GoToUrl("https://onlineservices.tin.egov-nsdl.com/etaxnew/tdsnontds.jsp");
            try
            {
                IWD.Manage().Timeouts().ImplicitWait.Add(TimeSpan.FromSeconds(30));
            }
            catch (Exception ex) { }
            try
            {
                if (dt != null)
                {
                    if (dt.Rows.Count > 0)
                    {
                        // Calls the page's own sendRequest function with 281 and ignores any
                        // script error, so the radios are still attempted when the call fails.
                        try
                        {
                            ((IJavaScriptExecutor)IWD).ExecuteScript("javascript:sendRequest(281);");
                        }
                        catch (Exception ex) { }
                        // CompanyType equal to 0020 selects the element with id 0020. Any other
                        // value selects 0021, including the empty string that GetDataRowValue
                        // gives for a missing column.
                        if (GetDataRowValue(dt, 0, "CompanyType") == "0020")
                        {
                            IWebElement rdbCompany = Browser.GetElement(IWD, "0020", Elementtype.ID);
                            // The radio is marked through its checked property from script.
                            // Setting the property this way fires no click or change event, and a
                            // script failure is ignored.
                            try
                            {
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].checked = true;", rdbCompany);
                            }
                            catch (Exception ex)
                            {
                            }
                        }
                        else
                        {
                            IWebElement rdbOthr = Browser.GetElement(IWD, "0021", Elementtype.ID);
                            try
                            {
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].checked = true;", rdbOthr);
                            }
                            catch (Exception ex)
                            {
                            }
                        }
                        try
                        {
                            IWD.Manage().Timeouts().ImplicitWait.Add(TimeSpan.FromSeconds(30));
                        }
                        catch (Exception ex) { }

                        // TypeOfPayment 200 picks the radio with id 200, and anything else picks
                        // 400. Here a script failure falls back to a normal click.
                        if (GetDataRowValue(dt, 0, "TypeOfPayment") == "200")
                        {
                            IWebElement rdbType = Browser.GetElement(IWD, "200", Elementtype.ID);
                            try
                            {
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].checked = true;", rdbType);
                            }
                            catch (Exception ex)
                            {
                                rdbType.Click();
                            }
                        }
                        else
                        {
                            IWebElement rdbType = Browser.GetElement(IWD, "400", Elementtype.ID);
                            try
                            {
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].checked = true;", rdbType);
                            }
                            catch (Exception ex)
                            {
                                rdbType.Click();
                            }
                        }
                        try
                        {
                            IWD.Manage().Timeouts().ImplicitWait.Add(TimeSpan.FromSeconds(30));
                        }
                        catch (Exception ex) { }
                        // Each field is found by name, and the value is typed into every displayed
                        // match. Hidden copies with the same name are skipped, and two displayed
                        // copies would both receive the text. When no element is found, nothing is
                        // typed and no error follows.
                        var rglist = IWD.FindElements(By.Name("NaturePayment"));
                        // The nature-of-payment value from the row is passed through Section_GK of
                        // this helper, and the result is what gets typed.
                        TracesRequest.TracesDashboard.cls_Epayment _cls_Epayment = new TracesRequest.TracesDashboard.cls_Epayment();
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(_cls_Epayment.Section_GK(GetDataRowValue(dt, 0, "NatureofPayment")));
                            }
                        }
                        // TAN, the five address lines, PIN, email, mobile, assessment year, state
                        // and bank follow the same pattern. Each is read through GetDataRowValue,
                        // so a missing column types an empty string.
                        rglist = IWD.FindElements(By.Name("TAN"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "TAN"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_Line1"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "Flat"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_Line2"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "Premises"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_Line3"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "Road"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_Line4"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "Area"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_Line5"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "City"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_PIN"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "PinCode"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_EMAIL"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "Email"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_MOBILE"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "MobileNo"));
                            }
                        }
                        // This form names the assessment year field AssessYear and the state field
                        // Add_State; the income tax form uses AssessYear_1 and Add_State_1
                        // instead.
                        rglist = IWD.FindElements(By.Name("AssessYear"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "AssessmentYear"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_State"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "State"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("NetBankName_c"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "BankName"));
                            }
                        }
                    }
                }
                else
                {
                    // Only a null table gets this message. A table with no rows skips the if block
                    // and falls through to return true.
                    status = "Record not found";
                    return false;
                }
            }
            catch (Exception ex)
            {
                // Any exception while finding an element or typing ends the fill here, so fields
                // after the failing one stay empty.
                status = ex.Message.ToString();
                return false;
            }
            return true;
        }

        /// <summary>
        /// Fills the income tax challan in the same way as EPayment_TDS_TCS, with these
        /// differences: the page script gets 280, and the radios are clicked first and then marked
        /// checked through script. The payment type chooses among six radio ids, and PAN replaces
        /// TAN among the fields. Return values and the empty-table case behave as in that method.
        /// </summary>
        public bool EPayment_IncomTax(DataTable dt, string path, out string status)
        {
            status = "";
            IWebDriver IWD = Browser.GetBrowser(BrowserType.Chrome, true, out BrowserHandle, path);
            IWD.Manage().Window.Maximize();
            IWD.Navigate().GoToUrl("https://onlineservices.tin.egov-nsdl.com/etaxnew/tdsnontds.jsp");
            try
            {
                IWD.Manage().Timeouts().ImplicitWait.Add(TimeSpan.FromSeconds(30));
            }
            catch (Exception ex) { }
            try
            {
                if (dt != null)
                {
                    if (dt.Rows.Count > 0)
                    {
                        // The same page script call as in the TDS form, with 280 as the argument;
                        // a script error is ignored.
                        try
                        {
                            ((IJavaScriptExecutor)IWD).ExecuteScript("javascript:sendRequest(280);");
                        }
                        catch (Exception ex) { }
                        if (GetDataRowValue(dt, 0, "CompanyType") == "0020")
                        {
                            IWebElement rdbCompany = Browser.GetElement(IWD, "0020", Elementtype.ID);
                            // The click comes first, and the script then forces checked. If the
                            // click throws, the script line is skipped and the empty catch leaves
                            // the radio as it was.
                            try
                            {
                                rdbCompany.Click();
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].checked = true;", rdbCompany);
                            }
                            catch (Exception ex)
                            {
                            }
                        }
                        else
                        {
                            IWebElement rdbOthr = Browser.GetElement(IWD, "0021", Elementtype.ID);
                            try
                            {
                                rdbOthr.Click();
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].checked = true;", rdbOthr);
                            }
                            catch (Exception ex)
                            {
                            }
                        }
                        try
                        {
                            IWD.Manage().Timeouts().ImplicitWait.Add(TimeSpan.FromSeconds(30));
                        }
                        catch (Exception ex) { }

                        // TypeOfPayment is read again for each comparison. The values 100, 300,
                        // 400, 102 and 107 pick the radio with that id. For these radios, a throw
                        // in the try leads to a second plain click.
                        if (GetDataRowValue(dt, 0, "TypeOfPayment") == "100")
                        {
                            IWebElement rdbType = Browser.GetElement(IWD, "100", Elementtype.ID);
                            try
                            {
                                rdbType.Click();
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].checked = true;", rdbType);
                            }
                            catch (Exception ex)
                            {
                                rdbType.Click();
                            }
                        }
                        else if (GetDataRowValue(dt, 0, "TypeOfPayment") == "300")
                        {
                            IWebElement rdbType = Browser.GetElement(IWD, "300", Elementtype.ID);
                            try
                            {
                                rdbType.Click();
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].checked = true;", rdbType);
                            }
                            catch (Exception ex)
                            {
                                rdbType.Click();
                            }
                        }
                        else if (GetDataRowValue(dt, 0, "TypeOfPayment") == "400")
                        {
                            IWebElement rdbType = Browser.GetElement(IWD, "400", Elementtype.ID);
                            try
                            {
                                rdbType.Click();
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].checked = true;", rdbType);
                            }
                            catch (Exception ex)
                            {
                                rdbType.Click();
                            }
                        }
                        else if (GetDataRowValue(dt, 0, "TypeOfPayment") == "102")
                        {
                            IWebElement rdbType = Browser.GetElement(IWD, "102", Elementtype.ID);
                            try
                            {
                                rdbType.Click();
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].checked = true;", rdbType);
                            }
                            catch (Exception ex)
                            {
                                rdbType.Click();
                            }
                        }
                        else if (GetDataRowValue(dt, 0, "TypeOfPayment") == "107")
                        {
                            IWebElement rdbType = Browser.GetElement(IWD, "107", Elementtype.ID);
                            try
                            {
                                rdbType.Click();
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].checked = true;", rdbType);
                            }
                            catch (Exception ex)
                            {
                                rdbType.Click();
                            }
                        }
                        else
                        {
                            // Any TypeOfPayment not listed above, including an empty value from a
                            // missing column, falls to the radio with id 106.
                            IWebElement rdbType = Browser.GetElement(IWD, "106", Elementtype.ID);
                            try
                            {
                                rdbType.Click();
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].checked = true;", rdbType);
                            }
                            catch (Exception ex)
                            {
                                rdbType.Click();
                            }
                        }
                        try
                        {
                            IWD.Manage().Timeouts().ImplicitWait.Add(TimeSpan.FromSeconds(30));
                        }
                        catch (Exception ex) { }
                        // PAN is typed instead of TAN. The remaining fields match the TDS form,
                        // except that assessment year and state use the names AssessYear_1 and
                        // Add_State_1.
                        var rglist = IWD.FindElements(By.Name("PAN"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "PAN"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_Line1"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "Flat"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_Line2"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "Premises"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_Line3"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "Road"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_Line4"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "Area"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_Line5"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "City"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_PIN"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "PinCode"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_EMAIL"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "Email"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_MOBILE"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "MobileNo"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("AssessYear_1"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "AssessmentYear"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("Add_State_1"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "State"));
                            }
                        }
                        rglist = IWD.FindElements(By.Name("NetBankName_c"));
                        foreach (IWebElement rg in rglist)
                        {
                            if (rg.Displayed)
                            {
                                rg.SendKeys(GetDataRowValue(dt, 0, "BankName"));
                            }
                        }
                    }
                }
                else
                {
                    status = "Record not found";
                    return false;
                }
            }
            catch (Exception ex)
            {
                status = ex.Message.ToString();
                return false;
            }
            return true;
        }
        /// <summary>
        /// Reads a cell of row r as text for the two form fillers. It returns an empty string when
        /// the table is null or has no rows, or when the column or row does not exist, since the
        /// exception is swallowed. A DBNull cell also gives an empty string, because its ToString
        /// is empty. e.g. a table without an Email column leaves the email field with no text
        /// typed.
        /// </summary>
        private string GetDataRowValue(DataTable dt, int r, string cname)
        {
            string s = "";
            try
            {
                if (dt != null)
                {
                    if (dt.Rows.Count > 0)
                    {
                        // A missing column name makes the DataRow indexer throw ArgumentException,
                        // and a row past the end throws IndexOutOfRangeException. Both land in the
                        // empty catch and leave s empty.
                        s = dt.Rows[r][cname].ToString();
                    }
                }

            }
            catch (Exception ex)
            {
            }
            return s;
        }

        /// <summary>
        /// Prepares an e-pay-tax payment on the portal up to the bank choice and leaves the browser
        /// open and maximized. When IsOtpBased is the string true, it uses the pre-login route:
        /// username is typed as the PAN or TAN, password into the phone field, and the OTP comes
        /// from a dialog. Otherwise it logs in with ID and password and opens the payment tiles. It
        /// then branches on IsTAN_Login. It returns false only on an error banner, and true
        /// otherwise, with escaped exceptions only logged.
        /// </summary>
        public bool Login_EPayTAX(string username, string password, string path, string _FYear, DataTable dt, string IsOtpBased, out string status)
        {
            status = "";
            IWebDriver IWD;
            try
            {
                Browser.CreateLog("Login_EPayTAX start");
                IWD = Browser.GetBrowser(BrowserType.Chrome, true, out BrowserHandle, path);
                Browser.CreateLog("Login_EPayTAX Browser Loaded");
                // Compared as a string, so only the exact lowercase text true selects the OTP
                // route.
                if (IsOtpBased == "true")
                {
                    IWD.Navigate().GoToUrl("https://eportal.incometax.gov.in/iec/foservices/#/e-pay-tax-prelogin/user-details");
                    System.TimeSpan timeout = IWD.Manage().Timeouts().ImplicitWait;
                    timeout.Add(System.TimeSpan.FromSeconds(30));
                    // username fills both the pantan field and its confirmation field; the
                    // confirmation field is found by its formcontrolname attribute.
                    Browser.GetElement(IWD, "pantan", Elementtype.ID).SendKeys(username);
                    FindElemetByProperty("input", "formcontrolname", "confirmPanTan", IWD).SendKeys(username);
                    // The password argument goes into the field with id phone, and the same value
                    // is shown in the dialog note below.
                    Browser.GetElement(IWD, "phone", Elementtype.ID).SendKeys(password);
                    IWebElement ele = IWD.FindElement(By.ClassName("large-button-primary"));
                    string otp = "";
                    try
                    {
                        ele.Submit();
                    }
                    catch (Exception)
                    {
                        ele.Click();
                    }
                    // ShowDialog blocks this thread until the OTP form is closed. TopMost keeps
                    // the form above other windows, and otp_value is read before Dispose.
                    Frm_OTP _Otpfrm = new Frm_OTP();
                    _Otpfrm.TopMost = true;
                    _Otpfrm.otp_Notes = "OTP sent to [" + password + "]";
                    _Otpfrm.ShowDialog();
                    otp = _Otpfrm.otp_value;
                    _Otpfrm.Dispose();
                    // The error check runs only after the dialog closes, so it sees whatever the
                    // page shows at that moment.
                    IWebElement elemsg = null;
                    try
                    {
                        elemsg = IWD.FindElement(By.Id("mat-error-0"));
                    }
                    catch (Exception ex) { }
                    if (elemsg != null && elemsg.Text != "")
                    {
                        status = elemsg.Text;
                        return false;
                    }
                    // The OTP boxes have ids of the form otp_<index>_<suffix>. The suffix is cut
                    // from the page source, from just after the first otp_0_ up to the next double
                    // quote. e.g. a box with id otp_0_k7 gives key k7, and a four-digit OTP then
                    // goes into otp_0_k7 through otp_3_k7.
                    string pagesource = IWD.PageSource.ToString();
                    var index = pagesource.IndexOf("otp_0_") + 6;
                    pagesource = pagesource.Substring(index, pagesource.Length - index);
                    var index2 = pagesource.IndexOf("\"");
                    var key = pagesource.Substring(0, index2);

                    // One box per OTP character, filled in order from index 0, with one character
                    // sent to each box.
                    char[] arrOTP = otp.ToCharArray();
                    for (int i = 0; i < arrOTP.Length; i++)
                    {
                        Browser.GetElement(IWD, "otp_" + i + "_" + key, Elementtype.ID).SendKeys(arrOTP[i].ToString());
                    }
                    // The primary button is looked up and pressed twice in a row, each time with
                    // the Submit-then-Click fallback. The second lookup finds whatever primary
                    // button the page shows after the first press.
                    ele = IWD.FindElement(By.ClassName("large-button-primary"));
                    try
                    {
                        ele.Submit();
                    }
                    catch (Exception)
                    {
                        ele.Click();
                    }
                    ele = IWD.FindElement(By.ClassName("large-button-primary"));
                    try
                    {
                        ele.Submit();
                    }
                    catch (Exception)
                    {
                        ele.Click();
                    }
                }
                else
                {
                    // Password route: the usual ID, password and error-banner steps, with extra
                    // one-second pauses between them.
                    IWD.Navigate().GoToUrl("https://eportal.incometax.gov.in/iec/foservices/#/login");
                    System.TimeSpan timeout = IWD.Manage().Timeouts().ImplicitWait;
                    timeout.Add(System.TimeSpan.FromSeconds(30));
                    IWD.Manage().Window.Maximize();
                    Browser.GetElement(IWD, "panAdhaarUserId", Elementtype.ID).SendKeys(username);
                    Thread.Sleep(1000);
                    IWebElement ele = IWD.FindElement(By.ClassName("large-button-primary"));
                    try
                    {
                        ele.Submit();
                    }
                    catch (Exception)
                    {
                        ele.Click();
                    }
                    IWebElement elemsg = null;
                    try
                    {
                        elemsg = IWD.FindElement(By.Id("mat-error-0"));
                    }
                    catch (Exception ex) { }
                    if (elemsg != null && elemsg.Text != "")
                    {
                        status = elemsg.Text;
                        return false;
                    }
                    Thread.Sleep(8000);
                    Browser.GetElement(IWD, "passwordCheckBox", Elementtype.ID).Click();
                    Thread.Sleep(1000);
                    Browser.GetElement(IWD, "loginPasswordField", Elementtype.ID).SendKeys(password);
                    Thread.Sleep(1000);
                    ele = IWD.FindElement(By.ClassName("large-button-primary"));
                    ele.Submit();
                    Thread.Sleep(1000);
                    try
                    {
                        elemsg = IWD.FindElement(By.Id("mat-error-0"));
                    }
                    catch (Exception ex) { }
                    try
                    {
                        elemsg = IWD.FindElement(By.Id("mat-error-1"));
                    }
                    catch (Exception ex) { }
                    if (elemsg != null && elemsg.Text != "")
                    {
                        status = elemsg.Text;
                        return false;
                    }
                    // Login Here and Skip are each clicked if present. When the normal click or
                    // submit throws on an element that was found, a script click is tried instead,
                    // and a missing element is passed over.
                    IWebElement submit = null;
                    try
                    {
                        Thread.Sleep(1000);
                        submit = IWD.FindElements(By.ClassName("defaultButton")).Where(p => p.Text.Equals("Login Here")).FirstOrDefault();
                        submit.Click();
                    }
                    catch (Exception ex)
                    {
                        if (submit != null)
                        {
                            ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", submit);
                        }
                    }
                    submit = null;
                    try
                    {
                        Thread.Sleep(1000);
                        submit = IWD.FindElements(By.ClassName("secondaryButton")).Where(p => p.Text.Equals("Skip")).FirstOrDefault();
                        submit.Submit();
                    }
                    catch (Exception ex)
                    {
                        if (submit != null)
                        {
                            ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", submit);
                        }
                    }
                    Thread.Sleep(1000);
                    // After login, goes straight to the e-pay-tax dashboard by address.
                    IWD.Navigate().GoToUrl("https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/e-pay-tax-dashboard");
                    timeout = IWD.Manage().Timeouts().ImplicitWait;
                    timeout.Add(System.TimeSpan.FromSeconds(30));
                    // Up to three attempts to close the prompt with its No button. Each failure
                    // waits two seconds in all, and after the third failure the loop gives up
                    // without an error.
                    int LoginTreis = 0;
                    while (true)
                    {
                        try
                        {
                            Thread.Sleep(1000);
                            var vv = IWD.FindElements(By.ClassName("normal-button-primary")).Where(p => p.Text.Equals("No")).FirstOrDefault();
                            vv.Click();
                            break;
                        }
                        catch (Exception ex)
                        {
                            Thread.Sleep(1000);

                            LoginTreis = LoginTreis + 1;
                            if (LoginTreis < 3)
                                continue;
                            else
                                break;
                        }
                    }
                    Thread.Sleep(1000);
                    int PayLoginTreis = 0;
                    while (true)
                    {
                        try
                        {
                            Thread.Sleep(1000);
                            // Same three-attempt pattern for the button whose routerlink points at
                            // the payment tiles. FindElemetByProperty returns null when no such
                            // button exists, so Click throws and the attempt counts as a failure.
                            var vv = FindElemetByProperty("button", "routerlink", "/dashboard/e-pay-tax/tiles", IWD);
                            vv.Click();
                            break;
                        }
                        catch (Exception ex)
                        {
                            Thread.Sleep(1000);
                            PayLoginTreis = PayLoginTreis + 1;
                            if (PayLoginTreis < 3)
                                continue;
                            else
                                break;
                        }
                    }
                    // When the tiles page did not open, the New Payment button is clicked as
                    // another way in.
                    if (IWD.Url.ToString().Trim() != "https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/tiles")
                    {
                        submit = null;
                        try
                        {
                            Thread.Sleep(1000);
                            submit = IWD.FindElements(By.ClassName("large-button-secondary")).Where(p => p.Text.Equals("New Payment")).FirstOrDefault();
                            submit.Click();
                        }
                        catch (Exception ex)
                        {
                            if (submit != null)
                            {
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", submit);
                            }
                        }
                    }
                }

                // bt holds the element of the current step, so each catch can retry it with a
                // script click.
                IWebElement bt = null;
                Thread.Sleep(2000);
                // A PAN-shaped ID goes through year and payment type selection. A TAN-shaped ID
                // goes through section, major head, amounts and bank.
                if (!IsTAN_Login(username))
                {
                    // Two payment names are widened to the dropdown labels, compared after
                    // trimming and lowering case; e.g. advance tax becomes Advance Tax (100).
                    // Other values pass through unchanged.
                    string MajorHead = dt.Rows[0]["TypeOfPayment"].ToString();
                    if (MajorHead.Trim().ToLower() == "Advance Tax".ToLower())
                    {
                        MajorHead = "Advance Tax (100)";
                    }
                    else if (MajorHead.Trim().ToLower() == "Self Assess Tax".ToLower())
                    {
                        MajorHead = "Self-Assessment Tax (300)";
                    }
                    // Tax on Regular Assessment ends the method at once, returning true with the
                    // window maximized, before any Proceed or selection.
                    if (MajorHead.ToLower() == "Tax on Regular Assessment".ToLower())
                    {
                        try
                        {
                            IWD.Manage().Window.Maximize();
                        }
                        catch (Exception ex) { }
                        return true;
                    }
                    // Clicks the first button reading Proceed, with up to three attempts. After
                    // the third failure, a button that was found but would not take a normal click
                    // gets one script click.
                    int AyTreis = 0;
                    while (true)
                    {
                        try
                        {
                            Thread.Sleep(1000);
                            bt = IWD.FindElements(By.TagName("button")).Where(p => p.Text.Equals("Proceed")).FirstOrDefault();
                            bt.Click();
                            break;
                        }
                        catch (Exception ex)
                        {
                            Thread.Sleep(1000);
                            AyTreis = AyTreis + 1;
                            if (AyTreis < 3)
                                continue;
                            else
                            {
                                if (bt != null)
                                {
                                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                                }
                                break;
                            }
                        }
                    }
                    // Each dropdown is found by its formcontrolname and opened, and the first
                    // option whose span contains the text is clicked. A failure leaves that field
                    // unchosen, and the next step still runs.
                    try
                    {
                        FindElemetByProperty("mat-select", "formcontrolname", "assessmentYear", IWD).Click();
                        IWD.FindElement(By.XPath("//mat-option/span[contains(.,'" + _FYear + "')]")).Click();
                    }
                    catch (Exception ex) { }
                    try
                    {
                        FindElemetByProperty("mat-select", "formcontrolname", "typeOfPayment", IWD).Click();
                        IWD.FindElement(By.XPath("//mat-option/span[contains(.,'" + MajorHead + "')]")).Click();
                    }
                    catch (Exception ex) { }
                    try
                    {
                        // Continue on the primary button is the last step of the PAN path; nothing
                        // further is filled for a PAN.
                        bt = IWD.FindElements(By.ClassName("large-button-primary")).Where(p => p.Text.Equals("Continue")).FirstOrDefault();
                        bt.Click();
                    }
                    catch (Exception ex)
                    {
                        if (bt != null)
                        {
                            ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                        }
                    }
                }
                else
                {
                    // The section search runs only while the tiles page is open. On any other page
                    // the TAN path goes straight to the amount fields.
                    if (IWD.Url.ToString().Trim() == "https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/tiles")
                    {
                        try
                        {
                            FindElemetByProperty("mat-select", "formcontrolname", "assessmentYear", IWD).Click();
                            IWD.FindElement(By.XPath("//mat-option/span[contains(.,'" + _FYear + "')]")).Click();
                        }
                        catch (Exception ex) { }
                        Thread.Sleep(2000);
                        try
                        {
                            // On this path Proceed is a button of class largervf, whereas the PAN
                            // path matches it by tag name.
                            bt = IWD.FindElements(By.ClassName("largervf")).Where(p => p.Text.Equals("Proceed")).FirstOrDefault();
                            bt.Click();
                        }
                        catch (Exception ex)
                        {
                            try
                            {
                                if (bt != null)
                                {
                                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                                }
                            }
                            catch (Exception ev) { }
                        }
                        // The section picker is worked only on the tds-payable page. Any other
                        // page after Proceed skips to the amount fields.
                        if (IWD.Url.ToString().Trim() == "https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/tds-payable-by-taxpayer")
                        {
                            string _Section = dt.Rows[0]["Section"].ToString();
                            Thread.Sleep(1000);
                            try
                            {
                                // The first defaultButton on this page is hidden by setting its
                                // style to display none. If that script throws, the button is
                                // clicked by script instead.
                                bt = IWD.FindElement(By.ClassName("defaultButton"));
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].style='display: none;'", bt);
                            }
                            catch (Exception ex)
                            {
                                if (bt != null)
                                {
                                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                                }
                            }
                            try
                            {
                                // Opens the dialog through the first button whose data-toggle
                                // attribute is modal.
                                bt = FindElemetByProperty("button", "data-toggle", "modal", IWD);
                                bt.Click();
                            }
                            catch (Exception ex)
                            {
                                if (bt != null)
                                {
                                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                                }
                            }
                            Thread.Sleep(5000);
                            try
                            {
                                // The section is chosen from the code dropdown with an XPath that
                                // tests each option's whitespace-normalised text, so extra spaces
                                // inside the option label do not stop a match.
                                bt = FindElemetByProperty("mat-select", "formcontrolname", "code", IWD);
                                bt.Click();
                                Thread.Sleep(1000);
                                IWD.FindElement(By.XPath("//mat-option[.//span[contains(normalize-space(), '" + _Section + "')]]")).Click();
                            }
                            catch (Exception ex) { }
                            Thread.Sleep(1000);
                            try
                            {
                                // Runs the search through the button whose name attribute is
                                // searchValue, then waits three seconds before picking a result.
                                bt = FindElemetByProperty("button", "name", "searchValue", IWD);
                                bt.Click();
                            }
                            catch (Exception ex)
                            {
                                if (bt != null)
                                {
                                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                                }
                            }
                            Thread.Sleep(3000);
                            try
                            {
                                // Picks the first radio button whose visible text is empty.
                                bt = IWD.FindElements(By.TagName("mat-radio-button")).Where(p => p.Text.Equals("")).FirstOrDefault();
                                bt.Click();
                            }
                            catch (Exception ex)
                            {
                                if (bt != null)
                                {
                                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                                }
                            }
                            try
                            {
                                bt = IWD.FindElements(By.ClassName("large-button-primary")).Where(p => p.Text.Equals("Continue")).FirstOrDefault();
                                bt.Click();
                            }
                            catch (Exception ex)
                            {
                                if (bt != null)
                                {
                                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                                }
                            }
                        }
                    }
                    // Head and amount values come from row 0. A missing column throws, and the
                    // catch then skips the typing of that field and of every field after it.
                    string MajorHead = "";
                    string _basicTax = "";
                    string _surcharge = "";
                    string _cess = "";
                    string _interest = "";
                    string _penalty = "";
                    string _others = "";
                    try
                    {
                        MajorHead = dt.Rows[0]["MajorHead"].ToString();
                        _basicTax = dt.Rows[0]["basicTax"].ToString();
                        _surcharge = dt.Rows[0]["surcharge"].ToString();
                        _cess = dt.Rows[0]["cess"].ToString();
                        _interest = dt.Rows[0]["interest"].ToString();
                        _penalty = dt.Rows[0]["penalty"].ToString();
                        _others = dt.Rows[0]["others"].ToString();
                        if (IsTAN_Login(username))
                        {
                            try
                            {
                                // Picks the first radio whose text contains MajorHead, ignoring
                                // case, so a short value can match a longer label.
                                bt = IWD.FindElements(By.TagName("mat-radio-button")).Where(p => p.Text.ToLower().Contains(MajorHead.ToLower())).FirstOrDefault();
                                bt.Click();
                            }
                            catch (Exception ex)
                            {
                                if (bt != null)
                                {
                                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                                }
                            }
                        }
                        // The six amounts are typed into fields found by id, exactly as stored in
                        // the row.
                        Browser.GetElement(IWD, "basicTax", Elementtype.ID).SendKeys(_basicTax);
                        Browser.GetElement(IWD, "surcharge", Elementtype.ID).SendKeys(_surcharge);
                        Browser.GetElement(IWD, "cess", Elementtype.ID).SendKeys(_cess);
                        Browser.GetElement(IWD, "interest", Elementtype.ID).SendKeys(_interest);
                        Browser.GetElement(IWD, "penalty", Elementtype.ID).SendKeys(_penalty);
                        Browser.GetElement(IWD, "others", Elementtype.ID).SendKeys(_others);
                    }
                    catch (Exception ex) { }

                    try
                    {
                        bt = IWD.FindElements(By.ClassName("large-button-primary")).Where(p => p.Text.Equals("Continue")).FirstOrDefault();
                        bt.Click();
                    }
                    catch (Exception ex)
                    {
                        if (bt != null)
                        {
                            ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                        }
                    }
                    Thread.Sleep(2000);
                    // The bank is chosen only once the payment-details page has opened. On any
                    // other page the method finishes without choosing a bank.
                    if (IWD.Url.ToString().Trim() == @"https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/add-payment-details")
                    {
                        try
                        {
                            string _BankName = dt.Rows[0]["BankName"].ToString();
                            var lstMatRadioButton = IWD.FindElements(By.TagName("mat-radio-button"));
                            // Four bank names from the row are rewritten, ignoring case, to the
                            // spelling the page uses; e.g. an ampersand becomes And. The
                            // comparisons below are case-sensitive, so other names must already
                            // match the page's text exactly.
                            if (_BankName.ToLower() == "Jammu & Kashmir Bank".ToLower())
                            {
                                _BankName = "Jammu And Kashmir Bank Limited";
                            }
                            else if (_BankName.ToLower() == "Union bank of india".ToLower())
                            {
                                _BankName = "Union Bank Of India";
                            }
                            else if (_BankName.ToLower() == "Punjab & Sind Bank".ToLower())
                            {
                                _BankName = "Punjab And Sind Bank";
                            }
                            else if (_BankName.ToLower() == "Bank of Baroda".ToLower())
                            {
                                _BankName = "Bank Of Baroda";
                            }
                            // Sixteen names are listed under the Other Bank radio, so they are
                            // picked from that radio's dropdown. Every other name must equal the
                            // text of one of the bank radios.
                            if (_BankName == "City Union Bank Limited" || _BankName == "IDBI Bank" || _BankName == "IndusInd Bank" || _BankName == "Jammu And Kashmir Bank Limited" ||
                                _BankName == "UCO Bank" || _BankName == "Union Bank Of India" || _BankName == "Bank Of Baroda" || _BankName == "Bank Of India" || _BankName == "Bank Of Maharashtra" ||
                                _BankName == "Central Bank Of India" || _BankName == "Federal Bank" || _BankName == "Indian Bank" || _BankName == "Indian Overseas Bank" || _BankName == "Karur Vysya Bank"
                                || _BankName == "Punjab And Sind Bank" || _BankName == "South Indian Bank")
                            {
                                bt = lstMatRadioButton.Where(p => p.Text.Equals("Other Bank")).FirstOrDefault();
                                bt.Click();
                                Thread.Sleep(1000);
                                bt = FindElemetByProperty("mat-select", "aria-label", "Other Bank", IWD);
                                bt.Click();
                                Thread.Sleep(1000);
                                try
                                {
                                    IWD.FindElement(By.XPath("//mat-option/span[contains(.,'" + _BankName + "')]")).Click();
                                }
                                catch (Exception ex) { }
                            }
                            else
                            {
                                Thread.Sleep(1000);
                                // The radio whose text equals the name is clicked normally and
                                // then again by script. A missing radio makes Click throw, and the
                                // outer catch retries bt only when it is not null.
                                bt = lstMatRadioButton.Where(p => p.Text.Equals(_BankName)).FirstOrDefault();
                                bt.Click();
                                if (bt != null)
                                {
                                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            if (bt != null)
                            {
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                            }
                        }
                        try
                        {
                            bt = IWD.FindElements(By.ClassName("large-button-primary")).Where(p => p.Text.Equals("Continue")).FirstOrDefault();
                            bt.Click();
                        }
                        catch (Exception ex)
                        {
                            if (bt != null)
                            {
                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                            }
                        }

                    }
                }
                // Maximizes the window at the end of the normal flow; a failure here is ignored.
                try
                {
                    IWD.Manage().Window.Maximize();
                }
                catch (Exception EX2) { }

            }

            catch (Exception ex)
            {
                // Escaped exceptions are logged with the method name and not passed on; status
                // stays empty.
                Browser.CreateLog(ex.Message + " Login_EPayTAXSeleniumUtility");

            }
            // True comes back after logged exceptions as well as after a full run.
            return true;
        }
        /// <summary>
        /// Returns the first element in document order with the given tag whose attribute equals
        /// value, ignoring case. Elements without the attribute are passed over. It returns null
        /// when nothing matches or the lookup throws, so a caller that calls Click straight on the
        /// result gets a NullReferenceException in its own catch. e.g. (input, formcontrolname,
        /// confirmPanTan) scans every input and stops at the first with that attribute.
        /// </summary>
        private OpenQA.Selenium.IWebElement FindElemetByProperty(string TagName, string property, string value, IWebDriver IWD)
        {

            IWebElement _webElement = null;
            try
            {
                var lstMatSelect = IWD.FindElements(By.TagName(TagName));
                foreach (IWebElement mtSelect in lstMatSelect)
                {
                    // GetAttribute is read twice: once for the null test and once for the
                    // comparison.
                    if (mtSelect.GetAttribute(property) != null && value.ToLower() == mtSelect.GetAttribute(property).ToLower())
                    {
                        _webElement = mtSelect;
                        break;
                    }
                }
            }
            catch (Exception ex) { }
            return _webElement;

        }
        /// <summary>
        /// Tells a TAN-shaped ID from a PAN-shaped one by counting numeric characters. Any other
        /// length gives false, and so does a null string, because its Length throws into the catch.
        /// </summary>
        private bool IsTAN_Login(string tan)
        {
            bool s = false;
            try
            {
                // True needs exactly ten characters with more than four of them numeric. e.g.
                // ABCDE1234F has four digits and gives false, while ABCD12345E has five and gives
                // true.
                if (tan.Length == 10 && tan.Where(Char.IsNumber).Count() > 4)
                {
                    s = true;
                }
            }
            catch (Exception ex) { }
            return s;
        }

        /// <summary>
        /// Logs in through a headless browser, opens the e-pay-tax challan history, filters it by
        /// the two date strings and downloads the challan file, then moves that file to path. The
        /// directory of path is passed to the browser start, and the downloaded file is looked for
        /// in that same directory. It returns true only when the file was found and path exists
        /// after the copy. An error banner at login returns false with the portal text. A filter
        /// error shown by the page goes into status but does not stop the download attempt.
        /// </summary>
        public bool Login_DownloadCSI(string username, string password, string startdate, string endDate, string path, out string status)
        {
            bool r = false;
            status = "";
            string fulldir = System.IO.Path.GetDirectoryName(path);
            // The directory of path, not the file path itself, is handed to the headless browser
            // start.
            IWebDriver IWD = Browser.GetHeadlessBrowser(BrowserType.Chrome, true, out BrowserHandle, fulldir);
            IWD.Manage().Window.Maximize();
            IWD.Navigate().GoToUrl("https://eportal.incometax.gov.in/iec/foservices/#/login");
            System.TimeSpan timeout = IWD.Manage().Timeouts().ImplicitWait;
            timeout.Add(System.TimeSpan.FromSeconds(30));
            Browser.GetElement(IWD, "panAdhaarUserId", Elementtype.ID).SendKeys(username);
            IWebElement ele = IWD.FindElement(By.ClassName("large-button-primary"));
            try
            {
                ele.Submit();
            }
            catch (Exception)
            {
                ele.Click();
            }
            IWebElement elemsg = null;
            try
            {
                elemsg = IWD.FindElement(By.Id("mat-error-0"));
            }
            catch (Exception ex) { }
            if (elemsg != null && elemsg.Text != "")
            {
                status = elemsg.Text;
                // This method quits the browser before each of its returns; the other login
                // methods leave theirs open.
                IWD.Quit();
                return false;
            }
            Thread.Sleep(8000);
            Browser.GetElement(IWD, "passwordCheckBox", Elementtype.ID).Click();
            Browser.GetElement(IWD, "loginPasswordField", Elementtype.ID).SendKeys(password);
            ele = IWD.FindElement(By.ClassName("large-button-primary"));
            ele.Submit();
            Thread.Sleep(1000);
            try
            {
                elemsg = IWD.FindElement(By.Id("mat-error-0"));
            }
            catch (Exception ex) { }
            try
            {
                elemsg = IWD.FindElement(By.Id("mat-error-1"));
            }
            catch (Exception ex) { }
            if (elemsg != null && elemsg.Text != "")
            {
                status = elemsg.Text;
                IWD.Quit();
                return false;
            }
            IWebElement submit = null;
            try
            {
                Thread.Sleep(1000);
                submit = IWD.FindElements(By.ClassName("defaultButton")).Where(p => p.Text.Equals("Login Here")).FirstOrDefault();
                submit.Click();
            }
            catch (Exception ex)
            {
                if (submit != null)
                {
                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", submit);
                }
            }
            submit = null;
            try
            {
                Thread.Sleep(1000);
                submit = IWD.FindElements(By.ClassName("secondaryButton")).Where(p => p.Text.Equals("Skip")).FirstOrDefault();
                submit.Submit();
            }
            catch (Exception ex)
            {
                if (submit != null)
                {
                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", submit);
                }
            }
            Thread.Sleep(2000);
            IWD.Navigate().GoToUrl("https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/e-pay-tax-dashboard");
            timeout = IWD.Manage().Timeouts().ImplicitWait;
            timeout.Add(System.TimeSpan.FromSeconds(30));
            IWebElement bt = null;
            try
            {
                Thread.Sleep(1000);
                bt = IWD.FindElements(By.ClassName("normal-button-primary")).Where(p => p.Text.Equals("No")).FirstOrDefault();
                bt.Click();
            }
            catch (Exception ex)
            {
                if (bt != null)
                {
                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                }
            }

            try
            {
                Thread.Sleep(1000);
                // Clicks the div whose aria-posinset attribute is 4.
                bt = FindElemetByProperty("div", "aria-posinset", "4", IWD);
                bt.Click();
                Thread.Sleep(1000);
            }
            catch (Exception ex)
            {
                if (bt != null)
                {
                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                }
            }
            try
            {
                Thread.Sleep(1000);
                // The read-only attribute is removed by script, using the input's id, because a
                // read-only input takes no typed text. A missing input makes GetAttribute throw on
                // null, and that date is skipped.
                bt = FindElemetByProperty("input", "formcontrolname", "csiFileFromDate", IWD);
                ((IJavaScriptExecutor)IWD).ExecuteScript("document.getElementById('" + bt.GetAttribute("Id") + "').removeAttribute('readonly',0);", bt);
                bt.SendKeys(startdate.Trim());
            }
            catch (Exception ex) { }
            try
            {
                Thread.Sleep(1000);
                bt = FindElemetByProperty("input", "formcontrolname", "csiFileToDate", IWD);
                ((IJavaScriptExecutor)IWD).ExecuteScript("document.getElementById('" + bt.GetAttribute("Id") + "').removeAttribute('readonly',0);", bt);
                bt.SendKeys(endDate.Trim());
            }
            catch (Exception ex) { }
            try
            {
                Thread.Sleep(1000);
                bt = IWD.FindElements(By.TagName("button")).Where(p => p.Text.Equals("Filter Challan")).FirstOrDefault();
                bt.Click();
            }
            catch (Exception ex)
            {
                if (bt != null)
                {
                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                }
            }
            // Reads the page's alert text. The inner HTML of the mat-error with role alert is
            // parsed with HtmlAgilityPack, and the text of the first span of class
            // ng-star-inserted is copied into status when it is not blank. Without such an alert
            // the lookups throw, and status is left as it was.
            try
            {
                bt = FindElemetByProperty("mat-error", "role", "alert", IWD);
                HtmlAgilityPack.HtmlDocument doc = new HtmlAgilityPack.HtmlDocument();
                doc.LoadHtml(bt.GetAttribute("innerHTML"));
                var txt = doc.DocumentNode.SelectSingleNode("//span[@class=\"ng-star-inserted\"]");
                var divtexts = txt.InnerText;
                if (divtexts.Trim().Length > 0)
                {
                    status = divtexts;
                }
            }
            catch (Exception ex) { }
            try
            {
                Thread.Sleep(1000);
                bt = IWD.FindElements(By.TagName("button")).Where(p => p.Text.Equals("Download Challan File")).FirstOrDefault();
                bt.Click();
            }
            catch (Exception ex)
            {
                if (bt != null)
                {
                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                }
            }
            // Waits two seconds for the download before checking for the file.
            Thread.Sleep(2000);
            // The downloaded file is expected in the directory of path, named as the username
            // followed by today's date as ddMMyy and the extension .csi; e.g. user ABC gives ABC,
            // six date digits, then .csi.
            if (System.IO.File.Exists(fulldir + "\\" + username + System.DateTime.Today.ToString("ddMMyy") + ".csi"))
            {
                try
                {
                    // Any old file at path is removed first. A failed delete only records a
                    // message, since the copy below overwrites anyway.
                    System.IO.File.Delete(path);
                }
                catch (Exception ex)
                {
                    status = "Delete Existing CSI File : " + ex.Message.ToString();
                }
                // Copying with overwrite and then deleting the downloaded file together move it to
                // path.
                System.IO.File.Copy(fulldir + "\\" + username + System.DateTime.Today.ToString("ddMMyy") + ".csi", path, true);
                try
                {
                    System.IO.File.Delete(fulldir + "\\" + username + System.DateTime.Today.ToString("ddMMyy") + ".csi");
                }
                catch (Exception ex)
                {
                    status = "Delete Downloded CSI File : " + ex.Message.ToString();
                }
                try
                {

                    // Quits this instance's browser and its driver process.
                    IWD.Quit();
                }
                catch(Exception ex)
                {

                }
                // Success is decided by path existing after the copy, not by the result of the
                // download click.
                if (System.IO.File.Exists(path))
                {
                    r = true;
                }
            }
            else
            {
                // When no file is found, the browser is closed and false is returned; status may
                // still hold a filter or error message.
                IWD.Quit();
            }
            return r;
        }

        /// <summary>
        /// Logs in, prepares a challan and clicks Download Challan Form, choosing Pay at Bank
        /// Counter on the payment page. The whole attempt runs inside a retry loop of up to five
        /// attempts. Each attempt opens a fresh browser in the IWD field, so FindElementAndClick
        /// works on it, and quits it in finally. Nested loops, driven by flags, step back to the
        /// dashboard, the tiles, the year choice or the section search when a page does not come up
        /// as expected. It returns false only on a login error banner.
        /// </summary>
        public bool ChallanPrinting(string username, string password, string path, string _FYear, DataTable dt, string IsOtpBased, out string status)
        {
            bool r = false;
            status = "";
            // retry counts exceptions that escape an attempt; it is not reset between attempts.
            int retry = 0;
            while (true)
            {

                r = false;
                try
                {
                    Browser.CreateLog("step-1");
                    // Assigns the field, not a local variable, because FindElementAndClick reads
                    // the driver from IWD.
                    IWD = Browser.GetBrowser(BrowserType.Chrome, false, out BrowserHandle, path);
                    Thread.Sleep(1000);
                    IWD.Navigate().GoToUrl("https://eportal.incometax.gov.in/iec/foservices/#/login");
                    Thread.Sleep(1000);
                    Browser.CreateLog("step-2");
                    System.TimeSpan timeout = IWD.Manage().Timeouts().ImplicitWait;
                    timeout.Add(System.TimeSpan.FromSeconds(30));
                    IWD.Manage().Window.Maximize();

                    Browser.GetElement(IWD, "panAdhaarUserId", Elementtype.ID).SendKeys(username);
                    Browser.CreateLog("step-3");
                    IWebElement ele = IWD.FindElement(By.ClassName("large-button-primary"));
                    try
                    {
                        ele.Submit();
                    }
                    catch (Exception)
                    {
                        ele.Click();
                    }
                    Thread.Sleep(1000);
                    IWebElement elemsg = null;
                    try
                    {
                        elemsg = IWD.FindElement(By.Id("mat-error-0"));
                    }
                    catch (Exception ex) { }

                    if (elemsg != null && elemsg.Text != "")
                    {
                        status = elemsg.Text;
                        // Returning from inside the try still runs the finally block, so the
                        // browser is quit before false goes back.
                        return false;
                    }
                    Browser.GetElement(IWD, "passwordCheckBox", Elementtype.ID).Click();
                    Browser.CreateLog("step-4");
                    Thread.Sleep(6000);
                    Browser.GetElement(IWD, "loginPasswordField", Elementtype.ID).SendKeys(password);
                    Browser.CreateLog("step-5");
                    ele = IWD.FindElement(By.ClassName("large-button-primary"));
                    ele.Submit();
                    Browser.CreateLog("step-6");
                    Thread.Sleep(1000);
                    try
                    {
                        elemsg = IWD.FindElement(By.Id("mat-error-0"));
                    }
                    catch (Exception ex) { }
                    try
                    {
                        elemsg = IWD.FindElement(By.Id("mat-error-1"));
                    }
                    catch (Exception ex) { }
                    if (elemsg != null && elemsg.Text != "")
                    {
                        status = elemsg.Text;
                        return false;
                    }
                    IWebElement submit = null;
                    // FindElementAndClick returns false after three failed tries. Here that result
                    // is only logged, and the flow carries on.
                    r = FindElementAndClick("ClassName", "defaultButton", "Login Here", true);
                    Browser.CreateLog("step-7 " + r.ToString());
                    Thread.Sleep(1000);
                    r = FindElementAndClick("ClassName", "secondaryButton", "Skip", true);
                    Thread.Sleep(1000);
                    try
                    {
                        submit = IWD.FindElements(By.ClassName("hyperLink")).Where(p => p.Text.Equals("Go to Dashboard")).FirstOrDefault();
                        submit.Click();
                    }
                    catch (Exception ex) { }
                    Browser.CreateLog("step-8 " + r.ToString());
                    IWD.Navigate().GoToUrl("https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/e-pay-tax-dashboard");
                    // These flags carry a decision out of an inner loop to the loop that must
                    // repeat. restartDashboard reruns from the dashboard prompt, reopenTiles from
                    // the New Payment check, retryYear from the year choice and searchAgain from
                    // the section search. skipDownload ends the attempt before the download
                    // clicks.
                    bool restartDashboard = false;
                    bool reopenTiles = false;
                    bool retryYear = false;
                    bool searchAgain = false;
                    bool skipDownload = false;
                    while (true)
                    {
                        Thread.Sleep(1000);
                        timeout = IWD.Manage().Timeouts().ImplicitWait;
                        timeout.Add(System.TimeSpan.FromSeconds(30));
                        // Closes the dashboard prompt with its No button, which
                        // FindElementAndClick tries up to three times.
                        r = FindElementAndClick("ClassName", "normal-button-primary", "No", true);
                        Browser.CreateLog("step-9 " + r.ToString());
                        Thread.Sleep(1000);

                        // Up to three attempts at the tiles button. A found element whose normal
                        // click throws gets a script click, and the loop still counts that as a
                        // failed attempt.
                        int LoginTreis = 0;
                        while (true)
                        {
                            IWebElement vv = null;
                            try
                            {
                                Thread.Sleep(1000);
                                vv = FindElemetByProperty("button", "routerlink", "/dashboard/e-pay-tax/tiles", IWD);
                                vv.Click();
                                Browser.CreateLog("step-10");
                                break;
                            }
                            catch (Exception ex)
                            {
                                try
                                {
                                    if (vv != null)
                                    {
                                        ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", vv);
                                        Browser.CreateLog("step-11");
                                    }
                                }
                                catch (Exception exc) { }
                                Thread.Sleep(1000);
                                LoginTreis = LoginTreis + 1;
                                if (LoginTreis < 3)
                                    continue;
                                else
                                    break;
                            }
                        }
                        while (true)
                        {
                            // New Payment is clicked only when the tiles page is not already open.
                            if (IWD.Url.ToString().Trim() != "https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/tiles")
                            {
                                r = FindElementAndClick("ClassName", "large-button-secondary", "New Payment", true);
                                Browser.CreateLog("step-12 " + r.ToString());
                            }
                            Thread.Sleep(1000);
                            // LoginTreis is reset here and is shared by the year-choice retries
                            // and the search-button retries in this pass, so failures in one leave
                            // fewer tries for the other.
                            LoginTreis = 0;
                            while (true)
                            {
                                if (IWD.Url.ToString().Trim() == "https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/tiles")
                                {
                                    // Clears r before the year steps, which set it again through
                                    // their own clicks.
                                    if (r == true)
                                    {
                                        r = false;
                                    }
                                    try
                                    {
                                        FindElemetByProperty("mat-select", "formcontrolname", "assessmentYear", IWD).Click();
                                        Browser.CreateLog("step-13");
                                        IWD.FindElement(By.XPath("//mat-option/span[contains(.,'" + _FYear + "')]")).Click();
                                        Browser.CreateLog("step-14");
                                    }
                                    catch (Exception ex)
                                    {
                                        // A failed year choice is retried on the same page, up to
                                        // three times in all. On the third failure Back is
                                        // clicked, and the whole pass restarts from the dashboard
                                        // prompt.
                                        LoginTreis = LoginTreis + 1;
                                        if (LoginTreis < 3)
                                            continue;
                                        else if (LoginTreis >= 3)
                                        {
                                            r = FindElementAndClick("ClassName", "largeButton", "Back", true);
                                            Browser.CreateLog("step-15 " + r.ToString());
                                            restartDashboard = true;
                                            break;
                                        }
                                    }
                                    Thread.Sleep(1000);
                                    r = FindElementAndClick("ClassName", "largervf", "Proceed", true);
                                    Browser.CreateLog("step-16 " + r.ToString());
                                }
                                // Still being on the tiles page after Proceed means the year step
                                // did not move on, so control goes back to the New Payment check.
                                if (IWD.Url.ToString().Trim() == "https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/tiles")
                                {
                                    r = true;
                                    reopenTiles = true;
                                    break;
                                }
                                // Repeats the section search when the amount step lands back on
                                // the search page. Pages other than tds-payable skip straight to
                                // the amount loop.
                                while (true)
                                {
                                    if (IWD.Url.ToString().Trim() == "https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/tds-payable-by-taxpayer")
                                    {
                                        string _Section = dt.Rows[0]["Section"].ToString();
                                        Thread.Sleep(1000);
                                        try
                                        {
                                            // Clicks the first element of class mdc-button__label
                                            // whose text is empty, using FindElementAndClick's own
                                            // retries.
                                            r = FindElementAndClick("ClassName", "mdc-button__label", "", true);
                                            Browser.CreateLog("step-17");
                                        }
                                        catch (Exception ex)
                                        {
                                            if (submit != null)
                                            {
                                                ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", submit);
                                                Browser.CreateLog("step-18");
                                            }
                                        }

                                        // Repeats until a section option is clicked, up to three
                                        // times. A section that never appears ends the attempt
                                        // without a download.
                                        int sectionTries = 0;
                                        while (true)
                                        {
                                            try
                                            {
                                                submit = FindElemetByProperty("button", "data-toggle", "modal", IWD);
                                                submit.Click();
                                                Browser.CreateLog("step-19");
                                            }
                                            catch (Exception ex)
                                            {
                                                if (submit != null)
                                                {
                                                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", submit);
                                                    Browser.CreateLog("step-20");
                                                }
                                            }
                                            Thread.Sleep(1000);
                                            try
                                            {
                                                submit = FindElemetByProperty("mat-select", "formcontrolname", "code", IWD);
                                                submit.Click();
                                                Browser.CreateLog("step-21");
                                                IWD.FindElement(By.XPath("//mat-option/span[contains(.,'" + _Section + "')]")).Click();
                                                Browser.CreateLog("step-22");
                                                break;
                                            }
                                            catch (Exception ex)
                                            {
                                                sectionTries = sectionTries + 1;
                                                if (sectionTries < 3)
                                                    continue;
                                                skipDownload = true;
                                                break;
                                            }
                                        }
                                        if (skipDownload)
                                            break;
                                        // Runs the search through the button named searchValue.
                                        // When the button was found but its click throws, one
                                        // script click is made, and the loop ends either way.
                                        while (true)
                                        {
                                            try
                                            {
                                                submit = FindElemetByProperty("button", "name", "searchValue", IWD);
                                                submit.Click();
                                                Browser.CreateLog("step-23");
                                                break;
                                            }
                                            catch (Exception ex)
                                            {
                                                if (submit != null)
                                                {
                                                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", submit);
                                                    Browser.CreateLog("step-24");
                                                }
                                                else
                                                {
                                                    // submit is null only when the button was not found.
                                                    // After three such failures, counted together with
                                                    // the year retries, Back is clicked and the flow
                                                    // returns to the year choice.
                                                    LoginTreis = LoginTreis + 1;
                                                    if (LoginTreis < 3)
                                                        continue;
                                                    else
                                                    {

                                                        r = FindElementAndClick("ClassName", "largeButton", "Back", true);
                                                        retryYear = true;
                                                    }
                                                }
                                                break;
                                            }
                                        }
                                        // The first radio with empty text picks the search result.
                                        // If no radio can be clicked, Back returns to the year
                                        // choice. This check is skipped when retryYear is already
                                        // set.
                                        if (!retryYear && !FindElementAndClick("TagName", "mat-radio-button", "", true))
                                        {
                                            r = FindElementAndClick("ClassName", "largeButton", "Back", true);
                                            retryYear = true;
                                        }
                                        if (retryYear)
                                            break;
                                        Thread.Sleep(1000);
                                        r = FindElementAndClick("ClassName", "large-button-primary", "Continue", true);
                                        Browser.CreateLog("step-27 " + r.ToString());
                                    }
                                    // Fills the amounts, clicks Continue, then reads the new
                                    // address to decide what comes next. The search page or the
                                    // breakup page sends control back to the section search. The
                                    // payment-details page leads to the bank choice. Any other
                                    // page ends the attempt without a download.
                                    while (true)
                                    {
                                        string MajorHead = "";
                                        string _basicTax = "";
                                        string _surcharge = "";
                                        string _cess = "";
                                        string _interest = "";
                                        string _penalty = "";
                                        string _others = "";
                                        try
                                        {
                                            MajorHead = dt.Rows[0]["MajorHead"].ToString();
                                            _basicTax = dt.Rows[0]["basicTax"].ToString();
                                            _surcharge = dt.Rows[0]["surcharge"].ToString();
                                            _cess = dt.Rows[0]["cess"].ToString();
                                            _interest = dt.Rows[0]["interest"].ToString();
                                            _penalty = dt.Rows[0]["penalty"].ToString();
                                            _others = dt.Rows[0]["others"].ToString();
                                            Thread.Sleep(1000);
                                            if (IsTAN_Login(username))
                                            {
                                                // For a TAN, the first radio whose text contains
                                                // MajorHead, ignoring case, is clicked.
                                                r = FindElementAndClick("TagName", "mat-radio-button", MajorHead.ToLower(), false);
                                                Browser.CreateLog("step-28 " + r.ToString());
                                            }
                                            Thread.Sleep(1000);
                                            Browser.GetElement(IWD, "basicTax", Elementtype.ID).SendKeys(_basicTax);
                                            Browser.GetElement(IWD, "surcharge", Elementtype.ID).SendKeys(_surcharge);
                                            Browser.GetElement(IWD, "cess", Elementtype.ID).SendKeys(_cess);
                                            Browser.GetElement(IWD, "interest", Elementtype.ID).SendKeys(_interest);
                                            Browser.GetElement(IWD, "penalty", Elementtype.ID).SendKeys(_penalty);
                                            Browser.GetElement(IWD, "others", Elementtype.ID).SendKeys(_others);
                                            Browser.CreateLog("step-29 ");
                                        }
                                        catch (Exception ex)
                                        { }
                                        Thread.Sleep(1000);
                                        r = FindElementAndClick("ClassName", "large-button-primary", "Continue", true);
                                        Browser.CreateLog("step-30 " + r.ToString());
                                        Thread.Sleep(1000);
                                        // Still on the search page after Continue, so the section
                                        // is searched again.
                                        if (IWD.Url.ToString().Trim() == "https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/tds-payable-by-taxpayer")
                                        {
                                            searchAgain = true;
                                            break;
                                        }
                                        // On the breakup page, Back is clicked first, and then the
                                        // section search repeats.
                                        if (IWD.Url.ToString().Trim() == "https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/add-tax-breakup-details")
                                        {
                                            r = FindElementAndClick("ClassName", "large-button-secondary", "Back", true);
                                            Browser.CreateLog("step-31 " + r.ToString());
                                            searchAgain = true;
                                            break;
                                        }
                                        if (IWD.Url.ToString().Trim() == @"https://eportal.incometax.gov.in/iec/foservices/#/dashboard/e-pay-tax/add-payment-details")
                                        {
                                            // Pay at Bank Counter is chosen, then the element of
                                            // class body2 whose text equals the row's
                                            // TypeOfPayment, ignoring case.
                                            r = FindElementAndClick("ClassName", "matLabelFont1", "Pay at Bank Counter", true);
                                            Browser.CreateLog("step-32 " + r.ToString());
                                            string _typeOfPayment = "";
                                            Thread.Sleep(1000);
                                            _typeOfPayment = dt.Rows[0]["TypeOfPayment"].ToString();
                                            r = FindElementAndClick("ClassName", "body2", _typeOfPayment, true);
                                            Browser.CreateLog("step-33 " + r.ToString());
                                            Thread.Sleep(1000);
                                            string _BankName = dt.Rows[0]["BankName"].ToString();
                                            // The same four names as in Login_EPayTAX are
                                            // rewritten so that they match the dropdown text.
                                            if (_BankName.ToLower() == "Jammu & Kashmir Bank".ToLower())
                                            {
                                                _BankName = "Jammu And Kashmir Bank Limited";
                                            }
                                            else if (_BankName.ToLower() == "Union bank of india".ToLower())
                                            {
                                                _BankName = "Union Bank Of India";
                                            }
                                            else if (_BankName.ToLower() == "Punjab & Sind Bank".ToLower())
                                            {
                                                _BankName = "Punjab And Sind Bank";
                                            }
                                            else if (_BankName.ToLower() == "Bank of Baroda".ToLower())
                                            {
                                                _BankName = "Bank Of Baroda";
                                            }

                                            Thread.Sleep(1000);
                                            try
                                            {
                                                // The bank dropdown is found by its aria-label. When
                                                // it is missing, Back is clicked and this loop
                                                // starts over, which types the amounts again.
                                                submit = FindElemetByProperty("mat-select", "aria-label", "Select Bank (authorised Banks only)", IWD);
                                                submit.Click();
                                                Browser.CreateLog("step-34 ");
                                            }
                                            catch (Exception ex)
                                            {
                                                if (submit != null)
                                                {
                                                    ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", submit);
                                                    Browser.CreateLog("step-35 ");
                                                }
                                                else
                                                {
                                                    r = FindElementAndClick("ClassName", "large-button-secondary", "Back", true);
                                                    Browser.CreateLog("step-36 " + r.ToString());
                                                    continue;
                                                }
                                            }
                                            Thread.Sleep(1000);
                                            try
                                            {
                                                // The XPath needs a space on each side of the name,
                                                // e.g. ' X ' for bank X, so it matches only option
                                                // text padded that way. Otherwise the fallback
                                                // compares each option's text with the name,
                                                // ignoring case, and a miss clicks Back and repeats
                                                // the amount loop.
                                                IWD.FindElement(By.XPath("//mat-option/span[contains(.,' " + _BankName + " ')]")).Click();
                                                Browser.CreateLog("step-37 ");
                                                break;
                                            }
                                            catch (Exception ex)
                                            {
                                                if (!FindElementAndClick("TagName", "mat-option", _BankName.ToLower(), true))
                                                {
                                                    r = FindElementAndClick("ClassName", "large-button-secondary", "Back", true);
                                                    Browser.CreateLog("step-38 " + r.ToString());
                                                    continue;
                                                }
                                                else
                                                {
                                                    break;
                                                }
                                            }
                                        }
                                        else
                                        {
                                            // An unexpected page after Continue sets skipDownload,
                                            // which breaks every loop up to the retry loop.
                                            skipDownload = true;
                                        }
                                        break;
                                    }
                                    // searchAgain is cleared before it sends control back to the
                                    // top of the section loop. retryYear, reopenTiles and
                                    // restartDashboard below are cleared the same way before they
                                    // repeat their loops, so a flag does not carry into the next
                                    // pass.
                                    if (searchAgain)
                                    {
                                        searchAgain = false;
                                        continue;
                                    }
                                    break;
                                }
                                if (retryYear)
                                {
                                    retryYear = false;
                                    continue;
                                }
                                break;
                            }
                            if (reopenTiles)
                            {
                                reopenTiles = false;
                                continue;
                            }
                            break;
                        }
                        if (restartDashboard)
                        {
                            restartDashboard = false;
                            continue;
                        }
                        break;
                    }
                    // skipDownload leaves the retry loop at once; the finally block still quits
                    // the browser, and the method returns true.
                    if (skipDownload)
                        break;
                    Thread.Sleep(1000);
                    // The last three clicks confirm the payment details, continue, and start the
                    // challan download. FindElementAndClick waits an extra five seconds before the
                    // download click, and the ten-second pause after it gives the file time before
                    // the browser is quit.
                    r = FindElementAndClick("ClassName", "large-button-primary", "Continue", true);
                    Browser.CreateLog("step-39 " + r.ToString());
                    Thread.Sleep(1000);
                    r = FindElementAndClick("ClassName", "largeButton", "Continue", true);
                    Browser.CreateLog("step-40 " + r.ToString());
                    Thread.Sleep(1000);
                    r = FindElementAndClick("ClassName", "large-button-primary", "Download Challan Form", true);
                    Thread.Sleep(10000);
                    Browser.CreateLog("step-41 " + r.ToString());
                    break;

                }
                catch (Exception ex)
                {
                    // Attempts one to four log step-42 and start over with a new browser; the
                    // fifth logs the exception message and gives up.
                    retry = retry + 1;
                    if (retry == 5)
                    {
                        Browser.CreateLog("Challan printing " + ex.Message);
                        Browser.CreateLog("step-43");
                        break;
                    }
                    else
                    { Browser.CreateLog("step-42"); continue; }
                }
                finally
                {
                    Browser.CreateLog("step-44");
                    // Runs after every attempt, including returns and breaks, so each attempt's
                    // browser is quit before the next one opens.
                    IWD.Quit();
                }
            }
            // Returns true after five failed attempts as well as after a download; only the two
            // login error checks return false.
            return true;
        }

        /// <summary>
        /// Finds elements in the browser held by the IWD field, by class name or tag name, and
        /// clicks the first whose text matches equalText, ignoring case. exactMatch true needs
        /// equal text; false needs the text to contain the trimmed equalText. A click that throws
        /// on a found element is retried by script. A missing element gets up to three attempts in
        /// all, each with a three-second pause before and one second after. It returns true when a
        /// click went through; e.g. three misses sleep about twelve seconds and return false.
        /// </summary>
        private bool FindElementAndClick(string Type, string TypeValue, string equalText, bool exactMatch)
        {
            bool r = false;
            int cnt = 0;
            IWebElement bt = null;
            IReadOnlyCollection<IWebElement> rg = null;
            while (true)
            {
                try
                {
                    Thread.Sleep(3000);
                    // Type must be ClassName or TagName. Any other value leaves rg null, so the
                    // Where call below throws and the attempt counts as a failure.
                    if (Type == "ClassName")
                    {
                        rg = IWD.FindElements(By.ClassName(TypeValue));
                    }
                    else if (Type == "TagName")
                    {
                        rg = IWD.FindElements(By.TagName(TypeValue));
                    }
                    // An empty equalText with exactMatch true picks the first element with no
                    // visible text, which is how callers choose the unlabeled radio and button.
                    if (exactMatch)
                    {
                        bt = rg.Where(p => p.Text.ToLower().Equals(equalText.ToLower())).FirstOrDefault();
                    }
                    else
                    {
                        bt = rg.Where(p => p.Text.ToLower().Contains(equalText.Trim().ToLower())).FirstOrDefault();
                    }
                    // The download button gets an extra five seconds before its click.
                    if (equalText.Trim().ToLower() == "Download Challan Form".ToLower())
                    {
                        Thread.Sleep(5000);
                    }
                    bt.Click();
                    r = true;
                }
                catch (Exception ex)
                {
                    try
                    {

                        // A successful script click sets r and ends the loop. If bt is null or the
                        // script also throws, r stays false and the attempt is counted.
                        if (bt != null)
                        {
                            ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", bt);
                            r = true;
                        }
                    }
                    catch (Exception e) { }
                    if (r)
                        break;
                    Thread.Sleep(1000);
                    cnt = cnt + 1;
                    if (cnt < 3)
                        continue;
                    else
                        break;
                }
                break;
            }
            return r;
        }
        /// <summary>
        /// Logs in, opens the file-forms page and starts a form 27C filing. It chooses the
        /// Collection and Recovery of tax entry, the form type radio, the year and the month,
        /// uploads the file at path for Part I, and then fills status, designation and place in
        /// Part II. Values come from row 0 of dt. Each form step swallows its own failure, so true
        /// comes back once the steps have run. False comes with the portal's error text on a login
        /// banner, or with the message of an exception outside those steps.
        /// </summary>
        public bool Login_27C(string username, string password, string path, string _FYear, DataTable dt, out string status)
        {
            bool r = false;
            status = "";
            try
            {
                string _formtype = dt.Rows[0]["formtype"].ToString();
                string _month = dt.Rows[0]["month"].ToString();
                // The caller's _FYear is overwritten here, so only the fy column decides the year.
                _FYear = dt.Rows[0]["fy"].ToString();
                string _status = dt.Rows[0]["status"].ToString();
                string _designation = dt.Rows[0]["designation"].ToString();
                string _place = dt.Rows[0]["place"].ToString();
                IWebDriver IWD = Browser.GetBrowser(BrowserType.Chrome, true, out BrowserHandle, path);
                IWD.Manage().Window.Maximize();
                IWD.Navigate().GoToUrl("https://eportal.incometax.gov.in/iec/foservices/#/login");
                System.TimeSpan timeout = IWD.Manage().Timeouts().ImplicitWait;
                timeout.Add(System.TimeSpan.FromSeconds(30));
                Browser.GetElement(IWD, "panAdhaarUserId", Elementtype.ID).SendKeys(username);
                IWebElement ele = IWD.FindElement(By.ClassName("large-button-primary"));
                try
                {
                    ele.Submit();
                }
                catch (Exception)
                {
                    ele.Click();
                }
                IWebElement elemsg = null;
                try
                {
                    elemsg = IWD.FindElement(By.Id("mat-error-0"));
                }
                catch (Exception ex) { }
                if (elemsg != null && elemsg.Text != "")
                {
                    status = elemsg.Text;
                    return false;
                }
                Thread.Sleep(5000);
                Browser.GetElement(IWD, "passwordCheckBox", Elementtype.ID).Click();
                Browser.GetElement(IWD, "loginPasswordField", Elementtype.ID).SendKeys(password);
                ele = IWD.FindElement(By.ClassName("large-button-primary"));
                ele.Submit();
                Thread.Sleep(1000);
                try
                {
                    elemsg = IWD.FindElement(By.Id("mat-error-0"));
                }
                catch (Exception ex) { }
                try
                {
                    elemsg = IWD.FindElement(By.Id("mat-error-1"));
                }
                catch (Exception ex) { }
                if (elemsg != null && elemsg.Text != "")
                {
                    status = elemsg.Text;
                    return false;
                }
                IWebElement submit = null;
                try
                {
                    Thread.Sleep(1000);
                    submit = IWD.FindElements(By.ClassName("defaultButton")).Where(p => p.Text.Equals("Login Here")).FirstOrDefault();
                    submit.Click();
                }
                catch (Exception ex)
                {
                    if (submit != null)
                    {
                        ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", submit);
                    }
                }
                submit = null;
                try
                {
                    Thread.Sleep(1000);
                    submit = IWD.FindElements(By.ClassName("secondaryButton")).Where(p => p.Text.Equals("Skip")).FirstOrDefault();
                    submit.Submit();
                }
                catch (Exception ex)
                {
                    if (submit != null)
                    {
                        ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", submit);
                    }
                }
                Thread.Sleep(2000);
                IWD.Navigate().GoToUrl("https://eportal.incometax.gov.in/iec/foservices/#/dashboard/fileIncomeTaxForm");
                timeout = IWD.Manage().Timeouts().ImplicitWait;
                timeout.Add(System.TimeSpan.FromSeconds(30));
                // The loop has no attempt count and ends only when the form type script runs
                // without throwing. Each pass first tries to dismiss the No prompt and to reopen
                // the menu entry.
                while (true)
                {
                    try
                    {
                        Thread.Sleep(1000);
                        submit = IWD.FindElements(By.ClassName("normal-button-primary")).Where(p => p.Text.Equals("No")).FirstOrDefault();
                        submit.Click();
                    }
                    catch (Exception ex)
                    {
                        if (submit != null)
                        {
                            ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", submit);
                        }
                    }
                    Thread.Sleep(4000);
                    IJavaScriptExecutor js = (IJavaScriptExecutor)IWD;
                    var listSubMenu = IWD.FindElements(By.XPath("//span[@class='titleList']")).ToList();
                    int i = 0;
                    // Finds the position of the titleList span that reads Collection and Recovery
                    // of tax, and clicks the textFileList element at that same position through
                    // jQuery, so the two lists are paired by index.
                    foreach (var singleSubMenu in listSubMenu)
                    {
                        if (singleSubMenu.Text == "Collection and Recovery of tax")
                        {
                            js.ExecuteScript("$('.textFileList')[" + i + "].click();");
                            break;
                        }
                        i++;
                    }
                    Thread.Sleep(1000);
                    try
                    {
                        IJavaScriptExecutor js2 = (IJavaScriptExecutor)IWD;
                        // Form type O clicks the radio input mat-radio-2-input, and any other
                        // value clicks mat-radio-3-input. A jQuery selector that finds nothing
                        // clicks nothing without an error, so the break is reached whenever the
                        // script runs without a script error.
                        if (_formtype == "O")
                        {
                            js2.ExecuteScript("$('#mat-radio-2-input').click();");
                        }
                        else { js2.ExecuteScript("$('#mat-radio-3-input').click();"); }
                        break;
                    }
                    catch (Exception ex) { }
                }
                // Opens the year dropdown, clicks the first option containing the year, then
                // clicks the option at the same index again through jQuery. With no match, i ends
                // at the option count and the script indexes past the list; the resulting script
                // error is swallowed.
                try
                {
                    IJavaScriptExecutor js2 = (IJavaScriptExecutor)IWD;
                    js2.ExecuteScript("$('#mat-select-3').click();");
                    Thread.Sleep(1000);
                    var listFy = IWD.FindElements(By.XPath("//span[@class='mat-option-text']")).ToList();
                    int i = 0;
                    foreach (var fy in listFy)
                    {
                        if (fy.Text.Contains(_FYear))
                        {
                            fy.Click();
                            break;
                        }
                        i++;
                    }
                    js2.ExecuteScript("$('.mat-option-text')[" + i + "].click();");
                }
                catch (Exception ex) { }
                // The month uses the same pattern on mat-select-4, matched by contains, so a short
                // month string can match more than one option, and the first match wins.
                try
                {
                    IJavaScriptExecutor js2 = (IJavaScriptExecutor)IWD;
                    js2.ExecuteScript("$('#mat-select-4').click();");
                    Thread.Sleep(1000);
                    var listMt = IWD.FindElements(By.XPath("//span[@class='mat-option-text']")).ToList();
                    int i = 0;
                    foreach (var mt in listMt)
                    {
                        if (mt.Text.Contains(_month))
                        {
                            mt.Click();
                            break;
                        }
                        i++;
                    }
                    js2.ExecuteScript("$('.mat-option-text')[" + i + "].click();");
                }
                catch (Exception ex) { }
                try
                {
                    submit = IWD.FindElements(By.ClassName("large-button-primary")).Where(p => p.Text.Equals("Continue")).FirstOrDefault();
                    submit.Click();
                }
                catch (Exception ex)
                {
                    if (submit != null)
                    {
                        ((IJavaScriptExecutor)IWD).ExecuteScript("arguments[0].click();", submit);
                    }
                }
                try
                {
                    Thread.Sleep(1000);
                    // Confirms the dialog through the okButton27C element when its text is OK; a
                    // missing dialog is passed over.
                    submit = IWD.FindElements(By.Id("okButton27C")).Where(p => p.Text.Equals("OK")).FirstOrDefault();
                    submit.Click();
                }
                catch (Exception ex) { }
                try
                {
                    Thread.Sleep(1000);
                    submit = IWD.FindElements(By.ClassName("largeButton")).Where(p => p.Text.Equals("Let's Get Started")).FirstOrDefault();
                    submit.Click();
                }
                catch (Exception ex) { }
                try
                {
                    Thread.Sleep(1000);
                    submit = IWD.FindElements(By.ClassName("body1")).Where(p => p.Text.Equals("Part I- Details of the buyers")).FirstOrDefault();
                    submit.Click();
                }
                catch (Exception ex) { }
                try
                {
                    Thread.Sleep(1000);
                    // path is typed into the file input uploadCSVDerivativeMarket, which for a
                    // file input selects that file for upload. It is the same path that was given
                    // to the browser start.
                    Browser.GetElement(IWD, "uploadCSVDerivativeMarket", Elementtype.ID).SendKeys(path);
                }
                catch (Exception ex) { }
                try
                {
                    Thread.Sleep(1000);
                    submit = IWD.FindElements(By.ClassName("largeButton")).Where(p => p.Text.Equals("Save")).FirstOrDefault();
                    submit.Click();
                }
                catch (Exception ex) { }
                try
                {
                    Thread.Sleep(1000);
                    submit = IWD.FindElements(By.ClassName("body1")).Where(p => p.Text.Equals("Part II- Details of seller, Attachments and Verification")).FirstOrDefault();
                    submit.Click();
                }
                catch (Exception ex) { }
                try
                {
                    IJavaScriptExecutor js2 = (IJavaScriptExecutor)IWD;
                    // The status option must equal _status ignoring case, unlike the year and
                    // month, which use contains.
                    js2.ExecuteScript("$('#form27cStatus').click();");
                    Thread.Sleep(1000);
                    var listMt = IWD.FindElements(By.XPath("//span[@class='mat-option-text']")).ToList();
                    int i = 0;
                    foreach (var mt in listMt)
                    {
                        if (mt.Text.ToUpper() == _status.ToUpper())
                        {
                            mt.Click();
                            break;
                        }
                        i++;
                    }
                    js2.ExecuteScript("$('.mat-option-text')[" + i + "].click();");
                }
                catch (Exception ex) { }
                try
                {
                    Thread.Sleep(1000);
                    // Designation and place are typed into their fields by id, and the form is
                    // left unsubmitted.
                    Browser.GetElement(IWD, "form27cDesignationPrincipalContact", Elementtype.ID).SendKeys(_designation);
                }
                catch (Exception ex) { }
                try
                {
                    Thread.Sleep(1000);
                    Browser.GetElement(IWD, "form27cUserInputPlace", Elementtype.ID).SendKeys(_place);
                }
                catch (Exception ex) { }
                // Set once all steps have run, whatever their individual outcomes; the browser
                // stays open on the form.
                r = true;
            }
            catch (Exception ex)
            {
                // Reached for a null or empty dt, a missing column, a login step that throws or a
                // failed browser start; the result stays false.
                status = ex.Message.ToString();
            }
            return r;
        }
    }
}
