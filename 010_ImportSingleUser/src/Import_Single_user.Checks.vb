' Checks for the single-user import form: one reports whether a fixed MySQL service is running,
' using GetServiceStatus, and the other reports whether a company's Access database already holds
' employee or party master rows. Both return False on any exception.
Option Explicit On
Imports System.Data.OleDb
Imports WebControlCS   ''''FTP Components
Imports MySql.Data.MySqlClient
Imports System.Uri



Partial Public Class Import_Single_user
    Inherits System.Windows.Forms.Form

#Region "Check my sql drive is exist"
    Private Function CheckMySqlPathDrive() As Boolean
        Try
            CheckMySqlPathDrive = False
            Dim ServiceName As String = "Mysqlwebtel005"
            Dim Result As Boolean
            If ServiceName.Trim.Length > 0 Then
                GetServiceStatus(ServiceName, Result)
            Else
                GetServiceStatus("Mysqlwebtel005", Result)
            End If


            CreateLog("result = " & Result, Me.Name, "CheckMySqlPathDrive")
            CheckMySqlPathDrive = Result
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, Me.Name, "CheckMySqlPathDrive")
            ' Any exception, including one from GetServiceStatus or CreateLog, makes the check
            ' report False.
            CheckMySqlPathDrive = False
        End Try
        Return CheckMySqlPathDrive
    End Function
#End Region


#Region "check Master Record is Available ?"

    Private Function IsMasterRecordAvailable(ByRef DR As DataRow(), ByVal Comfolder As String) As Boolean
        Try
            Dim IsAva As Boolean = False
            ' Only the first row's OrgCode picks the file, passed through Val: an OrgCode of "07"
            ' gives 7, so the path ends in \Comp7.mdb.
            issuceed = ConnectTDScomp(Glb_TDSPath & "\" & Comfolder & "\Comp" & Val(DR(0)("OrgCode")) & ".mdb")
            ' The "TABLE" restriction limits the schema list to user tables, so views and system
            ' tables are left out.
            Dim dtSchemaTable As DataTable = pvt_connComp.GetOleDbSchemaTable( _
       OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
            Dim ds As New DataSet
            For Each schemaRow As DataRow In dtSchemaTable.Rows
                ' The name match is trimmed and case-insensitive, so MstEmployee and MSTPARTY both
                ' match; the first such table with any rows ends the loop with True.
                If schemaRow("TABLE_NAME").trim.ToString().ToLower = "mstemployee" Or schemaRow("TABLE_NAME").trim.ToString().ToLower = "mstparty" Then
                    ds = GetDataset_Singleuser("Select  * From " & schemaRow("TABLE_NAME"), schemaRow("TABLE_NAME"))
                    If ds.Tables.Count > 0 Then
                        If ds.Tables(0).Rows.Count > 0 Then
                            IsAva = True
                            Exit For
                        End If
                    End If
                End If

            Next

            Return IsAva
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region


End Class
