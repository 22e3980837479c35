/*
 * Asks for a CD key while the program has no licence file and writes it to
 * Settings\RegDefault.ini. It then restarts the program so the next start can read the key and
 * activate it online. The form is built in code: Enter presses Register, and Exit closes the form
 * without writing anything.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace WindowsApplication1
{
    /// <summary>
    /// Shown while no licence file exists: the CD key entered here is written to
    /// Settings\RegDefault.ini and the program starts again to activate it online.
    /// </summary>
    public class frm_register : Form
    {
        private readonly TextBox txt_CDKey = new TextBox();

        public frm_register()
        {
            PictureBox logo = new PictureBox();
            logo.Image = Properties.Resources.logo1;
            logo.SetBounds(12, 12, 30, 30);
            Label lbl = new Label();
            lbl.Text = "WEB-TDS ADP is not registered. Enter your CD Key:";
            lbl.SetBounds(50, 18, 330, 20);
            txt_CDKey.Name = "txt_CDKey";
            txt_CDKey.SetBounds(50, 45, 320, 20);
            Button btn_Register = new Button();
            btn_Register.Name = "btn_Register";
            btn_Register.Text = "Register";
            btn_Register.SetBounds(215, 80, 75, 25);
            btn_Register.Click += btn_Register_Click;
            Button btn_Exit = new Button();
            btn_Exit.Text = "Exit";
            btn_Exit.SetBounds(300, 80, 75, 25);
            btn_Exit.Click += (s, e) => Close();
            Controls.AddRange(new Control[] { logo, lbl, txt_CDKey, btn_Register, btn_Exit });
            AcceptButton = btn_Register;
            ClientSize = new Size(390, 120);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "WEB-TDS ADP Registration";
        }

        private void btn_Register_Click(object sender, EventArgs e)
        {
            // A blank or all-space key is refused before any file is touched.
            if (txt_CDKey.Text.Trim().Length == 0)
            {
                MessageBox.Show("Please enter the CD Key.", "WEB-ADP");
                return;
            }
            Directory.CreateDirectory(Application.StartupPath + "\\Settings");
            // This replaces any earlier RegDefault.ini with just the trimmed key and a newline.
            // With no third line there is no saved registration id, so
            // cls_static.CheckRegistration returns false for this file until activation adds one.
            File.WriteAllText(Application.StartupPath + "\\Settings\\RegDefault.ini", txt_CDKey.Text.Trim() + Environment.NewLine);
            cls_static.WriteLog("CD key saved for activation");
            // The new copy is started before this one exits, so the saved key is picked up on a
            // clean start.
            Process.Start(Application.ExecutablePath);
            Environment.Exit(0);
        }
    }
}
