/*
 * Drives an Internet Explorer session through an online registration flow, for testing. On load,
 * the form reads the Release value under the 32-bit registry view of the local machine and stops
 * if it marks a production machine. Otherwise it opens the login page, waits for it, fills the
 * contact fields, and hides the installer-ID input and its button. The browser is kept in the ie
 * field, so the Get Token click does nothing unless a load got as far as opening it. The click
 * puts the typed token into the hidden field and submits it, checks that the browser reached the
 * home page, then steps through the OTP pages and sets address and contact fields to empty values.
 */
using System;
using System.Windows.Forms;
using Microsoft.Win32;
using WatiN.Core;
using System.IO;
using WatiN.Core.DialogHandlers;

namespace tdscpcutility
{
    public partial class Frm_registration : System.Windows.Forms.Form
    {
        /// <summary>
        /// Null until the load handler opens the browser, and still null if the production check
        /// returns early; the click handler checks for this.
        /// </summary>
        private IE ie;

        public Frm_registration()
        {
            InitializeComponent();
        }

        private void Frm_Registration_Load(object sender, EventArgs e)
        {
            //if production registry
            string release;
            // Each level is opened only if the one above exists, so a missing level leaves key
            // null instead of throwing; using accepts null.
            using (RegistryKey software = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE"))
            using (RegistryKey wow = software == null ? null : software.OpenSubKey("Wow6432Node"))
            using (RegistryKey key = wow == null ? null : wow.OpenSubKey("PELTEBEX"))
            {
                object value = key == null ? null : key.GetValue("Release");
                // A missing key or value gives an empty string, so the Trim and StartsWith calls
                // below never see null.
                release = value == null ? "" : value.ToString();
            }
            
            // Any Release value starting with PRODUCTION stops the form before a browser is
            // opened. A missing key or value is treated as non-production.
            if (release.Trim().StartsWith("PRODUCTION"))
            {
                DialogResult msg=MessageBox.Show("This feature is not for Production environment ");
                return;
            }
            
            Uri uri = new Uri("https://203.0.113.10/OnlineRegistration/login");
            ie = new IE(uri, false);

            // Blocks until the page text contains this marker, so the fields below exist before
            // they are filled.
            ie.WaitUntilContainsText("Stream TDS");
            ie.Visible = false;

            if (release.StartsWith("PRODUCTION"))
            {
                var handler = new CertificateWarningHandler(CertificateWarningHandler.ButtonsEnum.Yes);
                ie.DialogWatcher.Add(handler);
                
            }
            
            // Setting Value alone runs no page scripts; the click and the onchange event let the
            // page react as if the address were typed.
            ie.TextField("txtEmail").Value = "tester@mail.example";
            ie.TextField("txtEmail").Click();
            ie.TextField("txtEmail").FireEvent("onchange");

            ie.TextField("txtEmail").Value = "tester@mail.example";
            ie.TextField("txtEmail").Click();
            ie.TextField("txtEmail").FireEvent("onchange");

            ie.TextField("Phone").Value = "5550100000";

            ie.TextField("MacID").Value = "<MAC_ID>";
            
            // Hidden only visually; the click handler still sets this field and clicks the button
            // by id.
            ie.TextField("InstallerID").NativeElement.SetStyleAttributeValue("display", "none");
            ie.Button("btnCheckEmail").NativeElement.SetStyleAttributeValue("display", "none");
            ie.Visible = false;
        }

        private void btnGetToken_Click(object sender, EventArgs e)
        {
            // Text that is only whitespace counts as empty, but the untrimmed text is what gets
            // sent to the page.
            if (String.IsNullOrEmpty(ValueTextBox.Text.Trim()))
            {
                DialogResult msg=MessageBox.Show("Please enter token");
                return;
            }

            if (ie == null)
            {
                return;
            }

            ie.TextField("InstallerID").Value = ValueTextBox.Text;
            ie.Button("btnCheckEmail").Click();


            // The check button should lead to the home page; any other URL ends the flow here.
            if (ie.Url != "https://203.0.113.10/OnlineRegistration/home")  //check email address for registration
            {
                MessageBox.Show("Email validation fail");
                return;
            }
           
            //go to otp page
            ie.GoTo("https://203.0.113.10/OnlineRegistration/signinotp");
            ie.WaitUntilContainsText("SIGN IN VERIFICATION CODE");

            ie.GoTo("https://203.0.113.10/OnlineRegistration/SignInOTP");
            // Waits for the page to finish loading before the row link is marked.
            ie.WaitForComplete(5000);
            ie.Link("TapTime_Data_1").SetAttributeValue("Select", "checked");  //TapTime_Data_1 row number
            ie.Button("btnSelectGetOTP").Click();
          
            ie.Visible = false;
            
            // Blocks until the success text appears, so the field updates below run only after it.
            ie.WaitUntilContainsText("You have registered successfully");

            ie.TextField("Cal-Address1").Value = "";
            ie.TextField("Cal-Address2").Value = "";
            ie.SelectList("Cal-City_listbox").SelectByValue("");
            ie.TextField("Cal-PinCode").Value = "";
            ie.SelectList("Cal-State").SelectByValue("");
            ie.TextField("Cal-Country").Value = "";
            ie.TextField("L-Address1").Value = "";
            ie.TextField("L-Address2").Value = "";
            ie.TextField("L-PinCode").Value = "";
            ie.TextField("L-State").Value = "";


            // These two fields are found with Find.By on the id attribute; the others use the
            // plain id string.
            ie.TextField(Find.By("id", "L-Email")).Value = "";
            ie.TextField("Cal-Email").Value = "";
            ie.TextField(Find.By("id", "L-email_listbox")).Value = "";
            ie.TextField("Cal-Phone").Value = "";
            ie.TextField("L-Phone").Value = "";
            ie.TextField("L-MobileNo").Value = "";
            ie.TextField("Cal-MobileNo").Value = "";
            ie.TextField("TAN").Value = "";
            ie.SelectList("StateCode").SelectByValue("");
        }
    }
}
