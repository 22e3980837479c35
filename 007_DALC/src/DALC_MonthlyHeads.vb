' Reads, inserts and deletes MonthlyHeads rows for one assessee and head, through the Access or
' MySQL transaction class chosen by ConnectionType. The read and delete methods build their SQL
' once, before choosing a provider, so both providers run the same text. Reads map rows with
' ConvertMonthlyHeads and wrap the result in an outer list. When an insert fails, the error is
' logged through CreateLog and not passed to the caller.
Imports System.Data
Imports Entity

Public Class DALC_MonthlyHeads

    ''' <summary>
    ''' These fields are set only by InsertMonthlyHeads. The read and delete methods declare their
    ''' own local instances.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySql As DBTransactionMySQL
    Dim strSQL As String

    ''' <summary>
    ''' Returns a one-item list whose element is the MonthlyHeads list. If ds lacks a table, the
    ''' result is an empty outer list. If the query throws, the function returns Nothing.
    ''' </summary>
    Public Function GetDataMonthlyHeads(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim alist_monthlyheads As New ArrayList
        Dim alist_All_monthlyheads As New ArrayList
        Dim ht As New Hashtable
        Try
            ' For example, EmployeeID 7 and HeadID 2 give "Select * from MonthlyHeads where
            ' AssesseeId=7 and HeadId=2".
            strSQL = "Select * from MonthlyHeads where AssesseeId=" & EmployeeID & " and HeadId=" & HeadID
            ht.Add("MonthlyHeads", strSQL)
            Dim ds As New DataSet
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ds = obj_DBTransactionAccess.GetDataTDS(ht, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ds = obj_DBTransactionMySQL.GetDataTDS(ht, FYear, DatabaseName)
            End If

            Try
                alist_monthlyheads = ConvertMonthlyHeads(ds.Tables(0))
                alist_All_monthlyheads.Add(alist_monthlyheads)
            Catch ex As Exception

            End Try
            Return alist_All_monthlyheads

        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Returns True after the last item. On the first failure it logs ex.Message and returns the
    ''' default False, and any items inserted before that stay inserted. An unmatched ConnectionType
    ''' also returns False.
    ''' </summary>
    Public Function InsertMonthlyHeads(ByVal FYear As Integer, ByVal alist_MonthlyHeads As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess()
        obj_DBTransactionMySql = New DBTransactionMySQL()


        Dim obj_MonthlyHeads As MonthlyHeads
        If ConnectionType = ConType.MSAccess Then
            Try
                For Each obj_Item As Object In alist_MonthlyHeads
                    ' A fresh, empty Sqllist accompanies each item.
                    Dim Sqllist As New ArrayList
                    obj_MonthlyHeads = New MonthlyHeads()
                    obj_MonthlyHeads = CType(obj_Item, MonthlyHeads)

                    obj_DBTransactionAccess.InsertQueryTDS(Sqllist, obj_MonthlyHeads, "MonthlyHeads", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                CreateLog(ex.Message, "DALC_MonthlyHeads", "InsertMonthlyHeads")
            End Try
        ElseIf ConnectionType = ConType.MySQL Then
            Try
                For Each obj_Item As Object In alist_MonthlyHeads
                    Dim Sqllist As New ArrayList
                    obj_MonthlyHeads = New MonthlyHeads()
                    obj_MonthlyHeads = CType(obj_Item, MonthlyHeads)
                    obj_DBTransactionMySql.InsertQueryTDS(Sqllist, obj_MonthlyHeads, "MonthlyHeads", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                ' Both branches log, tagged with class and method name.
                CreateLog(ex.Message, "DALC_MonthlyHeads", "InsertMonthlyHeads")
            End Try
        End If

    End Function
    ''' <summary>
    ''' Removes every row for the assessee and head; FYear reaches only DeleteQueryTDS. An
    ''' exception, or a ConnectionType matching neither branch, returns the default False.
    ''' </summary>
    Public Function DeleteMonthlyHeads(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            strSQL = "delete from MonthlyHeads where AssesseeId=" & EmployeeID & " and HeadId=" & HeadID
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                Return obj_DBTransactionMySQL.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If

        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' If a row fails to map, the rows mapped so far are returned with one blank MonthlyHeads added
    ''' at the end.
    ''' </summary>
    Private Function ConvertMonthlyHeads(ByVal DT As DataTable) As ArrayList
        Dim alist_MonthlyHeads As New ArrayList
        Dim obj_MonthlyHeads As MonthlyHeads
        Dim dr As DataRow
        Try
            For Each dr In DT.Rows
                obj_MonthlyHeads = New MonthlyHeads()
                obj_MonthlyHeads.DataSetToEntity(dr)
                alist_MonthlyHeads.Add(obj_MonthlyHeads)
            Next
            Return alist_MonthlyHeads
        Catch ex As Exception
            obj_MonthlyHeads = New MonthlyHeads()
            alist_MonthlyHeads.Add(obj_MonthlyHeads)
            Return alist_MonthlyHeads
        End Try

    End Function
End Class
