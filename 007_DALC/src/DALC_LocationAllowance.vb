' Reads, inserts and deletes LocationAllowance rows for one assessee and head, dispatching to the
' Access or the MySQL transaction class chosen by DALC_GlobalVar.ConnectionType. Both backends get
' the same SQL text, which has no date or year condition, so FYear and DatabaseName only reach the
' transaction classes. Reads run GetDataTDS and then ConvertLocationAllowance, which maps rows one
' by one and drops any that fail to map.
Imports System.Data
Imports System.Data.OleDb
Imports Entity

Public Class DALC_LocationAllowance
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim strSQL As String
    ''' <summary>
    ''' On success the result has one element, the ArrayList of entities. An error reading Tables(0)
    ''' leaves the result empty, while errors from GetDataTDS are rethrown.
    ''' </summary>
    Public Function GetDataLocationAllowance(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList

        Dim alist_LocationAllowance As New ArrayList

        Dim atmplist_LocationAllowance As New ArrayList
        Dim htParameter As New Hashtable
        Dim ds As DataSet
        Try
            strSQL = "Select * from LocationAllowance where AssesseeId=" & EmployeeID & " and HeadId=" & HeadID
            htParameter.Add("LocationAllowance", strSQL)

            ds = New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ds = obj_DBTransactionAccess.GetDataTDS(htParameter, FYear, DatabaseName)

            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ds = obj_DBTransactionMySQL.GetDataTDS(htParameter, FYear, DatabaseName)
            End If
            ' With an unknown ConnectionType, ds stays an empty DataSet, so Tables(0) throws here
            ' and the empty list is returned.
            Try
                atmplist_LocationAllowance = ConvertLocationAllowance(ds.Tables(0))
                alist_LocationAllowance.Add(atmplist_LocationAllowance)
            Catch ex As Exception
            End Try
            Return alist_LocationAllowance
        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Sends items in list order. A failed cast or insert stops the loop with False and keeps the
    ''' rows already written, and any other ConnectionType also returns False.
    ''' </summary>
    Public Function InsertLocationAllowance(ByVal FYear As Integer, ByVal alist_LocationAllowance As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL

        Dim EmpLstTable As DataTable

        Dim obj_LocationAllowanceentity As LocationAllowance
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                Dim iterator As IEnumerator = alist_LocationAllowance.GetEnumerator()
                While iterator.MoveNext()
                    Dim atmp_LocationAllowance As New ArrayList
                    obj_LocationAllowanceentity = New LocationAllowance

                    obj_LocationAllowanceentity = CType(iterator.Current, LocationAllowance)
                    obj_DBTransactionAccess.InsertQueryTDS(atmp_LocationAllowance, obj_LocationAllowanceentity, "LocationAllowance", FYear, DatabaseName)
                End While
                Return True
            Catch ex As Exception
                Return False
            End Try

        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                Dim iterator As IEnumerator = alist_LocationAllowance.GetEnumerator()
                While iterator.MoveNext()
                    Dim atmp_LocationAllowance As New ArrayList
                    obj_LocationAllowanceentity = New LocationAllowance

                    obj_LocationAllowanceentity = CType(iterator.Current, LocationAllowance)
                    obj_DBTransactionMySQL.InsertQueryTDS(atmp_LocationAllowance, obj_LocationAllowanceentity, "LocationAllowance", FYear, DatabaseName)
                End While
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Removes every row for the assessee and head in the database the transaction class opens. An
    ''' exception and an unknown ConnectionType both give False.
    ''' </summary>
    Public Function DeleteLocationAllowance(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            strSQL = "delete from LocationAllowance where AssesseeId=" & EmployeeID & " and HeadId=" & HeadID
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
    ''' Unlike ConvertHotelAccomodation, a row that fails to map adds nothing. With five rows of
    ''' which the second fails, four entities come back and no blank one is added.
    ''' </summary>
    Private Function ConvertLocationAllowance(ByVal DT As DataTable) As ArrayList
        Dim alist_LocationAllowance As New ArrayList
        Dim obj_LocationAllowanceentity As LocationAllowance

        Try
            Dim dr As DataRow
            For Each dr In DT.Rows
                obj_LocationAllowanceentity = New LocationAllowance
                Try
                    obj_LocationAllowanceentity.DataSetToEntity(dr)
                Catch ex As Exception
                    ' Continue For skips the Add below, so the partly filled entity is discarded.
                    Continue For
                End Try

                alist_LocationAllowance.Add(obj_LocationAllowanceentity)

            Next
            Return alist_LocationAllowance
        Catch ex As Exception
            ' A row that fails to map is skipped. If the rows cannot be read at all, the list keeps
            ' the entities already built and ends with one blank LocationAllowance.
            obj_LocationAllowanceentity = New LocationAllowance
            alist_LocationAllowance.Add(obj_LocationAllowanceentity)
            Return alist_LocationAllowance
        End Try
    End Function

End Class
