' Inserts CITAddress entities and reads them back with caller-written SQL, choosing
' DBTransactionAccess or DBTransactionMySQL by DALC_GlobalVar.ConnectionType on each call. Insert
' hands every entity to InsertQueryTDS with a list holding "id". Getdata runs the given query
' under the table key CITAddress and maps the first result table through ConvertCITAddress. FYear
' and DatabaseName are passed through to choose the database.
Imports System
Imports Entity
Imports System.Collections
Imports System.Data
Imports System.Data.OleDb
''' <summary>
''' This class is Data Access Layer for CIT Address
''' </summary>
<System.Serializable()> Public Class DALC_CITAddress
    Private obj_DBTransactionAccess As DBTransactionAccess
    Private obj_DBTransactionMySQL As DBTransactionMySQL
    ''' <summary>
    ''' Holds the last query that Getdata ran.
    ''' </summary>
    Private strSQL As String
    ''' <summary>
    ''' It is used to insert details of CITAddress
    ''' </summary>
    Public Function Insert(ByVal FYear As Integer, ByVal alist_CITAddress As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        Dim obj_CITAddress As New Entity.Entity_CITAddress
        ' Starts True, so an empty list, or a ConnectionType matching neither backend, returns
        ' True. An exception stops the loop, keeps the rows already written and turns the result
        ' False.
        Dim blnisInserted As Boolean = True
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                For Each obj_CITAddress In alist_CITAddress
                    Dim ArrList As New ArrayList
                    ' Each entity gets a fresh list containing only "id", the same for both
                    ' backends.
                    ArrList.Add("id")
                    obj_DBTransactionAccess.InsertQueryTDS(ArrList, obj_CITAddress, "CITAddress", FYear, DatabaseName)
                Next
            Catch ex As Exception
                blnisInserted = False
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                For Each obj_CITAddress In alist_CITAddress
                    Dim ArrList As New ArrayList
                    ArrList.Add("id")
                    obj_DBTransactionMySQL.InsertQueryTDS(ArrList, obj_CITAddress, "CITAddress", FYear, DatabaseName)
                Next
            Catch ex As Exception
                blnisInserted = False
            End Try

        End If
        Return blnisInserted
    End Function

    ''' <summary>
    ''' This function is used to GetData for based on query string
    ''' </summary>
    Public Function Getdata(ByVal SqlQry As String, ByVal Fyear As Integer, ByVal DatabaseName As String) As ArrayList
        ' SqlQry is run as given, so the caller supplies the full statement. A failure before
        ' mapping returns Nothing through the empty outer Catch. A mapping failure, or an empty
        ' DataSet when neither backend matches, returns an empty outer list.
        Dim ArrList As New ArrayList
        Dim AlList As New ArrayList
        Dim HT_CITAddress As New Hashtable
        Try
            strSQL = SqlQry
            HT_CITAddress.Add("CITAddress", strSQL)
            Dim DS_CITAddress As New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                DS_CITAddress = obj_DBTransactionAccess.GetDataTDS(HT_CITAddress, Fyear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                DS_CITAddress = obj_DBTransactionMySQL.GetDataTDS(HT_CITAddress, Fyear, DatabaseName)
            End If
            Try
                ArrList = ConvertCITAddress(DS_CITAddress.Tables(0))
                AlList.Add(ArrList)
            Catch ex As Exception

            End Try
            Return AlList

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' On the first row that fails to map, the error is passed on to the caller.
    ''' </summary>
    Private Function ConvertCITAddress(ByVal DT As DataTable) As ArrayList
        Dim ArrList As New ArrayList
        Dim obj_CITAddress As Entity.Entity_CITAddress
        Try

            Dim DRow As DataRow
            ' Rows map in table order, and an empty table gives an empty list.
            For Each DRow In DT.Rows
                obj_CITAddress = New Entity.Entity_CITAddress
                obj_CITAddress.DataSetToEntity(DRow)
                ArrList.Add(obj_CITAddress)
            Next
            Return ArrList
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' This function is used to delete data
    ''' </summary>
    Public Sub Delete(ByVal compID As Double, ByVal DatabaseName As String)

    End Sub
End Class
