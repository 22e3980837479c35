' Writes the contents of data grids out as Excel workbooks through Excel automation, or as
' comma-separated files for Form 15G and 15H declarations. ExcelExport and ExcelExportSummary
' build a new workbook cell by cell and save it to the module-level ExcelFileName, which must be
' set before either is called. ExcelExportSummary also reads its source from the module-level
' ImportObject. ExcelExportFromTemplate opens a copy of a stored template and fills it:
' CopyDataToClipBoard puts the grid on the clipboard as tab-separated text, and CreateExcel marks
' red cells and pastes. CSVExport and CSVExport15H build their header and data lines in
' StringBuilders and write files only after every row has been read, with NullCheckString turning
' cell values into text throughout.
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports WebControlCS.WebDataGridView
Imports System.ComponentModel
Imports System.Text
Imports System.Runtime.InteropServices

Module mdl_ExcelExports

    ''' <summary>
    ''' Column and row counts that ExcelExportSummary uses when copying from a spreadsheet control:
    ''' it reads that many columns, lettered from A, of that many rows, so both must be set before
    ''' that export runs.
    ''' </summary>
    Public Global_Excel_column As Integer
    Public Global_Excel_rows As Integer
    Dim sdialog As SaveFileDialog


    ''' <summary>
    ''' Grid read by ExcelExportSummary, which takes no parameter. It is typed Object so that method
    ''' can test it against DataGridView and the spreadsheet control to pick a branch. Inside
    ''' ExcelExport the parameter of the same name hides this field.
    ''' </summary>
    Public ImportObject As Object
    ''' <summary>
    ''' Destination path for SaveAs in ExcelExport and ExcelExportSummary; it must hold a full file
    ''' name before either runs.
    ''' </summary>
    Public ExcelFileName As String
    ''' <summary>
    ''' Copies one grid into the first sheet of a new workbook in a new Excel instance, cell by
    ''' cell, then saves it to ExcelFileName and shuts Excel down. The grid's Name selects the row
    ''' range, the column count and the per-column treatment: code lookups for form columns,
    ''' dropdown validation lists, or text number format. The first branch lays data out from sheet
    ''' row 3, under a heading row and a row of "0"s. The second starts data in row 2, directly
    ''' under the headings.
    ''' </summary>
    Public Sub ExcelExport(ByVal ImportObject As WebDataGridView)
        'Open form to show export status
        Dim frm_Export As New Frm_Wait
        frm_Export.Show()

        Dim ExcelApp As New Excel.ApplicationClass
        Dim colName As String
        Dim row, col, i, j, k, Start_col, Start_row As Integer

        ' Starting with a single sheet matters: the state-list branches below test Sheets.Count =
        ' 1 to decide whether the hidden list sheet still has to be added.
        ExcelApp.SheetsInNewWorkbook = 1

        'opening New Workbook
        Dim ExcelWorkBook As Excel.Workbook = ExcelApp.Workbooks.Add()

        Dim ExcelSheet As Excel.Worksheet

        Dim vValue As Object
        ' ExcelApp.Cells addresses the active sheet, so selecting this sheet is what makes the
        ' cell writes below land on it.
        ExcelSheet = ExcelApp.Worksheets.Item(1)
        ExcelSheet.Select()

        If TypeOf ImportObject Is WebDataGridView Then


            Dim gv15G As WebDataGridView = ImportObject

            Dim iSchedule As Integer = 0
            Dim BeginRow As Integer = 0

            Dim rowcount As Integer = 0

            ' Rows 0 to rowcount - 2 are exported, so the grid's last row is left out: with
            ' RowCount = 5, rows 0 to 3 go out. For the grids named here a one-row grid gets
            ' rowcount 2, so its single row is still exported. Any other grid with one row exports
            ' no data rows.
            If ImportObject.RowCount = 1 And (gv15G.Name = "grv_page13_28a" Or gv15G.Name = "grv_page13_28b" Or gv15G.Name = "grv_page14_28b1" Or gv15G.Name = "grv_page14_28b2" Or gv15G.Name = "grv_page10_24a" Or gv15G.Name = "grv_page10_24b" Or gv15G.Name = "grv_page9_22bb" Or gv15G.Name = "grv_page8_19" Or gv15G.Name = "grv_page34b") Then
                rowcount = 2
            Else
                rowcount = ImportObject.RowCount
            End If


            ' For grv_page34a export starts at grid row 1, so row 0 is left out. With RowCount =
            ' 2, rowcount is raised to 3 so the loop still runs once (j = 1); otherwise the range
            ' 1 To 0 would be empty.
            If gv15G.Name = "grv_page34a" Then
                If rowcount = 2 Then
                    rowcount = 3
                End If
                BeginRow = 1
            Else
                BeginRow = 0
            End If
            '---------------------------
            Dim Coloumncount As Double = ImportObject.ColumnCount - 1

            If gv15G.Name = "grv_page34b" Or gv15G.Name = "grv_page13_27iv" Then
                Coloumncount = Coloumncount - 1
            End If

            ' Grid row j goes to sheet row j + 3 and grid column k to sheet column k + 1, because
            ' Excel counts from 1 and rows 1 and 2 hold the headings and the row of zeros.
            For j = BeginRow To rowcount - 2

                For k = 0 To Coloumncount
                    Dim strval As String = ""
                    Dim BackColor As Boolean = False

                    Try
                        ' Any failure reading or converting the cell, such as an index past the
                        ' row's cells, leaves strval empty. The cell is still written, so later
                        ' columns keep their positions.
                        strval = CType(gv15G.Rows(j).Cells(k).Value, String)
                        ' Color.Name gives a known-color name only for named colors; a red built
                        ' from ARGB values has a hex name instead. Only cells styled with the
                        ' named Red are marked.
                        Dim ccol As Color = gv15G.Rows(j).Cells(k).Style.BackColor
                        BackColor = IIf(ccol.Name = "Red", True, False)

                    Catch ex As Exception
                        strval = ""
                    End Try

                    ' For Form15G, grid columns 3, 4 and 10 pass through the status,
                    ' residential-status and state lookups. For any other form type only column 9
                    ' goes through the state lookup. All other cells are copied as text.
                    If Global_Variable.Global_FormType = "Form15G" Then
                        If k = 3 Then

                            'Form15G_StatusCode
                            ExcelApp.Cells(j + 3, k + 1).Value = GetstatusCode(strval).ToString
                        ElseIf k = 4 Then
                            ExcelApp.Cells(j + 3, k + 1).Value = GetResidentStatus(strval).ToString
                        ElseIf k = 10 Then
                            ExcelApp.Cells(j + 3, k + 1).Value = GetstateCode(strval).ToString
                        Else
                            ExcelApp.Cells(j + 3, k + 1).Value = strval
                        End If

                        If BackColor = True Then
                            ' 255 is pure red in Excel's color value, where red sits in the low
                            ' byte, so flagged grid cells come out red-filled on the sheet.
                            ExcelApp.Cells(j + 3, k + 1).Interior.Color = 255
                        End If
                    Else
                        If k = 9 Then
                            ExcelApp.Cells(j + 3, k + 1).Value = GetstateCode(strval).ToString
                        Else
                            ExcelApp.Cells(j + 3, k + 1).Value = strval
                        End If

                        If BackColor = True Then
                            ExcelApp.Cells(j + 3, k + 1).Interior.Color = 255
                        End If
                    End If

                Next
            Next

            'Heading from Grid
            i = 1
            ' The counter i moves only when a heading is written, so the two Tick columns leave no
            ' gap in row 1. Every heading written also gets a "0" below it in row 2.
            For Each c As DataGridViewColumn In gv15G.Columns
                If c.HeaderText <> "Tick,if return not furnished" And c.HeaderText <> "Tick,if interest not paid" Then

                    ExcelApp.Cells(1, i).Value = c.HeaderText
                    ExcelApp.Cells(1, i).Font.Bold = True
                    ' RGB(0, 0, 190) is a dark blue, used for every heading this module writes.
                    ExcelApp.Cells(1, i).Font.color = RGB(0, 0, 190)
                    ExcelApp.Cells(2, i).Value = "0"
                    i = i + 1
                End If
            Next

            ' These widths depend on the form type, but column D is set again to 25 after this If
            ' block. Only the other three widths set here remain in the saved file.
            If Global_Variable.Global_FormType = "Form15G" Then

                ExcelApp.Columns("D:D").ColumnWidth = 70
                ExcelApp.Columns("P:P").ColumnWidth = 30
                ExcelApp.Columns("W:W").ColumnWidth = 30
                ExcelApp.Columns("Y:Y").ColumnWidth = 30

            Else

                ExcelApp.Columns("D:D").ColumnWidth = 70
                ExcelApp.Columns("O:O").ColumnWidth = 30
                ExcelApp.Columns("V:V").ColumnWidth = 30
                ExcelApp.Columns("X:X").ColumnWidth = 30

            End If


        ElseIf TypeOf ImportObject Is DataGridView Then


            ' Grids handled here get their headings in row 1 and data from row 2, with no row of
            ' zeros.
            Dim grv As DataGridView = ImportObject
            Dim iSchedule As Integer = 0


            Dim rowcount As Integer = 0
            ' Same last-row rule as above with a different list of one-row grids. This list also
            ' includes dgv_41clause, grv_page20b, dgv_page17 and grv_page10_23.
            If ImportObject.RowCount = 1 And (grv.Name = "grv_page13_28a" Or grv.Name = "dgv_41clause" Or grv.Name = "grv_page13_28b" Or grv.Name = "grv_page14_28b1" Or grv.Name = "grv_page14_28b2" Or grv.Name = "grv_page10_24a" Or grv.Name = "grv_page10_24b" Or grv.Name = "grv_page9_22bb" Or grv.Name = "grv_page8_19" Or grv.Name = "grv_page20b" Or grv.Name = "dgv_page17" Or grv.Name = "grv_page10_23") Then
                rowcount = 2
            Else
                rowcount = ImportObject.RowCount

            End If


            ' grv_page20b drops its last grid column from the data rows.
            Dim coloumncount As Double = ImportObject.ColumnCount - 1
            If grv.Name = "grv_page20b" Then
                coloumncount = coloumncount - 1
            End If
            For j = 0 To rowcount - 2

                For k = 0 To coloumncount
                    Dim strval As String = ""

                    Try
                        strval = CType(grv.Rows(j).Cells(k).Value, String)

                    Catch ex As Exception
                        strval = ""
                    End Try


                    ' From here each named grid gets its own treatment for certain columns. That
                    ' treatment is either a dropdown list made with data validation, or the whole
                    ' column set to text format before the value is written. Columns without
                    ' special treatment are written as plain values.
                    If grv.Name = "grv_page13_28a" Or grv.Name = "grv_page13_28b" Or grv.Name = "grv_page14_28b1" Or grv.Name = "grv_page14_28b2" Then

                        If k = 1 Then
                            ' The inner With targets the data cell itself. Validation is cleared
                            ' before Add because Excel refuses to add a rule to a cell that
                            ' already carries one. Each comma-separated item in Formula1 becomes
                            ' one dropdown entry.
                            With DirectCast(ExcelSheet.Columns("B"), Excel.Range)
                                With DirectCast(ExcelSheet.Cells(j + 2, k + 1), Excel.Range)
                                    ' remove data validation
                                    .Validation.Delete()

                                    ' apply data validation
                                    .Validation.Add(Type:=Excel.XlDVType.xlValidateList, _
                                                    Formula1:="101-Gm,102-Kg,103-Ltr,104-K.Ltr,105-Mtr,106-Km,107-Numbers,108-Quintal,109-Ton,110-Pound,111-Miligram,112-Carat,113-Numbers (1000s),114-K.Watt,115-M.Watt,116-Inch,117-Feet,117-Feet,118-Sq. Ft,119-Acre,120-Cubic Ft,121-Sq. Meter,122-Cubic Metre,999-Others")

                                    ' set cell value
                                    .Value = strval
                                End With
                                DirectCast(ExcelSheet.Cells(1, k + 1), Excel.Range).Validation.Delete()
                            End With
                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        End If

                    ElseIf grv.Name = "grv_page20b" Then

                        ' grv_page20b puts a fund-type dropdown on grid column 1 and writes
                        ' columns 3 and 5 as text.
                        If k = 1 Then
                            With DirectCast(ExcelSheet.Columns("B"), Excel.Range)
                                With DirectCast(ExcelSheet.Cells(j + 2, k + 1), Excel.Range)
                                    ' remove data validation
                                    .Validation.Delete()

                                    ' apply data validation
                                    .Validation.Add(Type:=Excel.XlDVType.xlValidateList, Formula1:="Select,Provident Fund,Superannuation Fund,Gratuity Fund,Any Fund Setup under the provisions of ESI Act, 1948,Any other welfare Fund")

                                    ' set cell value
                                    .Value = strval
                                End With
                            End With
                        ElseIf k = 3 Or k = 5 Then
                            ' The text format must be set before the value. Set afterwards, Excel
                            ' would already have turned a digit string into a number, losing any
                            ' leading zeros.
                            ExcelApp.Cells(j + 2, k + 1).NumberFormat = "@"
                            ExcelApp.Cells(j + 2, k + 1).Value = strval.ToString
                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval.ToString
                        End If

                    ElseIf grv.Name = "dgv_page17" Then
                        ' The two literals are joined with a comma into one list. Joined, the list
                        ' is longer than the 255 characters Excel accepts for a list typed into
                        ' Formula1. The names are therefore written to cells of a hidden sheet,
                        ' and the validation points at that range instead.
                        Dim AndamanAndnicobarText As String = "ANDAMAN AND NICOBAR ISLANDS, ANDHRA PRADESH, ARUNACHAL PRADESH, ASSAM, BIHAR, CHANDIGARH, DADRA & NAGAR HAVELI,DAMAN & DIU, DELHI, GOA, GUJARAT, HARYANA, HIMACHAL PRADESH, JAMMU & KASHMIR, KARNATAKA, KERALA"
                        Dim AndamanAndnicobarText1 = "LAKHSWADEEP, MADHYA PRADESH, MAHARASHTRA, MANPUR, MEGHALAYA, MIZORAM, NAGALAND, ORISSA, PONDICHERRY, PUNJAB, RAJASTHAN, SIKKIM, TAMILNADU, TRIPURA, UTTAR PRADESH, WEST BENGAL, CHATTISHGARH, UTTARAKHAND, JHARKHAND, ANY OTHER STATE, TELANGANA"
                        Dim CountryList As String = AndamanAndnicobarText & "," & AndamanAndnicobarText1
                        If k = 3 Then
                            With DirectCast(ExcelSheet.Columns("D"), Excel.Range)
                                With DirectCast(ExcelSheet.Cells(j + 2, k + 1), Excel.Range)
                                    'remove data validation
                                    .Validation.Delete()
                                    Try
                                        Dim iListCount As Integer = 1
                                        ' Splitting on commas leaves leading spaces on most names,
                                        ' which Trim removes. Empty pieces are skipped and take no
                                        ' row.
                                        Dim splitctryText() As String = CountryList.Split(",")
                                        ' create a new WorkSheet to store the filter
                                        Dim oWorksheet As Excel.Worksheet
                                        ' While the workbook still has its single starting sheet,
                                        ' a new sheet is added. On later rows the first hidden
                                        ' sheet is reused, which is the one hidden after the list
                                        ' is filled. If several sheets exist but none is hidden,
                                        ' oWorksheet stays Nothing and the next access throws. The
                                        ' empty Catch then skips the dropdown, while the value
                                        ' below is still written.
                                        If ExcelWorkBook.Sheets.Count = 1 Then
                                            oWorksheet = ExcelWorkBook.Worksheets.Add()
                                        Else
                                            For Each wsheet As Excel.Worksheet In ExcelWorkBook.Worksheets
                                                If wsheet.Visible = Excel.XlSheetVisibility.xlSheetHidden Then
                                                    oWorksheet = wsheet
                                                    Exit For
                                                End If
                                            Next
                                        End If

                                        ' The list is rewritten for every data row into the same
                                        ' BT cells, so it stays identical. iListCount ends one
                                        ' past the last filled row: with three names, rows 1 to 3
                                        ' are filled, iListCount is 4, and the range becomes
                                        ' $BT$1:$BT$4. The sheet is then hidden, which still lets
                                        ' it serve as a validation source.
                                        For Each FilterName In splitctryText
                                            ' set the filter values
                                            If FilterName.Trim <> "" Then

                                                oWorksheet.Range("BT" & iListCount.ToString).Value = FilterName.Replace(",", "").Trim
                                                iListCount = iListCount + 1
                                            End If
                                        Next

                                        ' hide
                                        oWorksheet.Visible = Excel.XlSheetVisibility.xlSheetHidden

                                        'remove data validation
                                        .Validation.Delete()
                                        'Adds "Filter" to the dropdown list                                 
                                        .Validation.Add(Type:=Excel.XlDVType.xlValidateList, _
                                            Formula1:="=" & oWorksheet.Name & "!$BT$1:$BT$" & iListCount.ToString)
                                    Catch ex As Exception

                                    End Try

                                    ' set cell value
                                    .Value = strval
                                End With
                                ' Runs once per data row and leaves the heading cell of this
                                ' column in row 1 without a list rule.
                                DirectCast(ExcelSheet.Cells(1, k + 1), Excel.Range).Validation.Delete()
                            End With

                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        End If

                    ElseIf grv.Name = "grv_page10_23" Then
                        ' Uses the same list and hidden-sheet scheme as dgv_page17, applied to
                        ' grid column 4 (sheet column E) for grv_page10_23.
                        Dim AndamanAndnicobarText As String = "ANDAMAN AND NICOBAR ISLANDS, ANDHRA PRADESH, ARUNACHAL PRADESH, ASSAM, BIHAR, CHANDIGARH, DADRA & NAGAR HAVELI,DAMAN & DIU, DELHI, GOA, GUJARAT, HARYANA, HIMACHAL PRADESH, JAMMU & KASHMIR, KARNATAKA, KERALA"
                        Dim AndamanAndnicobarText1 = "LAKHSWADEEP, MADHYA PRADESH, MAHARASHTRA, MANPUR, MEGHALAYA, MIZORAM, NAGALAND, ORISSA, PONDICHERRY, PUNJAB, RAJASTHAN, SIKKIM, TAMILNADU, TRIPURA, UTTAR PRADESH, WEST BENGAL, CHATTISHGARH, UTTARAKHAND, JHARKHAND, ANY OTHER STATE, TELANGANA"
                        Dim CountryList As String = AndamanAndnicobarText & "," & AndamanAndnicobarText1
                        If k = 4 Then
                            With DirectCast(ExcelSheet.Columns("E"), Excel.Range)
                                With DirectCast(ExcelSheet.Cells(j + 2, k + 1), Excel.Range)
                                    'remove data validation
                                    .Validation.Delete()
                                    Try
                                        Dim iListCount As Integer = 1
                                        Dim splitctryText() As String = CountryList.Split(",")
                                        ' create a new WorkSheet to store the filter
                                        Dim oWorksheet As Excel.Worksheet
                                        If ExcelWorkBook.Sheets.Count = 1 Then
                                            oWorksheet = ExcelWorkBook.Worksheets.Add()
                                        Else
                                            For Each wsheet As Excel.Worksheet In ExcelWorkBook.Worksheets
                                                If wsheet.Visible = Excel.XlSheetVisibility.xlSheetHidden Then
                                                    oWorksheet = wsheet
                                                    Exit For
                                                End If
                                            Next
                                        End If

                                        For Each FilterName In splitctryText
                                            ' set the filter values
                                            If FilterName.Trim <> "" Then

                                                oWorksheet.Range("BT" & iListCount.ToString).Value = FilterName.Replace(",", "").Trim
                                                iListCount = iListCount + 1
                                            End If
                                        Next

                                        ' hide
                                        oWorksheet.Visible = Excel.XlSheetVisibility.xlSheetHidden

                                        'remove data validation
                                        .Validation.Delete()
                                        'Adds "Filter" to the dropdown list                                 
                                        .Validation.Add(Type:=Excel.XlDVType.xlValidateList, _
                                            Formula1:="=" & oWorksheet.Name & "!$BT$1:$BT$" & iListCount.ToString)
                                    Catch ex As Exception

                                    End Try

                                    ' set cell value
                                    .Value = strval
                                End With
                                DirectCast(ExcelSheet.Cells(1, k + 1), Excel.Range).Validation.Delete()
                            End With

                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        End If

                    ElseIf grv.Name = "grv_page10_24a" Then
                        ' The two If blocks below are independent, so every cell passes through
                        ' both. Column 4 gets its Yes/No dropdown in the first block and is then
                        ' written again as a plain value by the second block's Else. Columns other
                        ' than 4 and 6 are written twice with the same value.
                        If k = 4 Then
                            With DirectCast(ExcelSheet.Columns("E"), Excel.Range)
                                With DirectCast(ExcelSheet.Cells(j + 2, k + 1), Excel.Range)
                                    'remove data validation
                                    .Validation.Delete()
                                    'Adds "Filter" to the dropdown list                                 
                                    .Validation.Add(Type:=Excel.XlDVType.xlValidateList, _
                                        Formula1:="Yes,No")

                                    ' set cell value
                                    .Value = strval
                                    DirectCast(ExcelSheet.Cells(1, k + 1), Excel.Range).Validation.Delete()
                                End With

                            End With
                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        End If
                        If k = 6 Then
                            With DirectCast(ExcelSheet.Columns("G"), Excel.Range)
                                With DirectCast(ExcelSheet.Cells(j + 2, k + 1), Excel.Range)
                                    'remove data validation
                                    .Validation.Delete()
                                    'Adds "Filter" to the dropdown list                                 
                                    .Validation.Add(Type:=Excel.XlDVType.xlValidateList, _
                                        Formula1:="Yes,No")

                                    ' set cell value
                                    .Value = strval

                                End With
                                DirectCast(ExcelSheet.Cells(1, k + 1), Excel.Range).Validation.Delete()
                            End With

                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        End If


                    ElseIf grv.Name = "grv_page10_24b" Then
                        ' For grv_page10_24b only grid column 5 (sheet column F) gets the Yes/No
                        ' dropdown.
                        If k = 5 Then
                            With DirectCast(ExcelSheet.Columns("F"), Excel.Range)
                                With DirectCast(ExcelSheet.Cells(j + 2, k + 1), Excel.Range)
                                    'remove data validation
                                    .Validation.Delete()
                                    'Adds "Filter" to the dropdown list                                 
                                    .Validation.Add(Type:=Excel.XlDVType.xlValidateList, _
                                        Formula1:="Yes,No")

                                    ' set cell value
                                    .Value = strval
                                    DirectCast(ExcelSheet.Cells(1, k + 1), Excel.Range).Validation.Delete()
                                End With

                            End With
                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        End If

                    ElseIf grv.Name = "grv_page9_22bb" Then
                        ' grv_page9_22bb puts a two-choice dropdown on the first column.
                        If k = 0 Then
                            With DirectCast(ExcelSheet.Columns("A"), Excel.Range)
                                With DirectCast(ExcelSheet.Cells(j + 2, k + 1), Excel.Range)
                                    'remove data validation
                                    .Validation.Delete()
                                    'Adds "Filter" to the dropdown list                                 
                                    .Validation.Add(Type:=Excel.XlDVType.xlValidateList, _
                                        Formula1:="Income Credited,Expenditure Debited")

                                    ' set cell value
                                    .Value = strval
                                    DirectCast(ExcelSheet.Cells(1, k + 1), Excel.Range).Validation.Delete()

                                End With
                            End With

                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval

                        End If

                    ElseIf grv.Name = "grv_page8_19" Then
                        ' grv_page8_19 puts a three-choice dropdown on the first column.
                        If k = 0 Then
                            With DirectCast(ExcelSheet.Columns("A"), Excel.Range)
                                With DirectCast(ExcelSheet.Cells(j + 2, k + 1), Excel.Range)
                                    'remove data validation
                                    .Validation.Delete()
                                    'Adds "Filter" to the dropdown list                                 
                                    .Validation.Add(Type:=Excel.XlDVType.xlValidateList, _
                                        Formula1:="33AB,33AC,33ABA")

                                    ' set cell value
                                    .Value = strval
                                End With
                            End With

                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval

                        End If


                    ElseIf grv.Name = "GridForm12A" Then

                        ' EntireColumn.NumberFormat covers the whole sheet column, so reaching it
                        ' through row j + 2 formats every row of that column. Repeating it for
                        ' each data row changes nothing further.
                        If k = 1 Then

                            Dim oRng As Excel.Range
                            oRng = DirectCast(ExcelSheet.Columns("B"), Excel.Range)

                            'Set column to Text Format
                            ExcelSheet.Cells(j + 2, k + 1).EntireColumn.NumberFormat = "@"
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval

                        End If

                    ElseIf grv.Name = "grv_page5_16b" Then
                        ' grv_page5_16b keeps grid columns 2 and 3 (sheet columns C and D) as
                        ' text.
                        If k = 2 Then
                            Dim oRng As Excel.Range
                            oRng = DirectCast(ExcelSheet.Columns("C"), Excel.Range)

                            'Set column to Text Format
                            ExcelSheet.Cells(j + 2, k + 1).EntireColumn.NumberFormat = "@"
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        ElseIf k = 3 Then
                            Dim oRng As Excel.Range
                            oRng = DirectCast(ExcelSheet.Columns("D"), Excel.Range)

                            'Set column to Text Format
                            ExcelSheet.Cells(j + 2, k + 1).EntireColumn.NumberFormat = "@"
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        End If

                    ElseIf grv.Name = "grv_page11_25a" Then
                        ' grv_page11_25a keeps grid column 6 (sheet column G) as text.
                        If k = 6 Then
                            Dim oRng As Excel.Range
                            oRng = DirectCast(ExcelSheet.Columns("G"), Excel.Range)

                            'Set column to Text Format
                            ExcelSheet.Cells(j + 2, k + 1).EntireColumn.NumberFormat = "@"
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        End If

                    ElseIf grv.Name = "grv_page12_27iii" Then
                        ' grv_page12_27iii keeps grid columns 3 and 4 (sheet columns D and E) as
                        ' text.
                        If k = 3 Then
                            Dim oRng As Excel.Range
                            oRng = DirectCast(ExcelSheet.Columns("D"), Excel.Range)

                            'Set column to Text Format
                            ExcelSheet.Cells(j + 2, k + 1).EntireColumn.NumberFormat = "@"
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        ElseIf k = 4 Then
                            Dim oRng As Excel.Range
                            oRng = DirectCast(ExcelSheet.Columns("E"), Excel.Range)
                            ExcelSheet.Cells(j + 2, k + 1).EntireColumn.NumberFormat = "@"
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        End If
                    ElseIf grv.Name = "grv_page13_27iv" Then

                        ' grv_page13_27iv keeps grid column 3 (sheet column D) as text. Its column
                        ' count is reduced only in the first branch of this method.
                        If k = 3 Then
                            Dim oRng As Excel.Range
                            oRng = DirectCast(ExcelSheet.Columns("D"), Excel.Range)

                            'Set column to Text Format
                            ExcelSheet.Cells(j + 2, k + 1).EntireColumn.NumberFormat = "@"
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        End If
                    ElseIf grv.Name = "dgv_41clause" Then
                        ' dgv_41clause gets dropdowns on sheet columns A and B, each with its own
                        ' list.
                        If k = 0 Then
                            With DirectCast(ExcelSheet.Columns("A"), Excel.Range)
                                With DirectCast(ExcelSheet.Cells(j + 2, k + 1), Excel.Range)
                                    'remove data validation
                                    .Validation.Delete()
                                    'Adds "Filter" to the dropdown list                                 
                                    .Validation.Add(Type:=Excel.XlDVType.xlValidateList, _
                                        Formula1:="Select,Central excise duty,Custom duty,Service tax,Sales tax /VAT,State excise duty,Other indirect tax/duty")

                                    ' set cell value
                                    .Value = strval
                                    DirectCast(ExcelSheet.Cells(1, k + 1), Excel.Range).Validation.Delete()

                                End With
                            End With

                        ElseIf k = 1 Then
                            With DirectCast(ExcelSheet.Columns("B"), Excel.Range)
                                With DirectCast(ExcelSheet.Cells(j + 2, k + 1), Excel.Range)
                                    'remove data validation
                                    .Validation.Delete()
                                    'Adds "Filter" to the dropdown list                                 
                                    .Validation.Add(Type:=Excel.XlDVType.xlValidateList, _
                                        Formula1:="Demand raised,Refund received")

                                    ' set cell value
                                    .Value = strval
                                    DirectCast(ExcelSheet.Cells(1, k + 1), Excel.Range).Validation.Delete()

                                End With
                            End With
                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval

                        End If

                    ElseIf grv.Name = "grv_page14_29" Then


                        ' grv_page14_29 keeps grid column 2 (sheet column C) as text.
                        If k = 2 Then
                            Dim oRng As Excel.Range
                            oRng = DirectCast(ExcelSheet.Columns("C"), Excel.Range)

                            'Set column to Text Format
                            ExcelSheet.Cells(j + 2, k + 1).EntireColumn.NumberFormat = "@"
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        Else
                            ExcelApp.Cells(j + 2, k + 1).Value = strval
                        End If

                    Else
                        ' Any grid not named above is copied value by value with no formatting.
                        ExcelApp.Cells(j + 2, k + 1).Value = strval
                    End If

                Next
            Next


            i = 1
            ' Headings are written after the data. A column headed "Tick,if amount not paid" is
            ' skipped, and i does not advance for it.
            For Each c As DataGridViewColumn In grv.Columns

                If c.HeaderText <> "Tick,if amount not paid" Then
                    ExcelApp.Cells(1, i).Value = c.HeaderText
                    ExcelApp.Cells(1, i).Font.Bold = True
                    ExcelApp.Cells(1, i).Font.color = RGB(0, 0, 190)
                    i = i + 1
                End If
            Next

        End If

        ExcelApp.Columns("A:A").ColumnWidth = 15
        ExcelApp.Columns("B:B").ColumnWidth = 25
        ExcelApp.Columns("C:C").ColumnWidth = 25
        ExcelApp.Columns("D:D").ColumnWidth = 25
        ExcelApp.Columns("E:E").ColumnWidth = 25
        ExcelApp.Columns("F:F").ColumnWidth = 25
        ExcelApp.Columns("G:G").ColumnWidth = 25
        ExcelApp.Columns("H:H").ColumnWidth = 25
        ExcelApp.Columns("I:I").ColumnWidth = 25
        'Saving to selected file
        ExcelApp.ActiveWorkbook.SaveAs(ExcelFileName)
        ' The sheet's COM reference is released before the workbook closes and Excel quits.
        ' Close(True) saves any change made since SaveAs into the same file.
        Marshal.ReleaseComObject(ExcelSheet)
        ExcelSheet = Nothing
        ExcelApp.ActiveWorkbook.Close(True)
        ExcelApp.Quit()
        ExcelApp = Nothing

        ' Collecting and then waiting for finalizers lets the runtime release the remaining COM
        ' wrappers, such as workbook and range objects, so the Excel process can end.
        GC.Collect()
        GC.WaitForPendingFinalizers()


        'End of export
        frm_Export.Close()

        ' Apart from the per-cell Try blocks, nothing in this method catches exceptions. A failing
        ' Excel call therefore propagates to the caller before this point, and this message is not
        ' shown.
        MessageBox.Show("Export Completed Sucessfully.", "Export to Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub
    ''' <summary>
    ''' Replaces every character outside a fixed allowed set with one space. The allowed set is
    ''' ASCII letters, digits, space and the marks &amp; , / ( ) ' . - &lt; &gt;. The length of the
    ''' text therefore never changes: "A#B" becomes "A B". If anything throws, the input is returned
    ''' unchanged.
    ''' </summary>
    Public Function ReplaceSplChr(ByVal strDeducteename As String) As String
        Dim str As String = ""

        Try
            Dim myArr() As Char = {"a", "b", "c", "d", "e", "f", "g", "h",
                                       "i", "j", "k", "l", "m", "n", "o", "p", "q",
                                       "r", "s", "t", "u", "v", "w", "x", "y", "z", "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U",
                                       "V", "W", "X", "Y", "Z", "&", ",", "/", "(", ")", "'", ".", "-", " ", "<", ">", " ", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", " "}

            Dim charr As String = ""
            Dim NSarr As String = ""
            For Each chr As Char In strDeducteename.ToCharArray
                charr = CStr(chr)
                ' charr holds a single character, so NSarr is that character when it is in myArr
                ' and the empty string otherwise.
                NSarr = New String((From c As Char In charr Where myArr.Contains(c) Select c).ToArray())


                If NSarr = "" Then
                    str = str + " "
                Else
                    str = str + NSarr
                End If


            Next
        Catch ex As Exception
            str = strDeducteename
        End Try
        Return str
    End Function

    ''' <summary>
    ''' Writes Form 15H declarations from dgv15H as two CSV files. The main file goes to ExcelName,
    ''' and an income-detail file named Form15hIncomeDetail.csv goes to the same folder. Each file
    ''' gets a quoted heading line and then one line per grid row. Matching lines in the two files
    ''' share the same Unique Identification No. Any exception is shown in a message box.
    ''' </summary>
    Public Sub CSVExport15H(ByVal ImportObject As WebDataGridView, ByVal ExcelName As String, ByRef dgv15H As WebDataGridView)

        Try
            Dim strrecord As New StringBuilder
            Dim strrecordDetail As New StringBuilder
            Dim sColumnHead As String = ""

            ' The main file has 27 headings, each wrapped in double quotes and followed by a comma
            ' except the last. The fields appended for each row below follow the same order.
            sColumnHead = "Unique Identification No."
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Name of Assessee (Declarant)"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "PAN of the Assessee"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Aadhaar Number of the Assessee"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Date of Birth"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Previous year (P.Y.) (for which declaration is being made)"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Country/Region"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Flat / Door / Building"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Road / Street / Block / Sector"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Pincode"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Post Office"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Area/ Locality"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "District"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "State"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Email"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "STD Code"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Telephone No."
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Mobile No."
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Whether assessed to tax"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Latest assessment year for which assessed"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Estimated total income of the P.Y. (including income for which this declaration is made)"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Estimated income for which this declaration is made"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Total No. of Form No. 15H filed"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Aggregate amount of income for which Form No.15H filed"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Date on which Declaration is received"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Amount of income paid"
            strrecord.Append("""" & sColumnHead & """,")

            sColumnHead = "Date on which the income has been paid/credited"
            strrecord.Append("""" & sColumnHead & """")


            '*********** Details ros -------------------------------

            sColumnHead = "Unique Identification No."
            ' The detail file has five headings: the shared ID, investment number, nature of
            ' income, section and amount.
            strrecordDetail.Append("""" & sColumnHead & """,")

            sColumnHead = "Identification number of relevant investment/account, etc."
            strrecordDetail.Append("""" & sColumnHead & """,")

            sColumnHead = "Nature of income"
            strrecordDetail.Append("""" & sColumnHead & """,")

            sColumnHead = "Section under which tax is deductible"
            strrecordDetail.Append("""" & sColumnHead & """,")

            sColumnHead = "Amount of income"
            strrecordDetail.Append("""" & sColumnHead & """")


            Dim nRow As Integer
            Dim Tan_deductor As String = ""
            Dim gvrow As DataGridViewRow
            ' The last grid row is skipped. Every cell read through .Value.ToString must hold a
            ' value: a Nothing cell throws, the Catch shows its message, and neither file is
            ' written, because writing happens only after the loop.
            For nRow = 0 To dgv15H.Rows.Count - 2
                strrecord.Append(System.Environment.NewLine)
                strrecordDetail.Append(System.Environment.NewLine)
                gvrow = dgv15H.Rows(nRow)

                ' The Unique Identification No. is "H", grid cell 0, the financial year, the last
                ' two digits of the next year and the TAN. For example, cell 0 = "1", year "2024"
                ' and TAN "T" give "H1202425T", since Val("2024") + 1 = 2025 and Right takes "25".
                ' The detail line gets the same value so the two files can be matched.
                strrecord.Append("H" & NullCheckString(gvrow.Cells(0).Value.ToString.Trim & Global_Variable.Global_FYear & Right((Val(Global_Variable.Global_FYear) + 1), 2) & Global_Variable.Global_TAN) & ",")  '1 Unique Identification No.

                strrecordDetail.Append("H" & NullCheckString(gvrow.Cells(0).Value.ToString.Trim & Global_Variable.Global_FYear & Right((Val(Global_Variable.Global_FYear) + 1), 2) & Global_Variable.Global_TAN) & ",")  '1 Unique Identification No.


                ' Free-text fields lose their commas because values are written unquoted, and a
                ' comma would split the field in two.
                strrecord.Append(NullCheckString(gvrow.Cells(1).Value.ToString.Trim.Replace(",", "")) & ",")
                strrecord.Append(NullCheckString(gvrow.Cells(2).Value.ToString.Trim) & ",")

                ' A late-bound comparison with Nothing is also true for an empty string, so a
                ' missing or blank Aadhaar cell gives an empty field.
                If gvrow.Cells(3).Value = Nothing Then
                    strrecord.Append(",")
                Else
                    Dim motext As String = NullCheckString(gvrow.Cells(3).Value.ToString)
                    ' A non-blank value is written prefixed with ChrW(31).
                    strrecord.AppendFormat(ChrW(31) + motext + ",")
                End If


                ' The double quote is not in ReplaceSplChr's allowed set, so the quotes around
                ' this date turn into spaces. The date of birth is therefore written unquoted with
                ' surrounding spaces, and the trailing comma survives as the separator. CDate
                ' parses the cell text using the current culture.
                strrecord.Append(ReplaceSplChr("""  " & Format(CDate(gvrow.Cells(4).Value.ToString.Trim), "dd-MMM-yyyy") & """,")) '5 Date of Birth
                strrecord.Append(NullCheckString(gvrow.Cells(5).Value.ToString.Trim.Replace(",", "")) & ",")
                strrecord.Append(NullCheckString(gvrow.Cells(6).Value.ToString.Trim.Replace(",", "")) & ",")
                strrecord.Append(NullCheckString(gvrow.Cells(7).Value.ToString.Trim.Replace(",", "")) & ",")
                strrecord.Append(NullCheckString(gvrow.Cells(8).Value.ToString.Trim.Replace(",", "")) & ",")
                ' The Pincode heading is filled from cell 13, placed between cell 8 and cells 9 to
                ' 12, so the output order differs from the grid order here.
                strrecord.Append(NullCheckString(gvrow.Cells(13).Value.ToString.Trim) & ",")
                strrecord.Append(NullCheckString(gvrow.Cells(9).Value.ToString.Trim.Replace(",", "")) & ",")
                strrecord.Append(NullCheckString(gvrow.Cells(10).Value.ToString.Trim.Replace(",", "")) & ",")
                strrecord.Append(NullCheckString(gvrow.Cells(11).Value.ToString.Trim) & ",")
                strrecord.Append(NullCheckString(gvrow.Cells(12).Value.ToString.Trim) & ",")
                strrecord.Append(NullCheckString(gvrow.Cells(14).Value.ToString.Trim) & ",")



                ' STD code and telephone are optional: an empty or missing cell gives an empty
                ' field rather than an exception.
                If gvrow.Cells(15).Value = Nothing Then
                    strrecord.Append(",")
                Else
                    strrecord.Append(NullCheckString(gvrow.Cells(15).Value.ToString.Trim) & ",")
                End If

                If gvrow.Cells(16).Value = Nothing Then
                    strrecord.Append(",")
                Else
                    strrecord.Append(NullCheckString(gvrow.Cells(16).Value.ToString.Trim) & ",")
                End If

                strrecord.Append(NullCheckString(gvrow.Cells(17).Value.ToString.Trim.Replace(",", "")) & ",")
                strrecord.Append(NullCheckString(gvrow.Cells(18).Value.ToString.Trim) & ",")
                ' The "Select AY" placeholder, compared case-insensitively, or a blank cell gives
                ' an empty Latest assessment year field.
                If NullCheckString(gvrow.Cells(19).Value.ToString).Trim.ToUpper = UCase("Select AY") Or NullCheckString(gvrow.Cells(19).Value.ToString).Trim.ToUpper = "" Then
                    strrecord.Append(",")
                Else
                    strrecord.Append(NullCheckString(gvrow.Cells(19).Value.ToString).Trim & ",")
                End If

                strrecord.Append(NullCheckString(gvrow.Cells(20).Value.ToString.Trim) & ",")
                strrecord.Append(NullCheckString(gvrow.Cells(21).Value.ToString.Trim) & ",")
                strrecord.Append(NullCheckString(gvrow.Cells(22).Value.ToString.Trim) & ",")
                strrecord.Append(NullCheckString(gvrow.Cells(23).Value.ToString.Trim) & ",")
                ' Both dates are quoted, start with two spaces and use the dd-MMM-yyyy form. A
                ' blank cell makes CDate throw, so these columns must be filled.
                strrecord.Append("""  " & Format(CDate(gvrow.Cells(24).Value.ToString.Trim), "dd-MMM-yyyy") & """,")
                strrecord.Append(NullCheckString(gvrow.Cells(25).Value.ToString.Trim) & ",") ' Amount of income paid & credited (Rs.)
                strrecord.Append("""  " & Format(CDate(gvrow.Cells(26).Value.ToString.Trim), "dd-MMM-yyyy") & """,")


                strrecordDetail.Append(NullCheckString(gvrow.Cells(27).Value.ToString.Trim) & ",") '3 Identification number of relevant  investment/account, etc.
                strrecordDetail.Append(NullCheckString(gvrow.Cells(28).Value.ToString.Trim) & ",") '3 Nature of income
                ' The section field joins cell 29 with the nature of income from cell 28: "194A"
                ' and "Interest" give "Sec 194A - Interest".
                strrecordDetail.Append(NullCheckString("Sec " & gvrow.Cells(29).Value.ToString.Trim & " - " & gvrow.Cells(28).Value.ToString.Trim) & ",") ' Section under which tax is deductible
                strrecordDetail.Append(NullCheckString(gvrow.Cells(30).Value.ToString.Trim)) ' Amount of income

            Next

            ' Nothing is written until every row has been built, so a row that throws leaves files
            ' from earlier exports untouched.
            System.IO.File.WriteAllText(ExcelName, strrecord.ToString)
            Dim FName As String = IO.Path.GetFileName(ExcelName)
            ' The detail file name is made by replacing the file-name part of ExcelName, which
            ' puts it in the same folder. Replace substitutes every occurrence of that text in the
            ' path.
            System.IO.File.WriteAllText(ExcelName.Replace(FName, "Form15hIncomeDetail.csv"), strrecordDetail.ToString)

            ' Lets pending window messages run before the message box appears.
            Application.DoEvents()

            MessageBox.Show("Exported Successfully...")

        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Writes Form 15G declarations from dgv15G as CSV in one of two layouts chosen by the year.
    ''' From 2026 on, one file is written: a row of entry hints, a blank line, a caption row, and 20
    ''' unquoted fields per grid row. For earlier years the layout follows CSVExport15H, with a
    ''' quoted heading line, a letter-prefixed ID, status and residential-status columns, and a
    ''' second file Form15gIncomeDetails.csv. Both layouts skip the grid's last row and report
    ''' errors in a message box.
    ''' </summary>
    Public Sub CSVExport(ByVal ImportObject As WebDataGridView, ByVal ExcelName As String, ByRef dgv15G As WebDataGridView)



        Try


            Dim strrecord As New StringBuilder
            Dim strrecordDetail As New StringBuilder
            Dim sColumnHead As String = ""

            ' CDbl on a non-numeric year throws, which the Catch reports, and no file is written.
            If CDbl(Global_Variable.Global_FYear) >= 2026 Then
                sColumnHead = ""
                ' The first hint cell, above Serial No., is empty. Hints containing vbCrLf are
                ' wrapped in quotes so the line break stays inside one CSV field; the others are
                ' written bare.
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Maximum 125 characters (Mandatory)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "First 5 Alphabets, next 4 digits, then 1 Alphabet." & vbCrLf & "(Mandatory)"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "(Mandatory)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "(DD/MM/YYYY)" & vbCrLf & "(Optional)"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Please select option from dropdown(Mandatory)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "(Optional)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "(Mandatory)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "(Optional)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "(Mandatory)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "(Mandatory)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "(Mandatory)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "(Mandatory)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "(Mandatory)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Alpha numeric and special characters allowed. (Optional)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Please enter the contact Number with country code" & vbCrLf & "14 digit" & vbCrLf & "(Optional)"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "14 digit (Mandatory)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "14 digit (Mandatory)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "                (Mandatory)"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "(DD/MM/YYYY) " & vbCrLf & "(Mandatory)"
                strrecord.Append("""" & sColumnHead & """")
                ' Two line breaks end the hint row and leave one blank line before the caption
                ' row.
                strrecord.Append(System.Environment.NewLine)
                strrecord.Append(System.Environment.NewLine)

                ' There are 20 captions, matched in order by cells 0 to 19 of each grid row.
                sColumnHead = "Serial No."
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Name of the declarant"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Permanent Account Number"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Unique Identification No."
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Date of Birth/Incorporation"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Country/Region"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Please Specify"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Flat / Door / Building"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Road / Street / Block / Sector"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "PIN Code / ZIP Code"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Post Office"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Area / Locality"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "District"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "State"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Email id"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Contact number"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Estimated income for which declaration is made"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Estimated total income of the tax year of the declarant"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Aggregate amount of income for which declaration is made during the tax year"
                strrecord.Append("" & sColumnHead & ",")

                sColumnHead = "Date on which declaration is received"
                strrecord.Append("" & sColumnHead)
                '*********** Details ros -------------------------------


                Dim nRow As Integer
                Dim Tan_deductor As String = ""
                Dim gvrow As DataGridViewRow
                ' Same last-row skip as the other exports: grid rows 0 to Rows.Count - 2.
                For nRow = 0 To dgv15G.Rows.Count - 2
                    strrecord.Append(System.Environment.NewLine)

                    gvrow = dgv15G.Rows(nRow)
                    ' This layout copies cells 0 to 19 in grid order and builds no ID from the
                    ' year and the TAN.
                    strrecord.Append(NullCheckString(gvrow.Cells(0).Value.ToString).Trim & ",") ' Serial No.
                    strrecord.Append(NullCheckString(gvrow.Cells(1).Value.ToString).Trim & ",") ' Maximum 125 characters
                    strrecord.Append(NullCheckString(gvrow.Cells(2).Value.ToString).Trim & ",") '3 Permanent Account Number
                    strrecord.Append(NullCheckString(gvrow.Cells(3).Value.ToString).Trim & ",") ' UID
                    ' The dates in cells 4 and 19 are reformatted to dd/MM/yyyy through CDate, so
                    ' both cells must hold dates that parse in the current culture.
                    strrecord.Append(Format(CDate(gvrow.Cells(4).Value.ToString.Trim), "dd/MM/yyyy") & ",")
                    ' Commas are stripped from the country and address text because these fields
                    ' are not quoted.
                    strrecord.Append(NullCheckString(gvrow.Cells(5).Value.ToString).Trim.Replace(",", "") & ",") 'Country name
                    strrecord.Append(gvrow.Cells(6).Value.ToString.Trim.Replace(",", "") & ",") ' Any other country required.
                    strrecord.Append(NullCheckString(gvrow.Cells(7).Value.ToString).Trim.Replace(",", "") & ",") '8 Flat / Door / Building
                    strrecord.Append(NullCheckString(gvrow.Cells(8).Value.ToString).Trim.Replace(",", "") & ",") '9 Road / Street / Block / Sector
                    strrecord.Append(NullCheckString(gvrow.Cells(9).Value.ToString).Trim & ",") ' Pincode
                    strrecord.Append(NullCheckString(gvrow.Cells(10).Value.ToString).Trim.Replace(",", "") & ",") '11 Post Office / villeger
                    strrecord.Append(NullCheckString(gvrow.Cells(11).Value.ToString).Trim.Replace(",", "") & ",") '12 Area/ Locality
                    strrecord.Append(NullCheckString(gvrow.Cells(12).Value.ToString).Trim.Replace(",", "") & ",") '13 Town/ City/State/District
                    strrecord.Append(NullCheckString(gvrow.Cells(13).Value.ToString).Trim.Replace(",", "") & ",") ' State Value
                    ' Cells 14 to 18 are copied trimmed but keep any commas they contain.
                    strrecord.Append(NullCheckString(gvrow.Cells(14).Value.ToString).Trim & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(15).Value.ToString).Trim & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(16).Value.ToString).Trim & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(17).Value.ToString).Trim & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(18).Value.ToString).Trim & ",")
                    ' The last field has no trailing comma, so each data line has exactly the 20
                    ' fields the captions name.
                    strrecord.Append(Format(CDate(gvrow.Cells(19).Value.ToString.Trim), "dd/MM/yyyy"))

                Next

            Else

                Dim iSerialNo As Integer = 1

                ' The older layout has 28 quoted headings, matched by the 28 fields appended per
                ' row below.
                sColumnHead = "Unique Identification No."
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Name of Assessee (Declarant)"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "PAN of the Assessee"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Aadhaar Number"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Status"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Sub-Status"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Previous year (P.Y.) (for which declaration is being made)"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Residential Status"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Country/Region"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Flat / Door / Building"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Road / Street / Block / Sector"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Pincode"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Post Office"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Area/ Locality"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "District"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "State"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Email"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Telephone No."
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Mobile No."
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Whether assessed to tax under the Income-tax Act, 1961"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "If yes, latest assessment year for which assessed"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Estimated income for which this declaration is made"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Estimated total income of the P.Y. (including income for which this declaration is made)"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Total No. of Form No. 15G filed"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Aggregate amount of income for which Form No.15G filed"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Date on which Declaration is received"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Amount of income paid"
                strrecord.Append("""" & sColumnHead & """,")

                sColumnHead = "Date on which the income has been paid/credited"
                strrecord.Append("""" & sColumnHead & """")

                '*********** Details ros -------------------------------

                sColumnHead = "Unique Identification No."
                ' Detail headings as in the Form 15H export.
                strrecordDetail.Append("""" & sColumnHead & """,")

                sColumnHead = "Identification number of relevant investment/account, etc."
                strrecordDetail.Append("""" & sColumnHead & """,")

                sColumnHead = "Nature of income"
                strrecordDetail.Append("""" & sColumnHead & """,")

                sColumnHead = "Section under which tax is deductible"
                strrecordDetail.Append("""" & sColumnHead & """,")

                sColumnHead = "Amount of income"
                strrecordDetail.Append("""" & sColumnHead & """")


                Dim nRow As Integer
                Dim Tan_deductor As String = ""
                Dim gvrow As DataGridViewRow
                For nRow = 0 To dgv15G.Rows.Count - 2
                    strrecord.Append(System.Environment.NewLine)
                    strrecordDetail.Append(System.Environment.NewLine)
                    gvrow = dgv15G.Rows(nRow)
                    ' The ID is the prefix letter, cell 0, the year, the last two digits of the
                    ' next year and the TAN, built as in CSVExport15H. The same ID opens the
                    ' detail line.
                    If CDbl(Global_Variable.Global_FYear) >= 2026 Then
                        strrecord.Append("D" & NullCheckString(gvrow.Cells(0).Value.ToString.Trim & Global_Variable.Global_FYear & Right((Val(Global_Variable.Global_FYear) + 1), 2) & Global_Variable.Global_TAN) & ",")  '1 Unique Identification No.
                        strrecordDetail.Append("D" & NullCheckString(gvrow.Cells(0).Value.ToString.Trim & Global_Variable.Global_FYear & Right((Val(Global_Variable.Global_FYear) + 1), 2) & Global_Variable.Global_TAN) & ",")  '1 Unique Identification No.
                    Else
                        strrecord.Append("G" & NullCheckString(gvrow.Cells(0).Value.ToString.Trim & Global_Variable.Global_FYear & Right((Val(Global_Variable.Global_FYear) + 1), 2) & Global_Variable.Global_TAN) & ",")  '1 Unique Identification No.
                        strrecordDetail.Append("G" & NullCheckString(gvrow.Cells(0).Value.ToString.Trim & Global_Variable.Global_FYear & Right((Val(Global_Variable.Global_FYear) + 1), 2) & Global_Variable.Global_TAN) & ",")  '1 Unique Identification No.

                    End If

                    strrecord.Append(NullCheckString(gvrow.Cells(1).Value.ToString).Trim & ",") '2Name of Assessee (Declarant)
                    strrecord.Append(NullCheckString(gvrow.Cells(2).Value.ToString).Trim & ",") '3 Permanent Account Number

                    If gvrow.Cells(3).Value = Nothing Then
                        strrecord.Append(",")
                    Else
                        Dim amtext As String = NullCheckString(gvrow.Cells(3).Value.ToString)
                        strrecord.AppendFormat(ChrW(31) + amtext + ",")
                    End If

                    ' "INDIVIDUAL" is normalised to "Individual"; other statuses are copied from
                    ' cell 4.
                    If gvrow.Cells(4).Value.ToString.Trim = "Individual" Or gvrow.Cells(4).Value.ToString.Trim = "INDIVIDUAL" Then
                        strrecord.Append("Individual,")
                    Else
                        strrecord.Append(NullCheckString(gvrow.Cells(4).Value.ToString).Trim & ",") '5 Status
                    End If

                    ' Sub-Status is left empty for Individual, BOI and HUF and taken from cell 5
                    ' for all other statuses.
                    If gvrow.Cells(4).Value.ToString.Trim = "Individual" Or gvrow.Cells(4).Value.ToString.Trim = "INDIVIDUAL" Or gvrow.Cells(4).Value.ToString.Trim = "BOI" Or gvrow.Cells(4).Value.ToString.Trim = "HUF" Then
                        Dim pnGen As String = ""
                        strrecord.Append(pnGen & ",") 'Sub-Status

                    Else
                        strrecord.Append(NullCheckString(gvrow.Cells(5).Value.ToString).Trim & ",") 'Sub-Status
                    End If
                    strrecord.Append(NullCheckString(gvrow.Cells(6).Value.ToString).Trim & ",") 'P.Y

                    ' A cell-7 value of "Resident" or "Non Resident" becomes the coded text. The
                    ' other comparisons in these conditions read cell 4. A value matching none of
                    ' them is copied from cell 7.
                    If gvrow.Cells(7).Value.ToString.Trim = "Resident" Or gvrow.Cells(4).Value.ToString.Trim = "RESIDENT" Or gvrow.Cells(4).Value.ToString.Trim = "RES - Resident" Then
                        strrecord.Append("RES - Resident" & ",") '8  Residential Status
                    ElseIf gvrow.Cells(7).Value.ToString.Trim = "Non Resident" Or gvrow.Cells(4).Value.ToString.Trim = UCase("NRI - Non Resident") Then
                        strrecord.Append("NRI - Non Resident" & ",") '8  Residential Status
                    Else
                        strrecord.Append(NullCheckString(gvrow.Cells(7).Value.ToString).Trim & ",") '8  Residential Status
                    End If

                    strrecord.Append(NullCheckString(gvrow.Cells(8).Value.ToString).Trim.Replace(",", "") & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(9).Value.ToString).Trim.Replace(",", "") & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(10).Value.ToString).Trim.Replace(",", "") & ",")
                    ' The Pincode heading is filled from cell 15, placed after the country and
                    ' street cells 8 to 10 and before cells 11 to 14.
                    strrecord.Append(NullCheckString(gvrow.Cells(15).Value.ToString).Trim & ",") '10 Pin Code
                    strrecord.Append(NullCheckString(gvrow.Cells(11).Value.ToString).Trim.Replace(",", "") & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(12).Value.ToString).Trim.Replace(",", "") & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(13).Value.ToString).Trim.Replace(",", "") & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(14).Value.ToString).Trim.Replace(",", "") & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(16).Value.ToString).Trim & ",")

                    Dim txtarea3 As String = ""
                    Dim txtarea4 As String = ""

                    ' Cells 17 and 18 go to NullCheckString directly rather than through ToString,
                    ' so a missing value gives "" here instead of an exception.
                    If gvrow.Cells(17).Value Is Nothing Then
                        txtarea3 = ""
                    ElseIf NullCheckString(gvrow.Cells(17).Value).Trim = "" Then
                        txtarea3 = ""
                    Else
                        txtarea3 = NullCheckString(gvrow.Cells(17).Value).Trim
                    End If

                    If gvrow.Cells(18).Value Is Nothing Then
                        txtarea4 = ""
                    ElseIf NullCheckString(gvrow.Cells(18).Value).Trim = "" Then
                        txtarea4 = ""
                    Else
                        txtarea4 = NullCheckString(gvrow.Cells(18).Value).Trim
                    End If


                    ' Cells 17 and 18 are joined with no separator into the single Telephone No.
                    ' field, so "022" and "2345678" give "0222345678".
                    strrecord.Append(NullCheckString(txtarea3 & txtarea4).Trim & ",")

                    strrecord.Append(NullCheckString(gvrow.Cells(19).Value.ToString).Trim & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(20).Value.ToString).Trim & ",")
                    ' Same "Select AY" rule as in the Form 15H export.
                    If NullCheckString(gvrow.Cells(21).Value.ToString).Trim.ToUpper = UCase("Select AY") Or NullCheckString(gvrow.Cells(21).Value.ToString).Trim.ToUpper = "" Then
                        strrecord.Append(",")
                    Else
                        strrecord.Append(NullCheckString(gvrow.Cells(21).Value.ToString).Trim & ",")
                    End If

                    strrecord.Append(NullCheckString(gvrow.Cells(22).Value.ToString).Trim & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(23).Value.ToString).Trim & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(24).Value.ToString).Trim & ",")
                    strrecord.Append(NullCheckString(gvrow.Cells(25).Value.ToString).Trim & ",")
                    ' The received and paid dates (cells 26 and 28) are quoted with two leading
                    ' spaces in dd-MMM-yyyy form, with the amount paid from cell 27 between them.
                    strrecord.Append("""  " & Format(CDate(gvrow.Cells(26).Value.ToString.Trim), "dd-MMM-yyyy") & """,")

                    strrecord.Append(NullCheckString((gvrow.Cells(27).Value.ToString).Trim).Trim & ",")
                    strrecord.Append("""  " & Format(CDate(gvrow.Cells(28).Value.ToString.Trim), "dd-MMM-yyyy") & """,")

                    strrecordDetail.Append(NullCheckString(gvrow.Cells(29).Value.ToString).Trim & ",") '3 Identification number of relevant  investment/account, etc.
                    strrecordDetail.Append(NullCheckString(gvrow.Cells(30).Value.ToString).Trim & ",") '3 Nature of income
                    ' The section field is "Sec ", cell 31, " - " and cell 30, in that order.
                    strrecordDetail.Append(NullCheckString("Sec " & gvrow.Cells(31).Value.ToString.Trim & " - " & gvrow.Cells(30).Value.ToString.Trim) & ",") ' Section under which tax is deductible
                    strrecordDetail.Append(NullCheckString(gvrow.Cells(32).Value.ToString).Trim) ' Amount of income

                Next

            End If
            ' The main file is written in either layout. The detail file is written only for years
            ' up to 2025, the layout that fills strrecordDetail.
            System.IO.File.WriteAllText(ExcelName, strrecord.ToString)

            If CDbl(Global_Variable.Global_FYear) <= 2025 Then
                Dim FName As String = IO.Path.GetFileName(ExcelName)
                System.IO.File.WriteAllText(ExcelName.Replace(FName, "Form15gIncomeDetails.csv"), strrecordDetail.ToString)
            End If

            Application.DoEvents()

            MessageBox.Show("Exported Successfully...")

        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Writes the grid to abc.csv in the application's startup folder, with every value quoted. The
    ''' heading line covers every column, but data lines stop at the second-last column, and all
    ''' RowCount rows are written. A Nothing cell makes ToString throw, leaving the method before
    ''' the file is written. No result is assigned, so the Boolean default False is returned.
    ''' </summary>
    Public Function ExportData(ByVal dgv As DataGridView) As Boolean
        Dim rTitle As New StringBuilder
        For j As Integer = 0 To dgv.ColumnCount - 1
            rTitle.Append("""" & dgv.Columns(j).HeaderText & """,")
        Next


        For i As Integer = 0 To dgv.RowCount - 1
            rTitle.Append(System.Environment.NewLine)
            For j As Integer = 0 To dgv.ColumnCount - 2
                rTitle.Append("""" & NullCheckString(dgv.Rows(i).Cells(j).Value.ToString) & """,")
            Next

        Next
        File.WriteAllText(Application.StartupPath & "\abc.csv", rTitle.ToString)
    End Function


    ''' <summary>
    ''' Maps a month number to its three-letter upper-case abbreviation. Val reads the leading
    ''' number, so "03" and "3" both give "MAR". A value outside 1 to 12, or non-numeric text,
    ''' leaves the result as Nothing.
    ''' </summary>
    Public Function GetMonthname(ByVal M As String) As String

        If Val(M) = 1 Then
            GetMonthname = "JAN"

        ElseIf Val(M) = 2 Then
            GetMonthname = "FEB"

        ElseIf Val(M) = 3 Then
            GetMonthname = "MAR"

        ElseIf Val(M) = 4 Then
            GetMonthname = "APR"

        ElseIf Val(M) = 5 Then
            GetMonthname = "MAY"

        ElseIf Val(M) = 6 Then
            GetMonthname = "JUN"

        ElseIf Val(M) = 7 Then
            GetMonthname = "JUL"

        ElseIf Val(M) = 8 Then
            GetMonthname = "AUG"

        ElseIf Val(M) = 9 Then
            GetMonthname = "SEP"

        ElseIf Val(M) = 10 Then
            GetMonthname = "OCT"

        ElseIf Val(M) = 11 Then
            GetMonthname = "NOV"

        ElseIf Val(M) = 12 Then
            GetMonthname = "DEC"

        End If
    End Function
    ''' <summary>
    ''' Fills a copy of the stored Form 15G or 15H template workbook with the grid and saves it as
    ''' ExcelName. The template is copied from the Import subfolder into the application folder and
    ''' opened there, so the stored template is not changed. CreateExcel fills the sheet through the
    ''' clipboard. Afterwards every process named EXCEL is killed, which is why the opening prompt
    ''' asks for Excel to be closed, and the working copy is deleted.
    ''' </summary>
    Public Sub ExcelExportFromTemplate(ByVal ImportObject As WebDataGridView, ByVal ExcelName As String)

        Dim Exp15G As New Excel.ApplicationClass
        Dim Bk15G As Excel.Workbook


        Try


            ' Answering No ends the method before any file is copied.
            If MsgBox(" Please ensure that excel program and all excel file are closed before exporting this file.", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, " Form 27 Export") = MsgBoxResult.No Then
                Exit Sub
            End If
            If Global_Variable.Global_FormType = "Form15G" Then

                FileCopy(My.Application.Info.DirectoryPath + "\Import\15G.xls", My.Application.Info.DirectoryPath & "\15G.xls")

                Bk15G = Exp15G.Workbooks.Open(My.Application.Info.DirectoryPath & "\15G.xls")

            Else
                FileCopy(My.Application.Info.DirectoryPath + "\Import\15H.xls", My.Application.Info.DirectoryPath & "\15H.xls")

                Bk15G = Exp15G.Workbooks.Open(My.Application.Info.DirectoryPath & "\15H.xls")
            End If

            Application.DoEvents()

            Dim sheet15G As Excel.Worksheet
            ' The template must contain a sheet named Sheet1. It is activated because CreateExcel
            ' pastes at the selection on the active sheet.
            sheet15G = Bk15G.Sheets("Sheet1")

            sheet15G.Activate()
            Application.DoEvents()

            StartWait()
            Application.DoEvents()


            CreateExcel(ImportObject, sheet15G)
            Application.DoEvents()

            Bk15G.SaveAs(ExcelName)
            Application.DoEvents()

            FinishWait()

            MsgBox("Exported Successfully")

            ' Setting the reference to Nothing does not end Excel. The loop below kills every
            ' process named EXCEL, including any the user opened.
            Exp15G = Nothing

            Dim objPsi As Process
            For Each objPsi In Process.GetProcessesByName("EXCEL")
                objPsi.Kill()
            Next

            If Global_Variable.Global_FormType = "Form15G" Then
                If File.Exists(My.Application.Info.DirectoryPath & "\15G.xls") = True Then
                    File.Delete(My.Application.Info.DirectoryPath & "\15G.xls")
                End If
            Else
                If File.Exists(My.Application.Info.DirectoryPath & "\15H.xls") = True Then
                    File.Delete(My.Application.Info.DirectoryPath & "\15H.xls")
                End If
            End If

        Catch ex As Exception
            ' On any exception all Excel processes are killed with no message, and the working
            ' copy of the template stays in the application folder.
            Dim objPsi As Process
            For Each objPsi In Process.GetProcessesByName("EXCEL")
                objPsi.Kill()
            Next

        End Try

        ' Collecting and waiting for finalizers releases the COM wrappers still held by this
        ' method.
        GC.Collect()
        GC.WaitForPendingFinalizers()

    End Sub

    ''' <summary>
    ''' Converts a cell value to text. DBNull and Nothing give "", a String is returned as is, a
    ''' Date uses its ToString, and a Boolean gives "1" or "0". The listed numeric types are rounded
    ''' to four decimals with trailing zeros dropped. Any other type, or an exception, gives "".
    ''' Callers that pass .Value.ToString always take the String branch.
    ''' </summary>
    Public Function NullCheckString(ByVal NewVal As Object) As String
        Try
            If NewVal Is System.DBNull.Value Then
                NullCheckString = ""
            ElseIf NewVal Is Nothing Then
                NullCheckString = ""
            ElseIf TypeOf NewVal Is String Then
                NullCheckString = CType(NewVal, String)
            ElseIf TypeOf NewVal Is Date Then
                NullCheckString = NewVal.ToString
            ElseIf TypeOf NewVal Is Boolean Then
                If NewVal = True Then
                    NullCheckString = "1"
                Else
                    NullCheckString = "0"
                End If
            ElseIf TypeOf NewVal Is Integer Or TypeOf NewVal Is Decimal Or TypeOf NewVal Is Long Or TypeOf NewVal Is Double Or TypeOf NewVal Is Single Or TypeOf NewVal Is Long Or TypeOf NewVal Is Integer Or TypeOf NewVal Is Short Then
                ' 12.345678 becomes "12.3457" with the pattern and 12.3457 after Val. 5 becomes
                ' "5.0000" and then 5, printed as "5".
                Dim dVal As Double = Val(NewVal)
                dVal = Val(dVal.ToString("#0.0000"))
                NullCheckString = dVal.ToString
            Else
                NullCheckString = ""
            End If
        Catch ex As Exception
            NullCheckString = ""
        End Try

    End Function

    ''' <summary>
    ''' Copies the grid to the clipboard as tab-separated text, one line per row, for pasting into
    ''' the template sheet.
    ''' </summary>
    Private Sub CopyDataToClipBoard(ByVal dgv As DataGridView)
        Dim strToCopy As New System.Text.StringBuilder
        Try
            For Each row As DataGridViewRow In dgv.Rows
                ' Rows whose first cell is blank take no line, so the rows after them move up in
                ' the pasted block.
                If NullCheckString(row.Cells(0).Value).Trim = "" Then
                    Continue For
                Else
                    Dim rowStr As String = ""
                    For colNum As Integer = 0 To row.Cells.Count - 1
                        ' Column 2 is upper-cased. Form 15G columns 4, 7 and 14 and the other
                        ' form's column 12 go through the code lookups, and the date columns (26
                        ' and 28, or 24 and 26) are rewritten as dd/MM/yyyy.
                        If Global_Variable.Global_FormType = "Form15G" Then
                            ' If reading or converting a cell throws, the empty Catch drops that
                            ' cell entirely, tab included. The cells after it then shift one
                            ' column left in the pasted row.
                            Try
                                If colNum = 2 Then
                                    rowStr += UCase(NullCheckString(row.Cells(colNum).Value)) & vbTab
                                ElseIf colNum = 4 Then
                                    rowStr += GetstatusCode(NullCheckString(row.Cells(colNum).Value)) & vbTab
                                ElseIf colNum = 7 Then
                                    rowStr += GetResidentStatus(NullCheckString(row.Cells(colNum).Value)) & vbTab
                                ElseIf colNum = 14 Then
                                    rowStr += GetstateCode(NullCheckString(row.Cells(colNum).Value)) & vbTab
                                ElseIf colNum = 26 Or colNum = 28 Then
                                    ' An empty date stays empty. A Nothing value throws on
                                    ' ToString, and that cell is dropped as described above.
                                    If row.Cells(colNum).Value.ToString = "" Then
                                        rowStr += NullCheckString(row.Cells(colNum).Value) & vbTab
                                    Else
                                        rowStr += CDate(NullCheckString(row.Cells(colNum).Value)).ToString("dd/MM/yyyy") & vbTab
                                    End If
                                Else
                                    rowStr += NullCheckString(row.Cells(colNum).Value) & vbTab
                                End If
                            Catch ex As Exception
                            End Try
                        Else
                            Try
                                If colNum = 2 Then
                                    rowStr += UCase(NullCheckString(row.Cells(colNum).Value)) & vbTab
                                ElseIf colNum = 12 Then
                                    rowStr += GetstateCode(NullCheckString(row.Cells(colNum).Value)) & vbTab
                                ElseIf colNum = 24 Or colNum = 26 Then
                                    If row.Cells(colNum).Value.ToString = "" Then
                                        rowStr += NullCheckString(row.Cells(colNum).Value) & vbTab
                                    Else
                                        rowStr += CDate(NullCheckString(row.Cells(colNum).Value)).ToString("dd/MM/yyyy") & vbTab
                                    End If
                                Else
                                    rowStr += NullCheckString(row.Cells(colNum).Value) & vbTab
                                End If
                            Catch ex As Exception
                            End Try

                        End If

                    Next
                    ' AppendLine ends each row with a line break, which Excel reads as the next
                    ' sheet row. Every cell, the last included, is followed by a tab.
                    strToCopy.AppendLine(rowStr)
                End If
            Next
        Catch ex As Exception
        End Try
        ' With no rows collected the text is empty and SetText throws. The call sits outside the
        ' Try blocks, so the exception reaches CreateExcel's handler and nothing is pasted.
        Clipboard.SetText(strToCopy.ToString)
    End Sub


    ''' <summary>
    ''' Puts the grid into the template sheet in three steps. The rows go onto the clipboard, cells
    ''' that are red in the grid are filled red on the sheet, and the clipboard is pasted starting
    ''' at A3, leaving template rows 1 and 2 as they were. Any exception is passed to CreateLog
    ''' rather than shown.
    ''' </summary>
    Private Sub CreateExcel(ByVal gv15G As WebDataGridView, ByRef ExlSheet As Excel.Worksheet, Optional ByVal ListFrom As String = "")
        Try
            CopyDataToClipBoard(gv15G)

            With ExlSheet
                ' Sheet row j matches grid row j - 3, so the range 3 To Rows.Count + 1 covers grid
                ' rows 0 to Rows.Count - 2. The coloring lines up with the pasted text only while
                ' no earlier grid row was left out for a blank first cell.
                For j As Integer = 3 To gv15G.Rows.Count + 1
                    For Kk = 1 To gv15G.Columns.Count
                        Dim BackColor As Boolean = False

                        ' This read sits outside the inner Try, so an error here jumps to the
                        ' outer Catch and the paste is not done.
                        BackColor = IIf(gv15G.Rows(j - 3).Cells(Kk - 1).Style.BackColor.Name = "Red", True, False)
                        Try


                            If BackColor = True Then
                                ExlSheet.Cells(j, Kk).Interior.Color = 255
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                Next

            End With


            ' Worksheet.Paste puts the clipboard at the current selection, so A3 has to be
            ' selected on the active sheet first.
            ExlSheet.Range("A3").Select()
            ExlSheet.Paste()
        Catch ex As Exception
            CreateLog(ex, "mdl_ExportExcel", "CreateExcek")
        End Try

    End Sub

    ''' <summary>
    ''' Builds a workbook with depreciation headings from the module-level ImportObject and saves it
    ''' to ExcelFileName. A grid is written from sheet row 4, under a three-row merged heading. A
    ''' spreadsheet control is copied cell by cell using Global_Excel_rows and Global_Excel_column.
    ''' Excel is started, saved and shut down in the same sequence as ExcelExport.
    ''' </summary>
    Public Sub ExcelExportSummary()

        'Open form to show export status
        Dim frm_Export As New Frm_Wait
        frm_Export.Show()

        Dim ExcelApp As New Excel.ApplicationClass
        Dim i, j, k, Start_col, Start_row As Integer

        ExcelApp.SheetsInNewWorkbook = 1

        'opening New Workbook
        Dim ExcelWorkBook As Excel.Workbook = ExcelApp.Workbooks.Add()

        Dim ExcelSheet As Excel.Worksheet

        Dim vValue As Object
        ExcelSheet = ExcelApp.Worksheets.Item(1)
        ExcelSheet.Select()

        If TypeOf ImportObject Is DataGridView Then
            Dim grv As DataGridView = ImportObject
            Dim iSchedule As Integer = 0


            Dim rowcount As Integer = 0
            ' Unlike ExcelExport, every grid row is exported here: rowcount = RowCount + 1, so
            ' RowCount = 4 gives j = 0 to 3. A one-row grv_page18_summary gets rowcount 2 and
            ' exports row 0, as the general rule would.
            If (ImportObject.RowCount = 1 And grv.Name = "grv_page18_summary") Then
                rowcount = 2

            Else
                rowcount = ImportObject.RowCount + 1
            End If


            Dim coloumncount As Double = ImportObject.ColumnCount - 1
            If grv.Name = "grv_page18_summary" Then
                coloumncount = coloumncount
            End If

            For j = 0 To rowcount - 2

                For k = 0 To coloumncount
                    Dim strval As String = ""

                    Try
                        strval = CType(grv.Rows(j).Cells(k).Value, String)

                    Catch ex As Exception
                        strval = ""
                    End Try


                    If grv.Name = "grv_page18_summary" Then

                        If k = 1 Then
                            Dim oRng As Excel.Range
                            oRng = DirectCast(ExcelSheet.Columns("B"), Excel.Range)

                            'Set column to Text Format
                            ExcelSheet.Cells(j + 2, k + 1).EntireColumn.NumberFormat = "@"
                            ' The text format covers the whole of column B, so the j + 2 row used
                            ' to reach it makes no difference. Values go to row j + 4, below
                            ' heading rows 1 to 3.
                            ExcelApp.Cells(j + 4, k + 1).Value = strval
                        Else
                            ExcelApp.Cells(j + 4, k + 1).Value = strval
                        End If
                    Else
                        ExcelApp.Cells(j + 4, k + 1).Value = strval
                    End If

                Next
            Next

            ' Heading layout: A to C and H to K each span rows 1 to 3, and "Additions" spans
            ' D1:G1. Below it, "Purchase Value(1)" spans D2:D3, and "Adjustment on account of"
            ' spans E2:G2, with its three items in E3 to G3.
            ExcelApp.Cells(1, 1).Value = "Description of asset/ block of assets"
            ExcelApp.Cells(1, 1).Font.Bold = True
            ExcelApp.Cells(1, 1).Font.color = RGB(0, 0, 190)
            ExcelApp.Cells(1, 1).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            ExcelApp.Cells(1, 1).WrapText = True

            ExcelApp.Cells(1, 4).Value = "Additions"
            ExcelApp.Cells(1, 4).Font.Bold = True
            ExcelApp.Cells(1, 4).Font.color = RGB(0, 0, 190)
            ExcelApp.Cells(1, 4).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            ExcelApp.Cells(1, 4).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter

            ExcelApp.Cells(2, 5).Value = "Adjustment on account of"
            ExcelApp.Cells(2, 5).Font.Bold = True
            ExcelApp.Cells(2, 5).Font.color = RGB(0, 0, 190)
            ExcelApp.Cells(2, 5).HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
            ExcelApp.Cells(2, 5).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter

            'Excel merging
            Dim oBook As Excel.Workbook
            oBook = ExcelApp.ActiveWorkbook
            ' When each range is merged, only its top-left cell holds a value, and that is the
            ' cell Merge keeps, so no heading text is lost. The remaining headings are written
            ' into top-left cells after merging.
            With oBook.Sheets(1)

                .Range("A1:A3").Select()
                .Range("A1:A3").Merge()
                .Range("B1:B3").Select()
                .Range("B1:B3").Merge()
                .Range("C1:C3").Select()
                .Range("C1:C3").Merge()
                .Range("D1:G1").Select()
                .Range("D1:G1").Merge()
                .Range("D2:D3").Select()
                .Range("D2:D3").Merge()
                .Range("E2:G2").Select()
                .Range("E2:G2").Merge()
                .Range("H1:H3").Select()
                .Range("H1:H3").Merge()
                .Range("I1:I3").Select()
                .Range("I1:I3").Merge()
                .Range("J1:J3").Select()
                .Range("J1:J3").Merge()
                .Range("K1:K3").Select()
                .Range("K1:K3").Merge()

            End With

            ExcelApp.Cells(1, 2).Value = "Rate of depriciation"
            ExcelApp.Cells(1, 2).Font.Bold = True
            ExcelApp.Cells(1, 2).Font.color = RGB(0, 0, 190)
            ExcelApp.Cells(1, 2).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            ExcelApp.Cells(1, 2).WrapText = True


            ExcelApp.Cells(1, 3).Value = "Opening WDV (A)"
            ExcelApp.Cells(1, 3).Font.Bold = True
            ExcelApp.Cells(1, 3).Font.color = RGB(0, 0, 190)
            ExcelApp.Cells(1, 3).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            ExcelApp.Cells(1, 3).WrapText = True

            ExcelApp.Cells(2, 4).Value = "Purchase Value(1)"
            ExcelApp.Cells(2, 4).Font.Bold = True
            ExcelApp.Cells(2, 4).Font.color = RGB(0, 0, 190)
            ExcelApp.Cells(2, 4).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            ExcelApp.Cells(2, 4).WrapText = True

            ExcelApp.Cells(3, 5).Value = "Modvat (2)"
            ExcelApp.Cells(3, 5).Font.Bold = True
            ExcelApp.Cells(3, 5).Font.color = RGB(0, 0, 190)

            ExcelApp.Cells(3, 6).Value = "Change in the rate of exchange(3)"
            ExcelApp.Cells(3, 6).Font.Bold = True
            ExcelApp.Cells(3, 6).Font.color = RGB(0, 0, 190)

            ExcelApp.Cells(3, 7).Value = "Subsidy or Grant (4)"
            ExcelApp.Cells(3, 7).Font.Bold = True
            ExcelApp.Cells(3, 7).Font.color = RGB(0, 0, 190)

            ExcelApp.Cells(1, 8).Value = "Total Value of Purchases (B) (1-2-3-4)"
            ExcelApp.Cells(1, 8).Font.Bold = True
            ExcelApp.Cells(1, 8).Font.color = RGB(0, 0, 190)
            ExcelApp.Cells(1, 8).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            ExcelApp.Cells(1, 8).WrapText = True

            ExcelApp.Cells(1, 9).Value = "Deductions(C)"
            ExcelApp.Cells(1, 9).Font.Bold = True
            ExcelApp.Cells(1, 9).Font.color = RGB(0, 0, 190)
            ExcelApp.Cells(1, 9).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            ExcelApp.Cells(1, 9).WrapText = True

            ExcelApp.Cells(1, 10).Value = "Depreciation allowable (D)"
            ExcelApp.Cells(1, 10).Font.Bold = True
            ExcelApp.Cells(1, 10).Font.color = RGB(0, 0, 190)
            ExcelApp.Cells(1, 10).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            ExcelApp.Cells(1, 10).WrapText = True

            ExcelApp.Cells(1, 11).Value = "Writtendown value at the end of the year (A+B-C-D)"
            ExcelApp.Cells(1, 11).Font.Bold = True
            ExcelApp.Cells(1, 11).Font.color = RGB(0, 0, 190)
            ExcelApp.Cells(1, 11).VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
            ExcelApp.Cells(1, 11).WrapText = True

        ElseIf TypeOf ImportObject Is AxOWC.AxSpreadsheet Then

            ' This branch merges nothing; cell (j, k) of the control is copied to row j, column k
            ' of the new sheet.
            Dim Col As Integer = Global_Excel_column
            Dim Row As Integer = Global_Excel_rows
            Dim CHAR_Col As Integer
            For j = 1 To Row
                ' Column letters come from Chr(65 + k - 1), so k = 1 with j = 2 reads "A2" and k =
                ' 3 reads "C2". Only 26 letters are reachable. From k = 27 the address is not a
                ' column, the read throws, and the cell is written empty.
                CHAR_Col = 65
                For k = 1 To Col
                    Dim strVal As String = ""
                    Try

                        ' The cell's Formula is copied rather than its displayed value, so a
                        ' formula cell arrives in the new workbook as a formula.
                        strVal = ImportObject.ActiveSheet.Range(Chr(CHAR_Col) & j).Formula
                    Catch ex As Exception
                        strVal = ""
                    End Try

                    ExcelApp.Cells(j, k).Value = strVal
                    CHAR_Col = CHAR_Col + 1
                Next
            Next

        End If

        ' Widths for the eleven summary columns A to K.
        ExcelApp.Columns("A:A").ColumnWidth = 22
        ExcelApp.Columns("B:B").ColumnWidth = 12
        ExcelApp.Columns("C:C").ColumnWidth = 15
        ExcelApp.Columns("D:D").ColumnWidth = 15
        ExcelApp.Columns("E:E").ColumnWidth = 15
        ExcelApp.Columns("F:F").ColumnWidth = 15
        ExcelApp.Columns("G:G").ColumnWidth = 15
        ExcelApp.Columns("H:H").ColumnWidth = 15
        ExcelApp.Columns("I:I").ColumnWidth = 15
        ExcelApp.Columns("J:J").ColumnWidth = 20
        ExcelApp.Columns("K:K").ColumnWidth = 20

        'Saving to selected file
        ExcelApp.ActiveWorkbook.SaveAs(ExcelFileName)
        ' Same shutdown sequence as ExcelExport: release the sheet, close with save, quit, then
        ' collect so the Excel process can end.
        Marshal.ReleaseComObject(ExcelSheet)
        ExcelSheet = Nothing
        ExcelApp.ActiveWorkbook.Close(True)
        ExcelApp.Quit()
        ExcelApp = Nothing

        GC.Collect()
        GC.WaitForPendingFinalizers()


        'End of export
        frm_Export.Close()

        MessageBox.Show("Export Completed Sucessfully.", "Export to Excel", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

End Module
