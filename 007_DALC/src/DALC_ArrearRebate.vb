' Reads, inserts and deletes ArrearRebate rows keyed by EmpId, sending each call to
' DBTransactionAccess or DBTransactionMySQL according to DALC_GlobalVar.ConnectionType. Both
' backends get the same SQL text, and no method filters by head or year. HeadID does not enter any
' query, and FYear with DatabaseName only picks the target database. Failures are mostly absorbed
' here rather than passed up, and each method turns them into False, Nothing or an empty list.
Imports System
Imports Entity
Imports System.Collections
Imports System.Data
Imports System.Data.OleDb
Public Class DALC_ArrearRebate
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim obj_DALC_mstCompany As DALC_mstCompany
    ''' <summary>
    ''' Holds the last delete or read statement; each of those calls overwrites it.
    ''' </summary>
    Dim strSQL As String
    ''' <summary>
    ''' Inserts each entity with its own InsertQueryTDS call, passing an empty list. An exception
    ''' stops the loop and earlier rows stay. Returns True when every entity is inserted, else False.
    ''' </summary>
    Public Function InsertArrearRebate(ByVal FYear As Integer, ByVal alist_ArrearRebate As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        Dim obj_ArrearRebate As Entity.ArrearRebate
        ' If neither backend matches, the function falls through and returns False.
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                For Each obj_ArrearRebate In alist_ArrearRebate
                    Dim ArrList As New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDS(ArrList, obj_ArrearRebate, "ArrearRebate", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                For Each obj_ArrearRebate In alist_ArrearRebate
                    Dim ArrList As New ArrayList
                    obj_DBTransactionMySQL.InsertQueryTDS(ArrList, obj_ArrearRebate, "ArrearRebate", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
            End Try

        End If

    End Function
    ''' <summary>
    ''' Deletes every ArrearRebate row of the employee in the chosen database. Returns the result of
    ''' DeleteQueryTDS; an exception, or a ConnectionType matching neither backend, gives False.
    ''' </summary>
    Public Function DeleteArrearRebate(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                strSQL = "delete from ArrearRebate where EmpId=" & EmployeeID & " "
                Dim obj_DBTransactionAccess As DBTransactionAccess
                obj_DBTransactionAccess = New DBTransactionAccess
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As DBTransactionMySQL
                obj_DBTransactionMySQL = New DBTransactionMySQL
                strSQL = "delete from ArrearRebate where EmpId=" & EmployeeID & " "
                Return obj_DBTransactionMySQL.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If

        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' A query failure reaches the outer Catch, which has no Return, so the caller gets Nothing. A
    ''' failure while mapping rows gives an empty outer list instead of a list holding one inner
    ''' list. The same happens with the empty DataSet left when ConnectionType matches neither
    ''' backend.
    ''' </summary>
    Public Function GetDataArrearRebate(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim ArrList As New ArrayList
        Dim AlList As New ArrayList
        obj_DALC_mstCompany = New DALC_mstCompany
        Dim ht_ArrearRebate As New Hashtable
        Try

            Dim DS_ArrearRebate As New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ' Example: EmployeeID 7 gives "Select * from ArrearRebate where EmpId=7 ".
                strSQL = "Select * from ArrearRebate where EmpId=" & EmployeeID & " "
                ht_ArrearRebate.Add("ArrearRebate", strSQL)
                DS_ArrearRebate = obj_DBTransactionAccess.GetDataTDS(ht_ArrearRebate, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                strSQL = "Select * from ArrearRebate where EmpId=" & EmployeeID & " "
                ht_ArrearRebate.Add("ArrearRebate", strSQL)
                DS_ArrearRebate = obj_DBTransactionMySQL.GetDataTDS(ht_ArrearRebate, FYear, DatabaseName)
            End If

            Try
                ArrList = ConvertArrearRebate(DS_ArrearRebate.Tables(0))
                AlList.Add(ArrList)
            Catch ex As Exception
            End Try
            Return AlList

        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' On the first row that fails to map, the error is passed on to the caller.
    ''' </summary>
    Private Function ConvertArrearRebate(ByVal DT As DataTable) As ArrayList
        Dim ArrList As New ArrayList
        Dim obj_ArrearRebate As Entity.ArrearRebate
        Try

            Dim DRow As DataRow
            ' Rows map in table order, and an empty table gives an empty inner list.
            For Each DRow In DT.Rows
                obj_ArrearRebate = New Entity.ArrearRebate
                obj_ArrearRebate.DataSetToEntity(DRow)
                ArrList.Add(obj_ArrearRebate)
            Next
            Return ArrList
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
