' Forwards database setup, server-revision and file-transfer requests to the remote data layer,
' mostly through the object returned by GetObject_DALC_DataBaseSetup. Unlike the other BLL
' classes, it does not inherit bll_UtilFunction and shows no prompts. The three connection methods
' let errors reach the caller, while the rest swallow them and return an empty string, Nothing or
' False. File transfer writes progress lines to a local log through CreateLog.
Imports System.Windows.Forms

Public Class BLL_DataBaseSetup
    ''' <summary>
    ''' Errors from the remote call are not caught here and reach the caller.
    ''' </summary>
    Public Function SetConnectionType(ByVal Type As String) As Boolean
        Dim obj As New DALC.GetRemoteClassObject
        Return obj.SetConnectionType(Type)
    End Function
    Public Function CheckConnectionMain(ByVal servername As String, ByVal dbname As String) As Boolean
        Dim obj1 As New DALC.GetRemoteClassObject
        Return obj1.CheckConnectionMain(servername, dbname)
    End Function
    Public Function CheckConnectionComp(ByVal TDSID As String, ByVal FYear As Integer) As Boolean
        Dim obj1 As New DALC.GetRemoteClassObject
        Return obj1.CheckConnectionComp(TDSID, FYear)
    End Function
    Public Function ServerRevionNumber() As String
        Dim serverRevision As String = String.Empty
        Try
            Dim obj As New DALC.GetRemoteClassObject
            serverRevision = obj.GetObject_DALC_DataBaseSetup().ServerRevionNumber()
        Catch ex As Exception
        End Try
        ' String.Empty is returned when the remote call fails, so an empty revision means the
        ' server could not be asked.
        Return serverRevision
    End Function
    Public Function GetLatestFileFromServer(ByVal FileName As String) As Byte()
        Dim _filebyte As Byte() = Nothing
        Try
            Dim obj As New DALC.GetRemoteClassObject
            _filebyte = obj.GetObject_DALC_DataBaseSetup().GetLatestFileFromServer(FileName)
        Catch ex As Exception
        End Try
        ' Nothing means the fetch threw or the server returned no bytes.
        Return _filebyte
    End Function
    Public Function TranserLatestFileToServer(ByVal _filebyte As Byte(), ByVal filename As String) As Boolean
        Dim _bFlag As Boolean = False
        Dim ErrorMsg As String = "Start"
        Dim FormName As String = "BLL_DataBaseSetup"
        Dim FunctionName As String = "TranserLatestFileToServer"
        ' Three log lines trace one transfer: Start, then the exception text if the call throws,
        ' then the final flag, for example "End result = False" after a failure.
        CreateLog(ErrorMsg, FormName, FunctionName)
        Try
            Dim obj As New DALC.GetRemoteClassObject
            _bFlag = obj.GetObject_DALC_DataBaseSetup().TransferLatestFileToServer(_filebyte, filename)
        Catch ex As Exception
            ErrorMsg = "Exception = " & ex.Message
            FormName = "BLL_DataBaseSetup"
            FunctionName = "TranserLatestFileToServer"
            CreateLog(ErrorMsg, FormName, FunctionName)
        End Try
        ErrorMsg = "End result = " & _bFlag
        FormName = "BLL_DataBaseSetup"
        FunctionName = "TranserLatestFileToServer"
        CreateLog(ErrorMsg, FormName, FunctionName)

        Return _bFlag
    End Function
    ''' <summary>
    ''' Appends one line to LogBll.log in the application folder, formatted as
    ''' time--form--function--message--. Any error while writing is ignored, so logging never stops
    ''' the caller.
    ''' </summary>
    Public Sub CreateLog(ByRef ErrorMsg As String, ByRef FormName As String, ByRef FunctionName As String)
        Try
            Dim sw As Object = New IO.StreamWriter(My.Application.Info.DirectoryPath & "\LogBll.log", True)
            sw.WriteLine(Now & "--" & FormName & "--" & FunctionName & "--" & ErrorMsg & "--")
            sw.Close()
            sw = Nothing
        Catch ex As Exception
        End Try
    End Sub
    Public Sub StartServerUpdate(ByVal ClientMachineName As String)
        Try
            Dim obj As New DALC.GetRemoteClassObject
            ' Errors are ignored, so the caller gets no sign of whether the update request reached
            ' the server.
            obj.GetObject_DALC_DataBaseSetup().StartServerUpdate(ClientMachineName)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Polls until the server reports itself active, so the function only ever returns True and
    ''' blocks until then. Errors count as not active, and DoEvents keeps the window processing
    ''' messages between attempts.
    ''' </summary>
    Public Function IsActiveServer() As Boolean
        Dim bFlag As Boolean = False
        Do
            Try
                Dim obj As New DALC.GetRemoteClassObject
                bFlag = obj.GetObject_DALC_DataBaseSetup().IsActiveServer()
                Application.DoEvents()
            Catch ex As Exception
            End Try
        Loop Until bFlag
        Return bFlag
    End Function
End Class
