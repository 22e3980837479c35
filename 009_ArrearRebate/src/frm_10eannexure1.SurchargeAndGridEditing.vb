' Works out the surcharge, with marginal relief, and the education cess on a tax figure, and runs
' a grid where each row holds a year and two amounts and gets computed tax columns. Surcharge
' slabs and cess rates are read from the Surcharge and education tables of ds, and every step is
' added as a label and value pair to a list that the caller passes in. Typing in grid columns 2 or
' 3 goes through the editing TextBox's TextChanged to SetGridValue, which calls calculate and then
' calculatefortext to refresh the summary text boxes. The breakdown lists are kept in the Tag of
' cells 5 and 6 and of Button1 and Button2, and Button_Click shows them. Saving checks the grid
' first, then writes both annexure parts and reloads.
Partial Public Class frm_10eannexure1
    Inherits System.Windows.Forms.Form

    Public Function calculatesurcharge(ByVal _INCOME As Double, ByVal _Taxafterrebate As Double, ByVal _filtersurcharge As String, ByVal _filterincometax As String, arrerdic As Generic.List(Of Generic.KeyValuePair(Of String, String)), ByVal flag As Integer, ByVal FYear As Double, ByVal Status As String) As Double
        Dim sur As Double = 0.0
        Dim lmttaxbfr As Double = 0.0
        Dim totc As Double = 0.0, marg As Double = 0.0
        Dim taxb4sur As Double = 0.0, surc As Double = 0.0
        Dim th As Double = 0.0, th2 As Double = 0.0, surch As Double = 0.0, oldsurcharge As Double = 0.0, incincome As Double = 0.0
        Dim dr As DataRow
        ' Only one row is acted on: the first one whose range holds the income. rend of -1 marks a
        ' top slab with no upper limit. surch keeps the rate of the row looked at just before, so
        ' it is the lower slab's rate only when the rows come back in rising slab order.
        For Each dr In ds.Tables("Surcharge").Select(_filtersurcharge)
            th = Val(NullCheckString(dr("rstart")))
            th2 = Val(NullCheckString(dr("rend")))
            surch = oldsurcharge
            oldsurcharge = Val(NullCheckString(dr("surrate")))

            ' Marginal relief caps the surcharge. Say income is 5,100,000, th is 5,000,000, the
            ' rate is 10% and the tax is 1,230,000. Then sur is 123,000 and taxb4sur is 1,353,000.
            ' If the tax at th is 1,200,000, then totc is 1,300,000 and marg is 53,000, so surc is
            ' 70,000.
            If (_INCOME > th) AndAlso (th2 = -1) Then
                sur += Math.Round((_Taxafterrebate * oldsurcharge) / 100)
                taxb4sur = _Taxafterrebate + sur
                ' Tax at the slab's lower limit comes from calculatetaxbeforerebate with flag 1.
                ' It is raised by the lower slab's surcharge rate, so the comparison point carries
                ' the surcharge already due there.
                lmttaxbfr = calculatetaxbeforerebate(th, _filterincometax, arrerdic, 1)
                If surch <> 0 Then
                    lmttaxbfr = lmttaxbfr + Val(lmttaxbfr * (surch / 100))
                End If

                incincome = _INCOME - th
                totc = lmttaxbfr + incincome
                marg = taxb4sur - totc
                If marg > 0 Then
                    surc = sur - marg
                Else
                    surc = sur
                End If
                ' flag 0 writes the detailed (a) to (g) working into the list. flag 1 leaves it to
                ' the one summary line after the loop.
                If flag = 0 Then
                    setdictvalue("<b>(a)</b> Tax before Marginal Relief", CStr(_Taxafterrebate), arrerdic)
                    setdictvalue("<b>(b)</b> Surcharge before Marginal Relief @" & CStr(oldsurcharge) & "%", CStr(sur), arrerdic)
                    setdictvalue("<b>(c)</b> Tax including Surcharge Before marginal Relief <b>[(a) + (b)]</b>", CStr(taxb4sur), arrerdic)
                    setdictvalue("<b>(d)</b> Tax on income upto which surcharge not applicable", CStr(lmttaxbfr), arrerdic)
                    setdictvalue("<b>(e)</b> Excess Income over limit Surcharge applicable", CStr(incincome), arrerdic)

                    setdictvalue("<b>(f)</b> Tax including excees income <b>[(c) + (d)]</b>", CStr(totc), arrerdic)
                    setdictvalue("<b>(g)</b> Marginal relief available <b>[Nil if (c) is less than (f)] [(c) - (f)]</b>", CStr(IIf(marg > 0, marg, 0)), arrerdic)
                End If
                Exit For
            ElseIf _INCOME > th AndAlso _INCOME <= th2 Then
                sur += Math.Round((_Taxafterrebate * oldsurcharge) / 100)
                taxb4sur = _Taxafterrebate + sur
                lmttaxbfr = calculatetaxbeforerebate(th, _filterincometax, arrerdic, 1)
                If surch <> 0 Then
                    lmttaxbfr = lmttaxbfr + Val(lmttaxbfr * (surch / 100))
                End If

                incincome = _INCOME - th
                totc = lmttaxbfr + incincome
                marg = taxb4sur - totc
                If marg > 0 Then
                    surc = sur - marg
                Else
                    surc = sur
                End If
                If flag = 0 Then
                    setdictvalue("<b>(a)</b> Tax before Marginal Relief", CStr(_Taxafterrebate), arrerdic)
                    setdictvalue("<b>(b)</b> Surcharge before Marginal Relief @" & CStr(oldsurcharge) & "%", CStr(sur), arrerdic)
                    setdictvalue("<b>(c)</b> Tax including Surcharge Before marginal Relief <b>[(a) + (b)]</b>", CStr(taxb4sur), arrerdic)
                    setdictvalue("<b>(d)</b> Tax on income upto which surcharge not applicable", CStr(lmttaxbfr), arrerdic)
                    setdictvalue("<b>(e)</b> Excess Income over limit Surcharge applicable", CStr(incincome), arrerdic)

                    setdictvalue("<b>(f)</b> Tax including excees income <b>[(c) + (d)]</b>", CStr(totc), arrerdic)
                    setdictvalue("<b>(g)</b> Marginal relief available <b>[Nil if (c) is less than (f)] [(c) - (f)]</b>", CStr(IIf(marg > 0, marg, 0)), arrerdic)
                End If
                Exit For
            End If
        Next

        ' When the filter finds rows but none matches the income, surc stays 0. A flag 1 caller
        ' then still gets a summary line, using the rate and start of the last row read. When the
        ' filter finds no rows at all, a "Not Applicable" line with 0 is written, whatever the
        ' flag.
        If ds.Tables.Item("Surcharge").Select(_filtersurcharge).Length > 0 Then
            If flag = 1 Then setdictvalue("Surcharge ( " & oldsurcharge & "%  If Income exceed " & th & " )", CStr(surc), arrerdic)
        Else
            setdictvalue("Surcharge ( Not Applicable )", CStr(surc), arrerdic)
        End If

        Return surc
    End Function

    Public Function calculateeducationcess(ByVal _Taxaftersurcharge As Double, ByVal _filtereducation As String, arrerdic As Generic.List(Of Generic.KeyValuePair(Of String, String))) As Double

        Dim educess As Double = 0.0, edp As Double = 0.0
        Dim dr As DataRow
        ' Only the first matching row is used. With no match, both edp and the cess stay 0 and the
        ' line reads 0%.
        For Each dr In ds.Tables("education").Select(_filtereducation)

            edp = Val(NullCheckString(dr("edurate")))
            educess = Math.Round((_Taxaftersurcharge * edp) / 100)
            Exit For
        Next
        ' A rate of exactly 3 is shown as the 2% plus 1% split. Any other rate is shown as a
        ' single percentage.
        setdictvalue("Education cess ( " & IIf(edp = 3, "2% + 1% SHEC)", edp & "%  )"), CStr(educess), arrerdic)
        Return educess

    End Function

    ''' <summary>
    ''' The grid reuses one editing TextBox, so each handler is removed before it is added. Without
    ''' the remove, a handler would be attached again on every edit and would fire once for each
    ''' time it was attached.
    ''' </summary>
    Private Sub Wdgvallyear_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Wdgvallyear.EditingControlShowing
        Try
            Dim tb = TryCast(e.Control, TextBox)
            If tb IsNot Nothing Then
                RemoveHandler tb.KeyPress, AddressOf Wdgvallyear_KeyPress
                AddHandler tb.KeyPress, AddressOf Wdgvallyear_KeyPress

                RemoveHandler tb.TextChanged, AddressOf Wdgvallyear_TextChanged
                AddHandler tb.TextChanged, AddressOf Wdgvallyear_TextChanged

            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub Wdgvallyear_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Wdgvallyear.KeyPress
        If Wdgvallyear.CurrentCell Is Nothing Then
            Exit Sub
        End If

        ' Only the two amount columns are filtered. There, digits, Backspace and "." get through
        ' and every other key is dropped. Other columns accept any key.
        If Wdgvallyear.CurrentCell.ColumnIndex = 2 OrElse Wdgvallyear.CurrentCell.ColumnIndex = 3 Then
            If IsNumeric(e.KeyChar.ToString()) Or e.KeyChar = ChrW(Keys.Back) Or e.KeyChar = "." Then
                e.Handled = False
                Exit Sub
            End If
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Runs on every keystroke in the editing TextBox. The edit is committed first so that the cell
    ''' values read below are current.
    ''' </summary>
    Private Sub Wdgvallyear_TextChanged(sender As Object, e As EventArgs)
        Dim dbtrn As New DBTransaction
        Wdgvallyear.CommitEdit(DataGridViewDataErrorContexts.Commit)


        Dim currentrow As Integer = Wdgvallyear.CurrentRow.Index
        Dim currentcolumn As Integer = Wdgvallyear.CurrentCell.OwningColumn.Index
        Dim amountcol2, amountcol3 As Double
        amountcol2 = Val(Wdgvallyear.Rows(currentrow).Cells(2).Value)
        amountcol3 = Val(Wdgvallyear.Rows(currentrow).Cells(3).Value)
        dbtrn.CreateLog("Call 1  currentrow = " & currentrow & ", currentcolumn = " & currentcolumn, Me.Name, "Wdgvallyear_TextChanged")
        dbtrn.CreateLog("Call 2  amountcol2 = " & amountcol2 & ", amountcol3 = " & amountcol3, Me.Name, "Wdgvallyear_TextChanged")
        If currentrow >= 0 And (currentcolumn = 2 Or currentcolumn = 3) Then
            Try
                ' Column 0 is set to a 1-based serial number for the edited row.
                Wdgvallyear.Rows(currentrow).Cells(0).Value = Val(currentrow + 1)

                If currentcolumn = 2 Then
                    ' Val takes the leading number from the typed text, so an empty box gives 0.
                    ' The figure written back to the cell is a number, not the raw text.
                    amountcol2 = Val(DirectCast(sender, TextBox).Text)
                    Wdgvallyear.Rows(currentrow).Cells(2).Value = amountcol2
                ElseIf currentcolumn = 3 Then
                    amountcol3 = Val(DirectCast(sender, TextBox).Text)
                    Wdgvallyear.Rows(currentrow).Cells(3).Value = amountcol3

                End If


                ' The amount from the column not being edited is taken from its cell, so both
                ' amounts go to the recalculation.
                SetGridValue(currentrow, amountcol2, amountcol3)
            Catch ex As Exception
                dbtrn.CreateLog("Exception = " & ex.Message, Me.Name, "Wdgvallyear_TextChanged")
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Column 4 is the sum of the two amounts. Column 5 is the tax on column 2 alone and column 6
    ''' is the tax on the sum, both for the year in column 1. Column 7 is the difference. For
    ''' example, 300,000 and 50,000 give tax(350,000) − tax(300,000).
    ''' </summary>
    Private Sub SetGridValue(_currentrow As Integer, _amountcol2 As Double, _amountcol3 As Double, Optional isDeleted As Boolean = False)
        Dim taxrebatedic As New Generic.List(Of Generic.KeyValuePair(Of String, String))

        ' Only the isDeleted path writes the amounts into cells 2 and 3. On the typing path the
        ' caller has already stored them.
        If isDeleted Then
            Wdgvallyear.Rows(_currentrow).Cells(2).Value = _amountcol2
            Wdgvallyear.Rows(_currentrow).Cells(3).Value = _amountcol3
        End If
        Wdgvallyear.Rows(_currentrow).Cells(4).Value = _amountcol2 + _amountcol3
        Wdgvallyear.Rows(_currentrow).Cells(5).Value = calculate(_amountcol2, Wdgvallyear.Rows(_currentrow).Cells(1).Value, taxrebatedic)
        Wdgvallyear.Rows(_currentrow).Cells(5).Tag = taxrebatedic
        ' A new list is made so that cells 5 and 6 each keep their own breakdown in their Tag.
        taxrebatedic = New Generic.List(Of Generic.KeyValuePair(Of String, String))
        Wdgvallyear.Rows(_currentrow).Cells(6).Value = calculate(Val(Wdgvallyear.Rows(_currentrow).Cells(4).Value), Wdgvallyear.Rows(_currentrow).Cells(1).Value, taxrebatedic)
        Wdgvallyear.Rows(_currentrow).Cells(6).Tag = taxrebatedic
        Wdgvallyear.Rows(_currentrow).Cells(7).Value = Val(Wdgvallyear.Rows(_currentrow).Cells(6).Value) - Val(Wdgvallyear.Rows(_currentrow).Cells(5).Value)
        settextbox(_currentrow, isDeleted)
        calculatefortext()
        ' Once any row has a positive amount, the View Detail column is shown. Nothing here hides
        ' it again.
        If _amountcol2 > 0 OrElse _amountcol3 > 0 Then Wdgvallyear.Columns(8).Visible = True
    End Sub

    Private Sub frm_10eannexure1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyValue = Keys.Escape Then
            Me.Close()
        End If
        ' Ctrl+R rebuilds the default tables through CreateDefaultTables("Update"). The form
        ' closes only when that returns True.
        If ((e.KeyCode = Keys.R) AndAlso (e.Modifiers = Keys.Control)) Then
            Dim dbtrn As New DBTransaction
            If dbtrn.CreateDefaultTables("Update") = True Then
                MessageBox.Show("Form 10E Database repaired successfully. Please re-open and try again.", "Web-e-TDS")
                Me.Close()
            End If

        End If
        If ((e.KeyCode = Keys.A) AndAlso (e.Modifiers = Keys.Alt)) Then
            If MessageBox.Show("Are you sure to delete current year data?", "Web-e-TDS", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' Alt+A deletes every annexure row of the current assessee, after a Yes/No prompt.
                ' The grid is not reloaded here.
                Dim qutr As String = "delete from  form10e_annexurei where CompanyId=" & Global_Class.Global_Assessee_ID
                Dim dbtrn As New DBTransaction
                dbtrn.InsertUpdateQueryTDS(qutr, Global_Class.Global_FYear)
            End If
        End If
    End Sub
    Private Sub txt_1_totincexcsalary_TextChanged(sender As Object, e As EventArgs) Handles txt_1_totincexcsalary.TextChanged
        calculatefortext()
    End Sub
    Private Sub txt_2_salaryinarear_TextChanged(sender As Object, e As EventArgs) Handles txt_2_salaryinarear.TextChanged
    End Sub
    Private Sub Wdgvallyear_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles Wdgvallyear.RowsAdded
        Me.Wdgvallyear.Rows(e.RowIndex).Cells(8).Value = "View Detail"
    End Sub
    ''' <summary>
    ''' Field 3 is the sum of fields 1 and 2. Field 4 is the tax on that sum and field 5 is the tax
    ''' on field 1 alone. Under the old regime, "(Old Regime)" is added to the year key given to
    ''' calculate.
    ''' </summary>
    Private Sub calculatefortext()
        showviewdetailbtn()
        txt_3_total_1plus2.Text = Val(txt_1_totincexcsalary.Text) + Val(txt_2_salaryinarear.Text)
        Dim taxrebatedic As New Generic.List(Of Generic.KeyValuePair(Of String, String))


        If Global_Class.Global_RegimeStatus = "old" Then
            txt_4_taxontotalinc.Text = calculate(Val(txt_3_total_1plus2.Text), Global_Class.Global_FYear & "(Old Regime)", taxrebatedic)
        Else
            txt_4_taxontotalinc.Text = calculate(Val(txt_3_total_1plus2.Text), Global_Class.Global_FYear, taxrebatedic)
        End If
        Me.Button2.Tag = taxrebatedic 'Holds Tax Calculation Value
        taxrebatedic = New Generic.List(Of Generic.KeyValuePair(Of String, String))

        If Global_Class.Global_RegimeStatus = "old" Then
            txt_5_taxontotalinc.Text = calculate(Val(txt_1_totincexcsalary.Text), Global_Class.Global_FYear & "(Old Regime)", taxrebatedic)
        Else
            txt_5_taxontotalinc.Text = calculate(Val(txt_1_totincexcsalary.Text), Global_Class.Global_FYear, taxrebatedic)
        End If
        Me.Button1.Tag = taxrebatedic 'Holds Tax Calculation Value

        ' Passing -1 lets settextbox refresh the totals without tying them to one grid row.
        settextbox(-1, False)

    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs) Handles Button2.Click, Button1.Click
        Dim btn As Button = DirectCast(sender, Button)
        If btn IsNot Nothing Then
            ' Tag stays Nothing until calculatefortext has run, so until then the click does
            ' nothing.
            If btn.Tag IsNot Nothing Then
                Dim taxrebatedic As Generic.List(Of Generic.KeyValuePair(Of String, String)) = btn.Tag
                Dim frm As New frm_10E_Showcalculation
                If btn.Name = "Button1" Then
                    frm.sendoption(taxrebatedic, Nothing, "with Arrears")
                ElseIf btn.Name = "Button2" Then
                    frm.sendoption(taxrebatedic, Nothing, "without Arrears")
                End If
                frm.ShowDialog()
            End If
        End If
    End Sub

    Private Sub btn_save_Click(sender As System.Object, e As System.EventArgs) Handles btn_save.Click
        Savedata()
    End Sub
    Private Function validate_Form(Optional RowIndex As Integer = -1) As Boolean
        Dim ret As Boolean = True
        If (RowIndex = -1) Then
            ' Counting up to Rows.Count - 2 means the last grid row is never checked. A row fails
            ' when its year is blank or when both amounts are zero. Cells marked red here are not
            ' cleared.
            For i = 0 To Wdgvallyear.Rows.Count - 2
                If NullCheckString(Wdgvallyear.Rows(i).Cells(1).Value).Trim.Length = 0 Then
                    Wdgvallyear.Rows(i).Cells(1).Style.BackColor = Color.Red
                    ret = False
                End If
                If (Val(NullCheckString(Wdgvallyear.Rows(i).Cells(2).Value).Trim) = 0 AndAlso Val(NullCheckString(Wdgvallyear.Rows(i).Cells(3).Value).Trim) = 0) Then
                    Wdgvallyear.Rows(i).Cells(2).Style.BackColor = Color.Red
                    Wdgvallyear.Rows(i).Cells(3).Style.BackColor = Color.Red
                    ret = False
                End If

                ' Duplicate years: each row is compared with every row below it, and only the
                ' later copy is marked. Years A, B, A mark the third row.
                For c = i + 1 To Wdgvallyear.Rows.Count - 2

                    If NullCheckString(Wdgvallyear.Rows(c).Cells(1).Value).Trim = NullCheckString(Wdgvallyear.Rows(i).Cells(1).Value).Trim Then
                        Wdgvallyear.Rows(c).Cells(1).Style.BackColor = Color.Red
                        ret = False
                    End If


                Next

            Next
        Else
            ' A single-row check covers only a blank year and zero amounts, not duplicates.
            If NullCheckString(Wdgvallyear.Rows(RowIndex).Cells(1).Value).Trim.Length = 0 Then
                Wdgvallyear.Rows(RowIndex).Cells(1).Style.BackColor = Color.Red
                ret = False
            End If
            If (Val(NullCheckString(Wdgvallyear.Rows(RowIndex).Cells(2).Value).Trim) = 0 AndAlso Val(NullCheckString(Wdgvallyear.Rows(RowIndex).Cells(3).Value).Trim) = 0) Then
                Wdgvallyear.Rows(RowIndex).Cells(2).Style.BackColor = Color.Red
                Wdgvallyear.Rows(RowIndex).Cells(3).Style.BackColor = Color.Red
                ret = False
            End If

        End If
        Return ret
    End Function
    Private Function Savedata(Optional IsMsgShow As Boolean = True) As Boolean
        Dim rflg As Boolean = False
        Dim rflg2 As Boolean = False
        If validate_Form() = True Then
            rflg = addform10e_annexurei()
            ' The second part is written even when the first part fails. The form reloads only
            ' when both succeed, and the result returned reflects the first part alone.
            rflg2 = addform10e_annexureipart2()
            If rflg = True And rflg2 = True Then
                If IsMsgShow Then MsgBox("Record Saved!", MsgBoxStyle.Information, "Form 10E")
                LoadData()

            End If
        Else
            MessageBox.Show("Please validate red color cell.", "Form 10E", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return rflg
    End Function
End Class
