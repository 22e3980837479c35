' Sets up the program's start: it builds the XML list of CREATE TABLE statements for the base
' tables, decides whether the installed CD key is on a block list, fetches that list, decrypts a
' DES-encrypted file to text, and registers the program to run at logon. CheckBlocking drives the
' block check. When the internet is reachable it first calls DownloadBlockFile, which fetches the
' list through the saved proxy into Temp, copies it to Settings\RenveLin.enc and tests that it
' decrypts to XML. CheckBlocking then decrypts Settings\RenveLin.enc itself and compares each
' root/cdkey entry with Glb_cdKey. The download routines and CheckBlocking share the Temp and
' Settings folders under Application.StartupPath and pass DecryptFile the same key.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Security.AccessControl
Imports System.Security
Imports System.Security.Principal
Imports System.Runtime.InteropServices.Marshal
Imports System.DirectoryServices
Imports System.Security.Cryptography
Imports System.Xml


Partial Module Module1
    ''' <summary>
    ''' Each table is one &lt;strSQL&gt; element inside &lt;CreateDB&gt;. The engine is MyISAM when
    ''' Glb_IsMyISAM is True and INNODB otherwise, read at the moment of the call. Text columns are
    ''' varchar(255) and numbers are double, NOT NULL with defaults, except in usermaster and
    ''' Activeuser, which have neither.
    ''' </summary>
    Function createTDSXML() As String
        Dim strCrDB As String
        strCrDB = "<CreateDB>" & _
                    "<strSQL>Create Table BankData  ( BankAddress  varchar(255) NOT NULL default ''   , BankCity  varchar(255) NOT NULL default ''   , BankCode  double NOT NULL default 0   , BankName  varchar(255) NOT NULL default ''   , BankRegion  varchar(255) NOT NULL default ''   , BankState  varchar(255) NOT NULL default ''   , BankType  varchar(255) NOT NULL default ''   , Branch  varchar(255) NOT NULL default ''   , SerialNo  double NOT NULL default 0    ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL>" & _
                    "<strSQL>Create Table BankNames  ( BankState  varchar(255) NOT NULL default ''   , NameofBank  varchar(255) NOT NULL default ''    ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL>" & _
                    "<strSQL>Create Table BankStates  ( StateName  varchar(255) NOT NULL default ''    ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL>" & _
                    "<strSQL>Create Table CompanyType  ( CType  varchar(255) NOT NULL default ''    ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL>" & _
                    "<strSQL>Create Table mstCompany  ( AssesseeCode  varchar(255) NOT NULL default ''   , AYearFrom  double NOT NULL default 0   , AYearTo  double NOT NULL default 0   , Block1  varchar(255) NOT NULL default ''   , Build2  varchar(255) NOT NULL default ''   , chkOrgAddChange  varchar(255) NOT NULL default ''   , chkRespAddChange  varchar(255) NOT NULL default ''   , DisplayName  varchar(255) NOT NULL default ''   , Email  varchar(255) NOT NULL default ''   , FaxNo  varchar(255) NOT NULL default ''   , FinancialYear  double NOT NULL default 0   , id  double NOT NULL default 0   , OrgCode  varchar(255) NOT NULL default ''   , OrgName  varchar(255) NOT NULL default ''   , OrgType  varchar(255) NOT NULL default ''   , PANNo  varchar(255) NOT NULL default ''   , PANWard  varchar(255) NOT NULL default ''   , Password  varchar(255) NOT NULL default ''   , Pincode  varchar(255) NOT NULL default ''   , PostOffice3  varchar(255) NOT NULL default ''   , RespAddress1  varchar(255) NOT NULL default ''   ," & _
                    "RespAddress2  varchar(255) NOT NULL default ''   , RespAddress3  varchar(255) NOT NULL default ''   , RespAddress4  varchar(255) NOT NULL default ''   , RespAddress5  varchar(255) NOT NULL default ''   , RespDesignation  varchar(255) NOT NULL default ''   , RespFatherName  varchar(255) NOT NULL default ''   , RespFaxNo  varchar(255) NOT NULL default ''   , RespName  varchar(255) NOT NULL default ''   , RespPincode  varchar(255) NOT NULL default ''   , RespState  varchar(255) NOT NULL default ''   , RespTelePhone  varchar(255) NOT NULL default ''   , State  varchar(255) NOT NULL default ''   , Status  varchar(255) NOT NULL default ''   , SubDivi4  varchar(255) NOT NULL default ''   , TANNo  varchar(255) NOT NULL default ''   , TANWard  varchar(255) NOT NULL default ''   , TelePhone  varchar(255) NOT NULL default ''   , Town  varchar(255) NOT NULL default ''   , " & _
                    "UserName  varchar(255) NOT NULL default ''   , UserStatus  double NOT NULL default 0   , WhetherTDSAss  varchar(255) NOT NULL default ''    ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL>" & _
                    "<strSQL>Create Table StateCode  ( StateCode  double NOT NULL default 0   , StateName  varchar(255) NOT NULL default ''    ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL>" & _
                    "<strSQL>Create Table TinAgents  ( Address  varchar(255) NOT NULL default ''   , City  varchar(255) NOT NULL default ''   , EMail  varchar(255) NOT NULL default ''   , Facilitator  varchar(255) NOT NULL default ''   , Fax  varchar(255) NOT NULL default ''   , InCharge  varchar(255) NOT NULL default ''   , Pin  double NOT NULL default 0   , State  varchar(255) NOT NULL default ''   , Telephone  varchar(255) NOT NULL default ''   , TfcBranchCode  double NOT NULL default 0    ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL>" & _
                    "<strSQL>Create Table UserData  ( CompanyCode  varchar(255) NOT NULL default ''   , Password  varchar(255) NOT NULL default ''   , UserName  varchar(255) NOT NULL default ''    ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL>" & _
                     "<strSQL>Create Table Executeevent(ID Double Not null default 0,Eventtype varchar(255) NOT NULL default '',param1 varchar(255) NOT NULL default '', Executed varchar(25) NOT NULL default '') ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL>" & _
                     "<strSQL>Create Table usermaster(username varchar(255) ,pwd varchar(255)) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL>" & _
                      "<strSQL>Create Table Activeuser(ID Double,Computername varchar(75),Noofuser double) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "</strSQL>" & _
                   "</CreateDB>"
        createTDSXML = strCrDB
    End Function

    Private Function CheckBlocking() As Boolean
        Dim xmlDoc As New XmlDocument
        Try
            ' log.txt is removed at every check, and a failure to delete it is ignored.
            If File.Exists(Application.StartupPath & "\log.txt") Then
                File.Delete(Application.StartupPath & "\log.txt")
            End If
        Catch ex As Exception

        End Try
        If ProcessList.IsInternetAvailable = True Then
            ' A download that throws gives 4, so when the list cannot be fetched, CheckBlocking
            ' returns False without reading the local copy.
            If DownloadBlockFile() >= 3 Then
                Return False
            End If
        End If
        ' Otherwise the Settings copy is read even when no download was tried, so the last
        ' downloaded list still applies offline.
        If File.Exists(Application.StartupPath & "\Settings\" & "RenveLin.enc") Then
            Dim str As String
            Try
                ' A file that fails to decrypt or parse counts as not blocked.
                str = DecryptFile(Application.StartupPath & "\Settings\" & "RenveLin.enc", "p?M???[?")
                xmlDoc.LoadXml(str)
            Catch ex As Exception
                Return False
            End Try
            Dim MNodeList As XmlNodeList
            Dim mnode As XmlNode
            ' Each root/cdkey text is trimmed and compared with the trimmed Glb_cdKey,
            ' case-sensitively; the first match returns True.
            MNodeList = xmlDoc.SelectNodes("root/cdkey")
            For Each mnode In MNodeList
                If Glb_cdKey.Trim = mnode.InnerText.Trim Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    Private Function DownloadBlockFile() As Double
        Dim client As New Net.WebClient
        Dim strServer As String = ""
        Dim iPortNo As Integer = 0
        Dim strUser As String = ""
        Dim strPwd As String = ""
        Call getproxySetting(Application.StartupPath, strServer, iPortNo, strUser, strPwd)
        ' A proxy is used only when a server name and a port above 0 were saved.
        If strServer.Length > 0 And iPortNo > 0 Then
            Dim Myproxy As New Net.WebProxy("http://" & strServer & ":" & iPortNo)
            ' Explicit credentials need both a user and a password. Otherwise the logged-on user's
            ' default credentials go to the proxy.
            If strUser <> "" And strPwd <> "" Then
                ' The user name is logged, and the password is written as asterisks.
                Call CreateLog("proxyuname = " & strUser & ",proxypwd = ****", "mdl_CompanyTDS_Splash", "IsInternetAvailable")
                Dim newCred As New Net.NetworkCredential(strUser, strPwd)
                Myproxy.UseDefaultCredentials = False
                Myproxy.Credentials = newCred
            Else
                Myproxy.Credentials = Net.CredentialCache.DefaultCredentials
            End If
            client.Proxy = Myproxy
        End If
        Dim boolSuccess As Boolean = False
        Dim noofTime As Double = 0
        Do
            Try
                If Directory.Exists(Application.StartupPath & "\Temp") = False Then
                    Dim dir As New DirectoryInfo(Application.StartupPath & "\Temp")
                    dir.Create()
                End If
                Try
                    ' The download is stored as RenveLin.enc in Temp. Any exception here returns 4
                    ' at once, with no retry.
                    client.DownloadFile("http://www.blocklist.example/CDBLOCK/RenveLin.zip", Application.StartupPath & "\Temp\" & "RenveLin.enc")
                    client = Nothing
                Catch ex As Exception
                    Return 4
                End Try
                ' An old RenveLin.xml in Settings is deleted, and a failure to delete it is
                ' ignored.
                If File.Exists(Application.StartupPath & "\Settings\" & "RenveLin.xml") Then
                    Try
                        Dim dir As New FileInfo(Application.StartupPath & "\Settings\" & "RenveLin.xml")
                        dir.Delete()
                    Catch ex As Exception

                    End Try
                End If
                If File.Exists(Application.StartupPath & "\Temp\" & "RenveLin.enc") Then
                    ' The Settings copy is overwritten, so CheckBlocking reads the newest list.
                    File.Copy(Application.StartupPath & "\Temp\" & "RenveLin.enc", Application.StartupPath & "\Settings\" & "RenveLin.enc", True)
                Else
                    boolSuccess = True
                End If

                Dim xmlDoc As New XmlDocument
                Try
                    ' LoadXml only tests that the decrypted text is XML; the document itself is
                    ' discarded.
                    xmlDoc.LoadXml(DecryptFile(Application.StartupPath & "\Settings\" & "RenveLin.enc", "p?M???[?"))
                    boolSuccess = True
                Catch ex As Exception
                    If noofTime <= 2 Then
                        boolSuccess = False
                    Else
                        boolSuccess = True
                    End If
                    noofTime += 1
                End Try

            Catch ex As Exception
                ' Failures at noofTime 0, 1 and 2 loop again. A fourth failure, at noofTime 3,
                ' ends the loop with noofTime 4, which CheckBlocking treats as at least 3.
                If noofTime <= 2 Then
                    boolSuccess = False
                Else
                    boolSuccess = True
                End If
                noofTime += 1
            End Try
        Loop Until boolSuccess = True
        Return noofTime
    End Function

    ''' <summary>
    ''' Follows the same steps as DownloadBlockFile, except that a failed download falls to the
    ''' outer Catch and counts toward the retries instead of returning 4.
    ''' </summary>
    Private Function oldDownloadBlockFile() As Double
        Dim client As New Net.WebClient
        Dim strServer As String = ""
        Dim iPortNo As Integer = 0
        Dim strUser As String = ""
        Dim strPwd As String = ""
        Call getproxySetting(Application.StartupPath, strServer, iPortNo, strUser, strPwd)
        If strServer.Length > 0 And iPortNo > 0 Then
            Dim Myproxy As New Net.WebProxy("http://" & strServer & ":" & iPortNo)
            If strUser <> "" And strPwd <> "" Then
                Call CreateLog("proxyuname = " & strUser & ",proxypwd = ****", "mdl_CompanyTDS_Splash", "IsInternetAvailable")
                Dim newCred As New Net.NetworkCredential(strUser, strPwd)
                Myproxy.UseDefaultCredentials = False
                Myproxy.Credentials = newCred
            Else
                Myproxy.Credentials = Net.CredentialCache.DefaultCredentials
            End If
            client.Proxy = Myproxy
        End If
        Dim boolSuccess As Boolean = False
        Dim noofTime As Double = 0
        Do
            Try
                If Directory.Exists(Application.StartupPath & "\Temp") = False Then
                    Directory.CreateDirectory(Application.StartupPath & "\Temp")
                End If
                ' A DownloadFile exception here is counted by the outer Catch below, under the
                ' same limit of four tries.
                client.DownloadFile("http://www.blocklist.example/CDBLOCK/RenveLin.zip", Application.StartupPath & "\Temp\" & "RenveLin.enc")
                client = Nothing
                If File.Exists(Application.StartupPath & "\Settings\" & "RenveLin.xml") Then
                    Try
                        File.Delete(Application.StartupPath & "\Settings\" & "RenveLin.xml")
                    Catch ex As Exception

                    End Try
                End If
                If File.Exists(Application.StartupPath & "\Temp\" & "RenveLin.enc") Then
                    File.Copy(Application.StartupPath & "\Temp\" & "RenveLin.enc", Application.StartupPath & "\Settings\" & "RenveLin.enc", True)
                Else
                    boolSuccess = True
                End If
                Dim xmlDoc As New XmlDocument
                Try
                    xmlDoc.LoadXml(DecryptFile(Application.StartupPath & "\Settings\" & "RenveLin.enc", "p?M???[?"))
                    boolSuccess = True
                Catch ex As Exception
                    If noofTime <= 2 Then
                        boolSuccess = False
                    Else
                        boolSuccess = True
                    End If
                    noofTime += 1
                End Try

            Catch ex As Exception
                If noofTime <= 2 Then
                    boolSuccess = False
                Else
                    boolSuccess = True
                End If
                noofTime += 1
            End Try
        Loop Until boolSuccess = True
        Return noofTime
    End Function

    ''' <summary>
    ''' The key and the IV are both the ASCII bytes of sKey. DES takes an 8-byte key, so a key of
    ''' any other length throws when assigned and is caught below.
    ''' </summary>
    Public Function DecryptFile(ByVal sInputFilename As String, ByVal sKey As String) As String
        Try
            Dim DES As New System.Security.Cryptography.DESCryptoServiceProvider

            'set the key and IV
            DES.Key = System.Text.Encoding.ASCII.GetBytes(sKey)
            DES.IV = System.Text.Encoding.ASCII.GetBytes(sKey)
            ' Logs an empty message that marks that the key was set.
            Call CreateLog("", "Startup", "DecryptFile-Key")
            'create a file stream for reading the encrypted file back in
            Dim fsread As New FileStream(sInputFilename, FileMode.Open, FileAccess.Read)
            'create a DES decryptor from the DES instance
            'create crypto stream set to read and do a 
            'DES decryption transform on incoming bytes
            Dim desdencrypt As ICryptoTransform = DES.CreateDecryptor()
            Dim cryptostreamDecr As New CryptoStream(fsread, desdencrypt, CryptoStreamMode.Read)
            ' The whole decrypted stream is read as text. Any exception is logged and the function
            ' returns Nothing, which the callers' LoadXml then rejects.
            Return New StreamReader(cryptostreamDecr).ReadToEnd
        Catch ex As Exception
            Call CreateLog(ex.Message, "Startup", "DecryptFile-error")
        End Try
    End Function
    Public Sub AddInSystemStartup()
        Try
            Dim registryKey As Microsoft.Win32.RegistryKey
            ' Writes the value GalroDor under the current user's Run key, which Windows starts at
            ' that user's logon. Calling it again overwrites the same value. Any failure is
            ' swallowed.
            registryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            Dim StartupPath As String = Path.GetFullPath("" & Application.StartupPath & "\GalroDor.exe")
            registryKey.SetValue("GalroDor", StartupPath)
            registryKey.Close()
        Catch ex As Exception

        End Try

    End Sub

End Module
