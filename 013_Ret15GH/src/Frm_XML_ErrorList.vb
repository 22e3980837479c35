''' <summary>
''' Collects XML error entries into a list view, one row per entry, for display and counting.
''' Callers clear the list with InitErrorList, add rows through AddErrorRow and read the total with
''' GetTotalError. AddErrorRow fills its tag column from the shared Parent_TAG value and clears it
''' after use. Mouse movement over the list tracks which column lies under the pointer, and Escape
''' closes the form.
''' </summary>
Public Class Frm_XML_ErrorList

    ''' <summary>
    ''' Index of the list column under the mouse, refreshed on every mouse move over the list.
    ''' </summary>
    Private Current_Column As Integer

    Private Sub Frm_XML_ErrorList_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Public Function InitErrorList()
        LVW_XML_Error.Items.Clear()
    End Function

    Public Function AddErrorRow(ByVal ER_Line As String, ByVal ER_Position As String, ByVal ER_XMLtag As String, ByVal ER_Value As String, ByVal ER_Type As String, ByVal OutFormName As String, ByVal OutFieldName As String, ByVal OutFormDetail As String, ByVal OutFieldDetail As String)
        ' A row is added only when an error type is given, so an empty ER_Type drops the call
        ' without any effect; ER_Type itself never appears in the row.
        If ER_Type <> "" Then
            Dim NewRow = LVW_XML_Error.Items.Add(ER_Line)
            NewRow.SubItems.Add(ER_Position)
            NewRow.SubItems.Add(Parent_TAG)
            ' Parent_TAG is used once per row, so the next row gets an empty tag column unless the
            ' caller sets it again.
            Parent_TAG = ""

            If IsDate(ER_Value) Then
                ' Assumes a year-first value such as yyyy-MM-dd: the last two characters,
                ' characters 6 to 7 and the first four are reordered into dd/MM/yyyy.
                ER_Value = Strings.Right(ER_Value, 2) + "/" + Mid(ER_Value, 6, 2) + "/" + Strings.Left(ER_Value, 4)
            End If

            NewRow.SubItems.Add(ER_Value)
            NewRow.SubItems.Add(OutFormName)
            NewRow.SubItems.Add(ER_XMLtag)

            ' Shades rows with odd indexes (1, 3, 5 and so on) to give alternating stripes.
            If NewRow.Index Mod 2 <> 0 Then
                NewRow.BackColor = Color.Gainsboro
            End If
        End If
    End Function

    Private Sub LVW_XML_Error_MouseMove(sender As Object, e As MouseEventArgs) Handles LVW_XML_Error.MouseMove
        Current_Column = GetColumn(e.X)
    End Sub

    Public Function GetColumn(X_Pos As Long)
        Dim TotalWidth As Long
        TotalWidth = 0
        ' Adds column widths from left to right until X falls inside one; with widths 100 and 80,
        ' X = 130 passes 100 but is below 180, so the result is column 1.
        For I% = 0 To LVW_XML_Error.Columns.Count - 1
            TotalWidth = TotalWidth + LVW_XML_Error.Columns(I).Width
            If X_Pos < TotalWidth Then
                GetColumn = I
                Exit For
            End If
        Next I
    End Function

    Public Function GetTotalError() As Integer
        GetTotalError = LVW_XML_Error.Items.Count
    End Function

    Private Sub Frm_XML_ErrorList_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub LVW_XML_Error_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LVW_XML_Error.SelectedIndexChanged

    End Sub
End Class
