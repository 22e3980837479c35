' Runs one SQL statement supplied by the caller through the Access or MySQL transaction class
' chosen by ConnectionType, and returns the resulting DataSet set to binary remoting format.
' GetDataMain goes through GetDataTDSMain with only DatabaseName, while GetData calls GetDataTDS
' and also passes FYear.
Imports System.Data
Public Class DALC_Detail26Q

    Public Function GetDataMain(ByVal SqlStr As String, ByVal TableName As String, ByVal FYear As Integer, ByVal DatabaseName As String) As DataSet
        Dim HT As New Hashtable()

        ' A Nothing TableName makes Hashtable.Add throw, and this method does not catch it.
        HT.Add(TableName, SqlStr)

        Dim DS As New DataSet()
        If ConnectionType = ConType.MSAccess Then
            Dim obj_DBTransactionAccess As New DBTransactionAccess()
            DS = obj_DBTransactionAccess.GetDataTDSMain(HT, DatabaseName)
        ElseIf ConnectionType = ConType.MySQL Then
            Dim obj_DBTransactionMySQL As New DBTransactionMySQL()
            DS = obj_DBTransactionMySQL.GetDataTDSMain(HT, DatabaseName)
        End If

        ' A Nothing result from the transaction class is returned as it is. With no matching
        ' ConnectionType, the empty DataSet created above comes back.
        If Not DS Is Nothing Then
            ' Binary format makes the DataSet serialize more compactly than the default XML form
            ' when it is remoted or binary-serialized.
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
