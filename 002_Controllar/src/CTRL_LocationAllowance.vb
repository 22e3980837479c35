' Keeps a cursor over location allowance rows fetched through BLL_LocationAllowance for an
' employee, head and financial year. getData fills alist_LocationAllowance and sets
' Data_LocationAllowance to its first row. MoveNextLocationAllowance and InitLocationAllowance
' move the row_LocationAllowance index. addLocationAllowance queues the edited field, and Insert
' hands the queued list to the BLL keyed only by year.
Imports Entity
Imports BLL
Public Class CTRL_LocationAllowance
    Dim bll_LocationAllowance As New BLL_LocationAllowance
    Dim alist_LocationAllowance As New ArrayList
    Public Data_LocationAllowance As New LocationAllowance

    Dim row_LocationAllowance As Double

    Public Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)
        row_LocationAllowance = 0
        ' On an empty result Item(0) throws, so Data_LocationAllowance is set to a fresh
        ' object.
        bll_LocationAllowance.GetdataLocationAllowance(EmployeeID, HeadID, FYear, alist_LocationAllowance, DatabaseName)
        Try
            Data_LocationAllowance = alist_LocationAllowance.Item(row_LocationAllowance)
        Catch ex As Exception
            Data_LocationAllowance = New LocationAllowance
        End Try
    End Sub
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_LocationAllowance
        bll.InsertLocationAllowance(FYear, alist_LocationAllowance, DatabaseName)
    End Sub
    Public Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL_LocationAllowance
    End Sub
    Public Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_LocationAllowance
        ' Removes records in the store by key only. alist_LocationAllowance and the cursor are
        ' left as they were, so the list still holds any deleted rows.
        bll.DeleteLocationAllowance(EmployeeID, HeadID, FYear, DatabaseName)
    End Sub
    Public Function CountLocationAllowance() As Double
        Try
            ' Returns the list size as a Double, or 0 when nothing was loaded or added.
            CountLocationAllowance = alist_LocationAllowance.Count
        Catch ex As Exception
        End Try
    End Function
    Public Function MoveNextLocationAllowance() As Boolean
        Try
            row_LocationAllowance += 1
            Data_LocationAllowance = alist_LocationAllowance.Item(row_LocationAllowance)
            MoveNextLocationAllowance = True
        Catch ex As Exception
            MoveNextLocationAllowance = False
        End Try
    End Function
    Public Sub addLocationAllowance()
        alist_LocationAllowance.Add(Data_LocationAllowance)
        Data_LocationAllowance = New LocationAllowance
    End Sub
    Public Function InitLocationAllowance() As Boolean
        Try
            ' Rewinds to row 0. The inner Try swallows the failure on an empty list, so the method
            ' still returns True and Data_LocationAllowance is left unchanged.
            row_LocationAllowance = 0
            Try
                Data_LocationAllowance = alist_LocationAllowance.Item(row_LocationAllowance)
            Catch ex As Exception
            End Try
            InitLocationAllowance = True
        Catch ex As Exception
            InitLocationAllowance = False
        End Try
    End Function
End Class
