/*
 * Builds a fixed dialog in code that says the CD key in cls_static.cdkey is not activated and
 * offers two ways out. Activate starts a fresh copy of the program and ends this one; Exit only
 * closes the dialog.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace WindowsApplication1
{
    /// <summary>
    /// Shown when the CD key could not be activated: it names the key and offers to try the
    /// activation again.
    /// </summary>
    public class frm_TDSRegister : Form
    {
        public frm_TDSRegister()
        {
            Label lbl = new Label();
            lbl.Name = "lbl_Message";
            // The key is read once, when the form is constructed, so cls_static.cdkey must already
            // be set by then.
            lbl.Text = "CD Key " + cls_static.cdkey + " is not activated." + Environment.NewLine + "Please check your internet connection or contact the vendor.";
            lbl.SetBounds(12, 12, 370, 40);
            Button btn_Retry = new Button();
            btn_Retry.Text = "Activate";
            btn_Retry.SetBounds(215, 65, 75, 25);
            // The new process is started before Environment.Exit(0), so activation is retried by a
            // full restart rather than inside this form.
            btn_Retry.Click += (s, e) => { Process.Start(Application.ExecutablePath); Environment.Exit(0); };
            Button btn_Exit = new Button();
            btn_Exit.Text = "Exit";
            btn_Exit.SetBounds(300, 65, 75, 25);
            btn_Exit.Click += (s, e) => Close();
            Controls.AddRange(new Control[] { lbl, btn_Retry, btn_Exit });
            ClientSize = new Size(390, 105);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "WEB-TDS ADP Registration";
        }
    }
}
