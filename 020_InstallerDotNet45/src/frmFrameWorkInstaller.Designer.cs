namespace Installer_DotNet4_5
{
    partial class frmFrameWorkInstaller
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.pgBar = new System.Windows.Forms.ProgressBar();
            this.lblProgressBar = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // pgBar
            // 
            this.pgBar.Location = new System.Drawing.Point(12, 22);
            this.pgBar.Name = "pgBar";
            this.pgBar.Size = new System.Drawing.Size(461, 23);
            this.pgBar.TabIndex = 0;
            this.pgBar.Visible = false;
            // 
            // lblProgressBar
            // 
            this.lblProgressBar.AutoSize = true;
            this.lblProgressBar.Location = new System.Drawing.Point(9, 3);
            this.lblProgressBar.Name = "lblProgressBar";
            this.lblProgressBar.Size = new System.Drawing.Size(133, 13);
            this.lblProgressBar.TabIndex = 1;
            this.lblProgressBar.Text = "Downloading Complete 0%";
            this.lblProgressBar.Visible = false;
            // 
            // frmFrameWorkInstaller
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(485, 60);
            this.Controls.Add(this.lblProgressBar);
            this.Controls.Add(this.pgBar);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmFrameWorkInstaller";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Install .NET Framework";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmFrameWorkInstaller_FormClosing);
            this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.frmFrameWorkInstaller_KeyDown);
            this.Load += new System.EventHandler(this.frmFrameWorkInstaller_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.Windows.Forms.ProgressBar pgBar;
        private System.Windows.Forms.Label lblProgressBar;
    }
}
