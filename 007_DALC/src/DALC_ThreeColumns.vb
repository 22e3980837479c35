' Reads, inserts and deletes rows of the ThreeColumns table for one assessee and head. The global
' ConnectionType picks either the Access or the MySQL transaction class for each call. Inserting
' hands each entity in the list to that class's InsertQueryTDS. Deleting and fetching build SQL
' text filtered by assessee id, head id and the year of StartDate, and pass it along with FYear
' and DatabaseName. Fetching turns the first returned table into ThreeColumns entities through
' ConvertThreeColumns and wraps that list inside an outer ArrayList.
Imports Entity
Imports System.Data
Imports System.Collections.Generic
Imports System.Security.Cryptography
Public Class DALC_ThreeColumns

    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim obj_mstCompany As DALC_mstCompany
    Dim strSQL As String

    ''' <summary>
    ''' Every item must be a ThreeColumns, or the CType cast throws and the exception is rethrown,
    ''' so the loop stops at that item. When ConnectionType matches neither branch, nothing is
    ''' inserted and the function returns its default value, False.
    ''' </summary>
    Public Function InsertThreeColumns(ByVal FYear As Integer, ByVal alist_ThreeColumns As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        Dim obj_ThreeColumns As ThreeColumns
        If ConnectionType = ConType.MSAccess Then
            Try
                For Each obj As Object In alist_ThreeColumns
                    Dim alist_Record As New ArrayList
                    obj_ThreeColumns = New ThreeColumns
                    obj_ThreeColumns = CType(obj, ThreeColumns)
                    obj_DBTransactionAccess.InsertQueryTDS(alist_Record, obj_ThreeColumns, "ThreeColumns", FYear, DatabaseName)
                Next
                InsertThreeColumns = True
            Catch ex As Exception
                Throw
            End Try
        ElseIf ConnectionType = ConType.MySQL Then
            Try
                For Each obj As Object In alist_ThreeColumns
                    Dim alist_Record As New ArrayList
                    obj_ThreeColumns = New ThreeColumns
                    obj_ThreeColumns = CType(obj, ThreeColumns)
                    obj_DBTransactionMySQL.InsertQueryTDS(alist_Record, obj_ThreeColumns, "ThreeColumns", FYear, DatabaseName)
                Next
                InsertThreeColumns = True
            Catch ex As Exception
                Throw
            End Try
        End If
    End Function

    ''' <summary>
    ''' Rows are matched on the year after FYear, so FYear 2023 removes rows whose StartDate falls
    ''' in 2024. Any exception is caught and dropped, which leaves the return value at False.
    ''' </summary>
    Public Function DeleteThreeColumns(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            If ConnectionType = ConType.MSAccess Then
                strSQL = "delete from ThreeColumns where AssesseeId=" & EmployeeID & " and Year(StartDate)=" & FYear + 1 & " and HeadId=" & HeadID
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                DeleteThreeColumns = obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ' MySQL compares the first four characters of StartDate with the year, while
                ' Access uses Year().
                strSQL = "DELETE from ThreeColumns where Assesseeid=" & EmployeeID & " and left(StartDate,4)= " & FYear + 1 & " and HeadId=" & HeadID & ""
                DeleteThreeColumns = obj_DBTransactionMySQL.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' The rows are filtered by the year of AYearFrom, not by FYear. FYear and DatabaseName are
    ''' only passed on to GetDataTDS.
    ''' </summary>
    Public Function GetDataThreeColumns(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As DateTime, ByVal DatabaseName As String) As ArrayList
        Dim alistThreeColumns As New ArrayList
        Dim alist As New ArrayList
        Dim htOut As New Hashtable
        obj_mstCompany = New DALC_mstCompany
        Try
            Dim ds As New DataSet
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                strSQL = "Select * from ThreeColumns where AssesseeId=" & EmployeeID & " and year(StartDate)=" & Year(AYearFrom) & " and HeadId=" & HeadID
                ' The hashtable key "ThreeColumns" is sent with the query text to GetDataTDS.
                htOut.Add("ThreeColumns", strSQL)
                ds = obj_DBTransactionAccess.GetDataTDS((htOut), FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                strSQL = "Select * from  ThreeColumns where Assesseeid=" & EmployeeID & " and left(StartDate,4) =" & Year(AYearFrom) & " and HeadId=" & HeadID & ""
                htOut.Add("ThreeColumns", strSQL)
                ds = obj_DBTransactionMySQL.GetDataTDS((htOut), FYear, DatabaseName)
            End If
            ' If ds holds no table, as when ConnectionType matches neither branch, the exception
            ' is swallowed and an empty outer list is returned. Otherwise the outer list holds
            ' exactly one inner list of entities.
            Try
                alist = ConvertThreeColumns(ds.Tables(0))
                alistThreeColumns.Add(alist)
            Catch ex As Exception

            End Try
            Return alistThreeColumns
        Catch ex As Exception
            Throw
        End Try
    End Function


    ' note : function to convert the datatable into array list 
    ' private function 

    Private Function ConvertThreeColumns(ByVal DT As DataTable) As ArrayList
        Dim alist As New ArrayList
        Dim obj_Entity_ThreeColumns As ThreeColumns
        Try
            For Each dr As DataRow In DT.Rows
                obj_Entity_ThreeColumns = New ThreeColumns
                obj_Entity_ThreeColumns.DataSetToEntity(dr)
                alist.Add(obj_Entity_ThreeColumns)
            Next
            Return alist
        Catch ex As Exception
            obj_Entity_ThreeColumns = New ThreeColumns
            alist.Add(obj_Entity_ThreeColumns)
            Return alist
        End Try
    End Function
End Class
