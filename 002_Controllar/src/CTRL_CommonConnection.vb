' Passes connection tests and data requests for other databases straight through to one shared
' business-layer object and adds no logic of its own. There is no error handling here, so any
' exception from that object reaches the caller.
Imports BLL
Imports System.Data.SqlClient
Public Class CTRL_CommonConnection
    Dim obj_BLL_CommonConnection As New BLL_CommonConnection

    Function GetDataFromOthersForCompanyList(ByVal DatabaseType As String, ByVal ConnectionString As String, ByVal parameter As String(), ByVal FYear As Integer, ByVal DatabaseComp_Main As String) As DataSet
        Return obj_BLL_CommonConnection.GetDataFromOthersForCompanyList(DatabaseType, ConnectionString, parameter, FYear, DatabaseComp_Main)
    End Function
    Function GetDataFromOthers(ByVal DatabaseType As String, ByVal ConnectionString As String, ByVal parameter As String(), ByVal FYear As Integer, ByVal DatabaseComp_Main As String) As DataSet
        Return obj_BLL_CommonConnection.GetDataFromOthers(DatabaseType, ConnectionString, parameter, FYear, DatabaseComp_Main)
    End Function
    ''' <summary>
    ''' Returns the business layer's string result for the given database type and connection string
    ''' unchanged.
    ''' </summary>
    Function TestConnection(ByVal DatabaseType As String, ByVal ConnectionString As String) As String
        Return obj_BLL_CommonConnection.TestConnection(DatabaseType, ConnectionString)
    End Function
End Class
