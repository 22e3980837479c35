' Reads, inserts and deletes HeadOptions rows for an assessee and head, choosing Access or MySQL
' from DALC_GlobalVar.ConnectionType. Each insert also writes the entity's chkState into the
' individual table through UpdateHeadOptions. UpdateHeadOptions runs that statement through the
' DALC_General instance held in obj_Update. Rows read back become HeadOptions entities through
' ConvertHeadOptions and are returned wrapped in an outer ArrayList.
Imports System.Data.oledb
Imports System.Data.sqlclient
Imports Entity
Imports Express.DBTransactionAccess
Public Class DALC_HeadOptions

    Private obj_DBTransactionAccess As DBTransactionAccess
    Private obj_DBTransactionMySQL As New DBTransactionMySQL
    Private strSQL As String
    ''' <summary>
    ''' Created when the object is built, so UpdateHeadOptions works even before InsertHeadOptions
    ''' replaces it.
    ''' </summary>
    Private obj_Update As New DALC_General

    ''' <summary>
    ''' Filters on both AssesseeId and HeadId, and swallows failures at two levels. If reading
    ''' Tables(0) or converting rows fails, the outer list comes back empty (Count 0 instead of 1).
    ''' If the backend call itself throws, the method returns Nothing because its result is never
    ''' assigned.
    ''' </summary>
    Function GetDataHeadOptions(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As System.Collections.ArrayList
        Dim listHeadOptions As New ArrayList
        Dim alist_FinalDictionary As New System.Collections.ArrayList
        Dim hstData As New Hashtable
        Try

            strSQL = "Select * from HeadOptions where AssesseeId=" & EmployeeID & " and HeadId=" & HeadID
            hstData.Add("HeadOptions", strSQL)
            Dim dsGetData As New DataSet
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim TDS_DB As New DBTransactionAccess
                dsGetData = TDS_DB.GetDataTDS(hstData, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim TDS_DB As New DBTransactionMySQL
                dsGetData = TDS_DB.GetDataTDS(hstData, FYear, DatabaseName)
            End If

            Try
                listHeadOptions = ConvertHeadOptions(dsGetData.Tables(0))
                alist_FinalDictionary.Add(listHeadOptions)
            Catch ex As Exception
            End Try

            GetDataHeadOptions = alist_FinalDictionary
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' For each entity, inserts the HeadOptions row and then sets individual.chkstate on the row
    ''' whose id equals Headid, quoted as text. Any failure is rethrown, and items already processed
    ''' are not undone here. An empty list returns True; an unrecognized ConnectionType returns
    ''' False.
    ''' </summary>
    Function InsertHeadOptions(ByVal FYear As Integer, ByVal alist_HeadOptions As ArrayList, ByVal DatabaseName As String) As Boolean
        obj_Update = New DALC_General
        obj_DBTransactionAccess = New DBTransactionAccess
        obj_DBTransactionMySQL = New DBTransactionMySQL
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            Dim obj_HeadOptionsEntity As HeadOptions
            Try
                For Each obj_HeadOptionsEntity In alist_HeadOptions
                    Dim parameterList As New ArrayList
                    obj_DBTransactionAccess.InsertQueryTDS(parameterList, obj_HeadOptionsEntity, "HeadOptions", FYear, DatabaseName)
                    strSQL = "update individual set chkstate = " & obj_HeadOptionsEntity.chkState & " where id='" & obj_HeadOptionsEntity.Headid & "'"
                    UpdateHeadOptions(strSQL, FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Throw
            End Try

        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then

            Dim obj_HeadOptionsEntity As HeadOptions
            Try
                For Each obj_HeadOptionsEntity In alist_HeadOptions
                    Dim parameterList As New ArrayList
                    obj_DBTransactionMySQL.InsertQueryTDS(parameterList, obj_HeadOptionsEntity, "HeadOptions", FYear, DatabaseName)
                    strSQL = "update individual set chkstate = " & obj_HeadOptionsEntity.chkState & " where id='" & obj_HeadOptionsEntity.Headid & "'"
                    UpdateHeadOptions(strSQL, FYear, DatabaseName)
                Next
                Return True
            Catch ex As Exception
                Throw
            End Try

        End If
    End Function

    ''' <summary>
    ''' Both branches make the same ExecuteNonQuery call, so only an unrecognized ConnectionType
    ''' skips it. The Boolean result is never assigned and comes back False; failures surface only
    ''' as rethrown exceptions.
    ''' </summary>
    Function UpdateHeadOptions(ByVal strSQL1 As String, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                obj_Update.ExecuteNonQuery(strSQL1, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                obj_Update.ExecuteNonQuery(strSQL1, FYear, DatabaseName)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Removes rows matching both EmployeeID and HeadID. Errors are swallowed, and the result is
    ''' then False.
    ''' </summary>
    Function DeleteHeadOptions(ByVal EmployeeID As Integer, ByVal HeadID As Integer, ByVal FYear As Integer, ByVal DatabaseName As String) As Boolean
        Try
            strSQL = "delete from HeadOptions where AssesseeId = " & EmployeeID & " and HeadId=" & HeadID
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                Dim objTDS As New DBTransactionAccess
                DeleteHeadOptions = objTDS.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim objTDS As New DBTransactionMySQL
                DeleteHeadOptions = objTDS.DeleteQueryTDS(strSQL, FYear, DatabaseName)
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Builds one HeadOptions entity per row via DataSetToEntity, in table row order. Errors are
    ''' rethrown to GetDataHeadOptions, which swallows them.
    ''' </summary>
    Private Function ConvertHeadOptions(ByVal DT As DataTable) As ArrayList
        Dim alist_FinalHeadOptions As New ArrayList
        Dim obj_HeadOptions As HeadOptions
        Try

            For Each Row As DataRow In DT.Rows
                obj_HeadOptions = New HeadOptions
                obj_HeadOptions.DataSetToEntity(Row)
                alist_FinalHeadOptions.Add(obj_HeadOptions)
            Next
            Return alist_FinalHeadOptions
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
