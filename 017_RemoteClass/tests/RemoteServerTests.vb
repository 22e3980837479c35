''' <summary>
''' Checks RemoteServer.getServerName against ConfigServer.xml in the output's config folder. Each
''' test saves the file's text, rewrites the file and restores it in Finally, even after a failed
''' assertion. With two ServerName elements the first is returned. Malformed XML, a root without
''' ServerName or a deleted file each give an empty string rather than an exception.
''' </summary>
Public Class RemoteServerTests

    Private Shared ReadOnly ConfigFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config", "ConfigServer.xml")

    <Fact>
    Public Sub GetServerNameReturnsTheFirstServerName()
        Dim shipped As String = File.ReadAllText(ConfigFile)
        Try
            File.WriteAllText(ConfigFile, "<TDSConfig><ServerName>tds-main</ServerName><ServerName>tds-backup</ServerName></TDSConfig>")
            Assert.Equal("tds-main", New RemoteClass.RemoteServer().getServerName())
        Finally
            File.WriteAllText(ConfigFile, shipped)
        End Try
    End Sub

    <Fact>
    Public Sub ABrokenFileOrNoServerNameGivesEmpty()
        Dim shipped As String = File.ReadAllText(ConfigFile)
        Try
            File.WriteAllText(ConfigFile, "<TDSConfig><ServerName>tds-main</TDSConfig>")
            Assert.Equal("", New RemoteClass.RemoteServer().getServerName())
            File.WriteAllText(ConfigFile, "<TDSConfig />")
            Assert.Equal("", New RemoteClass.RemoteServer().getServerName())
            File.Delete(ConfigFile)
            Assert.Equal("", New RemoteClass.RemoteServer().getServerName())
        Finally
            File.WriteAllText(ConfigFile, shipped)
        End Try
    End Sub

End Class
