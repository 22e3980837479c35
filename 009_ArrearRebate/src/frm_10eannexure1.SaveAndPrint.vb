Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports WebControl
Imports WebtelDataGridView
Imports System
Imports System.DateTime
Imports System.IO
Imports System.Drawing.Printing
Imports System.Windows.Forms

Partial Public Class frm_10eannexure1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Updates the existing header when MainID &gt; 0, otherwise inserts one for the current
    ''' assessee and year. Every text box goes through Val, so text that is not a number becomes 0
    ''' and a leading number is kept (Val("12abc") = 12). The Annexure text comes from cell 1 of the
    ''' first WdgvAnnexure row and is escaped. Returns True on success; on any exception it shows
    ''' the message and returns False.
    ''' </summary>
    Private Function addform10e_annexurei() As Boolean
        Try
            Dim dbtrans As New DBTransaction
            Dim strQuery As String
            If MainID > 0 Then
                strQuery = "update  form10e_annexurei set CompanyId=" & Global_Assessee_ID & ",FYear=" & Global_FYear & ",SalArrear=" & Val(txt_1a_salaryarrear.Text.Trim) & ",PayGratuity=" & Val(txt_1a_paymentingratuity.Text.Trim) & ",PayComp=" & Val(txt_1c_paymentincompen.Text.Trim) & ",PayPension=" & Val(txt_1d_paymentincommuofpension.Text.Trim) & ",Annexure='" & MySqlHelper.EscapeString(NullCheckString(WdgvAnnexure.Rows(0).Cells(1).Value).Trim) & "',IncSalary=" & Val(txt_1_totincexcsalary.Text.Trim) & ",IncArrears=" & Val(txt_2_salaryinarear.Text.Trim) & ",TotInc=" & Val(txt_3_total_1plus2.Text.Trim) & ",TaxTotInc=" & Val(txt_4_taxontotalinc.Text.Trim) & ",TaxIncSalary=" & Val(txt_5_taxontotalinc.Text.Trim) & ",TaxIncArrears=" & Val(txt_6_taxonsalary.Text.Trim) & ",TaxCompuTableA=" & Val(txt_7_taxcomputed.Text.Trim) & ",Reliefus89=" & Val(txt_8_reliefus89.Text.Trim) & " where ID=" & MainID
            Else
                strQuery = "insert into form10e_annexurei (CompanyId,FYear,SalArrear,PayGratuity,PayComp,PayPension,Annexure,IncSalary,IncArrears,TotInc,TaxTotInc,TaxIncSalary,TaxIncArrears,TaxCompuTableA,Reliefus89) values (" & Global_Assessee_ID & "," & Global_FYear & "," & Val(txt_1a_salaryarrear.Text.Trim) & "," & Val(txt_1a_paymentingratuity.Text.Trim) & "," & Val(txt_1c_paymentincompen.Text.Trim) & "," & Val(txt_1d_paymentincommuofpension.Text.Trim) & ",'" & MySqlHelper.EscapeString(NullCheckString(WdgvAnnexure.Rows(0).Cells(1).Value).Trim) & "'," & Val(txt_1_totincexcsalary.Text.Trim) & "," & Val(txt_2_salaryinarear.Text.Trim) & "," & Val(txt_3_total_1plus2.Text.Trim) & "," & Val(txt_4_taxontotalinc.Text.Trim) & "," & Val(txt_5_taxontotalinc.Text.Trim) & "," & Val(txt_6_taxonsalary.Text.Trim) & "," & Val(txt_7_taxcomputed.Text.Trim) & "," & Val(txt_8_reliefus89.Text.Trim) & ")"
            End If
            dbtrans.InsertUpdateQueryTDS(strQuery, Global_FYear)
            ' Reads the ID back by company and year so that a fresh insert also gives MainID a
            ' value, which the Part II rows then use as their parent key; if several rows match,
            ' the first returned is taken.
            strQuery = "Select ID from form10e_annexurei where CompanyId=" & Global_Assessee_ID & " and FYear=" & Global_FYear
            Dim ds As New DataSet
            ds = dbtrans.SelectQueryTDS(strQuery, Global_FYear)
            If ds.Tables(0).Rows.Count > 0 Then
                If ds.Tables(0).Rows(0).Item("ID").ToString <> "" Then
                    MainID = CLng(ds.Tables(0).Rows(0).Item("ID"))
                End If
            End If
            addform10e_annexurei = True
        Catch exp As Exception
            MessageBox.Show("Some error occurred during insertion in Form10E Annexure I . Error : " & exp.Message.ToString, "Web-e-TDS")
            addform10e_annexurei = False
        End Try
    End Function
    Private Function addform10e_annexureipart2() As Boolean
        Try
            Dim lastElementID As Long
            ' Stops one short of the last grid row, the same bound that settextbox and the delete
            ' renumbering use.
            For i As Integer = 0 To Wdgvallyear.Rows.Count - 2
                Dim dbtrans As New DBTransaction
                Dim strQuery As String
                lastElementID = 0
                ' The Tag holds the database ID of a row that was loaded or saved earlier; Nothing
                ' or 0 means the row exists only in the grid and is inserted.
                If Wdgvallyear.Rows(i).Tag <> Nothing Then
                    lastElementID = Wdgvallyear.Rows(i).Tag
                End If
                If lastElementID > 0 Then
                    ' Each cell passes through NullCheckString before Val, so an empty (DBNull)
                    ' cell becomes " " and then 0; cell 1 holds the previous financial year as
                    ' text, cells 2 to 7 hold amounts.
                    strQuery = "update form10e_annexureipart2 set  Form10eID=" & MainID & ",CompanyId=" & Global_Assessee_ID & " ,FYear=" & Global_FYear & ",PreFYear='" & MySqlHelper.EscapeString(NullCheckString(Wdgvallyear.Rows(i).Cells(1).Value).Trim) & "',IncPFYear=" & Val(NullCheckString(Wdgvallyear.Rows(i).Cells(2).Value).Trim) & ",ArearPFYear=" & Val(NullCheckString(Wdgvallyear.Rows(i).Cells(3).Value).Trim) & ",TotInc=" & Val(NullCheckString(Wdgvallyear.Rows(i).Cells(4).Value).Trim) & ",TaxIncPFYear=" & Val(NullCheckString(Wdgvallyear.Rows(i).Cells(5).Value).Trim) & ",TaxTotInc=" & Val(NullCheckString(Wdgvallyear.Rows(i).Cells(6).Value).Trim) & ",DiffTax=" & Val(NullCheckString(Wdgvallyear.Rows(i).Cells(7).Value).Trim) & " where ID=" & lastElementID
                Else
                    strQuery = "insert into form10e_annexureipart2 (Form10eID,CompanyId ,FYear,PreFYear,IncPFYear,ArearPFYear,TotInc,TaxIncPFYear,TaxTotInc,DiffTax) values (" & MainID & "," & Global_Assessee_ID & "," & Global_FYear & ",'" & MySqlHelper.EscapeString(NullCheckString(Wdgvallyear.Rows(i).Cells(1).Value).Trim) & "'," & Val(NullCheckString(Wdgvallyear.Rows(i).Cells(2).Value).Trim) & "," & Val(NullCheckString(Wdgvallyear.Rows(i).Cells(3).Value).Trim) & "," & Val(NullCheckString(Wdgvallyear.Rows(i).Cells(4).Value).Trim) & "," & Val(NullCheckString(Wdgvallyear.Rows(i).Cells(5).Value).Trim) & "," & Val(NullCheckString(Wdgvallyear.Rows(i).Cells(6).Value).Trim) & "," & Val(NullCheckString(Wdgvallyear.Rows(i).Cells(7).Value).Trim) & ")"
                End If
                dbtrans.InsertUpdateQueryTDS(strQuery, Global_FYear)
            Next
            addform10e_annexureipart2 = True
        Catch exp As Exception
            MessageBox.Show("Some error occurred during insertion in Form10E Annexure Part II . Error : " & exp.Message.ToString, "Web-e-TDS")
            addform10e_annexureipart2 = False
        End Try
    End Function
    ''' <summary>
    ''' Runs before the grid removes the row. The Tag gives the stored ID and cell 0 gives the row's
    ''' 1-based serial number; cancelling keeps the row on screen when the user declines or the
    ''' delete fails.
    ''' </summary>
    Private Sub Wdgvallyear_UserDeletingRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles Wdgvallyear.UserDeletingRow
        Dim DeletedId As Long
        Dim RowIndex As Integer
        DeletedId = Val(e.Row.Tag)
        RowIndex = Val(e.Row.Cells(0).Value)
        If Not deleteform10e_annexureipart2(DeletedId, RowIndex) Then
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Returns False, and so cancels the grid delete, when the user answers No. SetGridValue
    ''' receives the zero-based row index (serial minus 1) with True before the delete and again
    ''' with False if the delete fails.
    ''' </summary>
    Private Function deleteform10e_annexureipart2(ByVal DeleteId As Long, ByVal RowIndex As Integer) As Boolean
        Dim bln As Boolean = False
        Dim strError As String = String.Empty
        If MessageBox.Show("Are you sure? Do you want to Delete?", "Web-e-TDS", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            SetGridValue(RowIndex - 1, 0, 0, True)
            ' A row with no stored ID exists only in the grid, so it counts as deleted without a
            ' query.
            If DeleteId > 0 Then
                Try
                    Dim dbtrans As New DBTransaction
                    Dim strQuery As String
                    strQuery = "delete from  form10e_annexureipart2 where ID=" & DeleteId
                    bln = dbtrans.InsertUpdateQueryTDS(strQuery, Global_FYear)
                Catch exp As Exception
                    bln = False
                    strError = exp.Message.ToString
                End Try
            Else
                bln = True
            End If
            If bln = True Then
                MessageBox.Show("Record Deleted!", "Form 10E", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The deleting row is still present, so Rows(RowIndex) is the row after it; each
                ' following row takes the serial one lower. Example: deleting serial 3 of five
                ' data rows (Count = 6) sets Rows(3) to 3 and Rows(4) to 4, leaving serials 1 to 4
                ' once the row is removed.
                While RowIndex <= Wdgvallyear.Rows.Count - 2
                    Wdgvallyear.Rows(RowIndex).Cells(0).Value = RowIndex
                    RowIndex = RowIndex + 1
                End While
            Else
                SetGridValue(RowIndex - 1, 0, 0, False)
                If strError.Trim.Length > 0 Then
                    MessageBox.Show(strError, "Form 10E", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("There is some error", "Form 10E", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
        End If
        deleteform10e_annexureipart2 = bln
    End Function
    ''' <summary>
    ''' Only opens the CDLG dialog; its result is not read here.
    ''' </summary>
    Private Sub btn_exportexcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_exportexcel.Click
        CDLG.ShowDialog()
    End Sub
    Private Sub frm_10eannexure1_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ResizeGrid()
    End Sub
    ''' <summary>
    ''' Shares 89.4% of the form width among nine columns whose fractions add up to exactly 1.
    ''' Example: Width 1000 gives 894; column 0 gets 894 * 0.04 = 35.76, rounded to 36 on
    ''' assignment, and column 8 gets 89.4, which becomes 89. The grid must have at least nine
    ''' columns.
    ''' </summary>
    Public Sub ResizeGrid()
        Dim intAnnexureWidth As Integer

        intAnnexureWidth = Me.Width - (Me.Width * 0.106)

        Wdgvallyear.Columns(0).Width = intAnnexureWidth * 0.04
        Wdgvallyear.Columns(1).Width = intAnnexureWidth * 0.12
        Wdgvallyear.Columns(2).Width = intAnnexureWidth * 0.12
        Wdgvallyear.Columns(3).Width = intAnnexureWidth * 0.13
        Wdgvallyear.Columns(4).Width = intAnnexureWidth * 0.13
        Wdgvallyear.Columns(5).Width = intAnnexureWidth * 0.12
        Wdgvallyear.Columns(6).Width = intAnnexureWidth * 0.12
        Wdgvallyear.Columns(7).Width = intAnnexureWidth * 0.12
        Wdgvallyear.Columns(8).Width = intAnnexureWidth * 0.1
    End Sub
    Private Sub btn_upload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Uses the same Savedata(False) call that printing uses.
        Savedata(False)
    End Sub
    ''' <summary>
    ''' Totals arrears (cell 3) and tax difference (cell 7) over the grid rows. When isDeleted is
    ''' True, the row at _currentrow is left out, so the totals can reflect a row that is about to
    ''' go.
    ''' </summary>
    Private Sub settextbox(Optional ByVal _currentrow As Integer = -1, Optional ByVal isDeleted As Boolean = False)
        Dim TaxComputed As Double = 0.0
        Dim TotalSalaryArrear As Double = 0.0

        For i As Integer = 0 To Wdgvallyear.Rows.Count - 2
            If isDeleted = False Then
                TaxComputed = TaxComputed + Val(Wdgvallyear.Rows(i).Cells(7).Value)
                TotalSalaryArrear = TotalSalaryArrear + Val(Wdgvallyear.Rows(i).Cells(3).Value)
            ElseIf _currentrow <> i Then
                TaxComputed = TaxComputed + Val(Wdgvallyear.Rows(i).Cells(7).Value)
                TotalSalaryArrear = TotalSalaryArrear + Val(Wdgvallyear.Rows(i).Cells(3).Value)
            End If
        Next
        txt_2_salaryinarear.Text = TotalSalaryArrear
        txt_7_taxcomputed.Text = TaxComputed
        txt_6_taxonsalary.Text = IIf((Val(txt_4_taxontotalinc.Text) - Val(txt_5_taxontotalinc.Text) > 0), (Val(txt_4_taxontotalinc.Text) - Val(txt_5_taxontotalinc.Text)), 0)
        txt_8_reliefus89.Text = IIf((Val(txt_6_taxonsalary.Text) - Val(txt_7_taxcomputed.Text) > 0), (Val(txt_6_taxonsalary.Text) - Val(txt_7_taxcomputed.Text)), 0)
        txt_1a_salaryarrear.Text = TotalSalaryArrear
    End Sub
    Private Sub showviewdetailbtn()
        If Val(txt_1_totincexcsalary.Text) > 0 OrElse Val(txt_2_salaryinarear.Text) > 0 Then
            Button2.Visible = True
            Button1.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Printing goes ahead only when Savedata returns True, so the printout matches what was saved.
    ''' </summary>
    Private Sub btn_print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_print.Click
        If Savedata(False) = True Then
            CopyRTFFiles()
            PrintForm10E_Word()
        End If
    End Sub
    ''' <summary>
    ''' Creates Reports and Reports\10E under the startup folder if needed, then moves each of the
    ''' five RTF files from the startup folder into Reports\10E, overwriting any earlier copy. A
    ''' file that is missing from the startup folder is skipped, so on later runs the copies already
    ''' in Reports\10E stay in place. An exception shows a message, and any files moved before it
    ''' stay moved.
    ''' </summary>
    Public Function CopyRTFFiles()
        Try
            If Directory.Exists(Application.StartupPath & "\Reports") = False Then
                Directory.CreateDirectory(Application.StartupPath & "\Reports")
            End If
            If Directory.Exists(Application.StartupPath & "\Reports\10E") = False Then
                Directory.CreateDirectory(Application.StartupPath & "\Reports\10E")
            End If
            Dim strsourceFile As String
            If File.Exists(Application.StartupPath & "\Form10E_Main.rtf") = True Then
                strsourceFile = Application.StartupPath & "\Reports\10E\Form10E_Main.rtf"
                File.Copy(Application.StartupPath & "\Form10E_Main.rtf", strsourceFile, True)
                File.Delete(Application.StartupPath & "\Form10E_Main.rtf")
            End If
            If File.Exists(Application.StartupPath & "\Form10E_Annexure2.rtf") = True Then
                strsourceFile = Application.StartupPath & "\Reports\10E\Form10E_Annexure2.rtf"
                File.Copy(Application.StartupPath & "\Form10E_Annexure2.rtf", strsourceFile, True)
                File.Delete(Application.StartupPath & "\Form10E_Annexure2.rtf")
            End If
            If File.Exists(Application.StartupPath & "\Form10E_TableA.rtf") = True Then
                strsourceFile = Application.StartupPath & "\Reports\10E\Form10E_TableA.rtf"
                File.Copy(Application.StartupPath & "\Form10E_TableA.rtf", strsourceFile, True)
                File.Delete(Application.StartupPath & "\Form10E_TableA.rtf")
            End If
            If File.Exists(Application.StartupPath & "\Form10E_Verification.rtf") = True Then
                strsourceFile = Application.StartupPath & "\Reports\10E\Form10E_Verification.rtf"
                File.Copy(Application.StartupPath & "\Form10E_Verification.rtf", strsourceFile, True)
                File.Delete(Application.StartupPath & "\Form10E_Verification.rtf")
            End If
            If File.Exists(Application.StartupPath & "\Form10E_Annexure1.rtf") = True Then
                strsourceFile = Application.StartupPath & "\Reports\10E\Form10E_Annexure1.rtf"
                File.Copy(Application.StartupPath & "\Form10E_Annexure1.rtf", strsourceFile, True)
                File.Delete(Application.StartupPath & "\Form10E_Annexure1.rtf")
            End If
        Catch ex As Exception
            MessageBox.Show("Some error occurred. Error : " & ex.Message.ToString, "Web-e-TDS")
        End Try
    End Function
    ''' <summary>
    ''' Turns a cell value into text for the SQL builders: Nothing gives "", DBNull gives " ", a
    ''' String is returned as is, and a Boolean gives "1" or "0". Numeric types go through Str,
    ''' which puts a leading space before non-negative numbers (Str(5) = " 5"); callers trim the
    ''' result.
    ''' </summary>
    Public Function NullCheckString(ByVal NewVal As Object) As String
        If NewVal IsNot Nothing Then
            If TypeOf (NewVal) Is DBNull Then
                Return " "
            ElseIf TypeOf (NewVal) Is String Then
                Return CStr(NewVal)
            ElseIf TypeOf (NewVal) Is Boolean Then
                If NewVal = True Then
                    Return "1"
                Else
                    Return "0"
                End If
            ElseIf TypeOf (NewVal) Is Integer Or TypeOf (NewVal) Is Decimal Or TypeOf (NewVal) Is Long Or TypeOf (NewVal) Is Double Or TypeOf (NewVal) Is Single Or TypeOf (NewVal) Is Long Or TypeOf (NewVal) Is Integer Or TypeOf (NewVal) Is Short Or TypeOf (NewVal) Is SByte Then
                Return Str(NewVal)
            End If
        Else
            Return ""
        End If

    End Function
    ''' <summary>
    ''' Loads every rate row for years up to FYear, newest year first, so the leading rows of each
    ''' table belong to the latest year that applies; within a year, rows are ordered by rate or
    ''' value. The DatabaseName argument is not used. An exception is only logged, and the tables
    ''' added before it are still returned.
    ''' </summary>
    Public Function Getdataform10e_incometax(ByVal DatabaseName As String, ByVal FYear As Double) As DataSet
        Getdataform10e_incometax = New DataSet
        Dim dbTrans As New DBTransaction
        Try
            Dim strquery As String
            Dim dsIncometax As New DataSet
            Dim dsRebate87 As New DataSet
            Dim dsSurcharge As New DataSet
            Dim dseducation As New DataSet
            strquery = "Select id,fyear,rstart,rend,rate,astatus,regime FROM form10e_incometax where fyear <= " & FYear & " order by fyear desc, rate asc;"
            dsIncometax = dbTrans.SelectQueryTDS(strquery, Global_FYear)
            strquery = "SELECT id,fyear,rstart,rend,rvalue,regime FROM form10e_rebate87 where fyear <= " & FYear & " order by fyear desc, rvalue asc ;"
            dsRebate87 = dbTrans.SelectQueryTDS(strquery, Global_FYear)
            strquery = "SELECT id,fyear,rstart,rend,surrate,regime FROM form10e_surcharge where fyear <= " & FYear & " order by fyear desc, surrate asc;"
            dsSurcharge = dbTrans.SelectQueryTDS(strquery, Global_FYear)
            strquery = "SELECT id,fyear,edurate,regime FROM form10e_education where fyear <= " & FYear & " order by fyear desc, edurate asc;"
            dseducation = dbTrans.SelectQueryTDS(strquery, Global_FYear)
            ' Logs how many tables each query returned, to help trace empty rate data.
            dbTrans.CreateLog(" dsIncometax.Tables.Count = " & dsIncometax.Tables.Count, Me.Name, "Getdataform10e_incometax")
            dbTrans.CreateLog(" dsRebate87.Tables.Count = " & dsRebate87.Tables.Count, Me.Name, "Getdataform10e_incometax")
            dbTrans.CreateLog(" dsSurcharge.Tables.Count = " & dsSurcharge.Tables.Count, Me.Name, "Getdataform10e_incometax")
            dbTrans.CreateLog(" dseducation.Tables.Count = " & dseducation.Tables.Count, Me.Name, "Getdataform10e_incometax")
            If dsIncometax IsNot Nothing AndAlso dsIncometax.Tables(0) IsNot Nothing Then
                ' Copy is needed because a DataTable can belong to only one DataSet. The name is
                ' set on the last table added because its index depends on which of the earlier
                ' tables were added.
                Getdataform10e_incometax.Tables.Add(dsIncometax.Tables(0).Copy)
                Getdataform10e_incometax.Tables(Getdataform10e_incometax.Tables.Count - 1).TableName = "Incometax"
            End If
            If dsRebate87 IsNot Nothing AndAlso dsRebate87.Tables(0) IsNot Nothing Then
                Getdataform10e_incometax.Tables.Add(dsRebate87.Tables(0).Copy)
                Getdataform10e_incometax.Tables(Getdataform10e_incometax.Tables.Count - 1).TableName = "Rebate87"
            End If
            If dsSurcharge IsNot Nothing AndAlso dsSurcharge.Tables(0) IsNot Nothing Then
                Getdataform10e_incometax.Tables.Add(dsSurcharge.Tables(0).Copy)
                Getdataform10e_incometax.Tables(Getdataform10e_incometax.Tables.Count - 1).TableName = "Surcharge"
            End If
            If dseducation IsNot Nothing AndAlso dseducation.Tables(0) IsNot Nothing Then
                Getdataform10e_incometax.Tables.Add(dseducation.Tables(0).Copy)
                Getdataform10e_incometax.Tables(Getdataform10e_incometax.Tables.Count - 1).TableName = "education"
            End If
        Catch ex As Exception
            dbTrans.CreateLog("Exception = " & ex.Message, Me.Name, "Getdataform10e_incometax")
        End Try
    End Function
    Private Sub frm_10eannexure1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

    End Sub
    ''' <summary>
    ''' While a DataError handler is attached, the DataGridView does not show its default error
    ''' dialog for bad cell values; this empty handler therefore silently drops those errors.
    ''' </summary>
    Private Sub Wdgvallyear_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles Wdgvallyear.DataError

    End Sub

    Private Sub TableLayoutPanel3_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TableLayoutPanel3.Paint

    End Sub
End Class
