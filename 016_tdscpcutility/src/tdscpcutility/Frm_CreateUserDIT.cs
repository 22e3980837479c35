/*
 * Prepares a user registration for the period in AppSettings.periodNumber: it loads saved details
 * into a form, saves the edited details to a local database, then drives a WatiN-controlled
 * Internet Explorer window through a portal login and a registration page. AppSettings.odbcEnabled
 * decides, once at construction, whether every query goes through OLE DB or ODBC. The Load handler
 * fills both combos with one fixed list, prefills the fields through loadData, reads the values
 * getdataforregistration needs and then reads the portal login values. Submit validates and saves,
 * then fnOpenPortal opens the browser and shows the captcha group. Verify types the captcha, logs
 * in, and copies form and database values into the portal page. The steps share propUsers, PAODT,
 * the login strings and IE1, so they only work in the order Load, Submit, Verify.
 */
namespace tdscpcutility
{
    using App.Resources;
    using Microsoft.Win32;
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Data.Odbc;
    using System.Data.OleDb;
    using System.Drawing;
    using System.IO;
    using System.Net;
    using System.Runtime.InteropServices;
    using System.Threading;
    using System.Windows.Forms;
    using WebControl;

    /// <summary>
    /// Form that holds the registration fields, the two linked combos and the captcha group. Its
    /// handlers run in the order given above, and each step reads state left by the one before.
    /// </summary>
    public class Frm_CreateUserDIT : Form
    {
        private bool _MultiLocationUser;
        /// <summary>
        /// User rows for the current period. loadData fills it; fnPostRequest reads its row count
        /// to choose the save command; fnVerifyCaptcha replaces it with another query and reads row
        /// 0 for portal values.
        /// </summary>
        private DataSet propUsers;
        /// <summary>
        /// Fallback result used when loadData finds no user row; only one column of its first row
        /// is read, into DisplayNameBox.
        /// </summary>
        private DataSet propOffice;
        /// <summary>
        /// Shared by getdataforregistration and the Load handler for two different queries. Each
        /// fill replaces it with a new DataSet, so the credential query in Load discards the
        /// earlier result after Posting and infocommpost have been copied out of it.
        /// </summary>
        private DataSet PAODT;
        /// <summary>
        /// Fixed in the constructor from AppSettings.odbcEnabled. True sends every query in this
        /// form through ODBC with StrUseInt; false sends it through OLE DB with strUdlFile or a
        /// path built the same way.
        /// </summary>
        private bool sql;
        /// <summary>
        /// Holds the text of the most recent query used to fill PAODT, not a path.
        /// </summary>
        private string strXMLFile;
        /// <summary>
        /// Built once from Application.StartupPath and AppSettings.dataFolder. It is appended to
        /// the OLE DB connection prefix from ResourceLoader2.oy(8225).
        /// </summary>
        private string strUdlFile;
        /// <summary>
        /// ODBC connection string made from AppSettings.databaseServer, databasePath and
        /// dataFolder. getdataforregistration builds the same string locally.
        /// </summary>
        private string StrUseInt;
        private string StrUserAgent;
        private CookieContainer cookies;
        private string mstrPosturl;
        private string responsehtml;
        private string msg_sourceURL;
        /// <summary>
        /// The three login values are read from PAODT at the end of the Load handler and typed into
        /// the portal by fnOpenPortal. They stay null when Load returns before that read.
        /// </summary>
        private string strLoginUser;
        private string strLoginpassword;
        private string strLoginCode;
        /// <summary>
        /// Browser created by fnOpenPortal and reused by fnVerifyCaptcha. Until a Submit has opened
        /// it, any use in fnVerifyCaptcha throws, and that method's outer catch logs and shows the
        /// message.
        /// </summary>
        private WatiN.Core.IE IE1;
        /// <summary>
        /// Ids that fnAccessId maps from the two combo texts. Both fnPostRequest and
        /// fnVerifyCaptcha recompute them before use, so a value left from an earlier click is
        /// never read.
        /// </summary>
        private string desgid;
        private string postdesgId;
        /// <summary>
        /// Set by getdataforregistration. The Load handler stops before the credential lookup when
        /// either of them is blank.
        /// </summary>
        private string Posting;
        private string infocommpost;
        private IContainer components;
        internal Label TitleLabel;
        internal GroupBox UserGroupBox;
        internal WebTextBox PasswordBox;
        internal WebCombo PrimaryCombo;
        internal WebTextBox UserNameBox;
        internal WebTextBox DisplayNameBox;
        internal Label UserNameLabel;
        internal Label PasswordLabel;
        internal Label PrimaryLabel;
        internal Label SecondaryLabel;
        internal GroupBox CaptchaGroupBox;
        internal TextBox CaptchaTextBox;
        internal PictureBox CaptchaPictureBox;
        internal GroupBox ButtonGroupBox;
        internal new WebButton CancelButton;
        internal WebButton SubmitButton;
        internal WebButton VerifyButton;
        internal Label CaptchaLabel;
        internal Splitter LayoutSplitter;
        internal Label SecondaryCaptionLabel;
        internal Label TertiaryLabel;
        internal WebTextBox EmailBox;
        internal WebCombo SecondaryCombo;
        private Label ConfirmLabel;
        private Label ThirdLabel;
        internal WebTextBox AddressBox;
        internal WebTextBox ConfirmBox;
        internal WebTextBox ThirdBox;

        /// <summary>
        /// Used by fnOpenPortal to bring a window back to the front after the browser has been
        /// shown.
        /// </summary>
        [DllImport("USER32.DLL")]
        public static extern bool SetForegroundWindow(IntPtr hWnd);

        /// <summary>
        /// Looks a window up by caption. fnOpenPortal passes ResourceLoader2.oy(28561), which
        /// InitializeComponent also assigns as this form's Text, so the call finds this form.
        /// </summary>
        [DllImport("USER32.DLL", CharSet=CharSet.Unicode)]
        public static extern IntPtr FindWindow(string lpClassName, string lpWindowName);

        /// <summary>
        /// Paths and connection strings are built here from AppSettings. Settings changed after
        /// construction do not reach this form. InitializeComponent runs last and creates the
        /// controls that the Load handler fills.
        /// </summary>
        public Frm_CreateUserDIT()
        {
            this.propUsers = new DataSet();
            this.propOffice = new DataSet();
            this.PAODT = new DataSet();
            this.sql = AppSettings.odbcEnabled;
            this.strXMLFile = string.Empty;
            this.strUdlFile = Application.StartupPath + ResourceLoader2.oy(11606) + AppSettings.dataFolder + ResourceLoader2.oy(11620);
            this.StrUseInt = ResourceLoader2.oy(11629) + AppSettings.databaseServer + ResourceLoader2.oy(11708) + AppSettings.databasePath + ResourceLoader2.oy(24248) + AppSettings.dataFolder + ResourceLoader2.oy(11756);
            this.StrUserAgent = ResourceLoader2.oy(11278);
            this.mstrPosturl = "";
            this.responsehtml = "";
            this.desgid = "";
            this.postdesgId = "";
            this.Posting = "";
            this.infocommpost = "";
            this.InitializeComponent();
        }

        /// <summary>
        /// Prefills the form for AppSettings.periodNumber. It runs the user query first; if that
        /// returns a row, row 0 fills every field and the method returns. Otherwise an office query
        /// fills only DisplayNameBox. Each DataAdapter.Fill opens and closes its connection itself,
        /// so no explicit Open is needed. If the office query is also empty, the fields keep their
        /// designer values.
        /// </summary>
        public void loadData()
        {
            string cmdText = "";
            cmdText = ResourceLoader2.oy(27698) + AppSettings.periodNumber;
            if (!this.sql)
            {
                OleDbConnection selectConnection = new OleDbConnection(ResourceLoader2.oy(8225) + this.strUdlFile);
                OleDbDataAdapter adapter = new OleDbDataAdapter(new OleDbCommand(cmdText) { Connection = selectConnection });
                this.propUsers = new DataSet();
                adapter.Fill(this.propUsers);
                if (this.propUsers.Tables[0].Rows.Count > 0)
                {
                    // Only this OLE DB branch sets the flag; the ODBC branch below fills the same
                    // fields without it.
                    this._MultiLocationUser = true;
                    this.DisplayNameBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7628)].ToString();
                    this.UserNameBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7640)].ToString();
                    // The stored value is an id. fnAccessName turns it into the display name, and
                    // FindStringExact finds the item with that name. For an unknown id
                    // fnAccessName returns "", no item matches, FindStringExact gives -1 and the
                    // combo ends with nothing selected. Setting SelectedIndex also raises
                    // PrimaryCombo_SelectedIndexChanged. While SecondaryCombo is still empty, that
                    // handler rebuilds SecondaryCombo's list from PrimaryCombo without the item
                    // just chosen.
                    this.PrimaryCombo.SelectedIndex = this.PrimaryCombo.FindStringExact(this.fnAccessName(this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7652)].ToString()));
                    this.PasswordBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7664)].ToString();
                    // This search runs against the list rebuilt by the selection above, not the
                    // full Load list. An id equal to the primary one therefore finds no item here.
                    this.SecondaryCombo.SelectedIndex = this.SecondaryCombo.FindStringExact(this.fnAccessName(this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7676)].ToString()));
                    this.EmailBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7688)].ToString();
                    this.ConfirmBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7700)].ToString();
                    this.ThirdBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7712)].ToString();
                    this.AddressBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7724)].ToString();
                    return;
                }
                // Reached only when the user query returned no rows. The office query uses the
                // same connection object, and its Fill reopens it.
                cmdText = ResourceLoader2.oy(27986) + AppSettings.periodNumber;
                OleDbDataAdapter officeAdapter = new OleDbDataAdapter(new OleDbCommand(cmdText) { Connection = selectConnection });
                this.propOffice = new DataSet();
                officeAdapter.Fill(this.propOffice);
                if (this.propOffice.Tables[0].Rows.Count > 0)
                {
                    this.DisplayNameBox.Text = this.propOffice.Tables[0].Rows[0][ResourceLoader.lt(7744)].ToString();
                    return;
                }
            }
            else
            {
                // The ODBC path follows the same order as the OLE DB path: user row first, office
                // row as fallback. The column names come from separate resource numbers.
                OdbcConnection odbcconnection = new OdbcConnection(this.StrUseInt);
                OdbcDataAdapter odbcDataAdapter = new OdbcDataAdapter(new OdbcCommand(cmdText) { Connection = odbcconnection });
                this.propUsers = new DataSet();
                odbcDataAdapter.Fill(this.propUsers);
                if (this.propUsers.Tables[0].Rows.Count > 0)
                {
                    this.DisplayNameBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7764)].ToString();
                    this.UserNameBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7776)].ToString();
                    this.PrimaryCombo.SelectedIndex = this.PrimaryCombo.FindStringExact(this.fnAccessName(this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7788)].ToString()));
                    this.PasswordBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7800)].ToString();
                    this.SecondaryCombo.SelectedIndex = this.SecondaryCombo.FindStringExact(this.fnAccessName(this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7812)].ToString()));
                    this.EmailBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7824)].ToString();
                    this.ConfirmBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7836)].ToString();
                    this.ThirdBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7848)].ToString();
                    this.AddressBox.Text = this.propUsers.Tables[0].Rows[0][ResourceLoader.lt(7860)].ToString();
                    return;
                }
                cmdText = ResourceLoader2.oy(27986) + AppSettings.periodNumber;
                OdbcDataAdapter officeAdapter = new OdbcDataAdapter(new OdbcCommand(cmdText) { Connection = odbcconnection });
                this.propOffice = new DataSet();
                officeAdapter.Fill(this.propOffice);
                if (this.propOffice.Tables[0].Rows.Count > 0)
                {
                    this.DisplayNameBox.Text = this.propOffice.Tables[0].Rows[0][ResourceLoader.lt(7880)].ToString();
                }
            }
        }

        /// <summary>
        /// Logs in to the portal partway and returns whether the captcha step can start. The result
        /// becomes CaptchaGroupBox.Visible in fnPostRequest. Every stage appends a marker to the
        /// log file under Application.StartupPath. Any exception logs its message, shows it and
        /// returns false. That includes a missing registry key (OpenSubKey gives null and the next
        /// call throws), a missing value, or a page text that never appears.
        /// </summary>
        private bool fnOpenPortal()
        {
            string logFile = Application.StartupPath + ResourceLoader2.oy(742);
            try
            {
                File.AppendAllText(logFile, ResourceLoader2.oy(28063));
                RegistryKey localMachine = Registry.LocalMachine;
                // Walks down three nested subkeys under HKEY_LOCAL_MACHINE, one OpenSubKey call
                // per level.
                localMachine = localMachine.OpenSubKey(ResourceLoader2.oy(28094));
                localMachine = localMachine.OpenSubKey(ResourceLoader2.oy(28111));
                localMachine = localMachine.OpenSubKey(ResourceLoader2.oy(28130));
                // The value is read and trimmed, then tested against two prefixes. A match shows a
                // message and aborts before any browser is created.
                if (localMachine.GetValue(ResourceLoader2.oy(28165)).ToString().Trim().StartsWith(ResourceLoader2.oy(28180))
                    || localMachine.GetValue(ResourceLoader2.oy(28165)).ToString().Trim().StartsWith(ResourceLoader2.oy(28183)))
                {
                    MessageBox.Show(ResourceLoader2.oy(28186));
                    return false;
                }
                File.AppendAllText(logFile, ResourceLoader2.oy(28378));
                Uri portalUri = new Uri(ResourceLoader2.oy(8099));
                // Opens the portal start page. ResourceLoader2.oy(8099) is the same address
                // getrequest treats as the timed-out landing page. WaitUntilContainsText then
                // blocks until the page shows the expected text.
                this.IE1 = new WatiN.Core.IE(portalUri, ResourceLoader.lt(7884) != 0);
                this.IE1.WaitUntilContainsText(ResourceLoader2.oy(28409));
                this.IE1.Visible = ResourceLoader.lt(7888) != 0;
                File.AppendAllText(logFile, ResourceLoader2.oy(28444));
                if (localMachine.GetValue(ResourceLoader2.oy(28165)).ToString().StartsWith(ResourceLoader2.oy(28180)))
                {
                    WatiN.Core.DialogHandlers.CertificateWarningHandler handler = new WatiN.Core.DialogHandlers.CertificateWarningHandler((WatiN.Core.DialogHandlers.CertificateWarningHandler.ButtonsEnum)ResourceLoader.lt(7892));
                    this.IE1.DialogWatcher.Add(handler);
                }
                File.AppendAllText(logFile, ResourceLoader2.oy(28475));
                // The user id is entered in two identical passes. Each pass sets the value, clicks
                // the field and fires the event named by ResourceLoader2.oy(5160), so page script
                // tied to that event sees the value.
                this.IE1.TextField(ResourceLoader2.oy(12191)).Value = this.strLoginUser;
                this.IE1.TextField(ResourceLoader2.oy(12191)).Click();
                this.IE1.TextField(ResourceLoader2.oy(12191)).FireEvent(ResourceLoader2.oy(5160));
                this.IE1.TextField(ResourceLoader2.oy(12191)).Value = this.strLoginUser;
                this.IE1.TextField(ResourceLoader2.oy(12191)).Click();
                this.IE1.TextField(ResourceLoader2.oy(12191)).FireEvent(ResourceLoader2.oy(5160));
                File.AppendAllText(logFile, ResourceLoader2.oy(28506));
                // The password and code go straight into the field values, with no click or event.
                this.IE1.TextField(ResourceLoader2.oy(12204)).Value = this.strLoginpassword;
                this.IE1.TextField(ResourceLoader2.oy(12211)).Value = this.strLoginCode;
                // Sets a style value on the page field that later receives CaptchaTextBox.Text,
                // and on the button that fnVerifyCaptcha later clicks.
                this.IE1.TextField(ResourceLoader2.oy(4291)).NativeElement.SetStyleAttributeValue(ResourceLoader2.oy(28537), ResourceLoader2.oy(28552));
                this.IE1.Button(ResourceLoader2.oy(11879)).NativeElement.SetStyleAttributeValue(ResourceLoader2.oy(28537), ResourceLoader2.oy(28552));
                this.IE1.Visible = ResourceLoader.lt(7896) != 0;
                // Brings this form back above the browser so the user can type the captcha in
                // CaptchaTextBox.
                SetForegroundWindow(FindWindow(null, ResourceLoader2.oy(28561)));
                File.AppendAllText(logFile, ResourceLoader2.oy(28602));
                return true;
            }
            catch (Exception exception)
            {
                File.AppendAllText(logFile, ResourceLoader2.oy(28633) + exception.Message.ToString());
                MessageBox.Show(exception.Message);
                return false;
            }
        }

        /// <summary>
        /// Rebuilds SecondaryCombo from PrimaryCombo's items, but only while SecondaryCombo shows
        /// no text, so a secondary choice already made is kept. For n items, selected primary index
        /// s and k = ResourceLoader.lt(7912), it copies indices 0 to n-k-1 and skips s. The
        /// trailing k items are left out, and the primary choice cannot also be picked as
        /// secondary. Both lists then hold the same Data objects.
        /// </summary>
        private void fillSecondaryCombo()
        {
            if (this.SecondaryCombo.Text == "")
            {
                this._MultiLocationUser = true;
                if (this._MultiLocationUser)
                {
                    this.SecondaryCombo.Items.Clear();
                    for (int i = 0; i < this.PrimaryCombo.Items.Count - ResourceLoader.lt(7912); i++)
                    {
                        if (i != this.PrimaryCombo.SelectedIndex)
                        {
                            this.SecondaryCombo.Items.Add(this.PrimaryCombo.Items[i]);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Mirror of fillSecondaryCombo. It rebuilds PrimaryCombo from SecondaryCombo's items while
        /// PrimaryCombo is empty, drops ResourceLoader.lt(7928) trailing items and skips the
        /// secondary selection.
        /// </summary>
        private void fillPrimaryCombo()
        {
            if (this.PrimaryCombo.Text == "")
            {
                this._MultiLocationUser = true;
                if (this._MultiLocationUser)
                {
                    this.PrimaryCombo.Items.Clear();
                    for (int i = 0; i < this.SecondaryCombo.Items.Count - ResourceLoader.lt(7928); i++)
                    {
                        if (i != this.SecondaryCombo.SelectedIndex)
                        {
                            this.PrimaryCombo.Items.Add(this.SecondaryCombo.Items[i]);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Maps a stored id to the display name that the Load handler gives the same Data item. It
        /// has fifteen pairs and is the exact inverse of fnAccessId. Any id not in the list returns
        /// "". The comparison is ordinal and case-sensitive, so an id with extra spaces also gives
        /// "".
        /// </summary>
        private string fnAccessName(string postId)
        {
            string str = "";
            if (postId == ResourceLoader2.oy(28674))
            {
                str = ResourceLoader2.oy(28679);
            }
            else if (postId == ResourceLoader2.oy(28760))
            {
                str = ResourceLoader2.oy(28765);
            }
            else if (postId == ResourceLoader2.oy(28854))
            {
                str = ResourceLoader2.oy(28859);
            }
            else if (postId == ResourceLoader2.oy(28968))
            {
                str = ResourceLoader2.oy(28973);
            }
            else if (postId == ResourceLoader2.oy(29096))
            {
                str = ResourceLoader2.oy(29101);
            }
            else if (postId == ResourceLoader2.oy(29200))
            {
                str = ResourceLoader2.oy(29203);
            }
            else if (postId == ResourceLoader2.oy(29266))
            {
                str = ResourceLoader2.oy(29269);
            }
            else if (postId == ResourceLoader2.oy(29334))
            {
                str = ResourceLoader2.oy(29339);
            }
            else if (postId == ResourceLoader2.oy(3505))
            {
                str = ResourceLoader2.oy(29428);
            }
            else if (postId == ResourceLoader2.oy(28183))
            {
                str = ResourceLoader2.oy(29473);
            }
            else if (postId == ResourceLoader2.oy(28180))
            {
                str = ResourceLoader2.oy(29546);
            }
            else if (postId == ResourceLoader2.oy(29635))
            {
                str = ResourceLoader2.oy(29638);
            }
            else if (postId == ResourceLoader2.oy(29727))
            {
                str = ResourceLoader2.oy(29730);
            }
            else if (postId == ResourceLoader2.oy(29795))
            {
                str = ResourceLoader2.oy(29798);
            }
            else if (postId == ResourceLoader2.oy(29901))
            {
                str = ResourceLoader2.oy(29904);
            }
            return str;
        }

        /// <summary>
        /// Runs once when the form loads. It adds fifteen Data items, each a name and an id, to
        /// each combo and binds DisplayMember and ValueMember. It then calls loadData and
        /// getdataforregistration, and finally reads the portal login values from the period's own
        /// data source. The combos must be filled before loadData runs, because loadData selects
        /// items by name.
        /// </summary>
        private void Frm_CreateUserDIT_Load(object sender, EventArgs e)
        {
            string logFile = Application.StartupPath + ResourceLoader2.oy(742);
            File.AppendAllText(logFile, ResourceLoader2.oy(29987));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(28679), ResourceLoader2.oy(28674)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(28765), ResourceLoader2.oy(28760)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(28859), ResourceLoader2.oy(28854)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(28973), ResourceLoader2.oy(28968)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(29101), ResourceLoader2.oy(29096)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(29203), ResourceLoader2.oy(29200)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(29269), ResourceLoader2.oy(29266)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(29339), ResourceLoader2.oy(29334)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(29428), ResourceLoader2.oy(3505)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(29473), ResourceLoader2.oy(28183)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(29546), ResourceLoader2.oy(28180)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(29638), ResourceLoader2.oy(29635)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(29730), ResourceLoader2.oy(29727)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(29798), ResourceLoader2.oy(29795)));
            this.PrimaryCombo.Items.Add(new Data(ResourceLoader2.oy(29904), ResourceLoader2.oy(29901)));
            // DisplayMember sets the text shown and searched by FindStringExact; ValueMember sets
            // the value SelectByValue later matches in fnVerifyCaptcha.
            this.PrimaryCombo.DisplayMember = ResourceLoader2.oy(30036);
            this.PrimaryCombo.ValueMember = ResourceLoader2.oy(30045);
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(28679), ResourceLoader2.oy(28674)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(28765), ResourceLoader2.oy(28760)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(28859), ResourceLoader2.oy(28854)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(28973), ResourceLoader2.oy(28968)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(29101), ResourceLoader2.oy(29096)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(29203), ResourceLoader2.oy(29200)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(29269), ResourceLoader2.oy(29266)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(29339), ResourceLoader2.oy(29334)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(29428), ResourceLoader2.oy(3505)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(29473), ResourceLoader2.oy(28183)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(29546), ResourceLoader2.oy(28180)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(29638), ResourceLoader2.oy(29635)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(29730), ResourceLoader2.oy(29727)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(29798), ResourceLoader2.oy(29795)));
            this.SecondaryCombo.Items.Add(new Data(ResourceLoader2.oy(29904), ResourceLoader2.oy(29901)));
            this.SecondaryCombo.DisplayMember = ResourceLoader2.oy(30036);
            this.SecondaryCombo.ValueMember = ResourceLoader2.oy(30045);
            File.AppendAllText(logFile, ResourceLoader2.oy(30056));
            this.loadData();
            File.AppendAllText(logFile, ResourceLoader2.oy(30105));
            this.getdataforregistration();
            // getdataforregistration has already shown a message and called Close when it found
            // nothing usable. This return skips the credential query in that case.
            if ((this.Posting.Trim() == "") || (this.infocommpost.Trim() == ""))
            {
                return;
            }
            File.AppendAllText(logFile, ResourceLoader2.oy(30154));
            // The OLE DB path here uses AppSettings.periodCode and periodNumber, where strUdlFile
            // uses dataFolder. The login values therefore come from the data of that period.
            string path = string.Concat(new object[] { Application.StartupPath, ResourceLoader2.oy(11606), AppSettings.periodCode, ResourceLoader2.oy(11609), AppSettings.periodNumber, ResourceLoader2.oy(11620) });
            // Same shape as StrUseInt, with periodNumber in place of dataFolder and a different
            // separator string.
            string odbcText = string.Concat(new object[] { ResourceLoader2.oy(11629), AppSettings.databaseServer, ResourceLoader2.oy(11708), AppSettings.databasePath, ResourceLoader2.oy(11721), AppSettings.periodNumber, ResourceLoader2.oy(11756) });
            this.strXMLFile = "";
            this.strXMLFile = ResourceLoader2.oy(30203);
            if (!this.sql)
            {
                OleDbDataAdapter adapter = new OleDbDataAdapter(new OleDbCommand(this.strXMLFile) { Connection = new OleDbConnection(ResourceLoader2.oy(8225) + path) });
                this.PAODT = new DataSet();
                adapter.Fill(this.PAODT);
            }
            else
            {
                OdbcConnection odbcconnection = new OdbcConnection(odbcText);
                OdbcDataAdapter odbcAdapter = new OdbcDataAdapter(new OdbcCommand(this.strXMLFile) { Connection = odbcconnection });
                this.PAODT = new DataSet();
                odbcAdapter.Fill(this.PAODT);
            }
            // Only row 0 is read. With no rows a message is shown and the three login fields stay
            // null, which fnOpenPortal would later type as empty values.
            if (this.PAODT.Tables[0].Rows.Count > 0)
            {
                File.AppendAllText(logFile, ResourceLoader2.oy(30262));
                this.strLoginUser = this.PAODT.Tables[0].Rows[0][ResourceLoader2.oy(8602)].ToString();
                this.strLoginpassword = this.PAODT.Tables[0].Rows[0][ResourceLoader2.oy(8625)].ToString();
                this.strLoginCode = this.PAODT.Tables[0].Rows[0][ResourceLoader2.oy(8648)].ToString();
                File.AppendAllText(logFile, ResourceLoader2.oy(30311));
                return;
            }
            MessageBox.Show(ResourceLoader2.oy(24406));
        }

        /// <summary>
        /// Maps a combo's display text back to its id. It has fifteen pairs, the inverse of
        /// fnAccessName. The combo Text shows DisplayMember names, so a chosen item always maps.
        /// Text matching no name gives "", and "" is then saved and later passed to SelectByValue.
        /// </summary>
        private string fnAccessId(string postlist)
        {
            string str = "";
            if (postlist == ResourceLoader2.oy(28679))
            {
                str = ResourceLoader2.oy(28674);
            }
            else if (postlist == ResourceLoader2.oy(28765))
            {
                str = ResourceLoader2.oy(28760);
            }
            else if (postlist == ResourceLoader2.oy(28859))
            {
                str = ResourceLoader2.oy(28854);
            }
            else if (postlist == ResourceLoader2.oy(28973))
            {
                str = ResourceLoader2.oy(28968);
            }
            else if (postlist == ResourceLoader2.oy(29101))
            {
                str = ResourceLoader2.oy(29096);
            }
            else if (postlist == ResourceLoader2.oy(29203))
            {
                str = ResourceLoader2.oy(29200);
            }
            else if (postlist == ResourceLoader2.oy(29269))
            {
                str = ResourceLoader2.oy(29266);
            }
            else if (postlist == ResourceLoader2.oy(29339))
            {
                str = ResourceLoader2.oy(29334);
            }
            else if (postlist == ResourceLoader2.oy(29428))
            {
                str = ResourceLoader2.oy(3505);
            }
            else if (postlist == ResourceLoader2.oy(29473))
            {
                str = ResourceLoader2.oy(28183);
            }
            else if (postlist == ResourceLoader2.oy(29546))
            {
                str = ResourceLoader2.oy(28180);
            }
            else if (postlist == ResourceLoader2.oy(29638))
            {
                str = ResourceLoader2.oy(29635);
            }
            else if (postlist == ResourceLoader2.oy(29730))
            {
                str = ResourceLoader2.oy(29727);
            }
            else if (postlist == ResourceLoader2.oy(29798))
            {
                str = ResourceLoader2.oy(29795);
            }
            else if (postlist == ResourceLoader2.oy(29904))
            {
                str = ResourceLoader2.oy(29901);
            }
            return str;
        }

        /// <summary>
        /// Doubles every single quote so that the value can sit inside a quoted SQL literal. For
        /// example O'Neil becomes O''Neil. The ids and periodNumber are concatenated without it
        /// because they come from the fixed list or from settings.
        /// </summary>
        private static string fnSqlText(string value)
        {
            return value.Replace("'", "''");
        }

        /// <summary>
        /// Submit handler. It validates the fields in a fixed order, and the first failure shows
        /// its message, focuses that control and returns. It then saves the eight values with one
        /// of two commands and opens the portal. AddressBox is never checked, so it may be empty;
        /// DisplayNameBox is neither checked nor saved. Without a catch, a database exception
        /// leaves this method after the finally block closes the connection, and the portal step is
        /// skipped.
        /// </summary>
        private void fnPostRequest(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(this.UserNameBox.Text))
            {
                MessageBox.Show(ResourceLoader2.oy(30360));
                this.UserNameBox.Focus();
                return;
            }
            // Length bounds come from ResourceLoader.lt(8056) and lt(8060). The text is not
            // trimmed here, so spaces count toward both limits even though the saved value is
            // trimmed.
            if (this.UserNameBox.Text.Length < ResourceLoader.lt(8056))
            {
                MessageBox.Show(ResourceLoader2.oy(30403));
                this.UserNameBox.Focus();
                return;
            }
            if (this.UserNameBox.Text.Length > ResourceLoader.lt(8060))
            {
                MessageBox.Show(ResourceLoader2.oy(30498));
                this.UserNameBox.Focus();
                return;
            }
            // Rejects any user name containing the text from ResourceLoader2.oy(17879).
            if (this.UserNameBox.Text.Contains(ResourceLoader2.oy(17879)))
            {
                MessageBox.Show(ResourceLoader2.oy(30595));
                this.UserNameBox.Focus();
                return;
            }
            if (string.IsNullOrEmpty(this.PrimaryCombo.Text))
            {
                MessageBox.Show(ResourceLoader2.oy(30668));
                this.PrimaryCombo.Focus();
                return;
            }
            if (string.IsNullOrEmpty(this.PasswordBox.Text))
            {
                MessageBox.Show(ResourceLoader2.oy(30717));
                this.PasswordBox.Focus();
                return;
            }
            if (string.IsNullOrEmpty(this.SecondaryCombo.Text))
            {
                MessageBox.Show(ResourceLoader2.oy(30756));
                this.SecondaryCombo.Focus();
                return;
            }
            if (string.IsNullOrEmpty(this.EmailBox.Text))
            {
                MessageBox.Show(ResourceLoader2.oy(30807));
                this.EmailBox.Focus();
                return;
            }
            if (string.IsNullOrEmpty(this.ConfirmBox.Text))
            {
                MessageBox.Show(ResourceLoader2.oy(30848));
                this.ConfirmBox.Focus();
                return;
            }
            if (string.IsNullOrEmpty(this.ThirdBox.Text))
            {
                MessageBox.Show(ResourceLoader2.oy(30891));
                this.ThirdBox.Focus();
                return;
            }
            string logFile = Application.StartupPath + ResourceLoader2.oy(742);
            bool saved = false;
            File.AppendAllText(logFile, ResourceLoader2.oy(30938));
            if (!this.sql)
            {
                File.AppendAllText(logFile, ResourceLoader2.oy(30979));
                OleDbConnection connection = new OleDbConnection(ResourceLoader2.oy(8225) + this.strUdlFile);
                OleDbCommand command = new OleDbCommand();
                command.Connection = connection;
                try
                {
                    File.AppendAllText(logFile, ResourceLoader2.oy(31046));
                    if (connection.State == ConnectionState.Closed)
                    {
                        connection.Open();
                    }
                    File.AppendAllText(logFile, ResourceLoader2.oy(31113));
                    this.desgid = this.fnAccessId(this.PrimaryCombo.Text);
                    this.postdesgId = this.fnAccessId(this.SecondaryCombo.Text);
                    // The command depends on whether loadData found a user row, and that depends
                    // on the Load handler having run first. Both commands take the same eight
                    // values in the same order. The first puts AppSettings.periodNumber after
                    // them; the second puts it first and joins the values with
                    // ResourceLoader2.oy(27142).
                    if (this.propUsers.Tables[0].Rows.Count > 0)
                    {
                        command.CommandText = string.Concat(new object[] {
                            ResourceLoader2.oy(31180), fnSqlText(this.UserNameBox.Text.Trim()),
                            ResourceLoader2.oy(31251), this.desgid,
                            ResourceLoader2.oy(31280), fnSqlText(this.PasswordBox.Text.Trim()),
                            ResourceLoader2.oy(31303), this.postdesgId,
                            ResourceLoader2.oy(31330), fnSqlText(this.EmailBox.Text.Trim()),
                            ResourceLoader2.oy(31353), fnSqlText(this.ConfirmBox.Text.Trim()),
                            ResourceLoader2.oy(31376), fnSqlText(this.ThirdBox.Text.Trim()),
                            ResourceLoader2.oy(31403), fnSqlText(this.AddressBox.Text.Trim()),
                            ResourceLoader2.oy(31426), AppSettings.periodNumber });
                        command.ExecuteNonQuery();
                        saved = true;
                    }
                    else
                    {
                        command.CommandText = string.Concat(new object[] {
                            ResourceLoader2.oy(31461), AppSettings.periodNumber,
                            ResourceLoader2.oy(31691), fnSqlText(this.UserNameBox.Text.Trim()),
                            ResourceLoader2.oy(27142), this.desgid,
                            ResourceLoader2.oy(27142), fnSqlText(this.PasswordBox.Text.Trim()),
                            ResourceLoader2.oy(27142), this.postdesgId,
                            ResourceLoader2.oy(27142), fnSqlText(this.EmailBox.Text.Trim()),
                            ResourceLoader2.oy(27142), fnSqlText(this.ConfirmBox.Text.Trim()),
                            ResourceLoader2.oy(27142), fnSqlText(this.ThirdBox.Text.Trim()),
                            ResourceLoader2.oy(27142), fnSqlText(this.AddressBox.Text.Trim()),
                            ResourceLoader2.oy(27202) });
                        command.ExecuteNonQuery();
                        saved = true;
                    }
                }
                finally
                {
                    // Closes the connection whether or not the command throws.
                    connection.Close();
                }
            }
            else
            {
                File.AppendAllText(logFile, ResourceLoader2.oy(31696));
                OdbcConnection odbcconnection = new OdbcConnection(this.StrUseInt);
                OdbcCommand odbcCommand = new OdbcCommand();
                odbcCommand.Connection = odbcconnection;
                try
                {
                    File.AppendAllText(logFile, ResourceLoader2.oy(31759));
                    if (odbcconnection.State == ConnectionState.Closed)
                    {
                        odbcconnection.Open();
                    }
                    File.AppendAllText(logFile, ResourceLoader2.oy(31822));
                    this.desgid = this.fnAccessId(this.PrimaryCombo.Text);
                    this.postdesgId = this.fnAccessId(this.SecondaryCombo.Text);
                    // Same choice between the two commands as the OLE DB branch, using propUsers
                    // as loadData left it.
                    if (this.propUsers.Tables[0].Rows.Count > 0)
                    {
                        File.AppendAllText(logFile, ResourceLoader2.oy(31885));
                        odbcCommand.CommandText = string.Concat(new object[] {
                            ResourceLoader2.oy(31180), fnSqlText(this.UserNameBox.Text.Trim()),
                            ResourceLoader2.oy(31251), this.desgid,
                            ResourceLoader2.oy(31280), fnSqlText(this.PasswordBox.Text.Trim()),
                            ResourceLoader2.oy(31303), this.postdesgId,
                            ResourceLoader2.oy(31330), fnSqlText(this.EmailBox.Text.Trim()),
                            ResourceLoader2.oy(31353), fnSqlText(this.ConfirmBox.Text.Trim()),
                            ResourceLoader2.oy(31376), fnSqlText(this.ThirdBox.Text.Trim()),
                            ResourceLoader2.oy(31403), fnSqlText(this.AddressBox.Text.Trim()),
                            ResourceLoader2.oy(31426), AppSettings.periodNumber });
                        File.AppendAllText(logFile, ResourceLoader2.oy(31962));
                        // The count of affected rows goes only to the log; it does not affect
                        // saved.
                        int rows = odbcCommand.ExecuteNonQuery();
                        saved = true;
                        File.AppendAllText(logFile, ResourceLoader2.oy(32047) + rows);
                    }
                    else
                    {
                        File.AppendAllText(logFile, ResourceLoader2.oy(32124));
                        odbcCommand.CommandText = string.Concat(new object[] {
                            ResourceLoader2.oy(31461), AppSettings.periodNumber,
                            ResourceLoader2.oy(31691), fnSqlText(this.UserNameBox.Text.Trim()),
                            ResourceLoader2.oy(27142), this.desgid,
                            ResourceLoader2.oy(27142), fnSqlText(this.PasswordBox.Text.Trim()),
                            ResourceLoader2.oy(27142), this.postdesgId,
                            ResourceLoader2.oy(27142), fnSqlText(this.EmailBox.Text.Trim()),
                            ResourceLoader2.oy(27142), fnSqlText(this.ConfirmBox.Text.Trim()),
                            ResourceLoader2.oy(27142), fnSqlText(this.ThirdBox.Text.Trim()),
                            ResourceLoader2.oy(27142), fnSqlText(this.AddressBox.Text.Trim()),
                            ResourceLoader2.oy(27202) });
                        File.AppendAllText(logFile, ResourceLoader2.oy(31962));
                        int rows = odbcCommand.ExecuteNonQuery();
                        saved = true;
                        File.AppendAllText(logFile, ResourceLoader2.oy(32201) + rows);
                    }
                }
                finally
                {
                    odbcconnection.Close();
                }
            }
            File.AppendAllText(logFile, ResourceLoader2.oy(32278) + saved.ToString());
            saved = true;
            if (saved)
            {
                // The captcha group appears only when fnOpenPortal reports that the browser
                // reached the login page.
                this.CaptchaGroupBox.Visible = this.fnOpenPortal();
            }
        }

        /// <summary>
        /// Reads Posting and infocommpost from the first row of a query for
        /// AppSettings.periodNumber. With no rows, or with either value blank after trimming, it
        /// shows the ResourceLoader2.oy(32456) message and calls Close. The no-row case returns at
        /// once; the blank case is the last step anyway. The Load handler then checks the same two
        /// fields to decide whether to continue.
        /// </summary>
        public void getdataforregistration()
        {
            // This local hides the field of the same name. The field holds the query text, while
            // the OLE DB connection below uses this local path, the same dataFolder file that
            // strUdlFile names.
            string strXMLFile = Application.StartupPath + ResourceLoader2.oy(11606) + AppSettings.dataFolder + ResourceLoader2.oy(11620);
            string odbcText = ResourceLoader2.oy(11629) + AppSettings.databaseServer + ResourceLoader2.oy(11708) + AppSettings.databasePath + ResourceLoader2.oy(24248) + AppSettings.dataFolder + ResourceLoader2.oy(11756);
            this.strXMLFile = "";
            this.strXMLFile = ResourceLoader2.oy(32342) + AppSettings.periodNumber.ToString() + ResourceLoader2.oy(32427);
            if (!this.sql)
            {
                OleDbDataAdapter adapter = new OleDbDataAdapter(new OleDbCommand(this.strXMLFile) { Connection = new OleDbConnection(ResourceLoader2.oy(8225) + strXMLFile) });
                this.PAODT = new DataSet();
                adapter.Fill(this.PAODT);
                if (this.PAODT != null)
                {
                    if (this.PAODT.Tables[0].Rows.Count > 0)
                    {
                        this.Posting = this.PAODT.Tables[0].Rows[0][ResourceLoader2.oy(32432)].ToString();
                        this.infocommpost = this.PAODT.Tables[0].Rows[0][ResourceLoader2.oy(32445)].ToString();
                    }
                    else
                    {
                        MessageBox.Show(ResourceLoader2.oy(32456));
                        this.Close();
                        return;
                    }
                }
                else
                {
                    MessageBox.Show(ResourceLoader2.oy(32456));
                    this.Close();
                }
                if ((this.Posting.Trim() == "") || (this.infocommpost.Trim() == ""))
                {
                    MessageBox.Show(ResourceLoader2.oy(32456));
                    this.Close();
                }
            }
            else
            {
                OdbcConnection odbcconnection = new OdbcConnection(odbcText);
                OdbcDataAdapter odbcAdapter = new OdbcDataAdapter(new OdbcCommand(this.strXMLFile) { Connection = odbcconnection });
                this.PAODT = new DataSet();
                odbcAdapter.Fill(this.PAODT);
                if (this.PAODT != null)
                {
                    if (this.PAODT.Tables[0].Rows.Count > 0)
                    {
                        this.Posting = this.PAODT.Tables[0].Rows[0][ResourceLoader2.oy(32432)].ToString();
                        this.infocommpost = this.PAODT.Tables[0].Rows[0][ResourceLoader2.oy(32445)].ToString();
                    }
                    else
                    {
                        MessageBox.Show(ResourceLoader2.oy(32456));
                        this.Close();
                        return;
                    }
                }
                else
                {
                    MessageBox.Show(ResourceLoader2.oy(32456));
                    this.Close();
                }
                if ((this.Posting.Trim() == "") || (this.infocommpost.Trim() == ""))
                {
                    MessageBox.Show(ResourceLoader2.oy(32456));
                    this.Close();
                }
            }
        }

        /// <summary>
        /// Cancel button handler; closes the form without saving.
        /// </summary>
        private void fnclosepost(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Wired to UserGroupBox.Enter in InitializeComponent; the empty body means entering the
        /// group does nothing.
        /// </summary>
        private void UserGroupBox_Enter(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Sends a GET through the proxy that OnlineChallan.getproxySetting reads for
        /// Application.StartupPath and returns the response body. A proxy is used only when the
        /// returned host is non-blank. Both a user name and a password give explicit credentials,
        /// with the domain always ""; otherwise default credentials are used. It stores the URL,
        /// the final response URI and the body in fields. A redirect to the portal start page
        /// counts as a timed-out session and returns "". HTTP errors from GetResponse propagate as
        /// WebException.
        /// </summary>
        public string getrequest(string url, string referer)
        {
            string str = "";
            int num = 0;
            string strUserName = "";
            string strPassword = "";
            string strDomain = "";
            WebProxy proxy = null;
            OnlineChallan.getproxySetting(Application.StartupPath, ref str, ref num, ref strUserName, ref strPassword);
            if (str.Trim().Length > 0)
            {
                string address = str;
                // Builds the proxy address. ResourceLoader2.oy(309) is put in front unless the
                // lower-cased host already starts with ResourceLoader2.oy(300), and
                // ResourceLoader2.oy(324) plus the port is added only when the port is positive.
                // With port 0 the address is just the prefix and host.
                proxy = new WebProxy(((address.ToLower().StartsWith(ResourceLoader2.oy(300)) ? "" : ResourceLoader2.oy(309)) + address + (((num <= 0) ? "" : (ResourceLoader2.oy(324) + num.ToString())))), false);
                if ((strUserName != "") && (strPassword != ""))
                {
                    ICredentials credentials = new NetworkCredential(strUserName, strPassword, strDomain);
                    proxy.UseDefaultCredentials = false;
                    proxy.Credentials = credentials;
                }
                else
                {
                    proxy.Credentials = CredentialCache.DefaultCredentials;
                }
            }
            this.mstrPosturl = url;
            HttpWebRequest pWebRequest = (HttpWebRequest)WebRequest.Create(this.mstrPosturl);
            if (str.Trim().Length > 0)
            {
                pWebRequest.Proxy = proxy;
            }
            pWebRequest.Method = "GET";
            pWebRequest.Referer = referer;
            pWebRequest.CookieContainer = this.cookies;
            pWebRequest.Accept = "image/gif, image/jpeg, image/pjpeg, image/pjpeg, application/x-shockwave-flash, application/vnd.ms-excel, application/vnd.ms-powerpoint, application/msword, application/QVOD, */*";
            pWebRequest.UserAgent = this.StrUserAgent;
            pWebRequest.ContentType = "application/x-www-form-urlencoded";
            using (HttpWebResponse response = (HttpWebResponse)pWebRequest.GetResponse())
            {
                this.msg_sourceURL = response.ResponseUri.ToString();
                // Compares the URI after redirects with the start page that fnOpenPortal opens. A
                // match is reported as a timeout and the body is not read.
                if (this.msg_sourceURL == ResourceLoader2.oy(8099))
                {
                    MessageBox.Show("Your session have been timed out. Please login again.");
                    return "";
                }
                using (StreamReader reader = new StreamReader(response.GetResponseStream()))
                {
                    this.responsehtml = reader.ReadToEnd();
                }
            }
            return this.responsehtml;
        }

        /// <summary>
        /// Verify button handler; it needs IE1 from a successful Submit. It checks the captcha
        /// text, refreshes propUsers with its own query and takes row 0 without a count check, so
        /// an empty result throws into the outer catch. It then types the captcha and logs in,
        /// stopping with a message if the browser does not land on ResourceLoader2.oy(9748). Next
        /// it opens the registration pages and copies values from the form and the database row
        /// into the portal fields. No click follows the last field, so the filled page is left in
        /// the browser.
        /// </summary>
        private void fnVerifyCaptcha(object sender, EventArgs e)
        {
            string logFile = Application.StartupPath + ResourceLoader2.oy(742);
            try
            {
                File.AppendAllText(logFile, ResourceLoader2.oy(32521));
                if (this.CaptchaTextBox.Text.Trim() == "")
                {
                    MessageBox.Show(ResourceLoader2.oy(32560));
                    return;
                }
                // The minimum length comes from ResourceLoader.lt(8524). A shorter entry stops
                // here, before anything reaches the browser.
                if (this.CaptchaTextBox.Text.Trim().Length < ResourceLoader.lt(8524))
                {
                    MessageBox.Show(ResourceLoader2.oy(32633));
                    return;
                }
                if (string.IsNullOrEmpty(this.CaptchaTextBox.Text.Trim()))
                {
                    MessageBox.Show(ResourceLoader2.oy(32718));
                    return;
                }
                File.AppendAllText(logFile, ResourceLoader2.oy(32795));
                string cmdText = "";
                cmdText = ResourceLoader2.oy(32836) + AppSettings.periodNumber;
                if (!this.sql)
                {
                    OleDbConnection selectConnection = new OleDbConnection(ResourceLoader2.oy(8225) + this.strUdlFile);
                    OleDbDataAdapter adapter = new OleDbDataAdapter(new OleDbCommand(cmdText) { Connection = selectConnection });
                    this.propUsers = new DataSet();
                    adapter.Fill(this.propUsers);
                }
                else
                {
                    OdbcConnection odbcconnection = new OdbcConnection(this.StrUseInt);
                    OdbcDataAdapter odbcAdapter = new OdbcDataAdapter(new OdbcCommand(cmdText) { Connection = odbcconnection });
                    this.propUsers = new DataSet();
                    odbcAdapter.Fill(this.propUsers);
                }
                File.AppendAllText(logFile, ResourceLoader2.oy(32795) + this.propUsers.Tables[0].Rows.Count);
                DataRow userRow = this.propUsers.Tables[0].Rows[0];
                string officeCode = "";
                // A code whose length equals ResourceLoader.lt(8540) gets
                // ResourceLoader2.oy(33069) put in front; other lengths are kept as they are. The
                // result is only written to the log.
                if (userRow[ResourceLoader2.oy(33058)].ToString().Length == ResourceLoader.lt(8540))
                {
                    officeCode = ResourceLoader2.oy(33069) + userRow[ResourceLoader2.oy(33058)].ToString();
                }
                else
                {
                    officeCode = userRow[ResourceLoader2.oy(33058)].ToString();
                }
                File.AppendAllText(logFile, ResourceLoader2.oy(33072) + officeCode);
                this.IE1.TextField(ResourceLoader2.oy(4291)).Value = this.CaptchaTextBox.Text;
                File.AppendAllText(logFile, ResourceLoader2.oy(33111));
                this.IE1.Button(ResourceLoader2.oy(11879)).Click();
                // A wrong captcha or a failed login leaves the browser open on its current page
                // and shows a message. The user can type a new captcha and click Verify again.
                if (this.IE1.Url != ResourceLoader2.oy(9748))
                {
                    MessageBox.Show(ResourceLoader2.oy(33150));
                    return;
                }
                File.AppendAllText(logFile, ResourceLoader2.oy(33231));
                // The first page is loaded until it shows the expected text. The second is given
                // ResourceLoader.lt(8560) as a WaitForComplete timeout, after which WatiN throws
                // into the outer catch.
                this.IE1.GoTo(ResourceLoader2.oy(33270));
                this.IE1.WaitUntilContainsText(ResourceLoader2.oy(33369));
                this.IE1.GoTo(ResourceLoader2.oy(33388));
                this.IE1.WaitForComplete(ResourceLoader.lt(8560));
                File.AppendAllText(logFile, ResourceLoader2.oy(33491));
                this.IE1.Link(ResourceLoader2.oy(33530)).SetAttributeValue(ResourceLoader2.oy(33539), ResourceLoader2.oy(33552));
                this.IE1.Button(ResourceLoader2.oy(33563)).Click();
                this.IE1.Visible = ResourceLoader.lt(8564) != 0;
                File.AppendAllText(logFile, ResourceLoader2.oy(33582));
                // Thread.Sleep runs on the UI thread, so the form does not respond for
                // ResourceLoader.lt(8568) milliseconds. A second pause of lt(8572) follows only
                // when the URL lacks the expected text.
                Thread.Sleep(ResourceLoader.lt(8568));
                try
                {
                    if (!this.IE1.Url.ToString().Contains(ResourceLoader2.oy(33621)))
                    {
                        Thread.Sleep(ResourceLoader.lt(8572));
                    }
                    // When the page body contains this marker, the message is shown, the browser
                    // is force-closed and the field filling is skipped. A later Verify would then
                    // act on the closed browser and end in the outer catch.
                    if (this.IE1.Body.InnerHtml.Contains(ResourceLoader2.oy(33656)))
                    {
                        MessageBox.Show(ResourceLoader2.oy(33729), ResourceLoader2.oy(33953), (MessageBoxButtons)ResourceLoader.lt(8576));
                        this.IE1.ForceClose();
                        return;
                    }
                }
                catch (Exception exception)
                {
                    MessageBox.Show(exception.Message + ResourceLoader2.oy(18061) + exception.InnerException);
                    return;
                }
                // The combo texts are mapped back to ids so SelectByValue can match the
                // ValueMember ids of the portal's lists.
                this.desgid = this.fnAccessId(this.PrimaryCombo.Text);
                this.postdesgId = this.fnAccessId(this.SecondaryCombo.Text);
                File.AppendAllText(logFile, ResourceLoader2.oy(33988));
                // The trimmed user name is typed into two page fields.
                this.IE1.TextField(ResourceLoader2.oy(34027)).Value = this.UserNameBox.Text.Trim();
                this.IE1.TextField(ResourceLoader2.oy(34044)).Value = this.UserNameBox.Text.Trim();
                this.IE1.SelectList(ResourceLoader2.oy(34069)).SelectByValue(this.desgid);
                this.IE1.TextField(ResourceLoader2.oy(34106)).Value = this.PasswordBox.Text.Trim();
                File.AppendAllText(logFile, ResourceLoader2.oy(34125));
                this.IE1.SelectList(ResourceLoader2.oy(34164)).SelectByValue(this.postdesgId);
                this.IE1.TextField(ResourceLoader2.oy(34199)).Value = this.EmailBox.Text.Trim();
                // These values come from the row this method just queried, not from the form
                // controls. A column missing from the result throws into the outer catch.
                this.IE1.TextField(ResourceLoader2.oy(34216)).Value = userRow[ResourceLoader2.oy(34239)].ToString();
                this.IE1.TextField(ResourceLoader2.oy(34270)).Value = userRow[ResourceLoader2.oy(34295)].ToString();
                this.IE1.TextField(ResourceLoader2.oy(34308)).Value = userRow[ResourceLoader2.oy(34323)].ToString();
                File.AppendAllText(logFile, ResourceLoader2.oy(34334));
                // Joins two columns with nothing between them, so a value split over two columns
                // reaches the portal as one string.
                this.IE1.TextField(ResourceLoader2.oy(34373)).Value = userRow[ResourceLoader2.oy(34396)].ToString() + userRow[ResourceLoader2.oy(34403)].ToString();
                this.IE1.TextField(ResourceLoader2.oy(34422)).Value = this.ThirdBox.Text.Trim();
                this.IE1.TextField(ResourceLoader2.oy(34441)).Value = userRow[ResourceLoader2.oy(34462)].ToString();
                this.IE1.TextField(ResourceLoader2.oy(34475)).Value = userRow[ResourceLoader2.oy(34490)].ToString();
                File.AppendAllText(logFile, ResourceLoader2.oy(34505));
                this.IE1.TextField(ResourceLoader2.oy(34544)).Value = userRow[ResourceLoader2.oy(34569)].ToString();
                this.IE1.TextField(ResourceLoader2.oy(34582)).Value = userRow[ResourceLoader2.oy(34599)].ToString();
                File.AppendAllText(logFile, ResourceLoader2.oy(34608));
            }
            catch (Exception exception)
            {
                File.AppendAllText(logFile, ResourceLoader2.oy(34649) + exception.Message.ToString());
                MessageBox.Show(exception.Message);
            }
        }

        /// <summary>
        /// Refills SecondaryCombo from the new primary choice while no secondary item is chosen.
        /// </summary>
        private void PrimaryCombo_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.fillSecondaryCombo();
        }

        /// <summary>
        /// Refills PrimaryCombo from the new secondary choice while no primary item is chosen. With
        /// one combo still empty, the rebuild only goes that way, because each refill requires the
        /// target combo to be empty.
        /// </summary>
        private void SecondaryCombo_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.fillPrimaryCombo();
        }

        /// <summary>
        /// Disposes the designer container when disposing is true, then lets Form release the rest.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates and lays out the controls. Sizes, positions, flags and enum values come from
        /// ResourceLoader.lt, zp and zq, and texts from ResourceLoader2.oy. It wires Submit to
        /// fnPostRequest, Verify to fnVerifyCaptcha, Cancel to fnclosepost, both combos'
        /// SelectedIndexChanged to their refill handlers and Load to Frm_CreateUserDIT_Load. It
        /// also sets the form caption that fnOpenPortal later finds with FindWindow.
        /// CaptchaGroupBox gets its initial visibility here, and fnPostRequest resets it.
        /// </summary>
        private void InitializeComponent()
        {
            NewCBToolTip tip = new NewCBToolTip();
            NewCBToolTip tip2 = new NewCBToolTip();
            this.TitleLabel = new Label();
            this.UserGroupBox = new GroupBox();
            this.ThirdBox = new WebTextBox();
            this.ThirdLabel = new Label();
            this.AddressBox = new WebTextBox();
            this.ConfirmBox = new WebTextBox();
            this.ConfirmLabel = new Label();
            this.EmailBox = new WebTextBox();
            this.SecondaryCombo = new WebCombo();
            this.SecondaryCaptionLabel = new Label();
            this.TertiaryLabel = new Label();
            this.PasswordBox = new WebTextBox();
            this.PrimaryCombo = new WebCombo();
            this.UserNameBox = new WebTextBox();
            this.DisplayNameBox = new WebTextBox();
            this.UserNameLabel = new Label();
            this.PasswordLabel = new Label();
            this.PrimaryLabel = new Label();
            this.SecondaryLabel = new Label();
            this.CaptchaGroupBox = new GroupBox();
            this.VerifyButton = new WebButton();
            this.CaptchaLabel = new Label();
            this.CaptchaTextBox = new TextBox();
            this.CaptchaPictureBox = new PictureBox();
            this.ButtonGroupBox = new GroupBox();
            this.CancelButton = new WebButton();
            this.SubmitButton = new WebButton();
            this.UserGroupBox.SuspendLayout();
            this.CaptchaGroupBox.SuspendLayout();
            ((ISupportInitialize)this.CaptchaPictureBox).BeginInit();
            this.ButtonGroupBox.SuspendLayout();
            this.SuspendLayout();
            this.TitleLabel.AutoSize = ResourceLoader.lt(8652) != 0;
            this.TitleLabel.Font = new Font(ResourceLoader2.oy(28), ResourceLoader.zp(8656), (FontStyle)ResourceLoader.lt(8660), (GraphicsUnit)ResourceLoader.lt(8664), (byte)ResourceLoader.lt(8668));
            this.TitleLabel.Location = new Point(ResourceLoader.lt(8672), ResourceLoader.lt(8676));
            this.TitleLabel.Name = ResourceLoader2.oy(25105);
            this.TitleLabel.Size = new Size(ResourceLoader.lt(8680), ResourceLoader.lt(8684));
            this.TitleLabel.TabIndex = ResourceLoader.lt(8688);
            this.TitleLabel.Text = ResourceLoader2.oy(34698);
            this.UserGroupBox.Controls.Add(this.ThirdBox);
            this.UserGroupBox.Controls.Add(this.ThirdLabel);
            this.UserGroupBox.Controls.Add(this.AddressBox);
            this.UserGroupBox.Controls.Add(this.ConfirmBox);
            this.UserGroupBox.Controls.Add(this.ConfirmLabel);
            this.UserGroupBox.Controls.Add(this.EmailBox);
            this.UserGroupBox.Controls.Add(this.SecondaryCombo);
            this.UserGroupBox.Controls.Add(this.SecondaryCaptionLabel);
            this.UserGroupBox.Controls.Add(this.TertiaryLabel);
            this.UserGroupBox.Controls.Add(this.PasswordBox);
            this.UserGroupBox.Controls.Add(this.PrimaryCombo);
            this.UserGroupBox.Controls.Add(this.UserNameBox);
            this.UserGroupBox.Controls.Add(this.DisplayNameBox);
            this.UserGroupBox.Controls.Add(this.UserNameLabel);
            this.UserGroupBox.Controls.Add(this.PasswordLabel);
            this.UserGroupBox.Controls.Add(this.PrimaryLabel);
            this.UserGroupBox.Controls.Add(this.SecondaryLabel);
            this.UserGroupBox.Location = new Point(ResourceLoader.lt(8692), ResourceLoader.lt(8696));
            this.UserGroupBox.Name = ResourceLoader2.oy(34739);
            this.UserGroupBox.Size = new Size(ResourceLoader.lt(8700), ResourceLoader.lt(8704));
            this.UserGroupBox.TabIndex = ResourceLoader.lt(8708);
            this.UserGroupBox.TabStop = ResourceLoader.lt(8712) != 0;
            this.UserGroupBox.Text = ResourceLoader2.oy(34758);
            this.UserGroupBox.Enter += new EventHandler(this.UserGroupBox_Enter);
            this.ThirdBox.AutoFormat = (WebTextBox.AUTOFORMAT_SETTINGS)ResourceLoader.lt(8716);
            this.ThirdBox.BackColor = Color.White;
            this.ThirdBox.Backcolor1 = Color.White;
            this.ThirdBox.ConnectToListView = ResourceLoader.lt(8720) != 0;
            this.ThirdBox.CustomInputTypeString = null;
            this.ThirdBox.EnterColor = Color.White;
            this.ThirdBox.EnterFocusColor = Color.Lavender;
            this.ThirdBox.EnterForeColor = Color.Black;
            this.ThirdBox.ForeColor = Color.Black;
            this.ThirdBox.HelpString = "";
            this.ThirdBox.InputType = (WebTextBox.INPUTTYPES_SETTINGS)ResourceLoader.lt(8724);
            this.ThirdBox.IsValidated = ResourceLoader.lt(8728) != 0;
            this.ThirdBox.LeaveColor = Color.White;
            this.ThirdBox.LeaveFocusColor = Color.White;
            this.ThirdBox.LeaveForeColor = Color.Black;
            this.ThirdBox.ListView = null;
            this.ThirdBox.Location = new Point(ResourceLoader.lt(8732), ResourceLoader.lt(8736));
            this.ThirdBox.MandatoryColor = Color.LightGoldenrodYellow;
            this.ThirdBox.MandatoryField = ResourceLoader.lt(8740) != 0;
            this.ThirdBox.Max = ResourceLoader.zq(8744);
            this.ThirdBox.MaxLength = ResourceLoader.lt(8752);
            this.ThirdBox.Min = ResourceLoader.zq(8756);
            this.ThirdBox.Name = ResourceLoader2.oy(34817);
            this.ThirdBox.OnEnterBackMoveFocus = ResourceLoader.lt(8764) != 0;
            this.ThirdBox.OnLeftRightMoveFocus = ResourceLoader.lt(8768) != 0;
            this.ThirdBox.Precision = (WebTextBox.PRECISION_SETTINGS)ResourceLoader.lt(8772);
            this.ThirdBox.RegularExpression = null;
            this.ThirdBox.RegularExpressionErrorMessage = null;
            this.ThirdBox.SearchColumnIndex = ResourceLoader.lt(8776);
            this.ThirdBox.ShowHelp = ResourceLoader.lt(8780) != 0;
            this.ThirdBox.ShowMessage = ResourceLoader.lt(8784) != 0;
            this.ThirdBox.Size = new Size(ResourceLoader.lt(8788), ResourceLoader.lt(8792));
            this.ThirdBox.TabIndex = ResourceLoader.lt(8796);
            this.ThirdBox.Tag = ResourceLoader2.oy(34844);
            this.ThirdLabel.AutoSize = ResourceLoader.lt(8800) != 0;
            this.ThirdLabel.Location = new Point(ResourceLoader.lt(8804), ResourceLoader.lt(8808));
            this.ThirdLabel.Name = ResourceLoader2.oy(34857);
            this.ThirdLabel.Size = new Size(ResourceLoader.lt(8812), ResourceLoader.lt(8816));
            this.ThirdLabel.TabIndex = ResourceLoader.lt(8820);
            this.ThirdLabel.Text = ResourceLoader2.oy(34872);
            this.AddressBox.AutoFormat = (WebTextBox.AUTOFORMAT_SETTINGS)ResourceLoader.lt(8824);
            this.AddressBox.BackColor = Color.White;
            this.AddressBox.Backcolor1 = Color.White;
            this.AddressBox.ConnectToListView = ResourceLoader.lt(8828) != 0;
            this.AddressBox.CustomInputTypeString = null;
            this.AddressBox.EnterColor = Color.White;
            this.AddressBox.EnterFocusColor = Color.Lavender;
            this.AddressBox.EnterForeColor = Color.Black;
            this.AddressBox.ForeColor = Color.Black;
            this.AddressBox.HelpString = "";
            this.AddressBox.InputType = (WebTextBox.INPUTTYPES_SETTINGS)ResourceLoader.lt(8832);
            this.AddressBox.IsValidated = ResourceLoader.lt(8836) != 0;
            this.AddressBox.LeaveColor = Color.White;
            this.AddressBox.LeaveFocusColor = Color.White;
            this.AddressBox.LeaveForeColor = Color.Black;
            this.AddressBox.ListView = null;
            this.AddressBox.Location = new Point(ResourceLoader.lt(8840), ResourceLoader.lt(8844));
            this.AddressBox.MandatoryColor = Color.LightGoldenrodYellow;
            this.AddressBox.MandatoryField = ResourceLoader.lt(8848) != 0;
            this.AddressBox.Max = ResourceLoader.zq(8852);
            this.AddressBox.MaxLength = ResourceLoader.lt(8860);
            this.AddressBox.Min = ResourceLoader.zq(8864);
            this.AddressBox.Name = ResourceLoader2.oy(34901);
            this.AddressBox.OnEnterBackMoveFocus = ResourceLoader.lt(8872) != 0;
            this.AddressBox.OnLeftRightMoveFocus = ResourceLoader.lt(8876) != 0;
            this.AddressBox.Precision = (WebTextBox.PRECISION_SETTINGS)ResourceLoader.lt(8880);
            this.AddressBox.RegularExpression = null;
            this.AddressBox.RegularExpressionErrorMessage = null;
            this.AddressBox.SearchColumnIndex = ResourceLoader.lt(8884);
            this.AddressBox.ShowHelp = ResourceLoader.lt(8888) != 0;
            this.AddressBox.ShowMessage = ResourceLoader.lt(8892) != 0;
            this.AddressBox.Size = new Size(ResourceLoader.lt(8896), ResourceLoader.lt(8900));
            this.AddressBox.TabIndex = ResourceLoader.lt(8904);
            this.AddressBox.Tag = ResourceLoader2.oy(34844);
            this.ConfirmBox.AutoFormat = (WebTextBox.AUTOFORMAT_SETTINGS)ResourceLoader.lt(8908);
            this.ConfirmBox.BackColor = Color.White;
            this.ConfirmBox.Backcolor1 = Color.White;
            this.ConfirmBox.ConnectToListView = ResourceLoader.lt(8912) != 0;
            this.ConfirmBox.CustomInputTypeString = null;
            this.ConfirmBox.EnterColor = Color.White;
            this.ConfirmBox.EnterFocusColor = Color.Lavender;
            this.ConfirmBox.EnterForeColor = Color.Black;
            this.ConfirmBox.ForeColor = Color.Black;
            this.ConfirmBox.HelpString = "";
            this.ConfirmBox.InputType = (WebTextBox.INPUTTYPES_SETTINGS)ResourceLoader.lt(8916);
            this.ConfirmBox.IsValidated = ResourceLoader.lt(8920) != 0;
            this.ConfirmBox.LeaveColor = Color.White;
            this.ConfirmBox.LeaveFocusColor = Color.White;
            this.ConfirmBox.LeaveForeColor = Color.Black;
            this.ConfirmBox.ListView = null;
            this.ConfirmBox.Location = new Point(ResourceLoader.lt(8924), ResourceLoader.lt(8928));
            this.ConfirmBox.MandatoryColor = Color.LightGoldenrodYellow;
            this.ConfirmBox.MandatoryField = ResourceLoader.lt(8932) != 0;
            this.ConfirmBox.Max = ResourceLoader.zq(8936);
            this.ConfirmBox.MaxLength = ResourceLoader.lt(8944);
            this.ConfirmBox.Min = ResourceLoader.zq(8948);
            this.ConfirmBox.Name = ResourceLoader2.oy(34922);
            this.ConfirmBox.OnEnterBackMoveFocus = ResourceLoader.lt(8956) != 0;
            this.ConfirmBox.OnLeftRightMoveFocus = ResourceLoader.lt(8960) != 0;
            this.ConfirmBox.Precision = (WebTextBox.PRECISION_SETTINGS)ResourceLoader.lt(8964);
            this.ConfirmBox.RegularExpression = null;
            this.ConfirmBox.RegularExpressionErrorMessage = null;
            this.ConfirmBox.SearchColumnIndex = ResourceLoader.lt(8968);
            this.ConfirmBox.ShowHelp = ResourceLoader.lt(8972) != 0;
            this.ConfirmBox.ShowMessage = ResourceLoader.lt(8976) != 0;
            this.ConfirmBox.Size = new Size(ResourceLoader.lt(8980), ResourceLoader.lt(8984));
            this.ConfirmBox.TabIndex = ResourceLoader.lt(8988);
            this.ConfirmBox.Tag = ResourceLoader2.oy(34844);
            this.ConfirmLabel.AutoSize = ResourceLoader.lt(8992) != 0;
            this.ConfirmLabel.Location = new Point(ResourceLoader.lt(8996), ResourceLoader.lt(9000));
            this.ConfirmLabel.Name = ResourceLoader2.oy(34945);
            this.ConfirmLabel.Size = new Size(ResourceLoader.lt(9004), ResourceLoader.lt(9008));
            this.ConfirmLabel.TabIndex = ResourceLoader.lt(9012);
            this.ConfirmLabel.Text = ResourceLoader2.oy(34960);
            this.EmailBox.AutoFormat = (WebTextBox.AUTOFORMAT_SETTINGS)ResourceLoader.lt(9016);
            this.EmailBox.BackColor = Color.White;
            this.EmailBox.Backcolor1 = Color.White;
            this.EmailBox.ConnectToListView = ResourceLoader.lt(9020) != 0;
            this.EmailBox.CustomInputTypeString = null;
            this.EmailBox.EnterColor = Color.White;
            this.EmailBox.EnterFocusColor = Color.Lavender;
            this.EmailBox.EnterForeColor = Color.Black;
            this.EmailBox.ForeColor = Color.Black;
            this.EmailBox.HelpString = "";
            this.EmailBox.InputType = (WebTextBox.INPUTTYPES_SETTINGS)ResourceLoader.lt(9024);
            this.EmailBox.IsValidated = ResourceLoader.lt(9028) != 0;
            this.EmailBox.LeaveColor = Color.White;
            this.EmailBox.LeaveFocusColor = Color.White;
            this.EmailBox.LeaveForeColor = Color.Black;
            this.EmailBox.ListView = null;
            this.EmailBox.Location = new Point(ResourceLoader.lt(9032), ResourceLoader.lt(9036));
            this.EmailBox.MandatoryColor = Color.LightGoldenrodYellow;
            this.EmailBox.MandatoryField = ResourceLoader.lt(9040) != 0;
            this.EmailBox.Max = ResourceLoader.zq(9044);
            this.EmailBox.MaxLength = ResourceLoader.lt(9052);
            this.EmailBox.Min = ResourceLoader.zq(9056);
            this.EmailBox.Name = ResourceLoader2.oy(34985);
            this.EmailBox.OnEnterBackMoveFocus = ResourceLoader.lt(9064) != 0;
            this.EmailBox.OnLeftRightMoveFocus = ResourceLoader.lt(9068) != 0;
            this.EmailBox.Precision = (WebTextBox.PRECISION_SETTINGS)ResourceLoader.lt(9072);
            this.EmailBox.RegularExpression = null;
            this.EmailBox.RegularExpressionErrorMessage = null;
            this.EmailBox.SearchColumnIndex = ResourceLoader.lt(9076);
            this.EmailBox.ShowHelp = ResourceLoader.lt(9080) != 0;
            this.EmailBox.ShowMessage = ResourceLoader.lt(9084) != 0;
            this.EmailBox.Size = new Size(ResourceLoader.lt(9088), ResourceLoader.lt(9092));
            this.EmailBox.TabIndex = ResourceLoader.lt(9096);
            this.EmailBox.Tag = ResourceLoader2.oy(34844);
            this.SecondaryCombo.AutoFormat = (WebCombo.AUTOFORMAT_SETTINGS)ResourceLoader.lt(9100);
            this.SecondaryCombo.BackColor = Color.White;
            tip.BackColor = (long)ResourceLoader.lt(9104);
            tip.Centered = ResourceLoader.lt(9108) != 0;
            tip.DelayTime = ResourceLoader.lt(9112);
            tip.ForeColor = (long)ResourceLoader.lt(9116);
            tip.Icon = (NewCBToolTip.ttIconType)ResourceLoader.lt(9120);
            tip.PopupOnDemand = ResourceLoader.lt(9124) != 0;
            tip.Style = (NewCBToolTip.ttStyleEnum)ResourceLoader.lt(9128);
            tip.TipFont = null;
            tip.TipText = null;
            tip.Title = null;
            tip.VisibleTime = ResourceLoader.lt(9132);
            this.SecondaryCombo.BaloonToolTip = tip;
            this.SecondaryCombo.DropDownStyle = (ComboBoxStyle)ResourceLoader.lt(9136);
            this.SecondaryCombo.EnterColor = Color.White;
            this.SecondaryCombo.EnterForeColor = Color.Black;
            this.SecondaryCombo.ForeColor = Color.Black;
            this.SecondaryCombo.FormattingEnabled = ResourceLoader.lt(9140) != 0;
            this.SecondaryCombo.LeaveColor = Color.White;
            this.SecondaryCombo.LeaveForeColor = Color.Black;
            this.SecondaryCombo.Location = new Point(ResourceLoader.lt(9144), ResourceLoader.lt(9148));
            this.SecondaryCombo.Name = ResourceLoader2.oy(35020);
            this.SecondaryCombo.Size = new Size(ResourceLoader.lt(9152), ResourceLoader.lt(9156));
            this.SecondaryCombo.TabIndex = ResourceLoader.lt(9160);
            this.SecondaryCombo.SelectedIndexChanged += new EventHandler(this.SecondaryCombo_SelectedIndexChanged);
            this.SecondaryCaptionLabel.AutoSize = ResourceLoader.lt(9164) != 0;
            this.SecondaryCaptionLabel.Location = new Point(ResourceLoader.lt(9168), ResourceLoader.lt(9172));
            this.SecondaryCaptionLabel.Name = ResourceLoader2.oy(35059);
            this.SecondaryCaptionLabel.Size = new Size(ResourceLoader.lt(9176), ResourceLoader.lt(9180));
            this.SecondaryCaptionLabel.TabIndex = ResourceLoader.lt(9184);
            this.SecondaryCaptionLabel.Text = ResourceLoader2.oy(35074);
            this.TertiaryLabel.AutoSize = ResourceLoader.lt(9188) != 0;
            this.TertiaryLabel.Location = new Point(ResourceLoader.lt(9192), ResourceLoader.lt(9196));
            this.TertiaryLabel.Name = ResourceLoader2.oy(35099);
            this.TertiaryLabel.Size = new Size(ResourceLoader.lt(9200), ResourceLoader.lt(9204));
            this.TertiaryLabel.TabIndex = ResourceLoader.lt(9208);
            this.TertiaryLabel.Text = ResourceLoader2.oy(35114);
            this.PasswordBox.AutoFormat = (WebTextBox.AUTOFORMAT_SETTINGS)ResourceLoader.lt(9212);
            this.PasswordBox.BackColor = Color.White;
            this.PasswordBox.Backcolor1 = Color.White;
            this.PasswordBox.ConnectToListView = ResourceLoader.lt(9216) != 0;
            this.PasswordBox.CustomInputTypeString = null;
            this.PasswordBox.EnterColor = Color.White;
            this.PasswordBox.EnterFocusColor = Color.Lavender;
            this.PasswordBox.EnterForeColor = Color.Black;
            this.PasswordBox.ForeColor = Color.Black;
            this.PasswordBox.HelpString = "";
            this.PasswordBox.InputType = (WebTextBox.INPUTTYPES_SETTINGS)ResourceLoader.lt(9220);
            this.PasswordBox.IsValidated = ResourceLoader.lt(9224) != 0;
            this.PasswordBox.LeaveColor = Color.White;
            this.PasswordBox.LeaveFocusColor = Color.White;
            this.PasswordBox.LeaveForeColor = Color.Black;
            this.PasswordBox.ListView = null;
            this.PasswordBox.Location = new Point(ResourceLoader.lt(9228), ResourceLoader.lt(9232));
            this.PasswordBox.MandatoryColor = Color.LightGoldenrodYellow;
            this.PasswordBox.MandatoryField = ResourceLoader.lt(9236) != 0;
            this.PasswordBox.Max = ResourceLoader.zq(9240);
            this.PasswordBox.MaxLength = ResourceLoader.lt(9248);
            this.PasswordBox.Min = ResourceLoader.zq(9252);
            this.PasswordBox.Name = ResourceLoader2.oy(35149);
            this.PasswordBox.OnEnterBackMoveFocus = ResourceLoader.lt(9260) != 0;
            this.PasswordBox.OnLeftRightMoveFocus = ResourceLoader.lt(9264) != 0;
            this.PasswordBox.Precision = (WebTextBox.PRECISION_SETTINGS)ResourceLoader.lt(9268);
            this.PasswordBox.RegularExpression = null;
            this.PasswordBox.RegularExpressionErrorMessage = null;
            this.PasswordBox.SearchColumnIndex = ResourceLoader.lt(9272);
            this.PasswordBox.ShowHelp = ResourceLoader.lt(9276) != 0;
            this.PasswordBox.ShowMessage = ResourceLoader.lt(9280) != 0;
            this.PasswordBox.Size = new Size(ResourceLoader.lt(9284), ResourceLoader.lt(9288));
            this.PasswordBox.TabIndex = ResourceLoader.lt(9292);
            this.PasswordBox.Tag = ResourceLoader2.oy(34844);
            this.PrimaryCombo.AutoFormat = (WebCombo.AUTOFORMAT_SETTINGS)ResourceLoader.lt(9296);
            this.PrimaryCombo.BackColor = Color.White;
            tip2.BackColor = (long)ResourceLoader.lt(9300);
            tip2.Centered = ResourceLoader.lt(9304) != 0;
            tip2.DelayTime = ResourceLoader.lt(9308);
            tip2.ForeColor = (long)ResourceLoader.lt(9312);
            tip2.Icon = (NewCBToolTip.ttIconType)ResourceLoader.lt(9316);
            tip2.PopupOnDemand = ResourceLoader.lt(9320) != 0;
            tip2.Style = (NewCBToolTip.ttStyleEnum)ResourceLoader.lt(9324);
            tip2.TipFont = null;
            tip2.TipText = null;
            tip2.Title = null;
            tip2.VisibleTime = ResourceLoader.lt(9328);
            this.PrimaryCombo.BaloonToolTip = tip2;
            this.PrimaryCombo.DropDownStyle = (ComboBoxStyle)ResourceLoader.lt(9332);
            this.PrimaryCombo.EnterColor = Color.White;
            this.PrimaryCombo.EnterForeColor = Color.Black;
            this.PrimaryCombo.ForeColor = Color.Black;
            this.PrimaryCombo.FormattingEnabled = ResourceLoader.lt(9336) != 0;
            this.PrimaryCombo.LeaveColor = Color.White;
            this.PrimaryCombo.LeaveForeColor = Color.Black;
            this.PrimaryCombo.Location = new Point(ResourceLoader.lt(9340), ResourceLoader.lt(9344));
            this.PrimaryCombo.Name = ResourceLoader2.oy(35184);
            this.PrimaryCombo.Size = new Size(ResourceLoader.lt(9348), ResourceLoader.lt(9352));
            this.PrimaryCombo.TabIndex = ResourceLoader.lt(9356);
            this.PrimaryCombo.SelectedIndexChanged += new EventHandler(this.PrimaryCombo_SelectedIndexChanged);
            this.UserNameBox.AutoFormat = (WebTextBox.AUTOFORMAT_SETTINGS)ResourceLoader.lt(9360);
            this.UserNameBox.BackColor = Color.White;
            this.UserNameBox.Backcolor1 = Color.White;
            this.UserNameBox.ConnectToListView = ResourceLoader.lt(9364) != 0;
            this.UserNameBox.CustomInputTypeString = null;
            this.UserNameBox.EnterColor = Color.White;
            this.UserNameBox.EnterFocusColor = Color.Lavender;
            this.UserNameBox.EnterForeColor = Color.Black;
            this.UserNameBox.ForeColor = Color.Black;
            this.UserNameBox.HelpString = "";
            this.UserNameBox.InputType = (WebTextBox.INPUTTYPES_SETTINGS)ResourceLoader.lt(9368);
            this.UserNameBox.IsValidated = ResourceLoader.lt(9372) != 0;
            this.UserNameBox.LeaveColor = Color.White;
            this.UserNameBox.LeaveFocusColor = Color.White;
            this.UserNameBox.LeaveForeColor = Color.Black;
            this.UserNameBox.ListView = null;
            this.UserNameBox.Location = new Point(ResourceLoader.lt(9376), ResourceLoader.lt(9380));
            this.UserNameBox.MandatoryColor = Color.LightGoldenrodYellow;
            this.UserNameBox.MandatoryField = ResourceLoader.lt(9384) != 0;
            this.UserNameBox.Max = ResourceLoader.zq(9388);
            this.UserNameBox.MaxLength = ResourceLoader.lt(9396);
            this.UserNameBox.Min = ResourceLoader.zq(9400);
            this.UserNameBox.Name = ResourceLoader2.oy(35223);
            this.UserNameBox.OnEnterBackMoveFocus = ResourceLoader.lt(9408) != 0;
            this.UserNameBox.OnLeftRightMoveFocus = ResourceLoader.lt(9412) != 0;
            this.UserNameBox.PasswordChar = (char)ResourceLoader.lt(9416);
            this.UserNameBox.Precision = (WebTextBox.PRECISION_SETTINGS)ResourceLoader.lt(9420);
            this.UserNameBox.RegularExpression = null;
            this.UserNameBox.RegularExpressionErrorMessage = null;
            this.UserNameBox.SearchColumnIndex = ResourceLoader.lt(9424);
            this.UserNameBox.ShowHelp = ResourceLoader.lt(9428) != 0;
            this.UserNameBox.ShowMessage = ResourceLoader.lt(9432) != 0;
            this.UserNameBox.Size = new Size(ResourceLoader.lt(9436), ResourceLoader.lt(9440));
            this.UserNameBox.TabIndex = ResourceLoader.lt(9444);
            this.UserNameBox.Tag = ResourceLoader2.oy(34844);
            this.DisplayNameBox.AutoFormat = (WebTextBox.AUTOFORMAT_SETTINGS)ResourceLoader.lt(9448);
            this.DisplayNameBox.BackColor = Color.White;
            this.DisplayNameBox.Backcolor1 = Color.White;
            this.DisplayNameBox.ConnectToListView = ResourceLoader.lt(9452) != 0;
            this.DisplayNameBox.CustomInputTypeString = null;
            this.DisplayNameBox.Enabled = ResourceLoader.lt(9456) != 0;
            this.DisplayNameBox.EnterColor = Color.White;
            this.DisplayNameBox.EnterFocusColor = Color.Lavender;
            this.DisplayNameBox.EnterForeColor = Color.Black;
            this.DisplayNameBox.ForeColor = Color.Black;
            this.DisplayNameBox.HelpString = "";
            this.DisplayNameBox.InputType = (WebTextBox.INPUTTYPES_SETTINGS)ResourceLoader.lt(9460);
            this.DisplayNameBox.IsValidated = ResourceLoader.lt(9464) != 0;
            this.DisplayNameBox.LeaveColor = Color.White;
            this.DisplayNameBox.LeaveFocusColor = Color.White;
            this.DisplayNameBox.LeaveForeColor = Color.Black;
            this.DisplayNameBox.ListView = null;
            this.DisplayNameBox.Location = new Point(ResourceLoader.lt(9468), ResourceLoader.lt(9472));
            this.DisplayNameBox.MandatoryColor = Color.LightGoldenrodYellow;
            this.DisplayNameBox.MandatoryField = ResourceLoader.lt(9476) != 0;
            this.DisplayNameBox.Max = ResourceLoader.zq(9480);
            this.DisplayNameBox.MaxLength = ResourceLoader.lt(9488);
            this.DisplayNameBox.Min = ResourceLoader.zq(9492);
            this.DisplayNameBox.Name = ResourceLoader2.oy(35248);
            this.DisplayNameBox.OnEnterBackMoveFocus = ResourceLoader.lt(9500) != 0;
            this.DisplayNameBox.OnLeftRightMoveFocus = ResourceLoader.lt(9504) != 0;
            this.DisplayNameBox.Precision = (WebTextBox.PRECISION_SETTINGS)ResourceLoader.lt(9508);
            this.DisplayNameBox.ReadOnly = ResourceLoader.lt(9512) != 0;
            this.DisplayNameBox.RegularExpression = null;
            this.DisplayNameBox.RegularExpressionErrorMessage = null;
            this.DisplayNameBox.SearchColumnIndex = ResourceLoader.lt(9516);
            this.DisplayNameBox.ShowHelp = ResourceLoader.lt(9520) != 0;
            this.DisplayNameBox.ShowMessage = ResourceLoader.lt(9524) != 0;
            this.DisplayNameBox.Size = new Size(ResourceLoader.lt(9528), ResourceLoader.lt(9532));
            this.DisplayNameBox.TabIndex = ResourceLoader.lt(9536);
            this.DisplayNameBox.Tag = ResourceLoader2.oy(34844);
            this.UserNameLabel.AutoSize = ResourceLoader.lt(9540) != 0;
            this.UserNameLabel.Location = new Point(ResourceLoader.lt(9544), ResourceLoader.lt(9548));
            this.UserNameLabel.Name = ResourceLoader2.oy(35269);
            this.UserNameLabel.Size = new Size(ResourceLoader.lt(9552), ResourceLoader.lt(9556));
            this.UserNameLabel.TabIndex = ResourceLoader.lt(9560);
            this.UserNameLabel.Text = ResourceLoader2.oy(35074);
            this.PasswordLabel.AutoSize = ResourceLoader.lt(9564) != 0;
            this.PasswordLabel.Location = new Point(ResourceLoader.lt(9568), ResourceLoader.lt(9572));
            this.PasswordLabel.Name = ResourceLoader2.oy(35284);
            this.PasswordLabel.Size = new Size(ResourceLoader.lt(9576), ResourceLoader.lt(9580));
            this.PasswordLabel.TabIndex = ResourceLoader.lt(9584);
            this.PasswordLabel.Text = ResourceLoader2.oy(35299);
            this.PrimaryLabel.AutoSize = ResourceLoader.lt(9588) != 0;
            this.PrimaryLabel.Location = new Point(ResourceLoader.lt(9592), ResourceLoader.lt(9596));
            this.PrimaryLabel.Name = ResourceLoader2.oy(35332);
            this.PrimaryLabel.Size = new Size(ResourceLoader.lt(9600), ResourceLoader.lt(9604));
            this.PrimaryLabel.TabIndex = ResourceLoader.lt(9608);
            this.PrimaryLabel.Text = ResourceLoader2.oy(35347);
            this.SecondaryLabel.AutoSize = ResourceLoader.lt(9612) != 0;
            this.SecondaryLabel.Location = new Point(ResourceLoader.lt(9616), ResourceLoader.lt(9620));
            this.SecondaryLabel.Name = ResourceLoader2.oy(35366);
            this.SecondaryLabel.Size = new Size(ResourceLoader.lt(9624), ResourceLoader.lt(9628));
            this.SecondaryLabel.TabIndex = ResourceLoader.lt(9632);
            this.SecondaryLabel.Text = ResourceLoader2.oy(35381);
            this.CaptchaGroupBox.Controls.Add(this.VerifyButton);
            this.CaptchaGroupBox.Controls.Add(this.CaptchaLabel);
            this.CaptchaGroupBox.Controls.Add(this.CaptchaTextBox);
            this.CaptchaGroupBox.Controls.Add(this.CaptchaPictureBox);
            this.CaptchaGroupBox.Location = new Point(ResourceLoader.lt(9636), ResourceLoader.lt(9640));
            this.CaptchaGroupBox.Name = ResourceLoader2.oy(35396);
            this.CaptchaGroupBox.Size = new Size(ResourceLoader.lt(9644), ResourceLoader.lt(9648));
            this.CaptchaGroupBox.TabIndex = ResourceLoader.lt(9652);
            this.CaptchaGroupBox.TabStop = ResourceLoader.lt(9656) != 0;
            this.CaptchaGroupBox.Text = ResourceLoader2.oy(35415);
            this.CaptchaGroupBox.Visible = ResourceLoader.lt(9660) != 0;
            this.VerifyButton.cuteColor1 = Color.LightGray;
            this.VerifyButton.cuteColor2 = Color.DarkGray;
            this.VerifyButton.cuteFont = new Font(ResourceLoader2.oy(35476), ResourceLoader.zp(9664), (FontStyle)ResourceLoader.lt(9668));
            this.VerifyButton.cuteTransParent1 = ResourceLoader.lt(9672);
            this.VerifyButton.cuteTransParent2 = ResourceLoader.lt(9676);
            this.VerifyButton.Location = new Point(ResourceLoader.lt(9680), ResourceLoader.lt(9684));
            this.VerifyButton.Name = ResourceLoader2.oy(35491);
            this.VerifyButton.Size = new Size(ResourceLoader.lt(9688), ResourceLoader.lt(9692));
            this.VerifyButton.TabIndex = ResourceLoader.lt(9696);
            this.VerifyButton.Text = ResourceLoader2.oy(35514);
            this.VerifyButton.UseVisualStyleBackColor = ResourceLoader.lt(9700) != 0;
            this.VerifyButton.Click += new EventHandler(this.fnVerifyCaptcha);
            this.CaptchaLabel.AutoSize = ResourceLoader.lt(9704) != 0;
            this.CaptchaLabel.Font = new Font(ResourceLoader2.oy(28), ResourceLoader.zp(9708), (FontStyle)ResourceLoader.lt(9712), (GraphicsUnit)ResourceLoader.lt(9716), (byte)ResourceLoader.lt(9720));
            this.CaptchaLabel.Location = new Point(ResourceLoader.lt(9724), ResourceLoader.lt(9728));
            this.CaptchaLabel.Name = ResourceLoader2.oy(35581);
            this.CaptchaLabel.Size = new Size(ResourceLoader.lt(9732), ResourceLoader.lt(9736));
            this.CaptchaLabel.TabIndex = ResourceLoader.lt(9740);
            this.CaptchaLabel.Text = ResourceLoader2.oy(35594);
            this.CaptchaTextBox.Font = new Font(ResourceLoader2.oy(28), ResourceLoader.zp(9744), (FontStyle)ResourceLoader.lt(9748), (GraphicsUnit)ResourceLoader.lt(9752), (byte)ResourceLoader.lt(9756));
            this.CaptchaTextBox.Location = new Point(ResourceLoader.lt(9760), ResourceLoader.lt(9764));
            this.CaptchaTextBox.Name = ResourceLoader2.oy(35637);
            this.CaptchaTextBox.Size = new Size(ResourceLoader.lt(9768), ResourceLoader.lt(9772));
            this.CaptchaTextBox.TabIndex = ResourceLoader.lt(9776);
            this.CaptchaPictureBox.InitialImage = null;
            this.CaptchaPictureBox.Location = new Point(ResourceLoader.lt(9780), ResourceLoader.lt(9784));
            this.CaptchaPictureBox.Name = ResourceLoader2.oy(35660);
            this.CaptchaPictureBox.Size = new Size(ResourceLoader.lt(9788), ResourceLoader.lt(9792));
            this.CaptchaPictureBox.TabIndex = ResourceLoader.lt(9796);
            this.CaptchaPictureBox.TabStop = ResourceLoader.lt(9800) != 0;
            this.ButtonGroupBox.Controls.Add(this.CancelButton);
            this.ButtonGroupBox.Controls.Add(this.SubmitButton);
            this.ButtonGroupBox.Location = new Point(ResourceLoader.lt(9804), ResourceLoader.lt(9808));
            this.ButtonGroupBox.Name = ResourceLoader2.oy(35683);
            this.ButtonGroupBox.Size = new Size(ResourceLoader.lt(9812), ResourceLoader.lt(9816));
            this.ButtonGroupBox.TabIndex = ResourceLoader.lt(9820);
            this.ButtonGroupBox.TabStop = ResourceLoader.lt(9824) != 0;
            this.CancelButton.cuteColor1 = Color.LightGray;
            this.CancelButton.cuteColor2 = Color.DarkGray;
            this.CancelButton.cuteFont = new Font(ResourceLoader2.oy(35476), ResourceLoader.zp(9828), (FontStyle)ResourceLoader.lt(9832));
            this.CancelButton.cuteTransParent1 = ResourceLoader.lt(9836);
            this.CancelButton.cuteTransParent2 = ResourceLoader.lt(9840);
            this.CancelButton.Location = new Point(ResourceLoader.lt(9844), ResourceLoader.lt(9848));
            this.CancelButton.Name = ResourceLoader2.oy(35702);
            this.CancelButton.Size = new Size(ResourceLoader.lt(9852), ResourceLoader.lt(9856));
            this.CancelButton.TabIndex = ResourceLoader.lt(9860);
            this.CancelButton.Text = ResourceLoader2.oy(11207);
            this.CancelButton.UseVisualStyleBackColor = ResourceLoader.lt(9864) != 0;
            this.CancelButton.Click += new EventHandler(this.fnclosepost);
            this.SubmitButton.cuteColor1 = Color.LightGray;
            this.SubmitButton.cuteColor2 = Color.DarkGray;
            this.SubmitButton.cuteFont = new Font(ResourceLoader2.oy(35476), ResourceLoader.zp(9868), (FontStyle)ResourceLoader.lt(9872));
            this.SubmitButton.cuteTransParent1 = ResourceLoader.lt(9876);
            this.SubmitButton.cuteTransParent2 = ResourceLoader.lt(9880);
            this.SubmitButton.Location = new Point(ResourceLoader.lt(9884), ResourceLoader.lt(9888));
            this.SubmitButton.Name = ResourceLoader2.oy(35721);
            this.SubmitButton.Size = new Size(ResourceLoader.lt(9892), ResourceLoader.lt(9896));
            this.SubmitButton.TabIndex = ResourceLoader.lt(9900);
            this.SubmitButton.Text = ResourceLoader2.oy(35746);
            this.SubmitButton.UseVisualStyleBackColor = ResourceLoader.lt(9904) != 0;
            this.SubmitButton.Click += new EventHandler(this.fnPostRequest);
            base.AutoScaleDimensions = new SizeF(ResourceLoader.zp(9908), ResourceLoader.zp(9912));
            base.AutoScaleMode = (AutoScaleMode)ResourceLoader.lt(9916);
            base.ClientSize = new Size(ResourceLoader.lt(9920), ResourceLoader.lt(9924));
            base.Controls.Add(this.ButtonGroupBox);
            base.Controls.Add(this.CaptchaGroupBox);
            base.Controls.Add(this.UserGroupBox);
            base.Controls.Add(this.TitleLabel);
            base.Font = new Font(ResourceLoader2.oy(28), ResourceLoader.zp(9928), (FontStyle)ResourceLoader.lt(9932), (GraphicsUnit)ResourceLoader.lt(9936), (byte)ResourceLoader.lt(9940));
            base.KeyPreview = ResourceLoader.lt(9944) != 0;
            base.MaximizeBox = ResourceLoader.lt(9948) != 0;
            base.Name = ResourceLoader2.oy(35765);
            base.StartPosition = (FormStartPosition)ResourceLoader.lt(9952);
            this.Text = ResourceLoader2.oy(28561);
            base.Load += new EventHandler(this.Frm_CreateUserDIT_Load);
            this.UserGroupBox.ResumeLayout(ResourceLoader.lt(9956) != 0);
            this.UserGroupBox.PerformLayout();
            this.CaptchaGroupBox.ResumeLayout(ResourceLoader.lt(9960) != 0);
            this.CaptchaGroupBox.PerformLayout();
            ((ISupportInitialize)this.CaptchaPictureBox).EndInit();
            this.ButtonGroupBox.ResumeLayout(ResourceLoader.lt(9964) != 0);
            this.ResumeLayout(ResourceLoader.lt(9968) != 0);
            this.PerformLayout();
        }
    }
}
