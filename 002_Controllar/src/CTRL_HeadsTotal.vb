' Collects HeadsTotal records in an in-memory list, with the current one in the public
' Data_HeadsTotal field, and saves them through BLL_HeadsTotal. getData rewinds to row 0 of the
' list already held, so records enter the list through addMonthlyHeads. The count, move and init
' methods have MonthlyHeads names, but all of them act on alist_HeadsTotal.
Imports BLL
Imports Entity

Public Class CTRL_HeadsTotal

    Private bll_HeadsTotal As New BLL_HeadsTotal
    Private alist_HeadsTotal As New ArrayList
    Public Data_HeadsTotal As New HeadsTotal
    Private row_HeadsTotal As Double

    'get data
    '------------------------------------------------------------------------------------
    Public Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)

        row_HeadsTotal = 0
        Try
            ' With an empty list, Item(0) throws and the error is swallowed, leaving
            ' Data_HeadsTotal unchanged.
            Data_HeadsTotal = alist_HeadsTotal.Item(row_HeadsTotal)
        Catch ex As Exception
        End Try

    End Sub
    '------------------------------------------------------------------------------------

    'insert data
    '------------------------------------------------------------------------------------
    Public Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)

        Dim bll_HeadsTotal As New BLL_HeadsTotal
        ' Writes every record queued with addMonthlyHeads in one call.
        bll_HeadsTotal.InsertHeadsTotal(FYear, alist_HeadsTotal, DatabaseName)

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub Update(ByVal DatabaseName As String)

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)

        Dim bll_HeadsTotal As New BLL_HeadsTotal
        ' Deletes stored totals for the employee, head and year; the in-memory list is not
        ' cleared.
        bll_HeadsTotal.Delete(EmployeeID, HeadID, FYear, DatabaseName)

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function CountMonthlyHeads() As Double

        Try
            CountMonthlyHeads = alist_HeadsTotal.Count
        Catch ex As Exception
        End Try

    End Function
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function MoveNextMonthlyHeads() As Boolean

        Try
            ' Moves before reading. From row 0 with 2 records, the first call reads row 1 and
            ' returns True, and the second tries row 2 and returns False.
            row_HeadsTotal = row_HeadsTotal + 1
            Data_HeadsTotal = alist_HeadsTotal.Item(row_HeadsTotal)
            MoveNextMonthlyHeads = True
        Catch ex As Exception
            MoveNextMonthlyHeads = False
        End Try

    End Function
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Sub addMonthlyHeads()

        alist_HeadsTotal.Add(Data_HeadsTotal)
        ' The next total then starts from a new, default HeadsTotal.
        Data_HeadsTotal = New HeadsTotal

    End Sub
    '------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------
    Public Function InitMonthlyHeads() As Boolean

        Try
            row_HeadsTotal = 0
            Try
                Data_HeadsTotal = alist_HeadsTotal.Item(row_HeadsTotal)
            Catch ex As Exception
            End Try
            ' Returns True even on an empty list, because the inner Catch absorbs the failed read.
            InitMonthlyHeads = True
        Catch ex As Exception
            InitMonthlyHeads = False
        End Try

    End Function
    '------------------------------------------------------------------------------------
End Class
