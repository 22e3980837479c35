/*
 * Borderless progress window. Its Stop button sets the shared GeneralModule.ExitProcess flag,
 * which the download loop checks after each chunk it reads, to abort the transfer.
 */
using System;
using System.Windows.Forms;

namespace PatchDownloader
{
    public partial class Frm_ProgressBar : Form
    {
        /// <summary>
        /// Constructor
        /// </summary>
        public Frm_ProgressBar()
        {
            InitializeComponent();
        }        

        private void Btn_Stop_Click(object sender, EventArgs e)
        {           
            // Yes sets the flag and No clears it, so a later No undoes an earlier Yes if the
            // download loop has not yet seen the flag.
            if(MessageBox.Show ("Do you want to Stop the download Process?", "Webtel ERP Updater!",MessageBoxButtons.YesNo,MessageBoxIcon.Question) == DialogResult.Yes)
            {
                GeneralModule.ExitProcess = true;
            }
            else
            {
                GeneralModule.ExitProcess = false;
            }

            
        }

        private void btn_Minimize_Click(object sender, EventArgs e)
        {
            WindowState = FormWindowState.Minimized;

           
        }

        private void Frm_ProgressBar_Load(object sender, EventArgs e)
        {
            
        }
    }
}
