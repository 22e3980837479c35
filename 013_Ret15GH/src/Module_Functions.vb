' Shared helper routines for the return program. They convert between stored codes and display
' text for taxpayer status, state, residency, yes/no answers, section codes and assessment years,
' and convert dates to and from yyyyMMdd numbers. They also pad numbers with zeros, build the
' 26-character unique identification number, check PAN format, write error lines to a log file,
' and show or close a wait window. The lookups work independently of each other, and most return
' an empty string, 0 or "0" when the input is not listed. GetUniqueNumber and
' Get_Unique_Identification_No read the globals Global_FYear, Global_FormType and Global_TAN, so
' those must be set before either is called, and StartWait opens and FinishWait closes one shared
' wait form.
Imports System.IO
Imports System.Text
Imports System.IO.StreamReader
Imports System.IO.StreamWriter
Module Module_Functions
    ''' <summary>
    ''' Writer shared by both CreateLog overloads; each call opens it, writes one line and closes
    ''' it, so no file stays open between calls.
    ''' </summary>
    Dim SW As StreamWriter
    ''' <summary>
    ''' Maps a status name, compared case-insensitively through UCase, to its numeric code. Alias
    ''' pairs share a code: AOP and TRUST give 4, and AJP and ART JUR PERSON give 6. Any unlisted
    ''' name leaves the Nothing default, which for Integer is 0.
    ''' </summary>
    Public Function GetstatusCode(ByVal name As String) As Integer
        GetstatusCode = Nothing
        name = UCase(name)
        Select Case name
            Case "INDIVIDUAL"
                GetstatusCode = 1
            Case "HUF" : GetstatusCode = 2
            Case "BOI" : GetstatusCode = 3
            Case "AOP" : GetstatusCode = 4
            Case "TRUST" : GetstatusCode = 4
            Case "LOCAL AUTHORITY" : GetstatusCode = 5
            Case "AJP" : GetstatusCode = 6
            Case "ART JUR PERSON" : GetstatusCode = 6
            Case "CO-OPERATIVE SOCIETY" : GetstatusCode = 7
            Case "CO-OPERATIVE BANK" : GetstatusCode = 8
            Case "PRIVATE DIS TRUST" : GetstatusCode = 9
            Case "FIRM" : GetstatusCode = 10
            Case "COMPANY" : GetstatusCode = 11
        End Select
    End Function
    ''' <summary>
    ''' Reverse lookup for codes 1 to 9 only; 10, 11 and any other number give an empty string. Code
    ''' 3 yields AOP BOI, a text that GetstatusCode does not list, so a code-to-name-to-code round
    ''' trip returns 0 for it.
    ''' </summary>
    Public Function GetstatusName(ByVal id As Integer) As String
        Dim name As String = ""
        id = id
        Select Case id
            Case 1 : name = "INDIVIDUAL"
            Case 2 : name = "HUF"
            Case 3 : name = "AOP BOI"
            Case 4 : name = "TRUST"
            Case 5 : name = "LOCAL AUTHORITY"
            Case 6 : name = "ART JUR PERSON"
            Case 7 : name = "CO-OPERATIVE SOCIETY"
            Case 8 : name = "CO-OPERATIVE BANK"
            Case 9 : name = "PRIVATE DIS TRUST"
        End Select
        GetstatusName = name
    End Function
    ''' <summary>
    ''' Turns a yyyyMMdd integer into a Date, and 0 returns Date.FromOADate(1), which is 31 December
    ''' 1899. Any other value that does not slice into a real day, month and year makes ParseExact
    ''' throw a FormatException.
    ''' </summary>
    Public Function GetNumberDate(ByVal Number_To_Date As Integer) As Date
        '20020130
        If Val(Number_To_Date) = 0 Then
            Return Date.FromOADate(1)
        Else
            ' Builds "dd/MM/yyyy" text from yyyyMMdd, so 20020130 becomes "30/01/2002". Turning
            ' that text into a Date always reads it as day, month, year, whatever the current culture.
            Return Date.ParseExact(Microsoft.VisualBasic.Right(Microsoft.VisualBasic.Right(Number_To_Date, 4), 2) & "/" & _
                Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Right(Number_To_Date, 4), 2) & "/" & _
                            Microsoft.VisualBasic.Left(Number_To_Date, 4), "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        End If

    End Function
    ''' <summary>
    ''' Inverse of GetNumberToDate: it joins the year with a two-digit month and a two-digit day as
    ''' text, so 5 March 2021 becomes "2021" &amp; "03" &amp; "05", then the number 20210305. The
    ''' time of day is ignored.
    ''' </summary>
    Public Function GetDateToNumber(ByVal Date_To_Number As Date) As Long
        Dim strDateNo As String = Year(Date_To_Number)
        If Val(Month(Date_To_Number)) < 10 Then
            strDateNo = strDateNo & "0" & Month(Date_To_Number)
        Else
            strDateNo = strDateNo & Month(Date_To_Number)
        End If
        If Date_To_Number.Day < 10 Then
            strDateNo = strDateNo & "0" & DateAndTime.Day(Date_To_Number)
        Else
            strDateNo = strDateNo & Date_To_Number.Day
        End If
        ' Val returns a Double, which is converted to the Long return type.
        Return Val(strDateNo)
    End Function
    ''' <summary>
    ''' Splits a yyyyMMdd Long into year, month and day and builds the Date directly. Values below
    ''' 16000101 return CDate(Nothing), which is Date.MinValue (1 January 0001), instead of
    ''' throwing. Values that pass this check but name an impossible month or day make the Date
    ''' constructor throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Function GetNumberToDate(ByVal Number_To_Date As Long) As Date
        '20020130
        If Number_To_Date < 16000101 Then
            Return CDate(Nothing)
        End If
        ' Example: 20020130 gives year 2002, month 1 and day 30.
        Dim syyyy As Integer = Val(Microsoft.VisualBasic.Left(Number_To_Date, 4))
        ' Right(…, 4) takes the MMdd part and Left of that takes MM.
        Dim sMM As Integer = Val(Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Right(Number_To_Date, 4), 2))
        Dim sdd As Integer = Val(Microsoft.VisualBasic.Right(Number_To_Date, 2))
        Return New Date(syyyy, sMM, sdd)
    End Function
    ''' <summary>
    ''' Nested If chain mapping state codes 1 to 36 and 99 to names; any other code, including 0,
    ''' returns an empty string. Every name returned here is listed in GetstateCode, so passing it
    ''' back there gives the same code as two-digit text.
    ''' </summary>
    Public Function GetStateName(ByVal StateCode As Integer) As String

        Dim StateName As String = ""
        If StateCode = 1 Then
            StateName = "ANDAMAN AND NICOBAR ISLANDS"
        Else
            If StateCode = 2 Then
                StateName = "ANDHRA PRADESH"
            Else
                If StateCode = 3 Then
                    StateName = "ARUNACHAL PRADESH"
                Else
                    If StateCode = 4 Then
                        StateName = "ASSAM"
                    Else
                        If StateCode = 5 Then
                            StateName = "BIHAR"
                        Else
                            If StateCode = 6 Then
                                StateName = "CHANDIGARH"
                            Else
                                If StateCode = 7 Then
                                    StateName = "DADRA & NAGAR HAVELI"
                                Else
                                    If StateCode = 8 Then
                                        StateName = "DAMAN & DIU"
                                    Else
                                        If StateCode = 9 Then
                                            StateName = "DELHI"
                                        Else
                                            If StateCode = 10 Then
                                                StateName = "GOA"
                                            Else
                                                If StateCode = 11 Then
                                                    StateName = "GUJARAT"
                                                Else

                                                    ' From code 12 on, each code is tested by its own
                                                    ' single-line If; at most one can match, so their
                                                    ' order does not change the result.
                                                    If StateCode = 12 Then StateName = "HARYANA"
                                                    If StateCode = 13 Then StateName = "HIMACHAL PRADESH"
                                                    If StateCode = 14 Then StateName = "JAMMU & KASHMIR"
                                                    If StateCode = 15 Then StateName = "KARNATAKA"
                                                    If StateCode = 16 Then StateName = "KERALA"
                                                    If StateCode = 17 Then StateName = "LAKHSWADEEP"
                                                    If StateCode = 18 Then StateName = "MADHYA PRADESH"
                                                    If StateCode = 19 Then StateName = "MAHARASHTRA"
                                                    If StateCode = 20 Then StateName = "MANPUR"
                                                    If StateCode = 21 Then StateName = "MEGHALAYA"
                                                    If StateCode = 22 Then StateName = "MIZORAM"
                                                    If StateCode = 23 Then StateName = "NAGALAND"
                                                    If StateCode = 24 Then StateName = "ODISHA"
                                                    If StateCode = 25 Then StateName = "PONDICHERRY"
                                                    If StateCode = 26 Then StateName = "PUNJAB"
                                                    If StateCode = 27 Then StateName = "RAJASTHAN"
                                                    If StateCode = 28 Then StateName = "SIKKIM"
                                                    If StateCode = 29 Then StateName = "TAMILNADU"
                                                    If StateCode = 30 Then StateName = "TRIPURA"
                                                    If StateCode = 31 Then StateName = "UTTAR PRADESH"
                                                    If StateCode = 32 Then StateName = "WEST BENGAL"
                                                    If StateCode = 33 Then StateName = "CHHATISHGARH"
                                                    If StateCode = 34 Then StateName = "UTTARAKHAND"
                                                    If StateCode = 35 Then StateName = "JHARKHAND"
                                                    If StateCode = 36 Then StateName = "TELANGANA"
                                                    If StateCode = 99 Then StateName = "FOREIGN"
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return StateName
    End Function
    ''' <summary>
    ''' Maps a state name, upper-cased first, to a two-digit code string such as "09". Alternate
    ''' spellings share a code: MANIPUR/MANPUR, ORISSA/ODISHA, PONDICHERRY/PUDUCHERRY and
    ''' CHHATISHGARH/CHHATTISGARH. An unknown name returns the single character "0", not "00".
    ''' </summary>
    Public Function GetstateCode(ByVal name As String) As String
        GetstateCode = "0"
        name = UCase(name)
        Select Case name
            Case "ANDAMAN AND NICOBAR ISLANDS" : GetstateCode = "01"
            Case "ANDHRA PRADESH" : GetstateCode = "02"
            Case "ARUNACHAL PRADESH" : GetstateCode = "03"
            Case "ASSAM" : GetstateCode = "04"
            Case "BIHAR" : GetstateCode = "05"
            Case "CHANDIGARH" : GetstateCode = "06"
            Case "DADRA & NAGAR HAVELI" : GetstateCode = "07"
            Case "DAMAN & DIU" : GetstateCode = "08"
            Case "DELHI" : GetstateCode = "09"
            Case "GOA" : GetstateCode = "10"
            Case "GUJARAT" : GetstateCode = "11"
            Case "HARYANA" : GetstateCode = "12"
            Case "HIMACHAL PRADESH" : GetstateCode = "13"
            Case "JAMMU & KASHMIR" : GetstateCode = "14"
            Case "KARNATAKA" : GetstateCode = "15"
            Case "KERALA" : GetstateCode = "16"
            Case "LAKHSWADEEP" : GetstateCode = "17"
            Case "MADHYA PRADESH" : GetstateCode = "18"
            Case "MAHARASHTRA" : GetstateCode = "19"
            Case "MANIPUR" : GetstateCode = "20"
            Case "MANPUR" : GetstateCode = "20"
            Case "MEGHALAYA" : GetstateCode = "21"
            Case "MIZORAM" : GetstateCode = "22"
            Case "NAGALAND" : GetstateCode = "23"
            Case "ORISSA" : GetstateCode = "24"
            Case "ODISHA" : GetstateCode = "24"
            Case "PONDICHERRY" : GetstateCode = "25"
            Case "PUDUCHERRY" : GetstateCode = "25"
            Case "PUNJAB" : GetstateCode = "26"
            Case "RAJASTHAN" : GetstateCode = "27"
            Case "SIKKIM" : GetstateCode = "28"
            Case "TAMILNADU" : GetstateCode = "29"
            Case "TRIPURA" : GetstateCode = "30"
            Case "UTTAR PRADESH" : GetstateCode = "31"
            Case "WEST BENGAL" : GetstateCode = "32"
            Case "CHHATISHGARH" : GetstateCode = "33"
            Case "CHHATTISGARH" : GetstateCode = "33"
            Case "UTTARAKHAND" : GetstateCode = "34"
            Case "JHARKHAND" : GetstateCode = "35"
            Case "TELANGANA" : GetstateCode = "36"
            Case "FOREIGN" : GetstateCode = "99"
        End Select
    End Function
    ''' <summary>
    ''' Converts the display text of a residential status to its short code. Matching is exact and
    ''' case-sensitive, so "resident" returns an empty string. GetResidentStatusName reverses this
    ''' for the same three values.
    ''' </summary>
    Public Function GetResidentStatus(ByVal name As String) As String
        Dim ID As String = ""
        Select Case name
            Case "Resident" : ID = "RES"
            Case "Non Resident" : ID = "NRI"
            Case "NOR" : ID = "NOR"
        End Select
        Return ID
    End Function


    Public Function GetResidentStatusName(ByVal name As String) As String
        Dim ID As String = ""
        Select Case name
            Case "RES" : ID = "Resident"
            Case "NRI" : ID = "Non Resident"
            Case "NOR" : ID = "NOR"
        End Select
        Return ID
    End Function

    ''' <summary>
    ''' Normalises Y, N, YES or NO to Yes or No. Lower-case or any other input gives an empty
    ''' string, because Select Case compares the text exactly.
    ''' </summary>
    Public Function GetReason1961(ByVal name As String) As String
        Dim ID As String = ""
        Select Case name
            Case "Y" : ID = "Yes"
            Case "N" : ID = "No"
            Case "YES" : ID = "Yes"
            Case "NO" : ID = "No"
        End Select
        Return ID
    End Function

    ''' <summary>
    ''' Works as a whitelist: a listed section code comes back unchanged and anything else becomes
    ''' an empty string. GetSectionDesc describes the same seven codes.
    ''' </summary>
    Public Function GetSectionName(ByVal Sec As String) As String
        Dim SectionName As String = ""
        Select Case Sec
            Case "192A" : SectionName = "192A"
            Case "193" : SectionName = "193"
            Case "194" : SectionName = "194"
            Case "194A" : SectionName = "194A"
            Case "194DA" : SectionName = "194DA"
            Case "194EE" : SectionName = "194EE"
            Case "194K" : SectionName = "194K"
            Case Else
        End Select

        Return SectionName
    End Function
    ''' <summary>
    ''' Reads only the first four characters, so both "2015" and "2015-16" return "2015-16". Empty
    ''' input, or input whose first four characters are not a year from 2009 to 2020, gives an empty
    ''' string.
    ''' </summary>
    Public Function GetAssYear(ByVal AssYear As String) As String
        Dim AsstYear = ""
        If AssYear <> "" Then
            AssYear = Mid(AssYear, 1, 4)
            Select Case AssYear
                Case "2009" : AsstYear = "2009-10"
                Case "2010" : AsstYear = "2010-11"
                Case "2011" : AsstYear = "2011-12"
                Case "2012" : AsstYear = "2012-13"
                Case "2013" : AsstYear = "2013-14"
                Case "2014" : AsstYear = "2014-15"
                Case "2015" : AsstYear = "2015-16"
                Case "2016" : AsstYear = "2016-17"
                Case "2017" : AsstYear = "2017-18"
                Case "2018" : AsstYear = "2018-19"
                Case "2019" : AsstYear = "2019-20"
                Case "2020" : AsstYear = "2020-21"
            End Select
        End If

        Return AsstYear
    End Function
    ''' <summary>
    ''' Returns the description for the same seven section codes that GetSectionName accepts;
    ''' unknown codes give an empty string.
    ''' </summary>
    Public Function GetSectionDesc(ByVal Section As String) As String
        Dim SectionDesc As String = ""
        Select Case Section
            Case "192A" : SectionDesc = "Payment of accumulated balance due to an employee"
            Case "193" : SectionDesc = "Interest on securities"
            Case "194" : SectionDesc = "Dividends"
            Case "194A" : SectionDesc = "Interest other than Interest on securities"
            Case "194DA" : SectionDesc = "Payment in respect of life insurance policy"
            Case "194EE" : SectionDesc = "Payments in respect of deposits under National Savings Scheme, etc"
            Case "194K" : SectionDesc = "Income in respect of units"
            Case Else
        End Select

        Return SectionDesc
    End Function
    ''' <summary>
    ''' Left-pads input shorter than ten characters to nine characters with AddZero, so "45" becomes
    ''' "000000045" and a nine-character input is returned as is. Input of ten or more characters
    ''' returns an empty string. Both form-type branches pad the same way.
    ''' </summary>
    Public Function GetUniqueNumber(ByVal strNo As String) As String
        Dim FYear = Val(Mid(Global_FYear, 3, 2)) + 1
        FYear.ToString()
        GetUniqueNumber = ""
        If strNo.Length < 10 Then
            If Global_FormType = "Form15G" Then
                GetUniqueNumber = AddZero(strNo, 9)
            Else
                GetUniqueNumber = AddZero(strNo, 9)
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds the 26-character identifier "D" + nine-digit number + six-character financial year +
    ''' Global_TAN. A 26-character input is taken as already built and returned unchanged. Inputs of
    ''' 10 to 25 characters, or more than 26, give an empty string.
    ''' </summary>
    Public Function Get_Unique_Identification_No(ByVal strNo As String) As String
        Dim strUniqueId As String = ""
        If strNo.Length = 26 Then
            strUniqueId = strNo
            Return strUniqueId
        End If

        If strNo.Length < 10 Then
            ' Financial year part
            Dim strFinYear As String = Global_FYear.ToString() + (Val(Global_FYear.ToString.Substring(2, 2)) + 1).ToString()

            Dim strInput As String = strNo.Trim()
            ' A leading D in either case is dropped, so input already prefixed with D gives the
            ' same result as the bare digits.
            If strInput.StartsWith("D", StringComparison.OrdinalIgnoreCase) Then
                strInput = strInput.Substring(1)
            End If

            ' Validate numeric input
            If Text.RegularExpressions.Regex.IsMatch(strInput, "^[0-9]{1,9}$") Then
                ' Example: "D45" becomes "45" and then "000000045", and with the year above the
                ' result starts "D000000045202021".
                strInput = strInput.PadLeft(9, "0"c)
                Dim strGenerate As String = "D" & strInput & strFinYear & Global_TAN
                ' The prefix, number and year take 1 + 9 + 6 characters, leaving exactly 10 for
                ' Global_TAN. Any other TAN length, or a year part that is not six characters,
                ' fails this check and the result stays empty.
                If strGenerate.Length = 26 Then
                    strUniqueId = strGenerate
                End If
            End If
        End If

        Return strUniqueId
    End Function
    ''' <summary>
    ''' Returns strText unchanged when it is already intTotalLength characters or longer. Otherwise
    ''' it prepends one zero for each missing character, so ("123", 9) adds six zeros and gives
    ''' "000000123".
    ''' </summary>
    Public Function AddZero(ByVal strText As String, ByVal intTotalLength As Integer) As String
        'This function is used to add ZEROs on left side of the number

        Dim strZero As New System.Text.StringBuilder
        Dim i As Integer
        If intTotalLength - strText.Length > 0 Then
            For i = 0 To intTotalLength - strText.Length - 1
                strZero.Append("0")
            Next i
            strText = strZero.ToString & strText
        End If
        AddZero = strText
    End Function
    ''' <summary>
    ''' Appends one line of the form time--form--function--message-- to LogTDSRet15GH.log in the
    ''' start-up folder; the True argument opens the file for appending and creates it when it is
    ''' missing. Any error while logging is caught and not rethrown, and the writer is disposed.
    ''' </summary>
    Public Sub CreateLog(ByRef Ex1 As System.Exception, ByVal formName As String, ByVal FunctionName As String)
        Try
            SW = New StreamWriter(Application.StartupPath & "\LogTDSRet15GH.log", True)
            SW.WriteLine(DateTime.Now.ToString() + "--" & formName + "--" & FunctionName + "--" + Ex1.Message.ToString() + "--")
            SW.Close()
        Catch Ex As Exception
            If SW IsNot Nothing Then SW.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Writes the same kind of log line but without an exception message, recording only the time,
    ''' form and function.
    ''' </summary>
    Public Sub CreateLog(ByVal formName As String, ByVal FunctionName As String)
        Try
            SW = New StreamWriter(Application.StartupPath & "\LogTDSRet15GH.log", True)
            SW.WriteLine(DateTime.Now.ToString() + "--" & formName + "--" & FunctionName + "--")
            SW.Close()
        Catch Ex As Exception
            If SW IsNot Nothing Then SW.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a PAN only when its first ten characters are five letters, four digits and one
    ''' letter, as in ABCDE1234F. Strings shorter than ten characters fail, characters after the
    ''' tenth are not checked, and lower-case letters fail because CheckChar accepts only codes 65
    ''' to 90.
    ''' </summary>
    Public Function CheckPAN(ByVal pstrPAN As String) As Boolean
        'This function is used to validate PAN number

        Dim i As Integer
        If pstrPAN.Length < 10 Then
            CheckPAN = False
            Exit Function
        End If
        ' The four fixed placeholder texts are rejected outright before any character is checked.
        If pstrPAN = "PANNOTAVBL" Or pstrPAN = "PANINVALID" Or _
            pstrPAN = "PANAPPLIED" Or pstrPAN = "PANNOTREQD" Then
            CheckPAN = False
            Exit Function
        End If
        For i = 0 To 4
            If CheckChar(pstrPAN.Substring(i, 1)) = False Then
                CheckPAN = False
                Exit Function
            End If
        Next
        For i = 5 To 8
            If CheckInt(pstrPAN.Substring(i, 1)) = False Then
                CheckPAN = False
                Exit Function
            End If
        Next
        For i = 9 To 9
            If CheckChar(pstrPAN.Substring(i, 1)) = False Then
                CheckPAN = False
                Exit Function
            End If
        Next
        CheckPAN = True
    End Function

    ''' <summary>
    ''' Called only with one-character substrings from CheckPAN; Convert.ToChar on a string needs
    ''' exactly one character.
    ''' </summary>
    Private Function CheckChar(ByVal pChar As String) As Boolean
        Dim lChar As Char
        lChar = Convert.ToChar(pChar)
        ' Accepts character codes 65 through 90 inclusive.
        If Convert.ToInt32(lChar) >= 65 And Convert.ToInt32(lChar) <= 90 Then
            CheckChar = True
        Else
            CheckChar = False
        End If
    End Function

    ''' <summary>
    ''' Codes 48 to 57 are the characters 0 to 9, so this returns true only for a single decimal
    ''' digit.
    ''' </summary>
    Private Function CheckInt(ByVal pInt As String) As Boolean
        Dim lChar As Char
        lChar = Convert.ToChar(pInt)
        If Convert.ToInt32(lChar) >= 48 And Convert.ToInt32(lChar) < 58 Then
            CheckInt = True
        Else
            CheckInt = False
        End If
    End Function
    ''' <summary>
    ''' Shows the wait form without blocking. Application.DoEvents lets it paint before the caller
    ''' goes on with its work on the same thread.
    ''' </summary>
    Public Sub StartWait()
        If obj_Frm_Wait Is Nothing Then
            obj_Frm_Wait = New Frm_Wait()
            obj_Frm_Wait.Show()
            Application.DoEvents()
        Else
            ' A new wait window is always shown. The earlier one is closed first.
            obj_Frm_Wait.Close()
            obj_Frm_Wait = Nothing
            obj_Frm_Wait = New Frm_Wait()
            obj_Frm_Wait.Show()
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Closes and clears the shared wait form; when no form is open, for example on a second call,
    ''' it does nothing.
    ''' </summary>
    Public Sub FinishWait()
        If Not obj_Frm_Wait Is Nothing Then
            obj_Frm_Wait.Close()
            ' DoEvents lets the closed window leave the screen before control returns to the
            ' caller.
            Application.DoEvents()
            obj_Frm_Wait = Nothing
        End If
    End Sub

End Module
