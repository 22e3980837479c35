' Registration logic for the form: each SaveSetting variant scrambles the first three CD-key boxes
' and three six-character slices of the company ID with getScramblekeyNew6, pairs each result with
' generatingKey, and accepts the registration only when all three generated codes match txtCode1
' to txtCode3. On a match a variant sets the form Tag to "Ok", writes its own registry settings,
' stores the joined CD key in Glb_cdKey, calls RenameDLLNames2013 and WriteFilePath, and turns on
' a run of boolPermit flags. All variants share the key1 to key3 and strReg1 to strReg3 fields,
' and each call overwrites them. Separate helpers build company-type insert queries, create XML
' files depending on a database check, and post the entered details through a generated HTML page
' that submits itself.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO 'This Namespace is requred if you want to Read file Using StreamReader
Imports System.Security.Cryptography '<--Imported For Triple Des 
Imports Microsoft.Win32
Partial Friend Class frmRegistration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' key1 to key3 hold the codes produced by the most recent SaveSetting call; key4 is declared
    ''' alongside them but this file never assigns it.
    ''' </summary>
    Dim key1 As String
    Dim key2 As String
    Dim key3 As String
    Dim key4 As String
    ''' <summary>
    ''' The three scrambled six-character slices of the company ID, rewritten by every SaveSetting
    ''' variant before generatingKey uses them.
    ''' </summary>
    Dim strReg3 As String : Dim strReg1 As String : Dim strReg2 As String

    ''' <summary>
    ''' Builds one string that wraps sixteen Insert statements for the CompanyType table, each
    ''' inside its own query element, within a CompanyType element. Callers therefore get either the
    ''' full list or, on an exception, an empty CompanyType element that contains no queries.
    ''' </summary>
    Private Function getAllCompanyType() As String
        Dim rtnval As String
        Try
            rtnval = "<CompanyType>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Autonomous body (Central Govt.)')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Autonomous body (State Govt.)')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Association of Person (AOP)')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Association of Person (Trust)')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Artificial Juridical Person')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Body of Individuals')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Branch / Division of Company')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Company')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Central Government')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Firm')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Individual/HUF')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Local Authority (Central Govt.)')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Local Authority (State Govt.)')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('State Government')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Statutory body (Central Govt.)')</query>"
            rtnval = rtnval & "<query>Insert into CompanyType values('Statutory body (State Govt.)')</query>"

            rtnval = rtnval & "</CompanyType>"
        Catch ex As Exception
            rtnval = "<CompanyType>"
            rtnval = rtnval & "</CompanyType>"
        End Try
        Return rtnval
    End Function

    ''' <summary>
    ''' Returns True whenever neither the database check nor the file creation throws, whichever
    ''' branch runs; any exception is swallowed and reported only as False.
    ''' </summary>
    Private Function configXmlFile() As Boolean
        Dim rtnval As Boolean = False
        Try

            Dim objDbSetup As New clsDALC.Database_Setup
            ' CheckTDSMain is given DatabaseNameTDS and two empty strings. A True result leads to
            ' XML files built against that database on localhost; any other result leads to blank
            ' XML files.
            If objDbSetup.CheckTDSMain(DatabaseNameTDS, "", "") = True Then
                Call CreateXmlFiles("localhost", "YOUR_DB_PASSWORD", DatabaseNameTDS)
            Else
                Call CreateBlankXmlFiles()
            End If

            rtnval = True
        Catch ex As Exception
            rtnval = False
        End Try
        Return rtnval
    End Function

    ''' <summary>
    ''' Maps a single digit 0 to 9 to a fixed letter. Several digits share a letter (2, 5 and 7 all
    ''' give "E"; 4 and 8 both give "T"), so the letter alone cannot tell you which digit produced
    ''' it. Any other value matches no case, strChar stays Nothing, and the function returns
    ''' Nothing.
    ''' </summary>
    Private Function getCharacter(ByRef strChr As Short) As String
        Dim strChar As String
        Try
            Select Case strChr
                Case 1
                    strChar = "W"
                Case 2
                    strChar = "E"
                Case 3
                    strChar = "B"
                Case 4
                    strChar = "T"
                Case 5
                    strChar = "E"
                Case 6
                    strChar = "L"
                Case 7
                    strChar = "E"
                Case 8
                    strChar = "T"
                Case 9
                    strChar = "D"
                Case 0
                    strChar = "S"
            End Select
        Catch ex As Exception
        End Try
        Return strChar
    End Function

  
    ''' <summary>
    ''' Writes testing.html into the application folder, overwriting any earlier copy. The page
    ''' holds a form of hidden fields, filled from the contact boxes, all four CD-key boxes and
    ''' txtCompID, and its onload handler submits that form. The page is then opened in Internet
    ''' Explorer. Any failure is logged through CreateLog and not raised to the caller.
    ''' </summary>
    Public Sub OpenWebsite()
        Try
            Dim objFSO As New Scripting.FileSystemObject
            Dim objFile As Scripting.TextStream
            objFile = objFSO.CreateTextFile(My.Application.Info.DirectoryPath & "\testing.html", True)
            objFile.WriteLine("<html>")
            objFile.WriteLine("<head>")
            objFile.WriteLine("<script language=javascript>")
            objFile.WriteLine("    function submitForm(){")
            objFile.WriteLine("        document.frm1.submit();")
            objFile.WriteLine("    }")
            objFile.WriteLine("</script>")
            objFile.WriteLine("</head>")
            ' The onload handler calls submitForm, so the browser posts the form as soon as the
            ' page loads, with no click from the user.
            objFile.WriteLine("<body onload=""submitForm()"">")

            objFile.WriteLine("    <form name=""frm1"" action=""http://www.vendor.example/SitePages/Registration/frmRegForm0304.aspx"" method=post>")
            ' Each text box value is concatenated straight into the value attribute as it stands.
            objFile.WriteLine("        <input type=""hidden"" NAME=""Name"" value=""" & txtName.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""ComspanyName"" value=""" & txtCompanyName.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""Address"" value=""" & txtAddress.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""city"" value=""" & txtCity.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""state"" value=""" & txtState.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""pincode"" value=""" & txtPin.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""Phone"" value=""" & txtTelephone.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""Phone1"" value=""" & txtPhone1.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""Mobile"" value=""" & txtMobileNo.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""Fax"" value=""" & txtFax.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""email"" value=""" & txtEmail.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""key1"" value=""" & cdkey1.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""key2"" value=""" & cdkey2.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""key3"" value=""" & cdkey3.Text & """>")
            objFile.WriteLine("        <input type=""hidden"" NAME=""key4"" value=""" & cdkey4.Text & """>")
            ' regKey carries the company ID text, the same value that the SaveSetting variants
            ' slice into three parts.
            objFile.WriteLine("        <input type=""hidden"" NAME=""regKey"" value=""" & txtCompID.Text & """>")
            objFile.WriteLine("    </form>")
            objFile.WriteLine("</body>")
            objFile.WriteLine("</html>")
            ' The stream must be closed before the browser is launched, so that the whole page is
            ' on disk when it is read.
            objFile.Close()
            ' GetSpecialFolder(1) is the Windows system folder, so the browser path is built from
            ' that folder's drive root plus "\Program Files\Internet Explorer\iexplore". The page
            ' path is passed as the command-line argument.
            Shell(objFSO.GetSpecialFolder(1).Drive.Path & "\Program Files\Internet Explorer\iexplore " & My.Application.Info.DirectoryPath & "\testing.html", vbMaximizedFocus)
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "open Website")
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
    End Sub

    ''' <summary>
    ''' Returns True only when all three generated codes are non-blank and equal to the typed codes.
    ''' A mismatch returns False. An exception is logged and the function then falls through to End
    ''' Function, which returns False, the Boolean default.
    ''' </summary>
    Private Function SaveSetting2223() As Boolean
        Try
            Dim strenc2 As String
            Dim strenc1 As String
            Dim strenc3 As String

            strenc1 = getScramblekeyNew6(cdkey1.Text, 4, 6589)
            strenc2 = getScramblekeyNew6(cdkey2.Text, 6, 555)
            ' Val reads the leading number in txtuser, so "12abc" gives 12 and an empty box gives
            ' 0. That user count becomes the second scramble argument for the third key only.
            strenc3 = getScramblekeyNew6(cdkey3.Text, Val(txtuser.Text), 5)

            ' The padded company ID is cut into three six-character slices. For
            ' "ABCDEFGHIJKLMNOPQR" the slices are "ABCDEF", "GHIJKL" and "MNOPQR". If the string
            ' is shorter, Mid returns fewer characters or an empty string for the later slices.
            Dim strCompID As String = makeString18Charlong(txtCompID.Text)
            CreateLog("txtCompID.Text = " & txtCompID.Text, "Registration", "SaveSetting2223")

            strReg1 = Mid(strCompID, 1, 6)
            strReg2 = Mid(strCompID, 7, 6)
            strReg3 = Mid(strCompID, 13, 6)

            strReg1 = getScramblekeyNew6(strReg1, 7, 0)
            strReg2 = getScramblekeyNew6(strReg2, 7, 0)
            strReg3 = getScramblekeyNew6(strReg3, 7, 0)

            key1 = generatingKey(strReg1, strenc1)
            key2 = generatingKey(strReg2, strenc2)
            key3 = generatingKey(strReg3, strenc3)

            ' All three generated codes must be non-blank before any comparison, so a blank code
            ' can never match an empty text box.
            If Trim(key1) <> "" And Trim(key2) <> "" And Trim(key3) <> "" Then
                ' Both sides are trimmed and upper-cased, so case and surrounding spaces are
                ' ignored: a generated " ab12c" matches a typed "AB12C ". All three comparisons
                ' are evaluated because And does not short-circuit.
                If (UCase(Trim(key1)) = UCase(Trim(txtCode1.Text))) _
                And (UCase(Trim(key2)) = UCase(Trim(txtCode2.Text))) _
                And (UCase(Trim(key3)) = UCase(Trim(txtCode3.Text))) Then
                    Me.Tag = "Ok"
                    ' This variant writes its registry data through SaveRegistrySettings2223 and
                    ' then stores the user count. The count uses the same Val rule as the third
                    ' key, so a non-numeric box stores 0.
                    SaveRegistrySettings2223()
                    SaveNoOfUser(CInt(Val(txtuser.Text)))

                    ' Only the first three CD-key boxes are joined, with dashes, for example
                    ' "AAA-BBB-CCC". cdkey4 is not part of Glb_cdKey.
                    Glb_cdKey = cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text
                    Call RenameDLLNames2013()
                    Call WriteFilePath()

                    ' The flags run through boolPermit20182019. SaveSetting2018 sets the same
                    ' range, SaveSetting2017 stops at 20172018, SaveSetting2016 at 20162017 and
                    ' SaveSetting2015 at 20152016.
                    boolPermit20072008 = True
                    boolPermit20082009 = True
                    boolPermit20092010 = True
                    boolPermit20102011 = True
                    boolPermit20112012 = True
                    boolPermit20122013 = True
                    boolPermit20132014 = True
                    boolPermit20142015 = True
                    boolPermit20152016 = True
                    boolPermit20162017 = True
                    boolPermit20172018 = True
                    boolPermit20182019 = True
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "SaveSetting2223")
        End Try
    End Function

    ''' <summary>
    ''' Same steps and scramble arguments as SaveSetting2223 (4 and 6589, 6 and 555, user count and
    ''' 5). The only differences are that registry data goes through SaveRegistrySettings2018 and
    ''' that the log label differs.
    ''' </summary>
    Private Function SaveSetting2018() As Boolean
        Try
            Dim strenc2 As String
            Dim strenc1 As String
            Dim strenc3 As String

            strenc1 = getScramblekeyNew6(cdkey1.Text, 4, 6589)
            strenc2 = getScramblekeyNew6(cdkey2.Text, 6, 555)
            strenc3 = getScramblekeyNew6(cdkey3.Text, Val(txtuser.Text), 5)

            Dim strCompID As String = makeString18Charlong(txtCompID.Text)
            CreateLog("txtCompID.Text = " & txtCompID.Text, "Registration", "SaveSetting2018")

            strReg1 = Mid(strCompID, 1, 6)
            strReg2 = Mid(strCompID, 7, 6)
            strReg3 = Mid(strCompID, 13, 6)

            strReg1 = getScramblekeyNew6(strReg1, 7, 0)
            strReg2 = getScramblekeyNew6(strReg2, 7, 0)
            strReg3 = getScramblekeyNew6(strReg3, 7, 0)

            key1 = generatingKey(strReg1, strenc1)
            key2 = generatingKey(strReg2, strenc2)
            key3 = generatingKey(strReg3, strenc3)

            If Trim(key1) <> "" And Trim(key2) <> "" And Trim(key3) <> "" Then
                If (UCase(Trim(key1)) = UCase(Trim(txtCode1.Text))) _
                And (UCase(Trim(key2)) = UCase(Trim(txtCode2.Text))) _
                And (UCase(Trim(key3)) = UCase(Trim(txtCode3.Text))) Then
                    Me.Tag = "Ok"
                    SaveRegistrySettings2018()
                    SaveNoOfUser(CInt(Val(txtuser.Text)))

                    Glb_cdKey = cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text
                    Call RenameDLLNames2013()
                    Call WriteFilePath()

                    boolPermit20072008 = True
                    boolPermit20082009 = True
                    boolPermit20092010 = True
                    boolPermit20102011 = True
                    boolPermit20112012 = True
                    boolPermit20122013 = True
                    boolPermit20132014 = True
                    boolPermit20142015 = True
                    boolPermit20152016 = True
                    boolPermit20162017 = True
                    boolPermit20172018 = True
                    boolPermit20182019 = True
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "SaveSetting2018")
        End Try
    End Function

    Private Function SaveSetting2017() As Boolean
        Try
            ' The first two scramble argument pairs here are 4 and 6576, and 6 and 589, unlike the
            ' pairs in SaveSetting2018, so the same CD key produces different expected codes.
            Dim strenc1 As String = getScramblekeyNew6(cdkey1.Text, 4, 6576)
            Dim strenc2 As String = getScramblekeyNew6(cdkey2.Text, 6, 589)
            Dim strenc3 As String = getScramblekeyNew6(cdkey3.Text, Val(txtuser.Text), 5)

            Dim strCompID As String = makeString18Charlong(txtCompID.Text)

            strReg1 = Mid(strCompID, 1, 6)
            strReg2 = Mid(strCompID, 7, 6)
            strReg3 = Mid(strCompID, 13, 6)

            strReg1 = getScramblekeyNew6(strReg1, 7, 0)
            strReg2 = getScramblekeyNew6(strReg2, 7, 0)
            strReg3 = getScramblekeyNew6(strReg3, 7, 0)

            key1 = generatingKey(strReg1, strenc1)
            key2 = generatingKey(strReg2, strenc2)
            key3 = generatingKey(strReg3, strenc3)

            If Trim(key1) <> "" And Trim(key2) <> "" And Trim(key3) <> "" Then
                If (UCase(Trim(key1)) = UCase(Trim(txtCode1.Text))) _
                And (UCase(Trim(key2)) = UCase(Trim(txtCode2.Text))) _
                And (UCase(Trim(key3)) = UCase(Trim(txtCode3.Text))) Then
                    Me.Tag = "Ok"
                    ' Registry data goes through SaveRegistrySettings2017. The user count, the
                    ' global CD key, the DLL renaming and the file-path write follow in the same
                    ' order as in the other variants.
                    SaveRegistrySettings2017()
                    SaveNoOfUser(CInt(Val(txtuser.Text)))

                    Glb_cdKey = cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text
                    Call RenameDLLNames2013()
                    Call WriteFilePath()

                    boolPermit20072008 = True
                    boolPermit20082009 = True
                    boolPermit20092010 = True
                    boolPermit20102011 = True
                    boolPermit20112012 = True
                    boolPermit20122013 = True
                    boolPermit20132014 = True
                    boolPermit20142015 = True
                    boolPermit20152016 = True
                    boolPermit20162017 = True
                    boolPermit20172018 = True
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            ' Failures in this method are logged under the label "SaveSetting2016".
            CreateLog(ex.Message, "Registration", "SaveSetting2016")
        End Try
    End Function

    Private Function SaveSetting2016() As Boolean
        Try
            ' The scramble arguments are 3 and 6578, 5 and 587, then the user count and 5.
            Dim strenc1 As String = getScramblekeyNew6(cdkey1.Text, 3, 6578)
            Dim strenc2 As String = getScramblekeyNew6(cdkey2.Text, 5, 587)
            Dim strenc3 As String = getScramblekeyNew6(cdkey3.Text, Val(txtuser.Text), 5)

            Dim strCompID As String = makeString18Charlong(txtCompID.Text)

            strReg1 = Mid(strCompID, 1, 6)
            strReg2 = Mid(strCompID, 7, 6)
            strReg3 = Mid(strCompID, 13, 6)

            strReg1 = getScramblekeyNew6(strReg1, 7, 0)
            strReg2 = getScramblekeyNew6(strReg2, 7, 0)
            strReg3 = getScramblekeyNew6(strReg3, 7, 0)

            key1 = generatingKey(strReg1, strenc1)
            key2 = generatingKey(strReg2, strenc2)
            key3 = generatingKey(strReg3, strenc3)

            If Trim(key1) <> "" And Trim(key2) <> "" And Trim(key3) <> "" Then
                If (UCase(Trim(key1)) = UCase(Trim(txtCode1.Text))) _
                And (UCase(Trim(key2)) = UCase(Trim(txtCode2.Text))) _
                And (UCase(Trim(key3)) = UCase(Trim(txtCode3.Text))) Then
                    Me.Tag = "Ok"
                    ' Registry data goes through SaveRegistrySettings2016 before the user count is
                    ' saved.
                    SaveRegistrySettings2016()
                    SaveNoOfUser(CInt(Val(txtuser.Text)))

                    Glb_cdKey = cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text
                    Call RenameDLLNames2013()
                    Call WriteFilePath()

                    boolPermit20072008 = True
                    boolPermit20082009 = True
                    boolPermit20092010 = True
                    boolPermit20102011 = True
                    boolPermit20112012 = True
                    boolPermit20122013 = True
                    boolPermit20132014 = True
                    boolPermit20142015 = True
                    boolPermit20152016 = True
                    boolPermit20162017 = True
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "SaveSetting2016")
        End Try
    End Function

    Private Function SaveSetting2015() As Boolean
        Try
            ' The scramble arguments are 3 and 2596, 1 and 398, and the user count with 4 instead
            ' of 5.
            Dim strenc1 As String = getScramblekeyNew6(cdkey1.Text, 3, 2596)
            Dim strenc2 As String = getScramblekeyNew6(cdkey2.Text, 1, 398)
            Dim strenc3 As String = getScramblekeyNew6(cdkey3.Text, Val(txtuser.Text), 4)

            Dim strCompID As String = makeString18Charlong(txtCompID.Text)

            strReg1 = Mid(strCompID, 1, 6)
            strReg2 = Mid(strCompID, 7, 6)
            strReg3 = Mid(strCompID, 13, 6)

            strReg1 = getScramblekeyNew6(strReg1, 7, 0)
            strReg2 = getScramblekeyNew6(strReg2, 7, 0)
            strReg3 = getScramblekeyNew6(strReg3, 7, 0)

            key1 = generatingKey(strReg1, strenc1)
            key2 = generatingKey(strReg2, strenc2)
            key3 = generatingKey(strReg3, strenc3)

            If Trim(key1) <> "" And Trim(key2) <> "" And Trim(key3) <> "" Then
                If (UCase(Trim(key1)) = UCase(Trim(txtCode1.Text))) _
                    And (UCase(Trim(key2)) = UCase(Trim(txtCode2.Text))) _
                    And (UCase(Trim(key3)) = UCase(Trim(txtCode3.Text))) Then
                    Me.Tag = "Ok"
                    ' Unlike the later variants, this one saves only its registry settings and
                    ' does not call SaveNoOfUser.
                    SaveRegistrySettings2015()

                    Glb_cdKey = cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text
                    Call RenameDLLNames2013()
                    Call WriteFilePath()

                    boolPermit20072008 = True
                    boolPermit20082009 = True
                    boolPermit20092010 = True
                    boolPermit20102011 = True
                    boolPermit20112012 = True
                    boolPermit20122013 = True
                    boolPermit20132014 = True
                    boolPermit20142015 = True
                    boolPermit20152016 = True
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            ' The log label matches this method. After logging, the function returns False through
            ' End Function.
            CreateLog(ex.Message, "Registration", "SaveSetting2015")
        End Try
    End Function
End Class
