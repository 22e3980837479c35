' Handles commuted pension records as a list read through a cursor. getData loads entries for an
' employee, head, year and start date through the business layer and exposes row 0 in
' Data_Commuted_pension, the Move and Init functions reposition the cursor, and
' addCommuted_pension appends the edited record. Insert saves the whole list for the year, and
' Delete removes by the same keys as the lookup without touching the list.
Imports Entity
Imports BLL
Public Class CTRL_Commuted_pension

    Dim bll_Commuted_pension As New BLL.BLL_Commuted_pension
    Private alist_Commuted_pension As New ArrayList
    Public Data_Commuted_pension As New Entity.Commuted_pension
    Dim row_Commuted_pension As Double


    Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)
        row_Commuted_pension = 0
        bll_Commuted_pension.GetdataCommuted_pension(EmployeeID, HeadID, FYear, AYearFrom, alist_Commuted_pension, DatabaseName)
        Try
            ' An empty result is tolerated. Data_Commuted_pension then becomes a new, empty
            ' record.
            Data_Commuted_pension = alist_Commuted_pension.Item(row_Commuted_pension)
        Catch ex As Exception
            Data_Commuted_pension = New Entity.Commuted_pension
        End Try
    End Sub

    Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_Commuted_pension
        bll.InsertCommuted_pension(FYear, alist_Commuted_pension, DatabaseName)
    End Sub

    Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL_MonthlyHeads
    End Sub

    ''' <summary>
    ''' Deletion is keyed by the start date as well, matching the arguments getData uses for the
    ''' lookup.
    ''' </summary>
    Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)
        Dim bll As New BLL_Commuted_pension
        bll.DeleteCommuted_pension(EmployeeID, HeadID, FYear, AYearFrom, DatabaseName)
    End Sub

    Function CountCommuted_pension() As Double
        Dim cmt As Double
        Try
            cmt = alist_Commuted_pension.Count
        Catch ex As Exception
        End Try
        Return cmt
    End Function

    Function MoveNextCommuted_pension() As Boolean
        Try
            row_Commuted_pension = row_Commuted_pension + 1
            Data_Commuted_pension = alist_Commuted_pension.Item(row_Commuted_pension)
            Return True
        Catch
            Return False
        End Try
    End Function

    Sub addCommuted_pension()
        alist_Commuted_pension.Add(Data_Commuted_pension)
        Data_Commuted_pension = New Entity.Commuted_pension
    End Sub

    Function InitCommuted_pension() As Boolean
        Try
            row_Commuted_pension = 0
            Try
                ' If the list is empty the error is swallowed and Data_Commuted_pension keeps its
                ' previous value, yet True is returned.
                Data_Commuted_pension = alist_Commuted_pension.Item(row_Commuted_pension)
            Catch ex As Exception

            End Try
            Return True
        Catch
            Return False
        End Try
    End Function
End Class
