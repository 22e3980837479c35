Imports System.Xml
Imports System.Data
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

<Serializable()> _
Public Module mdl_Functions
    ''' <summary>
    ''' Drive letter, without the colon, that begins the settings path in getUserNoFromFile and
    ''' getUserNoFromFileForCombo. It must be set before those are called, because the code joins it
    ''' directly with ":\Program Files\...".
    ''' </summary>
    Public GlobalMySqlDrivepath As String = ""
    ''' <summary>
    ''' Appends one line of the form time--FormName--FunctionName--ErrorMsg-- to LogTDSServer.log in
    ''' the application folder. The file is opened in append mode and closed on each call. Any
    ''' failure, such as a locked file, is swallowed, so logging can never raise an error in the
    ''' caller.
    ''' </summary>
    Public Sub CreateLog(ByRef ErrorMsg As String, ByRef FormName As String, ByRef FunctionName As String)
        Try
            Dim st As Object = New StreamWriter(My.Application.Info.DirectoryPath & "\LogTDSServer.log", True)
            st.WriteLine(Now & "--" & FormName & "--" & FunctionName & "--" & ErrorMsg & "--")
            st.Close()
            st = Nothing
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same line format as CreateLog, but writes to LogStaging.log. The form and function names are
    ''' optional and default to empty fields between the separators.
    ''' </summary>
    Public Sub CreateLogStaging(ByRef ErrorMsg As String, Optional ByRef FormName As String = "", Optional ByRef FunctionName As String = "")
        Try
            Dim st As Object = New StreamWriter(My.Application.Info.DirectoryPath & "\LogStaging.log", True)
            st.WriteLine(Now & "--" & FormName & "--" & FunctionName & "--" & ErrorMsg & "--")
            st.Close()
            st = Nothing
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' External entry point in HDisk.dll that takes no arguments and returns a Long. The native
    ''' library must be loadable when this is called.
    ''' </summary>
    Public Declare Function GetHardDiskId Lib "HDisk.dll" () As Long
    ''' <summary>
    ''' Maps one character to a single digit. Uppercase letters map by alphabet position modulo 10
    ''' (A=1, I=9, J=0, K=1, T=0, Z=6), and anything else goes through Val. fnTextToNumber uses it
    ''' to turn text into digits after makeLen20.
    ''' </summary>
    Public Function getNumber(ByRef strChr As String) As Int16
        Select Case strChr
            Case "A"
                getNumber = 1
            Case "B"
                getNumber = 2
            Case "C"
                getNumber = 3
            Case "D"
                getNumber = 4
            Case "E"
                getNumber = 5
            Case "F"
                getNumber = 6
            Case "G"
                getNumber = 7
            Case "H"
                getNumber = 8
            Case "I"
                getNumber = 9
            Case "J"
                getNumber = 0
            Case "K"
                getNumber = 1
            Case "L"
                getNumber = 2
            Case "M"
                getNumber = 3
            Case "N"
                getNumber = 4
            Case "O"
                getNumber = 5
            Case "P"
                getNumber = 6
            Case "Q"
                getNumber = 7
            Case "R"
                getNumber = 8
            Case "S"
                getNumber = 9
            Case "T"
                getNumber = 0
            Case "U"
                getNumber = 1
            Case "V"
                getNumber = 2
            Case "W"
                getNumber = 3
            Case "X"
                getNumber = 4
            Case "Y"
                getNumber = 5
            Case "Z"
                getNumber = 6
            Case Else
                ' Digits come back as themselves, while Val of a non-digit character such as "-"
                ' or "" gives 0.
                getNumber = Val(strChr)
        End Select
    End Function
    ''' <summary>
    ''' Turns text into a 20-digit string. makeLen20 first brings it to 20 characters, then the
    ''' character at each position is replaced everywhere in the string by its getNumber digit.
    ''' Digits map to themselves, so positions already converted stay the same. Example: "AB"
    ''' becomes "AB" plus 18 padding digits, then j=1 turns every "A" into "1" and j=2 every "B"
    ''' into "2". On an exception the partly converted text is returned.
    ''' </summary>
    Public Function fnTextToNumber(ByVal strText As String) As String
        Try
            strText = makeLen20(strText)
            Dim j As Int16
            For j = 1 To Len(strText)
                ' CompareMethod.Text makes the match case-insensitive, so "a" and "A" both become
                ' the digit for "A". A count of -1 replaces all occurrences.
                strText = Replace(strText, Mid(strText, j, 1), getNumber(Mid(strText, j, 1)), 1, -1, CompareMethod.Text)
            Next j
            fnTextToNumber = strText
        Catch ex As Exception
            fnTextToNumber = strText
        End Try
    End Function
    ''' <summary>
    ''' Brings text to exactly 20 characters. Characters that getActualChar maps to "" are deleted
    ''' everywhere they occur. The trimmed result is then padded on the right with the leading part
    ''' of the fixed digit string, or cut to its first 20 characters. Example: "ABC12" (5
    ''' characters) gets the first 15 padding digits, and a 25-character input keeps its first 20.
    ''' Any runtime error jumps to endLine and returns the text as it stood.
    ''' </summary>
    Public Function makeLen20(ByVal strText As String) As String
        On Error GoTo endLine
        Dim i As Object
        ' The For bound is evaluated once, so after deletions shorten the string, later positions
        ' go past its end. Mid then returns "", getActualChar maps that to "", and Replace with an
        ' empty search string leaves the text unchanged.
        For i = 1 To Len(strText)
            strText = Replace(strText, Mid(strText, i, 1), getActualChar(Mid(strText, i, 1)), 1)
        Next
        Dim str As String = "36892313344321649949"
        If Len(Trim(strText)) < 20 Then
            strText = Trim(strText) & Left(str, 20 - Len(Trim(strText)))
        ElseIf Len(Trim(strText)) > 20 Then
            strText = Left(Trim(strText), 20)
        End If
endLine:
        makeLen20 = strText
    End Function
    ''' <summary>
    ''' Identity lookup for the uppercase letters A–Z and the digits 0–9. Any other input, including
    ''' "", returns "", so makeLen20 deletes it.
    ''' </summary>
    Public Function getActualChar(ByRef strChr As String) As String
        Select Case strChr
            Case "A"
                getActualChar = "A"
            Case "B"
                getActualChar = "B"
            Case "C"
                getActualChar = "C"
            Case "D"
                getActualChar = "D"
            Case "E"
                getActualChar = "E"
            Case "F"
                getActualChar = "F"
            Case "G"
                getActualChar = "G"
            Case "H"
                getActualChar = "H"
            Case "I"
                getActualChar = "I"
            Case "J"
                getActualChar = "J"
            Case "K"
                getActualChar = "K"
            Case "L"
                getActualChar = "L"
            Case "M"
                getActualChar = "M"
            Case "N"
                getActualChar = "N"
            Case "O"
                getActualChar = "O"
            Case "P"
                getActualChar = "P"
            Case "Q"
                getActualChar = "Q"
            Case "R"
                getActualChar = "R"
            Case "S"
                getActualChar = "S"
            Case "T"
                getActualChar = "T"
            Case "U"
                getActualChar = "U"
            Case "V"
                getActualChar = "V"
            Case "W"
                getActualChar = "W"
            Case "X"
                getActualChar = "X"
            Case "Y"
                getActualChar = "Y"
            Case "Z"
                getActualChar = "Z"

            Case "0"
                getActualChar = "0"
            Case "1"
                getActualChar = "1"
            Case "2"
                getActualChar = "2"
            Case "3"
                getActualChar = "3"
            Case "4"
                getActualChar = "4"
            Case "5"
                getActualChar = "5"
            Case "6"
                getActualChar = "6"
            Case "7"
                getActualChar = "7"
            Case "8"
                getActualChar = "8"
            Case "9"
                getActualChar = "9"
            Case Else
                getActualChar = ""
        End Select
    End Function
    ''' <summary>
    ''' Converts a field value to text. DBNull gives a single space, strings pass through unchanged,
    ''' and Booleans become "1" or "0". The listed numeric types go through Str, which puts a
    ''' leading space before non-negative numbers (Str(5) is " 5", Str(-5) is "-5"). Any other type,
    ''' such as Date, Byte or Nothing, matches no branch, and the function returns Nothing.
    ''' </summary>
    Public Function NullCheckString(ByVal NewVal As Object) As String
        If Microsoft.VisualBasic.IsDBNull(NewVal) Then
            Return " "
        ElseIf TypeOf NewVal Is String Then
            Return CStr(NewVal)
        ElseIf TypeOf NewVal Is Boolean Then
            If NewVal = True Then
                Return "1"
            Else
                Return "0"
            End If
        ElseIf TypeOf NewVal Is Integer Or TypeOf NewVal Is Decimal Or TypeOf NewVal Is Long Or TypeOf NewVal Is Double Or TypeOf NewVal Is [Single] Or TypeOf NewVal Is Int64 Or TypeOf NewVal Is Int32 Or TypeOf NewVal Is Int16 Or TypeOf NewVal Is [SByte] Then
            Return Str(NewVal)
        End If
    End Function
    ''' <summary>
    ''' Escapes the five XML special characters. "&amp;" must be replaced first; otherwise the
    ''' "&amp;" of entities made by later replacements would be escaped again, turning "&lt;" into
    ''' "&amp;amp;lt;". Example: a&lt;b&amp;"c" becomes a&amp;lt;b&amp;amp;&amp;quot;c&amp;quot;. A
    ''' Nothing argument throws NullReferenceException.
    ''' </summary>
    Public Function AssignXmlSpChar(ByVal StrValue As String) As String
        StrValue = StrValue.Replace("&", "&amp;")
        StrValue = StrValue.Replace("<", "&lt;")
        StrValue = StrValue.Replace(">", "&gt;")
        StrValue = StrValue.Replace("'", "&apos;")
        StrValue = StrValue.Replace("""", "&quot;")
        Return StrValue
    End Function
    ''' <summary>
    ''' Replaces Nothing or DBNull with a typed default. ConvertType "S" (any case) returns "" or
    ''' CStr(Value). "I" or "D" return 0 or Val(Value), so "12abc" gives 12 and "abc" gives 0. Any
    ''' other ConvertType leaves the result as Nothing, and a Nothing ConvertType throws on ToLower.
    ''' </summary>
    Public Function DBNullConvert(ByVal Value As Object, ByVal ConvertType As String) As Object
        If ConvertType.ToLower = "S".ToLower Then
            If Value Is Nothing Then
                DBNullConvert = ""
            ElseIf Microsoft.VisualBasic.IsDBNull(Value) Then
                DBNullConvert = ""
            Else
                DBNullConvert = CStr(Value)
            End If
        ElseIf ConvertType.ToLower = "I".ToLower Or ConvertType.ToLower = "D".ToLower Then
            If Value Is Nothing Then
                DBNullConvert = 0
            ElseIf Microsoft.VisualBasic.IsDBNull(Value) Then
                DBNullConvert = 0
            Else
                DBNullConvert = Val(Value)
            End If
        End If
    End Function

    ''' <summary>
    ''' Forces a value to exactly 18 characters. Shorter input is padded on the right with the start
    ''' of the fixed digit string, and longer input is cut. Example: "ABC" gets the first 15 padding
    ''' digits, and "" returns the whole padding string.
    ''' </summary>
    Public Function makeString18Charlong(strValue1 As String) As String
        makeString18Charlong = ""
        Try
            Dim str As String = "371304378910113032"
            If Len(strValue1) < 18 Then
                makeString18Charlong = strValue1 & Left(str, 18 - Len(strValue1))
            Else
                makeString18Charlong = Left(strValue1, 18)
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "makeString18Charlong-error")
        End Try
    End Function

    ''' <summary>
    ''' Same pad-or-cut rule, to 19 characters, with its own padding string. For example, a
    ''' 25-character value keeps its first 19.
    ''' </summary>
    Public Function makeString19Charlong(strValue1 As String) As String
        Try
            Dim str As String = "3713043789101130987"
            If Len(strValue1) < 19 Then
                makeString19Charlong = strValue1 & Left(str, 19 - Len(strValue1))
            Else
                makeString19Charlong = Left(strValue1, 19)
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "makeString19Charlong-error")
        End Try
    End Function
    ''' <summary>
    ''' Builds a numeric key from text. Each non-digit appends (200 Mod its character code) + keyno:
    ''' with keyno 4, "A" (65) gives 5+4 = "9" and "Z" (90) gives 20+4 = "24". Each digit appends
    ''' (digit Mod ModValue) + keyno, so "7" with 13 and 4 gives "11". For empty input
    ''' strScramblekey is never assigned, and Nothing is returned.
    ''' </summary>
    Public Function getScramblekeyNew6(ByVal strKeyvalue As String, ByVal ModValue As Int16, ByVal keyno As Int16) As String
        Dim i As Int16
        Dim strScramblekey As String
        Try
            For i = 1 To Len(strKeyvalue)
                If Not (IsNumeric(Mid(strKeyvalue, i, 1))) Then
                    ' VB applies Mod before + and & last, so this reads as key & ((200 Mod code) +
                    ' keyno).
                    strScramblekey = strScramblekey & 200 Mod Asc(Mid(strKeyvalue, i, 1)) + keyno
                Else
                    strScramblekey = strScramblekey & Val(Mid(strKeyvalue, i, 1)) Mod ModValue + keyno
                    ' The cap to the last 6 characters is applied only after a digit. Letters can
                    ' push the key past 6 characters until the next digit is processed.
                    strScramblekey = IIf(Len(strScramblekey) > 6, Right(strScramblekey, 6), strScramblekey)
                End If
            Next i
            getScramblekeyNew6 = strScramblekey
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getScramblekeyNew6-error")
        End Try
    End Function
    ''' <summary>
    ''' Builds a 6-part key by pairing str1 positions 1–6 with STR2 positions 6–1 and joining the
    ''' results of getFirstGeneratedKey_2018. The position passed as the third argument decides
    ''' whether a numeric result becomes a letter, which happens at positions 1 and 6. Mid beyond a
    ''' string's end yields "", so a missing character makes that pair contribute nothing.
    ''' </summary>
    Public Function generatingKey6Combo_2018(ByVal str1 As String, ByVal STR2 As String) As String
        Try
            Dim i As Integer
            Dim s As String = ""
            For i = 0 To Len(STR2) - 1
                s = s & getNumberToAlpha(Mid(STR2, i + 1, 1))
            Next i
            Dim s1, s2, s3, s4, s5, s6 As String
            s1 = getFirstGeneratedKey_2018(Mid(str1, 1, 1), Mid(STR2, 6, 1), 1)
            s2 = getFirstGeneratedKey_2018(Mid(str1, 2, 1), Mid(STR2, 5, 1), 2)
            s3 = getFirstGeneratedKey_2018(Mid(str1, 3, 1), Mid(STR2, 4, 1), 3)
            s4 = getFirstGeneratedKey_2018(Mid(str1, 4, 1), Mid(STR2, 3, 1), 4)
            s5 = getFirstGeneratedKey_2018(Mid(str1, 5, 1), Mid(STR2, 2, 1), 5)
            s6 = getFirstGeneratedKey_2018(Mid(str1, 6, 1), Mid(STR2, 1, 1), 6)
            generatingKey6Combo_2018 = s1 & s2 & s3 & s4 & s5 & s6
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "generatingKey6Combo-error")
        End Try
    End Function

    ''' <summary>
    ''' Combines one character from each input into a key fragment, chosen by which of them are
    ''' digits. Two non-digits give Chr(a + b - 65), so "A" and "B" give "B". Two digits are summed
    ''' and then digit-summed down to one digit: 7 and 8 give 15, then 6. A digit then a letter
    ''' delegates to getScramblekey_2018(letter, 13, 4), so "A" gives 200 Mod 65 + 4 = "9". A letter
    ''' then a digit gives Int(digit * code / 90), so "A" and 5 give 3. Every call logs the pair.
    ''' </summary>
    Public Function getFirstGeneratedKey_2018(ByVal str1 As String, ByVal STR2 As String, Optional ByVal i As Int16 = 0) As String
        Dim strFirstGenertedKey As String
        Try
            Dim strKey As String = str1 & "-" & STR2
            CreateLog(strKey, "Startup", "getFirstGeneratedKey_2018")
            If Not (IsNumeric(str1)) And Not (IsNumeric(STR2)) Then
                strFirstGenertedKey = Chr(Asc(str1) + Asc(STR2) - 65)
            ElseIf (IsNumeric(str1)) And (IsNumeric(STR2)) Then
                strFirstGenertedKey = Val(str1) + Val(STR2)
                ' Each pass adds only the first two digits. That is enough, because two digits sum
                ' to at most 18 and 1+8 is 9.
                Do While Trim(Len(strFirstGenertedKey)) > 1
                    strFirstGenertedKey = Val(Mid(strFirstGenertedKey, 1, 1)) + Val(Mid(strFirstGenertedKey, 2, 1))
                Loop
            ElseIf (IsNumeric(str1)) And Not (IsNumeric(STR2)) Then
                strFirstGenertedKey = getScramblekey_2018(STR2, 13, 4)
            ElseIf Not (IsNumeric(str1)) And (IsNumeric(STR2)) Then
                strFirstGenertedKey = Int(Val(STR2) * Asc(str1) / 90)
            End If
            ' At positions 1 and 6, a numeric fragment becomes a letter by offsetting from code
            ' 69: 0 becomes "E", 6 becomes "K" and 9 becomes "N". Non-numeric fragments pass
            ' through unchanged.
            If i = 1 Or i = 6 Then
                If IsNumeric(strFirstGenertedKey) Then
                    getFirstGeneratedKey_2018 = Chr(69 + Val(strFirstGenertedKey))
                Else
                    getFirstGeneratedKey_2018 = strFirstGenertedKey
                End If
            Else
                getFirstGeneratedKey_2018 = strFirstGenertedKey
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getFirstGeneratedKey_2018-error")
        End Try
    End Function
    ''' <summary>
    ''' Chooses the key shape from the input lengths. When both inputs have at least 6 characters,
    ''' it builds 6 fragments with getFirstGeneratedKey6Digit, pairing str1 positions 1–6 with STR2
    ''' positions 6–1. Otherwise it builds 5 fragments with getFirstGeneratedKey, pairing positions
    ''' 1–5 with STR2 positions 5–1. So "ABC123" with "987654" takes the 6-fragment path, while a
    ''' 5-character STR2 drops to 5 fragments.
    ''' </summary>
    Public Function generatingKey(ByVal str1 As String, ByVal STR2 As String) As String
        Try
            Dim i As Int16
            Dim s As String = ""
            For i = 0 To Len(STR2) - 1
                s = s & getNumberToAlpha(Mid(STR2, i + 1, 1))
            Next i
            Dim s1, s2, s3, s4, s5, s6 As Object
            If Len(str1) >= 6 And Len(STR2) >= 6 Then
                s1 = getFirstGeneratedKey6Digit(Mid(str1, 1, 1), Mid(STR2, 6, 1), 1)
                s2 = getFirstGeneratedKey6Digit(Mid(str1, 2, 1), Mid(STR2, 5, 1), 2)
                s3 = getFirstGeneratedKey6Digit(Mid(str1, 3, 1), Mid(STR2, 4, 1), 3)
                s4 = getFirstGeneratedKey6Digit(Mid(str1, 4, 1), Mid(STR2, 3, 1), 4)
                s5 = getFirstGeneratedKey6Digit(Mid(str1, 5, 1), Mid(STR2, 2, 1), 5)
                s6 = getFirstGeneratedKey6Digit(Mid(str1, 6, 1), Mid(STR2, 1, 1), 6)
                generatingKey = s1 & s2 & s3 & s4 & s5 & s6
            Else
                s1 = getFirstGeneratedKey(Mid(str1, 1, 1), Mid(STR2, 5, 1), 1)
                s2 = getFirstGeneratedKey(Mid(str1, 2, 1), Mid(STR2, 4, 1), 2)
                s3 = getFirstGeneratedKey(Mid(str1, 3, 1), Mid(STR2, 3, 1), 3)
                s4 = getFirstGeneratedKey(Mid(str1, 4, 1), Mid(STR2, 2, 1), 4)
                s5 = getFirstGeneratedKey(Mid(str1, 5, 1), Mid(STR2, 1, 1), 5)
                generatingKey = s1 & s2 & s3 & s4 & s5
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getNumberToAlpha-error")
        End Try
    End Function


    ''' <summary>
    ''' Fragment rule used by generatingKey and generatingKey6Combo. Two non-digits give Chr(a + b -
    ''' 65), so "A" and "C" give "C". A digit then a letter shifts the letter through getScramblekey
    ''' with keyno 4, so "A" becomes "E". A letter then a digit gives Int(digit * code / 90), so "Z"
    ''' and 9 give 9. Two digits start from their sum. At positions 1 and 5 a numeric fragment
    ''' becomes Chr(69 + value), so 9 becomes "N".
    ''' </summary>
    Public Function getFirstGeneratedKey(ByVal str1 As String, ByVal STR2 As String, Optional ByVal i As Int16 = 0) As String
        Dim strFirstGenertedKey As String
        Dim temp1 As String
        Try
            If Not (IsNumeric(str1)) And Not (IsNumeric(STR2)) Then
                strFirstGenertedKey = Chr(Asc(str1) + Asc(STR2) - 65)
            ElseIf (IsNumeric(str1)) And (IsNumeric(STR2)) Then
                strFirstGenertedKey = Val(str1) + Val(STR2)
                If Trim(Len(strFirstGenertedKey)) = 2 Then
                    strFirstGenertedKey = Val(Mid(temp1, 1, 1)) + Val(Mid(temp1, 2, 1))
                End If
            ElseIf (IsNumeric(str1)) And Not (IsNumeric(STR2)) Then
                strFirstGenertedKey = getScramblekey(STR2, 4)
            ElseIf Not (IsNumeric(str1)) And (IsNumeric(STR2)) Then
                strFirstGenertedKey = Int(Val(STR2) * Asc(str1) / 90)
            End If
            If i = 1 Or i = 5 Then
                If IsNumeric(strFirstGenertedKey) Then
                    getFirstGeneratedKey = Chr(69 + Val(strFirstGenertedKey))
                Else
                    getFirstGeneratedKey = strFirstGenertedKey
                End If
            Else
                getFirstGeneratedKey = strFirstGenertedKey
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getFirstGeneratedKey-error")
        End Try
    End Function

    ''' <summary>
    ''' Shifts each character's code by keyno and maps it back through a table: getNextChar for
    ''' non-digits and getNextNumber for digits. With keyno 4, "A" (65) becomes 69, which is "E",
    ''' and "Z" (90) becomes 94, which getNextChar wraps to "D". "8" (56) becomes 60, which is "2".
    ''' A code outside a table's cases yields Nothing and adds nothing, so lowercase letters drop
    ''' out.
    ''' </summary>
    Public Function getScramblekey(ByVal strKeyvalue As String, ByVal keyno As Int16) As String
        Dim i As Int16
        Dim strScramblekey As String
        Try
            For i = 1 To Len(strKeyvalue)
                If Not (IsNumeric(Mid(strKeyvalue, i, 1))) Then
                    strScramblekey = strScramblekey & getNextChar(Asc(Mid(strKeyvalue, i, 1)) + keyno)
                Else
                    strScramblekey = strScramblekey & getNextNumber(Asc(Mid(strKeyvalue, i, 1)) + keyno)
                End If
            Next i
            getScramblekey = strScramblekey
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getScramblekey-error")
        End Try
    End Function
    ''' <summary>
    ''' Numeric key used by getFirstGeneratedKey_2018. Non-digits append (200 Mod code) + keyno, as
    ''' in getScramblekeyNew6. A digit divisible by ModValue appends ModValue, keyno and its
    ''' position to trmpKey; any other digit appends (digit Mod ModValue) + keyno. The result is
    ''' then digit-summed down to one digit. Example with 13 and 4 on "07": "0" at position 1 gives
    ''' "1341", which sums to 9. "7" then gives "9" &amp; "11" = "911", which sums to 11 and then 2,
    ''' so the key is "92".
    ''' </summary>
    Public Function getScramblekey_2018(ByVal strKeyvalue As String, ByVal ModValue As Integer, ByVal keyno As Integer) As String
        Dim i As Integer
        Dim strScramblekey As String = String.Empty
        ' trmpKey is declared outside the loop, so each digit's contribution is appended to the
        ' previous digit's single-digit result rather than starting fresh.
        Dim trmpKey As String = String.Empty
        For i = 1 To Len(strKeyvalue)
            If Not (IsNumeric(Mid(strKeyvalue, i, 1))) Then
                strScramblekey = strScramblekey & 200 Mod Asc(Mid(strKeyvalue, i, 1)) + keyno
            Else
                If Val(Mid(strKeyvalue, i, 1)) Mod ModValue = 0 Then
                    trmpKey = trmpKey & ModValue & keyno & i
                Else
                    trmpKey = trmpKey & Val(Mid(strKeyvalue, i, 1)) Mod ModValue + keyno
                End If
                ' Repeats whole digit sums until one character remains: "1341" needs one pass (9),
                ' while "911" needs two (11, then 2).
                Do While trmpKey.Length > 1
                    Dim newSum As String = String.Empty
                    For Each c As Char In trmpKey
                        newSum = Val(newSum) + Val(c)
                    Next
                    trmpKey = newSum
                Loop

                strScramblekey = strScramblekey & trmpKey
                ' After each digit, the key is cut to its last 6 characters when the trimmed input
                ' is exactly 6 long, and to its last 5 otherwise. Letters add no cap until the
                ' next digit.
                If strKeyvalue.Trim.Length = 6 Then
                    strScramblekey = IIf(Len(strScramblekey) > 5, Right(strScramblekey, 6), strScramblekey)
                Else
                    strScramblekey = IIf(Len(strScramblekey) > 5, Right(strScramblekey, 5), strScramblekey)
                End If
            End If
        Next i
        getScramblekey_2018 = strScramblekey
    End Function
    ''' <summary>
    ''' Maps a character code, given as text, to a letter. "65"–"90" give A–Z, and "91"–"97" wrap to
    ''' A–G, so codes shifted up to 7 past "Z" still land on a letter. Any other value returns
    ''' Nothing.
    ''' </summary>
    Public Function getNextChar(ByVal strValue1 As String) As String
        Try
            Select Case UCase(Trim(strValue1))
                Case "65"
                    getNextChar = "A"
                Case "66"
                    getNextChar = "B"
                Case "67"
                    getNextChar = "C"
                Case "68"
                    getNextChar = "D"
                Case "69"
                    getNextChar = "E"
                Case "70"
                    getNextChar = "F"
                Case "71"
                    getNextChar = "G"
                Case "72"
                    getNextChar = "H"
                Case "73"
                    getNextChar = "I"
                Case "74"
                    getNextChar = "J"
                Case "75"
                    getNextChar = "K"
                Case "76"
                    getNextChar = "L"
                Case "77"
                    getNextChar = "M"
                Case "78"
                    getNextChar = "N"
                Case "79"
                    getNextChar = "O"
                Case "80"
                    getNextChar = "P"
                Case "81"
                    getNextChar = "Q"
                Case "82"
                    getNextChar = "R"
                Case "83"
                    getNextChar = "S"
                Case "84"
                    getNextChar = "T"
                Case "85"
                    getNextChar = "U"
                Case "86"
                    getNextChar = "V"
                Case "87"
                    getNextChar = "W"
                Case "88"
                    getNextChar = "X"
                Case "89"
                    getNextChar = "Y"
                Case "90"
                    getNextChar = "Z"
                Case "91"
                    getNextChar = "A"
                Case "92"
                    getNextChar = "B"
                Case "93"
                    getNextChar = "C"
                Case "94"
                    getNextChar = "D"
                Case "95"
                    getNextChar = "E"
                Case "96"
                    getNextChar = "F"
                Case "97"
                    getNextChar = "G"
            End Select
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getNumberToAlpha-error")
        End Try
    End Function
    ''' <summary>
    ''' Maps a character code, given as text, to a digit. "48"–"57" give 0–9, and "58"–"65" wrap to
    ''' 0–7, so digits shifted by up to 8 stay digits. Any other value returns Nothing.
    ''' </summary>
    Public Function getNextNumber(ByVal sValue As String) As String
        Try
            Select Case sValue
                Case "48"
                    getNextNumber = "0"
                Case "49"
                    getNextNumber = "1"
                Case "50"
                    getNextNumber = "2"
                Case "51"
                    getNextNumber = "3"
                Case "52"
                    getNextNumber = "4"
                Case "53"
                    getNextNumber = "5"
                Case "54"
                    getNextNumber = "6"
                Case "55"
                    getNextNumber = "7"
                Case "56"
                    getNextNumber = "8"
                Case "57"
                    getNextNumber = "9"
                Case "58"
                    getNextNumber = "0"
                Case "59"
                    getNextNumber = "1"
                Case "60"
                    getNextNumber = "2"
                Case "61"
                    getNextNumber = "3"
                Case "62"
                    getNextNumber = "4"
                Case "63"
                    getNextNumber = "5"
                Case "64"
                    getNextNumber = "6"
                Case "65"
                    getNextNumber = "7"
            End Select
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getNextNumber-error")
        End Try
    End Function

    ''' <summary>
    ''' Fixed digit-to-letter table for the single characters "0"–"9". Several digits share a
    ''' letter, so the mapping cannot be reversed. Any other input returns Nothing.
    ''' </summary>
    Public Function getNumberToAlpha(ByVal str_Renamed As String) As String
        Try
            Select Case UCase(str_Renamed)
                Case "0"
                    getNumberToAlpha = "S"
                Case "1"
                    getNumberToAlpha = "A"
                Case "2"
                    getNumberToAlpha = "L"
                Case "3"
                    getNumberToAlpha = "A"
                Case "4"
                    getNumberToAlpha = "R"
                Case "5"
                    getNumberToAlpha = "Y"
                Case "6"
                    getNumberToAlpha = "Q"
                Case "7"
                    getNumberToAlpha = "A"
                Case "8"
                    getNumberToAlpha = "R"
                Case "9"
                    getNumberToAlpha = "T"
            End Select
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getNumberToAlpha-error")
        End Try
    End Function
    ''' <summary>
    ''' Same rule as getFirstGeneratedKey_2018 for two non-digits and for a letter followed by a
    ''' digit. A digit followed by a letter delegates to getScramblekeyNew6(letter, 13, 4) instead.
    ''' Numeric fragments at positions 1 and 6 become Chr(69 + value). Example: letter "A" after a
    ''' digit gives 200 Mod 65 + 4 = "9", which at position 1 becomes "N".
    ''' </summary>
    Private Function getFirstGeneratedKey6Digit(ByVal str1 As String, ByVal str2 As String, Optional ByVal i As Integer = 0) As String
        Try
            Dim strFirstGenertedKey As String = ""
            Dim temp As String = ""
            If Not (IsNumeric(str1)) And Not (IsNumeric(str2)) Then
                strFirstGenertedKey = Chr(Asc(str1) + Asc(str2) - 65)
            ElseIf (IsNumeric(str1)) And (IsNumeric(str2)) Then
                strFirstGenertedKey = Val(str1) + Val(str2)
                If Trim(Len(strFirstGenertedKey)) = 2 Then
                    strFirstGenertedKey = Val(Mid(temp, 1, 1)) + Val(Mid(temp, 2, 1))
                End If
            ElseIf (IsNumeric(str1)) And Not (IsNumeric(str2)) Then
                strFirstGenertedKey = getScramblekeyNew6(str2, 13, 4)
            ElseIf Not (IsNumeric(str1)) And (IsNumeric(str2)) Then
                strFirstGenertedKey = Int(Val(str2) * Asc(str1) / 90)
            End If
            If i = 1 Or i = 6 Then
                If IsNumeric(strFirstGenertedKey) Then
                    getFirstGeneratedKey6Digit = Chr(69 + Val(strFirstGenertedKey))
                Else
                    getFirstGeneratedKey6Digit = strFirstGenertedKey
                End If
            Else
                getFirstGeneratedKey6Digit = strFirstGenertedKey
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getFirstGeneratedKey6Digit-error")
        End Try
    End Function
    ''' <summary>
    ''' Pads to, or cuts at, 16 characters using a fixed digit string. GenrateDecryptCodeForCombo
    ''' uses its result for "" as the source of a fallback key.
    ''' </summary>
    Public Function makeString16Charlong(ByVal strValue1 As String) As String
        Try
            Dim str As String = "3713043789101130"
            If Len(strValue1) < 16 Then
                makeString16Charlong = strValue1 & Left(str, 16 - Len(strValue1))
            Else
                makeString16Charlong = Left(strValue1, 16)
            End If
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "makeString16Charlong-error")
        End Try
    End Function
    ''' <summary>
    ''' Builds 6 fragments with getFirstGeneratedKey from str1 positions 1–5 and STR2 positions 5–1.
    ''' The pair of str1 position 4 with STR2 position 2 is used for both the fourth and fifth
    ''' fragments. The last fragment uses index 5, one of the two indices that turn numbers into
    ''' letters.
    ''' </summary>
    Public Function generatingKey6Combo(ByVal str1 As String, ByVal STR2 As String) As String
        Try
            Dim i As Integer
            Dim s As String = ""
            For i = 0 To Len(STR2) - 1
                s = s & getNumberToAlpha(Mid(STR2, i + 1, 1))
            Next i
            Dim s1, s2, s3, s4, s5, s6 As String
            s1 = getFirstGeneratedKey(Mid(str1, 1, 1), Mid(STR2, 5, 1), 1)
            s2 = getFirstGeneratedKey(Mid(str1, 2, 1), Mid(STR2, 4, 1), 2)
            s3 = getFirstGeneratedKey(Mid(str1, 3, 1), Mid(STR2, 3, 1), 3)
            s4 = getFirstGeneratedKey(Mid(str1, 4, 1), Mid(STR2, 2, 1), 4)
            s5 = getFirstGeneratedKey(Mid(str1, 4, 1), Mid(STR2, 2, 1), 4)
            s6 = getFirstGeneratedKey(Mid(str1, 5, 1), Mid(STR2, 1, 1), 5)
            generatingKey6Combo = s1 & s2 & s3 & s4 & s5 & s6
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "generatingKey6Combo-error")
        End Try
    End Function
    ''' <summary>
    ''' Reads a number from the encrypted settings file. The file is decrypted with the key from
    ''' GenrateDecryptCode and parsed as XML, and the text of root/no is converted with Val, so
    ''' "&lt;root&gt;&lt;no&gt;12&lt;/no&gt;&lt;/root&gt;" returns 12 and non-numeric text returns
    ''' 0. When the file is missing, the document stays empty, SelectSingleNode returns Nothing, and
    ''' the resulting exception is caught, so the caller gets 0. The same happens when decryption or
    ''' parsing fails.
    ''' </summary>
    Public Function getUserNoFromFile() As Int32
        Try
            Dim xml As New XmlDocument()
            If File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc") Then
                xml.LoadXml(DecryptFile(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc", GenrateDecryptCode))
            End If
            Return Val(xml.SelectSingleNode("root/no").InnerText)
        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Same as getUserNoFromFile, but decrypts with GenrateDecryptCodeForCombo, which still yields
    ''' an 8-character key when neither helper assembly file is present.
    ''' </summary>
    Public Function getUserNoFromFileForCombo() As Int32
        Try
            Dim xml As New XmlDocument()
            If File.Exists(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc") Then
                xml.LoadXml(DecryptFile(GlobalMySqlDrivepath & ":\Program Files\MySQL\MySQL Server 5.0\Settings\BackUP.enc", GenrateDecryptCodeForCombo))
            End If
            Return Val(xml.SelectSingleNode("root/no").InnerText)
        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Decrypts a whole file with DES and returns its contents as text. The key string supplies
    ''' both Key and IV as ASCII bytes, and DES needs exactly 8 bytes, so sKey must be 8 ASCII
    ''' characters. That is why the key generators keep the first 8 characters. Any failure,
    ''' including a wrong-length key or a missing file, is logged, and the function returns Nothing.
    ''' </summary>
    Public Function DecryptFile(ByVal sInputFilename As String, ByVal sKey As String) As String
        Try
            Dim DES As New DESCryptoServiceProvider()
            'A 64 bit key and IV is required for this provider. 
            'Set secret key For DES algorithm. 
            DES.Key = ASCIIEncoding.ASCII.GetBytes(sKey)
            'Set initialization vector. 
            DES.IV = ASCIIEncoding.ASCII.GetBytes(sKey)

            'Create a file stream to read the encrypted file back. 
            Dim fsread As New FileStream(sInputFilename, FileMode.Open, FileAccess.Read)
            'Create a DES decryptor from the DES instance. 
            Dim desdecrypt As ICryptoTransform = DES.CreateDecryptor()
            'Create crypto stream set to read and do a 
            'DES decryption transform on incoming bytes. 
            Dim cryptostreamDecr As New CryptoStream(fsread, desdecrypt, CryptoStreamMode.Read)
            ' StreamReader decodes the decrypted bytes as UTF-8 unless a byte order mark names
            ' another encoding.
            Dim fsDecrypted As New StreamReader(cryptostreamDecr)
            Return fsDecrypted.ReadToEnd()
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "DecryptFile-error")
        End Try
    End Function
    ''' <summary>
    ''' Derives the 8-character decryption key. If FExpress.dll is in the application folder, it
    ''' uses ExtExpress.BasicAuth; otherwise, if ExpressDisk.dll is there, it uses
    ''' Express.BasicAuth. In either case it keeps the first 8 characters of getHashType. If neither
    ''' file exists, or the object throws, the result stays "" and DecryptFile then fails.
    ''' </summary>
    Public Function GenrateDecryptCode() As String
        GenrateDecryptCode = ""
        Try
            If IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then
                Try
                    Dim _namept() As String = {"YOUR_BASICAUTH_KEY"}
                    Dim obj As New ExtExpress.BasicAuth(_namept)
                    Dim strname As String = obj.getHashType
                    GenrateDecryptCode = Left(strname, 8)
                Catch ex As Exception

                End Try
            ElseIf IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then
                Try
                    Dim _namept() As String = {"YOUR_BASICAUTH_KEY"}
                    Dim obj As New Express.BasicAuth(_namept)
                    Dim strname As String = obj.getHashType
                    GenrateDecryptCode = Left(strname, 8)
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Same derivation as GenrateDecryptCode, with one extra case. When neither assembly file
    ''' exists, it takes the first 8 characters of the makeString16Charlong padding string, so a key
    ''' of valid length is still produced. If a BasicAuth call throws, the result is still "".
    ''' </summary>
    Public Function GenrateDecryptCodeForCombo() As String
        GenrateDecryptCodeForCombo = ""
        Try
            If IO.File.Exists(My.Application.Info.DirectoryPath & "\FExpress.dll") = True Then
                Try
                    Dim _namept() As String = {"YOUR_BASICAUTH_KEY"}
                    Dim obj As New ExtExpress.BasicAuth(_namept)
                    Dim strname As String = obj.getHashType
                    GenrateDecryptCodeForCombo = Left(strname, 8)
                Catch ex As Exception

                End Try
            ElseIf IO.File.Exists(My.Application.Info.DirectoryPath & "\ExpressDisk.dll") = True Then
                Try
                    Dim _namept() As String = {"YOUR_BASICAUTH_KEY"}
                    Dim obj As New Express.BasicAuth(_namept)
                    Dim strname As String = obj.getHashType
                    GenrateDecryptCodeForCombo = Left(strname, 8)
                Catch ex As Exception

                End Try
            Else
                GenrateDecryptCodeForCombo = Left(makeString16Charlong(""), 8)
            End If

        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Sends one HTML mail at high priority and returns "Success", or the exception text followed
    ''' by any inner exception text. The sender address doubles as the SMTP user name, with msgpwd
    ''' as the password. msgport must parse as an integer, or the method returns that parse error. A
    ''' Nothing cc or msgssl also ends in the error return.
    ''' </summary>
    Public Function sendmessage(ByVal msgsmtp As String, ByVal msgfrom As String _
                 , ByVal msgto As String, ByVal msgsubject As String, ByVal msgbody As String, ByVal attachmentpath As String _
                 , ByVal msgport As String, ByVal msgpwd As String, ByVal msgssl As String, ByVal cc As String) As String
        sendmessage = ""
        Try
            Using mail As New Net.Mail.MailMessage()
            Dim SmtpMail As New Net.Mail.SmtpClient(msgsmtp)
            mail.From = New Net.Mail.MailAddress(msgfrom)
            mail.To.Add(msgto)
            ' MailAddressCollection.Add accepts a comma-separated list, so cc may hold several
            ' addresses.
            If cc.Trim.Length > 0 Then
                mail.CC.Add(cc)
            End If
            mail.Subject = msgsubject
            mail.Body = msgbody
            mail.IsBodyHtml = True
            mail.Priority = Net.Mail.MailPriority.High
            ' Attachment problems are logged and swallowed here, so the mail is still sent without
            ' the attachment.
            Try
                ' attachmentpath is a file name inside tempAttachment, normally written earlier by
                ' TransferAttachmentToServer. Names that resolve outside that folder are rejected,
                ' and a missing file is skipped without notice.
                If attachmentpath.Length > 0 Then
                    If Not IO.Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "tempAttachment") Then
                        IO.Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "tempAttachment")
                    End If
                    Dim attachmentFullPath As String = GetTempAttachmentFilePath(attachmentpath)
                    If attachmentFullPath IsNot Nothing AndAlso File.Exists(attachmentFullPath) = True Then
                        attachmentpath = attachmentFullPath
                        Dim attachment As System.Net.Mail.Attachment
                        attachment = New System.Net.Mail.Attachment(attachmentpath)
                        mail.Attachments.Add(attachment)
                    End If
                End If
            Catch ex As Exception
                CreateLog("Email Attachment Exception = " & ex.Message, "mdlMain", "sendmessage")
            End Try
            SmtpMail.Port = Convert.ToInt32(msgport)
            SmtpMail.Credentials = New System.Net.NetworkCredential(msgfrom, msgpwd)
            ' SSL is turned off only for "no" or "false" (trimmed, in any case). Any other value,
            ' including "", turns it on.
            If msgssl.ToLower.Trim = "no" Then
                SmtpMail.EnableSsl = False
            ElseIf msgssl.ToLower.Trim = "false" Then
                SmtpMail.EnableSsl = False
            Else
                SmtpMail.EnableSsl = True
            End If
            SmtpMail.Send(mail)
            End Using
            sendmessage = "Success"
        Catch ex As Exception
            Dim innerexceptionmsg As String = ""
            If ex.InnerException IsNot Nothing Then
                innerexceptionmsg = ex.InnerException.Message.ToString
            End If
            sendmessage = ex.Message.ToString & innerexceptionmsg
        End Try
    End Function
    ''' <summary>
    ''' Stores uploaded bytes as a file in tempAttachment for a later sendmessage call. The folder
    ''' is deleted and recreated on every call, so after a successful reset it holds only the file
    ''' written now. If the delete fails, the error is logged and the existing folder is reused.
    ''' Returns True only when the bytes were written. Nothing bytes, a name that resolves outside
    ''' the folder, or any write error give False.
    ''' </summary>
    Public Function TransferAttachmentToServer(_filebyte() As Byte, ByVal filename As String) As Boolean
        Try
            If Not IO.Directory.Exists(AppDomain.CurrentDomain.BaseDirectory & "tempAttachment") Then
                IO.Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "tempAttachment")
            Else
                Try
                    IO.Directory.Delete(AppDomain.CurrentDomain.BaseDirectory & "tempAttachment", True)
                    IO.Directory.CreateDirectory(AppDomain.CurrentDomain.BaseDirectory & "tempAttachment")
                Catch ex3 As Exception
                    CreateLog("Delete TransferAttachmentToServer Exception = " & ex3.Message.ToString, "mdl_Function", "TransferAttachmentToServer")
                End Try
            End If
            If _filebyte IsNot Nothing Then
                CreateLog("_filebyte available filename = " & filename & ",_filebyte.Length=" & _filebyte.Length, "mdl_Function", "TransferAttachmentToServer")
                Dim targetPath As String = GetTempAttachmentFilePath(filename)
                If targetPath Is Nothing Then
                    CreateLog("Failed to write filename = " & filename, "mdl_Function", "TransferAttachmentToServer")
                    Return False
                End If
                ' CreateNew throws if the file already exists, for example when the folder reset
                ' above failed. The exception is caught, and False is returned.
                Dim writer As New IO.BinaryWriter(File.Open(targetPath, FileMode.CreateNew, FileAccess.ReadWrite))
                writer.Write(_filebyte)
                writer.Close()
                writer.Dispose()
                GC.Collect()
                GC.WaitForPendingFinalizers()
                ' Resets the written file's attributes, clearing flags such as read-only.
                File.SetAttributes(targetPath, FileAttributes.Normal)
                Return True
            Else
                CreateLog("Failed to write filename = " & filename, "mdl_Function", "TransferAttachmentToServer")
            End If
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "mdl_Function", "TransferAttachmentToServer")
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Resolves filename against the tempAttachment folder and returns the full path, or Nothing if
    ''' it lands outside that folder. Example: "report.pdf" gives the folder path plus \report.pdf.
    ''' "..\x.txt" resolves to the parent folder, and a rooted name such as "C:\x.txt" is returned
    ''' unchanged by Path.Combine; both yield Nothing.
    ''' </summary>
    Private Function GetTempAttachmentFilePath(ByVal filename As String) As String
        Dim baseDir As String = Path.GetFullPath(AppDomain.CurrentDomain.BaseDirectory & "tempAttachment")
        Dim fullPath As String = Path.GetFullPath(Path.Combine(baseDir, filename))
        ' Appending the separator to the folder path stops a sibling such as "tempAttachment2"
        ' from passing the prefix test. It also rejects an empty name, which resolves to the
        ' folder itself. The comparison ignores case.
        If Not fullPath.StartsWith(baseDir.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then
            Return Nothing
        End If
        Return fullPath
    End Function
End Module
