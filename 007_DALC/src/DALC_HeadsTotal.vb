' Reads, inserts and deletes HeadsTotal rows, sending each request to the Access or the MySQL
' transaction class chosen by DALC_GlobalVar.ConnectionType. No public method here rethrows: reads
' fall back to an empty list or Nothing, and inserts and deletes fall back to False. Reads run
' GetDataTDS and then ConvertHeadsTotal, which maps each DataRow to a HeadsTotal entity.
Imports System.Data
Imports System.Data.OleDb
Imports Entity

Public Class DALC_HeadsTotal
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim strSQL As String


    ''' <summary>
    ''' The SQL text is fixed and uses no argument, so FYear and DatabaseName only reach GetDataTDS.
    ''' An error outside the inner Try leaves the function returning Nothing rather than an empty
    ''' list.
    ''' </summary>
    Public Function GetDataHeadsTotal(ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList

        Dim alist_HeadsTotal As New ArrayList

        Dim atmplist_HeadsTotal As New ArrayList
        Dim htParameter As New Hashtable
        Dim ds As DataSet

        Try
            strSQL = "Select * from HeadsTotal where OrgCode= ''"
            htParameter.Add("HeadsTotal", strSQL)

            ds = New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ds = obj_DBTransactionAccess.GetDataTDS(htParameter, FYear, DatabaseName)

            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ds = obj_DBTransactionMySQL.GetDataTDS(htParameter, FYear, DatabaseName)
            End If
            ' On success the result is a one-element list whose item 0 is the entity ArrayList. A
            ' missing Tables(0), as with an unknown ConnectionType and the empty DataSet, gives an
            ' empty list instead.
            Try
                atmplist_HeadsTotal = ConvertHeadsTotal(ds.Tables(0))
                alist_HeadsTotal.Add(atmplist_HeadsTotal)
            Catch ex As Exception
            End Try
            Return alist_HeadsTotal
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Items are inserted one at a time, and True is returned once all are sent. A failed cast or
    ''' insert ends the loop with False, and items already inserted stay written.
    ''' </summary>
    Public Function InsertHeadsTotal(ByVal FYear As Integer, ByVal alist_HeadsTotal As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL

        Dim EmpLstTable As DataTable

        Dim obj_HeadsTotalentity As HeadsTotal
        ' A ConnectionType other than MSAccess or MySQL skips both branches and the function
        ' returns False.
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                Dim iterator As IEnumerator = alist_HeadsTotal.GetEnumerator()
                While iterator.MoveNext()
                    Dim atmp_HeadsTotal As New ArrayList
                    obj_HeadsTotalentity = New HeadsTotal

                    obj_HeadsTotalentity = CType(iterator.Current, HeadsTotal)
                    obj_DBTransactionAccess.InsertQueryTDS(atmp_HeadsTotal, obj_HeadsTotalentity, "HeadsTotal", FYear, DatabaseName)
                End While
                Return True
            Catch ex As Exception

            End Try

        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                Dim iterator As IEnumerator = alist_HeadsTotal.GetEnumerator()
                While iterator.MoveNext()
                    Dim atmp_HeadsTotal As New ArrayList
                    obj_HeadsTotalentity = New HeadsTotal

                    obj_HeadsTotalentity = CType(iterator.Current, HeadsTotal)
                    obj_DBTransactionMySQL.InsertQueryTDS(atmp_HeadsTotal, obj_HeadsTotalentity, "HeadsTotal", FYear, DatabaseName)
                End While
                Return True
            Catch ex As Exception

            End Try
        End If
    End Function

    ''' <summary>
    ''' Both backends run the same SQL, which has no year condition. It therefore removes every row
    ''' for the assessee and head in whichever database DeleteQueryTDS opens. An exception or an
    ''' unknown ConnectionType gives False.
    ''' </summary>
    Public Function DeleteHeadsTotal(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try

            strSQL = "delete from HeadsTotal where AssesseeId=" & EmployeeID & " and HeadId=" & HeadID

            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                Return obj_DBTransactionMySQL.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Rows map in order through DataSetToEntity. The first failure is rethrown, and
    ''' GetDataHeadsTotal then returns an empty list.
    ''' </summary>
    Private Function ConvertHeadsTotal(ByVal DT As DataTable) As ArrayList
        Dim alist_HeadsTotal As New ArrayList
        Dim obj_HeadsTotalentity As HeadsTotal

        Try
            Dim dr As DataRow
            For Each dr In DT.Rows
                obj_HeadsTotalentity = New HeadsTotal
                obj_HeadsTotalentity.DataSetToEntity(dr)

                alist_HeadsTotal.Add(obj_HeadsTotalentity)

            Next
            Return alist_HeadsTotal
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
