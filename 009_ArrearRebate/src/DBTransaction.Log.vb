' Appends one timestamped, double-dash-separated line per call to LogArrearRebate.log in the
' application folder, closing the file each time so every entry is written at once.
Option Strict Off
Option Explicit On
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Security.Cryptography
Partial Public Class DBTransaction

    Public Sub CreateLog(ByVal Msgg As String, ByVal formName As String, ByVal FunctionName As String)
        ' Logfile creation for exceptions which will generate during processing 
        Dim LogFile As StreamWriter

        ' True opens in append mode, so entries pile up across calls until Form1_Load deletes the
        ' file at startup.
        LogFile = New StreamWriter(My.Application.Info.DirectoryPath & "\LogArrearRebate.log", True)
        Try
            LogFile.WriteLine(System.DateTime.Now & "--" & formName & "--" & FunctionName & "--" & Msgg & "--")
        Catch ex As Exception
        Finally
            LogFile.Flush()
            LogFile.Close()
            LogFile.Dispose()
        End Try
    End Sub

End Class
