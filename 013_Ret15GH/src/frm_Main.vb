''' <summary>
''' Main window of the program: on load it calls mdl_Main.Main, scales the form, shows the company
''' name and TAN, moves any loose schema and template files into their folders, and asks BLL15G to
''' check the database. The company name is read from mstCompany for Global_CompID and copied into
''' Global_Variable.Global_CompanyName. The G and H menu items open frm_select modally, passing
''' "Form15G" or "Form15H" through SendOption before ShowDialog.
''' </summary>
Public Class frm_Main
    Private Sub GToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GToolStripMenuItem.Click
        Dim frm As New frm_select
        frm.SendOption("Form15G")
        frm.ShowDialog()

    End Sub

    Private Sub HToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HToolStripMenuItem.Click
        Dim frm As New frm_select
        frm.SendOption("Form15H")
        frm.ShowDialog()
    End Sub

    Private Sub frm_Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Called first, before any label is filled, because the name query and the TAN label read
        ' Global_Variable values after this call returns.
        Call mdl_Main.Main()

        Dim fr As New FormResizer.FormResizer
        fr.ResizeForm(Me, Me.Height, Me.Width)
        lblCompanyName.Text = GetCompanyName()
        Global_Variable.Global_CompanyName = lblCompanyName.Text
        lblTAN.Text = Global_Variable.Global_TAN
        ' Centres the label horizontally: with a form width of 800 and a label width of 200, Left
        ' becomes 300.
        lblCompanyName.Left = (Me.Width - lblCompanyName.Width) / 2
        lblTAN.Left = (Me.Width - lblTAN.Width) / 2
        checkFileAndFolder()
        CheckTablesAndDB()
        Panel1.Width = Me.Width
        Panel1.Height = Me.Height
        ' The version is appended to the designer title, but from financial year 2026 the whole
        ' title is replaced, so the version no longer shows.
        Me.Text = Me.Text & "  Ver " & Global_Variable.Global_TDSRevNo
        If Global_Variable.Global_FYear >= 2026 Then
            Me.Text = "Return 15G/H (Form 121)"
        End If
    End Sub

    Private Sub VerifyXMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VerifyXMLToolStripMenuItem.Click
    End Sub
    Sub CheckTablesAndDB()
        Dim cls As New BLL15G
        cls.CheckDatabase()
    End Sub
    Private Sub checkFileAndFolder()
        ' The folders are created before any copy below, since File.Copy fails when the target
        ' folder is missing.
        If IO.Directory.Exists(Application.StartupPath & "\Schema\15G") = False Then
            IO.Directory.CreateDirectory(Application.StartupPath & "\Schema\15G")
        End If

        If IO.Directory.Exists(Application.StartupPath & "\Schema\15H") = False Then
            IO.Directory.CreateDirectory(Application.StartupPath & "\Schema\15H")
        End If

        If IO.File.Exists(Application.StartupPath & "\Form15G.xsd") = True Then
            ' Copying with overwrite and then deleting acts as a move that replaces an older
            ' schema. If the copy throws, the delete is skipped and the loose file stays.
            IO.File.Copy(Application.StartupPath & "\Form15G.xsd", Application.StartupPath & "\Schema\15G\Form15G.xsd", True)
            IO.File.Delete(Application.StartupPath & "\Form15G.xsd")
        End If
        If IO.File.Exists(Application.StartupPath & "\Common_15G.xsd") = True Then
            ' Both Common files are renamed to Common.xsd, each in its own form folder.
            IO.File.Copy(Application.StartupPath & "\Common_15G.xsd", Application.StartupPath & "\Schema\15G\Common.xsd", True)
            IO.File.Delete(Application.StartupPath & "\Common_15G.xsd")
        End If


        If IO.File.Exists(Application.StartupPath & "\Form15H.xsd") = True Then
            IO.File.Copy(Application.StartupPath & "\Form15H.xsd", Application.StartupPath & "\Schema\15H\Form15H.xsd", True)
            IO.File.Delete(Application.StartupPath & "\Form15H.xsd")
        End If
        If IO.File.Exists(Application.StartupPath & "\Common_15H.xsd") = True Then
            IO.File.Copy(Application.StartupPath & "\Common_15H.xsd", Application.StartupPath & "\Schema\15H\Common.xsd", True)
            IO.File.Delete(Application.StartupPath & "\Common_15H.xsd")
        End If

        If IO.Directory.Exists(Application.StartupPath & "\Import") = False Then
            IO.Directory.CreateDirectory(Application.StartupPath & "\Import")
        End If

        ' The Excel templates are moved into Import in the same way.
        If IO.File.Exists(Application.StartupPath & "\15G.xls") = True Then
            IO.File.Copy(Application.StartupPath & "\15G.xls", Application.StartupPath & "\Import\15G.xls", True)
            IO.File.Delete(Application.StartupPath & "\15G.xls")
        End If
        If IO.File.Exists(Application.StartupPath & "\15H.xls") = True Then
            IO.File.Copy(Application.StartupPath & "\15H.xls", Application.StartupPath & "\Import\15H.xls", True)
            IO.File.Delete(Application.StartupPath & "\15H.xls")
        End If

    End Sub
    Private Function GetCompanyName() As String
        Dim str As String = ""
        Dim dblB As DBHelper
        dblB = New DBHelper(Global_Variable.Global_DBType, Global_Variable.Global_CompID)
        Dim DsAccount As New DataSet()
        dblB.OpenConnection(Global_Variable.DBMain)
        Try
            ' Apostrophes in the company code are doubled for the SQL literal. If no row matches,
            ' Rows(0) throws, but Finally still closes the connection. Appending "" turns a null
            ' OrgName into an empty string.
            str = dblB.GetDataSet("Select OrgName from mstCompany where orgcode='" & Replace(CStr(Global_Variable.Global_CompID), "'", "''") & "'").Tables(0).Rows(0).Item(0) & ""
        Finally
            dblB.CloseConnection(True)
        End Try
        Return str
    End Function
End Class
