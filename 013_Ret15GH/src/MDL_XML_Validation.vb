' Validates a Form 15G or 15H XML file against its XSD and shows every schema warning or error in
' an error-list form, each with the offending source line split into a tag name and a value.
' ValidateXML stores the XML path in a module field, creates the error list and reads the document
' to the end. Each validation event runs ValidationCallBack, which rereads the file through
' GetXMLerrorLINE to fetch the reported line and sets Parent_TAG through GetParentTAG. The
' callback then adds a row. Because the callback depends on Pub_XML_Path and
' mdl_Frm_XML_ErrorList, ValidateXML must set both before reading. Smaller helpers map form types
' to ITR codes, read the assessment year, compute an iterated Base64 HMAC-SHA256 and test for
' exclusive file access.
Option Explicit On

Imports System
Imports System.IO
Imports System.Xml
Imports System.Xml.Schema
Imports System.Text
Imports Scripting
Imports System.Security.Cryptography
Imports AxOWC

Module MDL_XML_Validation
    Public tr As System.Xml.XmlTextReader
    Public mdl_Frm_XML_ErrorList As Frm_XML_ErrorList
    Public OutFormName As String
    Public Parent_TAG As String
    Private ERR_Details As String = ""
    Private ERR_Line As String = ""
    Private ERR_Position As String = ""
    Private ERR_XMLtag As String = ""
    Private ERR_Value As String = ""
    Private ERR_Type As String = ""
    Private Pub_XML_Path As String = ""
    Public PAN_No As String = ""
    Public Is26AsViewOnly As Boolean = False
    Public DateOfBirth As Double = 0

    ''' <summary>
    ''' Strips the namespace prefixes so the fragment parses without prefix declarations and
    ''' GetElementsByTagName can match the bare name. Returns the first AssessmentYear text. A parse
    ''' failure, or a missing element (indexing an empty list gives Nothing), shows a message box
    ''' and returns "".
    ''' </summary>
    Public Function checkAssesmentYear(ByVal node As Xml.XmlNode, ByVal formtype As String) As String
        Dim dom As New XmlDocument()
        Dim fragment As String = node.OuterXml.ToString()
        Dim formtype1 As String = convetFromTypeToITR(formtype)
        ' For example, "Form4S" maps to "ITR4S", so "ITR4SFORM:" is removed. An unmapped type
        ' gives "", and then only "FORM:" is removed.
        fragment = fragment.Replace("ITRETURN:", "").Replace("ITRForm:", "").Replace(formtype1.ToUpper + "FORM:", "")

        Try
            dom.LoadXml(fragment)
            Return dom.GetElementsByTagName("AssessmentYear")(0).InnerText
        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        Finally
        End Try
    End Function

    ''' <summary>
    ''' The input is trimmed first. An unknown type returns "", and a Nothing input fails in Trim,
    ''' is caught and also returns "".
    ''' </summary>
    Public Function convetFromTypeToITR(ByVal formtype As String) As String
        Try
            Select Case formtype.Trim()
                Case "Form1"
                    Return "ITR1"
                Case "Form2"
                    Return "ITR2"
                Case "Form3"
                    Return "ITR3"
                Case "Form4"
                    Return "ITR4"
                Case "Form5"
                    Return "ITR5"
                Case "Form6"
                    Return "ITR6"
                Case "Form8"
                    Return "ITR8"
                Case "Form4S"
                    Return "ITR4S"
                Case "Form7"
                    Return "ITR7"
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Hashes the UTF-8 text with the UTF-8 key, then rehashes the 32-byte digest iteration more
    ''' times with the same key. An iteration of 2 means three HMAC computations, and 0 or a
    ''' negative value means only one. The undeclared return type makes the result an Object that
    ''' holds the Base64 string.
    ''' </summary>
    Public Function Base64_HMACSHA256(ByVal iteration As Integer, ByVal sTextToHash As String, ByVal sSharedSecretKey As String)

        Dim Encoder As New System.Text.UTF8Encoding
        Dim textBytes As Byte() = Encoder.GetBytes(sTextToHash)
        Dim keyBytes As Byte() = Encoder.GetBytes(sSharedSecretKey)

        Dim hash As New System.Security.Cryptography.HMACSHA256
        hash.Key = keyBytes
        Dim valueHash As Byte() = hash.ComputeHash(textBytes)
        For i As Integer = 1 To iteration
            valueHash = hash.ComputeHash(valueHash)
        Next
        Base64_HMACSHA256 = EncodeBase64(valueHash)
        hash = Nothing
    End Function

    ''' <summary>
    ''' Produces Base64 through an MSXML DOM node typed bin.base64, so the MSXML2 COM component must
    ''' be registered.
    ''' </summary>
    Private Function EncodeBase64(ByRef arrData() As Byte) As String

        Dim objNode
        objNode = CreateObject("MSXML2.DOMDocument").createElement("b64")
        objNode.DataType = "bin.base64"
        objNode.nodeTypedValue = arrData
        EncodeBase64 = objNode.Text
        objNode = Nothing

    End Function

    ''' <summary>
    ''' To validate XML against an XSD
    ''' </summary>
    ''' <param name="XMLFilePath">Full path to XML</param>
    ''' <param name="XsdFilePath">Full path to XSD</param>
    ''' <returns>true= if validation errors were found, otherwise false</returns>
    Public Function ValidateXML(ByVal XMLFilePath As String, ByVal XsdFilePath As String) As Boolean
        ' Becomes True only when the error list holds at least one row after the full read.
        Dim bRet As Boolean = False
        Pub_XML_Path = (XMLFilePath)

        ' create xml validator
        tr = New XmlTextReader(XMLFilePath)
        Dim vr As New XmlValidatingReader(tr)

        ' Setup XmlSchemaCollection to validate against
        Dim tr2 As New XmlTextReader(XsdFilePath)
        ' Advances the schema reader by one node before the collection reads it.
        tr2.Read()
        Dim xsc As XmlSchemaCollection = New XmlSchemaCollection
        Try
            ' Any form type other than "Form15G" is validated against the 15H target namespace.
            If Global_Variable.Global_FormType = "Form15G" Then
                xsc.Add("http://incometaxindiaefiling.gov.in/FORM15G", tr2)
            Else
                xsc.Add("http://incometaxindiaefiling.gov.in/FORM15H", tr2)
            End If
        Catch ex As Exception
            ' A failed schema load is only reported, and validation still continues.
            MsgBox(ex.Message)
        End Try

        Try
            vr.ValidationType = ValidationType.Schema
            vr.Schemas.Add(xsc)
            ' The handler must be attached before reading. Without it, the validating reader
            ' throws on the first problem instead of reporting each one.
            AddHandler vr.ValidationEventHandler, AddressOf MDL_XML_Validation.ValidationCallBack

            ' Validate 
            mdl_Frm_XML_ErrorList = New Frm_XML_ErrorList
            ' Created before the read loop because ValidationCallBack writes rows into it.
            mdl_Frm_XML_ErrorList.InitErrorList()

            ' Reading to the end drives validation, and the callback fires once for each problem
            ' found.
            Do While vr.Read
            Loop

            If mdl_Frm_XML_ErrorList.GetTotalError > 0 Then
                mdl_Frm_XML_ErrorList.ShowDialog()
                bRet = True
            End If
            ' If an exception escapes the loop, for example on malformed XML, a message is shown
            ' and the function returns its default of False.
            Return bRet
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            tr.Close()
            vr.Close()
        End Try
    End Function
    ''' <summary>
    ''' Opening with FileShare.None fails when another process holds the file or the file is
    ''' missing, and either case returns False.
    ''' </summary>
    Public Function Check(filepath As String) As Boolean

        Try
            Using IO.File.Open(filepath, FileMode.Open, FileAccess.Read, FileShare.None)
                ' this will throw an exception if access cannot be gained
            End Using
        Catch ex As System.Exception
            Return False
        End Try
        ' return true here if no exception was generated
        Return True

    End Function
    ''' <summary>
    ''' Scans from the top through line LineNo - 1 and returns the opening line of the block that is
    ''' still open there. Buffering begins only after a trimmed line equals "&lt;Form15GDtls&gt;".
    ''' If that line never appears, the result is Nothing.
    ''' </summary>
    Public Function GetParentTAG(ByVal LineNo As Integer, ByVal FL As Object) As String
        Dim TxtStream As Object
        Dim strLine As String = ""
        Dim strCurrentLine As String = ""
        Dim intAttachIndex As Integer = 0
        Dim strArr(200) As String
        Dim IsForm15GDtlsStart As Boolean = False
        Dim i As Integer = 0

        TxtStream = FL.OpenAsTextStream(IOMode.ForReading, Scripting.Tristate.TristateFalse)
        Do While Not TxtStream.AtEndOfLine
            strCurrentLine = TxtStream.ReadLine()
            strCurrentLine = strCurrentLine.Trim()
            intAttachIndex = intAttachIndex + 1
            strLine = "<Form15GDtls>"

            If strCurrentLine = strLine Then
                IsForm15GDtlsStart = True
            End If

            If IsForm15GDtlsStart Then
                ' Any of these four liability-flag lines restarts the buffer with
                ' "<ITRForm:AuditInfo>" as its first entry.
                If strCurrentLine = "<ITR8FORM:LiableSec44AAflg>N</ITR8FORM:LiableSec44AAflg>" Or strCurrentLine = "<ITR8FORM:LiableSec44ABflg>Y</ITR8FORM:LiableSec44ABflg>" Or strCurrentLine = "<ITR8FORM:LiableSec44AAflg>Y</ITR8FORM:LiableSec44AAflg>" Or strCurrentLine = "<ITR8FORM:LiableSec44ABflg>N</ITR8FORM:LiableSec44ABflg>" Then
                    strArr(0) = "<ITRForm:AuditInfo>"
                    i = 0
                Else
                    strArr(i) = strCurrentLine
                    i = i + 1
                End If
            End If


            ' Grows the buffer by about 100 slots when it is nearly full, so long blocks keep
            ' their first entry.
            If i + 1 = UBound(strArr) Then
                ReDim Preserve strArr(i + 101)
            End If

            If i > 0 Then
                Dim tempLower As String

                ' Builds the closing form of the current line's first tag, for example
                ' "<Amount>5</Amount>" gives "<Amount" and then "</Amount". A line with no ">"
                ' throws here, and GetXMLerrorLINE does not catch it.
                Dim temp As String = strCurrentLine.Substring(0, strCurrentLine.IndexOf(">"))
                temp = temp.Insert(1, "/")
                ' The block is reset if the first buffered entry is self-closing or already
                ' contains its own closing tag on one line.
                If Right(strArr(0).Trim, 2) = "/>" OrElse strArr(0).Contains(temp) Then
                    ReDim strArr(200)
                    i = 0

                ElseIf Left(strCurrentLine, 2) = "</" OrElse strCurrentLine.Contains("</") Then
                    ' Drops the second character of the last entry, so "</Block>" becomes
                    ' "<Block>". If that matches the first entry, the block has closed.
                    tempLower = Left(strArr(i - 1), 1) &
                       Right(strArr(i - 1), strArr(i - 1).Length - 2)
                    If strArr(0) = tempLower Then
                        ReDim strArr(200)
                        i = 0

                    End If
                End If

            End If


            ' Stops after reading line LineNo - 1, so the returned tag reflects the lines above
            ' the reported line.
            If intAttachIndex + 1 = LineNo Then
                Exit Do
            End If

        Loop
        Return strArr(0)
    End Function
    ''' <summary>
    ''' Reads the file line by line up to LineNo and returns that raw line after SplitErrLine has
    ''' filled the output parameters. If the file is shorter, the last line read is used. A
    ''' SplitErrLine failure is swallowed and returns Nothing.
    ''' </summary>
    Private Function GetXMLerrorLINE(ByVal ErrorTag As Object, ByVal XMLPath As String,
                                     ByVal LineNo As Integer, ByRef HeadTag As String, ByRef HeadField As String, ByRef HeadSring As String,
                                     ByRef OutFormName As String, ByRef OutFieldName As String,
                                     ByRef OutFormDetail As String, ByRef OutFieldDetail As String) As String
        Dim fso As Object = CreateObject("Scripting.FileSystemObject")
        Dim FL As Object = fso.GetFile((XMLPath))
        Dim TxtStream As Object = FL.OpenAsTextStream(IOMode.ForReading, Scripting.Tristate.TristateFalse)
        Dim i As Integer = 0
        Dim strLine As String = ""
        ' GetParentTAG opens its own text stream on the same file object, so this stream's
        ' position is not affected.
        Parent_TAG = GetParentTAG(LineNo, FL)
        Do While Not TxtStream.AtEndOfLine
            i = i + 1
            strLine = TxtStream.ReadLine()
            If i = LineNo Then
                Exit Do
            End If
        Loop

        Dim ConfigDS As New DataSet()

        Try
            SplitErrLine(strLine, HeadTag, HeadSring, OutFormName, OutFieldName, OutFormDetail, OutFieldDetail)
            Return strLine
        Catch

        Finally
            TxtStream.Close()
            TxtStream = Nothing
            FL = Nothing
        End Try

    End Function
    Public Sub ValidationCallBack(ByVal sender As Object, ByVal args As ValidationEventArgs)

        Try
            Dim IsError As Integer = InStr(args.Message, "An error occurred", CompareMethod.Text)
        Catch

        End Try

        Dim HeadTag As String = ""
        Dim HeadSring As String = ""
        Dim HeadField As String = ""
        Dim OutFormName As String = ""
        Dim OutFieldName As String = ""
        Dim OutFormDetail As String = ""
        Dim OutFieldDetail As String = ""
        Try
            ' Any failure while rereading the file is swallowed, so a row is still added, possibly
            ' with empty tag and value.
            GetXMLerrorLINE(sender, Pub_XML_Path, args.Exception.LineNumber, HeadTag, HeadField, HeadSring, OutFormName, OutFieldName, OutFormDetail, OutFieldDetail)

        Catch

        End Try
        ERR_Line = args.Exception.LineNumber.ToString()
        ERR_Position = args.Exception.LinePosition.ToString()
        ' HeadTag receives the element name and HeadSring receives the element value, as
        ' SplitErrLine's outputs are passed through.
        ERR_XMLtag = HeadTag

        Try
            ERR_Details = Left(args.Message, Len(args.Message) - 94)
            ERR_Details = args.Message
        Catch
        End Try

        ERR_Value = HeadSring
        If args.Severity = System.Xml.Schema.XmlSeverityType.Warning Then
            ERR_Type = "Warning"
        ElseIf args.Severity = System.Xml.Schema.XmlSeverityType.Error Then
            ERR_Type = "Error"
        Else
            ' Events that are neither warnings nor errors still add a row, but with blank details.
            ERR_Type = ""
            ERR_Value = ""
            ERR_Details = ""
            ERR_Line = ""
            ERR_Position = ""
            ERR_XMLtag = ""
        End If

        mdl_Frm_XML_ErrorList.AddErrorRow(ERR_Line, ERR_Position, ERR_XMLtag, ERR_Value, ERR_Type, OutFormName, OutFieldName, OutFormDetail, OutFieldDetail)
    End Sub
    ''' <summary>
    ''' Finds the first "&lt;/ITRForm:" position and uses the fixed prefix lengths to cut out the
    ''' name and value. For "&lt;ITRForm:Age&gt;45&lt;/ITRForm:Age&gt;" (29 characters), the closing
    ''' tag starts at 16, the name is Mid(26, 3) = "Age" and the value is Mid(14, 2) = "45". The
    ''' value start is name length + 11 because "&lt;ITRForm:" plus "&gt;" is 10 characters.
    ''' </summary>
    Private Function SplitErrLine(ByVal InMainLine As String, ByRef OutTag As String, ByRef OutValue As String, ByRef OutFormName As String, ByRef OutFieldName As String, ByRef OutFormDetail As String, ByRef OutFieldDetail As String)
        InMainLine = InMainLine.Trim()
        Dim i As Integer
        Dim FldNameLng As Integer
        Dim ChkStr As String
        Dim MainStr As String
        Dim ResultName As String = ""
        Dim RetultValue As String = ""
        Dim LineLng As Integer = InMainLine.Length
        Dim sb As StringBuilder

        For i = 1 To LineLng
            ChkStr = Mid(InMainLine, i, 10)

            If ChkStr = "</ITRForm:" Then
                FldNameLng = i
                Exit For
            End If
        Next
        sb = New System.Text.StringBuilder()
        sb.Append(InMainLine & vbNewLine)
        ' Each call appends the raw line to xmlErr.txt in the user's temporary folder.
        Dim errStream As StreamWriter = New StreamWriter(Path.GetTempPath() & "xmlErr.txt", True)
        errStream.WriteLine(sb.ToString)
        errStream.Close()
        errStream.Dispose()
        If FldNameLng > 2 Then
            MainStr = Mid(InMainLine, FldNameLng + 10, InMainLine.Length - FldNameLng - 10)
            ResultName = Mid(InMainLine, MainStr.Length + 11, FldNameLng - MainStr.Length - 11)
            RetultValue = MainStr
        Else
            ' With no closing tag, a self-closing "<ITRForm:X/>" line yields the name from
            ' position 10 with length len - 11, and the value is reported as "Blank Value".
            RetultValue = Mid(InMainLine, FldNameLng + 10, InMainLine.Length - 11)
            ResultName = "Blank Value"
        End If


        ' OutTag holds the element name and OutValue holds its text.
        OutTag = RetultValue
        OutValue = ResultName
        Dim xl As New XmlDocument()
        Dim nl As XmlNodeList
        Dim nli As Integer
        nl = xl.GetElementsByTagName(RetultValue)
        Dim FieldName As String
        Dim PrntNode As String
        For nli = 0 To nl.Count - 1
            FieldName = nl.Item(nli).Name
            PrntNode = nl.Item(nli).PreviousSibling.Name
        Next

        Exit Function
    End Function
    ''' <summary>
    ''' Removes the htm file in the startup folder, and any deletion error is ignored.
    ''' </summary>
    Private Sub DeleteTheFile()
        Try
            If IO.File.Exists(Application.StartupPath & "\Soldavik_E_Filling.htm") Then
                IO.File.Delete(Application.StartupPath & "\Soldavik_E_Filling.htm")
            End If
        Catch ex As Exception
        End Try

    End Sub
    Private Sub writeintofile(ByVal FS As String)
        Try
            If Not IO.File.Exists(Application.StartupPath & "\Soldavik_E_Filling.htm") Then
                IO.File.Delete(Application.StartupPath & "\Soldavik_E_Filling.htm")
            End If
        Catch ex As Exception
        End Try

        ' This StreamWriter constructor overwrites the file with FS.
        Dim FL As New StreamWriter(Application.StartupPath & "\Soldavik_E_Filling.htm")
        FL.Write(FS)
        FL.Close()
    End Sub

End Module
