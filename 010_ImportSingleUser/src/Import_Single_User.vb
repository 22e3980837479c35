' Builds the Import Single User window as a fixed-size, centred dialog with a checkbox list of
' companies beside a checkbox list of financial years. Below them are three progress bars labelled
' for year, company and table progress, and Get TDS Path, Import and Close buttons. The
' constructor only calls InitializeComponent, which creates each control and nests the lists and
' bars in two group boxes while layout is suspended. A financial-year combo, its labels, the path
' label and a port-number box start hidden, and the company list's ID column has zero width.
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.IO
Imports System.Data.SqlClient
Imports System.Net.NetworkInformation
Imports MySql.Data.MySqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Import_Single_user
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These form-level fields are not set by InitializeComponent, so each starts as Nothing or
    ''' zero.
    ''' </summary>
    Private constr As String
    Private a As Integer
    Private strcname As String
    Private cid As Double
    Private cname As String
    Private Tanno As String
    Private Panno As String

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control field is Nothing until
    ''' it does.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim NewCBToolTip1 As WebControl.NewCBToolTip = New WebControl.NewCBToolTip()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Import_Single_user))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Lbltable = New System.Windows.Forms.Label()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.lbl_Table = New System.Windows.Forms.Label()
        Me.PBTable = New System.Windows.Forms.ProgressBar()
        Me.PBCompany = New System.Windows.Forms.ProgressBar()
        Me.Cmb_Finyear = New WebControl.WebCombo()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PBYear = New System.Windows.Forms.ProgressBar()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.cmd_Import = New System.Windows.Forms.Button()
        Me.Lbl_Name = New System.Windows.Forms.Label()
        Me.btnTDSPath = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TDSPathDrive = New System.Windows.Forms.OpenFileDialog()
        Me.txtPortno = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ChkCompany = New System.Windows.Forms.CheckBox()
        Me.ltv_Company = New System.Windows.Forms.ListView()
        Me._ltv_Company_ColumnHeader_1 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me._ltv_Company_ColumnHeader_2 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me._ltv_Company_ColumnHeader_3 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me._ltv_Company_ColumnHeader_4 = CType(New System.Windows.Forms.ColumnHeader(),System.Windows.Forms.ColumnHeader)
        Me.chkSelectYear = New System.Windows.Forms.CheckBox()
        Me.lvwBackupyear = New System.Windows.Forms.ListView()
        Me.FinYear = New System.Windows.Forms.ColumnHeader()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout
        Me.GroupBox2.SuspendLayout
        Me.SuspendLayout
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Lbltable)
        Me.GroupBox1.Controls.Add(Me.lblCompany)
        Me.GroupBox1.Controls.Add(Me.lbl_Table)
        Me.GroupBox1.Controls.Add(Me.PBTable)
        Me.GroupBox1.Controls.Add(Me.PBCompany)
        Me.GroupBox1.Controls.Add(Me.Cmb_Finyear)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.PBYear)
        Me.GroupBox1.Location = New System.Drawing.Point(25, 309)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(655, 190)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = false
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(269, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 13)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Upto Finanacial Year :"
        Me.Label2.Visible = false
        '
        'Lbltable
        '
        Me.Lbltable.AutoSize = true
        Me.Lbltable.Location = New System.Drawing.Point(23, 133)
        Me.Lbltable.Name = "Lbltable"
        Me.Lbltable.Size = New System.Drawing.Size(80, 13)
        Me.Lbltable.TabIndex = 23
        Me.Lbltable.Text = "Table Importing"
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = true
        Me.lblCompany.Location = New System.Drawing.Point(23, 84)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(97, 13)
        Me.lblCompany.TabIndex = 22
        Me.lblCompany.Text = "Company Importing"
        '
        'lbl_Table
        '
        Me.lbl_Table.AutoSize = true
        Me.lbl_Table.Location = New System.Drawing.Point(20, 36)
        Me.lbl_Table.Name = "lbl_Table"
        Me.lbl_Table.Size = New System.Drawing.Size(75, 13)
        Me.lbl_Table.TabIndex = 21
        Me.lbl_Table.Text = "Year Importing"
        '
        'PBTable
        '
        Me.PBTable.Location = New System.Drawing.Point(23, 149)
        Me.PBTable.Name = "PBTable"
        Me.PBTable.Size = New System.Drawing.Size(473, 25)
        Me.PBTable.TabIndex = 20
        '
        'PBCompany
        '
        Me.PBCompany.Location = New System.Drawing.Point(23, 101)
        Me.PBCompany.Name = "PBCompany"
        Me.PBCompany.Size = New System.Drawing.Size(473, 25)
        Me.PBCompany.TabIndex = 19
        '
        'Cmb_Finyear
        '
        Me.Cmb_Finyear.AutoFormat = WebControl.WebCombo.AUTOFORMAT_SETTINGS.[True]
        Me.Cmb_Finyear.BackColor = System.Drawing.Color.White
        NewCBToolTip1.BackColor = 0L
        NewCBToolTip1.Centered = false
        NewCBToolTip1.DelayTime = 500
        NewCBToolTip1.ForeColor = 0L
        NewCBToolTip1.Icon = WebControl.NewCBToolTip.ttIconType.None
        NewCBToolTip1.PopupOnDemand = false
        NewCBToolTip1.Style = WebControl.NewCBToolTip.ttStyleEnum.Default
        NewCBToolTip1.TipFont = Nothing
        NewCBToolTip1.TipText = Nothing
        NewCBToolTip1.Title = Nothing
        NewCBToolTip1.VisibleTime = 5000
        Me.Cmb_Finyear.BaloonToolTip = NewCBToolTip1
        Me.Cmb_Finyear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_Finyear.EnterColor = System.Drawing.Color.LightGray
        Me.Cmb_Finyear.EnterForeColor = System.Drawing.Color.Black
        Me.Cmb_Finyear.ForeColor = System.Drawing.Color.Black
        Me.Cmb_Finyear.FormattingEnabled = true
        Me.Cmb_Finyear.LeaveColor = System.Drawing.Color.White
        Me.Cmb_Finyear.LeaveForeColor = System.Drawing.Color.Black
        Me.Cmb_Finyear.Location = New System.Drawing.Point(126, 12)
        Me.Cmb_Finyear.Name = "Cmb_Finyear"
        Me.Cmb_Finyear.Size = New System.Drawing.Size(133, 21)
        Me.Cmb_Finyear.TabIndex = 18
        Me.Cmb_Finyear.Visible = false
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(16, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Select Financial Year"
        Me.Label1.Visible = false
        '
        'PBYear
        '
        Me.PBYear.Location = New System.Drawing.Point(21, 52)
        Me.PBYear.Name = "PBYear"
        Me.PBYear.Size = New System.Drawing.Size(473, 25)
        Me.PBYear.TabIndex = 15
        '
        'BtnClose
        '
        Me.BtnClose.Image = My.Resources.Resources.CloseButton
        Me.BtnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnClose.Location = New System.Drawing.Point(429, 509)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(109, 28)
        Me.BtnClose.TabIndex = 24
        Me.BtnClose.Text = "Close"
        Me.BtnClose.UseVisualStyleBackColor = true
        '
        'cmd_Import
        '
        Me.cmd_Import.Image = My.Resources.Resources.download
        Me.cmd_Import.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmd_Import.Location = New System.Drawing.Point(290, 509)
        Me.cmd_Import.Name = "cmd_Import"
        Me.cmd_Import.Size = New System.Drawing.Size(120, 28)
        Me.cmd_Import.TabIndex = 1
        Me.cmd_Import.Text = "Import"
        Me.cmd_Import.UseVisualStyleBackColor = true
        '
        'Lbl_Name
        '
        Me.Lbl_Name.AutoSize = true
        Me.Lbl_Name.Font = New System.Drawing.Font("Microsoft Sans Serif", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Lbl_Name.ForeColor = System.Drawing.Color.Maroon
        Me.Lbl_Name.Location = New System.Drawing.Point(227, 8)
        Me.Lbl_Name.Name = "Lbl_Name"
        Me.Lbl_Name.Size = New System.Drawing.Size(159, 20)
        Me.Lbl_Name.TabIndex = 17
        Me.Lbl_Name.Text = "Import Single User"
        '
        'btnTDSPath
        '
        Me.btnTDSPath.Image = My.Resources.Resources.Fileopen
        Me.btnTDSPath.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTDSPath.Location = New System.Drawing.Point(141, 509)
        Me.btnTDSPath.Name = "btnTDSPath"
        Me.btnTDSPath.Size = New System.Drawing.Size(131, 28)
        Me.btnTDSPath.TabIndex = 25
        Me.btnTDSPath.Text = "    Get TDS Path"
        Me.btnTDSPath.UseVisualStyleBackColor = true
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(58, 542)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 13)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Web-e-Tds Path :"
        Me.Label3.Visible = false
        '
        'TDSPathDrive
        '
        Me.TDSPathDrive.FileName = "TDSPathDrive"
        '
        'txtPortno
        '
        Me.txtPortno.Location = New System.Drawing.Point(596, 511)
        Me.txtPortno.Name = "txtPortno"
        Me.txtPortno.Size = New System.Drawing.Size(76, 20)
        Me.txtPortno.TabIndex = 27
        Me.txtPortno.Visible = false
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ChkCompany)
        Me.GroupBox2.Controls.Add(Me.ltv_Company)
        Me.GroupBox2.Controls.Add(Me.chkSelectYear)
        Me.GroupBox2.Controls.Add(Me.lvwBackupyear)
        Me.GroupBox2.Location = New System.Drawing.Point(24, 33)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(658, 270)
        Me.GroupBox2.TabIndex = 33
        Me.GroupBox2.TabStop = false
        '
        'ChkCompany
        '
        Me.ChkCompany.AutoSize = true
        Me.ChkCompany.Location = New System.Drawing.Point(14, 16)
        Me.ChkCompany.Name = "ChkCompany"
        Me.ChkCompany.Size = New System.Drawing.Size(117, 17)
        Me.ChkCompany.TabIndex = 36
        Me.ChkCompany.Text = "Select All Company"
        Me.ChkCompany.UseVisualStyleBackColor = true
        '
        'ltv_Company
        '
        Me.ltv_Company.BackColor = System.Drawing.SystemColors.Window
        Me.ltv_Company.CheckBoxes = true
        Me.ltv_Company.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._ltv_Company_ColumnHeader_1, Me._ltv_Company_ColumnHeader_2, Me._ltv_Company_ColumnHeader_3, Me._ltv_Company_ColumnHeader_4})
        Me.ltv_Company.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ltv_Company.FullRowSelect = true
        Me.ltv_Company.GridLines = true
        Me.ltv_Company.LabelEdit = true
        Me.ltv_Company.Location = New System.Drawing.Point(13, 34)
        Me.ltv_Company.Name = "ltv_Company"
        Me.ltv_Company.Size = New System.Drawing.Size(407, 227)
        Me.ltv_Company.TabIndex = 35
        Me.ltv_Company.UseCompatibleStateImageBehavior = false
        Me.ltv_Company.View = System.Windows.Forms.View.Details
        '
        '_ltv_Company_ColumnHeader_1
        '
        Me._ltv_Company_ColumnHeader_1.Text = "Company"
        Me._ltv_Company_ColumnHeader_1.Width = 376
        '
        '_ltv_Company_ColumnHeader_2
        '
        Me._ltv_Company_ColumnHeader_2.Text = "ID"
        Me._ltv_Company_ColumnHeader_2.Width = 0
        '
        '_ltv_Company_ColumnHeader_3
        '
        Me._ltv_Company_ColumnHeader_3.Text = "Company"
        Me._ltv_Company_ColumnHeader_3.Width = 181
        '
        '_ltv_Company_ColumnHeader_4
        '
        Me._ltv_Company_ColumnHeader_4.Text = "Tanno"
        Me._ltv_Company_ColumnHeader_4.Width = 181
        '
        'chkSelectYear
        '
        Me.chkSelectYear.AutoSize = true
        Me.chkSelectYear.Location = New System.Drawing.Point(437, 14)
        Me.chkSelectYear.Name = "chkSelectYear"
        Me.chkSelectYear.Size = New System.Drawing.Size(95, 17)
        Me.chkSelectYear.TabIndex = 34
        Me.chkSelectYear.Text = "Select All Year"
        Me.chkSelectYear.UseVisualStyleBackColor = true
        '
        'lvwBackupyear
        '
        Me.lvwBackupyear.BackColor = System.Drawing.SystemColors.Window
        Me.lvwBackupyear.CheckBoxes = true
        Me.lvwBackupyear.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.FinYear})
        Me.lvwBackupyear.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwBackupyear.LabelEdit = true
        Me.lvwBackupyear.Location = New System.Drawing.Point(437, 37)
        Me.lvwBackupyear.Name = "lvwBackupyear"
        Me.lvwBackupyear.Size = New System.Drawing.Size(147, 227)
        Me.lvwBackupyear.TabIndex = 33
        Me.lvwBackupyear.UseCompatibleStateImageBehavior = false
        Me.lvwBackupyear.View = System.Windows.Forms.View.Details
        '
        'FinYear
        '
        Me.FinYear.Text = "Financial Year"
        Me.FinYear.Width = 147
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(552, 515)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Port No"
        Me.Label4.Visible = false
        '
        'Import_Single_user
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 570)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.txtPortno)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnTDSPath)
        Me.Controls.Add(Me.Lbl_Name)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmd_Import)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "Import_Single_user"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import Single User"
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' PBYear, PBTable, PBCompany, ltv_Company, its column headers and lvwBackupyear are Public, so
    ''' code outside the form can drive these progress bars and fill these lists directly.
    ''' </summary>
    Public WithEvents PBYear As System.Windows.Forms.ProgressBar
    Friend WithEvents cmd_Import As System.Windows.Forms.Button
    Friend WithEvents Cmb_Finyear As WebControl.WebCombo
    Public WithEvents PBTable As System.Windows.Forms.ProgressBar
    Public WithEvents PBCompany As System.Windows.Forms.ProgressBar
    Friend WithEvents lbl_Table As System.Windows.Forms.Label
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents Lbltable As System.Windows.Forms.Label
    Friend WithEvents Lbl_Name As System.Windows.Forms.Label
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnTDSPath As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TDSPathDrive As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtPortno As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkCompany As System.Windows.Forms.CheckBox
    Public WithEvents ltv_Company As System.Windows.Forms.ListView
    Public WithEvents _ltv_Company_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
    Public WithEvents _ltv_Company_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
    Public WithEvents _ltv_Company_ColumnHeader_3 As System.Windows.Forms.ColumnHeader
    Public WithEvents _ltv_Company_ColumnHeader_4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkSelectYear As System.Windows.Forms.CheckBox
    Public WithEvents lvwBackupyear As System.Windows.Forms.ListView
    Friend WithEvents FinYear As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
