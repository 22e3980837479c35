' Reads, inserts and deletes MultiPerks rows for an employee, head and financial year, using an
' Access or a MySQL transaction object according to the shared ConnectionType setting. Inserts
' hand each entity to InsertQueryTDS, while deletes and reads build their SQL text by
' concatenating the numeric arguments. Reads turn the first returned table into entities through
' ConvertMultiPerks. The two back ends match the year differently: Access uses the calendar year
' of AYearFrom, and MySQL uses FYear + 1 against the first four characters of aStartDate.
Imports DALC.DBTransactionAccess
Imports System.Data
Imports System
Imports DALC.DBTransactionMySQL

Public Class DALC_MultiPerks
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySql As DBTransactionMySQL
    Dim obj_DALC_mstCompany As DALC_mstCompany
    Dim strSQL As String
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Items are inserted one at a time with no batching, so a bad cast part-way leaves the earlier
    ''' items already passed on before the exception is rethrown. An empty list returns True without
    ''' any database call. An unrecognised ConnectionType falls off the end, and the Boolean result
    ''' is False.
    ''' </summary>
    Public Function InsertMultiPerks(ByVal FYear As Integer, ByVal alist_MultiPerks As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySql = New DBTransactionMySQL
        Dim obj_MultiPerks As Entity.MultiPerks
        If ConnectionType = ConType.MSAccess Then
            Try
                For Each item As Object In alist_MultiPerks
                    ' A new empty list goes to InsertQueryTDS for every item, so nothing carries
                    ' over from the previous row.
                    Dim alist As New ArrayList
                    obj_MultiPerks = New Entity.MultiPerks
                    obj_MultiPerks = DirectCast(item, Entity.MultiPerks)
                    obj_DBTransactionAccess.InsertQueryTDS(alist, obj_MultiPerks, "MultiPerks", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Throw
            End Try
        ElseIf ConnectionType = ConType.MySQL Then
            Try
                For Each item As Object In alist_MultiPerks
                    Dim alist As New ArrayList
                    obj_MultiPerks = New Entity.MultiPerks
                    obj_MultiPerks = DirectCast(item, Entity.MultiPerks)
                    obj_DBTransactionMySql.InsertQueryTDS(alist, obj_MultiPerks, "MultiPerks", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Throw
            End Try
        End If
    End Function

    Public Function DeleteMultiPerks(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Try
            If ConnectionType = ConType.MSAccess Then
                ' The year comes from AYearFrom, not FYear. For example, an AYearFrom of 1 April
                ' 2023 matches rows whose astartdate falls in 2023.
                strSQL = "delete from MultiPerks where AssesseeId=" & EmployeeID & " and HeadId = " & HeadID & " and year(astartdate) =" & Year(AYearFrom) & ""
                Dim objDBTransactionAccess As New DBTransactionAccess
                Return objDBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim objDBTransactionMySql As New DBTransactionMySQL
                ' FYear 2023 gives left(aStartDate,4)= 2024, which matches start dates whose text
                ' begins with 2024.
                strSQL = "DELETE from MultiPerks where Assesseeid=" & EmployeeID & " and left(aStartDate,4)= " & FYear + 1 & " and HeadId=" & HeadID & ""
                Return objDBTransactionMySql.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' The result holds a single inner ArrayList of MultiPerks entities, so callers read element 0.
    ''' If ConnectionType is neither Access nor MySQL, DS has no tables. Tables(0) then throws, and
    ''' the outer list comes back empty.
    ''' </summary>
    Public Function GetDataMultiPerks(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim Main_List As New ArrayList
        Dim alist As New ArrayList
        Dim hstbl As New Hashtable
        Try
            Dim DS As New DataSet
            If ConnectionType = ConType.MSAccess Then
                Dim objDBTransactionAccess As New DBTransactionAccess
                strSQL = "Select * from MultiPerks where AssesseeId=" & EmployeeID & " and headId=" & HeadID & " and year(aStartdate) = " & Year(AYearFrom) & ""
                ' GetDataTDS takes a table name and query pairs. Only the single "MultiPerks"
                ' entry is added, so the rows are read back from Tables(0).
                hstbl.Add("MultiPerks", strSQL)
                DS = objDBTransactionAccess.GetDataTDS(hstbl, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim objDBTransactionMySql As New DBTransactionMySQL
                strSQL = "Select * from  MultiPerks where Assesseeid=" & EmployeeID & " and left(aStartDate,4)= " & FYear + 1 & "  and HeadId=" & HeadID & ""
                hstbl.Add("MultiPerks", strSQL)
                DS = objDBTransactionMySql.GetDataTDS(hstbl, FYear, DatabaseName)
            End If

            Try
                alist = ConvertMultiPerks(DS.Tables(0))
                Main_List.Add(alist)
            Catch ex As Exception

            End Try

            Return Main_List
        Catch ex As Exception
            ' Failures from GetDataTDS itself reach the caller, unlike failures during conversion.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Each row becomes one entity filled by DataSetToEntity, and an empty table gives an empty
    ''' list. If a row fails, the entities converted so far are returned with one blank entity
    ''' added, so a conversion failure still produces a non-empty list.
    ''' </summary>
    Private Function ConvertMultiPerks(ByVal DT As DataTable) As ArrayList
        Dim Main_List As New ArrayList
        Try
            For Each DR As DataRow In DT.Rows
                Dim Entity_MultiPerks As New Entity.MultiPerks
                Entity_MultiPerks.DataSetToEntity(DR)
                Main_List.Add(Entity_MultiPerks)
            Next
            Return Main_List
        Catch ex As Exception
            Dim Entity_MultiPerks As New Entity.MultiPerks
            Main_List.Add(Entity_MultiPerks)
            Return Main_List
        End Try
    End Function

End Class
