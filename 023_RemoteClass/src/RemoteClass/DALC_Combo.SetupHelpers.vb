Namespace RemoteClass
Partial Public Class DALC_Combo
    Partial Public Class Database_Setup
        Inherits GetRemotClassObject

        Public Shared Function CreateDataRequest() As DBService.DataRequest
            Return New DBService.DataRequest
        End Function

        ''' <summary>
        ''' The Windows folder (C:\Windows). It is returned as an Object, so callers may join it with text or
        ''' try it as a Scripting.Folder.
        ''' </summary>
        Public Function GetWinDir()
            Return Environment.GetFolderPath(Environment.SpecialFolder.Windows)
        End Function

        ''' <summary>The client that InvokeServer bound first: the first line of ClientMa.txt, or "".</summary>
        Public Function GetRegisteredClient() As String
            If Not File.Exists(System.Windows.Forms.Application.StartupPath + "\ClientMa.txt") Then
                Return ""
            End If
            Using reader As New StreamReader(System.Windows.Forms.Application.StartupPath + "\ClientMa.txt")
                Return "" & reader.ReadLine()
            End Using
        End Function

        Public Function IsRegisteredClient(ByVal ClientName As String) As Boolean
            Dim Registered As String = GetRegisteredClient().Trim
            Return Registered <> "" AndAlso Registered.ToLower = ClientName.Trim.ToLower
        End Function

        ''' <summary>Registers the database's connection on the registered client's server; False when it fails.</summary>
        Public Function CreateMaster(ByVal DatabaseName As String, ByVal Password As String) As Boolean
            Return CheckDatabaseExistsSafely("", Password, GetRegisteredClient(), DatabaseName)
        End Function

        ''' <summary>Creates the database through master unless it can already be reached, then registers it.</summary>
        Public Function CreateDatabase(ByVal DatabaseName As String, ByVal Password As String) As Boolean
            If CreateMaster(DatabaseName, Password) Then
                Return True
            End If
            CreateMaster("master", Password)
            ExecSQL(trans, GetSQLText("Create Database" & " [" & Replace(DatabaseName, "]", "]]") & "]", CommandType.Text), "master", False)
            Return CreateMaster(DatabaseName, Password)
        End Function

        Public Function iscompanyCreated(ByVal DatabaseName As String) As Boolean
            Return CheckCompanyDatabase(DatabaseName)
        End Function

        Public Sub WriteErrorLOG(ByVal ErrMsg As String)
            WriteLog(ErrMsg)
        End Sub
    End Class
End Class
End Namespace
