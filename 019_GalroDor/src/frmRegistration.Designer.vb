<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistration

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Timer1 As System.Windows.Forms.Timer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtCompID = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cdkey1 = New System.Windows.Forms.TextBox
        Me.cdkey2 = New System.Windows.Forms.TextBox
        Me.cdkey3 = New System.Windows.Forms.TextBox
        Me.cdkey4 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtCode1 = New System.Windows.Forms.TextBox
        Me.txtCode2 = New System.Windows.Forms.TextBox
        Me.txtCode3 = New System.Windows.Forms.TextBox
        Me.txtCode4 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.lblForFloppy = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtuser = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtCompanyName = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtState = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtPin = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtTelephone = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtPhone1 = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtMobileNo = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtEmail = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cmdrestore = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.CancelButton_Renamed = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 15)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(100, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Registration ID"
        Me.Label8.AutoSize = True
        '
        'txtCompID
        '
        Me.txtCompID.Location = New System.Drawing.Point(120, 12)
        Me.txtCompID.Name = "txtCompID"
        Me.txtCompID.Size = New System.Drawing.Size(262, 20)
        Me.txtCompID.TabIndex = 1
        Me.txtCompID.ReadOnly = True
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 41)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "CD Key"
        Me.Label9.AutoSize = True
        '
        'cdkey1
        '
        Me.cdkey1.Location = New System.Drawing.Point(120, 38)
        Me.cdkey1.Name = "cdkey1"
        Me.cdkey1.Size = New System.Drawing.Size(60, 20)
        Me.cdkey1.TabIndex = 3
        Me.cdkey1.MaxLength = 6
        '
        'cdkey2
        '
        Me.cdkey2.Location = New System.Drawing.Point(187, 38)
        Me.cdkey2.Name = "cdkey2"
        Me.cdkey2.Size = New System.Drawing.Size(60, 20)
        Me.cdkey2.TabIndex = 4
        Me.cdkey2.MaxLength = 6
        '
        'cdkey3
        '
        Me.cdkey3.Location = New System.Drawing.Point(254, 38)
        Me.cdkey3.Name = "cdkey3"
        Me.cdkey3.Size = New System.Drawing.Size(60, 20)
        Me.cdkey3.TabIndex = 5
        Me.cdkey3.MaxLength = 6
        '
        'cdkey4
        '
        Me.cdkey4.Location = New System.Drawing.Point(321, 38)
        Me.cdkey4.Name = "cdkey4"
        Me.cdkey4.Size = New System.Drawing.Size(60, 20)
        Me.cdkey4.TabIndex = 6
        Me.cdkey4.MaxLength = 6
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(12, 67)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 13)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Activation Code"
        Me.Label10.AutoSize = True
        '
        'txtCode1
        '
        Me.txtCode1.Location = New System.Drawing.Point(120, 64)
        Me.txtCode1.Name = "txtCode1"
        Me.txtCode1.Size = New System.Drawing.Size(60, 20)
        Me.txtCode1.TabIndex = 8
        Me.txtCode1.MaxLength = 6
        '
        'txtCode2
        '
        Me.txtCode2.Location = New System.Drawing.Point(187, 64)
        Me.txtCode2.Name = "txtCode2"
        Me.txtCode2.Size = New System.Drawing.Size(60, 20)
        Me.txtCode2.TabIndex = 9
        Me.txtCode2.MaxLength = 6
        '
        'txtCode3
        '
        Me.txtCode3.Location = New System.Drawing.Point(254, 64)
        Me.txtCode3.Name = "txtCode3"
        Me.txtCode3.Size = New System.Drawing.Size(60, 20)
        Me.txtCode3.TabIndex = 10
        Me.txtCode3.MaxLength = 6
        '
        'txtCode4
        '
        Me.txtCode4.Location = New System.Drawing.Point(321, 64)
        Me.txtCode4.Name = "txtCode4"
        Me.txtCode4.Size = New System.Drawing.Size(60, 20)
        Me.txtCode4.TabIndex = 11
        Me.txtCode4.MaxLength = 6
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(12, 92)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(370, 13)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Enter the CD key and the activation codes that came with it."
        Me.Label11.AutoSize = True
        '
        'lblForFloppy
        '
        Me.lblForFloppy.Location = New System.Drawing.Point(12, 92)
        Me.lblForFloppy.Name = "lblForFloppy"
        Me.lblForFloppy.Size = New System.Drawing.Size(370, 13)
        Me.lblForFloppy.TabIndex = 13
        Me.lblForFloppy.Text = "Registration is read from the floppy."
        Me.lblForFloppy.AutoSize = True
        Me.lblForFloppy.Visible = False
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(12, 117)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 13)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "No. of Users"
        Me.Label12.AutoSize = True
        '
        'txtuser
        '
        Me.txtuser.Location = New System.Drawing.Point(120, 114)
        Me.txtuser.Name = "txtuser"
        Me.txtuser.Size = New System.Drawing.Size(60, 20)
        Me.txtuser.TabIndex = 15
        Me.txtuser.MaxLength = 4
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(12, 148)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(150, 13)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "Customer Details"
        Me.Label13.AutoSize = True
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(12, 173)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(60, 13)
        Me.Label19.TabIndex = 17
        Me.Label19.Text = "Name"
        Me.Label19.AutoSize = True
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(77, 170)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(115, 20)
        Me.txtName.TabIndex = 18
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(202, 173)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(60, 13)
        Me.Label20.TabIndex = 19
        Me.Label20.Text = "Company"
        Me.Label20.AutoSize = True
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Location = New System.Drawing.Point(267, 170)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(115, 20)
        Me.txtCompanyName.TabIndex = 20
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(12, 199)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(60, 13)
        Me.Label22.TabIndex = 21
        Me.Label22.Text = "Address"
        Me.Label22.AutoSize = True
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(77, 196)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(115, 20)
        Me.txtAddress.TabIndex = 22
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(202, 199)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(60, 13)
        Me.Label23.TabIndex = 23
        Me.Label23.Text = "City"
        Me.Label23.AutoSize = True
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(267, 196)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(115, 20)
        Me.txtCity.TabIndex = 24
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(12, 225)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(60, 13)
        Me.Label24.TabIndex = 25
        Me.Label24.Text = "State"
        Me.Label24.AutoSize = True
        '
        'txtState
        '
        Me.txtState.Location = New System.Drawing.Point(77, 222)
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(115, 20)
        Me.txtState.TabIndex = 26
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(202, 225)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(60, 13)
        Me.Label25.TabIndex = 27
        Me.Label25.Text = "PIN"
        Me.Label25.AutoSize = True
        '
        'txtPin
        '
        Me.txtPin.Location = New System.Drawing.Point(267, 222)
        Me.txtPin.Name = "txtPin"
        Me.txtPin.Size = New System.Drawing.Size(115, 20)
        Me.txtPin.TabIndex = 28
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(12, 251)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(60, 13)
        Me.Label26.TabIndex = 29
        Me.Label26.Text = "Telephone"
        Me.Label26.AutoSize = True
        '
        'txtTelephone
        '
        Me.txtTelephone.Location = New System.Drawing.Point(77, 248)
        Me.txtTelephone.Name = "txtTelephone"
        Me.txtTelephone.Size = New System.Drawing.Size(115, 20)
        Me.txtTelephone.TabIndex = 30
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(202, 251)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(60, 13)
        Me.Label27.TabIndex = 31
        Me.Label27.Text = "Phone"
        Me.Label27.AutoSize = True
        '
        'txtPhone1
        '
        Me.txtPhone1.Location = New System.Drawing.Point(267, 248)
        Me.txtPhone1.Name = "txtPhone1"
        Me.txtPhone1.Size = New System.Drawing.Size(115, 20)
        Me.txtPhone1.TabIndex = 32
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(12, 277)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(60, 13)
        Me.Label28.TabIndex = 33
        Me.Label28.Text = "Mobile"
        Me.Label28.AutoSize = True
        '
        'txtMobileNo
        '
        Me.txtMobileNo.Location = New System.Drawing.Point(77, 274)
        Me.txtMobileNo.Name = "txtMobileNo"
        Me.txtMobileNo.Size = New System.Drawing.Size(115, 20)
        Me.txtMobileNo.TabIndex = 34
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(202, 277)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(60, 13)
        Me.Label29.TabIndex = 35
        Me.Label29.Text = "Fax"
        Me.Label29.AutoSize = True
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(267, 274)
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(115, 20)
        Me.txtFax.TabIndex = 36
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(12, 303)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(60, 13)
        Me.Label30.TabIndex = 37
        Me.Label30.Text = "E-mail"
        Me.Label30.AutoSize = True
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(77, 300)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(115, 20)
        Me.txtEmail.TabIndex = 38
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(12, 335)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(100, 13)
        Me.Label14.TabIndex = 39
        Me.Label14.Text = "Register online"
        Me.Label14.AutoSize = True
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label14.ForeColor = System.Drawing.Color.Blue
        '
        'cmdrestore
        '
        Me.cmdrestore.Location = New System.Drawing.Point(120, 330)
        Me.cmdrestore.Name = "cmdrestore"
        Me.cmdrestore.Size = New System.Drawing.Size(100, 25)
        Me.cmdrestore.TabIndex = 40
        Me.cmdrestore.Text = "&Restore Online"
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(226, 330)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 25)
        Me.OKButton.TabIndex = 41
        Me.OKButton.Text = "&OK"
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(307, 330)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(75, 25)
        Me.CancelButton_Renamed.TabIndex = 42
        Me.CancelButton_Renamed.Text = "&Cancel"
        '
        'Panel1
        '
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(0, 0)
        Me.Panel1.TabIndex = 43
        Me.Panel1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(0, 0)
        Me.PictureBox1.TabIndex = 44
        Me.PictureBox1.Visible = False
        '
        'frmRegistration
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelButton_Renamed
        Me.ClientSize = New System.Drawing.Size(394, 367)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtCompID)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cdkey1)
        Me.Controls.Add(Me.cdkey2)
        Me.Controls.Add(Me.cdkey3)
        Me.Controls.Add(Me.cdkey4)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtCode1)
        Me.Controls.Add(Me.txtCode2)
        Me.Controls.Add(Me.txtCode3)
        Me.Controls.Add(Me.txtCode4)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.lblForFloppy)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtuser)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.txtCompanyName)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.txtState)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.txtPin)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.txtTelephone)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.txtPhone1)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.txtMobileNo)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.txtFax)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.cmdrestore)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegistration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TDS Server Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
