using System;
using System.Drawing;
using System.Windows.Forms;

namespace testRequest
{
    /// <summary>
    /// Asks the user for the one-time code that the portal sent; otp_value holds what was typed
    /// once the dialog is closed with OK.
    /// </summary>
    public class Frm_OTP : Form
    {
        Label lblNotes = new Label();
        TextBox txtOTP = new TextBox();
        Button btnOK = new Button();
        public string otp_value = "";

        public string otp_Notes
        {
            get { return lblNotes.Text; }
            set { lblNotes.Text = value; }
        }

        public Frm_OTP()
        {
            Text = "Enter OTP";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            MaximizeBox = false;
            MinimizeBox = false;
            ClientSize = new Size(300, 110);
            lblNotes.SetBounds(12, 10, 276, 20);
            lblNotes.Text = "Enter the OTP sent to your registered mobile number";
            txtOTP.SetBounds(12, 38, 276, 20);
            txtOTP.Name = "txtOTP";
            btnOK.SetBounds(213, 72, 75, 25);
            btnOK.Text = "OK";
            btnOK.Click += btnOK_Click;
            Controls.AddRange(new Control[] { lblNotes, txtOTP, btnOK });
            AcceptButton = btnOK;
        }

        void btnOK_Click(object sender, EventArgs e)
        {
            otp_value = txtOTP.Text.Trim();
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}
