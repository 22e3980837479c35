<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_15g
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.dgv15G = New WebControlCS.WebDataGridView.WebDataGridView(Me.components)
        Me.pnlButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCSV = New System.Windows.Forms.Button()
        Me.btnExcel = New System.Windows.Forms.Button()
        Me.btnValidate = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgv15G
        '
        Me.dgv15G.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv15G.Name = "dgv15G"
        Me.dgv15G.TabIndex = 0
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnImport, Me.btnSave, Me.btnCSV, Me.btnExcel, Me.btnValidate, Me.btnClose})
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButtons.Height = 34
        Me.pnlButtons.Name = "pnlButtons"
        Me.btnImport.Text = "&Import" : Me.btnImport.Name = "btnImport" : Me.btnImport.Width = 90
        Me.btnSave.Text = "&Save" : Me.btnSave.Name = "btnSave" : Me.btnSave.Width = 90
        Me.btnCSV.Text = "Export &CSV" : Me.btnCSV.Name = "btnCSV" : Me.btnCSV.Width = 90
        Me.btnExcel.Text = "Export &Excel" : Me.btnExcel.Name = "btnExcel" : Me.btnExcel.Width = 90
        Me.btnValidate.Text = "&Verify XML" : Me.btnValidate.Name = "btnValidate" : Me.btnValidate.Width = 90
        Me.btnClose.Text = "C&lose" : Me.btnClose.Name = "btnClose" : Me.btnClose.Width = 90
        '
        'frm_15g
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 600)
        Me.Controls.Add(Me.dgv15G)
        Me.Controls.Add(Me.pnlButtons)
        Me.Name = "frm_15g"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form 15G"
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgv15G As WebControlCS.WebDataGridView.WebDataGridView
    Friend WithEvents pnlButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCSV As System.Windows.Forms.Button
    Friend WithEvents btnExcel As System.Windows.Forms.Button
    Friend WithEvents btnValidate As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
