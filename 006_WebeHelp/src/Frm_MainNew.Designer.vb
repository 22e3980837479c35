<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_MainNew
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_MainNew))
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher
        Me.tmr_DownloadFiles = New System.Windows.Forms.Timer(Me.components)
        Me.bkw_DownloadFiles = New System.ComponentModel.BackgroundWorker
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.WebGradientPanel1 = New WebControlCS.RegionControl.WebGradientPanel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.lbl = New System.Windows.Forms.Label
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.trv_Topic = New System.Windows.Forms.TreeView
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.txt_Search = New WebControl.WebTextBox
        Me.lst_Topics = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Wb_Help = New System.Windows.Forms.WebBrowser
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WebGradientPanel1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.Filter = "*.xml"
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "help_contents.png")
        Me.ImageList1.Images.SetKeyName(1, "default_document.png")
        Me.ImageList1.Images.SetKeyName(2, "book_open.png")
        '
        'WebGradientPanel1
        '
        Me.WebGradientPanel1.BackColor = System.Drawing.Color.Transparent
        Me.WebGradientPanel1.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.WebGradientPanel1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.WebGradientPanel1.Controls.Add(Me.SplitContainer1)
        Me.WebGradientPanel1.CornerType = WebControlCS.RegionControl.CornerType.Square
        Me.WebGradientPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebGradientPanel1.Gradient.End = System.Drawing.Color.Silver
        Me.WebGradientPanel1.Gradient.Start = System.Drawing.Color.White
        Me.WebGradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
        Me.WebGradientPanel1.Location = New System.Drawing.Point(0, 0)
        Me.WebGradientPanel1.Name = "WebGradientPanel1"
        Me.WebGradientPanel1.Size = New System.Drawing.Size(908, 528)
        Me.WebGradientPanel1.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lbl)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(908, 528)
        Me.SplitContainer1.SplitterDistance = 36
        Me.SplitContainer1.TabIndex = 0
        '
        'lbl
        '
        Me.lbl.Dock = System.Windows.Forms.DockStyle.Top
        Me.lbl.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl.ForeColor = System.Drawing.Color.Maroon
        Me.lbl.Location = New System.Drawing.Point(0, 0)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(908, 23)
        Me.lbl.TabIndex = 2
        Me.lbl.Text = "Web-e-Help"
        Me.lbl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Wb_Help)
        Me.SplitContainer2.Size = New System.Drawing.Size(908, 488)
        Me.SplitContainer2.SplitterDistance = 216
        Me.SplitContainer2.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(216, 488)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.trv_Topic)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(208, 462)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Contents"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'trv_Topic
        '
        Me.trv_Topic.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trv_Topic.Location = New System.Drawing.Point(3, 3)
        Me.trv_Topic.Name = "trv_Topic"
        Me.trv_Topic.Size = New System.Drawing.Size(202, 456)
        Me.trv_Topic.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.txt_Search)
        Me.TabPage2.Controls.Add(Me.lst_Topics)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(208, 462)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Index"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'txt_Search
        '
        Me.txt_Search.AutoFormat = WebControl.WebTextBox.AUTOFORMAT_SETTINGS.NONE
        Me.txt_Search.BackColor = System.Drawing.Color.White
        Me.txt_Search.Backcolor1 = System.Drawing.Color.White
        Me.txt_Search.ConnectToListView = True
        Me.txt_Search.CustomInputTypeString = Nothing
        Me.txt_Search.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_Search.EnterColor = System.Drawing.Color.White
        Me.txt_Search.EnterFocusColor = System.Drawing.Color.Lavender
        Me.txt_Search.EnterForeColor = System.Drawing.Color.Black
        Me.txt_Search.ForeColor = System.Drawing.Color.Black
        Me.txt_Search.HelpString = ""
        Me.txt_Search.InputType = WebControl.WebTextBox.INPUTTYPES_SETTINGS.ALPHANUMERIC
        Me.txt_Search.IsValidated = True
        Me.txt_Search.LeaveColor = System.Drawing.Color.White
        Me.txt_Search.LeaveFocusColor = System.Drawing.Color.White
        Me.txt_Search.LeaveForeColor = System.Drawing.Color.Black
        Me.txt_Search.ListView = Me.lst_Topics
        Me.txt_Search.Location = New System.Drawing.Point(3, 3)
        Me.txt_Search.MandatoryColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txt_Search.MandatoryField = False
        Me.txt_Search.Max = 999999999999.0R
        Me.txt_Search.Min = -999999999999.0R
        Me.txt_Search.Name = "txt_Search"
        Me.txt_Search.OnEnterBackMoveFocus = False
        Me.txt_Search.OnLeftRightMoveFocus = False
        Me.txt_Search.Precision = WebControl.WebTextBox.PRECISION_SETTINGS.ANY
        Me.txt_Search.RegularExpression = Nothing
        Me.txt_Search.RegularExpressionErrorMessage = Nothing
        Me.txt_Search.SearchColumnIndex = 0
        Me.txt_Search.ShowHelp = False
        Me.txt_Search.ShowMessage = False
        Me.txt_Search.Size = New System.Drawing.Size(202, 20)
        Me.txt_Search.TabIndex = 1
        '
        'lst_Topics
        '
        Me.lst_Topics.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lst_Topics.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst_Topics.FullRowSelect = True
        Me.lst_Topics.HideSelection = False
        Me.lst_Topics.Location = New System.Drawing.Point(3, 3)
        Me.lst_Topics.Name = "lst_Topics"
        Me.lst_Topics.Size = New System.Drawing.Size(202, 456)
        Me.lst_Topics.TabIndex = 0
        Me.lst_Topics.UseCompatibleStateImageBehavior = False
        Me.lst_Topics.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 180
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = ""
        Me.ColumnHeader2.Width = 0
        '
        'Wb_Help
        '
        Me.Wb_Help.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Wb_Help.Location = New System.Drawing.Point(0, 0)
        Me.Wb_Help.MinimumSize = New System.Drawing.Size(20, 20)
        Me.Wb_Help.Name = "Wb_Help"
        Me.Wb_Help.Size = New System.Drawing.Size(688, 488)
        Me.Wb_Help.TabIndex = 0
        '
        'Frm_MainNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 528)
        Me.Controls.Add(Me.WebGradientPanel1)
        Me.Name = "Frm_MainNew"
        Me.Text = "Web-e-Help"
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WebGradientPanel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents trv_Topic As System.Windows.Forms.TreeView
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lst_Topics As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Wb_Help As System.Windows.Forms.WebBrowser
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents tmr_DownloadFiles As System.Windows.Forms.Timer
    Friend WithEvents bkw_DownloadFiles As System.ComponentModel.BackgroundWorker
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents txt_Search As WebControl.WebTextBox
    Friend WithEvents WebGradientPanel1 As WebControlCS.RegionControl.WebGradientPanel
    Friend WithEvents lbl As System.Windows.Forms.Label

End Class
