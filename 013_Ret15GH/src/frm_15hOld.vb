' Lets the user pick an .xls file and shows its first worksheet in WebDataGridView1. Button2_Click
' opens the file into the shared doc field, then LoadExcel decodes its "Workbook" stream into the
' staging grid dgv_Emp, and sFillData copies that grid's rows, trimmed, into WebDataGridView1. The
' calls must run in that order, because each step reads what the one before it stored. SendOption
' only stores the quarter value it is given.
Imports WebControlCS
Imports WebControlCS.ExcelReader
Imports System.IO

Public Class frm_15hOld
    ''' <summary>
    ''' Assigned in Button2_Click before LoadExcel runs; LoadExcel reads it without checking it
    ''' first.
    ''' </summary>
    Dim doc As DocumentFormat.ExlCompoundDocument
    Dim mdl_Quarter As String = ""
    Public Sub SendOption(quarter As String)
        mdl_Quarter = quarter
    End Sub
    Private Sub LoadExcel()
        Try
            Dim data As Byte() = doc.GetStreamData("Workbook")
            ' Without a "Workbook" stream nothing is loaded, and any error here is passed to the caller.
            If data Is Nothing Then Throw New InvalidDataException("Workbook stream not found in the selected file.")
            Dim sheet As SpreadSheet.ExlWorksheet = FileFormat.ExlWorkbookDecoder.Decode(New MemoryStream(data)).Worksheets(0)
            ' The size is the last index plus one, so every cell index fits; a sheet whose
            ' LastRowIndex is 10 gets 11 grid rows.
            dgv_Emp.RowCount = sheet.Cells.LastRowIndex + 1
            dgv_Emp.ColumnCount = sheet.Cells.LastColIndex + 1
            ' Left holds the cell position: Left.Left is the row and Left.Right the column,
            ' matching DataGridView.Item(column, row).
            Dim kvp As ExcelMain.PairMy(Of ExcelMain.PairMy(Of Integer, Integer), SpreadSheet.ExcelCell)
            For Each kvp In sheet.Cells
                Try
                    Dim c As SpreadSheet.ExcelCellFormat = kvp.Right.ExlFORMAT
                    ' Date and Time cells are formatted with their own format string, while
                    ' Datetime cells always use dd/MM/yyyy.
                    If c.FormatType = SpreadSheet.CellFormatType.Date Then
                        dgv_Emp.Item(kvp.Left.Right, kvp.Left.Left).Value = kvp.Right.DateTimeValue.ToString(kvp.Right.FormatString)
                    ElseIf c.FormatType = SpreadSheet.CellFormatType.Time Then
                        dgv_Emp.Item(kvp.Left.Right, kvp.Left.Left).Value = kvp.Right.DateTimeValue.ToString(kvp.Right.FormatString)
                    ElseIf c.FormatType = SpreadSheet.CellFormatType.Datetime Then
                        dgv_Emp.Item(kvp.Left.Right, kvp.Left.Left).Value = kvp.Right.DateTimeValue.ToString("dd/MM/yyyy")
                    ElseIf c.FormatType = SpreadSheet.CellFormatType.Custome Then 'only Custom
                        ' A custom format counts as a date if it contains any listed token, and a
                        ' single "h" is enough. For example, "yyyy-mm-dd" is rendered as a date,
                        ' while "0.00" keeps its raw value.
                        If kvp.Right.FormatString.Contains("dd") Or kvp.Right.FormatString.Contains("mm") Or kvp.Right.FormatString.Contains("yyyy") Or kvp.Right.FormatString.Contains("mmm") Or kvp.Right.FormatString.Contains("yy") Or kvp.Right.FormatString.Contains("h") Or kvp.Right.FormatString.Contains("ss") Then
                            dgv_Emp.Item(kvp.Left.Right, kvp.Left.Left).Value = kvp.Right.DateTimeValue.ToString(kvp.Right.FormatString).Replace(";", "").Replace("@", "")
                        Else
                            dgv_Emp.Item(kvp.Left.Right, kvp.Left.Left).Value = kvp.Right.Value
                        End If
                    Else
                        dgv_Emp.Item(kvp.Left.Right, kvp.Left.Left).Value = kvp.Right.Value
                    End If
                Catch ex As Exception
                    dgv_Emp.Item(kvp.Left.Right, kvp.Left.Left).Value = kvp.Right.Value
                End Try
            Next
            sheet = Nothing
            kvp = Nothing
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Private Sub sFillData()
        ' Starting at 1 skips the first sheet row, so it is never copied.
        For intCounter As Integer = 1 To dgv_Emp.Rows.Count - 1
            With dgv_Emp.Rows(intCounter)
                ' Cells 0 to 27 are read, so the staging grid needs at least 28 columns, or the
                ' indexer throws.
                Me.WebDataGridView1.Rows.Add(Trim(CStr(.Cells(0).Value)), Trim(CStr(.Cells(1).Value)), Trim(CStr(.Cells(2).Value)), Trim(CStr(.Cells(3).Value)), Trim(CStr(.Cells(4).Value)), Trim(CStr(.Cells(5).Value)), Trim(CStr(.Cells(6).Value)), Trim(CStr(.Cells(7).Value)), Trim(CStr(.Cells(8).Value)), Trim(CStr(.Cells(9).Value)), Trim(CStr(.Cells(10).Value)), Trim(CStr(.Cells(11).Value)), Trim(CStr(.Cells(12).Value)), Trim(CStr(.Cells(13).Value)), Trim(CStr(.Cells(14).Value)), Trim(CStr(.Cells(15).Value)), Trim(CStr(.Cells(16).Value)), Trim(CStr(.Cells(17).Value)), Trim(CStr(.Cells(18).Value)), Trim(CStr(.Cells(19).Value)), Trim(CStr(.Cells(20).Value)), Trim(CStr(.Cells(21).Value)), Trim(CStr(.Cells(22).Value)), Trim(CStr(.Cells(23).Value)), Trim(CStr(.Cells(24).Value)), Trim(CStr(.Cells(25).Value)), Trim(CStr(.Cells(26).Value)), Trim(CStr(.Cells(27).Value)))
            End With
        Next

        ' The staging grid is hidden once its rows have been copied.
        Me.dgv_Emp.Visible = False
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim objOpenFileDialag As OpenFileDialog = New OpenFileDialog
        Try
            objOpenFileDialag.Title = "Select Xls File To Import Employee Personal Code"
            objOpenFileDialag.Filter = "xls Files|*.xls"
            If objOpenFileDialag.ShowDialog() = Windows.Forms.DialogResult.OK Then
                doc = DocumentFormat.ExlCompoundDocument.Open(objOpenFileDialag.FileName)
                LoadExcel()
                ' This runs only after a file is loaded, adding its rows after those already in the grid.
                sFillData()
            End If
        Catch ex As Exception
            ' Errors from opening, decoding or copying all end up here and are shown only as their
            ' message.
            MessageBox.Show(ex.Message.ToString)
        End Try
    End Sub

End Class
