namespace WindowsFormsApplication1
{
    partial class frm_preview
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.dataGridView1 = new System.Windows.Forms.DataGridView();
            this.lTANNo = new System.Windows.Forms.Label();
            this.lyear = new System.Windows.Forms.Label();
            this.lquarter = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).BeginInit();
            this.SuspendLayout();
            // 
            // dataGridView1
            // 
            this.dataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView1.Location = new System.Drawing.Point(4, 8);
            this.dataGridView1.Name = "dataGridView1";
            this.dataGridView1.Size = new System.Drawing.Size(934, 542);
            this.dataGridView1.TabIndex = 0;
            // 
            // lTANNo
            // 
            this.lTANNo.AutoSize = true;
            this.lTANNo.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lTANNo.Location = new System.Drawing.Point(44, 48);
            this.lTANNo.Name = "lTANNo";
            this.lTANNo.Size = new System.Drawing.Size(52, 26);
            this.lTANNo.TabIndex = 1;
            this.lTANNo.Text = "label1";
            // 
            // lyear
            // 
            this.lyear.AutoSize = true;
            this.lyear.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lyear.Location = new System.Drawing.Point(84, 88);
            this.lyear.Name = "lyear";
            this.lyear.Size = new System.Drawing.Size(92, 26);
            this.lyear.TabIndex = 2;
            this.lyear.Text = "label1";
            // 
            // lquarter
            // 
            this.lquarter.AutoSize = true;
            this.lquarter.Font = new System.Drawing.Font("Microsoft Sans Serif", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lquarter.Location = new System.Drawing.Point(124, 128);
            this.lquarter.Name = "lquarter";
            this.lquarter.Size = new System.Drawing.Size(120, 26);
            this.lquarter.TabIndex = 3;
            this.lquarter.Text = "label1";
            // 
            // frm_preview
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(942, 592);
            this.Controls.Add(this.lquarter);
            this.Controls.Add(this.lyear);
            this.Controls.Add(this.lTANNo);
            this.Controls.Add(this.dataGridView1);
            this.Name = "frm_preview";
            this.Text = "Statement Print Preview";
            this.TopMost = true;
            this.Load += new System.EventHandler(this.Form2_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.DataGridView dataGridView1;
        private System.Windows.Forms.Label lTANNo;
        private System.Windows.Forms.Label lyear;
        private System.Windows.Forms.Label lquarter;
    }
}
