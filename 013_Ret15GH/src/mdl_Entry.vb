''' <summary>
''' Grid work shared by the 15G and 15H entry forms. Each grid column is named after its table
''' column (and the Setdata property of the same name); its kind says how the value is kept:
''' T text, N number, D date (stored as a yyyyMMdd number), S state (stored as its code).
''' </summary>
Module mdl_Entry

    Public ReadOnly StateNames() As String = {"ANDAMAN AND NICOBAR ISLANDS", "ANDHRA PRADESH", "ARUNACHAL PRADESH", "ASSAM", "BIHAR", "CHANDIGARH", "DADRA & NAGAR HAVELI", "DAMAN & DIU", "DELHI", "GOA", "GUJARAT", "HARYANA", "HIMACHAL PRADESH", "JAMMU & KASHMIR", "KARNATAKA", "KERALA", "LAKHSWADEEP", "MADHYA PRADESH", "MAHARASHTRA", "MANIPUR", "MEGHALAYA", "MIZORAM", "NAGALAND", "ODISHA", "PUDUCHERRY", "PUNJAB", "RAJASTHAN", "SIKKIM", "TAMILNADU", "TRIPURA", "UTTAR PRADESH", "WEST BENGAL", "CHHATTISGARH", "UTTARAKHAND", "JHARKHAND", "TELANGANA", "FOREIGN"}

    ''' <summary>
    ''' Adds one column a spec "Name|Header|Kind" to the grid.
    ''' </summary>
    Public Sub AddColumns(ByVal dgv As WebDataGridView, ByVal Specs() As String)
        dgv.Columns.Clear()
        For Each spec As String In Specs
            Dim p() As String = spec.Split("|"c)
            Dim col As DataGridViewColumn
            If p(2) = "D" Then
                col = New WebDataGridView.WebDatagridviewCalendarColumn
            ElseIf p(2) = "S" Then
                Dim cb As New DataGridViewComboBoxColumn
                cb.Items.AddRange(StateNames)
                col = cb
            Else
                col = New DataGridViewTextBoxColumn
            End If
            col.Name = p(0)
            col.HeaderText = p(1)
            col.Tag = p(2)
            dgv.Columns.Add(col)
        Next
        RemoveHandler dgv.DefaultValuesNeeded, AddressOf NewRowValues
        AddHandler dgv.DefaultValuesNeeded, AddressOf NewRowValues
    End Sub

    Private Sub NewRowValues(ByVal sender As Object, ByVal e As DataGridViewRowEventArgs)
        BlankRow(e.Row)
    End Sub

    ''' <summary>
    ''' The exports read every text cell through Value.ToString, so a new row's text cells start
    ''' as "" rather than Nothing.
    ''' </summary>
    Private Sub BlankRow(ByVal row As DataGridViewRow)
        For Each c As DataGridViewCell In row.Cells
            If CStr(c.OwningColumn.Tag) <> "D" And CStr(c.OwningColumn.Tag) <> "S" Then c.Value = ""
        Next
    End Sub

    ''' <summary>
    ''' Shows the saved rows of a quarter in the grid.
    ''' </summary>
    Public Sub LoadGrid(ByVal dgv As WebDataGridView, ByVal ds As DataSet)
        dgv.Rows.Clear()
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then Exit Sub
        For Each dr As DataRow In ds.Tables(0).Rows
            Dim r As DataGridViewRow = dgv.Rows(dgv.Rows.Add())
            For Each col As DataGridViewColumn In dgv.Columns
                If Not ds.Tables(0).Columns.Contains(col.Name) Then Continue For
                Dim v As Object = dr(col.Name)
                Select Case CStr(col.Tag)
                    Case "D" : r.Cells(col.Index).Value = If(Val(NullCheckString(v)) >= 16000101, CObj(GetNumberToDate(Val(NullCheckString(v)))), Nothing)
                    Case "S" : r.Cells(col.Index).Value = Array.Find(StateNames, Function(s) Val(GetstateCode(s)) = Val(NullCheckString(v)))
                    Case Else : r.Cells(col.Index).Value = NullCheckString(v)
                End Select
            Next
        Next
    End Sub

    ''' <summary>
    ''' Copies one grid row into a Setdata15G or Setdata15H, property by column name.
    ''' </summary>
    Public Sub RowToData(ByVal row As DataGridViewRow, ByVal Data As Object)
        For Each col As DataGridViewColumn In row.DataGridView.Columns
            Dim v As Object = row.Cells(col.Index).Value
            Select Case CStr(col.Tag)
                Case "D" : CallByName(Data, col.Name, CallType.Let, If(NullCheckString(v).Trim = "" And Not TypeOf v Is Date, 0, GetDateToNumber(CDate(v))))
                Case "S" : CallByName(Data, col.Name, CallType.Let, Val(GetstateCode(NullCheckString(v))))
                Case "N" : CallByName(Data, col.Name, CallType.Let, Val(NullCheckString(v)))
                Case Else : CallByName(Data, col.Name, CallType.Let, NullCheckString(v).Trim)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Checks every filled row before saving: a valid PAN in the PanofAs_3 column. Returns the
    ''' message for the first bad row, or "" when all rows pass.
    ''' </summary>
    Public Function CheckRows(ByVal dgv As WebDataGridView) As String
        For Each row As DataGridViewRow In dgv.Rows
            If row.IsNewRow Then Continue For
            Dim pan As String = NullCheckString(row.Cells("PanofAs_3").Value).Trim.ToUpper
            If Not CheckPAN(pan) Then
                Return "Row " & (row.Index + 1) & ": PAN '" & pan & "' is not valid."
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Reads declarants from an .xls laid out like the Import template: two heading rows, then one
    ''' declarant a row in the grid's column order.
    ''' </summary>
    Public Sub ImportXls(ByVal dgv As WebDataGridView, ByVal FileName As String)
        Dim doc As DocumentFormat.ExlCompoundDocument = DocumentFormat.ExlCompoundDocument.Open(FileName)
        Dim data As Byte() = doc.GetStreamData("Workbook")
        If data Is Nothing Then Exit Sub
        Dim sheet As SpreadSheet.ExlWorksheet = FileFormat.ExlWorkbookDecoder.Decode(New MemoryStream(data)).Worksheets(0)
        Dim first As Integer = dgv.Rows.Count - IIf(dgv.AllowUserToAddRows, 1, 0)
        For i As Integer = 2 To sheet.Cells.LastRowIndex
            BlankRow(dgv.Rows(dgv.Rows.Add()))
        Next
        For Each kvp As ExcelMain.PairMy(Of ExcelMain.PairMy(Of Integer, Integer), SpreadSheet.ExcelCell) In sheet.Cells
            Dim r As Integer = kvp.Left.Left - 2
            Dim c As Integer = kvp.Left.Right
            If r < 0 Or c >= dgv.Columns.Count Then Continue For
            If dgv.Columns(c).Tag = "D" Then
                If kvp.Right.ExlFORMAT.FormatType = SpreadSheet.CellFormatType.Text Then
                    dgv.Item(c, first + r).Value = CDate(kvp.Right.Value)
                Else
                    dgv.Item(c, first + r).Value = kvp.Right.DateTimeValue
                End If
            Else
                dgv.Item(c, first + r).Value = NullCheckString(kvp.Right.Value)
            End If
        Next
    End Sub

End Module
