''' <summary>
''' Has no fields. Every method opens a fresh remote object and lets any exception, SocketException
''' included, reach the caller with no retry prompt.
''' </summary>
<Serializable()> _
Public Class BLL_General

    Public Function GetAllTableNameInDS(ByVal Fyear As Integer, ByVal Database As String) As DataSet
        Dim ds As DataSet
        Dim obj As New DALC.GetRemoteClassObject
        ds = obj.DALC_GetAllTableNameInDS(Fyear, Database)
        Return ds
    End Function

    ''' <summary>
    ''' The SQL text goes to the data layer unchanged, together with the year and database name.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal SqlQry As String, ByVal Fyear As Integer, ByVal Database As String) As Boolean
        Dim BoolVal As Boolean
        Dim obj As New DALC.GetRemoteClassObject
        BoolVal = obj.DALC_ExecuteNonQuery(SqlQry, Fyear, Database)
        Return BoolVal
    End Function

    Public Function ExecuteNonQuery_Multiple(ByVal AL As ArrayList, ByVal Fyear As Integer, ByVal Database As String) As Boolean
        Dim BoolVal As Boolean
        Dim obj As New DALC.GetRemoteClassObject
        BoolVal = obj.DALC_ExecuteNonQuery_Multiple(AL, Fyear, Database)
        Return BoolVal
    End Function

    Public Function GetMaxID(ByVal SqlQry As String, ByVal TName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Integer
        Dim MaxID As Integer
        Dim obj As New DALC.GetRemoteClassObject
        MaxID = obj.DALC_GetMaxID(SqlQry, TName, FYear, DatabaseName)
        Return MaxID
    End Function

    Public Function ExecuteScalar(ByVal SqlQry As String, ByVal Fyear As Integer, ByVal Database As String) As Object
        Dim Obj0 As Object
        Dim obj As New DALC.GetRemoteClassObject
        Obj0 = obj.DALC_ExecuteScalar(SqlQry, Fyear, Database)
        Return Obj0
    End Function

    Public Function Get_ColumnSize(ByVal strSql As String, ByVal strFYear As Integer, ByVal DataBase As String) As Integer
        Dim intColumnSize As Integer
        Dim obj As New DALC.GetRemoteClassObject
        intColumnSize = obj.Get_ColumnSize(strSql, strFYear, DataBase)
        Return intColumnSize
    End Function

    Public Function ExecuteNonQuery_All(ByVal AL As ArrayList, ByVal Fyear As Integer, ByVal Database As String) As Boolean
        Dim BoolVal As Boolean
        Dim obj As New DALC.GetRemoteClassObject()
        BoolVal = obj.DALC_ExecuteNonQuery_All(AL, Fyear, Database)
        Return BoolVal
    End Function

    Public Function ExecuteNonQuery_MultipleNew(ByVal AL As ArrayList, ByVal Fyear As Integer, ByVal Database As String) As Boolean
        Dim BoolVal As Boolean
        Dim obj As New DALC.GetRemoteClassObject
        BoolVal = obj.DALC_ExecuteNonQuery_MultipleNew(AL, Fyear, Database)
        Return BoolVal
    End Function

    ''' <summary>
    ''' The only method here that takes no year or database argument.
    ''' </summary>
    Public Function KillConnections(ByVal AL As ArrayList) As Boolean
        Dim BoolVal As Boolean
        Dim obj As New DALC.GetRemoteClassObject
        BoolVal = obj.DALC_KillConnections(AL)
        Return BoolVal
    End Function
End Class
