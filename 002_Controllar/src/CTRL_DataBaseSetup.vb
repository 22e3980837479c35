' Fronts the database setup and update business layer, creating a new business object for each
' call, and builds the client's revision string locally from an XML configuration file.
' GetXmlTagInnerText serves ClientRevionNumber, which reads ten tags in a fixed order. The
' server-side revision, file transfer and server update status all come from the business layer.
Imports BLL
Imports System.Xml
Imports System.IO
Public Class CTRL_DataBaseSetup
    Public Glb_ConStr As String

    Public Function SetConnectionType(ByVal Type As String) As Boolean
        Dim bll As New BLL.BLL_DataBaseSetup
        Return bll.SetConnectionType(Type)
    End Function

    Public Function CheckConnectionMain(ByVal servername As String, ByVal dbname As String) As Boolean
        Dim bll As New BLL.BLL_DataBaseSetup
        Return bll.CheckConnectionMain(servername, dbname)
    End Function

    Public Function CheckConnectionComp(ByVal TDSID As String, ByVal FYear As Integer) As Boolean
        Dim bll As New BLL.BLL_DataBaseSetup
        Return bll.CheckConnectionComp(TDSID, FYear)
    End Function

    'Get Inner Text as asked element name
    Public Function GetXmlTagInnerText(ByVal xmldoc As XmlDocument, ByVal ElementName As String) As String
        ' Any XML error, or a tag that does not occur, yields an empty string rather than an
        ' exception. When several elements match, only the first is used.
        Try
            Dim elemList As XmlNodeList = xmldoc.GetElementsByTagName(ElementName)
            If elemList IsNot Nothing AndAlso elemList.Count > 0 Then
                Return elemList(0).InnerText
            End If
        Catch
        End Try
        Return String.Empty
    End Function

    ''Get Client Update Revion Number
    Public Function ClientRevionNumber() As String
        Dim StSb As New System.Text.StringBuilder
        Try
            ' The path is built from the application base directory, so the file must sit in its
            ' Config subfolder.
            Dim strPath As String = AppDomain.CurrentDomain.BaseDirectory & "Config\" & "Web-e-TDS45.xml"
            If File.Exists(strPath) Then
                Dim xmldoc As New XmlDocument
                xmldoc.Load(strPath)
                ' Each of the ten values is followed by a pipe, so a loaded file gives ten fields
                ' and a trailing pipe. If only TDSversion held "7", the result would be "7|"
                ' followed by nine more pipes.
                StSb.Append(GetXmlTagInnerText(xmldoc, "TDSversion") & "|")
                StSb.Append(GetXmlTagInnerText(xmldoc, "Entity") & "|")
                StSb.Append(GetXmlTagInnerText(xmldoc, "DALC") & "|")
                StSb.Append(GetXmlTagInnerText(xmldoc, "BLL") & "|")
                StSb.Append(GetXmlTagInnerText(xmldoc, "Controllar") & "|")
                StSb.Append(GetXmlTagInnerText(xmldoc, "TDS") & "|")
                StSb.Append(GetXmlTagInnerText(xmldoc, "renvelinServer") & "|")
                StSb.Append(GetXmlTagInnerText(xmldoc, "TDSLiveupdate") & "|")
                StSb.Append(GetXmlTagInnerText(xmldoc, "Other") & "|")
                StSb.Append(GetXmlTagInnerText(xmldoc, "Reports") & "|")
            End If
        Catch
        End Try
        ' A missing or unreadable file returns an empty string.
        Return StSb.ToString
    End Function

    ''get current update revion number
    Public Function ServerRevionNumber() As String
        Dim BLL As New BLL.BLL_DataBaseSetup
        Return BLL.ServerRevionNumber
    End Function


    ''get latest update file from server
    Public Function GetLatestFileFromServer(ByVal FileName As String) As Byte()
        Dim BLL As New BLL.BLL_DataBaseSetup
        Return BLL.GetLatestFileFromServer(FileName)
    End Function

    ''transer latest update file to server path
    Function TranserLatestFileToServer(ByVal _filebyte() As Byte, ByVal filename As String) As Boolean
        Dim BLL As New BLL.BLL_DataBaseSetup
        Return BLL.TranserLatestFileToServer(_filebyte, filename)
    End Function

    ''Update server status
    Public Sub StartServerUpdate(ByVal ClientMachineName As String)
        Dim BLL As New BLL.BLL_DataBaseSetup
        BLL.StartServerUpdate(ClientMachineName)
    End Sub

    ''Get Server Update mode
    Public Function IsActiveServer() As Boolean
        Dim BLL As New BLL.BLL_DataBaseSetup
        Return BLL.IsActiveServer()
    End Function
End Class
