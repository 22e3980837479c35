' Holds arrear rebate records for one employee, head and year in a list read through a cursor.
' getData loads it through the business layer and exposes row 0 as Data_ArrearRebate,
' MoveNextArrearRebate and InitArrearRebate move the cursor, and addArrearRebate queues the edited
' record. Insert passes the whole list with the year to the business layer, while Delete acts on
' keys without touching the list.
Imports Entity
Imports BLL
Public Class CTRL_ArrearRebate

    Dim bll_ArrearRebate As New BLL.BLL_ArrearRebate
    Private alist_ArrearRebate As New ArrayList
    Public Data_ArrearRebate As New Entity.ArrearRebate
    ''' <summary>
    ''' Cursor index into alist_ArrearRebate, reset to 0 by getData and InitArrearRebate.
    ''' </summary>
    Dim row_ArrearRebate As Double


    Sub getData(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String)
        row_ArrearRebate = 0
        bll_ArrearRebate.GetdataArrearRebate(EmployeeID, HeadID, FYear, AYearFrom, alist_ArrearRebate, DatabaseName)
        Try
            ' On an empty list the index error is swallowed, and Data_ArrearRebate becomes a new,
            ' empty record.
            Data_ArrearRebate = alist_ArrearRebate.Item(row_ArrearRebate)
        Catch ex As Exception
            Data_ArrearRebate = New Entity.ArrearRebate
        End Try

    End Sub

    Sub Insert(ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_ArrearRebate
        bll.InsertArrearRebate(FYear, alist_ArrearRebate, DatabaseName)
    End Sub

    Sub Update(ByVal DatabaseName As String)
        Dim bll As New BLL_MonthlyHeads
    End Sub

    Sub Delete(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String)
        Dim bll As New BLL_ArrearRebate
        bll.DeleteArrearRebate(EmployeeID, HeadID, FYear, DatabaseName)
    End Sub

    Function CountArrearRebate() As Double
        Dim cmt As Double
        Try
            cmt = alist_ArrearRebate.Count
        Catch ex As Exception
        End Try
        Return cmt
    End Function

    Function MoveNextArrearRebate() As Boolean
        Try
            row_ArrearRebate = row_ArrearRebate + 1
            Data_ArrearRebate = alist_ArrearRebate.Item(row_ArrearRebate)
            Return True
        Catch
            Return False
        End Try
    End Function

    Sub addArrearRebate()
        alist_ArrearRebate.Add(Data_ArrearRebate)
        Data_ArrearRebate = New Entity.ArrearRebate
    End Sub

    Function InitArrearRebate() As Boolean
        Try
            row_ArrearRebate = 0
            ' On an empty list Data_ArrearRebate stays as it was, yet the function still returns
            ' True, so only CountArrearRebate tells an empty list apart from a loaded one.
            Try
                Data_ArrearRebate = alist_ArrearRebate.Item(row_ArrearRebate)
            Catch ex As Exception

            End Try
            Return True
        Catch
            Return False
        End Try
    End Function

End Class
