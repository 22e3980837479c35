' Stores, removes and reads Ded80GG rows for one assessee, choosing DBTransactionAccess or
' DBTransactionMySQL on each call from ConnectionType. Every filter uses AssesseeId alone, and
' FYear and DatabaseName are only passed through to the transaction class. A read turns the first
' returned table into Ded80GG entities through ConvertDed80GG and wraps that list in an outer
' list.
Imports System
Imports System.Data
Imports Entity
Imports System.Data.OleDb
Imports System.Data.SqlClient
Public Class DALC_Ded80GG
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    Dim obj_DALC_mstCompany As DALC_mstCompany
    Dim strSQL As String

#Region "INSERT Query"
    ''' <summary>
    ''' Returns True once every item was sent, otherwise False. A non-Ded80GG item makes DirectCast
    ''' throw and stops the loop after earlier items were sent.
    ''' </summary>
    Public Function InsertDed80GG(ByVal FYear As Integer, ByVal alist_Ded80GG As ArrayList, ByVal DatabaseName As String) As Boolean
        ' Both objects are built up front. If ConnectionType matches neither branch, nothing is
        ' inserted and the function ends with False, the Boolean default.
        obj_DBTransactionAccess = New DBTransactionAccess()
        obj_DBTransactionMySQL = New DBTransactionMySQL()
        Dim entDed80GG As Ded80GG
        If ConnectionType = ConType.MSAccess Then

            Try
                Dim enumerate_alist_Ded80GG As IEnumerator = alist_Ded80GG.GetEnumerator()
                While enumerate_alist_Ded80GG.MoveNext()
                    ' Each entity goes to InsertQueryTDS with its own new, empty list.
                    Dim alist_TDSData As New ArrayList()
                    entDed80GG = New Ded80GG()
                    entDed80GG = DirectCast(enumerate_alist_Ded80GG.Current, Ded80GG)
                    obj_DBTransactionAccess.InsertQueryTDS(alist_TDSData, entDed80GG, "Ded80GG", FYear, DatabaseName)
                End While
                Return True
            Catch ex As Exception
                Return False
            End Try

        ElseIf ConnectionType = ConType.MySQL Then

            Try
                Dim enumerate_alist_Ded80GG As IEnumerator = alist_Ded80GG.GetEnumerator()
                While enumerate_alist_Ded80GG.MoveNext()
                    Dim alist_TDSData As New ArrayList()
                    entDed80GG = New Ded80GG()
                    entDed80GG = DirectCast(enumerate_alist_Ded80GG.Current, Ded80GG)
                    obj_DBTransactionMySQL.InsertQueryTDS(alist_TDSData, entDed80GG, "Ded80GG", FYear, DatabaseName)
                End While
                Return True
            Catch ex As Exception
                Return False
            End Try

        End If

    End Function
#End Region

#Region "DELETE Query"
    Public Function DeleteDed80GG(ByVal EmployeeID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            If ConnectionType = ConType.MSAccess Then
                ' The condition holds no year column: EmployeeID 12 yields delete from Ded80GG
                ' where AssesseeId=12, and FYear reaches only DeleteQueryTDS.
                strSQL = "delete from Ded80GG where AssesseeId=" & EmployeeID & " "
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                Return obj_DBTransactionAccess.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                ' The two trailing empty strings add nothing, so this statement matches the Access
                ' one apart from letter case.
                strSQL = "DELETE from Ded80GG where Assesseeid=" & EmployeeID & "" & ""
                ' An exception, or a ConnectionType matching neither branch, makes the function
                ' end with False.
                Return obj_DBTransactionMySQL.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function
#End Region

#Region "SELECT Query"
    Public Function GetDataDed80GG(ByVal EmployeeID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim HTDed80GG As New Hashtable()
        Dim alist_Ded80GG As New ArrayList()
        Dim alist_Totalist_Ded80GG As New ArrayList()
        Try

            ' This stays empty when neither branch runs, so Tables(0) below throws and the empty
            ' outer list is returned.
            Dim Ded80GGataSet As New DataSet()
            If ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess()
                strSQL = "Select * from Ded80GG where AssesseeId=" & EmployeeID & ""
                HTDed80GG.Add("Ded80GG", strSQL)
                Ded80GGataSet = obj_DBTransactionAccess.GetDataTDS(HTDed80GG, FYear, DatabaseName)

            ElseIf ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL()
                strSQL = "Select * from  Ded80GG where Assesseeid=" & EmployeeID & ""
                HTDed80GG.Add("Ded80GG", strSQL)
                Ded80GGataSet = obj_DBTransactionMySQL.GetDataTDS(HTDed80GG, FYear, DatabaseName)
            End If

            ' A conversion failure is swallowed, which leaves the outer list empty rather than
            ' holding one inner list.
            Try
                alist_Ded80GG = ConvertDed80GG(Ded80GGataSet.Tables(0))
                alist_Totalist_Ded80GG.Add(alist_Ded80GG)
            Catch ex As Exception
            End Try

            Return alist_Totalist_Ded80GG
        Catch ex As Exception
            ' An error while building or running the query also returns the still-empty outer
            ' list, so this method never returns Nothing.
            Return alist_Totalist_Ded80GG
        End Try

    End Function

#End Region

#Region "Data Convert Function..."
    ''' <summary>
    ''' A failing row ends conversion and its exception is passed on to the caller.
    ''' </summary>
    Private Function ConvertDed80GG(ByVal DT As DataTable) As ArrayList
        Dim Ded80GG_ArrayList As New ArrayList()

        Dim RowDed80GG As Ded80GG
        Try
            ' Entities follow table row order, each filled by its own DataSetToEntity call; a
            ' table with no rows gives an empty list.
            For Each DR As DataRow In DT.Rows
                RowDed80GG = New Ded80GG()
                RowDed80GG.DataSetToEntity(DR)
                Ded80GG_ArrayList.Add(RowDed80GG)
            Next
            Return Ded80GG_ArrayList
        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region
End Class
