' Runs the startup selection screen for a 15G/H return. On load it shows the company and TAN,
' moves bundled schema and import files into their folders, checks the database, and fills the
' quarter and statement lists. Radio clicks, the quarter list and the statement list write the
' chosen form type, quarter and return type into Global_Variable. Proceed validates the choices,
' opens the matching entry form modally, and ends the application when that form closes.
Imports System.IO
Public Class frm_select
    Dim mdl_FormType As String = ""

    ''' <summary>
    ''' Stores the form type both locally and globally, so callers should invoke it before the form
    ''' is shown.
    ''' </summary>
    Public Sub SendOption(ByVal FormType As String)
        mdl_FormType = FormType
        Ret15GH.Global_Variable.Global_FormType = FormType
    End Sub
    Private Sub frm_select_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Runs before the company lookup, which needs DBMain, Global_DBType and Global_CompID to
        ' be set.
        Main()

        ''---- Get Company Name
        lblCompanyName.Text = GetCompanyName()
        Global_Variable.Global_CompanyName = lblCompanyName.Text

        lblTAN.Text = Global_TAN

        ' Centres each label. "/" yields a Double that is rounded on assignment, so a 500-wide
        ' form with a 201-wide label gives 149.5 and a Left of 150.
        lblCompanyName.Left = (Me.Width - lblCompanyName.Width) / 2
        lblTAN.Left = (Me.Width - lblTAN.Width) / 2

        checkFileAndFolder()
        CheckTablesAndDB()
        Me.Text = "Utility for 15G/H"
        CmbQtr.Items.Clear()
        CmbQtr.Items.Add("Q1")
        CmbQtr.Items.Add("Q2")
        CmbQtr.Items.Add("Q3")
        CmbQtr.Items.Add("Q4")

        cboStatement.Items.Clear()
        cboStatement.Items.Add("Original")
        cboStatement.Items.Add("Correction")

        cboStatement.Text = "Original"
        ' Keeps only the first letter, so "Original" is stored as "O".
        Global_Variable.Global_ReturnType = Mid(cboStatement.Text.Trim, 1, 1)
        ' Shows the financial year as a span, so "10" becomes "10-11". A non-numeric year makes
        ' Val return 0, giving "-1".
        lblFyear.Text = Global_FYear + "-" + (Val(Global_FYear) + 1).ToString

        ' From this year on there is one form. Its radio is pre-checked and the form type is set
        ' here, because no click event fires to set it.
        If Global_FYear >= 2026 Then
            Me.Text = "Utility for Form 121"
            rdo15G.Text = "Form 121"
            rdo15G.Checked = True
            rdo15H.Visible = False
            rdo15G.Left = ((Me.ClientSize.Width - rdo15G.Width) \ 2)
            Global_Variable.Global_FormType = "Form15G"
        End If

    End Sub
    Private Sub btnProceed_Click(sender As Object, e As EventArgs) Handles btnProcedd.Click

        If (Not rdo15G.Checked) And (Not rdo15H.Checked) Then
            MsgBox("Please Select Form Type", vbOKOnly)
            rdo15G.Focus()
            Exit Sub
        End If

        If CmbQtr.Text = "" Then
            MsgBox("Please Select Quarter", vbOKOnly)
            CmbQtr.Focus()
            Exit Sub
        End If
        If cboStatement.Text = "" Then
            MsgBox("Please Select Type of Statement", vbOKOnly)
            cboStatement.Focus()
            Exit Sub
        End If

        ' The branch depends on the global form type, not on the radio state. Any value other than
        ' "Form15G" opens the 15H form.
        If Global_FormType = "Form15G" Then
            ' The form is hidden rather than closed. After the modal entry form returns, the End
            ' statement below terminates the whole process.
            Me.Hide()
            obj_frm_15g = New frm_15g
            obj_frm_15g.SendOption(CmbQtr.Text)
            ' The title uses Global_Quarter, which is set only when the quarter list's selection
            ' changes.
            obj_frm_15g.Text = Global_CompanyName + "  FY:" + Global_FYear + "-" + (Val(Global_FYear) + 1).ToString + "  " + Global_Quarter + "  " + Global_FormType
            obj_frm_15g.ShowDialog()
        Else
            Me.Hide()
            obj_frm_15h = New frm_15H
            obj_frm_15h.SendOption(CmbQtr.Text)
            obj_frm_15h.Text = Global_CompanyName + "  FY:" + Global_FYear + "-" + (Val(Global_FYear) + 1).ToString + "  " + Global_Quarter + "  " + Global_FormType
            obj_frm_15h.ShowDialog()

        End If

        End

    End Sub

    Private Sub CmbQtr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbQtr.SelectedIndexChanged
        Global_Variable.Global_Quarter = CmbQtr.Text
    End Sub

    Private Sub rdo15G_Click(sender As Object, e As EventArgs) Handles rdo15G.Click
        Global_Variable.Global_FormType = "Form15G"
    End Sub

    Private Sub rdo15H_Click(sender As Object, e As EventArgs) Handles rdo15H.Click
        Global_Variable.Global_FormType = "Form15H"
    End Sub

    Public Sub CheckTablesAndDB()
        Dim BLLclass As New BLL15G
        BLLclass.CheckDatabase()
    End Sub

    ''' <summary>
    ''' Runs on every load. Each bundled file is copied over any existing target and then deleted,
    ''' so later loads skip it.
    ''' </summary>
    Private Sub checkFileAndFolder()
        ''---------- These Folder and files are not supplied with installation so creating now
        If Not Directory.Exists(Application.StartupPath & "\Schema\15G") Then
            Directory.CreateDirectory(Application.StartupPath & "\Schema\15G")
        End If

        If Not Directory.Exists(Application.StartupPath & "\Schema\15H") Then
            Directory.CreateDirectory(Application.StartupPath & "\Schema\15H")
        End If

        If File.Exists(Application.StartupPath & "\Form15G.xsd") Then
            File.Copy(Application.StartupPath & "\Form15G.xsd", Application.StartupPath & "\Schema\15G\Form15G.xsd", True)
            File.Delete(Application.StartupPath & "\Form15G.xsd")
        End If

        If File.Exists(Application.StartupPath & "\Common_15G.xsd") Then
            ' Both Common files are renamed to Common.xsd, so each schema folder ends up with its
            ' own Common.xsd beside its form schema.
            File.Copy(Application.StartupPath & "\Common_15G.xsd", Application.StartupPath & "\Schema\15G\Common.xsd", True)
            File.Delete(Application.StartupPath & "\Common_15G.xsd")
        End If

        If File.Exists(Application.StartupPath & "\Form15H.xsd") Then
            File.Copy(Application.StartupPath & "\Form15H.xsd", Application.StartupPath & "\Schema\15H\Form15H.xsd", True)
            File.Delete(Application.StartupPath & "\Form15H.xsd")
        End If

        If File.Exists(Application.StartupPath & "\Common_15H.xsd") Then
            File.Copy(Application.StartupPath & "\Common_15H.xsd", Application.StartupPath & "\Schema\15H\Common.xsd", True)
            File.Delete(Application.StartupPath & "\Common_15H.xsd")
        End If

        If Not Directory.Exists(Application.StartupPath & "\Import") Then
            Directory.CreateDirectory(Application.StartupPath & "\Import")
        End If

        If File.Exists(Application.StartupPath & "\15G.xls") Then
            File.Copy(Application.StartupPath & "\15G.xls", Application.StartupPath & "\Import\15G.xls", True)
            File.Delete(Application.StartupPath & "\15G.xls")
        End If

        If File.Exists(Application.StartupPath & "\15H.xls") Then
            File.Copy(Application.StartupPath & "\15H.xls", Application.StartupPath & "\Import\15H.xls", True)
            File.Delete(Application.StartupPath & "\15H.xls")
        End If
    End Sub

    Private Function GetCompanyName() As String
        Dim _CompanyName As String = ""
        Dim objDB As DBHelper
        objDB = New DBHelper(Global_DBType, Global_CompID)
        Dim _TmpDS As New DataSet
        objDB.OpenConnection(DBMain)
        Try
            ' Appending "" turns the cell value into a string. If no company row matches, Rows(0)
            ' throws, and the Finally still closes the connection before the error propagates.
            _CompanyName = objDB.GetDataSet("Select OrgName from mstCompany where orgcode='" & Global_CompID & "'").Tables(0).Rows(0).Item(0) & ""
        Finally
            objDB.CloseConnection(True)
        End Try
        Return _CompanyName
    End Function
End Class
