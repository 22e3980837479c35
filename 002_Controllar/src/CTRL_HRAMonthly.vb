' Wraps BLL_HRAMonthly with an in-memory cursor. getData fills alist_HRAMonthly and sets
' row_HRAMonthly to 0. MoveNextHRAMonthly and InitHRAMonthly move through that list, copying the
' current row into the public Data_HRAMonthly field, and addHRAMonthly appends Data_HRAMonthly for
' a later Insert. The caller reads and edits Data_HRAMonthly directly, so the list, the cursor and
' the field are state that the methods share. Delete goes straight to the BLL and leaves the list
' untouched.
Imports Entity
Imports BLL
Public Class CTRL_HRAMonthly
    Dim bll_HRAMonthly As New BLL_HRAMonthly
    Dim alist_HRAMonthly As New ArrayList
    Public Data_HRAMonthly As New HRAMonthly

    ''' <summary>
    ''' Current index into alist_HRAMonthly, held as a Double and converted to Integer when passed
    ''' to Item.
    ''' </summary>
    Dim row_HRAMonthly As Double

    Public Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)
        row_HRAMonthly = 0
        ' On an empty result Item(0) throws, so Data_HRAMonthly is set to a fresh
        ' object.
        bll_HRAMonthly.GetdataHRAMonthly(EmployeeID, HeadID, FYear, AYearFrom, alist_HRAMonthly, DatabaseName)
        Try
            Data_HRAMonthly = alist_HRAMonthly.Item(row_HRAMonthly)
        Catch ex As Exception
            Data_HRAMonthly = New HRAMonthly
        End Try
    End Sub
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_HRAMonthly
        ' Sends the whole list in one call, including rows loaded by getData as well as any added
        ' since.
        bll.InsertHRAMonthly(FYear, alist_HRAMonthly, DatabaseName)
    End Sub
    Public Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL_MonthlyHeads
    End Sub
    Public Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_HRAMonthly
        bll.DeleteHRAMonthly(EmployeeID, HeadID, FYear, DatabaseName)
    End Sub
    Public Function CountHRAMonthly() As Double
        Try
            CountHRAMonthly = alist_HRAMonthly.Count
        Catch ex As Exception
        End Try
    End Function
    Public Function MoveNextHRAMonthly() As Boolean
        Try
            row_HRAMonthly += 1
            Data_HRAMonthly = alist_HRAMonthly.Item(row_HRAMonthly)
            MoveNextHRAMonthly = True
        Catch ex As Exception
            MoveNextHRAMonthly = False
        End Try
    End Function
    Public Sub addHRAMonthly()
        alist_HRAMonthly.Add(Data_HRAMonthly)
        Data_HRAMonthly = New HRAMonthly
    End Sub
    Public Function InitHRAMonthly() As Boolean
        Try
            row_HRAMonthly = 0
            Try
                Data_HRAMonthly = alist_HRAMonthly.Item(row_HRAMonthly)
            Catch ex As Exception
            End Try
            InitHRAMonthly = True
        Catch ex As Exception
            InitHRAMonthly = False
        End Try
    End Function
End Class
