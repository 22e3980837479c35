' Holds the ministry list loaded by BLL_Ministry.getData, with no filter beyond the database name,
' and walks it with a two-way cursor. Data_Ministry mirrors the row at row_Ministry. MoveNext and
' MovePrevious shift the index, RemoveMinistry deletes the row at it, and addMinistry appends the
' field's object.
Imports Entity
Imports BLL
Public Class CTRL_Ministry
    Dim bll_Ministry As New BLL_Ministry
    Dim alist_Ministry As New System.Collections.ArrayList
    Public Data_Ministry As New Ministry
    Dim row_Ministry As Double

    Public Sub getData(ByVal DatabaseName As String)
        row_Ministry = 0
        bll_Ministry.getData(alist_Ministry, DatabaseName)
        Try
            Data_Ministry = alist_Ministry.Item(row_Ministry)
        Catch ex As Exception
            Data_Ministry = New Ministry
        End Try
    End Sub
    Public Function CountMinistry() As Double
        Try
            CountMinistry = alist_Ministry.Count
        Catch ex As Exception
        End Try
    End Function
    Public Function RemoveMinistry() As Boolean
        Try
            ' Only the list changes: row_Ministry and Data_Ministry stay as they were. The index
            ' now points at what was the next row, and the field still holds the removed object.
            alist_Ministry.RemoveAt(row_Ministry)
            RemoveMinistry = True
        Catch ex As Exception
            RemoveMinistry = False
        End Try
    End Function
    Public Function MoveNextMinistry() As Boolean
        Try
            row_Ministry += 1
            Data_Ministry = alist_Ministry.Item(row_Ministry)
            MoveNextMinistry = True
        Catch ex As Exception
            MoveNextMinistry = False
        End Try
    End Function
    Public Function MovePreviousMinistry() As Boolean
        Try
            ' Stepping back from row 0 gives -1, which is clamped to 0, so the first row is
            ' reloaded and True is returned. False comes only when Item fails, as on an empty
            ' list.
            row_Ministry -= 1
            If row_Ministry < 0 Then
                row_Ministry = 0
            End If
            Data_Ministry = alist_Ministry.Item(row_Ministry)
            MovePreviousMinistry = True
        Catch ex As Exception
            MovePreviousMinistry = False
        End Try
    End Function
    Public Sub addMinistry()
        alist_Ministry.Add(Data_Ministry)
        Data_Ministry = New Ministry
    End Sub
    Public Function InitMinistry() As Boolean
        Try
            row_Ministry = 0
            Try
                Data_Ministry = alist_Ministry.Item(row_Ministry)
            Catch ex As Exception
            End Try
            InitMinistry = True
        Catch ex As Exception
            InitMinistry = False
        End Try
    End Function
End Class
