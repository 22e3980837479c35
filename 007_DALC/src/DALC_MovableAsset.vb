' Reads, writes and deletes MovableAsset rows for one assessee and head through an Access or a
' MySQL provider, chosen per call by DALC_GlobalVar.ConnectionType. InsertMovableAsset feeds each
' entity to InsertQueryTDS. DeleteMovableAsset and GetDataMovableAsset build SQL in the shared
' strSQL field for DeleteQueryTDS or GetDataTDS. GetDataMovableAsset converts the first result
' table through ConvertMovableAsset. Insert, Get and Convert rethrow any exception to the caller,
' whereas Delete swallows it and returns False.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.OleDb

Public Class DALC_MovableAsset
    ''' <summary>
    ''' Both provider fields are recreated on every InsertMovableAsset call.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySql As DBTransactionMySQL
    ''' <summary>
    ''' Given a new DALC_mstCompany on each MySQL read, for the GetDateNumber calls that build the
    ''' date filter.
    ''' </summary>
    Dim obj_DALC_mstCompany As DALC_mstCompany
    ''' <summary>
    ''' Overwritten by each Delete or Get call immediately before the statement runs.
    ''' </summary>
    Dim strSQL As String

#Region "Insert MovableAsset"
    ''' <summary>
    ''' The result is True once every item has been passed on. An exception ends the loop and is
    ''' rethrown: earlier items have already gone to InsertQueryTDS, and the remaining ones are skipped.
    ''' </summary>
    Public Function InsertMovableAsset(ByVal FYear As Integer, ByVal alist_MovableAsset As ArrayList, ByVal DatabaseName As String) As Boolean
        ' Both providers are built on each call, and only the one matching ConnectionType is used.
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySql = New DBTransactionMySQL
        Dim obj_Entity_MovableAsset As Entity.MovableAsset
        ' With any other ConnectionType, neither branch runs and False is returned without an
        ' exception.
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                For Each obj_MovableAsset As Entity.MovableAsset In alist_MovableAsset
                    ' Each item is passed with a new empty ArrayList, the table name
                    ' "MovableAsset", FYear and DatabaseName.
                    Dim alParamsCoulumnB As New ArrayList
                    obj_Entity_MovableAsset = New Entity.MovableAsset
                    ' The variable is left referring to the caller's item, so the entity made on
                    ' the line above is not used.
                    obj_Entity_MovableAsset = obj_MovableAsset
                    obj_DBTransactionAccess.InsertQueryTDS(alParamsCoulumnB, obj_Entity_MovableAsset, "MovableAsset", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                ' A bare Throw keeps the original exception and stack trace, so the caller sees
                ' InsertQueryTDS's error instead of a False result.
                Throw
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                For Each obj_MovableAsset As Entity.MovableAsset In alist_MovableAsset
                    Dim alParamsCoulumnB As New ArrayList
                    obj_Entity_MovableAsset = New Entity.MovableAsset
                    obj_Entity_MovableAsset = obj_MovableAsset
                    obj_DBTransactionMySql.InsertQueryTDS(alParamsCoulumnB, obj_Entity_MovableAsset, "MovableAsset", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Throw
            End Try
        End If

    End Function
#End Region

#Region "Delete MovableAsset"
    ''' <summary>
    ''' Unlike this class's other methods, exceptions here are swallowed. A failure, or an unknown
    ''' ConnectionType, returns False.
    ''' </summary>
    Public Function DeleteMovableAsset(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Try
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                ' Deletes every row of this assessee under HeadID, with no date condition. This is
                ' unlike the Access deletes for MotorCar and MotorCycle, which match one start
                ' date.
                strSQL = "delete from MovableAsset where AssesseeId=" & EmployeeID & " AND Headid=" & HeadID
                Dim DBSQLAccessProvider As New DBTransactionAccess()
                Return DBSQLAccessProvider.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim DBSQLSrvrProvider As New DBTransactionMySQL()
                ' This removes the rows of this head whose AStartDate text begins with FYear + 1
                ' (2024 for FYear 2023), whereas the Access branch removes by head in every year.
                strSQL = "DELETE from MovableAsset where Assesseeid=" & EmployeeID & " and HeadId=" & HeadID & " and left(AStartDate,4)= " & FYear + 1 & " "
                Return DBSQLSrvrProvider.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function
#End Region

#Region "Select MovableAsset"
    ''' <summary>
    ''' Returns an outer list wrapping one inner list of Entity.MovableAsset. Any failure, including
    ''' Tables(0) on an empty DataSet when ConnectionType is unknown, propagates to the caller.
    ''' </summary>
    Public Function GetDataMovableAsset(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim alResults As New ArrayList
        Dim alAllResults As New ArrayList

        Dim ObjHashTable As New Hashtable
        Try
            Dim DS_mstCompany As New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim DBSQLAccessProvider As New DBTransactionAccess()
                ' Filters on both head and exact start date. AYearFrom 1 April 2024 gives
                ' HeadId=HeadID and AStartDate=#04/01/2024#.
                strSQL = "select * from MovableAsset where Assesseeid=" & EmployeeID & " and headId=" & HeadID & " and AStartDate=#" & AYearFrom.ToString("MM/dd/yyyy") & "#"
                ObjHashTable.Add("MovableAsset", strSQL)
                DS_mstCompany = DBSQLAccessProvider.GetDataTDS(ObjHashTable, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim DBSQLSrvrProvider As New DBTransactionMySQL()
                obj_DALC_mstCompany = New DALC_mstCompany()
                ' The same two GetDateNumber forms used for MotorCycle are applied here, combined
                ' with the head filter.
                strSQL = "Select * from  MovableAsset where Assesseeid=" & EmployeeID & " and (AStartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom) & " or AStartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom.ToString("MM/dd/yyyy")) & ") and HeadId=" & HeadID & ""
                ' The key names the table the query fills, and Tables(0) below expects that single
                ' table.
                ObjHashTable.Add("MovableAsset", strSQL)
                DS_mstCompany = DBSQLSrvrProvider.GetDataTDS(ObjHashTable, FYear, DatabaseName)
            End If
            ' The returned outer list holds one inner list of entities. Any exception is rethrown
            ' to the caller.
            Try
                alResults = ConvertMovableAsset(DS_mstCompany.Tables(0))
                alAllResults.Add(alResults)
            Catch ex As Exception
                Throw
            End Try
            Return alAllResults
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

#Region "Convert DataTable to ArrayList"
    ''' <summary>
    ''' When a row throws, the exception is rethrown to the caller and no list is returned.
    ''' </summary>
    Private Function ConvertMovableAsset(ByVal DT As DataTable) As ArrayList
        ' Builds one entity per row in row order, and returns the full list only if every row
        ' converts.
        Dim results As New ArrayList

        Try
            For Each dr As DataRow In DT.Rows
                Dim objMovableAsset As New Entity.MovableAsset
                objMovableAsset.DataSetToEntity(dr)
                results.Add(objMovableAsset)
            Next
            Return results
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

End Class
