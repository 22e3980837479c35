Partial Class frm_10eannexure1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_10eannexure1))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.Form10E = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.txt_resistatus = New WebControl.WebTextBox
        Me.txt_pincode = New WebControl.WebTextBox
        Me.txt_state = New WebControl.WebTextBox
        Me.txt_town = New WebControl.WebTextBox
        Me.txt_area = New WebControl.WebTextBox
        Me.txt_pan = New WebControl.WebTextBox
        Me.txt_roadsreet = New WebControl.WebTextBox
        Me.txt_nameofpremises = New WebControl.WebTextBox
        Me.txt_flatdoorno = New WebControl.WebTextBox
        Me.txt_ename = New WebControl.WebTextBox
        Me.WdgvAnnexure = New WebtelDataGridView.WebtelDataGridView(Me.components)
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.Label38 = New System.Windows.Forms.Label
        Me.txt_1d_paymentincommuofpension = New WebControl.WebTextBox
        Me.txt_1c_paymentincompen = New WebControl.WebTextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.txt_1a_paymentingratuity = New WebControl.WebTextBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.txt_1a_salaryarrear = New WebControl.WebTextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.annexure1 = New System.Windows.Forms.TabPage
        Me.lblRegime = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.btn_exportexcel = New WebControl.WebButton
        Me.Label41 = New System.Windows.Forms.Label
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label22 = New System.Windows.Forms.Label
        Me.txt_1_totincexcsalary = New WebControl.WebTextBox
        Me.txt_2_salaryinarear = New WebControl.WebTextBox
        Me.txt_3_total_1plus2 = New WebControl.WebTextBox
        Me.txt_4_taxontotalinc = New WebControl.WebTextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.txt_5_taxontotalinc = New WebControl.WebTextBox
        Me.txt_6_taxonsalary = New WebControl.WebTextBox
        Me.txt_7_taxcomputed = New WebControl.WebTextBox
        Me.txt_8_reliefus89 = New WebControl.WebTextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Wdgvallyear = New WebtelDataGridView.WebtelDataGridView(Me.components)
        Me.Column_sno = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column1_year = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Column2_totinc = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3_sal_arear = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4_tot2and3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column5_taxof2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column6_taxof4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column7_diff = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btn_viewcalculation = New System.Windows.Forms.DataGridViewButtonColumn
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.btn_Close = New WebControl.WebButton
        Me.CDLG = New System.Windows.Forms.SaveFileDialog
        Me.btn_print = New WebControl.WebButton
        Me.btn_save = New WebControl.WebButton
        Me.Label42 = New System.Windows.Forms.Label
        Me.lblDOB = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.Form10E.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.WdgvAnnexure, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.annexure1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.Wdgvallyear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(929, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Relief under Section 89 – Calculator"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(929, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "[See rule 21AA]"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(7, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(914, 30)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.Form10E)
        Me.TabControl1.Controls.Add(Me.annexure1)
        Me.TabControl1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(7, 82)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(915, 601)
        Me.TabControl1.TabIndex = 3
        '
        'Form10E
        '
        Me.Form10E.Controls.Add(Me.TableLayoutPanel1)
        Me.Form10E.Controls.Add(Me.WdgvAnnexure)
        Me.Form10E.Controls.Add(Me.Label19)
        Me.Form10E.Controls.Add(Me.Label14)
        Me.Form10E.Controls.Add(Me.TableLayoutPanel2)
        Me.Form10E.Location = New System.Drawing.Point(4, 24)
        Me.Form10E.Name = "Form10E"
        Me.Form10E.Padding = New System.Windows.Forms.Padding(3)
        Me.Form10E.Size = New System.Drawing.Size(907, 573)
        Me.Form10E.TabIndex = 0
        Me.Form10E.Text = "Form 10E"
        Me.Form10E.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label33, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label35, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label34, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_resistatus, 2, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_pincode, 2, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_state, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_town, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_area, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_pan, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_roadsreet, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_nameofpremises, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_flatdoorno, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_ename, 2, 0)
        Me.TableLayoutPanel1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(6, 24)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 10
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(895, 288)
        Me.TableLayoutPanel1.TabIndex = 31
        '
        'Label33
        '
        Me.Label33.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(25, 119)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(17, 15)
        Me.Label33.TabIndex = 32
        Me.Label33.Text = "2."
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(49, 91)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(140, 15)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Road/ Street /Post Office"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(49, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Name of the employee*"
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(25, 7)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 15)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "1."
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(49, 119)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(166, 15)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Permanent Account Number*"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(49, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(123, 15)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Flat/ Door/ Block No.*"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(49, 63)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(617, 15)
        Me.Label6.TabIndex = 37
        Me.Label6.Text = "Name of premises/ Building/ Village"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(49, 147)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(84, 15)
        Me.Label8.TabIndex = 38
        Me.Label8.Text = "Area/ Locality*"
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(49, 175)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(114, 15)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Town/ City / District*"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(49, 203)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 15)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "State*"
        '
        'Label35
        '
        Me.Label35.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(49, 231)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(52, 15)
        Me.Label35.TabIndex = 34
        Me.Label35.Text = "Pincode"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(49, 262)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(112, 15)
        Me.Label13.TabIndex = 9
        Me.Label13.Text = "Residential status*"
        '
        'Label34
        '
        Me.Label34.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(25, 262)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(17, 15)
        Me.Label34.TabIndex = 33
        Me.Label34.Text = "3."
        '
        'txt_resistatus
        '
        Me.txt_resistatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_resistatus.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_resistatus.BackColor = System.Drawing.Color.White
        Me.txt_resistatus.Backcolor1 = System.Drawing.Color.White
        Me.txt_resistatus.ConnectToListView = False
        Me.txt_resistatus.CustomInputTypeString = Nothing
        Me.txt_resistatus.EnterColor = System.Drawing.Color.White
        Me.txt_resistatus.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_resistatus.EnterForeColor = System.Drawing.Color.Black
        Me.txt_resistatus.ForeColor = System.Drawing.Color.Black
        Me.txt_resistatus.HelpString = ""
        Me.txt_resistatus.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_resistatus.IsValidated = False
        Me.txt_resistatus.LeaveColor = System.Drawing.Color.White
        Me.txt_resistatus.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_resistatus.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_resistatus.ListView = Nothing
        Me.txt_resistatus.Location = New System.Drawing.Point(673, 260)
        Me.txt_resistatus.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_resistatus.MandatoryField = False
        Me.txt_resistatus.Max = 999999999999.0R
        Me.txt_resistatus.Min = -999999999999.0R
        Me.txt_resistatus.Name = "txt_resistatus"
        Me.txt_resistatus.OnEnterBackMoveFocus = True
        Me.txt_resistatus.OnLeftRightMoveFocus = True
        Me.txt_resistatus.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_resistatus.ReadOnly = True
        Me.txt_resistatus.RegularExpression = Nothing
        Me.txt_resistatus.RegularExpressionErrorMessage = Nothing
        Me.txt_resistatus.SearchColumnIndex = 0
        Me.txt_resistatus.ShowHelp = False
        Me.txt_resistatus.ShowMessage = False
        Me.txt_resistatus.Size = New System.Drawing.Size(218, 20)
        Me.txt_resistatus.TabIndex = 36
        '
        'txt_pincode
        '
        Me.txt_pincode.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_pincode.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_pincode.BackColor = System.Drawing.Color.White
        Me.txt_pincode.Backcolor1 = System.Drawing.Color.White
        Me.txt_pincode.ConnectToListView = False
        Me.txt_pincode.CustomInputTypeString = Nothing
        Me.txt_pincode.EnterColor = System.Drawing.Color.White
        Me.txt_pincode.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_pincode.EnterForeColor = System.Drawing.Color.Black
        Me.txt_pincode.ForeColor = System.Drawing.Color.Black
        Me.txt_pincode.HelpString = ""
        Me.txt_pincode.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_pincode.IsValidated = False
        Me.txt_pincode.LeaveColor = System.Drawing.Color.White
        Me.txt_pincode.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_pincode.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_pincode.ListView = Nothing
        Me.txt_pincode.Location = New System.Drawing.Point(673, 228)
        Me.txt_pincode.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_pincode.MandatoryField = False
        Me.txt_pincode.Max = 999999999999.0R
        Me.txt_pincode.Min = -999999999999.0R
        Me.txt_pincode.Name = "txt_pincode"
        Me.txt_pincode.OnEnterBackMoveFocus = True
        Me.txt_pincode.OnLeftRightMoveFocus = True
        Me.txt_pincode.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_pincode.ReadOnly = True
        Me.txt_pincode.RegularExpression = Nothing
        Me.txt_pincode.RegularExpressionErrorMessage = Nothing
        Me.txt_pincode.SearchColumnIndex = 0
        Me.txt_pincode.ShowHelp = False
        Me.txt_pincode.ShowMessage = False
        Me.txt_pincode.Size = New System.Drawing.Size(218, 20)
        Me.txt_pincode.TabIndex = 25
        '
        'txt_state
        '
        Me.txt_state.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_state.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_state.BackColor = System.Drawing.Color.White
        Me.txt_state.Backcolor1 = System.Drawing.Color.White
        Me.txt_state.ConnectToListView = False
        Me.txt_state.CustomInputTypeString = Nothing
        Me.txt_state.EnterColor = System.Drawing.Color.White
        Me.txt_state.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_state.EnterForeColor = System.Drawing.Color.Black
        Me.txt_state.ForeColor = System.Drawing.Color.Black
        Me.txt_state.HelpString = ""
        Me.txt_state.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_state.IsValidated = False
        Me.txt_state.LeaveColor = System.Drawing.Color.White
        Me.txt_state.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_state.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_state.ListView = Nothing
        Me.txt_state.Location = New System.Drawing.Point(673, 200)
        Me.txt_state.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_state.MandatoryField = False
        Me.txt_state.Max = 999999999999.0R
        Me.txt_state.Min = -999999999999.0R
        Me.txt_state.Name = "txt_state"
        Me.txt_state.OnEnterBackMoveFocus = True
        Me.txt_state.OnLeftRightMoveFocus = True
        Me.txt_state.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_state.ReadOnly = True
        Me.txt_state.RegularExpression = Nothing
        Me.txt_state.RegularExpressionErrorMessage = Nothing
        Me.txt_state.SearchColumnIndex = 0
        Me.txt_state.ShowHelp = False
        Me.txt_state.ShowMessage = False
        Me.txt_state.Size = New System.Drawing.Size(218, 20)
        Me.txt_state.TabIndex = 35
        '
        'txt_town
        '
        Me.txt_town.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_town.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_town.BackColor = System.Drawing.Color.White
        Me.txt_town.Backcolor1 = System.Drawing.Color.White
        Me.txt_town.ConnectToListView = False
        Me.txt_town.CustomInputTypeString = Nothing
        Me.txt_town.EnterColor = System.Drawing.Color.White
        Me.txt_town.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_town.EnterForeColor = System.Drawing.Color.Black
        Me.txt_town.ForeColor = System.Drawing.Color.Black
        Me.txt_town.HelpString = ""
        Me.txt_town.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_town.IsValidated = False
        Me.txt_town.LeaveColor = System.Drawing.Color.White
        Me.txt_town.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_town.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_town.ListView = Nothing
        Me.txt_town.Location = New System.Drawing.Point(673, 172)
        Me.txt_town.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_town.MandatoryField = False
        Me.txt_town.Max = 999999999999.0R
        Me.txt_town.Min = -999999999999.0R
        Me.txt_town.Name = "txt_town"
        Me.txt_town.OnEnterBackMoveFocus = True
        Me.txt_town.OnLeftRightMoveFocus = True
        Me.txt_town.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_town.ReadOnly = True
        Me.txt_town.RegularExpression = Nothing
        Me.txt_town.RegularExpressionErrorMessage = Nothing
        Me.txt_town.SearchColumnIndex = 0
        Me.txt_town.ShowHelp = False
        Me.txt_town.ShowMessage = False
        Me.txt_town.Size = New System.Drawing.Size(218, 20)
        Me.txt_town.TabIndex = 23
        '
        'txt_area
        '
        Me.txt_area.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_area.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_area.BackColor = System.Drawing.Color.White
        Me.txt_area.Backcolor1 = System.Drawing.Color.White
        Me.txt_area.ConnectToListView = False
        Me.txt_area.CustomInputTypeString = Nothing
        Me.txt_area.EnterColor = System.Drawing.Color.White
        Me.txt_area.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_area.EnterForeColor = System.Drawing.Color.Black
        Me.txt_area.ForeColor = System.Drawing.Color.Black
        Me.txt_area.HelpString = ""
        Me.txt_area.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_area.IsValidated = False
        Me.txt_area.LeaveColor = System.Drawing.Color.White
        Me.txt_area.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_area.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_area.ListView = Nothing
        Me.txt_area.Location = New System.Drawing.Point(673, 144)
        Me.txt_area.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_area.MandatoryField = False
        Me.txt_area.Max = 999999999999.0R
        Me.txt_area.Min = -999999999999.0R
        Me.txt_area.Name = "txt_area"
        Me.txt_area.OnEnterBackMoveFocus = True
        Me.txt_area.OnLeftRightMoveFocus = True
        Me.txt_area.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_area.ReadOnly = True
        Me.txt_area.RegularExpression = Nothing
        Me.txt_area.RegularExpressionErrorMessage = Nothing
        Me.txt_area.SearchColumnIndex = 0
        Me.txt_area.ShowHelp = False
        Me.txt_area.ShowMessage = False
        Me.txt_area.Size = New System.Drawing.Size(218, 20)
        Me.txt_area.TabIndex = 22
        '
        'txt_pan
        '
        Me.txt_pan.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_pan.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_pan.BackColor = System.Drawing.Color.White
        Me.txt_pan.Backcolor1 = System.Drawing.Color.White
        Me.txt_pan.ConnectToListView = False
        Me.txt_pan.CustomInputTypeString = Nothing
        Me.txt_pan.EnterColor = System.Drawing.Color.White
        Me.txt_pan.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_pan.EnterForeColor = System.Drawing.Color.Black
        Me.txt_pan.ForeColor = System.Drawing.Color.Black
        Me.txt_pan.HelpString = ""
        Me.txt_pan.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_pan.IsValidated = False
        Me.txt_pan.LeaveColor = System.Drawing.Color.White
        Me.txt_pan.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_pan.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_pan.ListView = Nothing
        Me.txt_pan.Location = New System.Drawing.Point(673, 116)
        Me.txt_pan.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_pan.MandatoryField = False
        Me.txt_pan.Max = 999999999999.0R
        Me.txt_pan.Min = -999999999999.0R
        Me.txt_pan.Name = "txt_pan"
        Me.txt_pan.OnEnterBackMoveFocus = True
        Me.txt_pan.OnLeftRightMoveFocus = True
        Me.txt_pan.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_pan.ReadOnly = True
        Me.txt_pan.RegularExpression = Nothing
        Me.txt_pan.RegularExpressionErrorMessage = Nothing
        Me.txt_pan.SearchColumnIndex = 0
        Me.txt_pan.ShowHelp = False
        Me.txt_pan.ShowMessage = False
        Me.txt_pan.Size = New System.Drawing.Size(218, 20)
        Me.txt_pan.TabIndex = 21
        '
        'txt_roadsreet
        '
        Me.txt_roadsreet.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_roadsreet.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_roadsreet.BackColor = System.Drawing.Color.White
        Me.txt_roadsreet.Backcolor1 = System.Drawing.Color.White
        Me.txt_roadsreet.ConnectToListView = False
        Me.txt_roadsreet.CustomInputTypeString = Nothing
        Me.txt_roadsreet.EnterColor = System.Drawing.Color.White
        Me.txt_roadsreet.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_roadsreet.EnterForeColor = System.Drawing.Color.Black
        Me.txt_roadsreet.ForeColor = System.Drawing.Color.Black
        Me.txt_roadsreet.HelpString = ""
        Me.txt_roadsreet.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_roadsreet.IsValidated = False
        Me.txt_roadsreet.LeaveColor = System.Drawing.Color.White
        Me.txt_roadsreet.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_roadsreet.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_roadsreet.ListView = Nothing
        Me.txt_roadsreet.Location = New System.Drawing.Point(673, 88)
        Me.txt_roadsreet.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_roadsreet.MandatoryField = False
        Me.txt_roadsreet.Max = 999999999999.0R
        Me.txt_roadsreet.Min = -999999999999.0R
        Me.txt_roadsreet.Name = "txt_roadsreet"
        Me.txt_roadsreet.OnEnterBackMoveFocus = True
        Me.txt_roadsreet.OnLeftRightMoveFocus = True
        Me.txt_roadsreet.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_roadsreet.ReadOnly = True
        Me.txt_roadsreet.RegularExpression = Nothing
        Me.txt_roadsreet.RegularExpressionErrorMessage = Nothing
        Me.txt_roadsreet.SearchColumnIndex = 0
        Me.txt_roadsreet.ShowHelp = False
        Me.txt_roadsreet.ShowMessage = False
        Me.txt_roadsreet.Size = New System.Drawing.Size(218, 20)
        Me.txt_roadsreet.TabIndex = 20
        '
        'txt_nameofpremises
        '
        Me.txt_nameofpremises.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_nameofpremises.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_nameofpremises.BackColor = System.Drawing.Color.White
        Me.txt_nameofpremises.Backcolor1 = System.Drawing.Color.White
        Me.txt_nameofpremises.ConnectToListView = False
        Me.txt_nameofpremises.CustomInputTypeString = Nothing
        Me.txt_nameofpremises.EnterColor = System.Drawing.Color.White
        Me.txt_nameofpremises.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_nameofpremises.EnterForeColor = System.Drawing.Color.Black
        Me.txt_nameofpremises.ForeColor = System.Drawing.Color.Black
        Me.txt_nameofpremises.HelpString = ""
        Me.txt_nameofpremises.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_nameofpremises.IsValidated = False
        Me.txt_nameofpremises.LeaveColor = System.Drawing.Color.White
        Me.txt_nameofpremises.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_nameofpremises.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_nameofpremises.ListView = Nothing
        Me.txt_nameofpremises.Location = New System.Drawing.Point(673, 60)
        Me.txt_nameofpremises.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_nameofpremises.MandatoryField = False
        Me.txt_nameofpremises.Max = 999999999999.0R
        Me.txt_nameofpremises.Min = -999999999999.0R
        Me.txt_nameofpremises.Name = "txt_nameofpremises"
        Me.txt_nameofpremises.OnEnterBackMoveFocus = True
        Me.txt_nameofpremises.OnLeftRightMoveFocus = True
        Me.txt_nameofpremises.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_nameofpremises.ReadOnly = True
        Me.txt_nameofpremises.RegularExpression = Nothing
        Me.txt_nameofpremises.RegularExpressionErrorMessage = Nothing
        Me.txt_nameofpremises.SearchColumnIndex = 0
        Me.txt_nameofpremises.ShowHelp = False
        Me.txt_nameofpremises.ShowMessage = False
        Me.txt_nameofpremises.Size = New System.Drawing.Size(218, 20)
        Me.txt_nameofpremises.TabIndex = 19
        '
        'txt_flatdoorno
        '
        Me.txt_flatdoorno.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_flatdoorno.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_flatdoorno.BackColor = System.Drawing.Color.White
        Me.txt_flatdoorno.Backcolor1 = System.Drawing.Color.White
        Me.txt_flatdoorno.ConnectToListView = False
        Me.txt_flatdoorno.CustomInputTypeString = Nothing
        Me.txt_flatdoorno.EnterColor = System.Drawing.Color.White
        Me.txt_flatdoorno.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_flatdoorno.EnterForeColor = System.Drawing.Color.Black
        Me.txt_flatdoorno.ForeColor = System.Drawing.Color.Black
        Me.txt_flatdoorno.HelpString = ""
        Me.txt_flatdoorno.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_flatdoorno.IsValidated = False
        Me.txt_flatdoorno.LeaveColor = System.Drawing.Color.White
        Me.txt_flatdoorno.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_flatdoorno.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_flatdoorno.ListView = Nothing
        Me.txt_flatdoorno.Location = New System.Drawing.Point(673, 32)
        Me.txt_flatdoorno.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_flatdoorno.MandatoryField = False
        Me.txt_flatdoorno.Max = 999999999999.0R
        Me.txt_flatdoorno.Min = -999999999999.0R
        Me.txt_flatdoorno.Name = "txt_flatdoorno"
        Me.txt_flatdoorno.OnEnterBackMoveFocus = True
        Me.txt_flatdoorno.OnLeftRightMoveFocus = True
        Me.txt_flatdoorno.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_flatdoorno.ReadOnly = True
        Me.txt_flatdoorno.RegularExpression = Nothing
        Me.txt_flatdoorno.RegularExpressionErrorMessage = Nothing
        Me.txt_flatdoorno.SearchColumnIndex = 0
        Me.txt_flatdoorno.ShowHelp = False
        Me.txt_flatdoorno.ShowMessage = False
        Me.txt_flatdoorno.Size = New System.Drawing.Size(218, 20)
        Me.txt_flatdoorno.TabIndex = 18
        '
        'txt_ename
        '
        Me.txt_ename.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ename.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_ename.BackColor = System.Drawing.Color.White
        Me.txt_ename.Backcolor1 = System.Drawing.Color.White
        Me.txt_ename.ConnectToListView = False
        Me.txt_ename.CustomInputTypeString = Nothing
        Me.txt_ename.EnterColor = System.Drawing.Color.White
        Me.txt_ename.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_ename.EnterForeColor = System.Drawing.Color.Black
        Me.txt_ename.ForeColor = System.Drawing.Color.Black
        Me.txt_ename.HelpString = ""
        Me.txt_ename.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_ename.IsValidated = False
        Me.txt_ename.LeaveColor = System.Drawing.Color.White
        Me.txt_ename.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_ename.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_ename.ListView = Nothing
        Me.txt_ename.Location = New System.Drawing.Point(673, 4)
        Me.txt_ename.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_ename.MandatoryField = False
        Me.txt_ename.Max = 999999999999.0R
        Me.txt_ename.Min = -999999999999.0R
        Me.txt_ename.Name = "txt_ename"
        Me.txt_ename.OnEnterBackMoveFocus = True
        Me.txt_ename.OnLeftRightMoveFocus = True
        Me.txt_ename.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_ename.ReadOnly = True
        Me.txt_ename.RegularExpression = Nothing
        Me.txt_ename.RegularExpressionErrorMessage = Nothing
        Me.txt_ename.SearchColumnIndex = 0
        Me.txt_ename.ShowHelp = False
        Me.txt_ename.ShowMessage = False
        Me.txt_ename.Size = New System.Drawing.Size(218, 20)
        Me.txt_ename.TabIndex = 17
        '
        'WdgvAnnexure
        '
        Me.WdgvAnnexure.AllowUserToAddRows = False
        Me.WdgvAnnexure.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.WdgvAnnexure.ChangeEscape = False
        Me.WdgvAnnexure.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.WdgvAnnexure.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column3})
        Me.WdgvAnnexure.DataColumns = Nothing
        Me.WdgvAnnexure.DataColumnsTable = Nothing
        Me.WdgvAnnexure.DataConnection = Nothing
        Me.WdgvAnnexure.Location = New System.Drawing.Point(6, 544)
        Me.WdgvAnnexure.MaxSortColumns = 0
        Me.WdgvAnnexure.Name = "WdgvAnnexure"
        Me.WdgvAnnexure.Size = New System.Drawing.Size(245, 19)
        Me.WdgvAnnexure.TabIndex = 16
        '
        'Column1
        '
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle1
        Me.Column1.HeaderText = "S. No"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'Column3
        '
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column3.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column3.HeaderText = "Annexures*"
        Me.Column3.Items.AddRange(New Object() {"Annexure-I"})
        Me.Column3.Name = "Column3"
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(10, 544)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(659, 15)
        Me.Label19.TabIndex = 15
        Me.Label19.Text = "2     Detailed particulars of payments referred to above may be given in Annexure I," & _
            " II, IIA, III or IV, as the case may be"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(5, 335)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(765, 15)
        Me.Label14.TabIndex = 10
        Me.Label14.Text = "Particulars of income referred to in rule 21A of the Income tax Rules, 1962, duri" & _
            "ng the previous year relevant to assessment year 2016"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 4.58613!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.13423!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label38, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txt_1d_paymentincommuofpension, 2, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txt_1c_paymentincompen, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label36, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txt_1a_paymentingratuity, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label39, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txt_1a_salaryarrear, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label15, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label17, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label18, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label16, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label37, 0, 1)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(6, 369)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 4
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 17.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 28.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 38.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 17.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(895, 157)
        Me.TableLayoutPanel2.TabIndex = 32
        '
        'Label38
        '
        Me.Label38.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(4, 91)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(34, 15)
        Me.Label38.TabIndex = 7
        Me.Label38.Text = "(c)"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_1d_paymentincommuofpension
        '
        Me.txt_1d_paymentincommuofpension.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_1d_paymentincommuofpension.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_1d_paymentincommuofpension.BackColor = System.Drawing.Color.White
        Me.txt_1d_paymentincommuofpension.Backcolor1 = System.Drawing.Color.White
        Me.txt_1d_paymentincommuofpension.ConnectToListView = False
        Me.txt_1d_paymentincommuofpension.CustomInputTypeString = Nothing
        Me.txt_1d_paymentincommuofpension.EnterColor = System.Drawing.Color.White
        Me.txt_1d_paymentincommuofpension.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_1d_paymentincommuofpension.EnterForeColor = System.Drawing.Color.Black
        Me.txt_1d_paymentincommuofpension.ForeColor = System.Drawing.Color.Black
        Me.txt_1d_paymentincommuofpension.HelpString = ""
        Me.txt_1d_paymentincommuofpension.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_1d_paymentincommuofpension.IsValidated = False
        Me.txt_1d_paymentincommuofpension.LeaveColor = System.Drawing.Color.White
        Me.txt_1d_paymentincommuofpension.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_1d_paymentincommuofpension.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_1d_paymentincommuofpension.ListView = Nothing
        Me.txt_1d_paymentincommuofpension.Location = New System.Drawing.Point(672, 131)
        Me.txt_1d_paymentincommuofpension.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_1d_paymentincommuofpension.MandatoryField = False
        Me.txt_1d_paymentincommuofpension.Max = 999999999999.0R
        Me.txt_1d_paymentincommuofpension.Min = -999999999999.0R
        Me.txt_1d_paymentincommuofpension.Name = "txt_1d_paymentincommuofpension"
        Me.txt_1d_paymentincommuofpension.OnEnterBackMoveFocus = True
        Me.txt_1d_paymentincommuofpension.OnLeftRightMoveFocus = True
        Me.txt_1d_paymentincommuofpension.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_1d_paymentincommuofpension.ReadOnly = True
        Me.txt_1d_paymentincommuofpension.RegularExpression = Nothing
        Me.txt_1d_paymentincommuofpension.RegularExpressionErrorMessage = Nothing
        Me.txt_1d_paymentincommuofpension.SearchColumnIndex = 0
        Me.txt_1d_paymentincommuofpension.ShowHelp = False
        Me.txt_1d_paymentincommuofpension.ShowMessage = False
        Me.txt_1d_paymentincommuofpension.Size = New System.Drawing.Size(219, 21)
        Me.txt_1d_paymentincommuofpension.TabIndex = 30
        Me.txt_1d_paymentincommuofpension.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_1c_paymentincompen
        '
        Me.txt_1c_paymentincompen.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_1c_paymentincompen.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_1c_paymentincompen.BackColor = System.Drawing.Color.White
        Me.txt_1c_paymentincompen.Backcolor1 = System.Drawing.Color.White
        Me.txt_1c_paymentincompen.ConnectToListView = False
        Me.txt_1c_paymentincompen.CustomInputTypeString = Nothing
        Me.txt_1c_paymentincompen.EnterColor = System.Drawing.Color.White
        Me.txt_1c_paymentincompen.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_1c_paymentincompen.EnterForeColor = System.Drawing.Color.Black
        Me.txt_1c_paymentincompen.ForeColor = System.Drawing.Color.Black
        Me.txt_1c_paymentincompen.HelpString = ""
        Me.txt_1c_paymentincompen.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_1c_paymentincompen.IsValidated = False
        Me.txt_1c_paymentincompen.LeaveColor = System.Drawing.Color.White
        Me.txt_1c_paymentincompen.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_1c_paymentincompen.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_1c_paymentincompen.ListView = Nothing
        Me.txt_1c_paymentincompen.Location = New System.Drawing.Point(672, 88)
        Me.txt_1c_paymentincompen.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_1c_paymentincompen.MandatoryField = False
        Me.txt_1c_paymentincompen.Max = 999999999999.0R
        Me.txt_1c_paymentincompen.Min = -999999999999.0R
        Me.txt_1c_paymentincompen.Name = "txt_1c_paymentincompen"
        Me.txt_1c_paymentincompen.OnEnterBackMoveFocus = True
        Me.txt_1c_paymentincompen.OnLeftRightMoveFocus = True
        Me.txt_1c_paymentincompen.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_1c_paymentincompen.ReadOnly = True
        Me.txt_1c_paymentincompen.RegularExpression = Nothing
        Me.txt_1c_paymentincompen.RegularExpressionErrorMessage = Nothing
        Me.txt_1c_paymentincompen.SearchColumnIndex = 0
        Me.txt_1c_paymentincompen.ShowHelp = False
        Me.txt_1c_paymentincompen.ShowMessage = False
        Me.txt_1c_paymentincompen.Size = New System.Drawing.Size(219, 21)
        Me.txt_1c_paymentincompen.TabIndex = 29
        Me.txt_1c_paymentincompen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label36
        '
        Me.Label36.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(4, 6)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(34, 15)
        Me.Label36.TabIndex = 5
        Me.Label36.Text = "1 (a)"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_1a_paymentingratuity
        '
        Me.txt_1a_paymentingratuity.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_1a_paymentingratuity.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_1a_paymentingratuity.BackColor = System.Drawing.Color.White
        Me.txt_1a_paymentingratuity.Backcolor1 = System.Drawing.Color.White
        Me.txt_1a_paymentingratuity.ConnectToListView = False
        Me.txt_1a_paymentingratuity.CustomInputTypeString = Nothing
        Me.txt_1a_paymentingratuity.EnterColor = System.Drawing.Color.White
        Me.txt_1a_paymentingratuity.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_1a_paymentingratuity.EnterForeColor = System.Drawing.Color.Black
        Me.txt_1a_paymentingratuity.ForeColor = System.Drawing.Color.Black
        Me.txt_1a_paymentingratuity.HelpString = ""
        Me.txt_1a_paymentingratuity.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_1a_paymentingratuity.IsValidated = False
        Me.txt_1a_paymentingratuity.LeaveColor = System.Drawing.Color.White
        Me.txt_1a_paymentingratuity.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_1a_paymentingratuity.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_1a_paymentingratuity.ListView = Nothing
        Me.txt_1a_paymentingratuity.Location = New System.Drawing.Point(672, 37)
        Me.txt_1a_paymentingratuity.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_1a_paymentingratuity.MandatoryField = False
        Me.txt_1a_paymentingratuity.Max = 999999999999.0R
        Me.txt_1a_paymentingratuity.Min = -999999999999.0R
        Me.txt_1a_paymentingratuity.Name = "txt_1a_paymentingratuity"
        Me.txt_1a_paymentingratuity.OnEnterBackMoveFocus = True
        Me.txt_1a_paymentingratuity.OnLeftRightMoveFocus = True
        Me.txt_1a_paymentingratuity.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_1a_paymentingratuity.ReadOnly = True
        Me.txt_1a_paymentingratuity.RegularExpression = Nothing
        Me.txt_1a_paymentingratuity.RegularExpressionErrorMessage = Nothing
        Me.txt_1a_paymentingratuity.SearchColumnIndex = 0
        Me.txt_1a_paymentingratuity.ShowHelp = False
        Me.txt_1a_paymentingratuity.ShowMessage = False
        Me.txt_1a_paymentingratuity.Size = New System.Drawing.Size(219, 21)
        Me.txt_1a_paymentingratuity.TabIndex = 28
        Me.txt_1a_paymentingratuity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label39
        '
        Me.Label39.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(4, 134)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(34, 15)
        Me.Label39.TabIndex = 8
        Me.Label39.Text = "(d)"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_1a_salaryarrear
        '
        Me.txt_1a_salaryarrear.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_1a_salaryarrear.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_1a_salaryarrear.BackColor = System.Drawing.Color.White
        Me.txt_1a_salaryarrear.Backcolor1 = System.Drawing.Color.White
        Me.txt_1a_salaryarrear.ConnectToListView = False
        Me.txt_1a_salaryarrear.CustomInputTypeString = Nothing
        Me.txt_1a_salaryarrear.EnterColor = System.Drawing.Color.White
        Me.txt_1a_salaryarrear.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_1a_salaryarrear.EnterForeColor = System.Drawing.Color.Black
        Me.txt_1a_salaryarrear.ForeColor = System.Drawing.Color.Black
        Me.txt_1a_salaryarrear.HelpString = ""
        Me.txt_1a_salaryarrear.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_1a_salaryarrear.IsValidated = False
        Me.txt_1a_salaryarrear.LeaveColor = System.Drawing.Color.White
        Me.txt_1a_salaryarrear.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_1a_salaryarrear.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_1a_salaryarrear.ListView = Nothing
        Me.txt_1a_salaryarrear.Location = New System.Drawing.Point(672, 4)
        Me.txt_1a_salaryarrear.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_1a_salaryarrear.MandatoryField = False
        Me.txt_1a_salaryarrear.Max = 999999999999.0R
        Me.txt_1a_salaryarrear.Min = -999999999999.0R
        Me.txt_1a_salaryarrear.Name = "txt_1a_salaryarrear"
        Me.txt_1a_salaryarrear.OnEnterBackMoveFocus = True
        Me.txt_1a_salaryarrear.OnLeftRightMoveFocus = True
        Me.txt_1a_salaryarrear.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_1a_salaryarrear.ReadOnly = True
        Me.txt_1a_salaryarrear.RegularExpression = Nothing
        Me.txt_1a_salaryarrear.RegularExpressionErrorMessage = Nothing
        Me.txt_1a_salaryarrear.SearchColumnIndex = 0
        Me.txt_1a_salaryarrear.ShowHelp = False
        Me.txt_1a_salaryarrear.ShowMessage = False
        Me.txt_1a_salaryarrear.Size = New System.Drawing.Size(219, 21)
        Me.txt_1a_salaryarrear.TabIndex = 27
        Me.txt_1a_salaryarrear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(45, 5)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(620, 16)
        Me.Label15.TabIndex = 11
        Me.Label15.Text = "Salary received in arrears or in advance in accordance with the provisions of sub" & _
            "-rule (2) of rule 21A"
        '
        'Label17
        '
        Me.Label17.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(45, 76)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(620, 45)
        Me.Label17.TabIndex = 13
        Me.Label17.Text = resources.GetString("Label17.Text")
        '
        'Label18
        '
        Me.Label18.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(45, 135)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(620, 14)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "Payment in commutation of pension in accordance with the provisions of sub-rule (" & _
            "5) of rule 21A"
        '
        'Label16
        '
        Me.Label16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(45, 31)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(620, 38)
        Me.Label16.TabIndex = 12
        Me.Label16.Text = "Payment in the nature of gratuity in respect of past services, extending over a p" & _
            "eriod of not less than 5 years in accordance with the provisions of sub-rule (3)" & _
            " of rule 21A"
        '
        'Label37
        '
        Me.Label37.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(4, 40)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(34, 15)
        Me.Label37.TabIndex = 6
        Me.Label37.Text = "(b)"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'annexure1
        '
        Me.annexure1.Controls.Add(Me.lblRegime)
        Me.annexure1.Controls.Add(Me.Label20)
        Me.annexure1.Controls.Add(Me.btn_exportexcel)
        Me.annexure1.Controls.Add(Me.Label41)
        Me.annexure1.Controls.Add(Me.TableLayoutPanel3)
        Me.annexure1.Controls.Add(Me.Wdgvallyear)
        Me.annexure1.Controls.Add(Me.Label40)
        Me.annexure1.Controls.Add(Me.Label32)
        Me.annexure1.Controls.Add(Me.Label31)
        Me.annexure1.Location = New System.Drawing.Point(4, 24)
        Me.annexure1.Name = "annexure1"
        Me.annexure1.Padding = New System.Windows.Forms.Padding(3)
        Me.annexure1.Size = New System.Drawing.Size(907, 573)
        Me.annexure1.TabIndex = 1
        Me.annexure1.Text = "Annexure I"
        Me.annexure1.UseVisualStyleBackColor = True
        '
        'lblRegime
        '
        Me.lblRegime.AutoSize = True
        Me.lblRegime.ForeColor = System.Drawing.Color.Red
        Me.lblRegime.Location = New System.Drawing.Point(727, 43)
        Me.lblRegime.Name = "lblRegime"
        Me.lblRegime.Size = New System.Drawing.Size(51, 15)
        Me.lblRegime.TabIndex = 23
        Me.lblRegime.Text = "Regime"
        Me.lblRegime.Visible = False
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(368, 43)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(166, 15)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "[See item 2 of Form No. 10E]"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_exportexcel
        '
        Me.btn_exportexcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_exportexcel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn_exportexcel.cuteColor1 = System.Drawing.Color.LightGray
        Me.btn_exportexcel.cuteColor2 = System.Drawing.Color.DarkGray
        Me.btn_exportexcel.cuteFont = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_exportexcel.cuteTransParent1 = 64
        Me.btn_exportexcel.cuteTransParent2 = 64
        Me.btn_exportexcel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_exportexcel.Location = New System.Drawing.Point(866, 281)
        Me.btn_exportexcel.Name = "btn_exportexcel"
        Me.btn_exportexcel.Size = New System.Drawing.Size(35, 29)
        Me.btn_exportexcel.TabIndex = 4
        Me.btn_exportexcel.UseVisualStyleBackColor = True
        Me.btn_exportexcel.Visible = False
        '
        'Label41
        '
        Me.Label41.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(352, 25)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(188, 15)
        Me.Label41.TabIndex = 5
        Me.Label41.Text = "ARREARS OR ADVANCE SALARY"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.88367!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 14.65324!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 19.21788!))
        Me.TableLayoutPanel3.Controls.Add(Me.Button2, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label22, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txt_1_totincexcsalary, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txt_2_salaryinarear, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txt_3_total_1plus2, 2, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.txt_4_taxontotalinc, 2, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label26, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label23, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label25, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label24, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label27, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Label28, 0, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Label29, 0, 6)
        Me.TableLayoutPanel3.Controls.Add(Me.Label30, 0, 7)
        Me.TableLayoutPanel3.Controls.Add(Me.txt_5_taxontotalinc, 2, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.txt_6_taxonsalary, 2, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.txt_7_taxcomputed, 2, 6)
        Me.TableLayoutPanel3.Controls.Add(Me.txt_8_reliefus89, 2, 7)
        Me.TableLayoutPanel3.Controls.Add(Me.Label21, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Button1, 1, 4)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(6, 61)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 8
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 12.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(895, 219)
        Me.TableLayoutPanel3.TabIndex = 22
        '
        'Button2
        '
        Me.Button2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(593, 82)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(124, 23)
        Me.Button2.TabIndex = 24
        Me.Button2.Text = "View Details"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(593, 32)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(124, 15)
        Me.Label22.TabIndex = 22
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label22.Visible = False
        '
        'txt_1_totincexcsalary
        '
        Me.txt_1_totincexcsalary.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_1_totincexcsalary.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_1_totincexcsalary.BackColor = System.Drawing.Color.White
        Me.txt_1_totincexcsalary.Backcolor1 = System.Drawing.Color.White
        Me.txt_1_totincexcsalary.ConnectToListView = False
        Me.txt_1_totincexcsalary.CustomInputTypeString = Nothing
        Me.txt_1_totincexcsalary.EnterColor = System.Drawing.Color.White
        Me.txt_1_totincexcsalary.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_1_totincexcsalary.EnterForeColor = System.Drawing.Color.Black
        Me.txt_1_totincexcsalary.ForeColor = System.Drawing.Color.Black
        Me.txt_1_totincexcsalary.HelpString = ""
        Me.txt_1_totincexcsalary.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_1_totincexcsalary.IsValidated = False
        Me.txt_1_totincexcsalary.LeaveColor = System.Drawing.Color.White
        Me.txt_1_totincexcsalary.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_1_totincexcsalary.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_1_totincexcsalary.ListView = Nothing
        Me.txt_1_totincexcsalary.Location = New System.Drawing.Point(724, 4)
        Me.txt_1_totincexcsalary.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_1_totincexcsalary.MandatoryField = False
        Me.txt_1_totincexcsalary.Max = 999999999999.0R
        Me.txt_1_totincexcsalary.Min = -999999999999.0R
        Me.txt_1_totincexcsalary.Name = "txt_1_totincexcsalary"
        Me.txt_1_totincexcsalary.OnEnterBackMoveFocus = True
        Me.txt_1_totincexcsalary.OnLeftRightMoveFocus = True
        Me.txt_1_totincexcsalary.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_1_totincexcsalary.RegularExpression = Nothing
        Me.txt_1_totincexcsalary.RegularExpressionErrorMessage = Nothing
        Me.txt_1_totincexcsalary.SearchColumnIndex = 0
        Me.txt_1_totincexcsalary.ShowHelp = False
        Me.txt_1_totincexcsalary.ShowMessage = False
        Me.txt_1_totincexcsalary.Size = New System.Drawing.Size(167, 21)
        Me.txt_1_totincexcsalary.TabIndex = 13
        Me.txt_1_totincexcsalary.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_2_salaryinarear
        '
        Me.txt_2_salaryinarear.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_2_salaryinarear.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_2_salaryinarear.BackColor = System.Drawing.Color.White
        Me.txt_2_salaryinarear.Backcolor1 = System.Drawing.Color.White
        Me.txt_2_salaryinarear.ConnectToListView = False
        Me.txt_2_salaryinarear.CustomInputTypeString = Nothing
        Me.txt_2_salaryinarear.EnterColor = System.Drawing.Color.White
        Me.txt_2_salaryinarear.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_2_salaryinarear.EnterForeColor = System.Drawing.Color.Black
        Me.txt_2_salaryinarear.ForeColor = System.Drawing.Color.Black
        Me.txt_2_salaryinarear.HelpString = ""
        Me.txt_2_salaryinarear.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_2_salaryinarear.IsValidated = False
        Me.txt_2_salaryinarear.LeaveColor = System.Drawing.Color.White
        Me.txt_2_salaryinarear.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_2_salaryinarear.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_2_salaryinarear.ListView = Nothing
        Me.txt_2_salaryinarear.Location = New System.Drawing.Point(724, 30)
        Me.txt_2_salaryinarear.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_2_salaryinarear.MandatoryField = False
        Me.txt_2_salaryinarear.Max = 999999999999.0R
        Me.txt_2_salaryinarear.Min = -999999999999.0R
        Me.txt_2_salaryinarear.Name = "txt_2_salaryinarear"
        Me.txt_2_salaryinarear.OnEnterBackMoveFocus = True
        Me.txt_2_salaryinarear.OnLeftRightMoveFocus = True
        Me.txt_2_salaryinarear.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_2_salaryinarear.ReadOnly = True
        Me.txt_2_salaryinarear.RegularExpression = Nothing
        Me.txt_2_salaryinarear.RegularExpressionErrorMessage = Nothing
        Me.txt_2_salaryinarear.SearchColumnIndex = 0
        Me.txt_2_salaryinarear.ShowHelp = False
        Me.txt_2_salaryinarear.ShowMessage = False
        Me.txt_2_salaryinarear.Size = New System.Drawing.Size(167, 21)
        Me.txt_2_salaryinarear.TabIndex = 14
        Me.txt_2_salaryinarear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_3_total_1plus2
        '
        Me.txt_3_total_1plus2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_3_total_1plus2.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_3_total_1plus2.BackColor = System.Drawing.Color.White
        Me.txt_3_total_1plus2.Backcolor1 = System.Drawing.Color.White
        Me.txt_3_total_1plus2.ConnectToListView = False
        Me.txt_3_total_1plus2.CustomInputTypeString = Nothing
        Me.txt_3_total_1plus2.EnterColor = System.Drawing.Color.White
        Me.txt_3_total_1plus2.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_3_total_1plus2.EnterForeColor = System.Drawing.Color.Black
        Me.txt_3_total_1plus2.ForeColor = System.Drawing.Color.Black
        Me.txt_3_total_1plus2.HelpString = ""
        Me.txt_3_total_1plus2.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_3_total_1plus2.IsValidated = False
        Me.txt_3_total_1plus2.LeaveColor = System.Drawing.Color.White
        Me.txt_3_total_1plus2.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_3_total_1plus2.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_3_total_1plus2.ListView = Nothing
        Me.txt_3_total_1plus2.Location = New System.Drawing.Point(724, 56)
        Me.txt_3_total_1plus2.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_3_total_1plus2.MandatoryField = False
        Me.txt_3_total_1plus2.Max = 999999999999.0R
        Me.txt_3_total_1plus2.Min = -999999999999.0R
        Me.txt_3_total_1plus2.Name = "txt_3_total_1plus2"
        Me.txt_3_total_1plus2.OnEnterBackMoveFocus = True
        Me.txt_3_total_1plus2.OnLeftRightMoveFocus = True
        Me.txt_3_total_1plus2.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_3_total_1plus2.ReadOnly = True
        Me.txt_3_total_1plus2.RegularExpression = Nothing
        Me.txt_3_total_1plus2.RegularExpressionErrorMessage = Nothing
        Me.txt_3_total_1plus2.SearchColumnIndex = 0
        Me.txt_3_total_1plus2.ShowHelp = False
        Me.txt_3_total_1plus2.ShowMessage = False
        Me.txt_3_total_1plus2.Size = New System.Drawing.Size(167, 21)
        Me.txt_3_total_1plus2.TabIndex = 15
        Me.txt_3_total_1plus2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_4_taxontotalinc
        '
        Me.txt_4_taxontotalinc.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_4_taxontotalinc.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_4_taxontotalinc.BackColor = System.Drawing.Color.White
        Me.txt_4_taxontotalinc.Backcolor1 = System.Drawing.Color.White
        Me.txt_4_taxontotalinc.ConnectToListView = False
        Me.txt_4_taxontotalinc.CustomInputTypeString = Nothing
        Me.txt_4_taxontotalinc.EnterColor = System.Drawing.Color.White
        Me.txt_4_taxontotalinc.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_4_taxontotalinc.EnterForeColor = System.Drawing.Color.Black
        Me.txt_4_taxontotalinc.ForeColor = System.Drawing.Color.Black
        Me.txt_4_taxontotalinc.HelpString = ""
        Me.txt_4_taxontotalinc.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_4_taxontotalinc.IsValidated = False
        Me.txt_4_taxontotalinc.LeaveColor = System.Drawing.Color.White
        Me.txt_4_taxontotalinc.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_4_taxontotalinc.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_4_taxontotalinc.ListView = Nothing
        Me.txt_4_taxontotalinc.Location = New System.Drawing.Point(724, 83)
        Me.txt_4_taxontotalinc.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_4_taxontotalinc.MandatoryField = False
        Me.txt_4_taxontotalinc.Max = 999999999999.0R
        Me.txt_4_taxontotalinc.Min = -999999999999.0R
        Me.txt_4_taxontotalinc.Name = "txt_4_taxontotalinc"
        Me.txt_4_taxontotalinc.OnEnterBackMoveFocus = True
        Me.txt_4_taxontotalinc.OnLeftRightMoveFocus = True
        Me.txt_4_taxontotalinc.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_4_taxontotalinc.ReadOnly = True
        Me.txt_4_taxontotalinc.RegularExpression = Nothing
        Me.txt_4_taxontotalinc.RegularExpressionErrorMessage = Nothing
        Me.txt_4_taxontotalinc.SearchColumnIndex = 0
        Me.txt_4_taxontotalinc.ShowHelp = False
        Me.txt_4_taxontotalinc.ShowMessage = False
        Me.txt_4_taxontotalinc.Size = New System.Drawing.Size(167, 21)
        Me.txt_4_taxontotalinc.TabIndex = 16
        Me.txt_4_taxontotalinc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label26.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(4, 86)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(582, 14)
        Me.Label26.TabIndex = 6
        Me.Label26.Text = "4. Tax on total income (Salary including arrears as per item 3)"
        '
        'Label23
        '
        Me.Label23.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label23.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(4, 6)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(449, 15)
        Me.Label23.TabIndex = 3
        Me.Label23.Text = "1. Total taxable income"
        '
        'Label25
        '
        Me.Label25.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label25.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(4, 58)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(582, 14)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "3. Total income (as increased by salary received in arrears or advance)[Add item " & _
            "1 and item 2]"
        '
        'Label24
        '
        Me.Label24.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label24.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(4, 32)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(582, 14)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "2. Salary received in arrears or advance"
        '
        'Label27
        '
        Me.Label27.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label27.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(4, 116)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(582, 14)
        Me.Label27.TabIndex = 7
        Me.Label27.Text = "5. Tax on total income (Salary excluding arrears as per item 1)"
        '
        'Label28
        '
        Me.Label28.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(4, 142)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(582, 18)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "6. Tax on salary received in arrears or advance[Difference of item 4 and item 5]"
        '
        'Label29
        '
        Me.Label29.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label29.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(4, 170)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(582, 14)
        Me.Label29.TabIndex = 9
        Me.Label29.Text = "7. Tax computed in accordance with Table ""A"" [Brought from column 7 of Table ""A""]"
        '
        'Label30
        '
        Me.Label30.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label30.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(4, 197)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(582, 14)
        Me.Label30.TabIndex = 10
        Me.Label30.Text = "8. Relief under section 89(1) [Indicate the difference between the amounts mentio" & _
            "ned against items 6 and 7]"
        '
        'txt_5_taxontotalinc
        '
        Me.txt_5_taxontotalinc.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_5_taxontotalinc.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_5_taxontotalinc.BackColor = System.Drawing.Color.White
        Me.txt_5_taxontotalinc.Backcolor1 = System.Drawing.Color.White
        Me.txt_5_taxontotalinc.ConnectToListView = False
        Me.txt_5_taxontotalinc.CustomInputTypeString = Nothing
        Me.txt_5_taxontotalinc.EnterColor = System.Drawing.Color.White
        Me.txt_5_taxontotalinc.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_5_taxontotalinc.EnterForeColor = System.Drawing.Color.Black
        Me.txt_5_taxontotalinc.ForeColor = System.Drawing.Color.Black
        Me.txt_5_taxontotalinc.HelpString = ""
        Me.txt_5_taxontotalinc.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_5_taxontotalinc.IsValidated = False
        Me.txt_5_taxontotalinc.LeaveColor = System.Drawing.Color.White
        Me.txt_5_taxontotalinc.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_5_taxontotalinc.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_5_taxontotalinc.ListView = Nothing
        Me.txt_5_taxontotalinc.Location = New System.Drawing.Point(724, 113)
        Me.txt_5_taxontotalinc.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_5_taxontotalinc.MandatoryField = False
        Me.txt_5_taxontotalinc.Max = 999999999999.0R
        Me.txt_5_taxontotalinc.Min = -999999999999.0R
        Me.txt_5_taxontotalinc.Name = "txt_5_taxontotalinc"
        Me.txt_5_taxontotalinc.OnEnterBackMoveFocus = True
        Me.txt_5_taxontotalinc.OnLeftRightMoveFocus = True
        Me.txt_5_taxontotalinc.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_5_taxontotalinc.ReadOnly = True
        Me.txt_5_taxontotalinc.RegularExpression = Nothing
        Me.txt_5_taxontotalinc.RegularExpressionErrorMessage = Nothing
        Me.txt_5_taxontotalinc.SearchColumnIndex = 0
        Me.txt_5_taxontotalinc.ShowHelp = False
        Me.txt_5_taxontotalinc.ShowMessage = False
        Me.txt_5_taxontotalinc.Size = New System.Drawing.Size(167, 21)
        Me.txt_5_taxontotalinc.TabIndex = 17
        Me.txt_5_taxontotalinc.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_6_taxonsalary
        '
        Me.txt_6_taxonsalary.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_6_taxonsalary.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_6_taxonsalary.BackColor = System.Drawing.Color.White
        Me.txt_6_taxonsalary.Backcolor1 = System.Drawing.Color.White
        Me.txt_6_taxonsalary.ConnectToListView = False
        Me.txt_6_taxonsalary.CustomInputTypeString = Nothing
        Me.txt_6_taxonsalary.EnterColor = System.Drawing.Color.White
        Me.txt_6_taxonsalary.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_6_taxonsalary.EnterForeColor = System.Drawing.Color.Black
        Me.txt_6_taxonsalary.ForeColor = System.Drawing.Color.Black
        Me.txt_6_taxonsalary.HelpString = ""
        Me.txt_6_taxonsalary.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_6_taxonsalary.IsValidated = False
        Me.txt_6_taxonsalary.LeaveColor = System.Drawing.Color.White
        Me.txt_6_taxonsalary.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_6_taxonsalary.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_6_taxonsalary.ListView = Nothing
        Me.txt_6_taxonsalary.Location = New System.Drawing.Point(724, 142)
        Me.txt_6_taxonsalary.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_6_taxonsalary.MandatoryField = False
        Me.txt_6_taxonsalary.Max = 999999999999.0R
        Me.txt_6_taxonsalary.Min = -999999999999.0R
        Me.txt_6_taxonsalary.Name = "txt_6_taxonsalary"
        Me.txt_6_taxonsalary.OnEnterBackMoveFocus = True
        Me.txt_6_taxonsalary.OnLeftRightMoveFocus = True
        Me.txt_6_taxonsalary.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_6_taxonsalary.ReadOnly = True
        Me.txt_6_taxonsalary.RegularExpression = Nothing
        Me.txt_6_taxonsalary.RegularExpressionErrorMessage = Nothing
        Me.txt_6_taxonsalary.SearchColumnIndex = 0
        Me.txt_6_taxonsalary.ShowHelp = False
        Me.txt_6_taxonsalary.ShowMessage = False
        Me.txt_6_taxonsalary.Size = New System.Drawing.Size(167, 21)
        Me.txt_6_taxonsalary.TabIndex = 18
        Me.txt_6_taxonsalary.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_7_taxcomputed
        '
        Me.txt_7_taxcomputed.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_7_taxcomputed.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_7_taxcomputed.BackColor = System.Drawing.Color.White
        Me.txt_7_taxcomputed.Backcolor1 = System.Drawing.Color.White
        Me.txt_7_taxcomputed.ConnectToListView = False
        Me.txt_7_taxcomputed.CustomInputTypeString = Nothing
        Me.txt_7_taxcomputed.EnterColor = System.Drawing.Color.White
        Me.txt_7_taxcomputed.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_7_taxcomputed.EnterForeColor = System.Drawing.Color.Black
        Me.txt_7_taxcomputed.ForeColor = System.Drawing.Color.Black
        Me.txt_7_taxcomputed.HelpString = ""
        Me.txt_7_taxcomputed.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_7_taxcomputed.IsValidated = False
        Me.txt_7_taxcomputed.LeaveColor = System.Drawing.Color.White
        Me.txt_7_taxcomputed.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_7_taxcomputed.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_7_taxcomputed.ListView = Nothing
        Me.txt_7_taxcomputed.Location = New System.Drawing.Point(724, 168)
        Me.txt_7_taxcomputed.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_7_taxcomputed.MandatoryField = False
        Me.txt_7_taxcomputed.Max = 999999999999.0R
        Me.txt_7_taxcomputed.Min = -999999999999.0R
        Me.txt_7_taxcomputed.Name = "txt_7_taxcomputed"
        Me.txt_7_taxcomputed.OnEnterBackMoveFocus = True
        Me.txt_7_taxcomputed.OnLeftRightMoveFocus = True
        Me.txt_7_taxcomputed.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_7_taxcomputed.ReadOnly = True
        Me.txt_7_taxcomputed.RegularExpression = Nothing
        Me.txt_7_taxcomputed.RegularExpressionErrorMessage = Nothing
        Me.txt_7_taxcomputed.SearchColumnIndex = 0
        Me.txt_7_taxcomputed.ShowHelp = False
        Me.txt_7_taxcomputed.ShowMessage = False
        Me.txt_7_taxcomputed.Size = New System.Drawing.Size(167, 21)
        Me.txt_7_taxcomputed.TabIndex = 19
        Me.txt_7_taxcomputed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_8_reliefus89
        '
        Me.txt_8_reliefus89.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_8_reliefus89.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.PANNUMBER
        Me.txt_8_reliefus89.BackColor = System.Drawing.Color.White
        Me.txt_8_reliefus89.Backcolor1 = System.Drawing.Color.White
        Me.txt_8_reliefus89.ConnectToListView = False
        Me.txt_8_reliefus89.CustomInputTypeString = Nothing
        Me.txt_8_reliefus89.EnterColor = System.Drawing.Color.White
        Me.txt_8_reliefus89.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_8_reliefus89.EnterForeColor = System.Drawing.Color.Black
        Me.txt_8_reliefus89.ForeColor = System.Drawing.Color.Black
        Me.txt_8_reliefus89.HelpString = ""
        Me.txt_8_reliefus89.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.INPUTTYPE_STRING
        Me.txt_8_reliefus89.IsValidated = False
        Me.txt_8_reliefus89.LeaveColor = System.Drawing.Color.White
        Me.txt_8_reliefus89.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_8_reliefus89.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_8_reliefus89.ListView = Nothing
        Me.txt_8_reliefus89.Location = New System.Drawing.Point(724, 194)
        Me.txt_8_reliefus89.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_8_reliefus89.MandatoryField = False
        Me.txt_8_reliefus89.Max = 999999999999.0R
        Me.txt_8_reliefus89.Min = -999999999999.0R
        Me.txt_8_reliefus89.Name = "txt_8_reliefus89"
        Me.txt_8_reliefus89.OnEnterBackMoveFocus = True
        Me.txt_8_reliefus89.OnLeftRightMoveFocus = True
        Me.txt_8_reliefus89.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.NOPRECISION
        Me.txt_8_reliefus89.ReadOnly = True
        Me.txt_8_reliefus89.RegularExpression = Nothing
        Me.txt_8_reliefus89.RegularExpressionErrorMessage = Nothing
        Me.txt_8_reliefus89.SearchColumnIndex = 0
        Me.txt_8_reliefus89.ShowHelp = False
        Me.txt_8_reliefus89.ShowMessage = False
        Me.txt_8_reliefus89.Size = New System.Drawing.Size(167, 21)
        Me.txt_8_reliefus89.TabIndex = 20
        Me.txt_8_reliefus89.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(593, 6)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(124, 15)
        Me.Label21.TabIndex = 21
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(593, 112)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(124, 23)
        Me.Button1.TabIndex = 23
        Me.Button1.Text = "View Details"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Wdgvallyear
        '
        Me.Wdgvallyear.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Wdgvallyear.ChangeEscape = False
        Me.Wdgvallyear.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Wdgvallyear.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column_sno, Me.Column1_year, Me.Column2_totinc, Me.Column3_sal_arear, Me.Column4_tot2and3, Me.Column5_taxof2, Me.Column6_taxof4, Me.Column7_diff, Me.btn_viewcalculation})
        Me.Wdgvallyear.DataColumns = Nothing
        Me.Wdgvallyear.DataColumnsTable = Nothing
        Me.Wdgvallyear.DataConnection = Nothing
        Me.Wdgvallyear.Location = New System.Drawing.Point(6, 311)
        Me.Wdgvallyear.MaxSortColumns = 0
        Me.Wdgvallyear.Name = "Wdgvallyear"
        Me.Wdgvallyear.Size = New System.Drawing.Size(895, 254)
        Me.Wdgvallyear.TabIndex = 21
        '
        'Column_sno
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column_sno.DefaultCellStyle = DataGridViewCellStyle3
        Me.Column_sno.HeaderText = "S.No "
        Me.Column_sno.Name = "Column_sno"
        Me.Column_sno.ReadOnly = True
        Me.Column_sno.Width = 35
        '
        'Column1_year
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column1_year.DefaultCellStyle = DataGridViewCellStyle4
        Me.Column1_year.HeaderText = "Previous year(s)* (1)"
        Me.Column1_year.Name = "Column1_year"
        Me.Column1_year.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column1_year.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column1_year.Width = 90
        '
        'Column2_totinc
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column2_totinc.DefaultCellStyle = DataGridViewCellStyle5
        Me.Column2_totinc.HeaderText = "Total taxable income of the relevant previous year (2)"
        Me.Column2_totinc.Name = "Column2_totinc"
        '
        'Column3_sal_arear
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column3_sal_arear.DefaultCellStyle = DataGridViewCellStyle6
        Me.Column3_sal_arear.HeaderText = "Salary received in arrears or advance (3)"
        Me.Column3_sal_arear.Name = "Column3_sal_arear"
        Me.Column3_sal_arear.Width = 120
        '
        'Column4_tot2and3
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column4_tot2and3.DefaultCellStyle = DataGridViewCellStyle7
        Me.Column4_tot2and3.HeaderText = "Total income (as increased by salary received in arrears or advance) [(2) + (3)] " & _
            "(4)"
        Me.Column4_tot2and3.Name = "Column4_tot2and3"
        Me.Column4_tot2and3.ReadOnly = True
        Me.Column4_tot2and3.Width = 145
        '
        'Column5_taxof2
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column5_taxof2.DefaultCellStyle = DataGridViewCellStyle8
        Me.Column5_taxof2.HeaderText = "Tax on total income [as per column(2)] (5)"
        Me.Column5_taxof2.Name = "Column5_taxof2"
        Me.Column5_taxof2.ReadOnly = True
        '
        'Column6_taxof4
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column6_taxof4.DefaultCellStyle = DataGridViewCellStyle9
        Me.Column6_taxof4.HeaderText = "Tax on total income [as per column(4)] (6)"
        Me.Column6_taxof4.Name = "Column6_taxof4"
        Me.Column6_taxof4.ReadOnly = True
        '
        'Column7_diff
        '
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.LightGray
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Column7_diff.DefaultCellStyle = DataGridViewCellStyle10
        Me.Column7_diff.HeaderText = "Difference in tax [(6) - (5)] (7)"
        Me.Column7_diff.Name = "Column7_diff"
        Me.Column7_diff.ReadOnly = True
        '
        'btn_viewcalculation
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_viewcalculation.DefaultCellStyle = DataGridViewCellStyle11
        Me.btn_viewcalculation.HeaderText = "Calculation"
        Me.btn_viewcalculation.Name = "btn_viewcalculation"
        Me.btn_viewcalculation.Text = "View Detail"
        Me.btn_viewcalculation.UseColumnTextForButtonValue = True
        Me.btn_viewcalculation.Width = 60
        '
        'Label40
        '
        Me.Label40.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(412, 8)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(75, 15)
        Me.Label40.TabIndex = 3
        Me.Label40.Text = "ANNEXURE I"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label32
        '
        Me.Label32.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(340, 293)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(218, 15)
        Me.Label32.TabIndex = 12
        Me.Label32.Text = "TABLE ""A"" [ See item 7 of Annexure I]"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label31
        '
        Me.Label31.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(425, 171)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(70, 13)
        Me.Label31.TabIndex = 11
        Me.Label31.Text = "TABLE ""A"""
        '
        'btn_Close
        '
        Me.btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Close.cuteColor1 = System.Drawing.Color.LightGray
        Me.btn_Close.cuteColor2 = System.Drawing.Color.DarkGray
        Me.btn_Close.cuteFont = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_Close.cuteTransParent1 = 64
        Me.btn_Close.cuteTransParent2 = 64
        Me.btn_Close.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Close.Location = New System.Drawing.Point(826, 689)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.Size = New System.Drawing.Size(80, 25)
        Me.btn_Close.TabIndex = 1
        Me.btn_Close.Text = "&Close"
        Me.btn_Close.UseVisualStyleBackColor = True
        '
        'CDLG
        '
        Me.CDLG.DefaultExt = "xls"
        Me.CDLG.FileName = "Annexure-I"
        Me.CDLG.Title = "Select Excel File Name to Export the Annexure-I"
        '
        'btn_print
        '
        Me.btn_print.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_print.cuteColor1 = System.Drawing.Color.LightGray
        Me.btn_print.cuteColor2 = System.Drawing.Color.DarkGray
        Me.btn_print.cuteFont = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_print.cuteTransParent1 = 64
        Me.btn_print.cuteTransParent2 = 64
        Me.btn_print.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_print.Image = CType(resources.GetObject("btn_print.Image"), System.Drawing.Image)
        Me.btn_print.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_print.Location = New System.Drawing.Point(630, 689)
        Me.btn_print.Name = "btn_print"
        Me.btn_print.Size = New System.Drawing.Size(80, 25)
        Me.btn_print.TabIndex = 6
        Me.btn_print.Text = "&Print"
        Me.btn_print.UseVisualStyleBackColor = True
        '
        'btn_save
        '
        Me.btn_save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_save.cuteColor1 = System.Drawing.Color.LightGray
        Me.btn_save.cuteColor2 = System.Drawing.Color.DarkGray
        Me.btn_save.cuteFont = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btn_save.cuteTransParent1 = 64
        Me.btn_save.cuteTransParent2 = 64
        Me.btn_save.Image = CType(resources.GetObject("btn_save.Image"), System.Drawing.Image)
        Me.btn_save.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.btn_save.Location = New System.Drawing.Point(727, 689)
        Me.btn_save.Name = "btn_save"
        Me.btn_save.Size = New System.Drawing.Size(80, 25)
        Me.btn_save.TabIndex = 7
        Me.btn_save.Text = "  &Save"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(14, 680)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(103, 18)
        Me.Label42.TabIndex = 8
        Me.Label42.Text = "Date of Birth :"
        '
        'lblDOB
        '
        Me.lblDOB.AutoSize = True
        Me.lblDOB.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDOB.ForeColor = System.Drawing.Color.Red
        Me.lblDOB.Location = New System.Drawing.Point(113, 680)
        Me.lblDOB.Name = "lblDOB"
        Me.lblDOB.Size = New System.Drawing.Size(88, 18)
        Me.lblDOB.TabIndex = 9
        Me.lblDOB.Text = "01/01/2000"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(207, 682)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(417, 14)
        Me.Label43.TabIndex = 10
        Me.Label43.Text = "(Note : Tax slab rate is based on date of birth, to modify update the employee ma" & _
            "ster)"
        '
        'frm_10eannexure1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(929, 717)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.lblDOB)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.btn_save)
        Me.Controls.Add(Me.btn_print)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Name = "frm_10eannexure1"
        Me.Text = "FORM NO. 10E"
        Me.TabControl1.ResumeLayout(False)
        Me.Form10E.ResumeLayout(False)
        Me.Form10E.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.WdgvAnnexure, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.annexure1.ResumeLayout(False)
        Me.annexure1.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.Wdgvallyear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
