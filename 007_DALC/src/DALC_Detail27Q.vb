' Passes one SQL statement from the caller, keyed by TableName, to the Access or MySQL transaction
' class picked by ConnectionType, and hands back the DataSet marked for binary remoting.
' GetDataMain uses GetDataTDSMain and leaves FYear out, while GetData uses GetDataTDS with FYear.
Imports System.Data
Public Class DALC_Detail27Q

    Public Function GetDataMain(ByVal SqlStr As String, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim HT As New Hashtable()

        ' Hashtable.Add throws on a Nothing TableName, and the exception passes straight to the
        ' caller.
        HT.Add(TableName, SqlStr)

        Dim DS As New DataSet()
        If ConnectionType = ConType.MSAccess Then
            Dim obj_DBTransactionAccess As New DBTransactionAccess()
            DS = obj_DBTransactionAccess.GetDataTDSMain(HT, DatabaseName)
        ElseIf ConnectionType = ConType.MySQL Then
            Dim obj_DBTransactionMySQL As New DBTransactionMySQL()
            DS = obj_DBTransactionMySQL.GetDataTDSMain(HT, DatabaseName)
        End If

        ' The guard skips a Nothing result, which is returned unchanged. An unmatched
        ' ConnectionType returns the empty DataSet made above.
        If Not DS Is Nothing Then
            ' Switching away from the default XML format shrinks the DataSet's serialized form for
            ' remoting and binary formatters.
            DS.RemotingFormat = SerializationFormat.Binary
        End If

        Return DS
    End Function

    Public Function GetData(ByVal SqlStr As String, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim HT As New Hashtable()

        HT.Add(TableName, SqlStr)

        Dim DS As New DataSet()
        If ConnectionType = ConType.MSAccess Then
            Dim obj_DBTransactionAccess As New DBTransactionAccess()
            DS = obj_DBTransactionAccess.GetDataTDS(HT, FYear, DatabaseName)
        ElseIf ConnectionType = ConType.MySQL Then
            Dim obj_DBTransactionMySQL As New DBTransactionMySQL()
            DS = obj_DBTransactionMySQL.GetDataTDS(HT, FYear, DatabaseName)
        End If

        If Not DS Is Nothing Then
            DS.RemotingFormat = SerializationFormat.Binary
        End If

        Return DS
    End Function
End Class
