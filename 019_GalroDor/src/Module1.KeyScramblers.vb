' Turns a key string into a short digit string and builds a six-part combined key from two input
' strings. Two single-character helpers sort characters: one passes uppercase letters and digits
' through, and the other folds letters onto digits. The scramble functions share one per-character
' rule. A non-digit becomes 200 Mod its character code plus keyno, and a digit becomes the digit
' Mod ModValue plus keyno. The variants differ in how they shorten the growing result.
' generatingKey6Combo_2018 pairs characters of its two inputs in reverse order and joins six
' generated pieces.
Imports MySql.Data.MySqlClient
Imports Microsoft.Win32
Imports Express
Imports System.Registry
Imports System.Math
Imports System.ServiceProcess
Imports ExptDAL


Partial Module Module1
    

    ''' <summary>
    ''' Gives back the input unchanged when it is one of the 36 uppercase letters or digits listed;
    ''' any other value, including a string longer than one character, yields an empty string.
    ''' </summary>
    Function getActualChar(ByRef strChr As String) As String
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
    ''' Letters map to their alphabet position modulo 10, so A=1 through I=9, J=0, K=1 and T=0, U=1
    ''' through Z=6. Anything else goes through Val, so "7" gives 7 and a symbol or empty string
    ''' gives 0.
    ''' </summary>
    Function getNumber(ByRef strChr As String) As Int16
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
                getNumber = Val(strChr)
        End Select
    End Function
    'scrambling function
    Function getScramblekey_2018(ByVal strKeyvalue As String, ByVal ModValue As Integer, ByVal keyno As Integer) As String
        Dim I As Integer
        Dim strResult As String = String.Empty
        Dim storesum As String = String.Empty
        ' Example with "A56", ModValue 3 and keyno 2. "A" gives (200 Mod 65)+2=7, and "5" gives 5
        ' Mod 3+2=4, so the result becomes "74". "6" hits the zero case: storesum
        ' "4"&"3"&"2"&"3"="4323", which sums to 12 and then to 3, giving "743".
        For I = 1 To Len(strKeyvalue)
            If Not IsNumeric(Mid(strKeyvalue, I, 1)) Then
                ' Arithmetic binds tighter than &, so the sum is computed first and appended as
                ' its decimal digits, possibly more than one character (for "Z": 200 Mod 90=20,
                ' plus keyno).
                strResult = strResult & (200 Mod Asc(Mid(strKeyvalue, I, 1))) + keyno
            Else
                If Val(Mid(strKeyvalue, I, 1)) Mod ModValue = 0 Then
                    ' A zero remainder appends ModValue, keyno and the 1-based position as text
                    ' instead of a remainder, so two zero-remainder digits at different positions
                    ' feed different values into the digit sum.
                    storesum = storesum & ModValue & keyno & I
                Else
                    storesum = storesum & Val(Mid(strKeyvalue, I, 1)) Mod ModValue + keyno
                End If

                ' Repeatedly replaces storesum with the sum of its digits until one character is
                ' left. storesum is not cleared between characters, so each digit's value carries
                ' into the next one as a running digital root.
                Do Until storesum.Length <= 1
                    Dim calval As String = String.Empty
                    For Each s As Char In storesum
                        calval = Val(calval) + Val(s)
                    Next
                    storesum = calval
                Loop

                strResult = strResult & storesum

                ' Trimming happens only inside the digit branch. Characters appended for letters
                ' after the last digit are not cut back, so the length cap applies as of the most
                ' recent digit.
                If strKeyvalue.Trim.Length = 6 Then

                    ' Six-character keys keep the last six characters of the result, and all other
                    ' lengths keep the last five.
                    strResult = IIf(Len(strResult) > 5, Microsoft.VisualBasic.Right(strResult, 6), strResult)
                Else
                    strResult = IIf(Len(strResult) > 5, Microsoft.VisualBasic.Right(strResult, 5), strResult)
                End If
            End If
        Next I
        getScramblekey_2018 = strResult
    End Function
    'OLD CODE
    Function getScramblekeyTDS(ByVal strKeyvalue As String, ByVal ModValue As Integer, ByVal keyno As Integer) As String
        Try
            Dim I As Integer
            Dim strResult As String
            ' Keys of six or more characters are capped at their own length, and shorter keys at
            ' five characters. The per-character rule is the same as in getScramblekey_2018, but
            ' with no digit summing and no special zero case.
            If Len(strKeyvalue) >= 6 Then
                For I = 1 To Len(strKeyvalue)
                    If Not IsNumeric(Mid(strKeyvalue, I, 1)) Then
                        strResult = strResult & (200 Mod Asc(Mid(strKeyvalue, I, 1))) + keyno
                    Else
                        strResult = strResult & Val(Mid(strKeyvalue, I, 1)) Mod ModValue + keyno
                        ' Right keeps the rightmost characters, so the earliest contributions are
                        ' the ones dropped once the result outgrows the key length.
                        strResult = IIf(Len(strResult) > Len(strKeyvalue), Microsoft.VisualBasic.Right(strResult, Len(strKeyvalue)), strResult)
                    End If
                Next I
            Else
                For I = 1 To Len(strKeyvalue)
                    If Not IsNumeric(Mid(strKeyvalue, I, 1)) Then
                        strResult = strResult & (200 Mod Asc(Mid(strKeyvalue, I, 1))) + keyno
                    Else
                        strResult = strResult & Val(Mid(strKeyvalue, I, 1)) Mod ModValue + keyno
                        strResult = IIf(Len(strResult) > 5, Microsoft.VisualBasic.Right(strResult, 5), strResult)
                    End If
                Next I
            End If
            getScramblekeyTDS = strResult
        Catch ex As Exception
            ' On an exception the message is shown in a message box and the function returns its
            ' default value, Nothing.
            MsgBox(ex.Message.ToString())
        End Try


    End Function
    'Scrambling function for new  value
    Function getScramblekeyNew6(ByVal strKeyvalue As String, ByVal ModValue As Int16, ByVal keyno As Int16) As String
        ' Same rule as the long-key branch of getScramblekeyTDS, but capped at six characters
        ' whatever the key length. Errors are written through CreateLog, and the function then
        ' returns Nothing.
        Try
            Dim I As Int16
            Dim strResult As String
            For I = 1 To Len(strKeyvalue)
                If Not IsNumeric(Mid(strKeyvalue, I, 1)) Then
                    strResult = strResult & (200 Mod Asc(Mid(strKeyvalue, I, 1))) + keyno
                Else
                    strResult = strResult & Val(Mid(strKeyvalue, I, 1)) Mod ModValue + keyno
                    strResult = IIf(Len(strResult) > 6, Microsoft.VisualBasic.Right(strResult, 6), strResult)
                End If
            Next I
            getScramblekeyNew6 = strResult
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getScramblekeyNew6-error")
        End Try
    End Function
    'working for Number->Alph+number
    Function getScramblekeyNew(ByVal strKeyvalue As String, ByVal ModValue As Int16, ByVal keyno As Int16) As String
        ' Same rule as the short-key branch of getScramblekeyTDS, with a five-character cap.
        ' Failures are logged through CreateLog instead of shown, and the function then returns
        ' Nothing.
        Try
            Dim I As Int16
            Dim strResult As String
            For I = 1 To Len(strKeyvalue)
                If Not IsNumeric(Mid(strKeyvalue, I, 1)) Then
                    strResult = strResult & (200 Mod Asc(Mid(strKeyvalue, I, 1))) + keyno
                Else
                    strResult = strResult & Val(Mid(strKeyvalue, I, 1)) Mod ModValue + keyno
                    strResult = IIf(Len(strResult) > 5, Microsoft.VisualBasic.Right(strResult, 5), strResult)
                End If
            Next I
            getScramblekeyNew = strResult
        Catch ex As Exception
            CreateLog(ex.Message, "Startup", "getScramblekeyNew-error")
        End Try
    End Function
    Function generatingKey6Combo_2018(ByVal str1 As String, ByVal STR2 As String) As String
        Try
            '' for timebaseKey
            Dim I As Integer
            Dim timeBaseKey As String
            For I = 0 To Len(STR2) - 1
                timeBaseKey = timeBaseKey + getNumberToAlpha(Mid(STR2, I + 1, 1))
            Next

            ' Position k of str1 is paired with position 7-k of STR2, and k is passed as the third
            ' argument. Mid returns an empty string for positions past the end, so inputs shorter
            ' than six characters send empty strings for the missing pairs.
            Dim combokey1 = getFirstGeneratedKey_2018(Mid(str1, 1, 1), Mid(STR2, 6, 1), 1)
            Dim combokey2 = getFirstGeneratedKey_2018(Mid(str1, 2, 1), Mid(STR2, 5, 1), 2)
            Dim combokey3 = getFirstGeneratedKey_2018(Mid(str1, 3, 1), Mid(STR2, 4, 1), 3)
            Dim combokey4 = getFirstGeneratedKey_2018(Mid(str1, 4, 1), Mid(STR2, 3, 1), 4)
            Dim combokey5 = getFirstGeneratedKey_2018(Mid(str1, 5, 1), Mid(STR2, 2, 1), 5)
            Dim combokey6 = getFirstGeneratedKey_2018(Mid(str1, 6, 1), Mid(STR2, 1, 1), 6)

            ' The six pieces are combined with + in order 1 through 6.
            generatingKey6Combo_2018 = combokey1 + combokey2 + combokey3 + combokey4 + combokey5 + combokey6
        Catch ex As Exception
            ' On an exception the error is logged under "Startup" and the function returns
            ' Nothing.
            CreateLog(ex.Message, "Startup", "generatingKey6Combo-error")
        End Try
    End Function


End Module
