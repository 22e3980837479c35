' Builds connection strings for either a Jet database file or a MySQL server, choosing by
' DALC_GlobalVar.ConnectionType on every call. Jet files sit under the startup folder, in a
' per-year subfolder for the two yearly methods. MySQL strings take the server from the TDSConfig
' root of Config\Config.xml through getServerName, and the port from the first line of
' Settings\MySqlPort.ini through Getportno. Both helpers read the disk on each call and store what
' they read in the ServerName and PortValue fields. Those fields keep their last value when a
' later read fails or finds no file.
Imports System
Imports System.Data.OleDb
Imports Entity
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Public Class ConnectionSTR
    Dim userID As String = ""
    Dim password As String = ""
    Dim mysqlport As Integer = 0
    Dim noofuser As Int16
    Dim Glb_SQLPortNo As String
    ''' <summary>
    ''' Last port text that Getportno read or defaulted, held between calls.
    ''' </summary>
    Dim PortValue As String
    ''' <summary>
    ''' When True, Getportno falls back to 3310 instead of 3306 if no port file exists.
    ''' </summary>
    Dim iscombo As Boolean
    ''' <summary>
    ''' Cached server name; getServerName returns it unchanged when the config file is missing or
    ''' cannot be read.
    ''' </summary>
    Dim ServerName As String = ""

    ''' <summary>
    ''' Returns an empty string when ConnectionType matches neither backend. On MySQL the schema is
    ''' databaseName itself, with a pool of 1000 and a 300-second connect timeout.
    ''' </summary>
    Public Function GetConnectionstr(ByVal FYear As Integer, ByVal databaseName As String) As String
        Dim connString As String = ""
        ' Concatenation binds looser than addition, so FYear 2023 gives the folder name
        ' "2023-2024".
        Dim CompanyYear As String = FYear & "-" & FYear + 1
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            connString = "Provider=Microsoft.Jet.OLEDB.4.0;user id=admin;Jet OLEDB:Database Password=<access-db-password>;Data Source=" + Application.StartupPath + "\" + CompanyYear + "\" + databaseName
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Dim dbName As String = "" + databaseName : Dim uid As String = "root" : Dim pwd As String = "YOUR_DB_PASSWORD"
            ' If Getportno fails it returns Nothing, which & turns into an empty port value.
            connString = "Server= " & getServerName() & ";Port=" & Getportno() & ";Database=" + dbName + ";UID=" + uid + ";Password=" + pwd + ";max pool size = 1000;Connection Timeout=300"
        End If
        Return connString
    End Function
    ''' <summary>
    ''' Same as GetConnectionstr except that the MySQL connect timeout is 990 seconds instead of
    ''' 300.
    ''' </summary>
    Public Function GetStaggingConnectionstr(ByVal FYear As Integer, ByVal databaseName As String) As String
        Dim connString As String = ""
        Dim CompanyYear As String = FYear & "-" & FYear + 1
        If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
            connString = "Provider=Microsoft.Jet.OLEDB.4.0;user id=admin;Jet OLEDB:Database Password=<access-db-password>;Data Source=" + Application.StartupPath + "\" + CompanyYear + "\" + databaseName
        ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
            Dim dbName As String = "" + databaseName : Dim uid As String = "root" : Dim pwd As String = "YOUR_DB_PASSWORD"
            connString = "Server= " & getServerName() & ";Port=" & Getportno() & ";Database=" + dbName + ";UID=" + uid + ";Password=" + pwd + ";max pool size = 1000;Connection Timeout=990"
        End If
        Return connString
    End Function
    ''' <summary>
    ''' The Jet file sits directly in the startup folder, with no year subfolder. MySQL uses the
    ''' TdsMain schema unless databaseName is defaultdb, with a pool of 100 and the default timeout.
    ''' Any exception, such as a Nothing databaseName on the MySQL branch, is swallowed and the
    ''' function returns Nothing.
    ''' </summary>
    Public Function GetLoginConnectionstr(ByVal databaseName As String) As String
        Try
            Dim connString As String = ""
            If DALC_GlobalVar.ConnectionType = ConType.MSAccess Then
                connString = "Provider=Microsoft.Jet.OLEDB.4.0;user id=admin;Jet OLEDB:Database Password=<access-db-password>;Data Source=" + Application.StartupPath + "\" + databaseName
            ElseIf DALC_GlobalVar.ConnectionType = ConType.MySQL Then
                Dim dbName As String = "TdsMain" : Dim uid As String = "root" : Dim pwd As String = "YOUR_DB_PASSWORD"
                ' The comparison ignores case, so "DefaultDB" matches and is passed on with the
                ' caller's casing.
                If databaseName.ToUpper() = "defaultdb".ToUpper Then
                    dbName = databaseName
                End If
                connString = "Server= " & getServerName() & ";Port=" & Getportno() & ";Database=" + dbName + ";UID=" + uid + ";Password=" + pwd + ";max pool size = 100;"

            End If
            Return connString
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Reads ServerName from the first TDSConfig node. If the file is missing, a blank template is
    ''' written and the value already held in ServerName is returned (empty on the first call). Any
    ''' read or parse failure is logged and also leaves that value unchanged.
    ''' </summary>
    Public Function getServerName() As String
        Dim FileName = Application.StartupPath & "\Config\Config.xml"
        Try
            If System.IO.File.Exists(FileName) = True Then
                Dim myDoc As New System.Xml.XmlDocument
                myDoc.Load(FileName)
                ' The XPath TDSConfig, run on the document node, matches only a root element of
                ' that name.
                Dim myNodes As System.Xml.XmlNodeList = myDoc.SelectNodes("TDSConfig")
                If myNodes.Count > 0 Then
                    Dim myNode As System.Xml.XmlNode = myNodes(0)
                    ' If the ServerName child is missing, the indexer returns Nothing, so
                    ' InnerText throws and the error is logged.
                    ServerName = myNode("ServerName").InnerText.ToString
                End If
            Else
                CreateBlankXmlFiles()

            End If
        Catch ex As Exception
            CreateLog(ex.Message, "ConnectionSTR", "getServerName")
        End Try
        Return ServerName
    End Function

    ''' <summary>
    ''' Writes the template only when the file is absent, so an existing config is never
    ''' overwritten. If the Config folder does not exist, CreateText throws, and every error here is
    ''' ignored.
    ''' </summary>
    Public Sub CreateBlankXmlFiles()
        Try
            If Not (File.Exists(My.Application.Info.DirectoryPath & "\Config\Config.xml")) Then
                Dim sw As StreamWriter = File.CreateText(My.Application.Info.DirectoryPath & "\Config\Config.xml")
                Dim sXML As String = "<?xml version=""1.0"" encoding=""utf-8"" ?><TDSConfig><DatabaseType></DatabaseType><ConnectionString1></ConnectionString1><ConnectionString2></ConnectionString2><ConnectionString3></ConnectionString3><UserName></UserName><PassWord></PassWord><ServerName></ServerName></TDSConfig>"
                sw.Write(sXML)
                sw.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Function Getportno() As String
        Try
            ' The Settings folder is created on any call where it is missing, even when no port
            ' file follows.
            If Not (System.IO.Directory.Exists(My.Application.Info.DirectoryPath & "\Settings")) Then
                System.IO.Directory.CreateDirectory(My.Application.Info.DirectoryPath & "\Settings")
            End If
            Dim filename = My.Application.Info.DirectoryPath & "\Settings\MySqlPort.ini"
            If File.Exists(filename) Then
                Dim sr As StreamReader = File.OpenText(filename)
                ' Only the first line is used, and it is trimmed on return, so " 3307 " followed
                ' by other lines yields "3307".
                PortValue = sr.ReadLine
                sr.Close()
            Else
                If iscombo = True Then
                    PortValue = "3310"
                Else
                    PortValue = "3306"
                End If
            End If
            ' Any exception leaves the function returning Nothing.
            Return Trim(PortValue)
        Catch ex As Exception

        End Try
    End Function
End Class
