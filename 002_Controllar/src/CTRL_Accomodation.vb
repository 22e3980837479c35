' Keeps accommodation records in an in-memory list that works as a cursor. getData fills it
' through the business layer and shows row 0 in Data_Accomodation, MoveNextAccomodation and
' InitAccomodation step through it, and addAccomodation appends the record being edited. Insert
' sends the whole list to the business layer, and Delete works from keys alone. No method here
' clears the list.
Imports Entity
Imports BLL

Public Class CTRL_Accomodation
    Dim bll_Accomodation As New BLL.BLL_Accomodation
    Private alist_Accomodation As New ArrayList
    Public Data_Accomodation As New Entity.Accomodation
    Dim row_Accomodation As Double

    Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)
        row_Accomodation = 0
        bll_Accomodation.GetdataAccomodation(EmployeeID, HeadID, FYear, AYearFrom, alist_Accomodation, DatabaseName)
        Try
            ' Zero rows make Data_Accomodation a new, empty record, with no error raised.
            Data_Accomodation = alist_Accomodation.Item(row_Accomodation)
        Catch ex As Exception
            Data_Accomodation = New Entity.Accomodation
        End Try
    End Sub

    Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_Accomodation
        bll.InsertAccomodation(FYear, alist_Accomodation, DatabaseName)
    End Sub

    Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL_MonthlyHeads
    End Sub

    Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_Accomodation
        bll.DeleteAccomodation(EmployeeID, HeadID, FYear, DatabaseName)
    End Sub

    Function CountAccomodation() As Double
        Dim cmt As Double
        Try
            cmt = alist_Accomodation.Count
        Catch ex As Exception
        End Try
        Return cmt
    End Function

    Function MoveNextAccomodation() As Boolean
        Try
            ' The cursor moves before the read. With 3 records and the cursor at 0, calls succeed
            ' for rows 1 and 2, then row 3 fails: the function returns False, the cursor stays at
            ' 3 and Data_Accomodation still holds row 2.
            row_Accomodation = row_Accomodation + 1
            Data_Accomodation = alist_Accomodation.Item(row_Accomodation)
            Return True
        Catch
            Return False
        End Try
    End Function

    Sub addAccomodation()
        alist_Accomodation.Add(Data_Accomodation)
        ' A fresh object is needed so the next record's fields are not written into the one just
        ' appended.
        Data_Accomodation = New Entity.Accomodation
    End Sub

    Function InitAccomodation() As Boolean
        Try
            row_Accomodation = 0
            Try
                Data_Accomodation = alist_Accomodation.Item(row_Accomodation)
            Catch ex As Exception

            End Try
            Return True
        Catch
            Return False
        End Try
    End Function
End Class
