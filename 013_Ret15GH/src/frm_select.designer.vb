<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frm_select
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnProcedd = New System.Windows.Forms.Button()
        Me.CmbQtr = New System.Windows.Forms.ComboBox()
        Me.lblQuarter = New System.Windows.Forms.Label()
        Me.lblStatement = New System.Windows.Forms.Label()
        Me.cboStatement = New System.Windows.Forms.ComboBox()
        Me.lblFYText = New System.Windows.Forms.Label()
        Me.lblFyear = New System.Windows.Forms.Label()
        Me.rdo15G = New System.Windows.Forms.RadioButton()
        Me.rdo15H = New System.Windows.Forms.RadioButton()
        Me.lblTAN = New System.Windows.Forms.Label()
        Me.lblCompanyName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnProcedd
        '
        Me.btnProcedd.Location = New System.Drawing.Point(203, 175)
        Me.btnProcedd.Name = "btnProcedd"
        Me.btnProcedd.Size = New System.Drawing.Size(85, 23)
        Me.btnProcedd.TabIndex = 0
        Me.btnProcedd.Text = "&Proceed"
        Me.btnProcedd.UseVisualStyleBackColor = True
        '
        'CmbQtr
        '
        Me.CmbQtr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbQtr.FormattingEnabled = True
        Me.CmbQtr.Location = New System.Drawing.Point(126, 140)
        Me.CmbQtr.Name = "CmbQtr"
        Me.CmbQtr.Size = New System.Drawing.Size(72, 21)
        Me.CmbQtr.TabIndex = 2
        '
        'lblQuarter
        '
        Me.lblQuarter.AutoSize = True
        Me.lblQuarter.Font = New System.Drawing.Font("Lucida Bright", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuarter.Location = New System.Drawing.Point(67, 143)
        Me.lblQuarter.Name = "lblQuarter"
        Me.lblQuarter.Size = New System.Drawing.Size(53, 15)
        Me.lblQuarter.TabIndex = 4
        Me.lblQuarter.Text = "Quarter"
        '
        'lblStatement
        '
        Me.lblStatement.AutoSize = True
        Me.lblStatement.Font = New System.Drawing.Font("Lucida Bright", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatement.Location = New System.Drawing.Point(222, 142)
        Me.lblStatement.Name = "lblStatement"
        Me.lblStatement.Size = New System.Drawing.Size(101, 15)
        Me.lblStatement.TabIndex = 8
        Me.lblStatement.Text = "Statement Type"
        '
        'cboStatement
        '
        Me.cboStatement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatement.Enabled = False
        Me.cboStatement.FormattingEnabled = True
        Me.cboStatement.Location = New System.Drawing.Point(329, 140)
        Me.cboStatement.Name = "cboStatement"
        Me.cboStatement.Size = New System.Drawing.Size(92, 21)
        Me.cboStatement.TabIndex = 7
        '
        'lblFYText
        '
        Me.lblFYText.AutoSize = True
        Me.lblFYText.Font = New System.Drawing.Font("Lucida Bright", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFYText.Location = New System.Drawing.Point(164, 74)
        Me.lblFYText.Name = "lblFYText"
        Me.lblFYText.Size = New System.Drawing.Size(89, 15)
        Me.lblFYText.TabIndex = 9
        Me.lblFYText.Text = "Financial Year"
        '
        'lblFyear
        '
        Me.lblFyear.AutoSize = True
        Me.lblFyear.Font = New System.Drawing.Font("Lucida Bright", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFyear.Location = New System.Drawing.Point(261, 74)
        Me.lblFyear.Name = "lblFyear"
        Me.lblFyear.Size = New System.Drawing.Size(41, 15)
        Me.lblFyear.TabIndex = 10
        Me.lblFyear.Text = "FYear"
        '
        'rdo15G
        '
        Me.rdo15G.AutoSize = True
        Me.rdo15G.Location = New System.Drawing.Point(161, 105)
        Me.rdo15G.Name = "rdo15G"
        Me.rdo15G.Size = New System.Drawing.Size(68, 17)
        Me.rdo15G.TabIndex = 11
        Me.rdo15G.TabStop = True
        Me.rdo15G.Text = "Form15G"
        Me.rdo15G.UseVisualStyleBackColor = True
        '
        'rdo15H
        '
        Me.rdo15H.AutoSize = True
        Me.rdo15H.Location = New System.Drawing.Point(252, 105)
        Me.rdo15H.Name = "rdo15H"
        Me.rdo15H.Size = New System.Drawing.Size(68, 17)
        Me.rdo15H.TabIndex = 12
        Me.rdo15H.TabStop = True
        Me.rdo15H.Text = "Form15H"
        Me.rdo15H.UseVisualStyleBackColor = True
        '
        'lblTAN
        '
        Me.lblTAN.AutoSize = True
        Me.lblTAN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTAN.Location = New System.Drawing.Point(220, 44)
        Me.lblTAN.Name = "lblTAN"
        Me.lblTAN.Size = New System.Drawing.Size(51, 15)
        Me.lblTAN.TabIndex = 14
        Me.lblTAN.Text = "Label2"
        '
        'lblCompanyName
        '
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyName.Location = New System.Drawing.Point(215, 21)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(55, 20)
        Me.lblCompanyName.TabIndex = 13
        Me.lblCompanyName.Text = "Label1"
        '
        'frm_select
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(491, 277)
        Me.Controls.Add(Me.lblTAN)
        Me.Controls.Add(Me.lblCompanyName)
        Me.Controls.Add(Me.rdo15H)
        Me.Controls.Add(Me.rdo15G)
        Me.Controls.Add(Me.lblFyear)
        Me.Controls.Add(Me.lblFYText)
        Me.Controls.Add(Me.lblStatement)
        Me.Controls.Add(Me.cboStatement)
        Me.Controls.Add(Me.lblQuarter)
        Me.Controls.Add(Me.CmbQtr)
        Me.Controls.Add(Me.btnProcedd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_select"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Select Detail"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnProcedd As System.Windows.Forms.Button
    Friend WithEvents CmbQtr As System.Windows.Forms.ComboBox
    Friend WithEvents lblQuarter As System.Windows.Forms.Label
    Friend WithEvents lblStatement As System.Windows.Forms.Label
    Friend WithEvents cboStatement As System.Windows.Forms.ComboBox
    Friend WithEvents lblFYText As System.Windows.Forms.Label
    Friend WithEvents lblFyear As System.Windows.Forms.Label
    Friend WithEvents rdo15G As System.Windows.Forms.RadioButton
    Friend WithEvents rdo15H As System.Windows.Forms.RadioButton
    Friend WithEvents lblTAN As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
End Class
