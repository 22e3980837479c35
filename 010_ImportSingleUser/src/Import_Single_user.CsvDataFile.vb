' Builds a comma-separated text file from the rows of a source dataset, laid out by the column
' list of the same table in the multiuser company database. GetDataset_Multiuser supplies that
' target table, whose columns set the heading and the field order, while each value is read by
' name from the source row. Three tables can leave out a column the source may lack:
' TAXATION_115BAC for mstpartyext, Regime for YearlyCompReport, and panstatus/Pan_Status for
' PANinfo. sectiondetail exports only rows with a positive PartyId. The text goes to
' TmpCSVData.csv under Glb_TDSPath only when at least one line was built, and any failure is added
' to Glb_ErrorList and passed to CreateLog.
Imports System.IO
Imports System.Data.OleDb
Imports System.Text

Partial Public Class Import_Single_user
    Inherits System.Windows.Forms.Form
    '------------For export data into .CSV file-----------
    Private Function CreateDataCSVfile(ByRef DS_Single As DataSet, TableName As String, DataBaseComp As String, Fyear As Integer) As Boolean
        ' Every field, heading names included, is followed by this separator, so every line ends
        ' with a trailing comma; for target columns A, DEC and B the heading reads A,Decc,B,.
        Dim Comma As String = ","
        ' Set once the heading has been appended, so the heading appears exactly once, directly
        ' above the first data row; when no data row is produced, no heading is written either.
        Dim HeadingAdded As Boolean = False

        ' Collects the heading and every data line for the whole table; its final length decides
        ' whether the file is written at all.
        Dim StrBuilder As New StringBuilder
        Dim AL As New ArrayList
        Dim StrArray1(), StrArray2() As String
        Dim CellValues As String
        Dim ColumnsList As String
        Dim DSMultiuser As New DataSet
        ' True when the source table carries the optional tax column (TAXATION_115BAC for
        ' mstpartyext, Regime for YearlyCompReport); when False, that target column is left out of
        ' both the heading and the rows, because the source row has no value to give it.
        Dim is_Taxation_115BAC As Boolean = False
        ' Same role for PANinfo: True when the source has a panstatus column; when False, both
        ' panstatus and Pan_Status are dropped from the output.
        Dim is_panstatus As Boolean = False

        ' The column probe has its own handler that ignores every error, so a source dataset
        ' without a table leaves both flags False; the export step below then hits the same
        ' problem and logs it.
        Try

            ' Table names are compared case-insensitively: both sides are lowered, and TableName
            ' is trimmed first.
            If TableName.Trim.ToLower = "mstpartyext".ToLower Then
                For Each Col As DataColumn In DS_Single.Tables(0).Columns
                    ' The test runs on the source columns, not the target ones, so the flag
                    ' records whether the incoming data can supply this column.
                    If Col.ColumnName.ToString.ToLower = "TAXATION_115BAC".ToLower Then
                        is_Taxation_115BAC = True
                    End If
                Next
            End If

            ' YearlyCompReport uses the same flag for its Regime column.
            If TableName.Trim.ToLower = "YearlyCompReport".ToLower Then
                For Each Col As DataColumn In DS_Single.Tables(0).Columns
                    If Col.ColumnName.ToString.ToLower = "Regime".ToLower Then
                        is_Taxation_115BAC = True
                    End If
                Next
            End If
            ' Only panstatus is probed here, so a source that has Pan_Status but no panstatus
            ' still leaves the flag False.
            If TableName.Trim.ToLower = "PANinfo".ToLower Then
                For Each Col As DataColumn In DS_Single.Tables(0).Columns
                    If Col.ColumnName.ToString.ToLower = "panstatus".ToLower Then
                        is_panstatus = True
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        ' The export proper. Any exception in here, including a row lookup of a column name the
        ' source lacks, skips the file write and is reported by the handler at the end.
        Try

            ' Only the schema of this result is used, through Tables(0).Columns: the target
            ' table's column set, from the database named by DataBaseComp, fixes which fields are
            ' written and in what order. Its rows are never read.
            DSMultiuser = GetDataset_Multiuser("Select  * From " & TableName, TableName, DataBaseComp)
            ' Starts empty so each branch can build the heading by appending one
            ' name-plus-separator pair per column.
            ColumnsList = ""

            ' mstpartyext: if the source lacks TAXATION_115BAC, that target column is dropped from
            ' both the heading and the rows; otherwise every target column is written.
            If TableName.Trim.ToLower = "mstpartyext".ToLower Then

                ' The heading is built only when the query returned a table. The row loop below
                ' reads Tables(0) of the target without this check.
                If DSMultiuser.Tables.Count > 0 Then
                    '--------------- Created the Columns Headings in CSV file

                    For Cols As Integer = 0 To DSMultiuser.Tables(0).Columns.Count - 1
                        If is_Taxation_115BAC Then
                            ' A target column named DEC is written in the heading as Decc; every
                            ' branch of this method does the same.
                            If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DEC" Then
                                ColumnsList = ColumnsList + "Decc" + Comma
                            Else
                                ' With TAXATION_115BAC present in the source, every target column
                                ' gets a heading, that one included.
                                ColumnsList = ColumnsList + DSMultiuser.Tables(0).Columns(Cols).ColumnName + Comma
                            End If
                        Else
                            If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DEC" Then
                                ColumnsList = ColumnsList + "Decc" + Comma
                            Else
                                ' The empty Then branch is intentional: the TAXATION_115BAC column
                                ' gets no heading when the source cannot fill it.
                                If DSMultiuser.Tables(0).Columns(Cols).ColumnName.ToString.ToLower = "TAXATION_115BAC".ToLower Then
                                Else
                                    ColumnsList = ColumnsList + DSMultiuser.Tables(0).Columns(Cols).ColumnName + Comma
                                End If
                            End If
                        End If

                    Next
                End If

                ' One CSV line per source row, in source order. Fields come from walking the
                ' target columns, so each line lines up with the heading.
                For Each row As DataRow In DS_Single.Tables(0).Rows
                    '---------------- Created the Rows in CSV file
                    CellValues = ""

                    For Cols As Integer = 0 To DSMultiuser.Tables(0).Columns.Count - 1
                        ' The rows split on the same flag as the heading, so the number of fields
                        ' matches the number of heading names.
                        If is_Taxation_115BAC Then
                            ' A target column named DECC takes its value from the source column
                            ' DEC, with any embedded commas turned into spaces.
                            If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DECC" Then
                                CellValues = CellValues + NullCheckString(row.Item("DEC")).Replace(",", " ") + Comma
                            Else
                                ' A single space from NullCheckString is treated here as no value.
                                ' For a DateTime target column it is written as " 0, ", a literal
                                ' that already contains its separator.
                                If NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " And (DSMultiuser.Tables(0).Columns(Cols).DataType.Name.ToString.ToLower = "datetime") Then
                                    CellValues = CellValues + " 0, "
                                ElseIf NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " Then
                                    ' Any other missing value becomes whatever getDSDataType
                                    ' returns for the target column's data type. The field is
                                    ' still emitted, so the line keeps its column count.
                                    CellValues = CellValues + getDSDataType(DSMultiuser.Tables(0).Columns(Cols).DataType) + Comma
                                ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                    ' A value whose source column is DateTime goes through
                                    ' StrDateFormtQuery. This test reads the source column's type,
                                    ' while the empty-value test above reads the target's.
                                    CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                                ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                    CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                                ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                    CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma

                                Else
                                    ' Plain values keep their text, but commas become spaces so
                                    ' they cannot split the field: "A, B" is written as "A  B".
                                    CellValues = CellValues + NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)).Replace(",", " ") + Comma
                                End If
                            End If
                        Else
                            ' Without TAXATION_115BAC in the source, this target column adds
                            ' nothing to the line, matching the heading that also left it out.
                            If DSMultiuser.Tables(0).Columns(Cols).ColumnName.ToString.ToLower = "TAXATION_115BAC".ToLower Then
                            Else
                                If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DECC" Then
                                    ' This applies the same DEC-to-DECC source mapping, here on
                                    ' the path where the optional column is skipped.
                                    CellValues = CellValues + NullCheckString(row.Item("DEC")).Replace(",", " ") + Comma
                                Else
                                    ' The empty-value and date rules match the flagged path above.
                                    ' Only the skipped column differs.
                                    If NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " And (DSMultiuser.Tables(0).Columns(Cols).DataType.Name.ToString.ToLower = "datetime") Then
                                        CellValues = CellValues + " 0, "
                                    ElseIf NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " Then
                                        CellValues = CellValues + getDSDataType(DSMultiuser.Tables(0).Columns(Cols).DataType) + Comma
                                    ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                        CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                                    ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                        CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                                    ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                        CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma

                                    Else
                                        CellValues = CellValues + NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)).Replace(",", " ") + Comma
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' The heading goes in just before the first row's line. HeadingAdded keeps it
                    ' from repeating, and an empty ColumnsList (no target table) writes no
                    ' heading.
                    If ColumnsList.Length > 0 Then
                        If HeadingAdded = False Then
                            StrBuilder.AppendLine(ColumnsList)
                            HeadingAdded = True
                        End If
                    End If
                    ' A line is appended only if at least one field was produced. Every processed
                    ' column adds a separator, so any non-empty column set yields a line.
                    If CellValues.Length > 0 Then
                        StrBuilder.AppendLine(CellValues)
                        CellValues = ""
                    End If
                Next

            ElseIf TableName.Trim.ToLower = "YearlyCompReport".ToLower Then

                ' YearlyCompReport follows the mstpartyext pattern, with Regime as the optional
                ' column.
                If DSMultiuser.Tables.Count > 0 Then
                    '--------------- Created the Columns Headings in CSV file

                    For Cols As Integer = 0 To DSMultiuser.Tables(0).Columns.Count - 1
                        If is_Taxation_115BAC Then
                            If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DEC" Then
                                ColumnsList = ColumnsList + "Decc" + Comma
                            Else
                                ColumnsList = ColumnsList + DSMultiuser.Tables(0).Columns(Cols).ColumnName + Comma
                            End If
                        Else
                            If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DEC" Then
                                ColumnsList = ColumnsList + "Decc" + Comma
                            Else
                                ' Regime gets no heading when the source has no such column.
                                If DSMultiuser.Tables(0).Columns(Cols).ColumnName.ToString.ToLower = "Regime".ToLower Then
                                Else
                                    ColumnsList = ColumnsList + DSMultiuser.Tables(0).Columns(Cols).ColumnName + Comma
                                End If
                            End If
                        End If

                    Next
                End If

                For Each row As DataRow In DS_Single.Tables(0).Rows
                    '---------------- Created the Rows in CSV file
                    CellValues = ""

                    For Cols As Integer = 0 To DSMultiuser.Tables(0).Columns.Count - 1
                        ' Here the DECC test comes before the flag test, so the DEC source value
                        ' is mapped whether or not the source has Regime.
                        If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DECC" Then
                            CellValues = CellValues + NullCheckString(row.Item("DEC")).Replace(",", " ") + Comma
                        ElseIf is_Taxation_115BAC Then
                            ' Source with Regime: every remaining target column goes through the
                            ' usual empty, date and comma rules.
                            If NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " And (DSMultiuser.Tables(0).Columns(Cols).DataType.Name.ToString.ToLower = "datetime") Then
                                CellValues = CellValues + " 0, "
                            ElseIf NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " Then
                                CellValues = CellValues + getDSDataType(DSMultiuser.Tables(0).Columns(Cols).DataType) + Comma
                            ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                            ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                            ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma

                            Else
                                CellValues = CellValues + NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)).Replace(",", " ") + Comma
                            End If
                        Else
                            ' Source without Regime: the target Regime column is skipped, so the
                            ' line keeps the heading's field count.
                            If DSMultiuser.Tables(0).Columns(Cols).ColumnName.ToString.ToLower = "Regime".ToLower Then
                            Else
                                If NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " And (DSMultiuser.Tables(0).Columns(Cols).DataType.Name.ToString.ToLower = "datetime") Then
                                    CellValues = CellValues + " 0, "
                                ElseIf NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " Then
                                    CellValues = CellValues + getDSDataType(DSMultiuser.Tables(0).Columns(Cols).DataType) + Comma
                                ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                    CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                                ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                    CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                                ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                    CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma

                                Else
                                    CellValues = CellValues + NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)).Replace(",", " ") + Comma
                                End If
                            End If
                        End If
                    Next

                    ' The heading is added once, before the first YearlyCompReport data line.
                    If ColumnsList.Length > 0 Then
                        If HeadingAdded = False Then
                            StrBuilder.AppendLine(ColumnsList)
                            HeadingAdded = True
                        End If
                    End If
                    If CellValues.Length > 0 Then
                        StrBuilder.AppendLine(CellValues)
                        CellValues = ""
                    End If
                Next

            ElseIf TableName.Trim.ToLower = "PANinfo".ToLower Then

                ' PANinfo: the optional column has two spellings, both handled by the single
                ' panstatus flag.
                If DSMultiuser.Tables.Count > 0 Then
                    '--------------- Created the Columns Headings in CSV file
                    For Cols As Integer = 0 To DSMultiuser.Tables(0).Columns.Count - 1
                        If is_panstatus Then
                            If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DEC" Then
                                ColumnsList = ColumnsList + "Decc" + Comma
                            Else
                                ColumnsList = ColumnsList + DSMultiuser.Tables(0).Columns(Cols).ColumnName + Comma
                            End If
                        Else
                            If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DEC" Then
                                ColumnsList = ColumnsList + "Decc" + Comma
                            Else
                                ' Both panstatus and Pan_Status are dropped from the heading when
                                ' the source has no panstatus column. A target DEC column is still
                                ' headed Decc.
                                If DSMultiuser.Tables(0).Columns(Cols).ColumnName.ToString.ToLower <> "panstatus".ToLower And DSMultiuser.Tables(0).Columns(Cols).ColumnName.ToString.ToLower <> "Pan_Status".ToLower Then
                                    ColumnsList = ColumnsList + DSMultiuser.Tables(0).Columns(Cols).ColumnName + Comma
                                End If
                            End If
                        End If
                    Next
                End If

                For Each row As DataRow In DS_Single.Tables(0).Rows
                    '---------------- Created the Rows in CSV file
                    CellValues = ""

                    For Cols As Integer = 0 To DSMultiuser.Tables(0).Columns.Count - 1


                        ' Source with panstatus: every target column is written, with the usual
                        ' DECC mapping and empty-value rules.
                        If is_panstatus Then
                            If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DECC" Then
                                CellValues = CellValues + NullCheckString(row.Item("DEC")).Replace(",", " ") + Comma
                            Else
                                If NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " And (DSMultiuser.Tables(0).Columns(Cols).DataType.Name.ToString.ToLower = "datetime") Then
                                    CellValues = CellValues + " 0, "
                                ElseIf NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " Then
                                    CellValues = CellValues + getDSDataType(DSMultiuser.Tables(0).Columns(Cols).DataType) + Comma
                                ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                    CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                                ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                    CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                                ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                    CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma

                                Else
                                    CellValues = CellValues + NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)).Replace(",", " ") + Comma
                                End If
                            End If
                        Else
                            ' The same two names are skipped in the rows. Here the test wraps the
                            ' DECC mapping as well, and the line's field count still matches the
                            ' heading.
                            If DSMultiuser.Tables(0).Columns(Cols).ColumnName.ToString.ToLower <> "panstatus".ToLower And DSMultiuser.Tables(0).Columns(Cols).ColumnName.ToString.ToLower <> "Pan_Status".ToLower Then
                                If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DECC" Then
                                    CellValues = CellValues + NullCheckString(row.Item("DEC")).Replace(",", " ") + Comma
                                Else
                                    If NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " And (DSMultiuser.Tables(0).Columns(Cols).DataType.Name.ToString.ToLower = "datetime") Then
                                        CellValues = CellValues + " 0, "
                                    ElseIf NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " Then
                                        CellValues = CellValues + getDSDataType(DSMultiuser.Tables(0).Columns(Cols).DataType) + Comma
                                    ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                        CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                                    ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                        CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                                    ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                        CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma

                                    Else
                                        CellValues = CellValues + NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)).Replace(",", " ") + Comma
                                    End If
                                End If
                            End If
                        End If


                    Next

                    ' The heading is added once, just before the first PANinfo data line.
                    If ColumnsList.Length > 0 Then
                        If HeadingAdded = False Then
                            StrBuilder.AppendLine(ColumnsList)
                            HeadingAdded = True
                        End If
                    End If
                    If CellValues.Length > 0 Then
                        StrBuilder.AppendLine(CellValues)
                        CellValues = ""
                    End If
                Next

            ElseIf TableName.Trim.ToLower = "sectiondetail".ToLower Then
                ' sectiondetail exports only the source rows whose PartyId is above 0, selected
                ' with a DataTable.Select filter expression. Rows with PartyId 0 or below are left
                ' out.
                Dim SecRow() As DataRow = DS_Single.Tables(0).Select("PartyId >0")

                ' With no matching rows nothing is added for this table, so neither heading nor
                ' file is produced.
                If SecRow.Length > 0 Then
                    '--------------- Created the Columns Headings in CSV file
                    For Cols As Integer = 0 To DSMultiuser.Tables(0).Columns.Count - 1
                        If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DEC" Then
                            ColumnsList = ColumnsList + "Decc" + Comma
                        Else
                            ColumnsList = ColumnsList + DSMultiuser.Tables(0).Columns(Cols).ColumnName + Comma
                        End If
                    Next

                    ' The loop walks the filtered array rather than the whole table, so the output
                    ' order is the order Select returns.
                    For Each row As DataRow In SecRow
                        '---------------- Created the Rows in CSV file
                        CellValues = ""

                        For Cols As Integer = 0 To DSMultiuser.Tables(0).Columns.Count - 1
                            ' Each field follows the same rules as the other branches: DEC feeds
                            ' DECC, missing values get a placeholder, source dates are
                            ' reformatted, and commas become spaces.
                            If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DECC" Then
                                CellValues = CellValues + NullCheckString(row.Item("DEC")).Replace(",", " ") + Comma
                            Else
                                If NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " And (DSMultiuser.Tables(0).Columns(Cols).DataType.Name.ToString.ToLower = "datetime") Then
                                    CellValues = CellValues + " 0, "
                                ElseIf NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " Then
                                    CellValues = CellValues + getDSDataType(DSMultiuser.Tables(0).Columns(Cols).DataType) + Comma
                                ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                    CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                                ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                    CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                                ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                    CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma

                                Else
                                    CellValues = CellValues + NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)).Replace(",", " ") + Comma
                                End If
                            End If
                        Next

                        ' The heading is emitted once, ahead of the first selected row.
                        If ColumnsList.Length > 0 Then
                            If HeadingAdded = False Then
                                StrBuilder.AppendLine(ColumnsList)
                                HeadingAdded = True
                            End If
                        End If
                        If CellValues.Length > 0 Then
                            StrBuilder.AppendLine(CellValues)
                            CellValues = ""
                        End If
                    Next
                End If

            Else

                ' Any other table: every target column is written, using the same DEC/DECC mapping
                ' and empty-value rules as above.
                If DSMultiuser.Tables.Count > 0 Then
                    '--------------- Created the Columns Headings in CSV file
                    For Cols As Integer = 0 To DSMultiuser.Tables(0).Columns.Count - 1
                        If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DEC" Then
                            ColumnsList = ColumnsList + "Decc" + Comma
                        Else
                            ColumnsList = ColumnsList + DSMultiuser.Tables(0).Columns(Cols).ColumnName + Comma
                        End If
                    Next
                End If

                ' Each source row must have a column for every target column name. A missing one
                ' throws from row.Item and sends control to the handler below, so no file is
                ' written for that table.
                For Each row As DataRow In DS_Single.Tables(0).Rows
                    '---------------- Created the Rows in CSV file
                    CellValues = ""

                    For Cols As Integer = 0 To DSMultiuser.Tables(0).Columns.Count - 1
                        ' A target DECC column reads the source's DEC column instead of a column
                        ' of its own name.
                        If DSMultiuser.Tables(0).Columns(Cols).ColumnName.Trim.ToUpper = "DECC" Then
                            CellValues = CellValues + NullCheckString(row.Item("DEC")).Replace(",", " ") + Comma
                        Else
                            ' A DateTime target column with no value becomes " 0, "; other missing
                            ' values get getDSDataType's result.
                            If NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " And (DSMultiuser.Tables(0).Columns(Cols).DataType.Name.ToString.ToLower = "datetime") Then
                                CellValues = CellValues + " 0, "
                            ElseIf NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)) = " " Then
                                CellValues = CellValues + getDSDataType(DSMultiuser.Tables(0).Columns(Cols).DataType) + Comma
                            ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                            ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma
                            ElseIf DS_Single.Tables(0).Columns(DSMultiuser.Tables(0).Columns(Cols).ColumnName).DataType.Name.ToString.ToLower = "datetime" Then
                                CellValues = CellValues & StrDateFormtQuery(NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName))) & Comma

                            Else
                                CellValues = CellValues + NullCheckString(row.Item(DSMultiuser.Tables(0).Columns(Cols).ColumnName)).Replace(",", " ") + Comma
                            End If
                        End If
                    Next

                    ' The heading is added once, before the first data line of the generic export.
                    If ColumnsList.Length > 0 Then
                        If HeadingAdded = False Then
                            StrBuilder.AppendLine(ColumnsList)
                            HeadingAdded = True
                        End If
                    End If
                    If CellValues.Length > 0 Then
                        StrBuilder.AppendLine(CellValues)
                        CellValues = ""
                    End If
                Next
            End If

            ' Nothing is written when no line was built, so an empty source leaves any earlier
            ' TmpCSVData.csv on disk unchanged.
            If StrBuilder.Length > 0 Then
                ' Append is False, so each successful call replaces TmpCSVData.csv in the
                ' Glb_TDSPath folder with this table's lines only.
                Dim sw As New StreamWriter(Glb_TDSPath & "\" & "TmpCSVData.csv", False)
                ' Writes the heading followed by one line per exported row, exactly as collected
                ' above.
                sw.Write(StrBuilder)
                ' Closing flushes the buffered text to disk and releases the file before the next
                ' table's call rewrites it.
                sw.Close()
                sw.Dispose()
            End If

        Catch ex As Exception
            ' Each failure adds one line to the running error list. It names the financial year as
            ' Fyear followed by Fyear + 1 (the addition happens before the join, because + binds
            ' tighter than &), plus the company, the multiuser database, the table and the
            ' single-user source.
            Glb_ErrorList = Glb_ErrorList & "F.Y : " & Fyear & "-" & Fyear + 1 & " - Company Name : " & strCompname.Trim.ToUpper & " , Multiuser TDSComp :" & DataBaseComp & " , TableName :" & TableName & " , SingleUser TDS Com : " & Glb_SingleUserTdscom & Environment.NewLine
            ' Records the exception text with this form's name and a tag giving the method, the
            ' multiuser database, the table and the single-user source, so the failing table can
            ' be traced.
            CreateLog(ex.Message, Me.Name, "CreateDataCSVfile ,Multiuser TDSComp :" & DataBaseComp & " , TableName :" & TableName & " , SingleUser TDS Com :" & Glb_SingleUserTdscom)
        End Try
    End Function

    '----------------------End-----------------------

End Class
