' Loads every row of the Ministry table and wraps the resulting Ministry entities in an outer
' list. The query goes through GetDataTDSMain on the Access or MySQL transaction class, whichever
' ConnectionType selects. ConvertMinistry maps each row with DataSetToEntity.
Imports System.Data
Imports Entity

Public Class DALC_Ministry

    Dim strSQL As String = ""
    Public Function GetdataMinistry(ByVal DatabaseName As String) As ArrayList
        Dim list1 As New ArrayList
        Dim list2 As New ArrayList
        Dim ht As New Hashtable
        Try

            strSQL = "select * from Ministry"
            ht.Add("Ministry", strSQL)
            Dim ds As New DataSet
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ' GetDataTDSMain takes only the Hashtable and DatabaseName, with no financial
                ' year. The per-year reads in the other classes pass FYear as well.
                ds = obj_DBTransactionAccess.GetDataTDSMain(ht, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySql As New DBTransactionMySQL
                ds = obj_DBTransactionMySql.GetDataTDSMain(ht, DatabaseName)
            End If

            ' Returns a one-item list holding the ministry list. It is empty if conversion throws,
            ' and the exception is passed to the caller if the query throws.
            Try
                list1 = ConvertMinistry(ds.Tables(0))
                list2.Add(list1)
            Catch ex As Exception

            End Try
            Return list2

        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' If a row fails to map, this returns the Ministry entities built so far plus one blank
    ''' Ministry at the end, rather than throwing.
    ''' </summary>
    Private Function ConvertMinistry(ByVal DT As DataTable) As ArrayList
        Dim list1 As New ArrayList
        Dim obj As Ministry
        Dim dr As DataRow
        Try
            For Each dr In DT.Rows
                obj = New Ministry()
                obj.DataSetToEntity(dr)
                list1.Add(obj)
            Next
            Return list1
        Catch ex As Exception
            obj = New Ministry()
            list1.Add(obj)
            Return list1
        End Try
    End Function
End Class
