' The rules that the start rests on: the licence files and the remoting port setting.
Public Class RuleTests

    ''' <summary>
    ''' The path is taken from the assembly's location, so the files land beside the program under
    ''' test.
    ''' </summary>
    Private Shared ReadOnly AppDir As String = Path.GetDirectoryName(GetType(GalroDor.Form1).Assembly.Location)

    <Fact>
    Public Sub LicenceCheck_RefusesSettingsFilesWhoseCodesDoNotFitTheKey()
        Dim settings As String = Path.Combine(AppDir, "Settings")
        Directory.CreateDirectory(settings)
        Dim files As String() = {"regGQSettingsTTTT.ini", "regGQSettingsENBM.ini", "regGQSettingsSEBM.ini", "regGQSettingsSSBM.ini"}
        Try
            For Each name As String In files
                ' Each file gets the same four lines, ending in a user count of 5. The user code
                ' does not fit the key, so every year check refuses and strserverinf stays empty.
                File.WriteAllLines(Path.Combine(settings, name), {"840000-ABCDEF-123456", "PID-1-2", "AAAAAA-BBBBBB-CCCCCC", "5"})
            Next
            Assert.False(CBool(M("SetLoginYearPrecedence")))
            Assert.Equal("", CStr(M("strserverinf")))
        Finally
            For Each name As String In files
                File.Delete(Path.Combine(settings, name))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub RemotingPort_FallsBackTo8013WhenTheSettingIsNotANumber()
        Dim portset As String = Path.Combine(AppDir, "Config", "portset.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(portset))
        Dim before As String = If(File.Exists(portset), File.ReadAllText(portset), Nothing)
        Try
            ' Non-numeric text such as "tcp" falls back to 8013, while a number such as 18020 is
            ' used as it is.
            File.WriteAllText(portset, "<root><serverport>tcp</serverport></root>")
            Assert.Equal(8013, CInt(M("getPortServer")))
            File.WriteAllText(portset, "<root><serverport>18020</serverport></root>")
            Assert.Equal(18020, CInt(M("getPortServer")))
        Finally
            ' Any portset.xml that existed before is restored; otherwise the written one is
            ' deleted.
            If before Is Nothing Then File.Delete(portset) Else File.WriteAllText(portset, before)
        End Try
    End Sub
End Class
