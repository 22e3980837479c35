' Reads, inserts and deletes the ChilderenEducation rows of one assessee and head, sending each
' call to DBTransactionAccess or DBTransactionMySQL according to DALC_GlobalVar.ConnectionType.
' The read and the delete each build one SQL string that both backends use, with no year filter.
' FYear and DatabaseName are only passed down to choose the database. Reads pass the first result
' table through ConvertChilderenEducation, which appends a blank entity when a row fails to map,
' so callers can receive a placeholder rather than an error.
Imports System
Imports Entity
Imports System.Collections
Imports System.Data
Imports System.Data.OleDb
Public Class DALC_ChilderenEducation
    Dim obj_DBTransactionAccess As DBTransactionAccess
    Dim obj_DBTransactionMySQL As DBTransactionMySQL
    ''' <summary>
    ''' Shared by the read and delete methods; each call overwrites it.
    ''' </summary>
    Dim strSQL As String

    ''' <summary>
    ''' Filters on AssesseeId and HeadId only, and the same SQL goes to both backends. FYear picks
    ''' the database, not the rows. The result wraps one list of entities, or is an empty outer list
    ''' if the query or conversion fails.
    ''' </summary>
    Public Function GetDataChilderenEducation(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As ArrayList
        Dim ArrList As New ArrayList
        Dim AlList As New ArrayList
        Dim ht_CHILDERENEDUCATION As New Hashtable
        Try
            ' Example: EmployeeID 12 and HeadID 3 give "Select * from ChilderenEducation where
            ' AssesseeId=12 and HeadId=3"; the empty strings add nothing.
            strSQL = "Select * from ChilderenEducation where AssesseeId=" & EmployeeID & "" & " and HeadId=" & HeadID & ""
            ht_CHILDERENEDUCATION.Add("ChilderenEducation", strSQL)
            Dim DS_CHILDERENEDUCATION As New DataSet
            ' If neither backend matches, the DataSet stays empty, Tables(0) throws, and the inner
            ' Catch leaves an empty outer list.
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim obj_DBTransactionAccess As New DBTransactionAccess
                DS_CHILDERENEDUCATION = obj_DBTransactionAccess.GetDataTDS(ht_CHILDERENEDUCATION, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim obj_DBTransactionMySQL As New DBTransactionMySQL
                DS_CHILDERENEDUCATION = obj_DBTransactionMySQL.GetDataTDS(ht_CHILDERENEDUCATION, FYear, DatabaseName)
            End If
            Try
                ArrList = ConvertChilderenEducation(DS_CHILDERENEDUCATION.Tables(0))
                AlList.Add(ArrList)
            Catch ex As Exception

            End Try
            Return AlList

        Catch ex As Exception
            Return AlList
        End Try

    End Function

    ''' <summary>
    ''' One InsertQueryTDS call per entity, with an empty list. An exception ends the loop with
    ''' earlier rows kept and returns False. Returns True once every entity is inserted.
    ''' </summary>
    Public Function InsertChilderenEducation(ByVal FYear As Integer, ByVal alist_ChilderenEducation As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL()
        Dim obj_ChilderenEducation As Entity.ChilderenEducation
        ' If ConnectionType matches neither backend, the function returns False.
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Try
                For Each obj_ChilderenEducation In alist_ChilderenEducation
                    Dim ArrList As New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDS(ArrList, obj_ChilderenEducation, "ChilderenEducation", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Try
                For Each obj_ChilderenEducation In alist_ChilderenEducation
                    Dim ArrList As New ArrayList
                    obj_DBTransactionMySQL.InsertQueryTDS(ArrList, obj_ChilderenEducation, "ChilderenEducation", FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
    End Function
    ''' <summary>
    ''' Deletes the assessee's rows with exactly HeadID, across all years in the chosen database.
    ''' Returns the result of DeleteQueryTDS; an exception, or a ConnectionType matching neither
    ''' backend, gives False.
    ''' </summary>
    Public Function DeleteChilderenEducation(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            strSQL = "delete from ChilderenEducation where AssesseeId=" & EmployeeID & " and HeadId=" & HeadID & ""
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
    ''' Maps each row to an entity in table order, and an empty table gives an empty list.
    ''' </summary>
    Private Function ConvertChilderenEducation(ByVal DT As DataTable) As ArrayList
        Dim ArrList As New ArrayList
        Dim obj_ChilderenEducation As Entity.ChilderenEducation
        Try

            Dim DRow As DataRow
            For Each DRow In DT.Rows
                obj_ChilderenEducation = New Entity.ChilderenEducation
                obj_ChilderenEducation.DataSetToEntity(DRow)
                ArrList.Add(obj_ChilderenEducation)
            Next
            Return ArrList
        Catch ex As Exception
            ' On a mapping error, the entities built so far are kept and one blank entity is
            ' appended. If row 3 of 5 fails, rows 1 and 2 are mapped and the returned list holds 3
            ' entities, the last one blank.
            obj_ChilderenEducation = New Entity.ChilderenEducation
            ArrList.Add(obj_ChilderenEducation)
            Return ArrList
        End Try
    End Function

End Class
