/*
 * Edits one portal's user name and password, which are stored together as a single Triple DES text
 * in Config\<DetailsFor>.txt. On Load the file is decrypted and split at '^' into the two boxes.
 * Save encrypts user^password back over the file and closes the form. DetailsFor must be set
 * before the form loads, because both the title and the file name come from it.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace WindowsApplication1
{
    /// <summary>
    /// The user name and password of a portal (DetailsFor: TRACES or INSIGHT), kept encrypted in
    /// Config\&lt;DetailsFor&gt;.txt.
    /// </summary>
    public class frm_TracesDetails : Form
    {
        private readonly TextBox txt_User = new TextBox();
        private readonly TextBox txt_Password = new TextBox();

        public string DetailsFor { get; set; }

        public frm_TracesDetails()
        {
            Label lblUser = new Label();
            lblUser.Text = "User ID";
            lblUser.SetBounds(12, 15, 80, 20);
            txt_User.SetBounds(100, 12, 180, 20);
            Label lblPassword = new Label();
            lblPassword.Text = "Password";
            lblPassword.SetBounds(12, 43, 80, 20);
            txt_Password.SetBounds(100, 40, 180, 20);
            txt_Password.PasswordChar = '*';
            Button btn_Save = new Button();
            btn_Save.Text = "Save";
            btn_Save.SetBounds(205, 72, 75, 25);
            // Only the user name is trimmed; the password is saved exactly as typed.
            btn_Save.Click += (s, e) => { SaveCredsInFiles(txt_User.Text.Trim(), txt_Password.Text); Close(); };
            Controls.AddRange(new Control[] { lblUser, txt_User, lblPassword, txt_Password, btn_Save });
            ClientSize = new Size(292, 108);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            Load += (s, e) =>
            {
                Text = DetailsFor + " Details";
                // A missing file, or one that won't decrypt, gives "", which Split turns into a
                // single empty item, so both boxes start empty.
                string[] creds = cls_static.Decrypt(ReadCreds(), "<ENCRYPTION_KEY>").Split('^');
                txt_User.Text = creds[0];
                txt_Password.Text = creds.Length > 1 ? creds[1] : "";
            };
        }

        private string CredsFile
        {
            get { return Application.StartupPath + "\\Config\\" + DetailsFor + ".txt"; }
        }

        private string ReadCreds()
        {
            return File.Exists(CredsFile) ? File.ReadAllText(CredsFile) : "";
        }

        public void SaveCredsInFiles(string user, string password)
        {
            // Config is created first because WriteAllText fails when the folder is missing;
            // CreateDirectory does nothing if the folder already exists.
            Directory.CreateDirectory(Application.StartupPath + "\\Config");
            File.WriteAllText(CredsFile, cls_static.Encrypt(user + "^" + password, "<ENCRYPTION_KEY>"));
        }
    }
}
