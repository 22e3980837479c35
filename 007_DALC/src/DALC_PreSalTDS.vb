' Stores, removes and reads PreSalTDS rows for one employee in a given fiscal year and database,
' choosing DBTransactionAccess or DBTransactionMySQL from DALC_GlobalVar.ConnectionType on every
' call. InsertPreSalTDS writes one row per Entity.PreSalTDS item. DeletePreSalTDS and
' GetDataPreSalTDS both select rows whose Accesseeid equals the employee ID. Read results are
' turned into entities by ConvertPreSalTDS and returned inside a one-element outer list.
Imports Entity
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient


Public Class DALC_PreSalTDS


#Region "Variable Declarations"

    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySql As DBTransactionMySQL
    Private obj_DALC_mstCompany As DALC_mstCompany
    Dim strSQL As String

#End Region

#Region "Method Declarations"

#Region "Data Manupulation Methods"

    ''' <summary>
    ''' Returns True only after every item has been inserted. The first exception ends the loop with
    ''' False. When ConnectionType is neither MSAccess nor MySQL, no branch returns, so the Boolean
    ''' default False comes back.
    ''' </summary>
    Public Function InsertPreSalTDS(ByVal FYear As Integer, ByVal alist_PreSalTDS As ArrayList, ByVal DatabaseName As String) As Boolean

        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySql = New DBTransactionMySQL
        
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                Dim obj_PreSalTDS As Entity.PreSalTDS
                Dim ienum_PreSalTDS As IEnumerator = alist_PreSalTDS.GetEnumerator
                While ienum_PreSalTDS.MoveNext

                    Dim alist As New ArrayList
                    obj_PreSalTDS = New Entity.PreSalTDS
                    ' Overwrites the placeholder instance from the line before. A list item of
                    ' another type raises InvalidCastException, which the Catch reports as False.
                    obj_PreSalTDS = CType(ienum_PreSalTDS.Current, Entity.PreSalTDS)
                    obj_DBTransactionAccess.InsertQueryTDS(alist, obj_PreSalTDS, "PreSalTDS", FYear, DatabaseName)

                End While
                Return True
            Catch exp As Exception
                Return False
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                Dim obj_PreSalTDS As Entity.PreSalTDS
                Dim ienum_PreSalTDS As IEnumerator = alist_PreSalTDS.GetEnumerator
                While ienum_PreSalTDS.MoveNext

                    Dim alist As New ArrayList
                    obj_PreSalTDS = New Entity.PreSalTDS
                    obj_PreSalTDS = CType(ienum_PreSalTDS.Current, Entity.PreSalTDS)
                    obj_DBTransactionMySql.InsertQueryTDS(alist, obj_PreSalTDS, "PreSalTDS", FYear, DatabaseName)

                End While
                Return True
            Catch exp As Exception
                Return False
            End Try
        End If

    End Function


    ''' <summary>
    ''' The result is whatever DeleteQueryTDS reports. An exception, or an unmatched ConnectionType,
    ''' ends without reaching a Return and so gives False.
    ''' </summary>
    Public Function DeletePreSalTDS(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                ' Removes every PreSalTDS row whose Accesseeid equals EmployeeID. For EmployeeID
                ' 42 the statement is delete from PreSalTDS where Accesseeid=42 followed by a
                ' space.
                strSQL = "delete from PreSalTDS where Accesseeid=" & EmployeeID & " "
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySql As New DBTransactionMySQL
                strSQL = "DELETE from PreSalTDS where Accesseeid=" & EmployeeID
                Return obj_DBTransactionMySql.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch exp As Exception
        End Try
    End Function

    Public Function GetDataPreSalTDS(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim alist As New ArrayList
        Dim alist_Main As New ArrayList
        Dim HT As New Hashtable
        Dim DS As DataSet
        Try
            DS = New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                strSQL = "Select * from PreSalTDS where Accesseeid=" & EmployeeID & " "
                ' The query is registered only inside a branch. With an unmatched ConnectionType
                ' the hashtable stays empty and no query is sent.
                HT.Add("PreSalTDS", strSQL)
                DS = obj_DBTransactionAccess.GetDataTDS(HT, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySql As New DBTransactionMySQL
                strSQL = "Select * from  PreSalTDS where Accesseeid=" & EmployeeID & ""
                HT.Add("PreSalTDS", strSQL)
                DS = obj_DBTransactionMySql.GetDataTDS(HT, FYear, DatabaseName)
            End If
            ' A missing first table, such as in the empty DataSet left when no branch ran, is
            ' swallowed here and gives an empty outer list.
            Try
                alist = ConvertPreSalTDS(DS.Tables(0))
                alist_Main.Add(alist)
            Catch exp As Exception
            End Try
            Return alist_Main
        Catch exp As Exception
            ' A failure while fetching is not rethrown. The caller receives an empty outer list
            ' and cannot tell it apart from a read that found no table.
            Return alist_Main
        End Try
    End Function

#End Region

#Region "Utility Methods"

    Private Function ConvertPreSalTDS(ByVal DT As DataTable) As ArrayList

        Dim alist As New ArrayList
        Dim obj_PreSalTDS As Entity.PreSalTDS
        Try
            Dim DR As DataRow

            For Each DR In DT.Rows
                obj_PreSalTDS = New Entity.PreSalTDS
                obj_PreSalTDS.DataSetToEntity(DR)
                alist.Add(obj_PreSalTDS)
            Next

            Return alist

        Catch exp As Exception
            ' On a row that fails to convert, the entities built so far are kept and one blank
            ' PreSalTDS is appended.
            obj_PreSalTDS = New Entity.PreSalTDS

            alist.Add(obj_PreSalTDS)

            Return alist
        End Try

    End Function
#End Region

#End Region

End Class
