' Loads one employee's details into this form and into shared Global_Class fields, and computes
' income tax for arrear years from the slab, rebate 87A, surcharge and cess tables held in the
' form's dataset ds. Each row of the Wdgvallyear grid picks a year. Ending an edit recalculates
' that row through SetGridValue, and clicking column 8 opens a breakdown window built from the
' key/value lists kept in the Tags of cells 5 and 6. calculate drives the computation and writes
' each step into such a list. getstatus relies on the global gender and date of birth that
' ShowEmployeeData fills in.
Imports WebControl
Partial Public Class frm_10eannexure1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the mstemployee row and the employeetaxinformation row for Global_Assessee_ID in the
    ''' current financial year's database. It copies identity and address fields into the text boxes
    ''' and sets the global citizen, gender, date of birth and regime values that later tax
    ''' calculations read.
    ''' </summary>
    Private Sub ShowEmployeeData()

        Dim objDBL As New DBTransaction

        Dim strQuery As String
        strQuery = "select * from mstemployee where SerialNo=" & Global_Class.Global_Assessee_ID
        objDBL.CreateLog("strQuery = " & strQuery, Name, "ShowEmployeeData")
        Dim dsEmp As DataSet = objDBL.SelectQueryTDS(strQuery, Global_Class.Global_FYear)

        strQuery = "select * from employeetaxinformation where EmployeeId=" & Global_Class.Global_Assessee_ID
        objDBL.CreateLog("strQuery = " & strQuery, Name, "ShowEmployeeData")
        Dim dstaxinfo As DataSet = objDBL.SelectQueryTDS(strQuery, Global_Class.Global_FYear)

        objDBL.CreateLog("dsEmp.Tables.Count = " & dsEmp.Tables.Count, Name, "ShowEmployeeData")
        If dsEmp.Tables.Count > 0 Then
            If dsEmp.Tables(0).Rows.Count > 0 Then
                Global_Class.Global_Assessee_Citizen = dsEmp.Tables(0).Rows(0)("SeniorCitiz")
                Global_Class.Global_Assessee_Gender = dsEmp.Tables(0).Rows(0)("strSex")
                Global_Class.Global_AssesseeName = dsEmp.Tables(0).Rows(0)("strEmpName")
                ' The default keeps the date of birth a non-empty eight-character yyyyMMdd string,
                ' so the Substring calls below cannot run short when dtpDOB is null.
                Global_Class.Global_Assessee_DOB = "20000101"
                If Not IsDBNull(dsEmp.Tables(0).Rows(0)("dtpDOB")) Then
                    ' When ConnectionType is 0 the column is converted to a date and formatted as
                    ' yyyyMMdd. Otherwise the stored value is used as is and is expected to
                    ' already be in that layout.
                    If Global_Class.ConnectionType = 0 Then
                        Global_Class.Global_Assessee_DOB = CDate(dsEmp.Tables(0).Rows(0)("dtpDOB")).ToString("yyyyMMdd")
                    Else
                        Global_Class.Global_Assessee_DOB = dsEmp.Tables(0).Rows(0)("dtpDOB")
                    End If

                End If
                If Global_Class.Global_Assessee_DOB <> "" Then
                    ' Rearranges yyyyMMdd into dd/MM/yyyy for display, e.g. "19650415" becomes
                    ' "15/04/1965".
                    lblDOB.Text = Global_Class.Global_Assessee_DOB.Substring(6, 2) & "/" & Global_Class.Global_Assessee_DOB.Substring(4, 2) & "/" & Global_Class.Global_Assessee_DOB.Substring(0, 4)
                End If
                objDBL.CreateLog("Global_Class.Global_Assessee_DOB = " & Global_Class.Global_Assessee_DOB, Name, "ShowEmployeeData")
                txt_pan.Text = IIf(dsEmp.Tables(0).Rows(0)("strPAN") Is DBNull.Value, "", dsEmp.Tables(0).Rows(0)("strPAN"))
                txt_ename.Text = IIf(dsEmp.Tables(0).Rows(0)("strEmpName") Is DBNull.Value, "", dsEmp.Tables(0).Rows(0)("strEmpName"))
                txt_flatdoorno.Text = IIf(dsEmp.Tables(0).Rows(0)("Block") Is DBNull.Value, "", dsEmp.Tables(0).Rows(0)("Block"))

                txt_nameofpremises.Text = IIf(dsEmp.Tables(0).Rows(0)("Building") Is DBNull.Value, "", dsEmp.Tables(0).Rows(0)("Building"))
                txt_roadsreet.Text = IIf(dsEmp.Tables(0).Rows(0)("PostOffice") Is DBNull.Value, "", dsEmp.Tables(0).Rows(0)("PostOffice"))
                txt_area.Text = IIf(dsEmp.Tables(0).Rows(0)("SubDiv") Is DBNull.Value, "", dsEmp.Tables(0).Rows(0)("SubDiv"))
                txt_town.Text = IIf(dsEmp.Tables(0).Rows(0)("City") Is DBNull.Value, "", dsEmp.Tables(0).Rows(0)("City"))
                txt_state.Text = IIf(dsEmp.Tables(0).Rows(0)("State") Is DBNull.Value, "", dsEmp.Tables(0).Rows(0)("State"))
                txt_pincode.Text = IIf(dsEmp.Tables(0).Rows(0)("Pin") Is DBNull.Value, "", dsEmp.Tables(0).Rows(0)("Pin"))
                txt_resistatus.Text = "Resident"
                ' Regime defaults to "old" and switches to "new" only when a tax information row
                ' exists and its RegimeStatus, trimmed, is exactly "Y".
                Global_Class.Global_RegimeStatus = "old"
                If dstaxinfo IsNot Nothing Then
                    If dstaxinfo.Tables.Count > 0 Then
                        If dstaxinfo.Tables(0).Rows.Count > 0 Then
                            If dstaxinfo.Tables(0).Rows(0)("RegimeStatus").ToString.Trim = "Y" Then
                                Global_Class.Global_RegimeStatus = "new"
                            End If
                        End If
                    End If
                End If
            Else
                ' Only the no-row case clears the global status fields; when the query returns no
                ' table at all, the previous employee's globals stay as they were.
                Global_Class.Global_Assessee_Citizen = ""
                Global_Class.Global_Assessee_Gender = ""
                Global_Class.Global_Assessee_DOB = ""
                MessageBox.Show("Employee not found.", "Form 10E", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Else
            MessageBox.Show("Employee not found.", "Form 10E", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub
    Private Sub btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Close.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Fills the year column's drop-down with every distinct fyear in the Incometax table except
    ''' the current one, newest first. Years from 2020 on get an extra "(Old Regime)" entry ahead of
    ''' the plain one; e.g. fyear 2021 gives nextYear "22" and adds "2021-22(Old Regime)" and then
    ''' "2021-22".
    ''' </summary>
    Private Sub LoadYearToCombo()
        Column1_year.Items.Clear()
        If ds.Tables.Count > 0 Then
            If ds.Tables("Incometax").Rows.Count > 0 Then
                ' ToTable(True, "fyear") keeps one row per distinct year, so a year with many slab
                ' rows is listed once.
                Dim drx() As DataRow = ds.Tables("Incometax").DefaultView.ToTable(True, "fyear").Select("fyear <> " & Global_Class.Global_FYear, "fyear desc")
                For Each dr As DataRow In drx
                    Dim nextYear As String = (Val(NullCheckString(dr("fyear")).Trim) + 1).ToString.Substring(2)
                    If Val(dr("fyear")) >= 2020 Then
                        Column1_year.Items.Add(NullCheckString(dr("fyear")).Trim & "-" & nextYear & "(Old Regime)")
                    End If
                    Column1_year.Items.Add(NullCheckString(dr("fyear")).Trim & "-" & nextYear)
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clicking column 8 of a filled row opens the calculation breakdown. Cell 5's Tag holds the
    ''' arrear list and cell 6's Tag holds the tax list.
    ''' </summary>
    Private Sub Wdgvallyear_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles Wdgvallyear.CellContentClick
        Dim arrerdic As List(Of KeyValuePair(Of String, String))
        Dim taxdic As List(Of KeyValuePair(Of String, String))


        If e.ColumnIndex = 8 Then
            If e.RowIndex >= 0 Then
                ' The last grid row is never acted on.
                If e.RowIndex < Wdgvallyear.Rows.Count - 1 Then
                    arrerdic = CType(Wdgvallyear.Rows(e.RowIndex).Cells(5).Tag, List(Of KeyValuePair(Of String, String)))
                    taxdic = CType(Wdgvallyear.Rows(e.RowIndex).Cells(6).Tag, List(Of KeyValuePair(Of String, String)))

                    If validate_Form(e.RowIndex) Then
                        ' The window opens when at least one of the two lists exists; the one that
                        ' is Nothing is passed as is.
                        If arrerdic IsNot Nothing OrElse taxdic IsNot Nothing Then
                            Dim frm As New frm_10E_Showcalculation()
                            frm.sendoption(arrerdic, taxdic, "")
                            frm.ShowDialog()
                        End If
                    Else
                        MessageBox.Show("Please validate red color cell.", "Form 10E", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If


                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' After editing the year (column 1) or either amount (columns 2, 3), the row number is
    ''' refreshed and the row is recalculated with the amounts read before the check.
    ''' </summary>
    Private Sub Wdgvallyear_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles Wdgvallyear.CellEndEdit
        Dim taxamount As Double = Val(Wdgvallyear.Rows(e.RowIndex).Cells(2).Value)
        Dim incomeamount As Double = Val(Wdgvallyear.Rows(e.RowIndex).Cells(3).Value)
        If e.RowIndex >= 0 And (e.ColumnIndex = 1 Or e.ColumnIndex = 2 Or e.ColumnIndex = 3) Then
            Wdgvallyear.Rows(e.RowIndex).Cells(0).Value = Val(e.RowIndex + 1)
            Try
                If e.ColumnIndex = 1 Then
                    For i As Integer = 0 To Wdgvallyear.Rows.Count - 2
                        If i <> e.RowIndex Then
                            ' A year counts as a duplicate even when only one side carries the
                            ' "(Old Regime)" suffix, so "2021-22" and "2021-22(Old Regime)" cannot
                            ' both appear. The duplicate cell is blanked and the search stops at
                            ' the first clash.
                            If Wdgvallyear.Rows(i).Cells(1).Value = Wdgvallyear.Rows(e.RowIndex).Cells(1).Value OrElse Wdgvallyear.Rows(i).Cells(1).Value = Wdgvallyear.Rows(e.RowIndex).Cells(1).Value & "(Old Regime)" OrElse Wdgvallyear.Rows(i).Cells(1).Value & "(Old Regime)" = Wdgvallyear.Rows(e.RowIndex).Cells(1).Value Then

                                MessageBox.Show("Please Select Different Year", "Form 10E", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                Wdgvallyear.Rows(e.RowIndex).Cells(1).Value = ""
                                Exit For

                            End If
                        End If
                    Next
                End If
                ' Any exception during the recalculation is swallowed, so a failed row shows no
                ' message.
                SetGridValue(e.RowIndex, taxamount, incomeamount, False)
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Appends a label/value pair to the breakdown list. Duplicates are allowed, and blank pairs
    ''' serve as spacer lines in the displayed calculation.
    ''' </summary>
    Public Sub setdictvalue(ByVal _key As String, ByVal _value As String, arrerdic As List(Of KeyValuePair(Of String, String)))
        Dim kvp As KeyValuePair(Of String, String)
        kvp = New KeyValuePair(Of String, String)(_key, _value)
        arrerdic.Add(kvp)
    End Sub
    ''' <summary>
    ''' Computes net tax on INCOME for the year named by FYEAR as slab tax, minus rebate 87A, plus
    ''' surcharge, plus education cess, recording every step in arrerdic. The result is the net tax
    ''' figure.
    ''' </summary>
    Public Function calculate(ByVal INCOME As Double, ByVal FYEAR As String, ByVal arrerdic As List(Of KeyValuePair(Of String, String))) As Double


        Dim objDBL As New DBTransaction
        Dim taxbeforerebate As Double = 0
        Dim taxafterrebate As Double = 0
        Dim taxsurcharge As Double = 0
        Dim taxafterrebatesurcharge As Double = 0
        Dim FNYEAR As Double = 0
        If FYEAR Is Nothing Then FYEAR = ""
        ' The year is the first four characters of the label, e.g. "2021-22(Old Regime)" gives
        ' 2021. A missing or shorter label leaves FNYEAR at 0.
        If FYEAR IsNot Nothing AndAlso FYEAR.Length > 3 Then
            FNYEAR = Convert.ToDouble(Strings.Left(FYEAR, 4))
        End If
        objDBL.CreateLog("FNYEAR = " & FNYEAR, Name, "calculate")
        ' + binds tighter than &, so the value reads "2021-2022" for FNYEAR 2021.
        setdictvalue("Financial Year", FNYEAR & "-" & FNYEAR + 1, arrerdic)
        setdictvalue("Taxable Amount", INCOME, arrerdic)

        Dim status As String = getstatus(FNYEAR, arrerdic)
        objDBL.CreateLog("status = " & status, Name, "calculate")

        setdictvalue("", "", arrerdic)
        setdictvalue("Income Tax Slab Rate", "", arrerdic)
        setdictvalue("", "", arrerdic)

        Dim strfilterincometax As String = ""
        ' Plain year labels use the non-old slab rows for the status. The "(Old Regime)" suffix
        ' switches to regime='old' rows instead.
        strfilterincometax = "fyear=" & FNYEAR & " and astatus ='" & status & "' and regime <> 'old' "
        If (FYEAR.Contains("Old Regime")) Then
            strfilterincometax = "fyear=" & FNYEAR & " and astatus ='" & status & "' and regime='old'"
        End If

        taxbeforerebate = calculatetaxbeforerebate(INCOME, strfilterincometax, arrerdic, 0)
        objDBL.CreateLog("Taxbeforerebate = " & taxbeforerebate, Name, "calculate")
        setdictvalue("", "", arrerdic)
        setdictvalue("Income Tax", taxbeforerebate, arrerdic)
        ' Outside the old regime the rebate filter is by year alone, with no regime condition.
        Dim strfilterrebate87 As String = "fyear=" & FNYEAR
        If (FYEAR.Contains("Old Regime")) Then
            strfilterrebate87 = "fyear=" & FNYEAR & " and regime='old'"
        End If

        Dim rebate As Double = calculaterebate(INCOME, strfilterrebate87)
        objDBL.CreateLog("rebate = " & rebate, Name, "calculate")
        ' The rebate is capped at the tax. Tax 10,000 with rebate 12,500 gives tax 0 and a
        ' recorded rebate of 10,000; tax 15,000 with rebate 12,500 leaves 2,500.
        If taxbeforerebate >= rebate Then
            taxafterrebate = taxbeforerebate - rebate
        ElseIf taxbeforerebate <= rebate Then
            taxafterrebate = 0
            rebate = taxbeforerebate
        End If
        ' From 2023 outside the old regime, tax on income just over 700000 is limited to the
        ' excess over 700000. Income 710000 with slab tax 26000 gives rebate 16000 and tax 10000;
        ' the rule applies only when the tax exceeds that excess.
        If INCOME > 700000 AndAlso Not FYEAR.Contains("Old Regime") AndAlso FNYEAR >= 2023 Then
            If taxbeforerebate > (INCOME - 700000) Then
                rebate = taxbeforerebate - (INCOME - 700000)
                taxafterrebate = taxbeforerebate - rebate
            End If
        End If
        ' The row is labelled "Not Applicable" when no Rebate87 row exists for the filter or the
        ' final rebate is zero; the amount is still recorded.
        Dim drrebate() As DataRow = ds.Tables("Rebate87").Select(strfilterrebate87)
        If drrebate.Length > 0 AndAlso rebate > 0 Then
            setdictvalue("Rebate 87A", rebate, arrerdic)
        Else
            setdictvalue("Rebate 87A ( Not Applicable )", rebate, arrerdic)
        End If
        setdictvalue("Total Income Tax After Rebate 87A", taxafterrebate, arrerdic)

        Dim strfiltersurchangerule As String = "fyear=" & FNYEAR
        ' Surcharge is computed on the post-rebate tax from the year's rules and the same slab
        ' filter; the last integer argument selects how calculatesurcharge runs.
        Dim dblsurcharge As Double = calculatesurcharge(INCOME, taxafterrebate, strfiltersurchangerule, strfilterincometax, arrerdic, 1, FNYEAR, status)
        objDBL.CreateLog("Surcharge = " & dblsurcharge, Name, "calculate")
        taxafterrebatesurcharge = taxafterrebate + dblsurcharge

        Dim filterEducationCess As String = "fyear=" & FNYEAR
        Dim dblEducationCess As Double = calculateeducationcess(taxafterrebatesurcharge, filterEducationCess, arrerdic)
        ' Assigning to the function name and returning it later is the same value; cess is added
        ' on the tax already including surcharge.
        calculate = taxafterrebatesurcharge + dblEducationCess
        setdictvalue("Net Income Tax", calculate, arrerdic)

        setdictvalue("", "", arrerdic)
        If dblsurcharge > 0 Then
            setdictvalue("Marginal Relief calculation ", "", arrerdic)
            setdictvalue("", "", arrerdic)
            ' Only when a surcharge exists is it run again with last argument 0, after a "Marginal
            ' Relief" heading; that result is recorded as row (h), actual surcharge payable.
            Dim dbltxbeforesurcharge As Double = calculatesurcharge(INCOME, taxafterrebate, strfiltersurchangerule, strfilterincometax, arrerdic, 0, FNYEAR, status)
            setdictvalue("<b>(h)</b> Actual surcharge payable <b>[(b) - (g)]</b>", dbltxbeforesurcharge, arrerdic)
        End If

        settextbox(-1, False)
        Return calculate
    End Function
    ''' <summary>
    ''' Maps the employee's SeniorCitiz code to a slab status: "O" to "ss", "Y" to "s", "N" to "m"
    ''' or "f" by gender. The result is empty when either global is blank or the code or gender
    ''' matches no case.
    ''' </summary>
    Public Function getstatus1(ByVal _FNYEAR As Double, arrerdic As List(Of KeyValuePair(Of String, String))) As String
        getstatus1 = String.Empty
        Dim strcitizen As String = String.Empty
        If Global_Class.Global_Assessee_Citizen.Trim <> "" And Global_Class.Global_Assessee_Gender.Trim <> "" Then
            strcitizen = Global_Class.Global_Assessee_Citizen.Trim
            Select Case strcitizen
                Case "O"
                    getstatus1 = "ss"
                Case "Y"
                    getstatus1 = "s"
                Case "N"
                    If Global_Class.Global_Assessee_Gender.Trim = "MALE" Then
                        getstatus1 = "m"
                    ElseIf Global_Class.Global_Assessee_Gender.Trim = "FEMALE" Then
                        getstatus1 = "f"
                    End If
            End Select


        End If
    End Function
    ''' <summary>
    ''' Derives the slab status code ("ss", "s", "f" or "m") from age and gender for the given year
    ''' and records the status text. It returns an empty string when gender or date of birth is
    ''' blank.
    ''' </summary>
    Public Function getstatus(ByVal _FNYEAR As Double, arrerdic As List(Of KeyValuePair(Of String, String))) As String
        Dim objDBL As New DBTransaction
        getstatus = String.Empty
        Dim strcitizen As String = String.Empty
        ' Gender stays 0 for any value other than MALE or FEMALE, which Get_Assessee_Status treats
        ' as non-female.
        Dim Gender As Int16
        If Global_Class.Global_Assessee_Gender.Trim <> "" AndAlso Global_Class.Global_Assessee_DOB.Trim <> "" Then
            If Global_Class.Global_Assessee_Gender.Trim = "MALE" Then
                Gender = 1
            ElseIf Global_Class.Global_Assessee_Gender.Trim = "FEMALE" Then
                Gender = 2
            End If
            Dim emp_Status As String = Get_Assessee_Status(Gender, Global_Class.Global_Assessee_DOB.Trim, CInt(_FNYEAR))
            objDBL.CreateLog("Get_Assessee_Status status = " & emp_Status, Name, "getstatus")
            ' Remove(0, 9) strips the nine-character "STATUS : " prefix so only e.g. "Senior
            ' Citizen" is shown.
            setdictvalue("Status", emp_Status.Remove(0, 9), arrerdic)

            Select Case emp_Status
                Case "STATUS : Very Senior Citizen"
                    strcitizen = "ss"
                Case "STATUS : Senior Citizen"
                    strcitizen = "s"
                Case "STATUS : Female"
                    strcitizen = "f"
                Case "STATUS : General"
                    strcitizen = "m"
            End Select
        End If
        Return strcitizen
    End Function
    ''' <summary>
    ''' Works out age on 31 March of the year after FYear from a yyyyMMdd DOB and picks a status
    ''' text.
    ''' </summary>
    Public Function Get_Assessee_Status(ByVal Gender As Int16, ByVal DOB As String, ByVal FYear As Int32) As String
        Try
            Dim objDBL As New DBTransaction
            Dim CurrDate As String = 0
            Dim TempAge As Integer = 0

            CurrDate = (FYear + 1) & "0331"

            ' The string parts are coerced to numbers for the subtraction. Comparing "MMdd"
            ' strings then subtracts a year if the birthday falls after 31 March. E.g. DOB
            ' "19630415" with FYear 2022: 2023-1963 = 60, "0331" < "0415", so age 59.
            TempAge = Convert.ToInt32(Convert.ToDecimal(Mid(CurrDate, 1, 4) - Mid(DOB, 1, 4)))
            If Mid(CurrDate, 5, 4) < Mid(DOB, 5, 4) Then
                TempAge = TempAge - 1
            End If
            objDBL.CreateLog("CurrDate = " & CurrDate & ",YeadDiff = " & TempAge & ",FYear = " & FYear, Name, "Get_Assessee_Status")
            ' 80 and 60 thresholds apply only from 2011. Years 2000 to 2010 use a single 65-year
            ' senior threshold, and earlier years give only Female or General.
            If TempAge >= 80 AndAlso FYear >= 2011 Then
                Get_Assessee_Status = "STATUS : Very Senior Citizen"
            ElseIf TempAge >= 60 AndAlso FYear >= 2011 Then  ' 60 years old or more
                Get_Assessee_Status = "STATUS : Senior Citizen"
            ElseIf TempAge >= 65 AndAlso FYear >= 2000 Then
                Get_Assessee_Status = "STATUS : Senior Citizen"
            ElseIf Gender = 2 Then
                Get_Assessee_Status = "STATUS : Female"
            Else
                Get_Assessee_Status = "STATUS : General"
            End If
        Catch ex As Exception
            ' Any conversion failure, such as a non-numeric DOB, falls back to General.
            Return "STATUS : General"
        End Try
    End Function
    ''' <summary>
    ''' Adds tax slab by slab over the Incometax rows matching the filter, in the order Select
    ''' returns them. A slab wholly below the income contributes (rend - rstart) * rate / 100,
    ''' rounded. The slab containing the income, or an open slab with rend -1, contributes (income -
    ''' rstart) * rate / 100 and ends the loop. E.g. slabs 0-250000@0, 250000-500000@5 and
    ''' 500000-1000000@20 with income 600000 give 0 + 12500 + 20000 = 32500. Flag 0 also records
    ''' each slab line.
    ''' </summary>
    Public Function calculatetaxbeforerebate(ByVal _INCOME As Double, ByVal _filterincometax As String, arrerdic As List(Of KeyValuePair(Of String, String)), flag As Int32) As Double
        calculatetaxbeforerebate = 0
        Dim taxcal As Double = 0
        Dim dr() As DataRow = ds.Tables("Incometax").Select(_filterincometax)
        For Each r As DataRow In dr
            Dim rstart As Double = Val(NullCheckString(r("rstart")))
            Dim rend As Double = Val(NullCheckString(r("rend")))
            Dim rate As Double = Val(NullCheckString(r("rate")))
            If _INCOME > rend AndAlso rend <> -1 Then
                taxcal = Math.Round(((rend - rstart) * rate) / 100)
                If flag = 0 Then
                    If rend = -1 Then
                        setdictvalue("Above             " & rstart & " @ " & rate & " %", taxcal, arrerdic)
                    Else
                        ' A zero start is shown as "Nil", e.g. "Nil to 250000 @ 0%".
                        setdictvalue(IIf(rstart = 0, "Nil        ", rstart & "") & "     to   " & IIf(rend < 0, _INCOME, rend) & " @ " & rate & "% ", taxcal, arrerdic)
                    End If
                End If
                calculatetaxbeforerebate = calculatetaxbeforerebate + taxcal
            Else
                taxcal = Math.Round(((_INCOME - rstart) * rate) / 100)
                If flag = 0 Then
                    If rend = -1 Then
                        setdictvalue("Above             " & rstart & " @ " & rate & " %", taxcal, arrerdic)
                    Else
                        setdictvalue(IIf(rstart = 0, "Nil        ", rstart & "") & "     to   " & IIf(rend < 0, _INCOME, rend) & " @ " & rate & "% ", taxcal, arrerdic)
                    End If
                End If
                calculatetaxbeforerebate = calculatetaxbeforerebate + taxcal
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Returns the rvalue of the first Rebate87 row whose inclusive rstart..rend range contains the
    ''' income. It returns 0 when none does.
    ''' </summary>
    Public Function calculaterebate(ByVal _INCOME As Double, ByVal _filterrebate87 As String) As Double
        calculaterebate = 0D
        Dim dr() As DataRow = ds.Tables("Rebate87").Select(_filterrebate87)
        For Each r As DataRow In dr
            Dim rstart As Double = Val(NullCheckString(r("rstart")))
            Dim rend As Double = Val(NullCheckString(r("rend")))
            Dim rvalue As Double = Val(NullCheckString(r("rvalue")))
            If _INCOME >= rstart AndAlso _INCOME <= rend Then
                calculaterebate = rvalue
                Exit For
            End If
        Next
    End Function

End Class
