' Runs a self-update workflow for the server. It reports component version strings from an XML
' config file, returns files from the live-update folders to callers as byte arrays, and writes
' uploaded bytes into the NewUpdate and LiveUpdate folders. It then launches an updater executable
' and stops matching server processes. Each path is built from the application domain's base
' directory, so every method relies on that folder layout. Downloads and uploads pass through
' IsInsideFolder before a file is opened. Failures are logged or swallowed rather than thrown, so
' callers only see Nothing, False or an empty string.
Imports System.Text
Imports System.Xml
Imports Entity
Imports RegistrationCommn

<Serializable()> _
Public Class DALC_DataBaseSetup
    Inherits GetRemoteClassObject
    ''' <summary>
    ''' Searches the whole document at any depth and returns the inner text of the first element
    ''' with that tag. A missing tag, a null document or any exception yields String.Empty, so an
    ''' empty element and an absent one look the same to callers.
    ''' </summary>
    Public Function GetXmlTagInnerText(ByVal xmldoc As Xml.XmlDocument, ElementName As String) As String

        Try

            Dim elemList As XmlNodeList = xmldoc.GetElementsByTagName(ElementName)

            If (Not elemList Is Nothing) AndAlso (elemList.Count > 0) Then

                Return elemList.Item(0).InnerText

            End If

        Catch

        End Try

        Return String.Empty

    End Function
    ''' <summary>
    ''' Builds ten pipe-terminated fields in a fixed order, for example "a|b||d|...|". A missing tag
    ''' keeps its slot empty, and a missing file or failed load gives an empty string. Reordering
    ''' the appends changes the position of every field in the result.
    ''' </summary>
    Public Function ServerRevionNumber() As String

        Dim builder As New System.Text.StringBuilder

        Try

            Dim _XMLStringTDS As String = System.AppDomain.CurrentDomain.BaseDirectory + "Config\Web-e-TDS45.xml"

            If System.IO.File.Exists(_XMLStringTDS) Then

                Dim xmlTDS As New System.Xml.XmlDocument

                xmlTDS.Load(_XMLStringTDS)

                builder.Append(GetXmlTagInnerText(xmlTDS, "TDSversion") & "|")
                builder.Append(GetXmlTagInnerText(xmlTDS, "Entity") & "|")
                builder.Append(GetXmlTagInnerText(xmlTDS, "DALC") & "|")
                builder.Append(GetXmlTagInnerText(xmlTDS, "BLL") & "|")
                builder.Append(GetXmlTagInnerText(xmlTDS, "Controllar") & "|")
                builder.Append(GetXmlTagInnerText(xmlTDS, "TDS") & "|")
                builder.Append(GetXmlTagInnerText(xmlTDS, "renvelinServer") & "|")
                builder.Append(GetXmlTagInnerText(xmlTDS, "TDSLiveupdate") & "|")
                builder.Append(GetXmlTagInnerText(xmlTDS, "Other") & "|")
                builder.Append(GetXmlTagInnerText(xmlTDS, "Reports") & "|")

            End If
        Catch ex As Exception

        End Try

        Return builder.ToString

    End Function
    ''' <summary>
    ''' A name containing "xml" anywhere (case-sensitive, e.g. "list.xml") is read from LiveUpdate,
    ''' and any other name is read from LiveUpdate\Renvelin. The method returns Nothing when the
    ''' path leaves that folder, the file is absent or the read fails.
    ''' </summary>
    Public Function GetLatestFileFromServer(FileName As String) As Byte()


        Dim _FileByte() As Byte = Nothing
        Dim _FilePath As String = String.Empty

        If FileName.Contains("xml") Then

            _FilePath = System.AppDomain.CurrentDomain.BaseDirectory + "LiveUpdate\" & FileName
        Else
            _FilePath = System.AppDomain.CurrentDomain.BaseDirectory + "LiveUpdate\Renvelin\" & FileName

        End If

        ' Repeats the same "xml" test so the containment check uses the folder _FilePath was built
        ' from. With base C:\App\, "..\x.dll" resolves to C:\App\LiveUpdate\x.dll, which lies
        ' outside C:\App\LiveUpdate\Renvelin\ and is refused.
        Dim _FileFolder As String = If(FileName.Contains("xml"), System.AppDomain.CurrentDomain.BaseDirectory + "LiveUpdate", System.AppDomain.CurrentDomain.BaseDirectory + "LiveUpdate\Renvelin")

        If IsInsideFolder(_FileFolder, _FilePath) AndAlso System.IO.File.Exists(_FilePath) Then


            Try

                ' Reads the whole file in one call. The length is converted to Int32, so a file
                ' longer than Int32.MaxValue bytes raises OverflowException, which is logged below
                ' and leaves the result as Nothing.
                Using FileStreamReader As New System.IO.BinaryReader(System.IO.File.Open(_FilePath, IO.FileMode.Open, IO.FileAccess.Read))
                    FileStreamReader.BaseStream.Position = 0

                    _FileByte = FileStreamReader.ReadBytes(Convert.ToInt32(FileStreamReader.BaseStream.Length))

                End Using
                GC.Collect()
                GC.WaitForPendingFinalizers()

                Call CreateLog(FileName & " converts in bytes ", "DALC_DataBaseSetup", "GetLatestFileFromServer")

            Catch ex As Exception
                Call CreateLog("Exception = " + ex.Message, "DALC_DataBaseSetup", "GetLatestFileFromServer")

            End Try

        Else

            Call CreateLog("FileName = """ + FileName + """ not found ", "DALC_DataBaseSetup", "GetLatestFileFromServer")
        End If

        Return _FileByte

    End Function
    ''' <summary>
    ''' Writes the uploaded bytes to NewUpdate\filename, replacing any existing file. It returns
    ''' True only after the write and the attribute reset. Null bytes, a name that escapes the
    ''' folder, or any exception give False.
    ''' </summary>
    Public Function TransferLatestFileToServerNewUpdate(ByVal _filebyte() As Byte, ByVal filename As String) As Boolean


        Try


            If Not System.IO.Directory.Exists(System.AppDomain.CurrentDomain.BaseDirectory & "NewUpdate") Then
                System.IO.Directory.CreateDirectory(System.AppDomain.CurrentDomain.BaseDirectory & "NewUpdate")

            End If
            ' File.Create truncates or creates an empty PortTransfer.dll, and Close releases the
            ' handle at once. This runs before the null check, so the marker is touched even when
            ' no bytes arrive.
            System.IO.File.Create(System.AppDomain.CurrentDomain.BaseDirectory & "PortTransfer.dll").Close()
            If _filebyte IsNot Nothing Then

                Call CreateLog("_filebyte available filename = " + filename + ",_filebyte.Length=" & _filebyte.Length, "DALC_DataBaseSetup", "TransferLatestFileToServer")
                ' A name such as "..\a.dll" resolves to the base directory itself, fails this
                ' check, and nothing is written.
                If Not IsInsideFolder(System.AppDomain.CurrentDomain.BaseDirectory & "NewUpdate", System.AppDomain.CurrentDomain.BaseDirectory & "NewUpdate\" & filename) Then
                    Call CreateLog("Failed to write filename = " + filename, "DALC_DataBaseSetup", "TransferLatestFileToServer")
                    Return False
                End If
                ' The delete must come first because FileMode.CreateNew throws IOException when
                ' the file exists. That exception would be caught and turned into False.
                If System.IO.File.Exists(System.AppDomain.CurrentDomain.BaseDirectory & "NewUpdate\" & filename) Then
                    System.IO.File.Delete(System.AppDomain.CurrentDomain.BaseDirectory & "NewUpdate\" & filename)
                End If
                Using fs As New System.IO.BinaryWriter(System.IO.File.Open(System.AppDomain.CurrentDomain.BaseDirectory & "NewUpdate\" & filename, IO.FileMode.CreateNew, IO.FileAccess.ReadWrite))
                    fs.Write(_filebyte)
                End Using
                GC.Collect()
                GC.WaitForPendingFinalizers()
                ' Runs after the Using block has closed the writer and clears flags such as
                ' read-only or hidden on the new file.
                System.IO.File.SetAttributes(System.AppDomain.CurrentDomain.BaseDirectory & "NewUpdate\" & filename, IO.FileAttributes.Normal)

                Return True

            Else

                Call CreateLog("Failed to write filename = " + filename, "DALC_DataBaseSetup", "TransferLatestFileToServer")

            End If


        Catch ex As Exception
            Call CreateLog("Exception = " + ex.Message, "DALC_DataBaseSetup", "TransferLatestFileToServer")

        End Try

        Return False

    End Function
    ''' <summary>
    ''' First copies the bytes into NewUpdate through the method above and ignores its result. It
    ''' then writes them to the live-update folder, so the Boolean returned reflects only this
    ''' second write.
    ''' </summary>
    Public Function TransferLatestFileToServer(ByVal _filebyte() As Byte, ByVal filename As String) As Boolean

        Dim fs As System.IO.BinaryWriter

        Try

            Call TransferLatestFileToServerNewUpdate(_filebyte, filename)


            If Not System.IO.Directory.Exists(System.AppDomain.CurrentDomain.BaseDirectory & "LiveUpdate") Then
                System.IO.Directory.CreateDirectory(System.AppDomain.CurrentDomain.BaseDirectory & "LiveUpdate")

            End If
            If Not System.IO.Directory.Exists(System.AppDomain.CurrentDomain.BaseDirectory & "LiveUpdate\Renvelin") Then
                System.IO.Directory.CreateDirectory(System.AppDomain.CurrentDomain.BaseDirectory & "LiveUpdate\Renvelin")

            End If
            If _filebyte IsNot Nothing Then

                Call CreateLog("_filebyte available filename = " + filename + ",_filebyte.Length=" & _filebyte.Length, "DALC_DataBaseSetup", "TransferLatestFileToServer")

                ' Uses the same ".xml" test as the write below, so the check validates the folder
                ' actually written. For example, "app.config" is checked against
                ' LiveUpdate\Renvelin.
                Dim targetFolder As String = System.AppDomain.CurrentDomain.BaseDirectory & If(filename.Contains(".xml"), "LiveUpdate", "LiveUpdate\Renvelin")
                If Not IsInsideFolder(targetFolder, targetFolder & "\" & filename) Then
                    Call CreateLog("Failed to write filename = " + filename, "DALC_DataBaseSetup", "TransferLatestFileToServer")
                    Return False
                End If

                If filename.Contains(".xml") Then
                    If System.IO.File.Exists(System.AppDomain.CurrentDomain.BaseDirectory & "LiveUpdate\" & filename) Then
                        System.IO.File.Delete(System.AppDomain.CurrentDomain.BaseDirectory & "LiveUpdate\" & filename)
                    End If
                    fs = New System.IO.BinaryWriter(System.IO.File.Open(System.AppDomain.CurrentDomain.BaseDirectory & "LiveUpdate\" & filename, IO.FileMode.CreateNew, IO.FileAccess.ReadWrite))
                Else
                    If System.IO.File.Exists(System.AppDomain.CurrentDomain.BaseDirectory & "LiveUpdate\Renvelin\" & filename) Then
                        System.IO.File.Delete(System.AppDomain.CurrentDomain.BaseDirectory & "LiveUpdate\Renvelin\" & filename)
                    End If
                    fs = New System.IO.BinaryWriter(System.IO.File.Open(System.AppDomain.CurrentDomain.BaseDirectory & "LiveUpdate\Renvelin\" & filename, IO.FileMode.CreateNew, IO.FileAccess.ReadWrite))
                End If



                ' Finally closes the writer even when Write throws, releasing the file handle
                ' before the outer Catch logs the error.
                Try
                    fs.Write(_filebyte)
                Finally
                    fs.Close()
                End Try
                fs.Dispose()
                GC.Collect()
                GC.WaitForPendingFinalizers()
                ' Repeats the folder choice so the attribute reset targets the file just written.
                If filename.Contains(".xml") Then
                    System.IO.File.SetAttributes(System.AppDomain.CurrentDomain.BaseDirectory & "LiveUpdate\" & filename, IO.FileAttributes.Normal)
                Else
                    System.IO.File.SetAttributes(System.AppDomain.CurrentDomain.BaseDirectory & "LiveUpdate\Renvelin\" & filename, IO.FileAttributes.Normal)
                End If



                Return True

            Else

                Call CreateLog("Failed to write filename = " + filename, "DALC_DataBaseSetup", "TransferLatestFileToServer")

            End If


        Catch ex As Exception
            Call CreateLog("Exception = " + ex.Message, "DALC_DataBaseSetup", "TransferLatestFileToServer")

        End Try

        Return False

    End Function
    ''' <summary>
    ''' Deletes Updating.dll, stores the client machine name in local.dll (overwriting it), and
    ''' creates an empty direct.txt. If the updater executable exists, it starts the updater and
    ''' stops processes whose names match the list. Without the executable, no process is stopped.
    ''' </summary>
    Public Sub StartServerUpdate(ByVal ClientMachineName As String)

        Try

            System.IO.File.Delete(System.AppDomain.CurrentDomain.BaseDirectory + "Updating.dll")

            ' An error while writing local.dll is ignored, so the remaining update steps still
            ' run.
            Try

                Dim portWriter As New System.IO.StreamWriter(System.AppDomain.CurrentDomain.BaseDirectory + "\local.dll", False)
                portWriter.Write(ClientMachineName)
                portWriter.Flush()
                portWriter.Close()
                portWriter.Dispose()

            Catch ex As Exception

            End Try


            System.IO.File.Create(System.AppDomain.CurrentDomain.BaseDirectory + "direct.txt").Close()

            If System.IO.File.Exists(System.AppDomain.CurrentDomain.BaseDirectory + "TDSLiveupdate.exe") Then
                ' Shell starts the updater without waiting for it, so the kill loop runs while the
                ' updater is already running.
                Shell(System.AppDomain.CurrentDomain.BaseDirectory + "TDSLiveupdate.exe")

                For Each PrsList As Process In System.Diagnostics.Process.GetProcesses()
                    Try

                        ' Both sides are upper-cased, so matching ignores case. ProcessName
                        ' carries no ".exe" extension. Each kill has its own Try, so an
                        ' access-denied or already-exited process is logged and the loop
                        ' continues.
                        If PrsList.ProcessName.ToUpper = "GALRODOR" OrElse PrsList.ProcessName.ToUpper = "TDSESE~1" OrElse PrsList.ProcessName.ToUpper = "TDSESE~2" OrElse PrsList.ProcessName.ToUpper = "TDSESE~3" OrElse _
                           PrsList.ProcessName.ToUpper = "WEB-E-TDSSERVER" OrElse PrsList.ProcessName.ToUpper = "WEB-E-~1" OrElse PrsList.ProcessName.ToUpper = "WEB-E-~2" OrElse PrsList.ProcessName.ToUpper = "WEB-E-~3" OrElse PrsList.ProcessName.ToUpper = "WEB-E-~4" OrElse PrsList.ProcessName.ToUpper = "WEB-E-~5" OrElse _
                           PrsList.ProcessName.ToUpper = "TAXSRV" OrElse PrsList.ProcessName.ToUpper = "TAXSRV~1" OrElse PrsList.ProcessName.ToUpper = "TDS_WindowsService".ToUpper OrElse _
                           PrsList.ProcessName.ToUpper = "TDS_Wi~1".ToUpper OrElse PrsList.ProcessName.ToUpper = "TDS_Wi~2".ToUpper Then
                            PrsList.Kill()

                        End If
                    Catch exp As Exception
                        Call CreateLog("Kill Process(" + PrsList.ProcessName + ") Exception = " + exp.Message, "DALC_DataBaseSetup", "StartServerUpdate")
                    End Try
                Next
            End If

        Catch ex As Exception
            Call CreateLog("Exception = " + ex.Message, "DALC_DataBaseSetup", "StartServerUpdate")

        End Try

    End Sub
    ''' <summary>
    ''' Returns True on every call, with no check of server state.
    ''' </summary>
    Public Function IsActiveServer() As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Resolves both paths to full form, which collapses ".." segments, then tests the prefix
    ''' without regard to case. The trailing separator matters: root C:\App\NewUpdate\ accepts
    ''' C:\App\NewUpdate\a.dll but rejects C:\App\NewUpdateOld\a.dll. An invalid path makes
    ''' GetFullPath throw, which returns False.
    ''' </summary>
    Private Function IsInsideFolder(ByVal folder As String, ByVal filePath As String) As Boolean
        Try
            Dim root As String = System.IO.Path.GetFullPath(folder)
            If Not root.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
                root &= System.IO.Path.DirectorySeparatorChar
            End If
            Return System.IO.Path.GetFullPath(filePath).StartsWith(root, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function
End Class
