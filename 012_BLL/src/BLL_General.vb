''' <summary>
''' Passes database requests straight through to the remote data layer. Each method creates a new
''' remote object, forwards its arguments and returns the result unchanged. There is no retry loop
''' or error handling, so any exception, a connection failure included, reaches the caller.
''' </summary>
<Serializable()> _
Public Class BLL_General

    Public Function GetAllTableNameInDS(ByVal Fyear As Integer, ByVal Database As String) As DataSet
        Dim obj As New DALC.GetRemoteClassObject
        Return obj.DALC_GetAllTableNameInDS(Fyear, Database)
    End Function

    ''' <summary>
    ''' The SQL text is sent exactly as given, since no separate parameter values are accepted.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal SqlQry As String, ByVal Fyear As Integer, ByVal Database As String) As Boolean
        Dim obj As New DALC.GetRemoteClassObject
        Return obj.DALC_ExecuteNonQuery(SqlQry, Fyear, Database)
    End Function

    Public Function ExecuteNonQuery_Multiple(ByVal AL As ArrayList, ByVal Fyear As Integer, ByVal Database As String) As Boolean
        Dim obj As New DALC.GetRemoteClassObject
        Return obj.DALC_ExecuteNonQuery_Multiple(AL, Fyear, Database)
    End Function

    ''' <summary>
    ''' Sends both the query and a table name; how the maximum is found is left to the data layer.
    ''' </summary>
    Public Function GetMaxID(ByVal SqlQry As String, ByVal TName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Integer
        Dim obj As New DALC.GetRemoteClassObject
        Return obj.DALC_GetMaxID(SqlQry, TName, FYear, DatabaseName)
    End Function

    ''' <summary>
    ''' Returns the data layer's value as Object, so callers must convert it themselves.
    ''' </summary>
    Public Function ExecuteScalar(ByVal SqlQry As String, ByVal Fyear As Integer, ByVal Database As String) As Object
        Dim obj As New DALC.GetRemoteClassObject
        Return obj.DALC_ExecuteScalar(SqlQry, Fyear, Database)
    End Function

    Public Function Get_ColumnSize(ByVal strSql As String, ByVal strFYear As Integer, ByVal DataBase As String) As Integer
        Dim obj As New DALC.GetRemoteClassObject
        Return obj.Get_ColumnSize(strSql, strFYear, DataBase)
    End Function

    Public Function ExecuteNonQuery_All(ByVal AL As ArrayList, ByVal Fyear As Integer, ByVal Database As String) As Boolean
        Dim obj As New DALC.GetRemoteClassObject()
        Return obj.DALC_ExecuteNonQuery_All(AL, Fyear, Database)
    End Function

    Public Function ExecuteNonQuery_MultipleNew(ByVal AL As ArrayList, ByVal Fyear As Integer, ByVal Database As String) As Boolean
        Dim obj As New DALC.GetRemoteClassObject
        Return obj.DALC_ExecuteNonQuery_MultipleNew(AL, Fyear, Database)
    End Function

    ''' <summary>
    ''' Forwards only the list, with no year or database, unlike the other methods here.
    ''' </summary>
    Public Function KillConnections(ByVal AL As ArrayList) As Boolean
        Dim obj As New DALC.GetRemoteClassObject
        Return obj.DALC_KillConnections(AL)
    End Function
End Class
