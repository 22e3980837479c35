namespace tdscpcutility
{
    partial class FrmSPAN : global::System.Windows.Forms.Form
    {
        private global::System.ComponentModel.IContainer components = null;

        /// <summary>
        ///  Clean up any resources being used.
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
        ///  Required method for Designer support - do not modify
        ///  the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.picCaptcha = new global::System.Windows.Forms.PictureBox();
            this.txtCaptchaText = new global::System.Windows.Forms.TextBox();
            this.btnSave = new global::System.Windows.Forms.Button();
            this.refreshButton = new global::System.Windows.Forms.Button();
            this.BackBtn = new global::System.Windows.Forms.Button();
            ((global::System.ComponentModel.ISupportInitialize)(this.picCaptcha)).BeginInit();
            this.SuspendLayout();
            // 
            // picCaptcha
            // 
            this.picCaptcha.Location = new global::System.Drawing.Point(25, 30);
            this.picCaptcha.Name = "picCaptcha";
            this.picCaptcha.Size = new global::System.Drawing.Size(219, 47);
            this.picCaptcha.TabIndex = 0;
            this.picCaptcha.TabStop = false;
            // 
            // txtCaptchaText
            // 
            this.txtCaptchaText.Location = new global::System.Drawing.Point(262, 41);
            this.txtCaptchaText.Name = "txtCaptchaText";
            this.txtCaptchaText.Size = new global::System.Drawing.Size(140, 22);
            this.txtCaptchaText.TabIndex = 1;
            this.txtCaptchaText.TextChanged += new global::System.EventHandler(this.txtCaptchaText_TextChanged);
            // 
            // btnSave
            // 
            this.btnSave.Location = new global::System.Drawing.Point(419, 33);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new global::System.Drawing.Size(41, 35);
            this.btnSave.TabIndex = 2;
            this.btnSave.Text = "K";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new global::System.EventHandler(this.btnSave_Click);
            // 
            // refreshButton
            // 
            this.refreshButton.Image = global::App.Resources.ImageResources.refresh1;
            this.refreshButton.Location = new global::System.Drawing.Point(466, 33);
            this.refreshButton.Name = "btnRefresh";
            this.refreshButton.Size = new global::System.Drawing.Size(41, 35);
            this.refreshButton.TabIndex = 3;
            this.refreshButton.Text = "R";
            this.refreshButton.UseVisualStyleBackColor = true;
            this.refreshButton.Click += new global::System.EventHandler(this.btnRefresh_Click);
            // 
            // BackBtn
            // 
            this.BackBtn.Location = new global::System.Drawing.Point(513, 33);
            this.BackBtn.Name = "BackBtn";
            this.BackBtn.Size = new global::System.Drawing.Size(41, 35);
            this.BackBtn.TabIndex = 4;
            this.BackBtn.Text = "<-B";
            this.BackBtn.UseVisualStyleBackColor = true;
            this.BackBtn.Click += new global::System.EventHandler(this.BackBtn_Click);
            // 
            // frmSPAN
            // 
            this.AutoScaleDimensions = new global::System.Drawing.SizeF(8F, 16F);
            this.AutoScaleMode = global::System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new global::System.Drawing.Size(595, 115);
            this.Controls.Add(this.BackBtn);
            this.Controls.Add(this.refreshButton);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.txtCaptchaText);
            this.Controls.Add(this.picCaptcha);
            this.Name = "frmSPAN";
            this.StartPosition = global::System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Save Captcha Text";
            this.Load += new global::System.EventHandler(this.Page_Load);
            ((global::System.ComponentModel.ISupportInitialize)(this.picCaptcha)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private global::System.Windows.Forms.PictureBox picCaptcha;
        private global::System.Windows.Forms.TextBox txtCaptchaText;
        private global::System.Windows.Forms.Button btnSave;
        internal global::System.Windows.Forms.Button refreshButton;
        private global::System.Windows.Forms.Button BackBtn;
    }
}
