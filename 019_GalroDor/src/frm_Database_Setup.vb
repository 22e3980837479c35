' This form lets the user choose the computer that hosts the MySQL database and records that
' choice in Config\configserver.xml. On load it reads the ServerName of an existing TDSConfig file
' into the combo box. The fill button lists the computers of every visible domain or workgroup by
' calling NetServerEnum once per domain found through the WinNT provider. The test button rejects
' "localhost" and this machine's own name. Otherwise it either updates ServerName in the existing
' file or writes a new file through CreateXmlFiles, and then closes the form held in
' glb_DataBaseSetup.
Imports System.Xml
Imports System.DirectoryServices.ActiveDirectory
Imports System.DirectoryServices
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Public Class frm_Database_Setup
    ''' <summary>
    ''' This is the file that the load handler reads and that the test button checks and updates,
    ''' while CreateXmlFiles builds its own path from My.Application.Info.DirectoryPath.
    ''' </summary>
    Dim path As String = System.Windows.Forms.Application.StartupPath + "\Config\configserver.xml"
    Private Sub frm_Database_Setup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If System.IO.File.Exists(path) Then
            Dim xmlDoc As New XmlDocument
            xmlDoc.Load(path)
            ' Run from the document node, this query matches only a root element named TDSConfig,
            ' so a file with another root leaves the combo box empty.
            Dim nodelist As XmlNodeList = xmlDoc.SelectNodes("TDSConfig")
            If nodelist.Count > 0 Then
                Dim node As XmlNode = nodelist(0)

                CBoComputerName.Text = node.Item("ServerName").InnerText

            End If
        End If
    End Sub

    Private Sub Btn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Close.Click
        Me.Close()
    End Sub

    Private Sub btn_FillComputer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_FillComputer.Click
        Try
            ' Any failure here is ignored, and the combo box is left with whatever was added
            ' before the error.
            FillAllNetworkComputers(CBoComputerName)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CreateXmlFiles(ByVal ServerName As String, ByVal Pwd As String, ByVal DBName As String)
        Try
            Dim FileSys As Scripting.IFileSystem3 = New Scripting.FileSystemObject
            Dim FileSysStream As Scripting.TextStream
            ' With overwrite set to True, an existing file is replaced, and with unicode set to
            ' False the file is written as ASCII text.
            FileSysStream = FileSys.CreateTextFile(My.Application.Info.DirectoryPath & "\Config\configserver.xml", True, False)
            Dim configstring As String
            ' The connection string is split across three elements, and joined in order they read
            ' "Driver=...;Server=SRV1;Port=<port>;Database=tds;User=root;Password=...;Option=3;",
            ' with parts 1 and 3 passed through Encrypt.
            Dim constr As String = "Driver={MySQL ODBC 3.51 Driver};Server=" & ServerName & ";Port=" & Glb_SQLPortNo & ";Database="
            constr = Encrypt(constr)

            Dim userstr As String = "User=root;Password=" & Pwd & ";Option=3;"
            userstr = Encrypt(userstr)
            ' Values are placed into the XML as raw text, so the server and database names must
            ' not contain XML markup characters.
            configstring = "<?xml version=""1.0"" encoding=""utf-8"" ?><TDSConfig><DatabaseType>MySql</DatabaseType>" & _
                           "<ConnectionString1>" & constr & "</ConnectionString1>" & _
                           "<ConnectionString2>" & DBName & ";</ConnectionString2>" & _
                           "<ConnectionString3>" & userstr & "</ConnectionString3>" & _
                           "<UserName>root</UserName><PassWord>" & Encrypt(Pwd) & "</PassWord>" & _
                           "<ServerName>" & ServerName & "</ServerName></TDSConfig>"
            FileSysStream.Write(configstring)
            FileSysStream.Close()
            FileSysStream = Nothing
        Catch ex As Exception
            ' On failure the error is logged and shown, and no file may exist afterwards.
            CreateLog(ex.Message, "Registration", "CreateXmlFiles")
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Database SetUp")
        End Try
    End Sub
    Private Sub Btn_TestConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_TestConnection.Click
        ' The comparison ignores case, so "LocalHost" or this computer's name in any case shows
        ' the message below.
        If CBoComputerName.Text.ToLower <> "localhost" And CBoComputerName.Text.ToLower <> Environment.MachineName.ToLower Then
            If System.IO.File.Exists(path) Then
                Dim xmlDoc As New XmlDocument
                Dim nodelist As XmlNodeList

                xmlDoc.Load(path)
                nodelist = xmlDoc.SelectNodes("TDSConfig")
                If nodelist.Count > 0 Then
                    Dim node As XmlNode = nodelist(0)
                    ' The name is trimmed and upper-cased, so " srv1 " is stored as "SRV1", and
                    ' the other elements of the file stay as they are.
                    node.Item("ServerName").InnerText = UCase(Trim(CBoComputerName.Text))
                    xmlDoc.Save(path)
                End If

            Else
                CreateXmlFiles(UCase(Trim(CBoComputerName.Text)), "YOUR_DB_PASSWORD", DatabaseNameTDS)
                ' The form stays open when the settings could not be written.
                If Not System.IO.File.Exists(path) Then Exit Sub
            End If
            glb_DataBaseSetup.Close()
        Else
            MsgBox("Database cannot be kept in this system," & vbNewLine & "Please install database in another machine " & vbNewLine & "and then connect the software. ", MsgBoxStyle.OkOnly)

        End If
    End Sub

    Public Sub FillAllNetworkComputers(ByRef CMB As ComboBox)
        CMB.Items.Clear()
        Dim master As DirectoryEntry = New DirectoryEntry()

        Try
            ' The children of the WinNT: root are the domains and workgroups visible on the
            ' network, and each child's name is passed to NetServerEnum as the domain.
            master.Path = "WinNT:"
            For Each child As DirectoryEntry In master.Children

                Try

                    Dim I As Integer
                    Dim PrefMaxLen As Integer
                    Dim level As Integer
                    Dim entriesread As Integer
                    Dim iTotalEntries As Integer
                    Dim resumehandle As Integer
                    Dim sBuffer As Integer
                    Dim Computer_info As Computer_info_101
                    ' A PrefMaxLen of -1 asks for all entries in one buffer, and level 101 selects
                    ' the record layout that Computer_info_101 mirrors.
                    PrefMaxLen = -1
                    level = 101
                    ' Only a return of 0 reads the buffer, so any other status skips that domain.
                    If NetServerEnum(Nothing, level, _
                    sBuffer, PrefMaxLen, entriesread, iTotalEntries, _
                    SV_TYPE_SERVER, child.Name, resumehandle) = 0 Then
                        For I = 0 To entriesread - 1
                            ' sBuffer holds the address of the returned array, and each pass reads
                            ' one record there and then moves the address forward by one record's
                            ' size.
                            Computer_info = CType(Marshal.PtrToStructure(New IntPtr(sBuffer), GetType(Computer_info_101)), Computer_info_101)
                            sBuffer = sBuffer + Len(Computer_info)
                            CMB.Items.Add(Computer_info.Name.ToUpper())
                        Next
                    End If
                Catch

                End Try

            Next
        Catch ex As Exception
            ' This runs when the WinNT root itself cannot be enumerated.
            MsgBox("Error While Reading Active Directories" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Database SetUp -> NetworkComputer")
        Finally

            master = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' This server-type filter limits the results to computers running the Server service.
    ''' </summary>
    Const SV_TYPE_SERVER As Integer = 2

    ''' <summary>
    ''' Sequential layout keeps the fields in the native record's order, which PtrToStructure
    ''' depends on.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure Computer_info_101
        Dim Platform_ID As Integer
        <MarshalAs(UnmanagedType.LPWStr)> Dim Name As String
        Dim Version_Major As Integer
        Dim Version_Minor As Integer
        Dim Type As Integer
        <MarshalAs(UnmanagedType.LPWStr)> Dim Comment As String
    End Structure

    ''' <summary>
    ''' Unicode marshals DomainName as a wide string, and passing Nothing for Servername sends 0,
    ''' which targets the local computer.
    ''' </summary>
    Public Declare Unicode Function NetServerEnum Lib "Netapi32.dll" (ByVal Servername As Integer, _
                                         ByVal level As Integer, _
                                         ByRef buffer As Integer, _
                                         ByVal PrefMaxLen As Integer, _
                                         ByRef EntriesRead As Integer, _
                                         ByRef TotalEntries As Integer, _
                                         ByVal ServerType As Integer, _
                                         ByVal DomainName As String, _
                                         ByRef ResumeHandle As Integer) As Integer

    Public Declare Function NetApiBufferFree Lib "Netapi32.dll" (ByVal lpBuffer As Integer) As Integer

End Class
