' Reads, writes and deletes MotorCar rows for one assessee through either an Access or a MySQL
' provider, chosen by DALC_GlobalVar.ConnectionType on every call. InsertMotorCar hands each
' entity to the provider's InsertQueryTDS. DeleteMotorCar and GetDataMotorCar build a SQL string
' in the shared strSQL field and pass it to DeleteQueryTDS or GetDataTDS. GetDataMotorCar turns
' the first returned table into entities through ConvertMotorCar. Each public method reports
' failure by returning False, Nothing or an empty list, so no exception reaches the caller.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.OleDb

Public Class DALC_MotorCar
    ''' <summary>
    ''' The two provider fields are created again at the start of every InsertMotorCar call and are
    ''' used only there.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySql As DBTransactionMySQL
    Dim obj_DALC_mstCompany As DALC_mstCompany
    ''' <summary>
    ''' Holds the statement of the latest Delete or Get call on this instance, and each of those
    ''' methods overwrites it before use.
    ''' </summary>
    Dim strSQL As String

#Region "Insert MotorCar"
    ''' <summary>
    ''' Returns True once every item has gone to InsertQueryTDS, else False. An exception ends the loop:
    ''' items before it have already gone to InsertQueryTDS, and the rest are skipped.
    ''' </summary>
    Public Function InsertMotorCar(ByVal FYear As Integer, ByVal alist_MotorCar As ArrayList, ByVal DatabaseName As String) As Boolean
        ' Both providers are built on every call, but only the one matching ConnectionType is used
        ' below.
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySql = New DBTransactionMySQL
        Dim obj_Entity_MotorCar As Entity.MotorCar
        ' When ConnectionType is neither MSAccess nor MySQL, no branch runs and the function ends
        ' with the Boolean default, False.
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                For Each obj_MotorCar As Entity.MotorCar In alist_MotorCar
                    ' Each item gets a new empty ArrayList, passed along with the entity, the
                    ' table name "MotorCar", FYear and DatabaseName.
                    Dim alParamsCoulumnB As New ArrayList
                    obj_Entity_MotorCar = New Entity.MotorCar
                    ' After this line the variable refers to the caller's own list item, so the
                    ' entity made on the line before is not used.
                    obj_Entity_MotorCar = obj_MotorCar
                    obj_DBTransactionAccess.InsertQueryTDS(alParamsCoulumnB, obj_Entity_MotorCar, "MotorCar", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                For Each obj_MotorCar As Entity.MotorCar In alist_MotorCar
                    Dim alParamsCoulumnB As New ArrayList
                    obj_Entity_MotorCar = New Entity.MotorCar
                    obj_Entity_MotorCar = obj_MotorCar
                    obj_DBTransactionMySql.InsertQueryTDS(alParamsCoulumnB, obj_Entity_MotorCar, "MotorCar", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If

    End Function
#End Region

#Region "Delete MotorCar"
    Public Function DeleteMotorCar(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Try
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                ' Access date literal: an AYearFrom of 1 April 2024 yields
                ' "AStartDate=#04/01/2024#", so only rows with that exact start date are removed.
                strSQL = "delete from MotorCar where AssesseeId=" & EmployeeID & " and AStartDate=#" & AYearFrom.ToString("MM/dd/yyyy") & "#"
                Dim DBSQLAccessProvider As New DBTransactionAccess()
                Return DBSQLAccessProvider.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim DBSQLSrvrProvider As New DBTransactionMySQL()
                ' Compares the first four characters of AStartDate with FYear + 1. FYear 2023
                ' gives "= 2024", which removes every row of this assessee whose start date text
                ' begins with 2024.
                strSQL = "DELETE from MotorCar where Assesseeid=" & EmployeeID & " and left(AStartDate,4)= " & FYear + 1 & " "
                Return DBSQLSrvrProvider.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function
#End Region

#Region "Select MotorCar"
    ''' <summary>
    ''' Returns an outer list holding one inner list of Entity.MotorCar. The outer list is empty if
    ''' the inner Try catches, and Nothing if the outer Try does.
    ''' </summary>
    Public Function GetDataMotorCar(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim alResults As New ArrayList
        Dim alAllResults As New ArrayList

        Dim ObjHashTable As New Hashtable
        Try
            Dim DS_mstCompany As New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim DBSQLAccessProvider As New DBTransactionAccess()
                strSQL = "Select * from MotorCar where AssesseeId=" & EmployeeID & " and AStartDate=#" & AYearFrom.ToString("MM/dd/yyyy") & "# "
                ' The hashtable key names the table for the one query, and Tables(0) below relies
                ' on that single table.
                ObjHashTable.Add("MotorCar", strSQL)
                DS_mstCompany = DBSQLAccessProvider.GetDataTDS(ObjHashTable, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim DBSQLSrvrProvider As New DBTransactionMySQL()
                ' The year comes from AYearFrom, not from FYear + 1 as in DeleteMotorCar. An
                ' AYearFrom in April 2024 compares against 2024.
                strSQL = "Select * from  MotorCar where Assesseeid=" & EmployeeID & " and left(AStartDate,4) = " & AYearFrom.Year
                ObjHashTable.Add("MotorCar", strSQL)
                DS_mstCompany = DBSQLSrvrProvider.GetDataTDS(ObjHashTable, FYear, DatabaseName)
            End If
            ' With an unknown ConnectionType the DataSet has no tables, so Tables(0) throws here
            ' and the caller receives an empty outer list.
            Try
                alResults = ConvertMotorCar(DS_mstCompany.Tables(0))
                alAllResults.Add(alResults)
            Catch ex As Exception
            End Try
            Return alAllResults
        Catch ex As Exception
        End Try
    End Function
#End Region

#Region "Convert DataTable to ArrayList"
    ''' <summary>
    ''' Builds one entity per row, in row order, by letting each entity fill itself from the
    ''' DataRow.
    ''' </summary>
    Private Function ConvertMotorCar(ByVal DT As DataTable) As ArrayList
        Dim results As New ArrayList

        Try
            For Each dr As DataRow In DT.Rows
                Dim objMotorCar As New Entity.MotorCar
                objMotorCar.DataSetToEntity(dr)
                results.Add(objMotorCar)
            Next
            Return results
        Catch ex As Exception
            Dim objMotorCar As New Entity.MotorCar
            results.Add(objMotorCar)
            Return results
        End Try
    End Function
#End Region

End Class
