<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Form16Parts
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows Forms Designer のために必要です
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows Form デザイナーで必要です。
    'Windows Form デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Form16Parts))
        Me.GradientPanel1 = New System.Windows.Forms.Panel
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.Button3 = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.txt_pages = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.label31 = New System.Windows.Forms.Label
        Me.label29 = New System.Windows.Forms.Label
        Me.label32 = New System.Windows.Forms.Label
        Me.websigPosX = New System.Windows.Forms.NumericUpDown
        Me.websigHeight = New System.Windows.Forms.NumericUpDown
        Me.websigPosY = New System.Windows.Forms.NumericUpDown
        Me.websigWidth = New System.Windows.Forms.NumericUpDown
        Me.label30 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.chk_pwd = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.txt_CertPass = New System.Windows.Forms.TextBox
        Me.txt_pfxfile = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.btn_pfxfilepath = New System.Windows.Forms.Button
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.rbn_both = New System.Windows.Forms.RadioButton
        Me.rbn_pdfOnly = New System.Windows.Forms.RadioButton
        Me.btn_Ok = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txt_Destination = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txt_PartB = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.groupBox2 = New System.Windows.Forms.GroupBox
        Me.txt_Pdfpath = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btn_pdfFile = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.btn_close = New System.Windows.Forms.Button
        Me.lv_emp = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        Me.GradientPanel1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.websigPosX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.websigHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.websigPosY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.websigWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GradientPanel1
        '
        Me.GradientPanel1.BackColor = System.Drawing.Color.Transparent
        Me.GradientPanel1.Controls.Add(Me.Label13)
        Me.GradientPanel1.Controls.Add(Me.Label12)
        Me.GradientPanel1.Controls.Add(Me.Label1)
        Me.GradientPanel1.Controls.Add(Me.ProgressBar1)
        Me.GradientPanel1.Controls.Add(Me.Button3)
        Me.GradientPanel1.Controls.Add(Me.GroupBox6)
        Me.GradientPanel1.Controls.Add(Me.Label8)
        Me.GradientPanel1.Controls.Add(Me.ComboBox2)
        Me.GradientPanel1.Controls.Add(Me.chk_pwd)
        Me.GradientPanel1.Controls.Add(Me.GroupBox4)
        Me.GradientPanel1.Controls.Add(Me.RadioButton1)
        Me.GradientPanel1.Controls.Add(Me.rbn_both)
        Me.GradientPanel1.Controls.Add(Me.rbn_pdfOnly)
        Me.GradientPanel1.Controls.Add(Me.btn_Ok)
        Me.GradientPanel1.Controls.Add(Me.GroupBox3)
        Me.GradientPanel1.Controls.Add(Me.GroupBox1)
        Me.GradientPanel1.Controls.Add(Me.groupBox2)
        Me.GradientPanel1.Controls.Add(Me.Label3)
        Me.GradientPanel1.Controls.Add(Me.btn_close)
        Me.GradientPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GradientPanel1.Location = New System.Drawing.Point(0, 0)
        Me.GradientPanel1.Name = "GradientPanel1"
        Me.GradientPanel1.Size = New System.Drawing.Size(574, 597)
        Me.GradientPanel1.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(148, 524)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(274, 13)
        Me.Label13.TabIndex = 159
        Me.Label13.Text = "As-: PPPPP1111P_2016-17_EMPLOYEE NAME"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(17, 504)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(549, 13)
        Me.Label12.TabIndex = 158
        Me.Label12.Text = "To Merge Part A and Part B File name should be PANNO_Assesment Year_Emp. Name in " & _
            "Part B"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 574)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 156
        Me.Label1.Text = "Label1"
        Me.Label1.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(21, 547)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(207, 24)
        Me.ProgressBar1.TabIndex = 155
        Me.ProgressBar1.Visible = False
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(234, 548)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(114, 23)
        Me.Button3.TabIndex = 154
        Me.Button3.Text = "   Open Log"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txt_pages)
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.CheckBox1)
        Me.GroupBox6.Controls.Add(Me.label31)
        Me.GroupBox6.Controls.Add(Me.label29)
        Me.GroupBox6.Controls.Add(Me.label32)
        Me.GroupBox6.Controls.Add(Me.websigPosX)
        Me.GroupBox6.Controls.Add(Me.websigHeight)
        Me.GroupBox6.Controls.Add(Me.websigPosY)
        Me.GroupBox6.Controls.Add(Me.websigWidth)
        Me.GroupBox6.Controls.Add(Me.label30)
        Me.GroupBox6.Enabled = False
        Me.GroupBox6.Location = New System.Drawing.Point(19, 399)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(547, 102)
        Me.GroupBox6.TabIndex = 153
        Me.GroupBox6.TabStop = False
        '
        'txt_pages
        '
        Me.txt_pages.Location = New System.Drawing.Point(62, 54)
        Me.txt_pages.Name = "txt_pages"
        Me.txt_pages.Size = New System.Drawing.Size(81, 20)
        Me.txt_pages.TabIndex = 4
        Me.txt_pages.Text = "4"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(152, 57)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(143, 15)
        Me.Label10.TabIndex = 154
        Me.Label10.Text = "e.g. multiple page (2,4,6)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(119, 77)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(413, 13)
        Me.Label11.TabIndex = 157
        Me.Label11.Text = "For First page sign only set Page No. = 1 and Page Left = 212 and Page Bottom = 4" & _
            "09"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 58)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 13)
        Me.Label9.TabIndex = 153
        Me.Label9.Text = "Page No."
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(9, 19)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(90, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Multiple Page"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'label31
        '
        Me.label31.AutoSize = True
        Me.label31.Location = New System.Drawing.Point(420, 43)
        Me.label31.Name = "label31"
        Me.label31.Size = New System.Drawing.Size(56, 13)
        Me.label31.TabIndex = 152
        Me.label31.Text = "Sig.Height"
        '
        'label29
        '
        Me.label29.AutoSize = True
        Me.label29.Location = New System.Drawing.Point(294, 18)
        Me.label29.Name = "label29"
        Me.label29.Size = New System.Drawing.Size(53, 13)
        Me.label29.TabIndex = 147
        Me.label29.Text = "Page Left"
        '
        'label32
        '
        Me.label32.AutoSize = True
        Me.label32.Location = New System.Drawing.Point(420, 17)
        Me.label32.Name = "label32"
        Me.label32.Size = New System.Drawing.Size(53, 13)
        Me.label32.TabIndex = 151
        Me.label32.Tag = "4"
        Me.label32.Text = "Sig.Width"
        '
        'websigPosX
        '
        Me.websigPosX.Location = New System.Drawing.Point(364, 13)
        Me.websigPosX.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.websigPosX.Name = "websigPosX"
        Me.websigPosX.Size = New System.Drawing.Size(54, 20)
        Me.websigPosX.TabIndex = 0
        Me.websigPosX.Value = New Decimal(New Integer() {450, 0, 0, 0})
        '
        'websigHeight
        '
        Me.websigHeight.Location = New System.Drawing.Point(477, 39)
        Me.websigHeight.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.websigHeight.Name = "websigHeight"
        Me.websigHeight.Size = New System.Drawing.Size(53, 20)
        Me.websigHeight.TabIndex = 3
        Me.websigHeight.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'websigPosY
        '
        Me.websigPosY.Location = New System.Drawing.Point(364, 38)
        Me.websigPosY.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.websigPosY.Name = "websigPosY"
        Me.websigPosY.Size = New System.Drawing.Size(54, 20)
        Me.websigPosY.TabIndex = 2
        Me.websigPosY.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'websigWidth
        '
        Me.websigWidth.Location = New System.Drawing.Point(477, 14)
        Me.websigWidth.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.websigWidth.Name = "websigWidth"
        Me.websigWidth.Size = New System.Drawing.Size(53, 20)
        Me.websigWidth.TabIndex = 1
        Me.websigWidth.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'label30
        '
        Me.label30.AutoSize = True
        Me.label30.Location = New System.Drawing.Point(294, 43)
        Me.label30.Name = "label30"
        Me.label30.Size = New System.Drawing.Size(68, 13)
        Me.label30.TabIndex = 148
        Me.label30.Text = "Page Bottom"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(335, 61)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 13)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Financial Year"
        Me.Label8.Visible = False
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"2012-2013", "2013-2014", "2014-2015", "2015-2016", "2016-2017"})
        Me.ComboBox2.Location = New System.Drawing.Point(445, 58)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox2.TabIndex = 0
        Me.ComboBox2.Visible = False
        '
        'chk_pwd
        '
        Me.chk_pwd.AutoSize = True
        Me.chk_pwd.Enabled = False
        Me.chk_pwd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_pwd.Location = New System.Drawing.Point(29, 382)
        Me.chk_pwd.Name = "chk_pwd"
        Me.chk_pwd.Size = New System.Drawing.Size(358, 17)
        Me.chk_pwd.TabIndex = 4
        Me.chk_pwd.Text = "This will protect Form-16 with password : PAN of employee"
        Me.chk_pwd.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txt_CertPass)
        Me.GroupBox4.Controls.Add(Me.txt_pfxfile)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.btn_pfxfilepath)
        Me.GroupBox4.Location = New System.Drawing.Point(19, 302)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(547, 74)
        Me.GroupBox4.TabIndex = 141
        Me.GroupBox4.TabStop = False
        '
        'txt_CertPass
        '
        Me.txt_CertPass.Location = New System.Drawing.Point(178, 43)
        Me.txt_CertPass.Name = "txt_CertPass"
        Me.txt_CertPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_CertPass.Size = New System.Drawing.Size(267, 20)
        Me.txt_CertPass.TabIndex = 1
        Me.txt_CertPass.UseSystemPasswordChar = True
        '
        'txt_pfxfile
        '
        Me.txt_pfxfile.Location = New System.Drawing.Point(161, 16)
        Me.txt_pfxfile.Name = "txt_pfxfile"
        Me.txt_pfxfile.Size = New System.Drawing.Size(284, 20)
        Me.txt_pfxfile.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 48)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(165, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Password (If protected certificate)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(5, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(79, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Certificate Path"
        '
        'btn_pfxfilepath
        '
        Me.btn_pfxfilepath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_pfxfilepath.Image = CType(resources.GetObject("btn_pfxfilepath.Image"), System.Drawing.Image)
        Me.btn_pfxfilepath.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_pfxfilepath.Location = New System.Drawing.Point(455, 14)
        Me.btn_pfxfilepath.Name = "btn_pfxfilepath"
        Me.btn_pfxfilepath.Size = New System.Drawing.Size(75, 23)
        Me.btn_pfxfilepath.TabIndex = 0
        Me.btn_pfxfilepath.Text = "    Browse"
        Me.btn_pfxfilepath.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(356, 280)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(219, 17)
        Me.RadioButton1.TabIndex = 3
        Me.RadioButton1.Text = "Digitally signed Pdf using e-Token"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'rbn_both
        '
        Me.rbn_both.AutoSize = True
        Me.rbn_both.Enabled = False
        Me.rbn_both.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbn_both.Location = New System.Drawing.Point(151, 280)
        Me.rbn_both.Name = "rbn_both"
        Me.rbn_both.Size = New System.Drawing.Size(195, 17)
        Me.rbn_both.TabIndex = 2
        Me.rbn_both.Text = "Digitally signed Pdf using PFX"
        Me.rbn_both.UseVisualStyleBackColor = True
        '
        'rbn_pdfOnly
        '
        Me.rbn_pdfOnly.AutoSize = True
        Me.rbn_pdfOnly.Checked = True
        Me.rbn_pdfOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbn_pdfOnly.Location = New System.Drawing.Point(40, 280)
        Me.rbn_pdfOnly.Name = "rbn_pdfOnly"
        Me.rbn_pdfOnly.Size = New System.Drawing.Size(95, 17)
        Me.rbn_pdfOnly.TabIndex = 1
        Me.rbn_pdfOnly.TabStop = True
        Me.rbn_pdfOnly.Text = "Pdf File only"
        Me.rbn_pdfOnly.UseVisualStyleBackColor = True
        '
        'btn_Ok
        '
        Me.btn_Ok.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Ok.Image = My.Resources.Resources._Select
        Me.btn_Ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Ok.Location = New System.Drawing.Point(350, 548)
        Me.btn_Ok.Name = "btn_Ok"
        Me.btn_Ok.Size = New System.Drawing.Size(114, 23)
        Me.btn_Ok.TabIndex = 5
        Me.btn_Ok.Text = "   Generate"
        Me.btn_Ok.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txt_Destination)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Button2)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(19, 211)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(548, 62)
        Me.GroupBox3.TabIndex = 136
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Destination Path"
        '
        'txt_Destination
        '
        Me.txt_Destination.Location = New System.Drawing.Point(161, 19)
        Me.txt_Destination.Name = "txt_Destination"
        Me.txt_Destination.Size = New System.Drawing.Size(284, 20)
        Me.txt_Destination.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Target Path"
        '
        'Button2
        '
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(456, 19)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "    Browse"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txt_PartB)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(19, 146)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(548, 62)
        Me.GroupBox1.TabIndex = 135
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Part B "
        '
        'txt_PartB
        '
        Me.txt_PartB.Location = New System.Drawing.Point(161, 23)
        Me.txt_PartB.Name = "txt_PartB"
        Me.txt_PartB.Size = New System.Drawing.Size(284, 20)
        Me.txt_PartB.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(5, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "PDF Folder Path"
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(456, 23)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "    Browse"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'groupBox2
        '
        Me.groupBox2.Controls.Add(Me.txt_Pdfpath)
        Me.groupBox2.Controls.Add(Me.Label2)
        Me.groupBox2.Controls.Add(Me.btn_pdfFile)
        Me.groupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupBox2.Location = New System.Drawing.Point(19, 79)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(548, 62)
        Me.groupBox2.TabIndex = 1
        Me.groupBox2.TabStop = False
        Me.groupBox2.Text = "Part A"
        '
        'txt_Pdfpath
        '
        Me.txt_Pdfpath.Location = New System.Drawing.Point(161, 26)
        Me.txt_Pdfpath.Name = "txt_Pdfpath"
        Me.txt_Pdfpath.Size = New System.Drawing.Size(284, 20)
        Me.txt_Pdfpath.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(7, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = " PDF Folder Path"
        '
        'btn_pdfFile
        '
        Me.btn_pdfFile.Image = My.Resources.Resources.Import
        Me.btn_pdfFile.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_pdfFile.Location = New System.Drawing.Point(458, 24)
        Me.btn_pdfFile.Name = "btn_pdfFile"
        Me.btn_pdfFile.Size = New System.Drawing.Size(75, 23)
        Me.btn_pdfFile.TabIndex = 0
        Me.btn_pdfFile.Text = "    Browse"
        Me.btn_pdfFile.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.ForestGreen
        Me.Label3.Location = New System.Drawing.Point(167, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(252, 50)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "             Form16" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " Part A a" & _
            "nd Part B Merge"
        '
        'btn_close
        '
        Me.btn_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_close.Image = My.Resources.Resources.Cross
        Me.btn_close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_close.Location = New System.Drawing.Point(486, 548)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(75, 23)
        Me.btn_close.TabIndex = 6
        Me.btn_close.Text = "  &Close"
        Me.btn_close.UseVisualStyleBackColor = True
        '
        'lv_emp
        '
        Me.lv_emp.CheckBoxes = True
        Me.lv_emp.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8})
        Me.lv_emp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv_emp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lv_emp.FullRowSelect = True
        Me.lv_emp.HideSelection = False
        Me.lv_emp.Location = New System.Drawing.Point(0, 0)
        Me.lv_emp.Name = "lv_emp"
        Me.lv_emp.Size = New System.Drawing.Size(574, 597)
        Me.lv_emp.TabIndex = 105
        Me.lv_emp.UseCompatibleStateImageBehavior = False
        Me.lv_emp.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Name"
        Me.ColumnHeader5.Width = 120
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Code"
        Me.ColumnHeader6.Width = 75
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "PAN"
        Me.ColumnHeader7.Width = 100
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "ID"
        Me.ColumnHeader8.Width = 0
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"All", "Designation", "Grade", "Category", "Department", "Region", "State", "Locaion"})
        Me.ComboBox1.Location = New System.Drawing.Point(4, 15)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(313, 21)
        Me.ComboBox1.TabIndex = 106
        '
        'ListView2
        '
        Me.ListView2.CheckBoxes = True
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader11})
        Me.ListView2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView2.FullRowSelect = True
        Me.ListView2.Location = New System.Drawing.Point(4, 42)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(313, 131)
        Me.ListView2.TabIndex = 107
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Name"
        Me.ColumnHeader9.Width = 280
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Width = 0
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Width = 0
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        '
        'frm_Form16Parts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(574, 597)
        Me.Controls.Add(Me.GradientPanel1)
        Me.Controls.Add(Me.lv_emp)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.ListView2)
        Me.Name = "frm_Form16Parts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form16 Part A and Part B Merge"
        Me.GradientPanel1.ResumeLayout(False)
        Me.GradientPanel1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.websigPosX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.websigHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.websigPosY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.websigWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.groupBox2.ResumeLayout(False)
        Me.groupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GradientPanel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Private WithEvents Label10 As System.Windows.Forms.Label
    Private WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Private WithEvents label31 As System.Windows.Forms.Label
    Private WithEvents label29 As System.Windows.Forms.Label
    Private WithEvents label32 As System.Windows.Forms.Label
    Private WithEvents websigPosX As System.Windows.Forms.NumericUpDown
    Private WithEvents websigHeight As System.Windows.Forms.NumericUpDown
    Private WithEvents websigPosY As System.Windows.Forms.NumericUpDown
    Private WithEvents websigWidth As System.Windows.Forms.NumericUpDown
    Private WithEvents label30 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents chk_pwd As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btn_pfxfilepath As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_both As System.Windows.Forms.RadioButton
    Friend WithEvents rbn_pdfOnly As System.Windows.Forms.RadioButton
    Friend WithEvents btn_Ok As System.Windows.Forms.Button
    Private WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Private WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Private WithEvents groupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_pdfFile As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btn_close As System.Windows.Forms.Button
    Friend WithEvents lv_emp As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txt_Pdfpath As System.Windows.Forms.TextBox
    Friend WithEvents txt_Destination As System.Windows.Forms.TextBox
    Friend WithEvents txt_PartB As System.Windows.Forms.TextBox
    Friend WithEvents txt_CertPass As System.Windows.Forms.TextBox
    Friend WithEvents txt_pfxfile As System.Windows.Forms.TextBox
    Friend WithEvents txt_pages As System.Windows.Forms.TextBox
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
End Class
