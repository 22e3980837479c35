<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Database_Setup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Btn_Close As System.Windows.Forms.Button
    Friend WithEvents Btn_TestConnection As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_Database_Setup))
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.Btn_TestConnection = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_FillComputer = New System.Windows.Forms.Button()
        Me.CBoComputerName = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'Btn_Close
        '
        Me.Btn_Close.BackColor = System.Drawing.Color.White
        Me.Btn_Close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Close.ForeColor = System.Drawing.Color.Black
        Me.Btn_Close.Image = CType(resources.GetObject("Btn_Close.Image"), System.Drawing.Image)
        Me.Btn_Close.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Close.Location = New System.Drawing.Point(262, 62)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(126, 32)
        Me.Btn_Close.TabIndex = 12
        Me.Btn_Close.Text = "&Close"
        Me.Btn_Close.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_Close.UseVisualStyleBackColor = False
        '
        'Btn_TestConnection
        '
        Me.Btn_TestConnection.BackColor = System.Drawing.Color.White
        Me.Btn_TestConnection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_TestConnection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_TestConnection.ForeColor = System.Drawing.Color.Black
        Me.Btn_TestConnection.Image = CType(resources.GetObject("Btn_TestConnection.Image"), System.Drawing.Image)
        Me.Btn_TestConnection.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_TestConnection.Location = New System.Drawing.Point(130, 62)
        Me.Btn_TestConnection.Name = "Btn_TestConnection"
        Me.Btn_TestConnection.Size = New System.Drawing.Size(126, 32)
        Me.Btn_TestConnection.TabIndex = 13
        Me.Btn_TestConnection.Text = "&Apply Settings"
        Me.Btn_TestConnection.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_TestConnection.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(138, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Database Server Name"
        '
        'btn_FillComputer
        '
        Me.btn_FillComputer.BackColor = System.Drawing.Color.White
        Me.btn_FillComputer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_FillComputer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_FillComputer.ForeColor = System.Drawing.Color.Black
        Me.btn_FillComputer.Image = CType(resources.GetObject("btn_FillComputer.Image"), System.Drawing.Image)
        Me.btn_FillComputer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_FillComputer.Location = New System.Drawing.Point(325, 10)
        Me.btn_FillComputer.Name = "btn_FillComputer"
        Me.btn_FillComputer.Size = New System.Drawing.Size(123, 24)
        Me.btn_FillComputer.TabIndex = 24
        Me.btn_FillComputer.Text = "&Get Computer"
        Me.btn_FillComputer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_FillComputer.UseVisualStyleBackColor = False
        '
        'CBoComputerName
        '
        Me.CBoComputerName.FormattingEnabled = True
        Me.CBoComputerName.Location = New System.Drawing.Point(167, 13)
        Me.CBoComputerName.Name = "CBoComputerName"
        Me.CBoComputerName.Size = New System.Drawing.Size(155, 21)
        Me.CBoComputerName.TabIndex = 25
        '
        'frm_Database_Setup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.ClientSize = New System.Drawing.Size(452, 115)
        Me.Controls.Add(Me.CBoComputerName)
        Me.Controls.Add(Me.btn_FillComputer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Btn_TestConnection)
        Me.Controls.Add(Me.Btn_Close)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frm_Database_Setup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tds Database Location"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_FillComputer As System.Windows.Forms.Button
    Friend WithEvents CBoComputerName As System.Windows.Forms.ComboBox
End Class
