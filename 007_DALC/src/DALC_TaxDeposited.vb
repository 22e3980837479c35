' Hands a whole ArrayList to ExecuteNonQueryTDS_Transaction on DBTransactionAccess or
' DBTransactionMySQL, chosen by DALC_GlobalVar.ConnectionType, for the given fiscal year and
' database.
Imports Entity
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Public Class DALC_TaxDeposited
#Region "Variable Decalarations"
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim strSQL As String
#End Region



#Region "Data Manipulation Methods"

    Public Function InsertData(ByVal AL As ArrayList, ByVal FYear As Integer, ByVal Database As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                ' Returns the helper's result. An exception is swallowed and, like an unmatched
                ' ConnectionType, falls through to End Function, which yields False.
                Return obj_DBTransactionAccess.ExecuteNonQueryTDS_Transaction(AL, FYear, Database)
            Catch exp As Exception

            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                Return obj_DBTransactionMySQL.ExecuteNonQueryTDS_Transaction(AL, FYear, Database)
            Catch exp As Exception

            End Try
        End If
    End Function

#End Region
End Class
