' Exposes general SQL operations (text queries, non-query batches, scalar reads, maximum IDs,
' column sizes and connection kills) by forwarding each call to a new BLL_General instance. The
' class holds no fields, so calls are independent and the Serializable attribute carries no state.
' Each method passes its arguments and return value through unchanged, and any exception from the
' business layer reaches the caller.
Imports BLL

<Serializable()>
Public Class CTRL_General

    Public Function GetAllTableNameInDS(Fyear As Integer, Database As String) As DataSet
        Dim ObjBLL As New BLL_General
        Return ObjBLL.GetAllTableNameInDS(Fyear, Database)
    End Function

    Public Function ExecuteNonQuery(ByVal SqlQry As String, ByVal Fyear As Integer, ByVal Database As String) As Boolean
        Dim ObjBLL As New BLL_General
        Return ObjBLL.ExecuteNonQuery(SqlQry, Fyear, Database)
    End Function

    Public Function ExecuteNonQuery_Multiple(ByVal AL As ArrayList, ByVal Fyear As Integer, ByVal Database As String) As Boolean
        Dim ObjBLL As New BLL_General
        Return ObjBLL.ExecuteNonQuery_Multiple(AL, Fyear, Database)
    End Function

    Public Function GetMaxID(ByVal SqlQry As String, ByVal TName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Integer
        Dim OBJ As New BLL_General
        Return OBJ.GetMaxID(SqlQry, TName, FYear, DatabaseName)
    End Function

    Public Function ExecuteScalar(ByVal SqlQry As String, Fyear As Integer, Database As String) As Object
        Dim ObjBLL As New BLL_General
        Return ObjBLL.ExecuteScalar(SqlQry, Fyear, Database)
    End Function

    Public Function Get_ColumnSize(ByVal strSql As String, ByVal strFYear As Integer, ByVal DataBase As String) As Integer
        Dim OBJ As New BLL_General
        Return OBJ.Get_ColumnSize(strSql, strFYear, DataBase)
    End Function

    Public Function ExecuteNonQueryAll(ByVal AL As ArrayList, ByVal Fyear As Integer, Database As String) As Boolean
        Dim ObjBLL As New BLL_General
        ' The public name lacks the underscore of the ExecuteNonQuery_All method it calls, so
        ' search for both names when tracing.
        Return ObjBLL.ExecuteNonQuery_All(AL, Fyear, Database)
    End Function

    Public Function ExecuteNonQueryMultipleNew(ByVal AL As ArrayList, ByVal Fyear As Integer, Database As String) As Boolean
        Dim ObjBLL As New BLL_General
        Return ObjBLL.ExecuteNonQuery_MultipleNew(AL, Fyear, Database)
    End Function
    Public Function KillConnections(ByVal AL As ArrayList) As Boolean
        Dim ObjBLL As New BLL_General
        ' Unlike the other methods, this one takes no year or database name; only the list is
        ' passed on.
        Return ObjBLL.KillConnections(AL)
    End Function
End Class
