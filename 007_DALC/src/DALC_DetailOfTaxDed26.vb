' Inserts, deletes and reads DetailOfTaxDed26 rows, with ConnectionType choosing
' DBTransactionAccess or DBTransactionMySQL on each call. Insert also writes start and exception
' entries through mdl_Functions.CreateLog, inside an outer Try that logs anything the branches let
' out. Delete and select match the ID column against the EmployeeID argument. A select converts
' the first returned table into DetailOfTaxDed26 entities through ConvertDetailOfTaxDed26 and
' wraps them in an outer list.
Imports System
Imports System.Data
Imports Entity
Imports System.Data.OleDb
Imports System.Data.SqlClient
Public Class DALC_DetailOfTaxDed26
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim obj_DALC_mstCompany As DALC_mstCompany
    Dim strSQL As String

#Region "INSERT Query"
    ''' <summary>
    ''' Returns True once every entity is passed to InsertQueryTDS, and False when an exception is
    ''' caught or neither branch matches; failures show only in the log. Each
    ''' branch logs a start entry, and an exception entry if the loop stops.
    ''' </summary>
    Public Function InsertDetailOfTaxDed26(ByVal FYear As Integer, ByVal alist_DetailOfTaxDed26 As ArrayList, ByVal DatabaseName As String) As Boolean
        Try
            ' Because both transaction objects are built inside the outer Try, a constructor
            ' failure is logged as a main exception and the function returns False.
            obj_DBTransactionAccess = New DBTransactionAccess()
            obj_DBTransactionMySQL = New DBTransactionMySQL()
            Dim entDetailOfTaxDed26 As DetailOfTaxDed26
            If ConnectionType = ConType.MSAccess Then

                Try
                    ' This entry is logged once per call, before the first entity is sent.
                    mdl_Functions.CreateLog("Start", "DALC_DetailOfTaxDed26", "InsertDetailOfTaxDed26")
                    Dim enumerate_alist_DetailOfTaxDed26 As IEnumerator = alist_DetailOfTaxDed26.GetEnumerator()
                    While enumerate_alist_DetailOfTaxDed26.MoveNext()
                        ' Each InsertQueryTDS call gets a new, empty list alongside the entity.
                        Dim alist_TDSData As New ArrayList()
                        entDetailOfTaxDed26 = New DetailOfTaxDed26()
                        entDetailOfTaxDed26 = DirectCast(enumerate_alist_DetailOfTaxDed26.Current, DetailOfTaxDed26)
                        obj_DBTransactionAccess.InsertQueryTDS(alist_TDSData, entDetailOfTaxDed26, "DetailOfTaxDed26", FYear, DatabaseName)
                    End While
                    Return True

                Catch ex As Exception
                    ' After logging, control leaves the If block and the function ends with no
                    ' Return, which yields False.
                    mdl_Functions.CreateLog("Exception = " & ex.Message, "DALC_DetailOfTaxDed26", "InsertDetailOfTaxDed26")
                End Try

            ElseIf ConnectionType = ConType.MySQL Then

                Try
                    ' The MySQL branch tags its log entries with different message, class and
                    ' method text, so entries from the two paths differ in the log.
                    mdl_Functions.CreateLog("Start 11", "DALC_DetailOfTaxDed26 11", "InsertDetailOfTaxDed26")
                    Dim enumerate_alist_DetailOfTaxDed26 As IEnumerator = alist_DetailOfTaxDed26.GetEnumerator()
                    While enumerate_alist_DetailOfTaxDed26.MoveNext()
                        Dim alist_TDSData As New ArrayList()
                        entDetailOfTaxDed26 = New DetailOfTaxDed26()
                        entDetailOfTaxDed26 = DirectCast(enumerate_alist_DetailOfTaxDed26.Current, DetailOfTaxDed26)
                        obj_DBTransactionMySQL.InsertQueryTDS(alist_TDSData, entDetailOfTaxDed26, "DetailOfTaxDed26", FYear, DatabaseName)
                    End While
                    Return True
                Catch ex As Exception
                    mdl_Functions.CreateLog("Exception = " & ex.Message, "DALC_DetailOfTaxDed26 11", "InsertDetailOfTaxDed26 11")
                End Try

            End If
        Catch ex As Exception
            ' Only exceptions raised outside the two inner Try blocks reach this point, such as a
            ' failure while constructing the objects above.
            mdl_Functions.CreateLog("Main Exception = " & ex.Message, "DALC_DetailOfTaxDed26 44", "InsertDetailOfTaxDed26 44")
        End Try

    End Function
#End Region

#Region "DELETE Query"
    Public Function DeleteDetailOfTaxDed26(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As Boolean
        Try
            If ConnectionType = ConType.MSAccess Then
                ' Only EmployeeID enters the statement: EmployeeID 7 produces delete from
                ' DetailOfTaxDed26 where ID=7, and FYear goes only to DeleteQueryTDS.
                strSQL = "delete from DetailOfTaxDed26 where ID=" & EmployeeID & " "
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                strSQL = "DELETE from DetailOfTaxDed26 where ID=" & EmployeeID & " "
                ' The function returns the DeleteQueryTDS result. An exception or an unmatched
                ' ConnectionType ends it with False.
                Return obj_DBTransactionMySQL.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function
#End Region

#Region "SELECT Query"
    Public Function GetDataDetailOfTaxDed26(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal AYearFrom As Date, ByVal DatabaseName As String) As ArrayList
        Dim HTDetailOfTaxDed26 As New Hashtable()
        Dim alist_DetailOfTaxDed26 As New ArrayList()
        Dim alist_Totalist_DetailOfTaxDed26 As New ArrayList()
        Try

            ' This is left empty when no branch matches, so Tables(0) below fails and the outer
            ' list is returned empty.
            Dim DetailOfTaxDed26ataSet As New DataSet()
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess()
                ' The row is keyed by ID, as Insert writes it and Delete removes it.
                strSQL = "Select * from DetailOfTaxDed26 where ID=" & EmployeeID & " "
                HTDetailOfTaxDed26.Add("DetailOfTaxDed26", strSQL)
                DetailOfTaxDed26ataSet = obj_DBTransactionAccess.GetDataTDS(HTDetailOfTaxDed26, FYear, DatabaseName)

            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL()
                strSQL = "Select * from  DetailOfTaxDed26 where ID=" & EmployeeID & " "
                HTDetailOfTaxDed26.Add("DetailOfTaxDed26", strSQL)
                DetailOfTaxDed26ataSet = obj_DBTransactionMySQL.GetDataTDS(HTDetailOfTaxDed26, FYear, DatabaseName)
            End If

            ' A conversion error is swallowed, and the outer list then holds nothing instead of
            ' one inner list.
            Try
                alist_DetailOfTaxDed26 = ConvertDetailOfTaxDed26(DetailOfTaxDed26ataSet.Tables(0))
                alist_Totalist_DetailOfTaxDed26.Add(alist_DetailOfTaxDed26)
            Catch ex As Exception
            End Try

            ' Exceptions before this line go to the outer Catch, after which the function returns
            ' Nothing.
            Return alist_Totalist_DetailOfTaxDed26
        Catch ex As Exception

        End Try

    End Function

#End Region

#Region "Data Convert Function..."
    ''' <summary>
    ''' A row failure ends conversion and is passed on to the caller.
    ''' </summary>
    Private Function ConvertDetailOfTaxDed26(ByVal DT As DataTable) As ArrayList
        Dim DetailOfTaxDed26_ArrayList As New ArrayList()

        Dim RowDetailOfTaxDed26 As DetailOfTaxDed26
        Try
            ' Each row becomes its own entity through DataSetToEntity, kept in row order; an empty
            ' table returns an empty list.
            For Each DR As DataRow In DT.Rows
                RowDetailOfTaxDed26 = New DetailOfTaxDed26()
                RowDetailOfTaxDed26.DataSetToEntity(DR)
                DetailOfTaxDed26_ArrayList.Add(RowDetailOfTaxDed26)
            Next
            Return DetailOfTaxDed26_ArrayList
        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region
End Class
