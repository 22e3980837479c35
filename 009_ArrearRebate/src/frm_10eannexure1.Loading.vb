' Starts the form from command-line arguments and fills its Form 10E annexure screens. Load parses
' the space-separated arguments into Global_Class, including database name, year, open mode,
' taxable income and optional server and port. It then ensures the default tables exist and opens
' the form either as Form 10E or as a calculator. Both open paths use the Global_Class values that
' Load sets, so Load must run first. formcontrolsetting must run before LoadData, because it
' creates the annexure-grid row that LoadData writes into.
Imports System.IO
Imports System.Data
Imports MySql.Data.MySqlClient
Partial Public Class frm_10eannexure1
    Inherits System.Windows.Forms.Form

    Private Sub frm_10eannexure1_BindingContextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.BindingContextChanged
    End Sub
    Private Sub frm_10eannexure1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Public Function OpenASCalculator() As Boolean
        Dim blnResult As Boolean = True
        Dim intResult As Integer = 1

        ' A nonzero Integer converts to True, so with intResult at 1 this branch runs.
        If intResult Then
            ShowEmployeeData()
            ' ds is a form-level field shared with other members of the class; it is filled for
            ' the database and year that Load set.
            ds = Getdataform10e_incometax(Global_Class.DatbaseName, Global_Class.Global_FYear)
            LoadYearToCombo()
            formcontrolsetting()
            ' formcontrolsetting selects TabPages(1) before this removal. After the removal, that
            ' index would point at a different page.
            TabControl1.TabPages.RemoveAt(0)
            btn_save.Visible = False
            btn_print.Visible = False

        End If

        Return blnResult
    End Function
    Public Function OpenASForm10E() As Boolean
        Dim intResult As Integer = 1
        Label1.Text = "FORM NO. 10E"
        If intResult Then
            ShowEmployeeData()
            ds = Getdataform10e_incometax(Global_Class.DatbaseName, Global_Class.Global_FYear)
            LoadYearToCombo()
            formcontrolsetting()
            LoadData()

        End If
        ' The Integer 1 converts to True for the Boolean return.
        Return intResult
    End Function
    Public Function isopenform10E() As Boolean
        Return True
    End Function
    Private Sub frm_10eannexure1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim argString As String = ""
            Dim CompanyID As String = ""
            ' Get the command line arguments.
            argString = Command()
            argString = Trim(argString)

            ' The raw, trimmed argument string goes into the log before parsing, so a failed parse
            ' can be checked against what was passed.
            File.AppendAllText(Application.StartupPath & "\\LogTDSGold.log", argString)

            If argString.Length > 0 Then
                ' Arguments must be separated by single spaces. Repeated spaces yield empty
                ' tokens, which shift every later position. Fewer than six tokens makes argParts(5)
                ' throw, and the Catch below reports it.
                Dim argParts() As String = argString.Split(" ".ToCharArray)
                ' Val stops at the first non-numeric character and drops leading zeros. For
                ' example, "0012x" becomes 12, so the database name built below is "Comp12" or
                ' "tdscomp12".
                CompanyID = Val(argParts(0))
                Global_Class.ConnectionType = Val(argParts(1))
                Global_Class.Global_Assessee_ID = Val(argParts(2))
                Global_Class.Global_FYear = Val(argParts(3))
                Global_Class.Global_OpenAs = argParts(4)

                ' Label text containing "2016" has that year replaced by the year after FYear; for
                ' FYear 2020 it shows 2021.
                If Val(Global_Class.Global_FYear) > 0 Then
                    Label3.Text = Label3.Text.Replace("2016", (Global_Class.Global_FYear + 1))
                    Label14.Text = Label14.Text.Replace("2016", (Global_Class.Global_FYear + 1))
                End If
                ' Connection type 0 selects the "Comp" prefix; any other number selects "tdscomp".
                If Global_Class.ConnectionType = 0 Then
                    Global_Class.DatbaseName = "Comp" & CompanyID
                Else
                    Global_Class.DatbaseName = "tdscomp" & CompanyID
                End If
                Global_Class.Glb_TaxableIncome = Val(argParts(5))
                ' Server and port are optional trailing tokens. The port is read only when a
                ' server token is also present.
                If argParts.Length > 6 Then
                    Global_Class.Global_ServerName = argParts(6)
                    If argParts.Length > 7 Then Global_Class.Global_PortNo = Val(argParts(7))
                End If
                File.AppendAllText(Application.StartupPath & "\\LogTDSGold.log", "Loaded Global variable")
                Dim objDBTransaction As New DBTransaction
                ' The form opens only after CreateDefaultTables("New") succeeds; on failure it
                ' shows a message and closes.
                If objDBTransaction.CreateDefaultTables("New") Then
                    File.AppendAllText(Application.StartupPath & "\\LogTDSGold.log", "Tables created")
                    ' Only "A" (Form 10E) and "C" (calculator) open the data; any other mode
                    ' leaves the form with its designer defaults.
                    If Global_Class.Global_OpenAs = "A" Then
                        OpenASForm10E()
                        File.AppendAllText(Application.StartupPath & "\\LogTDSGold.log", "Opened Rebate Form")
                    ElseIf Global_Class.Global_OpenAs = "C" Then
                        OpenASCalculator()
                    End If
                Else
                    MessageBox.Show("Database Error.", "Web-e-TDS")
                    Me.Close()
                End If
            End If

            ' Runs whether or not arguments were given, since it sits outside the argument check.
            calculatefortext()


        Catch Ex As Exception
            MessageBox.Show("Some error occurred. Error : " & Ex.Message.ToString, "Web-e-TDS")
        End Try

        ' These lines follow the Try block, so the window is maximized and the grid resized even
        ' after an error was reported.
        Me.WindowState = FormWindowState.Maximized
        'FORM LOAD WINDOW SIZE MAXIMIZED

        ResizeGrid()
    End Sub


    Private Sub LoadData()
        Try
            ' Clearing first keeps repeated loads from duplicating rows.
            Wdgvallyear.Rows.Clear()
            Dim obj As New DBTransaction
            ' Rows are ordered by id, so the grid shows them in the order they were stored.
            Dim sql_get_gridrow As String = "select id,Form10eID,CompanyId,FYear,PreFYear,IncPFYear,ArearPFYear,TotInc,TaxIncPFYear,TaxTotInc,DiffTax" & _
               " from form10e_annexureipart2 where CompanyId=" & Global_Class.Global_Assessee_ID & " and FYear=" & Global_Class.Global_FYear & " order by id;"
            Dim objds As DataSet = obj.SelectQueryTDS(sql_get_gridrow, Global_Class.Global_FYear)
            If objds.Tables(0).Rows.Count > 0 Then

                For i As Integer = 0 To objds.Tables(0).Rows.Count - 1
                    'header grid
                    Wdgvallyear.Rows.Add()
                    ' Count - 2 assumes the grid keeps its blank new-row entry last. On the first
                    ' pass the count becomes 2, the added row sits at index 0, and cell 0 gets
                    ' serial 1.
                    Wdgvallyear.Rows(Wdgvallyear.Rows.Count - 2).Cells(0).Value = Wdgvallyear.Rows.Count - 1
                    Wdgvallyear.Rows(Wdgvallyear.Rows.Count - 2).Cells(1).Value = objds.Tables(0).Rows(i).Item("PreFYear")
                    Wdgvallyear.Rows(Wdgvallyear.Rows.Count - 2).Cells(2).Value = objds.Tables(0).Rows(i).Item("IncPFYear")
                    Wdgvallyear.Rows(Wdgvallyear.Rows.Count - 2).Cells(3).Value = objds.Tables(0).Rows(i).Item("ArearPFYear")
                    Wdgvallyear.Rows(Wdgvallyear.Rows.Count - 2).Cells(4).Value = objds.Tables(0).Rows(i).Item("TotInc")
                    Wdgvallyear.Rows(Wdgvallyear.Rows.Count - 2).Cells(5).Value = objds.Tables(0).Rows(i).Item("TaxIncPFYear")
                    Wdgvallyear.Rows(Wdgvallyear.Rows.Count - 2).Cells(6).Value = objds.Tables(0).Rows(i).Item("TaxTotInc")
                    Wdgvallyear.Rows(Wdgvallyear.Rows.Count - 2).Cells(7).Value = objds.Tables(0).Rows(i).Item("DiffTax")
                    ' The row's database ID is kept in Tag; the next line passes the income and
                    ' arrear figures of this row on to SetGridValue.
                    Wdgvallyear.Rows(Wdgvallyear.Rows.Count - 2).Tag = objds.Tables(0).Rows(i).Item("ID")
                    'annexure 1 grid
                    SetGridValue(Wdgvallyear.Rows.Count - 2, CDbl(objds.Tables(0).Rows(i).Item("IncPFYear")), CDbl(objds.Tables(0).Rows(i).Item("ArearPFYear")), False)
                Next
            End If
            'annexure 1 record
            sql_get_gridrow = "select ID,CompanyId,FYear,SalArrear,PayGratuity,PayComp,PayPension,Annexure,IncSalary,IncArrears,TotInc,TaxTotInc,TaxIncSalary,TaxIncArrears,TaxCompuTableA,Reliefus89" & _
                                " from form10e_annexurei where CompanyId=" & Global_Class.Global_Assessee_ID & " and FYear=" & Global_Class.Global_FYear & ";"
            objds = obj.SelectQueryTDS(sql_get_gridrow, Global_Class.Global_FYear)
            If objds.Tables(0).Rows.Count > 0 Then
                ' Only the first matching annexure record is read.
                txt_1a_salaryarrear.Text = objds.Tables(0).Rows(0).Item("SalArrear")
                txt_1a_paymentingratuity.Text = objds.Tables(0).Rows(0).Item("PayGratuity")
                txt_1c_paymentincompen.Text = objds.Tables(0).Rows(0).Item("PayComp")
                txt_1d_paymentincommuofpension.Text = objds.Tables(0).Rows(0).Item("PayPension")
                ' Row 0 of WdgvAnnexure exists only because formcontrolsetting added it earlier.
                WdgvAnnexure.Rows(0).Cells(1).Value = objds.Tables(0).Rows(0).Item("Annexure")
                txt_1_totincexcsalary.Text = objds.Tables(0).Rows(0).Item("IncSalary")
                txt_2_salaryinarear.Text = objds.Tables(0).Rows(0).Item("IncArrears")
                txt_3_total_1plus2.Text = objds.Tables(0).Rows(0).Item("TotInc")
                txt_4_taxontotalinc.Text = objds.Tables(0).Rows(0).Item("TaxTotInc")
                txt_5_taxontotalinc.Text = objds.Tables(0).Rows(0).Item("TaxIncSalary")
                txt_6_taxonsalary.Text = objds.Tables(0).Rows(0).Item("TaxIncArrears")
                txt_7_taxcomputed.Text = objds.Tables(0).Rows(0).Item("TaxCompuTableA")
                txt_8_reliefus89.Text = objds.Tables(0).Rows(0).Item("Reliefus89")
                ' MainID keeps the loaded record's ID for other members of the class.
                MainID = CLng(objds.Tables(0).Rows(0).Item("ID"))
            End If
            ' A taxable income passed on the command line overrides the stored IncSalary value.
            ' For example, an argument of 450000 shows 450000 here whatever the database held.
            If Val(Global_Class.Glb_TaxableIncome) > 0 Then
                txt_1_totincexcsalary.Text = Global_Class.Glb_TaxableIncome
            End If
            showviewdetailbtn()
        Catch ex As Exception
            MessageBox.Show("Some error occurred during Loading Data. Error : " & ex.Message.ToString, "Web-e-TDS")
        End Try
    End Sub
    Private Sub formcontrolsetting()

        'tooltip for button
        Dim buttonToolTip As New ToolTip()
        buttonToolTip.SetToolTip(btn_exportexcel, "Export To Excel")
        ' Selecting index 1 needs at least two tab pages. OpenASCalculator later removes page 0,
        ' after this selection.
        TabControl1.SelectedTab = TabControl1.TabPages(1)

        'HEADER GRID DISPLAY SEETING
        Wdgvallyear.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Wdgvallyear.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Wdgvallyear.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Wdgvallyear.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Wdgvallyear.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Wdgvallyear.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Wdgvallyear.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Wdgvallyear.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Wdgvallyear.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' Row 0 must already exist in Wdgvallyear, such as its blank new-row entry, because
        ' nothing above adds one.
        Wdgvallyear.Rows(0).Cells(8).Value = "View Detail"
        Wdgvallyear.Rows(0).Cells(0).Value = "1"
        ' Adds the single row that LoadData later fills through WdgvAnnexure.Rows(0).
        WdgvAnnexure.Rows.Add(1)
        WdgvAnnexure.Rows(0).Cells(0).Value = "1"
        WdgvAnnexure.Rows(0).Cells(1).Value = "Annexure-I"


        'header y/E label setting
        Label21.Text = "(For F.Y." & Global_Class.Global_FYear & "-" & Global_Class.Global_FYear + 1 & ")"
        Label22.Text = "(For F.Y." & Global_Class.Global_FYear & "-" & Global_Class.Global_FYear + 1 & ")"

        ' The regime suffix is added only to Label21 and only from FYear 2020 on. A status of
        ' "new" gives "-New Regime"; any other value gives "-Old Regime".
        If Global_Class.Global_FYear >= 2020 Then
            Dim strRegimeStatus As String = "-Old Regime"
            If Global_Class.Global_RegimeStatus = "new" Then
                strRegimeStatus = "-New Regime"
            End If
            Label21.Text = Label21.Text & strRegimeStatus
        End If

        ' The employee and computed fields all get one fixed color scheme through textboxsetting.
        textboxsetting(txt_ename)
        textboxsetting(txt_flatdoorno)
        textboxsetting(txt_nameofpremises)
        textboxsetting(txt_roadsreet)
        textboxsetting(txt_pan)
        textboxsetting(txt_area)
        textboxsetting(txt_town)
        textboxsetting(txt_pincode)
        textboxsetting(txt_state)
        textboxsetting(txt_resistatus)

        textboxsetting(txt_1d_paymentincommuofpension)
        textboxsetting(txt_1c_paymentincompen)
        textboxsetting(txt_1a_paymentingratuity)
        textboxsetting(txt_1a_salaryarrear)
        textboxsetting(txt_2_salaryinarear)
        textboxsetting(txt_3_total_1plus2)
        textboxsetting(txt_4_taxontotalinc)
        textboxsetting(txt_5_taxontotalinc)
        textboxsetting(txt_6_taxonsalary)
        textboxsetting(txt_7_taxcomputed)
        textboxsetting(txt_8_reliefus89)

        ' Hides the annexure grid, both buttons and the "View Detail" column; LoadData calls
        ' showviewdetailbtn after its loading.
        Label19.Visible = False
        WdgvAnnexure.Visible = False
        Button2.Visible = False
        Button1.Visible = False
        Wdgvallyear.Columns(8).Visible = False
    End Sub
    ''' <summary>
    ''' Background and text colors are the same on enter and on leave, so focus changes never change
    ''' a box's colors.
    ''' </summary>
    Private Sub textboxsetting(ByVal txtbox As WebControl.WebTextBox)

        txtbox.BackColor = Color.LightGray
        txtbox.EnterColor = Color.LightGray
        txtbox.EnterForeColor = Color.Black
        txtbox.ForeColor = Color.Black
        txtbox.LeaveColor = Color.LightGray
        txtbox.LeaveForeColor = Color.Black
    End Sub

End Class
