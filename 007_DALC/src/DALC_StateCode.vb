' Loads the whole StateCode table into Entity.StateCode objects, using DBTransactionAccess or
' DBTransactionMySQL as DALC_GlobalVar.ConnectionType selects. It calls GetDataTDSMain with only a
' database name and no fiscal year. ConvertStateCode builds one entity per row, and the result is
' returned inside a one-element outer list.
Imports Entity
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Public Class DALC_StateCode

#Region "Variable Decalarations"

    Dim strSQL As String = ""

#End Region

#Region "Methods Declarations"

#Region "Data Manipulation Methods"

   
    Public Function GetDataStateCode(ByVal DatabaseName As String) As ArrayList
        Dim alist As New ArrayList
        Dim alist_Main As New ArrayList
        Dim HT As New Hashtable
        Dim DS As DataSet
        Try
            strSQL = "select * from StateCode"
            HT.Add("StateCode", strSQL)
            DS = New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                DS = obj_DBTransactionAccess.GetDataTDSMain(HT, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                DS = obj_DBTransactionMySQL.GetDataTDSMain(HT, DatabaseName)
            End If

            Try
                ' The table is looked up by the same name used as the hashtable key. If it is
                ' absent, Tables returns Nothing and the conversion loop throws. ConvertStateCode
                ' then returns a list holding one blank entity, which is also what an unmatched
                ' ConnectionType produces.
                alist = ConvertStateCode(DS.Tables("StateCode"))
                alist_Main.Add(alist)
            Catch exp As Exception

            End Try
            Return alist_Main
        Catch exp As Exception
            Throw
        End Try
    End Function

#End Region

#Region "Utility Methods"

  
    Private Function ConvertStateCode(ByVal DT As DataTable) As ArrayList
        Dim alist As New ArrayList
        Dim obj_Entity_StateCode As Entity.StateCode
        Try
            Dim DR As DataRow

            For Each DR In DT.Rows
                obj_Entity_StateCode = New Entity.StateCode
                obj_Entity_StateCode.DataSetToEntity(DR)
                alist.Add(obj_Entity_StateCode)
            Next

            Return alist

        Catch exp As Exception
            ' Any failing row leaves the already converted entities in place and adds one blank
            ' StateCode after them.
            obj_Entity_StateCode = New Entity.StateCode

            alist.Add(obj_Entity_StateCode)

            Return alist
        End Try


    End Function
#End Region

#End Region

End Class
