/*
 * Dialog that edits the proxy settings file. The form is built in code from parallel arrays. Load
 * fills the boxes from the file, and Save checks the port, then writes all five values back as
 * child elements of root for GeneralModule.GetProxyConfigDetails to read.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Xml;

namespace PatchDownloader
{
    /// <summary>
    /// Proxy settings for the downloads, kept in Settings\proxySetting.xml (root/name, port,
    /// username, password, domain) and read back by GeneralModule.GetProxyConfigDetails.
    /// </summary>
    public partial class frm_ProxySettings : Form
    {
        /// <summary>
        /// The three arrays line up by index, and the code reaches boxes by position (0 address, 1
        /// port, 3 password), so their order must not change.
        /// </summary>
        private readonly string[] fields = { "name", "port", "username", "password", "domain" };
        private readonly string[] captions = { "Proxy Address", "Port", "User Name", "Password", "Domain" };
        private readonly TextBox[] boxes = new TextBox[5];
        private Button btn_Save;
        private Button btn_Cancel;

        public frm_ProxySettings()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            for (int i = 0; i < fields.Length; i++)
            {
                Label lbl = new Label();
                lbl.Text = captions[i];
                lbl.Location = new System.Drawing.Point(12, 15 + i * 28);
                lbl.Size = new System.Drawing.Size(100, 20);
                boxes[i] = new TextBox();
                boxes[i].Name = "txt_" + fields[i];
                boxes[i].Location = new System.Drawing.Point(120, 12 + i * 28);
                boxes[i].Size = new System.Drawing.Size(200, 20);
                this.Controls.Add(lbl);
                this.Controls.Add(boxes[i]);
            }
            boxes[3].PasswordChar = '*';
            this.btn_Save = new Button();
            this.btn_Save.Text = "Save";
            this.btn_Save.Location = new System.Drawing.Point(164, 155);
            this.btn_Save.Click += new System.EventHandler(this.btn_Save_Click);
            this.btn_Cancel = new Button();
            this.btn_Cancel.Text = "Cancel";
            this.btn_Cancel.Location = new System.Drawing.Point(245, 155);
            this.btn_Cancel.DialogResult = DialogResult.Cancel;
            this.Controls.Add(this.btn_Save);
            this.Controls.Add(this.btn_Cancel);
            this.AcceptButton = this.btn_Save;
            this.CancelButton = this.btn_Cancel;
            this.ClientSize = new System.Drawing.Size(334, 190);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frm_ProxySettings";
            this.Text = "Proxy Settings";
            this.Load += new System.EventHandler(this.frm_ProxySettings_Load);
            this.ResumeLayout(false);
        }

        private void frm_ProxySettings_Load(object sender, EventArgs e)
        {
            if (File.Exists(GeneralModule.ProxySettingFile))
            {
                XmlDocument doc = new XmlDocument();
                doc.Load(GeneralModule.ProxySettingFile);
                for (int i = 0; i < fields.Length; i++)
                {
                    XmlNode node = doc.SelectSingleNode("root/" + fields[i]);
                    // A missing element leaves its box empty instead of failing the load.
                    boxes[i].Text = node == null ? "" : node.InnerText;
                }
            }
        }

        private void btn_Save_Click(object sender, EventArgs e)
        {
            int port;
            // The port is checked only when an address is given. An empty address saves as it is,
            // and GetProxyConfigDetails then returns false. A port of 0 passes here but is
            // likewise treated as no proxy.
            if (boxes[0].Text.Trim() != "" && !int.TryParse(boxes[1].Text, out port))
            {
                MessageBox.Show("Please enter a valid port number.", "Proxy Settings");
                return;
            }
            XmlDocument doc = new XmlDocument();
            doc.PreserveWhitespace = true;
            XmlElement root = doc.CreateElement("root");
            doc.AppendChild(root);
            for (int i = 0; i < fields.Length; i++)
            {
                root.AppendChild(doc.CreateElement(fields[i])).InnerText = boxes[i].Text.Trim();
            }
            // Creates the Settings folder on first save, because saving into a folder that does
            // not exist fails.
            Directory.CreateDirectory(Path.GetDirectoryName(GeneralModule.ProxySettingFile));
            doc.Save(GeneralModule.ProxySettingFile);
            // Setting the result closes the dialog with OK when it is shown modally.
            this.DialogResult = DialogResult.OK;
        }
    }
}
