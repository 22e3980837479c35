' Reads, writes and deletes MotorCycle rows for one assessee through an Access or a MySQL
' provider, picked per call from DALC_GlobalVar.ConnectionType. InsertMotorCycle passes each
' entity to InsertQueryTDS. DeleteMotorCycle and GetDataMotorCycle compose SQL in the shared
' strSQL field and run it through DeleteQueryTDS or GetDataTDS. GetDataMotorCycle then maps the
' first result table to entities through ConvertMotorCycle. Exceptions are caught in every public
' method and become False, Nothing or an empty list rather than reaching the caller.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections
Imports System.Data
Imports System.Data.OleDb

Public Class DALC_MotorCycle
    ''' <summary>
    ''' The provider fields are replaced at the start of every InsertMotorCycle call.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySql As DBTransactionMySQL
    ''' <summary>
    ''' Assigned a new DALC_mstCompany on each MySQL read, which uses it to build date values.
    ''' </summary>
    Dim obj_DALC_mstCompany As DALC_mstCompany
    ''' <summary>
    ''' Rewritten by each Delete or Get call before the statement is executed.
    ''' </summary>
    Dim strSQL As String
#Region "Insert MotorCycle"
    ''' <summary>
    ''' The result is True once every item has been sent, and False otherwise. An exception stops the loop part way:
    ''' earlier items have already gone to InsertQueryTDS, and later ones are never sent.
    ''' </summary>
    Public Function InsertMotorCycle(ByVal FYear As Integer, ByVal alist_MotorCycle As ArrayList, ByVal DatabaseName As String) As Boolean
        ' Both providers are built even though only the one for the current ConnectionType is
        ' used.
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySql = New DBTransactionMySQL
        Dim obj_Entity_MotorCycle As Entity.MotorCycle
        ' An unrecognised ConnectionType skips both branches, and the function returns the Boolean
        ' default, False.
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                For Each obj_MotorCycle As Entity.MotorCycle In alist_MotorCycle
                    ' Each item is sent with its own new empty ArrayList, the table name
                    ' "MotorCycle", FYear and DatabaseName.
                    Dim alParamsCoulumnB As New ArrayList
                    obj_Entity_MotorCycle = New Entity.MotorCycle
                    ' The variable ends up pointing at the caller's list item, so the entity
                    ' created on the previous line is not used.
                    obj_Entity_MotorCycle = obj_MotorCycle
                    obj_DBTransactionAccess.InsertQueryTDS(alParamsCoulumnB, obj_Entity_MotorCycle, "MotorCycle", FYear, DatabaseName)
                Next
                ' If InsertQueryTDS throws, the empty Catch lets control fall out of the If, and
                ' the function returns False.
                Return True
            Catch ex As Exception

            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                For Each obj_MotorCycle As Entity.MotorCycle In alist_MotorCycle
                    Dim alParamsCoulumnB As New ArrayList
                    obj_Entity_MotorCycle = New Entity.MotorCycle
                    obj_Entity_MotorCycle = obj_MotorCycle
                    obj_DBTransactionMySql.InsertQueryTDS(alParamsCoulumnB, obj_Entity_MotorCycle, "MotorCycle", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception

            End Try
        End If

    End Function
#End Region

#Region "Delete MotorCycle"
    ''' <summary>
    ''' Returns DeleteQueryTDS's result. An exception or an unknown ConnectionType ends the function
    ''' with False.
    ''' </summary>
    Public Function DeleteMotorCycle(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Try
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                ' AYearFrom 1 April 2024 becomes the Access literal #04/01/2024#, so only rows
                ' with that exact start date for this assessee are deleted.
                strSQL = "delete from MotorCycle where AssesseeId=" & EmployeeID & " and AStartDate=#" & AYearFrom.ToString("MM/dd/yyyy") & "#"
                Dim DBSQLAccessProvider As New DBTransactionAccess()
                Return DBSQLAccessProvider.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim DBSQLSrvrProvider As New DBTransactionMySQL()
                ' This branch filters on AStartDate, where the Access branch uses AStartDate. FYear
                ' 2023 removes rows whose AStartDate text begins "2024". An exception or an unknown
                ' ConnectionType returns False.
                strSQL = "DELETE from MotorCycle where Assesseeid=" & EmployeeID & " and left(AStartDate,4)= " & FYear + 1 & " "
                Return DBSQLSrvrProvider.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function
#End Region

#Region "Select MotorCycle"
    ''' <summary>
    ''' The result is an outer list with one inner list of Entity.MotorCycle. It is empty if the
    ''' inner Try catches, and Nothing if the outer Try catches.
    ''' </summary>
    Public Function GetDataMotorCycle(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim alResults As New ArrayList
        Dim alAllResults As New ArrayList

        Dim ObjHashTable As New Hashtable
        Try
            Dim DS_mstCompany As New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim DBSQLAccessProvider As New DBTransactionAccess()
                strSQL = "Select * from MotorCycle where AssesseeId=" & EmployeeID & " and AStartDate=#" & AYearFrom.ToString("MM/dd/yyyy") & "# "
                ' The key "MotorCycle" names the table the query fills, and Tables(0) below
                ' expects exactly that one table.
                ObjHashTable.Add("MotorCycle", strSQL)
                DS_mstCompany = DBSQLAccessProvider.GetDataTDS(ObjHashTable, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim DBSQLSrvrProvider As New DBTransactionMySQL()
                ' AStartDate may equal either of two GetDateNumber values, one built from the Date
                ' and one from its MM/dd/yyyy text.
                obj_DALC_mstCompany = New DALC_mstCompany()
                strSQL = "Select * from  MotorCycle where Assesseeid=" & EmployeeID & " and (AStartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom) & " or AStartDate = " & obj_DALC_mstCompany.GetDateNumber(AYearFrom.ToString("MM/dd/yyyy")) & ")"
                ObjHashTable.Add("MotorCycle", strSQL)
                DS_mstCompany = DBSQLSrvrProvider.GetDataTDS(ObjHashTable, FYear, DatabaseName)
            End If
            ' With an unknown ConnectionType the new DataSet has no tables, so Tables(0) throws
            ' and is caught here, leaving the outer list empty.
            Try
                alResults = ConvertMotorCycle(DS_mstCompany.Tables(0))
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
    ''' Creates one entity per DataRow, in row order, by calling DataSetToEntity on each new entity.
    ''' </summary>
    Private Function ConvertMotorCycle(ByVal DT As DataTable) As ArrayList
        Dim results As New ArrayList

        Try
            For Each dr As DataRow In DT.Rows
                Dim objMotorCycle As New Entity.MotorCycle
                objMotorCycle.DataSetToEntity(dr)
                results.Add(objMotorCycle)
            Next
            Return results
        Catch ex As Exception
            Dim objMotorCycle As New Entity.MotorCycle
            results.Add(objMotorCycle)
            Return results
        End Try
    End Function
#End Region

End Class
