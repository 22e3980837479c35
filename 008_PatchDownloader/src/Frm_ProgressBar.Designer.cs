namespace PatchDownloader
{
    partial class Frm_ProgressBar
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.Label1 = new System.Windows.Forms.Label();
            this.Btn_Stop = new System.Windows.Forms.Button();
            this.btn_Minimize = new System.Windows.Forms.Button();
            this.PBar = new PRGB.ProgressBar();
            this.SuspendLayout();
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(12, 9);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(39, 13);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "Label1";
            // 
            // Btn_Stop
            // 
            this.Btn_Stop.BackColor = System.Drawing.Color.Transparent;
            this.Btn_Stop.Location = new System.Drawing.Point(254, 60);
            this.Btn_Stop.Name = "Btn_Stop";
            this.Btn_Stop.Size = new System.Drawing.Size(75, 23);
            this.Btn_Stop.TabIndex = 2;
            this.Btn_Stop.Text = "Stop";
            this.Btn_Stop.UseVisualStyleBackColor = false;
            this.Btn_Stop.Click += new System.EventHandler(this.Btn_Stop_Click);
            // 
            // btn_Minimize
            // 
            this.btn_Minimize.BackColor = System.Drawing.Color.Transparent;
            this.btn_Minimize.Location = new System.Drawing.Point(173, 60);
            this.btn_Minimize.Name = "btn_Exit";
            this.btn_Minimize.Size = new System.Drawing.Size(75, 23);
            this.btn_Minimize.TabIndex = 3;
            this.btn_Minimize.Text = "Minimize";
            this.btn_Minimize.UseVisualStyleBackColor = false;
            this.btn_Minimize.Click += new System.EventHandler(this.btn_Minimize_Click);
            // 
            // PBar
            // 
            this.PBar.BackColor = System.Drawing.Color.Transparent;
            this.PBar.Location = new System.Drawing.Point(12, 28);
            this.PBar.Name = "PBar";
            this.PBar.Size = new System.Drawing.Size(317, 23);
            this.PBar.StartColor = System.Drawing.Color.FromArgb(0, 0, 192);
            this.PBar.TabIndex = 1;
            // 
            // Frm_ProgressBar
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(341, 95);
            this.Controls.Add(this.btn_Minimize);
            this.Controls.Add(this.Btn_Stop);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.PBar);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "Frm_ProgressBar";
            this.Text = "Download Progress";
            this.Load += new System.EventHandler(this.Frm_ProgressBar_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        public System.Windows.Forms.Label Label1;
        public PRGB.ProgressBar PBar;
        private System.Windows.Forms.Button Btn_Stop;
        private System.Windows.Forms.Button btn_Minimize;
    }
}
