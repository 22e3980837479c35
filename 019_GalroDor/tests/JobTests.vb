' One test a job, through the server's own code. The licence gate stays shut (nothing is
' registered here), so the start is run from the steps that Startup takes past it.
Public Class JobTests

    ''' <summary>
    ''' Form controls are reached as instance properties, public or not, looked up by name. A name
    ''' with no such property makes GetProperty return Nothing, and then GetValue throws.
    ''' </summary>
    Private Shared Function Ctl(ByVal owner As Object, ByVal name As String) As Object
        Return owner.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(owner)
    End Function

    <Fact>
    Public Sub Start_BehindTheLicence_CreatesTdsmainAndServesTDSServer()
        ' The licence check has to refuse first. Because nothing is registered, the rest of the
        ' test runs the start's later steps by hand.
        Assert.False(CBool(M("SetLoginYearPrecedence")))

        ' A first start: the server holds no tdsmain yet.
        Scalar("drop database if exists tdsmain")
        M("Glb_SQLPortNo", M("Getportno"))
        M("Glb_IsMyISAM", True)
        Dim dbSetup As New clsDALC.Database_Setup
        ' On a server where tdsmain was just dropped, CheckTDSMain must succeed without showing
        ' any message. It must also leave the statecode table seeded.
        Assert.Empty(Answer(Sub() Assert.True(dbSetup.CheckTDSMain("tdsmain", "", ""))))
        Assert.True(CLng(Scalar("select count(*) from tdsmain.statecode")) > 0)
        ' The tables come from createTDSXML, and setActiveYear must then succeed. The loop checks
        ' that each of the four tables exists exactly once in information_schema.
        dbSetup.CreateTables(CStr(M("createTDSXML")), "tdsmain")
        Assert.True(CBool(M("setActiveYear")))
        For Each table As String In {"bankdata", "activeuser", "userdata", "statecode"}
            Assert.Equal(1L, CLng(Scalar("select count(*) from information_schema.tables where table_schema='tdsmain' and table_name='" & table & "'")))
        Next

        ' getPortServer reads Config\portset.xml beside the program.
        Dim appConfig As String = Path.Combine(Path.GetDirectoryName(GetType(Form1).Assembly.Location), "Config")
        Directory.CreateDirectory(appConfig)
        ' portset.xml names port 18019, so the remote object registered next listens on that port.
        File.WriteAllText(Path.Combine(appConfig, "portset.xml"), "<root><serverport>18019</serverport></root>")
        Using f As New Form1
            ' The Using block disposes the form before the remote calls below. Those calls still
            ' working shows that the registration outlives the form.
            CallPrivate(f, "RegisterRemoteClass")
        End Using
        ' Activator.GetObject only builds a proxy and does not contact the server. The first call
        ' through it is what proves the object is being served under TDSServer.
        Dim remote As DALC.GetRemoteClassObject = CType(Activator.GetObject(GetType(DALC.GetRemoteClassObject), "tcp://127.0.0.1:18019/TDSServer"), DALC.GetRemoteClassObject)
        Assert.True(RemotingServices.IsTransparentProxy(remote))
        Assert.Equal(2014, remote.DALC_login_GetRegYearMU())
        ' A client name that was never given a seat is refused.
        Assert.False(remote.DALC_login_IfValidClient("PC-019-NOSEAT", False))
    End Sub

    <Fact>
    Public Sub DatabaseSetup_SeedsTheDatabaseItCreatesAndReportsWhatAnUpdateDid()
        ' The database is dropped first, so CheckTDSMain always has to create it.
        Scalar("drop database if exists tds019rows")
        M("Glb_SQLPortNo", M("Getportno"))
        Dim setup As New clsDALC.Database_Setup
        Try
            Assert.Empty(Answer(Sub() Assert.True(setup.CheckTDSMain("tds019rows", "", ""))))
            Assert.True(CLng(Scalar("select count(*) from tds019rows.statecode")) > 0)
            ' The seed lists of a registration insert each row.
            Assert.True(setup.InsertTableValues("<root><query>insert into statecode(StateCode,StateName) values (-7,'Q')</query><query>insert into statecode(StateCode,StateName) values (-8,'R')</query></root>", "tds019rows"))
            ' Both codes are below -6, so a count of 2 shows that both queries in the list ran,
            ' not only the first.
            Assert.Equal(2L, CLng(Scalar("select count(*) from tds019rows.statecode where StateCode < -6")))

            ' More rows than a Short holds are changed and kept; a statement that matches no row
            ' reports False.
            Scalar("insert into tds019rows.statecode(StateCode,StateName) select seq, 'X' from tds019rows.seq_1_to_40000")
            ' Together with the seeded rows, the 40000 inserted rows exceed a Short's 32767.
            ' updateTable must still return True, and every row must then read 'Y'.
            Assert.True(setup.updateTable("update statecode set StateName = 'Y'", "tds019rows"))
            Assert.Equal(CLng(Scalar("select count(*) from tds019rows.statecode")), CLng(Scalar("select count(*) from tds019rows.statecode where StateName = 'Y'")))
            Assert.False(setup.updateTable("update statecode set StateName = 'Z' where StateCode = -5", "tds019rows"))
            ' A statement that fails says so: -1 rather than zero rows.
            Dim con As New ConClass("tds019rows")
            Assert.True(con.Open())
            Assert.Equal(-1S, con.ExecuteNonQuery(New MySqlCommand("insert into nosuchtable values (1)")))
            con.Close()
        Finally
            ' The test database is dropped even when an assertion fails, so the next run starts
            ' clean.
            Scalar("drop database if exists tds019rows")
        End Try
    End Sub

    <Fact>
    Public Sub TrayMenu_ListsTheClientsAndSavesTheProxy()
        Using f As New Form1
            Dim menu As ContextMenuStrip = CType(Ctl(f, "ContextMenuStrip1"), ContextMenuStrip)
            ' Ampersands are removed before comparing, so a menu text such as "&Close" matches
            ' "Close".
            Dim texts As List(Of String) = menu.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text.Replace("&", "")).ToList()
            For Each item As String In {"Registration", "Proxy Setting", "Client List", "Close"}
                Assert.Contains(item, texts)
            Next

            ' ar_UsersNew is shared by every test. The Finally block removes the added name so
            ' later tests do not see an extra client.
            DALC.DALC_Login.ar_UsersNew.Add("PC-019")
            Try
                CallPrivate(f, "ClientListToolStripMenuItem_Click", f, EventArgs.Empty)
                ' Single() fails if the click opened no client list form, or more than one.
                Dim list As Form = Application.OpenForms.OfType(Of Frm_ClientList).Single()
                Assert.Contains("PC-019", CType(Ctl(list, "lstClients"), ListBox).Items.Cast(Of Object).Select(Function(o) CStr(o)))
                list.Close()
            Finally
                DALC.DALC_Login.ar_UsersNew.Remove("PC-019")
            End Try

            ' The old file is deleted first, so the read-back can only see what this Save writes.
            File.Delete(Dir("Proxy.xml"))
            CallPrivate(f, "ProxySettingToolStripMenuItem_Click", f, EventArgs.Empty)
            Dim proxy As Form = Application.OpenForms.OfType(Of FrmProxySetting).Single()
            CType(Ctl(proxy, "txtName"), TextBox).Text = "proxy.lan"
            CType(Ctl(proxy, "txtPort"), TextBox).Text = "3128"
            CType(Ctl(proxy, "txtUser"), TextBox).Text = "u19"
            CType(Ctl(proxy, "txtPassword"), TextBox).Text = "p19"
            ' The port is numeric, so validation passes, the file is written and the form closes.
            CType(Ctl(proxy, "btnSave"), Button).PerformClick()
            ' Invoke copies the ByRef results back into this array, so slots 1 to 4 hold name,
            ' port, user name and password after the call. The port comes back as the Integer
            ' 3128, which is compared as the text "3128".
            Dim read() As Object = {Application.StartupPath, "", 0, "", ""}
            GetType(GalroDor.Form1).Assembly.GetType("GalroDor.Module1").GetMethod("getproxySetting").Invoke(Nothing, read)
            Assert.Equal({"proxy.lan", "3128", "u19", "p19"}, {CStr(read(1)), CStr(read(2)), CStr(read(3)), CStr(read(4))})
            File.Delete(Dir("Proxy.xml"))
        End Using
    End Sub

    <Fact>
    Public Sub Registration_RefusesWithoutAValidKey()
        ' frmRegistration is Friend, so it is created by name through reflection.
        Dim reg As Form = CType(Activator.CreateInstance(GetType(Form1).Assembly.GetType("GalroDor.frmRegistration")), Form)
        reg.Show()
        Try
            CType(Ctl(reg, "txtuser"), TextBox).Text = "5"
            ' The fields are filled and OK is clicked inside Answer, so every message that
            ' OKButton_Click shows is collected.
            Dim said As List(Of String) = Answer(Sub()
                                                     For Each pair As String() In {New String() {"cdkey1", "840000"}, New String() {"cdkey2", "ABCDE"}, New String() {"cdkey3", "12345"},
                                                                                   New String() {"txtCode1", "AAAAA"}, New String() {"txtCode2", "BBBBB"}, New String() {"txtCode3", "CCCCC"}}
                                                         CType(Ctl(reg, pair(0)), TextBox).Text = pair(1)
                                                     Next
                                                     CallPrivate(reg, "OKButton_Click", reg, EventArgs.Empty)
                                                 End Sub)
            Assert.Contains("Please check the registration info.", said)
            ' A refused registration writes no 2022 settings file, and the licence check still
            ' refuses afterwards.
            Assert.False(File.Exists(Dir(Path.Combine("Settings", "regGQSettingsTTTT.ini"))))
            Assert.False(CBool(M("SetLoginYearPrecedence")))

            ' Online restore: the licence service knows no key, so no code is filled in.
            CType(Ctl(reg, "txtCode1"), TextBox).Text = ""
            ' txtCode1 is cleared first, so an empty box after the restore shows that nothing was
            ' filled in.
            said = Answer(Sub() CallPrivate(reg, "cmdrestore_Click", reg, EventArgs.Empty))
            Assert.Equal({"Activation code not found for this CD Key."}, said)
            Assert.Equal("", CType(Ctl(reg, "txtCode1"), TextBox).Text)
        Finally
            ' Closing runs inside Answer, so any message shown while the form closes is answered.
            Answer(Sub() reg.Close())
        End Try
    End Sub

    <Fact>
    Public Sub DatabaseSetup_KeepsTheServerChosenAndRefusesThisMachine()
        ' The form writes beside the program, into the one Config folder where the start's drive
        ' choice goes too.
        OneConfigFolder()
        Dim config As String = Dir(Path.Combine("Config", "configserver.xml"))
        ' Both files are deleted first, so the assertions see only what this test writes.
        File.Delete(config)
        File.Delete(Dir(Path.Combine("Config", "MySqlPathDrive.xml")))
        Dim drives As New Frm_DriveList
        drives.Show()
        ' Show runs the form's Load, which fills the drive list and selects its first entry. OK
        ' then saves the first character of that entry.
        CallPrivate(drives, "btnOK_Click", drives, EventArgs.Empty)
        Assert.Equal("/", CStr(M("ReadMySqlPathDrive")))
        Dim setup As New frm_Database_Setup
        M("glb_DataBaseSetup", setup)
        setup.Show()
        Dim combo As ComboBox = CType(Ctl(setup, "CBoComputerName"), ComboBox)
        combo.Text = "localhost"
        ' For localhost the form shows one message and saves no server choice.
        Dim said As List(Of String) = Answer(Sub() CallPrivate(setup, "Btn_TestConnection_Click", setup, EventArgs.Empty))
        Assert.Single(said)
        Assert.False(File.Exists(config))

        ' Without its Config folder the choice can't be saved: the form says so and stays open.
        combo.Text = "dbhost019"
        ' With Config deleted, the save fails: the form shows one message and stays open.
        Directory.Delete(Dir("Config"), True)
        said = Answer(Sub() CallPrivate(setup, "Btn_TestConnection_Click", setup, EventArgs.Empty))
        Assert.Single(said)
        Assert.False(setup.IsDisposed)
        OneConfigFolder()
        ' Once the folder is back, the same click succeeds and closes the form. The server name
        ' then reads back in upper case.
        CallPrivate(setup, "Btn_TestConnection_Click", setup, EventArgs.Empty)
        Assert.True(setup.IsDisposed)
        Assert.Equal("DBHOST019", CStr(M("getServerName")))
        ' No lower-case "config" folder may appear. The form writes only into "Config", which
        ' matters on a case-sensitive file system.
        Assert.False(Directory.Exists(Dir("config")))
    End Sub

    <Fact>
    Public Sub LiveUpdate_FetchesTheSiteVersionAndStartsTheUpdater()
        ' The site is the stand-in, reached through the program's proxy setting; the updater is the
        ' NetFxSetup stand-in under the name the program starts.
        Dim site As Process = Process.Start(New ProcessStartInfo("mono", String.Join(" ", {Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UpdateHost.exe"),
                                                 Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/UpdateHost/Sites")), "18021"})) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The first output line from the host is awaited, so the site is listening before the
        ' update is asked for.
        site.StandardOutput.ReadLine()
        File.WriteAllText(Dir("Proxy.xml"), "<Proxy><Name>127.0.0.1</Name><Port>18021</Port></Proxy>")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "dotNetFx45_Full_x86_x64.exe"), Dir("Liveupdate.exe"), True)
        Directory.CreateDirectory(Dir("Config"))
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config", "RenveLinLiveUpdate45.xml"), Dir(Path.Combine("Config", "RenveLinLiveUpdate45.xml")), True)
        For Each name As String In {"Liveupdate.log", Path.Combine("Config", "RevDetail.xml")}
            File.Delete(Dir(name))
        Next
        Try
            Using f As New Form1
                ' DialogResult.Yes answers the download question, and the collected texts must
                ' hold only that question.
                Dim said As List(Of String) = Answer(Sub() CallPrivate(f, "LiveUpdateToolStripMenuItem_Click", f, EventArgs.Empty), DialogResult.Yes)
                Assert.Equal({"Live update is available. Do you want to download update ?"}, said)
            End Using
            ' The update ends the program (Application.Exit): its quit message is taken here, so
            ' the message boxes of later tests still wait for an answer.
            Application.DoEvents()
            ' RevDetail.xml must record old revision 1 and new revision 2.
            Dim rev As String = File.ReadAllText(Dir(Path.Combine("Config", "RevDetail.xml")))
            Assert.Contains("<OldRevNo>1</OldRevNo>", rev)
            Assert.Contains("<NewRevNo>2</NewRevNo>", rev)
            ' The loop polls up to 100 times at 100 ms, about ten seconds, for the started updater
            ' to write its log.
            For i As Integer = 1 To 100
                If File.Exists(Dir("Liveupdate.log")) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.True(File.Exists(Dir("Liveupdate.log")))
        Finally
            ' The host is killed and the files are deleted even when an assertion fails.
            site.Kill()
            For Each name As String In {"Proxy.xml", "Liveupdate.exe", "Liveupdate.log", "Direct.txt"}
                File.Delete(Dir(name))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub MySqlInstall_TheUninstallBatchRemovesTheServiceThatTheInstallBatchAdds()
        Dim root As String = Dir("TDSData") & "/"
        M("WinInstallPath", root)
        Directory.CreateDirectory(root & "MySQL Server 5.0")
        File.WriteAllText(root & "MySQL Server 5.0/My.ini", "")
        Try
            ' CreateA_BAT is private and shared, so it is reached through reflection. Both batches
            ' must stop and then remove the MySQLTDS service, with each line ending in vbNewLine.
            GetType(InstallProcess).GetMethod("CreateA_BAT", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
            InstallProcess.CreateUninstall_BAT()
            For Each batch As String In {"a.bat", "u.bat"}
                Dim text As String = File.ReadAllText(root & "MySQL Server 5.0/" & batch)
                Assert.Contains("NET STOP MySQLTDS" & vbNewLine, text)
                Assert.Contains("mysqld-nt --remove MySQLTDS" & vbNewLine, text)
            Next
        Finally
            Directory.Delete(root, True)
        End Try
    End Sub

    <Fact>
    Public Sub Services_SwapInTheNewServiceFilesAndRecordTheServerPath()
        Dim home As String = CStr(M("XMLFilePath", Dir("mysqlhome")))
        Directory.CreateDirectory(home)
        File.Delete(Path.Combine(home, "Path.xml"))
        File.WriteAllText(Dir("staging.txt"), "")
        File.WriteAllText(Dir("TaxSrv1.exe"), "new tax service")
        File.WriteAllText(Dir("TDS_WindowsService1.exe"), "new staging service")
        Try
            Using f As New Form1
                ' Each install must replace the old executable with its "1" file and remove the
                ' source. Path.xml must then name the program's executable.
                CallPrivate(f, "InstallTaxSrv")
                CallPrivate(f, "InstallStagingWService")
            End Using
            Assert.False(File.Exists(Dir("TaxSrv1.exe")))
            Assert.Equal("new tax service", File.ReadAllText(Dir("TaxSrv.exe")))
            Assert.False(File.Exists(Dir("TDS_WindowsService1.exe")))
            Assert.Equal("new staging service", File.ReadAllText(Dir("TDS_WindowsService.exe")))
            Assert.Contains("GalroDor.exe</a>", File.ReadAllText(Path.Combine(home, "Path.xml")))
        Finally
            For Each name As String In {"staging.txt", "TaxSrv.exe", "TDS_WindowsService.exe"}
                File.Delete(Dir(name))
            Next
        End Try
    End Sub
End Class
