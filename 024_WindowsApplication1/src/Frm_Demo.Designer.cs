using System.ComponentModel;
using System;
using System.Drawing;
using System.Data.OleDb;
using System.Windows.Forms;

namespace WindowsApplication1
{
    public partial class Frm_Demo : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components = null;

        //Form overrides dispose to clean up the component list.
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }


        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Frm_Demo));
            this.GroupBox8 = new System.Windows.Forms.GroupBox();
            this.pictureBox6 = new System.Windows.Forms.PictureBox();
            this.lbl_DelayInDeposit_Interest = new System.Windows.Forms.Label();
            this.Label45 = new System.Windows.Forms.Label();
            this.GroupBox7 = new System.Windows.Forms.GroupBox();
            this.pictureBox7 = new System.Windows.Forms.PictureBox();
            this.lbl_DelayInDeduction_Interest = new System.Windows.Forms.Label();
            this.Label47 = new System.Windows.Forms.Label();
            this.GroupBox6 = new System.Windows.Forms.GroupBox();
            this.pictureBox5 = new System.Windows.Forms.PictureBox();
            this.lbl_Others_NumOfRecords = new System.Windows.Forms.Label();
            this.Label36 = new System.Windows.Forms.Label();
            this.lbl_Others_Shortfall = new System.Windows.Forms.Label();
            this.Label38 = new System.Windows.Forms.Label();
            this.lbl_Others_TDSToBeDeducted = new System.Windows.Forms.Label();
            this.Label40 = new System.Windows.Forms.Label();
            this.lbl_Others_TDSDeducted = new System.Windows.Forms.Label();
            this.Label42 = new System.Windows.Forms.Label();
            this.Label43 = new System.Windows.Forms.Label();
            this.GroupBox5 = new System.Windows.Forms.GroupBox();
            this.pictureBox4 = new System.Windows.Forms.PictureBox();
            this.lbl_InvalidPAN_NumOfRecords = new System.Windows.Forms.Label();
            this.Label5 = new System.Windows.Forms.Label();
            this.lbl_InvalidPAN_Shortfall = new System.Windows.Forms.Label();
            this.Label8 = new System.Windows.Forms.Label();
            this.lbl_InvalidPAN_TDSToBeDeducted = new System.Windows.Forms.Label();
            this.Label10 = new System.Windows.Forms.Label();
            this.lbl_InvalidPAN_TDSDeducted = new System.Windows.Forms.Label();
            this.Label33 = new System.Windows.Forms.Label();
            this.Label34 = new System.Windows.Forms.Label();
            this.GroupBox4 = new System.Windows.Forms.GroupBox();
            this.pictureBox8 = new System.Windows.Forms.PictureBox();
            this.lbl_NumOfChallans = new System.Windows.Forms.Label();
            this.Label29 = new System.Windows.Forms.Label();
            this.lbl_ChallanAmt = new System.Windows.Forms.Label();
            this.Label31 = new System.Windows.Forms.Label();
            this.GroupBox3 = new System.Windows.Forms.GroupBox();
            this.pictureBox3 = new System.Windows.Forms.PictureBox();
            this.lbl_TotalFee = new System.Windows.Forms.Label();
            this.Label21 = new System.Windows.Forms.Label();
            this.lbl_FeePerDay = new System.Windows.Forms.Label();
            this.Label23 = new System.Windows.Forms.Label();
            this.lbl_Date = new System.Windows.Forms.Label();
            this.Label25 = new System.Windows.Forms.Label();
            this.lbl_NumOfDays = new System.Windows.Forms.Label();
            this.Label27 = new System.Windows.Forms.Label();
            this.Label7 = new System.Windows.Forms.Label();
            this.GroupBox2 = new System.Windows.Forms.GroupBox();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.lbl_Form = new System.Windows.Forms.Label();
            this.Label19 = new System.Windows.Forms.Label();
            this.lbl_Quarter = new System.Windows.Forms.Label();
            this.Label17 = new System.Windows.Forms.Label();
            this.lbl_TAN = new System.Windows.Forms.Label();
            this.Label15 = new System.Windows.Forms.Label();
            this.lbl_FinancialYear = new System.Windows.Forms.Label();
            this.Label13 = new System.Windows.Forms.Label();
            this.lbl_NameOfDeductor = new System.Windows.Forms.Label();
            this.Label3 = new System.Windows.Forms.Label();
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.lbl_TDSDefaultSnapShot = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.timer2 = new System.Windows.Forms.Timer(this.components);
            this.groupBox9 = new System.Windows.Forms.GroupBox();
            this.lbl_PANCount = new System.Windows.Forms.Label();
            this.progressBar1 = new System.Windows.Forms.ProgressBar();
            this.btn_register = new System.Windows.Forms.Button();
            this.button1 = new System.Windows.Forms.Button();
            this.btn_Path = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.GroupBox8.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.pictureBox6).BeginInit();
            this.GroupBox7.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.pictureBox7).BeginInit();
            this.GroupBox6.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.pictureBox5).BeginInit();
            this.GroupBox5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.pictureBox4).BeginInit();
            this.GroupBox4.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.pictureBox8).BeginInit();
            this.GroupBox3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.pictureBox3).BeginInit();
            this.GroupBox2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.pictureBox2).BeginInit();
            this.GroupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)this.pictureBox1).BeginInit();
            this.groupBox9.SuspendLayout();
            this.SuspendLayout();
            // 
            // GroupBox8
            // 
            this.GroupBox8.Controls.Add(this.pictureBox6);
            this.GroupBox8.Controls.Add(this.lbl_DelayInDeposit_Interest);
            this.GroupBox8.Controls.Add(this.Label45);
            this.GroupBox8.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.GroupBox8.Location = new System.Drawing.Point(405, 384);
            this.GroupBox8.Name = "GroupBox8";
            this.GroupBox8.Size = new System.Drawing.Size(377, 58);
            this.GroupBox8.TabIndex = 15;
            this.GroupBox8.TabStop = false;
            this.GroupBox8.Text = "Delay In Deposit";
            // 
            // pictureBox6
            // 
            this.pictureBox6.Location = new System.Drawing.Point(330, 16);
            this.pictureBox6.Name = "pictureBox6";
            this.pictureBox6.Size = new System.Drawing.Size(32, 32);
            this.pictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox6.TabIndex = 25;
            this.pictureBox6.TabStop = false;
            // 
            // lbl_DelayInDeposit_Interest
            // 
            this.lbl_DelayInDeposit_Interest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_DelayInDeposit_Interest.Location = new System.Drawing.Point(207, 22);
            this.lbl_DelayInDeposit_Interest.Name = "lbl_DelayInDeposit_Interest";
            this.lbl_DelayInDeposit_Interest.Size = new System.Drawing.Size(106, 23);
            this.lbl_DelayInDeposit_Interest.TabIndex = 24;
            this.lbl_DelayInDeposit_Interest.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label45
            // 
            this.Label45.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label45.Location = new System.Drawing.Point(8, 21);
            this.Label45.Name = "Label45";
            this.Label45.Size = new System.Drawing.Size(193, 27);
            this.Label45.TabIndex = 23;
            this.Label45.Text = "Interest Payable from date of deduction to date of deposit";
            // 
            // GroupBox7
            // 
            this.GroupBox7.Controls.Add(this.pictureBox7);
            this.GroupBox7.Controls.Add(this.lbl_DelayInDeduction_Interest);
            this.GroupBox7.Controls.Add(this.Label47);
            this.GroupBox7.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.GroupBox7.Location = new System.Drawing.Point(11, 384);
            this.GroupBox7.Name = "GroupBox7";
            this.GroupBox7.Size = new System.Drawing.Size(377, 58);
            this.GroupBox7.TabIndex = 14;
            this.GroupBox7.TabStop = false;
            this.GroupBox7.Text = "Delay In Deduction";
            // 
            // pictureBox7
            // 
            this.pictureBox7.Location = new System.Drawing.Point(335, 17);
            this.pictureBox7.Name = "pictureBox7";
            this.pictureBox7.Size = new System.Drawing.Size(32, 32);
            this.pictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox7.TabIndex = 25;
            this.pictureBox7.TabStop = false;
            // 
            // lbl_DelayInDeduction_Interest
            // 
            this.lbl_DelayInDeduction_Interest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_DelayInDeduction_Interest.Location = new System.Drawing.Point(217, 22);
            this.lbl_DelayInDeduction_Interest.Name = "lbl_DelayInDeduction_Interest";
            this.lbl_DelayInDeduction_Interest.Size = new System.Drawing.Size(94, 23);
            this.lbl_DelayInDeduction_Interest.TabIndex = 24;
            this.lbl_DelayInDeduction_Interest.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label47
            // 
            this.Label47.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label47.Location = new System.Drawing.Point(4, 21);
            this.Label47.Name = "Label47";
            this.Label47.Size = new System.Drawing.Size(220, 27);
            this.Label47.TabIndex = 23;
            this.Label47.Text = "Interest Payable from date of payment/credit to date of deduction";
            // 
            // GroupBox6
            // 
            this.GroupBox6.Controls.Add(this.pictureBox5);
            this.GroupBox6.Controls.Add(this.lbl_Others_NumOfRecords);
            this.GroupBox6.Controls.Add(this.Label36);
            this.GroupBox6.Controls.Add(this.lbl_Others_Shortfall);
            this.GroupBox6.Controls.Add(this.Label38);
            this.GroupBox6.Controls.Add(this.lbl_Others_TDSToBeDeducted);
            this.GroupBox6.Controls.Add(this.Label40);
            this.GroupBox6.Controls.Add(this.lbl_Others_TDSDeducted);
            this.GroupBox6.Controls.Add(this.Label42);
            this.GroupBox6.Controls.Add(this.Label43);
            this.GroupBox6.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.GroupBox6.Location = new System.Drawing.Point(11, 326);
            this.GroupBox6.Name = "GroupBox6";
            this.GroupBox6.Size = new System.Drawing.Size(771, 51);
            this.GroupBox6.TabIndex = 13;
            this.GroupBox6.TabStop = false;
            this.GroupBox6.Text = "Short Deduction Others";
            // 
            // pictureBox5
            // 
            this.pictureBox5.Location = new System.Drawing.Point(724, 12);
            this.pictureBox5.Name = "pictureBox5";
            this.pictureBox5.Size = new System.Drawing.Size(32, 32);
            this.pictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox5.TabIndex = 25;
            this.pictureBox5.TabStop = false;
            // 
            // lbl_Others_NumOfRecords
            // 
            this.lbl_Others_NumOfRecords.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_Others_NumOfRecords.Location = new System.Drawing.Point(669, 18);
            this.lbl_Others_NumOfRecords.Name = "lbl_Others_NumOfRecords";
            this.lbl_Others_NumOfRecords.Size = new System.Drawing.Size(39, 23);
            this.lbl_Others_NumOfRecords.TabIndex = 24;
            this.lbl_Others_NumOfRecords.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label36
            // 
            this.Label36.AutoSize = true;
            this.Label36.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label36.Location = new System.Drawing.Point(570, 23);
            this.Label36.Name = "Label36";
            this.Label36.Size = new System.Drawing.Size(93, 13);
            this.Label36.TabIndex = 23;
            this.Label36.Text = "No. of Records";
            // 
            // lbl_Others_Shortfall
            // 
            this.lbl_Others_Shortfall.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_Others_Shortfall.Location = new System.Drawing.Point(487, 18);
            this.lbl_Others_Shortfall.Name = "lbl_Others_Shortfall";
            this.lbl_Others_Shortfall.Size = new System.Drawing.Size(82, 23);
            this.lbl_Others_Shortfall.TabIndex = 22;
            this.lbl_Others_Shortfall.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label38
            // 
            this.Label38.AutoSize = true;
            this.Label38.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label38.Location = new System.Drawing.Point(425, 23);
            this.Label38.Name = "Label38";
            this.Label38.Size = new System.Drawing.Size(54, 13);
            this.Label38.TabIndex = 21;
            this.Label38.Text = "Shortfall";
            // 
            // lbl_Others_TDSToBeDeducted
            // 
            this.lbl_Others_TDSToBeDeducted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_Others_TDSToBeDeducted.Location = new System.Drawing.Point(328, 18);
            this.lbl_Others_TDSToBeDeducted.Name = "lbl_Others_TDSToBeDeducted";
            this.lbl_Others_TDSToBeDeducted.Size = new System.Drawing.Size(82, 23);
            this.lbl_Others_TDSToBeDeducted.TabIndex = 20;
            this.lbl_Others_TDSToBeDeducted.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label40
            // 
            this.Label40.AutoSize = true;
            this.Label40.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label40.Location = new System.Drawing.Point(199, 23);
            this.Label40.Name = "Label40";
            this.Label40.Size = new System.Drawing.Size(122, 13);
            this.Label40.TabIndex = 19;
            this.Label40.Text = "TDS to be deducted";
            // 
            // lbl_Others_TDSDeducted
            // 
            this.lbl_Others_TDSDeducted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_Others_TDSDeducted.Location = new System.Drawing.Point(108, 18);
            this.lbl_Others_TDSDeducted.Name = "lbl_Others_TDSDeducted";
            this.lbl_Others_TDSDeducted.Size = new System.Drawing.Size(82, 23);
            this.lbl_Others_TDSDeducted.TabIndex = 18;
            this.lbl_Others_TDSDeducted.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label42
            // 
            this.Label42.AutoSize = true;
            this.Label42.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label42.Location = new System.Drawing.Point(8, 23);
            this.Label42.Name = "Label42";
            this.Label42.Size = new System.Drawing.Size(93, 13);
            this.Label42.TabIndex = 17;
            this.Label42.Text = "TDS deducted ";
            // 
            // Label43
            // 
            this.Label43.AutoSize = true;
            this.Label43.Location = new System.Drawing.Point(697, 155);
            this.Label43.Name = "Label43";
            this.Label43.Size = new System.Drawing.Size(52, 13);
            this.Label43.TabIndex = 13;
            this.Label43.Text = "Label43";
            // 
            // GroupBox5
            // 
            this.GroupBox5.Controls.Add(this.pictureBox4);
            this.GroupBox5.Controls.Add(this.lbl_InvalidPAN_NumOfRecords);
            this.GroupBox5.Controls.Add(this.Label5);
            this.GroupBox5.Controls.Add(this.lbl_InvalidPAN_Shortfall);
            this.GroupBox5.Controls.Add(this.Label8);
            this.GroupBox5.Controls.Add(this.lbl_InvalidPAN_TDSToBeDeducted);
            this.GroupBox5.Controls.Add(this.Label10);
            this.GroupBox5.Controls.Add(this.lbl_InvalidPAN_TDSDeducted);
            this.GroupBox5.Controls.Add(this.Label33);
            this.GroupBox5.Controls.Add(this.Label34);
            this.GroupBox5.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.GroupBox5.Location = new System.Drawing.Point(11, 268);
            this.GroupBox5.Name = "GroupBox5";
            this.GroupBox5.Size = new System.Drawing.Size(771, 51);
            this.GroupBox5.TabIndex = 12;
            this.GroupBox5.TabStop = false;
            this.GroupBox5.Text = "Short deduction due to Invalid PAN (Sec 206AA)";
            // 
            // pictureBox4
            // 
            this.pictureBox4.Location = new System.Drawing.Point(724, 13);
            this.pictureBox4.Name = "pictureBox4";
            this.pictureBox4.Size = new System.Drawing.Size(32, 32);
            this.pictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox4.TabIndex = 25;
            this.pictureBox4.TabStop = false;
            // 
            // lbl_InvalidPAN_NumOfRecords
            // 
            this.lbl_InvalidPAN_NumOfRecords.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_InvalidPAN_NumOfRecords.Location = new System.Drawing.Point(669, 18);
            this.lbl_InvalidPAN_NumOfRecords.Name = "lbl_InvalidPAN_NumOfRecords";
            this.lbl_InvalidPAN_NumOfRecords.Size = new System.Drawing.Size(39, 23);
            this.lbl_InvalidPAN_NumOfRecords.TabIndex = 24;
            this.lbl_InvalidPAN_NumOfRecords.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label5
            // 
            this.Label5.AutoSize = true;
            this.Label5.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label5.Location = new System.Drawing.Point(570, 23);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(93, 13);
            this.Label5.TabIndex = 23;
            this.Label5.Text = "No. of Records";
            // 
            // lbl_InvalidPAN_Shortfall
            // 
            this.lbl_InvalidPAN_Shortfall.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_InvalidPAN_Shortfall.Location = new System.Drawing.Point(487, 18);
            this.lbl_InvalidPAN_Shortfall.Name = "lbl_InvalidPAN_Shortfall";
            this.lbl_InvalidPAN_Shortfall.Size = new System.Drawing.Size(82, 23);
            this.lbl_InvalidPAN_Shortfall.TabIndex = 22;
            this.lbl_InvalidPAN_Shortfall.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label8
            // 
            this.Label8.AutoSize = true;
            this.Label8.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label8.Location = new System.Drawing.Point(425, 23);
            this.Label8.Name = "Label8";
            this.Label8.Size = new System.Drawing.Size(54, 13);
            this.Label8.TabIndex = 21;
            this.Label8.Text = "Shortfall";
            // 
            // lbl_InvalidPAN_TDSToBeDeducted
            // 
            this.lbl_InvalidPAN_TDSToBeDeducted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_InvalidPAN_TDSToBeDeducted.Location = new System.Drawing.Point(328, 18);
            this.lbl_InvalidPAN_TDSToBeDeducted.Name = "lbl_InvalidPAN_TDSToBeDeducted";
            this.lbl_InvalidPAN_TDSToBeDeducted.Size = new System.Drawing.Size(82, 23);
            this.lbl_InvalidPAN_TDSToBeDeducted.TabIndex = 20;
            this.lbl_InvalidPAN_TDSToBeDeducted.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label10
            // 
            this.Label10.AutoSize = true;
            this.Label10.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label10.Location = new System.Drawing.Point(199, 23);
            this.Label10.Name = "Label10";
            this.Label10.Size = new System.Drawing.Size(122, 13);
            this.Label10.TabIndex = 19;
            this.Label10.Text = "TDS to be deducted";
            // 
            // lbl_InvalidPAN_TDSDeducted
            // 
            this.lbl_InvalidPAN_TDSDeducted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_InvalidPAN_TDSDeducted.Location = new System.Drawing.Point(108, 18);
            this.lbl_InvalidPAN_TDSDeducted.Name = "lbl_InvalidPAN_TDSDeducted";
            this.lbl_InvalidPAN_TDSDeducted.Size = new System.Drawing.Size(82, 23);
            this.lbl_InvalidPAN_TDSDeducted.TabIndex = 18;
            this.lbl_InvalidPAN_TDSDeducted.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label33
            // 
            this.Label33.AutoSize = true;
            this.Label33.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label33.Location = new System.Drawing.Point(8, 23);
            this.Label33.Name = "Label33";
            this.Label33.Size = new System.Drawing.Size(93, 13);
            this.Label33.TabIndex = 17;
            this.Label33.Text = "TDS deducted ";
            // 
            // Label34
            // 
            this.Label34.AutoSize = true;
            this.Label34.Location = new System.Drawing.Point(697, 155);
            this.Label34.Name = "Label34";
            this.Label34.Size = new System.Drawing.Size(52, 13);
            this.Label34.TabIndex = 13;
            this.Label34.Text = "Label34";
            // 
            // GroupBox4
            // 
            this.GroupBox4.Controls.Add(this.pictureBox8);
            this.GroupBox4.Controls.Add(this.lbl_NumOfChallans);
            this.GroupBox4.Controls.Add(this.Label29);
            this.GroupBox4.Controls.Add(this.lbl_ChallanAmt);
            this.GroupBox4.Controls.Add(this.Label31);
            this.GroupBox4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.GroupBox4.Location = new System.Drawing.Point(11, 452);
            this.GroupBox4.Name = "GroupBox4";
            this.GroupBox4.Size = new System.Drawing.Size(771, 52);
            this.GroupBox4.TabIndex = 11;
            this.GroupBox4.TabStop = false;
            this.GroupBox4.Text = "Unmatched Challans";
            // 
            // pictureBox8
            // 
            this.pictureBox8.Location = new System.Drawing.Point(724, 13);
            this.pictureBox8.Name = "pictureBox8";
            this.pictureBox8.Size = new System.Drawing.Size(32, 32);
            this.pictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox8.TabIndex = 27;
            this.pictureBox8.TabStop = false;
            // 
            // lbl_NumOfChallans
            // 
            this.lbl_NumOfChallans.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_NumOfChallans.Location = new System.Drawing.Point(601, 20);
            this.lbl_NumOfChallans.Name = "lbl_NumOfChallans";
            this.lbl_NumOfChallans.Size = new System.Drawing.Size(106, 23);
            this.lbl_NumOfChallans.TabIndex = 26;
            this.lbl_NumOfChallans.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label29
            // 
            this.Label29.AutoSize = true;
            this.Label29.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label29.Location = new System.Drawing.Point(402, 25);
            this.Label29.Name = "Label29";
            this.Label29.Size = new System.Drawing.Size(94, 13);
            this.Label29.TabIndex = 25;
            this.Label29.Text = "No. of Challans";
            // 
            // lbl_ChallanAmt
            // 
            this.lbl_ChallanAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_ChallanAmt.Location = new System.Drawing.Point(217, 20);
            this.lbl_ChallanAmt.Name = "lbl_ChallanAmt";
            this.lbl_ChallanAmt.Size = new System.Drawing.Size(94, 23);
            this.lbl_ChallanAmt.TabIndex = 24;
            this.lbl_ChallanAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label31
            // 
            this.Label31.AutoSize = true;
            this.Label31.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label31.Location = new System.Drawing.Point(8, 25);
            this.Label31.Name = "Label31";
            this.Label31.Size = new System.Drawing.Size(95, 13);
            this.Label31.TabIndex = 23;
            this.Label31.Text = "Challan Amount";
            // 
            // GroupBox3
            // 
            this.GroupBox3.Controls.Add(this.pictureBox3);
            this.GroupBox3.Controls.Add(this.lbl_TotalFee);
            this.GroupBox3.Controls.Add(this.Label21);
            this.GroupBox3.Controls.Add(this.lbl_FeePerDay);
            this.GroupBox3.Controls.Add(this.Label23);
            this.GroupBox3.Controls.Add(this.lbl_Date);
            this.GroupBox3.Controls.Add(this.Label25);
            this.GroupBox3.Controls.Add(this.lbl_NumOfDays);
            this.GroupBox3.Controls.Add(this.Label27);
            this.GroupBox3.Controls.Add(this.Label7);
            this.GroupBox3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.GroupBox3.Location = new System.Drawing.Point(11, 185);
            this.GroupBox3.Name = "GroupBox3";
            this.GroupBox3.Size = new System.Drawing.Size(771, 80);
            this.GroupBox3.TabIndex = 10;
            this.GroupBox3.TabStop = false;
            this.GroupBox3.Text = "Late filing fee u/s 234 E (if statement not filed already)";
            // 
            // pictureBox3
            // 
            this.pictureBox3.Location = new System.Drawing.Point(724, 28);
            this.pictureBox3.Name = "pictureBox3";
            this.pictureBox3.Size = new System.Drawing.Size(32, 32);
            this.pictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox3.TabIndex = 25;
            this.pictureBox3.TabStop = false;
            // 
            // lbl_TotalFee
            // 
            this.lbl_TotalFee.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_TotalFee.Location = new System.Drawing.Point(487, 47);
            this.lbl_TotalFee.Name = "lbl_TotalFee";
            this.lbl_TotalFee.Size = new System.Drawing.Size(220, 23);
            this.lbl_TotalFee.TabIndex = 24;
            this.lbl_TotalFee.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label21
            // 
            this.Label21.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label21.Location = new System.Drawing.Point(299, 48);
            this.Label21.Name = "Label21";
            this.Label21.Size = new System.Drawing.Size(184, 28);
            this.Label21.TabIndex = 23;
            this.Label21.Text = "Total Fee (Subject to maximum\r\n of TDS/TCS payable)";
            // 
            // lbl_FeePerDay
            // 
            this.lbl_FeePerDay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_FeePerDay.Location = new System.Drawing.Point(487, 18);
            this.lbl_FeePerDay.Name = "lbl_FeePerDay";
            this.lbl_FeePerDay.Size = new System.Drawing.Size(220, 23);
            this.lbl_FeePerDay.TabIndex = 22;
            this.lbl_FeePerDay.Text = "Rs 200/-";
            this.lbl_FeePerDay.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label23
            // 
            this.Label23.AutoSize = true;
            this.Label23.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label23.Location = new System.Drawing.Point(299, 23);
            this.Label23.Name = "Label23";
            this.Label23.Size = new System.Drawing.Size(76, 13);
            this.Label23.TabIndex = 21;
            this.Label23.Text = "Fee per Day";
            // 
            // lbl_Date
            // 
            this.lbl_Date.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_Date.Location = new System.Drawing.Point(108, 47);
            this.lbl_Date.Name = "lbl_Date";
            this.lbl_Date.Size = new System.Drawing.Size(82, 23);
            this.lbl_Date.TabIndex = 20;
            this.lbl_Date.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Label25
            // 
            this.Label25.AutoSize = true;
            this.Label25.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label25.Location = new System.Drawing.Point(8, 52);
            this.Label25.Name = "Label25";
            this.Label25.Size = new System.Drawing.Size(24, 13);
            this.Label25.TabIndex = 19;
            this.Label25.Text = "Till";
            // 
            // lbl_NumOfDays
            // 
            this.lbl_NumOfDays.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_NumOfDays.Location = new System.Drawing.Point(108, 18);
            this.lbl_NumOfDays.Name = "lbl_NumOfDays";
            this.lbl_NumOfDays.Size = new System.Drawing.Size(82, 23);
            this.lbl_NumOfDays.TabIndex = 18;
            this.lbl_NumOfDays.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // Label27
            // 
            this.Label27.AutoSize = true;
            this.Label27.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label27.Location = new System.Drawing.Point(8, 23);
            this.Label27.Name = "Label27";
            this.Label27.Size = new System.Drawing.Size(74, 13);
            this.Label27.TabIndex = 17;
            this.Label27.Text = "No. of Days";
            // 
            // Label7
            // 
            this.Label7.AutoSize = true;
            this.Label7.Location = new System.Drawing.Point(697, 155);
            this.Label7.Name = "Label7";
            this.Label7.Size = new System.Drawing.Size(45, 13);
            this.Label7.TabIndex = 13;
            this.Label7.Text = "Label7";
            // 
            // GroupBox2
            // 
            this.GroupBox2.Controls.Add(this.pictureBox2);
            this.GroupBox2.Controls.Add(this.lbl_Form);
            this.GroupBox2.Controls.Add(this.Label19);
            this.GroupBox2.Controls.Add(this.lbl_Quarter);
            this.GroupBox2.Controls.Add(this.Label17);
            this.GroupBox2.Controls.Add(this.lbl_TAN);
            this.GroupBox2.Controls.Add(this.Label15);
            this.GroupBox2.Controls.Add(this.lbl_FinancialYear);
            this.GroupBox2.Controls.Add(this.Label13);
            this.GroupBox2.Controls.Add(this.lbl_NameOfDeductor);
            this.GroupBox2.Controls.Add(this.Label3);
            this.GroupBox2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.GroupBox2.Location = new System.Drawing.Point(11, 67);
            this.GroupBox2.Name = "GroupBox2";
            this.GroupBox2.Size = new System.Drawing.Size(771, 112);
            this.GroupBox2.TabIndex = 9;
            this.GroupBox2.TabStop = false;
            // 
            // pictureBox2
            // 
            this.pictureBox2.Location = new System.Drawing.Point(724, 39);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(32, 32);
            this.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox2.TabIndex = 19;
            this.pictureBox2.TabStop = false;
            // 
            // lbl_Form
            // 
            this.lbl_Form.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_Form.Location = new System.Drawing.Point(487, 75);
            this.lbl_Form.Name = "lbl_Form";
            this.lbl_Form.Size = new System.Drawing.Size(219, 23);
            this.lbl_Form.TabIndex = 18;
            this.lbl_Form.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Label19
            // 
            this.Label19.AutoSize = true;
            this.Label19.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label19.Location = new System.Drawing.Point(307, 80);
            this.Label19.Name = "Label19";
            this.Label19.Size = new System.Drawing.Size(38, 13);
            this.Label19.TabIndex = 17;
            this.Label19.Text = "Form ";
            // 
            // lbl_Quarter
            // 
            this.lbl_Quarter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_Quarter.Location = new System.Drawing.Point(70, 75);
            this.lbl_Quarter.Name = "lbl_Quarter";
            this.lbl_Quarter.Size = new System.Drawing.Size(218, 23);
            this.lbl_Quarter.TabIndex = 16;
            this.lbl_Quarter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Label17
            // 
            this.Label17.AutoSize = true;
            this.Label17.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label17.Location = new System.Drawing.Point(8, 80);
            this.Label17.Name = "Label17";
            this.Label17.Size = new System.Drawing.Size(49, 13);
            this.Label17.TabIndex = 15;
            this.Label17.Text = "Quarter";
            // 
            // lbl_TAN
            // 
            this.lbl_TAN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_TAN.Location = new System.Drawing.Point(70, 46);
            this.lbl_TAN.Name = "lbl_TAN";
            this.lbl_TAN.Size = new System.Drawing.Size(218, 23);
            this.lbl_TAN.TabIndex = 14;
            this.lbl_TAN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Label15
            // 
            this.Label15.AutoSize = true;
            this.Label15.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label15.Location = new System.Drawing.Point(8, 51);
            this.Label15.Name = "Label15";
            this.Label15.Size = new System.Drawing.Size(32, 13);
            this.Label15.TabIndex = 13;
            this.Label15.Text = "TAN";
            // 
            // lbl_FinancialYear
            // 
            this.lbl_FinancialYear.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_FinancialYear.Location = new System.Drawing.Point(487, 46);
            this.lbl_FinancialYear.Name = "lbl_FinancialYear";
            this.lbl_FinancialYear.Size = new System.Drawing.Size(219, 23);
            this.lbl_FinancialYear.TabIndex = 12;
            this.lbl_FinancialYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Label13
            // 
            this.Label13.AutoSize = true;
            this.Label13.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label13.Location = new System.Drawing.Point(307, 51);
            this.Label13.Name = "Label13";
            this.Label13.Size = new System.Drawing.Size(88, 13);
            this.Label13.TabIndex = 11;
            this.Label13.Text = "Financial Year";
            // 
            // lbl_NameOfDeductor
            // 
            this.lbl_NameOfDeductor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_NameOfDeductor.Location = new System.Drawing.Point(188, 17);
            this.lbl_NameOfDeductor.Name = "lbl_NameOfDeductor";
            this.lbl_NameOfDeductor.Size = new System.Drawing.Size(517, 23);
            this.lbl_NameOfDeductor.TabIndex = 10;
            this.lbl_NameOfDeductor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Label3
            // 
            this.Label3.AutoSize = true;
            this.Label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label3.Location = new System.Drawing.Point(8, 22);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(166, 13);
            this.Label3.TabIndex = 2;
            this.Label3.Text = "Name of Deductor/Collector";
            // 
            // GroupBox1
            // 
            this.GroupBox1.Controls.Add(this.pictureBox1);
            this.GroupBox1.Controls.Add(this.lbl_TDSDefaultSnapShot);
            this.GroupBox1.Controls.Add(this.Label1);
            this.GroupBox1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.GroupBox1.Location = new System.Drawing.Point(11, 13);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new System.Drawing.Size(771, 49);
            this.GroupBox1.TabIndex = 8;
            this.GroupBox1.TabStop = false;
            // 
            // pictureBox1
            // 
            this.pictureBox1.Location = new System.Drawing.Point(724, 12);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(32, 32);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage;
            this.pictureBox1.TabIndex = 2;
            this.pictureBox1.TabStop = false;
            // 
            // lbl_TDSDefaultSnapShot
            // 
            this.lbl_TDSDefaultSnapShot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.lbl_TDSDefaultSnapShot.Location = new System.Drawing.Point(450, 17);
            this.lbl_TDSDefaultSnapShot.Name = "lbl_TDSDefaultSnapShot";
            this.lbl_TDSDefaultSnapShot.Size = new System.Drawing.Size(112, 23);
            this.lbl_TDSDefaultSnapShot.TabIndex = 1;
            this.lbl_TDSDefaultSnapShot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.Label1.Location = new System.Drawing.Point(209, 22);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(235, 13);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "TDS/TCS DEFAULT SNAPSHOT AS ON";
            // 
            // timer1
            // 
            this.timer1.Interval = 1000;
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // timer2
            // 
            this.timer2.Interval = 2000;
            this.timer2.Tick += new System.EventHandler(this.timer2_Tick);
            // 
            // groupBox9
            // 
            this.groupBox9.Controls.Add(this.lbl_PANCount);
            this.groupBox9.Controls.Add(this.progressBar1);
            this.groupBox9.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.groupBox9.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.groupBox9.Location = new System.Drawing.Point(222, 260);
            this.groupBox9.Name = "groupBox9";
            this.groupBox9.Size = new System.Drawing.Size(348, 63);
            this.groupBox9.TabIndex = 17;
            this.groupBox9.TabStop = false;
            this.groupBox9.Text = "Verifying PAN(s)";
            this.groupBox9.Visible = false;
            // 
            // lbl_PANCount
            // 
            this.lbl_PANCount.Location = new System.Drawing.Point(217, 24);
            this.lbl_PANCount.Name = "lbl_PANCount";
            this.lbl_PANCount.Size = new System.Drawing.Size(127, 23);
            this.lbl_PANCount.TabIndex = 1;
            this.lbl_PANCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // progressBar1
            // 
            this.progressBar1.Location = new System.Drawing.Point(11, 24);
            this.progressBar1.Name = "progressBar1";
            this.progressBar1.Size = new System.Drawing.Size(199, 23);
            this.progressBar1.TabIndex = 0;
            // 
            // btn_register
            // 
            this.btn_register.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.btn_register.Location = new System.Drawing.Point(577, 513);
            this.btn_register.Name = "btn_register";
            this.btn_register.Size = new System.Drawing.Size(97, 23);
            this.btn_register.TabIndex = 18;
            this.btn_register.Text = "Register";
            this.btn_register.UseVisualStyleBackColor = true;
            this.btn_register.Click += new System.EventHandler(this.btn_register_Click);
            // 
            // button1
            // 
            this.button1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.button1.Location = new System.Drawing.Point(685, 513);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(97, 23);
            this.button1.TabIndex = 19;
            this.button1.Text = "Exit";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // btn_Path
            // 
            this.btn_Path.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.btn_Path.Location = new System.Drawing.Point(297, 546);
            this.btn_Path.Name = "btn_Path";
            this.btn_Path.Size = new System.Drawing.Size(269, 23);
            this.btn_Path.TabIndex = 20;
            this.btn_Path.Text = "Select Original TDS/TCS Text File (.txt)";
            this.btn_Path.UseVisualStyleBackColor = true;
            this.btn_Path.Visible = false;
            this.btn_Path.Click += new System.EventHandler(this.btn_Path_Click);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, Convert.ToByte(0));
            this.label2.ForeColor = System.Drawing.Color.Red;
            this.label2.Location = new System.Drawing.Point(19, 516);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(395, 17);
            this.label2.TabIndex = 21;
            this.label2.Text = "Note : For detailed report, please Purchase/Register.";
            // 
            // Frm_Demo
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(792, 545);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.btn_Path);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.btn_register);
            this.Controls.Add(this.groupBox9);
            this.Controls.Add(this.GroupBox8);
            this.Controls.Add(this.GroupBox7);
            this.Controls.Add(this.GroupBox6);
            this.Controls.Add(this.GroupBox5);
            this.Controls.Add(this.GroupBox4);
            this.Controls.Add(this.GroupBox3);
            this.Controls.Add(this.GroupBox2);
            this.Controls.Add(this.GroupBox1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Frm_Demo";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "WEB-TDS ADP  [Demo Version]";
            this.Load += new System.EventHandler(this.Frm_Demo_Load);
            this.GroupBox8.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox6)).EndInit();
            this.GroupBox7.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox7)).EndInit();
            this.GroupBox6.ResumeLayout(false);
            this.GroupBox6.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox5)).EndInit();
            this.GroupBox5.ResumeLayout(false);
            this.GroupBox5.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox4)).EndInit();
            this.GroupBox4.ResumeLayout(false);
            this.GroupBox4.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox8)).EndInit();
            this.GroupBox3.ResumeLayout(false);
            this.GroupBox3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).EndInit();
            this.GroupBox2.ResumeLayout(false);
            this.GroupBox2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            this.GroupBox1.ResumeLayout(false);
            this.GroupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.groupBox9.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        internal System.Windows.Forms.GroupBox GroupBox8;
        internal System.Windows.Forms.Label lbl_DelayInDeposit_Interest;
        internal System.Windows.Forms.Label Label45;
        internal System.Windows.Forms.GroupBox GroupBox7;
        internal System.Windows.Forms.Label lbl_DelayInDeduction_Interest;
        internal System.Windows.Forms.Label Label47;
        internal System.Windows.Forms.GroupBox GroupBox6;
        internal System.Windows.Forms.Label lbl_Others_NumOfRecords;
        internal System.Windows.Forms.Label Label36;
        internal System.Windows.Forms.Label lbl_Others_Shortfall;
        internal System.Windows.Forms.Label Label38;
        internal System.Windows.Forms.Label lbl_Others_TDSToBeDeducted;
        internal System.Windows.Forms.Label Label40;
        internal System.Windows.Forms.Label lbl_Others_TDSDeducted;
        internal System.Windows.Forms.Label Label42;
        internal System.Windows.Forms.Label Label43;
        internal System.Windows.Forms.GroupBox GroupBox5;
        internal System.Windows.Forms.Label lbl_InvalidPAN_NumOfRecords;
        internal System.Windows.Forms.Label Label5;
        internal System.Windows.Forms.Label lbl_InvalidPAN_Shortfall;
        internal System.Windows.Forms.Label Label8;
        internal System.Windows.Forms.Label lbl_InvalidPAN_TDSToBeDeducted;
        internal System.Windows.Forms.Label Label10;
        internal System.Windows.Forms.Label lbl_InvalidPAN_TDSDeducted;
        internal System.Windows.Forms.Label Label33;
        internal System.Windows.Forms.Label Label34;
        internal System.Windows.Forms.GroupBox GroupBox4;
        internal System.Windows.Forms.Label lbl_NumOfChallans;
        internal System.Windows.Forms.Label Label29;
        internal System.Windows.Forms.Label lbl_ChallanAmt;
        internal System.Windows.Forms.Label Label31;
        internal System.Windows.Forms.GroupBox GroupBox3;
        internal System.Windows.Forms.Label lbl_TotalFee;
        internal System.Windows.Forms.Label Label21;
        internal System.Windows.Forms.Label lbl_FeePerDay;
        internal System.Windows.Forms.Label Label23;
        internal System.Windows.Forms.Label lbl_Date;
        internal System.Windows.Forms.Label Label25;
        internal System.Windows.Forms.Label lbl_NumOfDays;
        internal System.Windows.Forms.Label Label27;
        internal System.Windows.Forms.Label Label7;
        internal System.Windows.Forms.GroupBox GroupBox2;
        internal System.Windows.Forms.Label lbl_Form;
        internal System.Windows.Forms.Label Label19;
        internal System.Windows.Forms.Label lbl_Quarter;
        internal System.Windows.Forms.Label Label17;
        internal System.Windows.Forms.Label lbl_TAN;
        internal System.Windows.Forms.Label Label15;
        internal System.Windows.Forms.Label lbl_FinancialYear;
        internal System.Windows.Forms.Label Label13;
        internal System.Windows.Forms.Label lbl_NameOfDeductor;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.GroupBox GroupBox1;
        internal System.Windows.Forms.Label lbl_TDSDefaultSnapShot;
        internal System.Windows.Forms.Label Label1;
        private System.Windows.Forms.Timer timer1;
        private System.Windows.Forms.Timer timer2;
        private PictureBox pictureBox6;
        private PictureBox pictureBox7;
        private PictureBox pictureBox5;
        private PictureBox pictureBox4;
        private PictureBox pictureBox8;
        private PictureBox pictureBox3;
        private PictureBox pictureBox2;
        private PictureBox pictureBox1;
        private GroupBox groupBox9;
        private Label lbl_PANCount;
        private ProgressBar progressBar1;
        private Button btn_register;
        private Button button1;
        private Button btn_Path;
        private Label label2;
    }
}
