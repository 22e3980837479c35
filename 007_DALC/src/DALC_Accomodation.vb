' Reads, inserts and deletes Accomodation rows for one assessee, sending the work to
' DBTransactionAccess or DBTransactionMySQL according to DALC_GlobalVar.ConnectionType. SQL is
' built by concatenating the integer arguments, while FYear and DatabaseName are also passed down
' to choose the target database. Reads map the first table of the result through
' ConvertAccomodation. The year filter is written per backend: Year(FStartDate) for Jet and the
' first four characters of FStartDate for MySQL.
Imports System
Imports Entity
Imports System.Collections
Imports System.Data
Imports System.Data.OleDb
Public Class DALC_Accomodation
    ''' <summary>
    ''' Set only by InsertAccomodation; the delete and read methods declare locals with the same
    ''' names.
    ''' </summary>
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim obj_DALC_mstCompany As DALC_mstCompany
    ''' <summary>
    ''' Overwritten by every delete and read, so one instance must not run them at the same time.
    ''' </summary>
    Dim strSQL As String
    ''' <summary>
    ''' Inserts each entity with its own InsertQueryTDS call, passing an empty list. An exception
    ''' stops the loop and is passed to the caller, and rows already written stay. Returns True
    ''' when every entity was inserted.
    ''' </summary>
    Public Function InsertAccomodation(ByVal FYear As Integer, ByVal alist_Accomodation As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionMySQL = New DBTransactionMySQL
        obj_DBTransactionAccess = New DBTransactionAccess
        Dim obj_Accomodation As Entity.Accomodation
        ' If ConnectionType matches neither backend, no branch runs and the function returns
        ' False.
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                For Each obj_Accomodation In alist_Accomodation
                    Dim ArrList As New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDS(ArrList, obj_Accomodation, "Accomodation", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Throw
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                For Each obj_Accomodation In alist_Accomodation
                    Dim ArrList As New ArrayList
                    obj_DBTransactionMySQL.InsertQueryTDS(ArrList, obj_Accomodation, "Accomodation", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Throw
            End Try

        End If

    End Function
    ''' <summary>
    ''' Removes the assessee's rows for year FYear whose HeadId is HeadID or 0, so HeadId 0 rows are
    ''' removed along with every head. Returns what DeleteQueryTDS returns; an exception, or a
    ''' ConnectionType matching neither backend, yields False.
    ''' </summary>
    Public Function DeleteAccomodation(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                strSQL = "delete from Accomodation where AssesseeId=" & EmployeeID & " and Year(FStartDate)=" & FYear & " and (HeadId=0 or  HeadId=" & HeadID & ")"
                Dim obj_DBTransactionAccess As DBTransactionAccess
                obj_DBTransactionAccess = New DBTransactionAccess
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As DBTransactionMySQL
                obj_DBTransactionMySQL = New DBTransactionMySQL
                ' MySQL compares the four leading characters to the number, so a FStartDate of
                ' 2023-04-01 gives "2023", which matches FYear 2023.
                strSQL = "DELETE from Accomodation where Assesseeid=" & EmployeeID & " and left(FStartDate,4)= " & FYear & " and (HeadId=0 or  HeadId=" & HeadID & ")"
                Return obj_DBTransactionMySQL.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If

        Catch ex As Exception

        End Try


    End Function
    ''' <summary>
    ''' Returns a list holding one inner list of entities. A failure in the query or in conversion
    ''' is passed to the caller.
    ''' </summary>
    Public Function GetDataAccomodation(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim ArrList As New ArrayList
        Dim AlList As New ArrayList
        Dim ht_Accomodation As New Hashtable
        Try

            Dim DS_Accomodation As New DataSet
            ' If neither backend matches, the DataSet stays empty and Tables(0) throws, and that
            ' exception reaches the caller.
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                ' Unlike DeleteAccomodation, this matches HeadID exactly, so HeadId 0 rows are not
                ' read back for a nonzero head.
                strSQL = "Select * from Accomodation where AssesseeId=" & EmployeeID & " and Year(FStartDate)=" & FYear & " and HeadId=" & HeadID
                ht_Accomodation.Add("Accomodation", strSQL)
                DS_Accomodation = obj_DBTransactionAccess.GetDataTDS(ht_Accomodation, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                strSQL = "Select * from  Accomodation where Assesseeid=" & EmployeeID & " and left(FStartDate,4)=" & FYear & " and HeadId=" & HeadID & ""
                ht_Accomodation.Add("Accomodation", strSQL)
                DS_Accomodation = obj_DBTransactionMySQL.GetDataTDS(ht_Accomodation, FYear, DatabaseName)
            End If

            Try
                ' Only the first table of the result is mapped, and its list becomes the single
                ' item of the outer list.
                ArrList = ConvertAccomodation(DS_Accomodation.Tables(0))
                AlList.Add(ArrList)
            Catch ex As Exception
                Throw
            End Try
            Return AlList

        Catch ex As Exception
            Throw
        End Try

    End Function
    ''' <summary>
    ''' On the first row that fails to map, the exception is passed to the caller.
    ''' </summary>
    Private Function ConvertAccomodation(ByVal DT As DataTable) As ArrayList
        Dim ArrList As New ArrayList
        Dim obj_Accomodation As Entity.Accomodation
        Try

            Dim DRow As DataRow
            ' Rows map in table order, and an empty table yields an empty list.
            For Each DRow In DT.Rows
                obj_Accomodation = New Entity.Accomodation
                obj_Accomodation.DataSetToEntity(DRow)
                ArrList.Add(obj_Accomodation)
            Next
            Return ArrList
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
