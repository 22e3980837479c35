''' <summary>
''' Each test takes a fresh Database_Setup or Organization_DALC from the GetRemotClassObject in the
''' Server field and checks its behaviour through files in the startup folder or the MariaDB
''' database set up by Db. File tests write their marker files first and delete them in Finally or
''' at the end, so a later run starts clean. Database tests call Register before anything else,
''' which creates rcombo_t023 and binds the name the code asks for, then Run to drop and build
''' tables. Order inside a test matters: FD.SPA is rewritten between checks because a matching
''' IsServerUpdate deletes it.
''' </summary>
Public Class JobTests
    Private ReadOnly Server As New DALC_Combo.GetRemotClassObject

    <Fact>
    Public Sub LicenceAndActivationChecksRefuse()
        Dim setup As DALC_Combo.Database_Setup = Server.DatabaseSetup_DALC_Object()
        Dim regId As String = Nothing, cdKey As String = Nothing
        ' regId and cdKey start as Nothing; only the returned number is checked, and both
        ' overloads must give 0.
        Assert.Equal(0.0, setup.CheckMultiUserRegistration(regId, cdKey))
        Assert.Equal(0.0, setup.CheckMultiUserRegistration())
        ' hours starts at 99 so the check below shows that IsExitApplication wrote 0 into it
        ' instead of leaving it unchanged.
        Dim hours As Long = 99
        Assert.True(setup.IsExitApplication("client", True, hours, "RID"))
        Assert.Equal(0L, hours)
        ' year and users start at 1 for the same reason: ReadRegistrationInfo must overwrite both
        ' with 0.
        Dim year As Double = 1, users As Integer = 1
        setup.ReadRegistrationInfo(year, users, "localserver", "RID")
        Assert.Equal(0.0, year)
        Assert.Equal(0, users)
        Assert.False(setup.CheckSettings2015_ComboMulti(""))
        Assert.False(setup.CheckSettingsCommon_ComboMulti("", "2018"))
        Assert.Null(setup.GetActKey2011_ComboMulti())
    End Sub

    <Fact>
    Public Sub ServerUpdateRunsOnlyForTheClientNamedInFdSpa()
        Dim setup As DALC_Combo.Database_Setup = Server.DatabaseSetup_DALC_Object()
        ' A client other than the one named leaves FD.SPA in place. The match ignores case
        ' ("Administrator" in the file against "administrator") and deletes the file.
        File.WriteAllText(StartupFile("FD.SPA"), "otherclient1" & vbCrLf)
        Assert.False(setup.IsServerUpdate("otherclient1"))
        Assert.False(setup.IsServerUpdate("administrator"))
        Assert.True(File.Exists(StartupFile("FD.SPA")))
        File.WriteAllText(StartupFile("FD.SPA"), "Administrator" & vbCrLf)
        Assert.True(setup.IsServerUpdate("administrator"))
        Assert.False(File.Exists(StartupFile("FD.SPA")))

        ' Written without a line break, to show that a file whose only line lacks vbCrLf still
        ' matches.
        File.WriteAllText(StartupFile("FD.SPA"), "administrator")
        Assert.True(setup.StartServerUpdate())
        Assert.False(File.Exists(StartupFile("FD.SPA")))
        Assert.True(File.Exists(StartupFile("UPGD.TXT")))
        Assert.True(File.Exists(StartupFile("Localserver.TXT")))
        ' Both markers are closed, so the updater can take them.
        File.Open(StartupFile("UPGD.TXT"), FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        File.Open(StartupFile("Localserver.TXT"), FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        File.Delete(StartupFile("UPGD.TXT"))
        File.Delete(StartupFile("Localserver.TXT"))
    End Sub

    <Fact>
    Public Sub OnlyThisMachineBindsAsTheServerClient()
        Dim setup As DALC_Combo.Database_Setup = Server.DatabaseSetup_DALC_Object()
        ' ClientMa.txt is removed first so the first InvokeServer that succeeds binds the machine.
        ' The upper-case name is stored, and the later lower-case call matches it without adding a
        ' line, so the file holds a single line.
        File.Delete(StartupFile("ClientMa.txt"))
        Try
            Assert.False(setup.InvokeServer("not-this-machine"))
            Assert.False(setup.IsUpdateDLLPresent())
            Assert.True(setup.InvokeServer(Environment.MachineName.ToUpper))
            Assert.True(setup.IsUpdateDLLPresent())
            Assert.True(setup.InvokeServer(Environment.MachineName.ToLower))
            Assert.Equal(Environment.MachineName.ToUpper, File.ReadAllLines(StartupFile("ClientMa.txt")).Single())
        Finally
            File.Delete(StartupFile("ClientMa.txt"))
        End Try
    End Sub

    <Fact>
    Public Sub CompanyFoldersAreFoundInTheDocumentsFolder()
        Dim setup As DALC_Combo.Database_Setup = Server.DatabaseSetup_DALC_Object()
        Dim root As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "impexp")
        ' made records whether the test created the folder, so Finally deletes it only in that
        ' case and leaves a folder that already existed.
        Dim made As Boolean = Not Directory.Exists(root)
        Try
            Directory.CreateDirectory(Path.Combine(root, "YEARDATA"))
            Assert.True(setup.CheckCompFolder())
            Directory.CreateDirectory(Path.Combine(root, "ORGCOMPANY"))
            Assert.True(setup.CheckOrgCompFolder())
        Finally
            If made Then Directory.Delete(root, True)
        End Try
    End Sub

    ' A setup script as the server reads it: <Setup> nodes, DES with the key the code names.
    Private Shared Sub WriteScript(ByVal fileName As String, ByVal ParamArray statements As String())
        ' Each statement is wrapped in its own Setup element with a space on each side, inside one
        ' Setups root.
        Dim xml As String = "<Setups>" & String.Concat(statements.Select(Function(s) "<Setup> " & s & " </Setup>")) & "</Setups>"
        Dim des As New DESCryptoServiceProvider
        des.Key = Text.Encoding.ASCII.GetBytes("KEY_HERE")
        ' The key bytes serve as the IV too; TransformFinalBlock encrypts the whole buffer with
        ' the provider's default PKCS7 padding.
        des.IV = des.Key
        Dim data As Byte() = Text.Encoding.UTF8.GetBytes(xml)
        File.WriteAllBytes(StartupFile(fileName), des.CreateEncryptor().TransformFinalBlock(data, 0, data.Length))
    End Sub

    <Fact>
    Public Sub OrganisationDatabaseIsSetUpFromItsScripts()
        Register("IMPEXP")
        ' Dropping both tables first lets the CREATE TABLE scripts succeed when the test runs
        ' again.
        Run(Name, "DROP TABLE IF EXISTS ORGCOMPANY, YEARDATA")
        WriteScript("ORGCOMPANY.SET", "CREATE TABLE ORGCOMPANY (CMPID int, CMPNAME varchar(60))")
        WriteScript("YEARDATA.SET", "CREATE TABLE YEARDATA (CMPID int, FYEAR int)")
        Dim setup As DALC_Combo.Database_Setup = Server.DatabaseSetup_DALC_Object()
        Try
            Assert.True(setup.CreateOrganisationTable())
            ' A script is closed once read.
            File.Open(StartupFile("ORGCOMPANY.SET"), FileMode.Open, FileAccess.ReadWrite, FileShare.None).Close()
        Finally
            File.Delete(StartupFile("ORGCOMPANY.SET"))
            File.Delete(StartupFile("YEARDATA.SET"))
        End Try
        ' With both tables empty no company is available and the next id is 1; after a row with
        ' CMPID 4 is added it is 5, which fits one more than the highest CMPID.
        Assert.False(setup.isCompanyavalable())
        Assert.Equal(1.0, setup.GetCompanyID())
        Run(Name, "INSERT INTO ORGCOMPANY VALUES (4, 'Acme')", "INSERT INTO YEARDATA VALUES (4, 2024)")
        Assert.True(setup.isCompanyavalable())
        Assert.Equal(5.0, setup.GetCompanyID())
    End Sub

    <Fact>
    Public Sub OrganisationsAreReadInPanOrder()
        ' PAN order is AAAPA1234A, MMMPM1234M, ZZZPZ1234Z, so Alpha Co (ID 2) comes first and Zeta
        ' Works last, whatever the ID order.
        Register("T023Org")
        Run(Name, "DROP TABLE IF EXISTS Organization",
            "CREATE TABLE Organization (ID int, Email varchar(60), Phone1 varchar(20), OrgAdd varchar(80), OrgName varchar(60), Pass1 varchar(20), UserName varchar(20), RateOfServicetax decimal(6,2), IsApplicableServicetax int, ServiceTaxNo varchar(20), PANNo varchar(10), VATRegNo varchar(20), DisplayName varchar(60), Year int, latest int)",
            "INSERT INTO Organization VALUES (1, 'b@x.in', '22', 'Pune', 'Zeta Works', 'p', 'u', 12.36, 1, 'ST1', 'ZZZPZ1234Z', 'V2', 'O''Neil Traders', 2023, 1)",
            "INSERT INTO Organization VALUES (2, 'a@x.in', '11', 'Mumbai', 'Alpha Co', 'p', 'u', 0, 0, '', 'AAAPA1234A', 'V1', 'O''Neil Traders', 2024, 1)",
            "INSERT INTO Organization VALUES (3, 'c@x.in', '33', 'Delhi', 'Other', 'p', 'u', 0, 0, '', 'MMMPM1234M', 'V3', 'Other', 2025, 0)")
        Dim orgs As DALC_Combo.Organization_DALC = Server.Organization_DALC_Object()
        ' Getdata returns a collection whose first element is the ArrayList of Organisation
        ' entities.
        Dim list As ArrayList = orgs.Getdata("T023Org")(0)
        Assert.Equal(3, list.Count)
        Dim first As Entity.Organisation = list(0)
        Assert.Equal("Alpha Co", first.OrgName)
        Assert.Equal(2, first.ID)
        Assert.Equal("Zeta Works", CType(list(2), Entity.Organisation).OrgName)
        Assert.Equal(12.36D, CType(list(2), Entity.Organisation).RateOfServicetax)
        ' The latest year among rows marked latest=1 is 2024; the name's quote is doubled.
        Assert.Equal(2.0, orgs.GetIDForTDSCompany("O'Neil Traders", "T023Org"))
        ' Row 1 has this display name and year 2023, and that year is the expected result.
        Assert.Equal(2023.0, orgs.GetdataTDSForCompany("O'Neil Traders", 2023, "T023Org"))
    End Sub

    <Fact>
    Public Sub OrganisationXmlKeepsAmpersandsAndBrackets()
        ' Ampersands and angle brackets in several fields: LoadXml would fail on the text from
        ' ToXMLString if any of them were left unescaped.
        Dim org As New Entity.Organisation(7, "a&b@x.in", "22", "Plot <5> & 6, Pune", "Shah & Sons", "p&1", "u", 1, 12.36D, "ST&1")
        Dim doc As New System.Xml.XmlDocument
        doc.LoadXml(org.ToXMLString())
        Assert.Equal("Shah & Sons", doc.SelectSingleNode("/Organisation/OrgName").InnerText)
        Assert.Equal("Plot <5> & 6, Pune", org.ToXML().SelectSingleNode("/Organisation/OrgAdd").InnerText)
        ' A control character has no form in XML: the caller is told, not handed an empty document.
        org.OrgAdd = "Plot 5" & ChrW(1)
        Assert.Throws(Of System.Xml.XmlException)(Function() org.ToXML())
    End Sub
End Class
