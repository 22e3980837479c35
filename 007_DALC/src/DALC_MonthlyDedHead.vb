' Reads, inserts and deletes MonthlyDedHead rows for one assessee and head, using the Access or
' MySQL transaction class that ConnectionType picks. Both providers receive the same SQL text.
' Reads go through GetDataTDS for FYear and are mapped by ConvertMonthlyDedHead. Inserts pass each
' entity to InsertQueryTDS under the table name MonthlyDedHead. Deletes remove every row for the
' assessee-head pair.
Imports System.Data
Imports Entity

Public Class DALC_MonthlyDedHead
    ''' <summary>
    ''' Only InsertMonthlyDedHead assigns these fields. The read and delete methods use local
    ''' instances.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL

    Dim strSQL As String

    ''' <summary>
    ''' Returns a one-item list that wraps the entity list. If ds has no table, the result is an
    ''' empty outer list. If GetDataTDS throws, the outer Catch swallows the error and the function
    ''' returns Nothing.
    ''' </summary>
    Public Function GetDataMonthlyDedHead(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal ParentID As Integer, _
                                          ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList

        Dim arl_LIC As New ArrayList
        Dim arl_AllLIC As New ArrayList
        Dim ht As New Hashtable
        Try
            Dim ds As New DataSet
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ' For example, EmployeeID 5 and HeadID 3 give "Select * from MonthlyDedHead where
                ' AssesseeId=5 and HeadId=3".
                strSQL = "Select * from MonthlyDedHead where AssesseeId=" & EmployeeID & " and HeadId=" & HeadID
                ht.Add("MonthlyDedHead", strSQL)
                ds = obj_DBTransactionAccess.GetDataTDS(ht, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySql As New DBTransactionMySQL
                strSQL = "Select * from MonthlyDedHead where AssesseeId=" & EmployeeID & " and HeadId=" & HeadID
                ht.Add("MonthlyDedHead", strSQL)
                ds = obj_DBTransactionMySql.GetDataTDS(ht, FYear, DatabaseName)
            End If
            Try
                arl_LIC = ConvertMonthlyDedHead(ds.Tables(0))
                arl_AllLIC.Add(arl_LIC)
            Catch ex As Exception

            End Try
            Return arl_AllLIC

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' An empty list returns True with no inserts. A ConnectionType outside both branches returns
    ''' the default False.
    ''' </summary>
    Public Function InsertMonthlyDedHead(ByVal FYear As Integer, ByVal alist_MonthlyDedHead As ArrayList, ByVal DatabaseName As String) As Boolean

        obj_DBTransactionAccess = New DBTransactionAccess()
        obj_DBTransactionMySQL = New DBTransactionMySQL()

        Dim obj_LeaveIncashment As MonthlyDedHead
        If ConnectionType = ConType.MSAccess Then
            Try
                ' Items must be MonthlyDedHead. The first cast or insert failure stops the loop
                ' and is passed on, leaving earlier rows inserted.
                For Each obj_Item As Object In alist_MonthlyDedHead
                    ' Every item gets its own new, empty Sqllist.
                    Dim Sqllist As New ArrayList
                    obj_LeaveIncashment = New MonthlyDedHead()
                    obj_LeaveIncashment = CType(obj_Item, MonthlyDedHead)

                    obj_DBTransactionAccess.InsertQueryTDS(Sqllist, obj_LeaveIncashment, "MonthlyDedHead", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Throw
            End Try
        ElseIf ConnectionType = ConType.MySQL Then
            Try
                For Each obj_Item As Object In alist_MonthlyDedHead
                    Dim Sqllist As New ArrayList
                    obj_LeaveIncashment = New MonthlyDedHead()
                    obj_LeaveIncashment = CType(obj_Item, MonthlyDedHead)
                    obj_DBTransactionMySQL.InsertQueryTDS(Sqllist, obj_LeaveIncashment, "MonthlyDedHead", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Throw
            End Try
        End If
    End Function

    ''' <summary>
    ''' FYear goes only to DeleteQueryTDS and not into the WHERE clause, so the filter is just
    ''' assessee and head. A caught exception, or a ConnectionType matching neither branch, returns
    ''' the default False.
    ''' </summary>
    Public Function DeleteMonthlyDedHead(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal ParentID As Integer, _
                                          ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            If ConnectionType = ConType.MSAccess Then
                strSQL = "delete  from MonthlyDedHead where assesseeid=" & EmployeeID & " and headid=" & HeadID
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                strSQL = "delete  from MonthlyDedHead where assesseeid=" & EmployeeID & " and headid=" & HeadID
                Dim obj_DBTransactionMySql As New DBTransactionMySQL
                Return obj_DBTransactionMySql.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If

        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' If a row fails in DataSetToEntity, mapping stops. The rows mapped so far come back with one
    ''' blank MonthlyDedHead appended.
    ''' </summary>
    Private Function ConvertMonthlyDedHead(ByVal DT As DataTable) As ArrayList
        Dim arl_LIC As New ArrayList
        Dim obj_LIC As MonthlyDedHead
        Dim dr As DataRow
        Try
            For Each dr In DT.Rows
                obj_LIC = New MonthlyDedHead()
                obj_LIC.DataSetToEntity(dr)
                arl_LIC.Add(obj_LIC)
            Next
            Return arl_LIC
        Catch ex As Exception
            obj_LIC = New MonthlyDedHead()
            arl_LIC.Add(obj_LIC)
            Return arl_LIC
        End Try

    End Function
End Class
