' Loads children education records for an employee, head and year into a list and walks it with a
' cursor. getData fetches through the business layer and exposes row 0 as Data_ChilderenEducation,
' MoveNextChilderenEducation and InitChilderenEducation reposition the cursor, and
' addChilderenEducation appends the edited record. Insert sends the list with the year to the
' business layer, and Delete uses keys only.
Imports Entity
Imports BLL
Public Class CTRL_ChilderenEducation
    Dim bll_ChilderenEducation As New BLL.BLL_ChilderenEducation
    Private alist_ChilderenEducation As New ArrayList
    Public Data_ChilderenEducation As New Entity.ChilderenEducation
    Dim row_ChilderenEducation As Double

    Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)
        row_ChilderenEducation = 0
        bll_ChilderenEducation.GetdataChilderenEducation(EmployeeID, HeadID, FYear, alist_ChilderenEducation, DatabaseName)

        Try
            ' No rows makes Data_ChilderenEducation a new, empty record, set where the exception is
            ' caught.
            Data_ChilderenEducation = alist_ChilderenEducation.Item(row_ChilderenEducation)
        Catch ex As Exception
            Data_ChilderenEducation = New Entity.ChilderenEducation
        End Try

    End Sub

    Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_ChilderenEducation

        bll.InsertChilderenEducation(FYear, alist_ChilderenEducation, DatabaseName)
    End Sub

    Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL_ChilderenEducation

    End Sub

    Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_ChilderenEducation
        bll.DeleteChilderenEducation(EmployeeID, HeadID, FYear, DatabaseName)
    End Sub

    Function CountChilderenEducation() As Double
        Dim cmt As Double
        Try
            cmt = alist_ChilderenEducation.Count
        Catch ex As Exception
        End Try
        Return cmt
    End Function

    Function MoveNextChilderenEducation() As Boolean
        Try
            ' Incrementing first means the first call yields row 1, since getData already showed
            ' row 0. Past the end it returns False and the cursor stays beyond the last row, so
            ' InitChilderenEducation has to be called before walking the list again.
            row_ChilderenEducation = row_ChilderenEducation + 1
            Data_ChilderenEducation = alist_ChilderenEducation.Item(row_ChilderenEducation)
            Return True
        Catch
            Return False
        End Try
    End Function

    Sub addChilderenEducation()
        alist_ChilderenEducation.Add(Data_ChilderenEducation)
        ' Replaced with a new object so later edits through Data_ChilderenEducation do not alter
        ' the appended record.
        Data_ChilderenEducation = New Entity.ChilderenEducation
    End Sub

    Function InitChilderenEducation() As Boolean
        Try
            row_ChilderenEducation = 0
            Try
                Data_ChilderenEducation = alist_ChilderenEducation.Item(row_ChilderenEducation)
            Catch ex As Exception

            End Try
            Return True
        Catch
            Return False
        End Try
    End Function

End Class
