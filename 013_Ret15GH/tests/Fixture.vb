
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test databases (a company in mstCompany, an empty data database) and small helpers.
''' </summary>
Module Fixture
    Private mainMade As Boolean

    Public Sub Sql(ByVal ParamArray statements() As String)
        Using cn As New MySqlConnection("Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;")
            cn.Open()
            For Each s As String In statements
                Using cmd As New MySqlCommand(s, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Public Function Scalar(ByVal query As String) As Object
        Using cn As New MySqlConnection("Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;")
            cn.Open()
            Using cmd As New MySqlCommand(query, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The company in the main database, settings from the test configuration, an empty data
    ''' database with its tables, FY 2025.
    ''' </summary>
    Public Sub FreshDatabases()
        If Not mainMade Then
            ' The main database and its mstCompany are made by the suite's server setup (019's
            ' Startup: CheckTDSMain, then CreateTables), under the name that the setting DBMain
            ' gives. Once a run: the setup keeps the connection it opened for that name.
            Sql("DROP DATABASE IF EXISTS ret15gh_test_main")
            Dim server As Type = GetType(GalroDor.Form1).Assembly.GetType("GalroDor.Module1")
            Const any As Reflection.BindingFlags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic
            server.GetField("DatabaseNameTDS", any).SetValue(Nothing, "ret15gh_test_main")
            server.GetField("Glb_SQLPortNo", any).SetValue(Nothing, server.GetMethod("Getportno", any).Invoke(Nothing, Nothing))
            server.GetField("Glb_IsMyISAM", any).SetValue(Nothing, True)
            Dim setup As New GalroDor.clsDALC.Database_Setup
            Assert.True(setup.CheckTDSMain("ret15gh_test_main", "", ""))
            setup.CreateTables(CStr(server.GetMethod("createTDSXML", any).Invoke(Nothing, Nothing)), "ret15gh_test_main")
            Sql("INSERT INTO ret15gh_test_main.mstCompany (OrgCode, OrgName, TANNo) VALUES ('7', 'Test Traders', 'PNEA54321C')")
            mainMade = True
        End If
        Sql("DROP DATABASE IF EXISTS ret15gh_test_data", "CREATE DATABASE ret15gh_test_data")
        mdl_Main.Main()
        Global_Quarter = "Q1"
        Global_FormType = "Form15G"
        Call New BLL15G().CheckDatabase()
    End Sub

    ''' <summary>
    ''' Runs work while every modal window that opens (message boxes, the error list) is answered
    ''' Yes, so the program's dialogs don't wait for a click; returns the message boxes' texts.
    ''' </summary>
    Public Function Answering(ByVal work As Action) As List(Of String)
        Dim said As New List(Of String)
        Dim seen As New List(Of Form)
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If Not f.Modal OrElse seen.Contains(f) Then Continue For
                                   seen.Add(f)
                                   ' Mono's message box keeps its text in this field.
                                   Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                   If text IsNot Nothing Then said.Add(CStr(text.GetValue(f)))
                                   Dim yes = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes")
                                   If yes IsNot Nothing Then yes.PerformClick() Else f.DialogResult = DialogResult.OK
                               Next
                           End Sub
        t.Start()
        Try
            work()
        Finally
            t.Stop()
        End Try
        Return said
    End Function

    ''' <summary>
    ''' An .xls like the Import template: a title row, a heading row, then the given rows.
    ''' </summary>
    Public Function MakeXls(ByVal path As String, ByVal ParamArray rows()() As Object) As String
        Dim wb As New HSSFWorkbook
        Dim sh = wb.CreateSheet("Sheet1")
        sh.CreateRow(0).CreateCell(0).SetCellValue("Declarations")
        sh.CreateRow(1).CreateCell(0).SetCellValue("Heading")
        For r As Integer = 0 To rows.Length - 1
            Dim row = sh.CreateRow(r + 2)
            For c As Integer = 0 To rows(r).Length - 1
                If TypeOf rows(r)(c) Is Double Then
                    row.CreateCell(c).SetCellValue(CDbl(rows(r)(c)))
                ElseIf TypeOf rows(r)(c) Is Date Then
                    Dim cell = row.CreateCell(c)
                    cell.SetCellValue(CDate(rows(r)(c)))
                    Dim st = wb.CreateCellStyle()
                    st.DataFormat = 14
                    cell.CellStyle = st
                Else
                    row.CreateCell(c).SetCellValue(CStr(rows(r)(c)))
                End If
            Next
        Next
        Using s = File.Create(path)
            wb.Write(s)
        End Using
        Return path
    End Function

    ''' <summary>
    ''' A grid with the 15G (FY 2025) columns and one filled declarant a name given.
    ''' </summary>
    Public Function Grid15G(ByVal ParamArray names() As String) As WebControlCS.WebDataGridView.WebDataGridView
        Dim dgv As New WebControlCS.WebDataGridView.WebDataGridView
        AddColumns(dgv, New frm_15g().Columns2025)
        For i As Integer = 0 To names.Length - 1
            Dim r As DataGridViewRow = dgv.Rows(dgv.Rows.Add())
            For Each c As DataGridViewCell In r.Cells
                c.Value = ""
            Next
            r.Cells("UidNo_1").Value = (i + 1).ToString
            r.Cells("NameofAs_2").Value = names(i)
            r.Cells("PanofAs_3").Value = "ABCPK123" & i & "L"
            r.Cells("Status").Value = "Individual"
            r.Cells("Resstatus_5").Value = "Resident"
            r.Cells("State_12").Value = "MAHARASHTRA"
            r.Cells("PIN_13").Value = "411001"
            r.Cells("EstimatedIncome_20").Value = "45000"
            r.Cells("DateofDeclar_24").Value = New Date(2025, 4, 5 + i)
            r.Cells("DateofPaid_26").Value = New Date(2025, 6, 30)
            r.Cells("IdAccNo_27").Value = "FD10" & i
            r.Cells("NatureofIncome").Value = "Interest"
            r.Cells("Section_28").Value = "194A"
            r.Cells("AmtofIncome_29").Value = "12000"
        Next
        Return dgv
    End Function

End Module
