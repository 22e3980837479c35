' Builds short key strings from two input strings and decides whether a multi-user mode is
' switched on. The generatingKey methods pair characters at odd positions of the first string with
' even positions of the second. Each pair goes to getFirstGeneratedKey or its _2018 variant, which
' return at most one character per pair. getNumber and getNumberToAlpha translate three-letter
' codes, and the getScramblekey methods reduce a key string to a short run of digits using a
' modulus and an offset. CheckMultiUser combines a per-user registry value with an XML settings
' file, tries to write its decision back to the registry, and reports whether the resulting value
' is NO1.
Imports System.Math
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.Xml
Imports System.Windows.Forms
Imports DllHardDiskNumber
Imports ExtExpress

Namespace RemoteClass
Partial Public Class DALC_Combo
    Partial Public Class Database_Setup
        Inherits DALC_Combo.GetRemotClassObject
        ''' <summary>
        ''' Builds up to six characters from the position pairs (str1 1, str2 2), (3, 4) and so on
        ''' up to (11, 12). It passes mode 1, so each pair's character is used unchanged, and a pair
        ''' that is not numeric on both sides, or lies past the end of either string, adds nothing.
        ''' </summary>
        Public Function generatingKey2(ByVal str1 As String, ByVal str2 As String) As String
            Dim byComp As Integer
            Dim key As String
            Dim tmp1 As String = ""
            Dim strCiper, str1Cnt, str2Cnt, str3Cnt, str4Cnt, str5Cnt As String
            ' Reads str2 in three-character groups from position 5 and converts each with
            ' getNumber; for a 14-character str2, byComp takes 4, 7 and 10, so the groups start at
            ' 5, 8 and 11.
            For byComp = 4 To Len(str2) - 3 Step 3
                tmp1 &= Me.getNumber(Mid(str2, byComp + 1, 3))
            Next
            key = str1
            strCiper = Me.getFirstGeneratedKey(Mid(str1, 1, 1), Mid(str2, 2, 1), 1)
            str1Cnt = Me.getFirstGeneratedKey(Mid(str1, 3, 1), Mid(str2, 4, 1), 1)
            str2Cnt = Me.getFirstGeneratedKey(Mid(str1, 5, 1), Mid(str2, 6, 1), 1)
            str3Cnt = Me.getFirstGeneratedKey(Mid(str1, 7, 1), Mid(str2, 8, 1), 1)
            str4Cnt = Me.getFirstGeneratedKey(Mid(str1, 9, 1), Mid(str2, 10, 1), 1)
            str5Cnt = Me.getFirstGeneratedKey(Mid(str1, 11, 1), Mid(str2, 12, 1), 1)
            Return String.Concat(New String() {strCiper, str1Cnt, str2Cnt, str3Cnt, str4Cnt, str5Cnt})
        End Function
        ''' <summary>
        ''' Uses the same pairing as generatingKey2 but goes through getFirstGeneratedKey_2018; with
        ''' mode 1 both give the same characters, because the variants differ only in their mode 2
        ''' and 3 mapping.
        ''' </summary>
        Public Function generatingKey_2018(ByVal str1 As String, ByVal str2 As String) As String
            Dim byComp As Integer
            Dim key As String
            Dim tmp1 As String = ""
            Dim strCiper, str1Cnt, str2Cnt, str3Cnt, str4Cnt, str5Cnt As String
            For byComp = 4 To Len(str2) - 3 Step 3
                tmp1 &= Me.getNumber(Mid(str2, byComp + 1, 3))
            Next
            key = str1
            strCiper = Me.getFirstGeneratedKey_2018(Mid(str1, 1, 1), Mid(str2, 2, 1), 1)
            str1Cnt = Me.getFirstGeneratedKey_2018(Mid(str1, 3, 1), Mid(str2, 4, 1), 1)
            str2Cnt = Me.getFirstGeneratedKey_2018(Mid(str1, 5, 1), Mid(str2, 6, 1), 1)
            str3Cnt = Me.getFirstGeneratedKey_2018(Mid(str1, 7, 1), Mid(str2, 8, 1), 1)
            str4Cnt = Me.getFirstGeneratedKey_2018(Mid(str1, 9, 1), Mid(str2, 10, 1), 1)
            str5Cnt = Me.getFirstGeneratedKey_2018(Mid(str1, 11, 1), Mid(str2, 12, 1), 1)
            Return String.Concat(New String() {strCiper, str1Cnt, str2Cnt, str3Cnt, str4Cnt, str5Cnt})
        End Function
        ''' <summary>
        ''' Maps fixed three-character codes to numbers. Any other text goes to Val, which takes the
        ''' leading numeric part, so "12ab" gives 12 and an unknown code with no leading digits
        ''' gives 0.
        ''' </summary>
        Public Function getNumber(ByVal strChr As String) As Integer
            Select Case strChr
                Case "obW"
                    Return 0
                Case "OPA"
                    Return 1
                Case "Pmc"
                    Return 2
                Case "qlr"
                    Return 3
                Case "lkM"
                    Return 4
                Case "bxv"
                    Return 5
                Case "Tfd"
                    Return 6
                Case "Sgs"
                    Return 7
                Case "IhN"
                    Return 8
                Case "kjH"
                    Return 9
                Case "vxb"
                    Return 10
                Case "Tmc"
                    Return 20
                Case "Hfd"
                    Return 30
                Case "GgS"
                    Return 40
                Case "InH"
                    Return 50
                Case "Mkj"
                    Return 60
                Case "vxe"
                    Return 70
                Case "Tfi"
                    Return 80
                Case "Shd"
                    Return 90
                Case "Igt"
                    Return 400
                Case "Ihj"
                    Return 800
                Case "knh"
                    Return 200
                Case "ljr"
                    Return 500
                Case "xff"
                    Return 600
                Case "ODp"
                    Return 300
                Case "TlM"
                    Return 100
                Case "uRs"
                    Return 700
                Case "ODq"
                    Return 9000000
                Case "MkP"
                    Return 6000000
                Case "iIQ"
                    Return 4000000
                Case "JmR"
                    Return 9999999
                Case "XhT"
                    Return 5000000
                Case "xxe"
                    Return 8000000
                Case "NkO"
                    Return 7000000
                Case "pOn"
                    Return 2000000
                Case "NjM"
                    Return 1000000
                Case "ijL"
                    Return 3000000
                Case Else
                    Return Val(strChr)
            End Select
        End Function
        ''' <summary>
        ''' Turns each character of strKeyvalue into a number and concatenates the results, keeping
        ''' only a bounded number of rightmost characters.
        ''' </summary>
        Public Function getScramblekey(ByVal strKeyvalue As String, ByVal ModValue As Integer, ByVal keyno As Integer) As String
            Dim str1 As String = strKeyvalue
            Dim I As Integer
            Dim strTemp As String
            For I = 1 To Len(strKeyvalue)
                If Not IsNumeric(Mid(strKeyvalue, I, 1)) Then
                    ' Mod binds tighter than +, so a non-digit adds (99 Mod its character code) +
                    ' keyno; for "A" (65) with keyno 1 that is 34 + 1 = 35, and any character with
                    ' a code above 99 gives 99 + keyno.
                    strTemp &= 99 Mod Asc(Mid(strKeyvalue, I, 1)) + keyno
                Else
                    ' A digit reads two characters starting at I, so neighbouring digits overlap;
                    ' for "47" with ModValue 9 and keyno 1, 47 Mod 9 + 1 appends 3.
                    strTemp &= Val(Mid(strKeyvalue, I, 2)) Mod ModValue + keyno
                    ' Keeps the rightmost 14 characters when the trimmed input is 30 characters
                    ' long, otherwise 12; the cut is applied only at digit positions, so trailing
                    ' letters can leave the result longer.
                    If str1.Trim.Length = 30 Then
                        strTemp = IIf(Len(strTemp) > 14, Microsoft.VisualBasic.Right(strTemp, 14), strTemp)
                    Else
                        strTemp = IIf(Len(strTemp) > 12, Microsoft.VisualBasic.Right(strTemp, 12), strTemp)
                    End If
                End If
            Next
            ' An empty input skips the loop and returns Nothing, because strTemp is never
            ' assigned.
            Return strTemp
        End Function
        ''' <summary>
        ''' Works like getScramblekey, except that each digit position contributes a value folded
        ''' down to at most two digits.
        ''' </summary>
        Public Function getScramblekey_2018(ByVal strKeyvalue As String, ByVal ModValue As Integer, ByVal keyno As Integer) As String
            Dim I As Integer
            Dim strTemp As String = String.Empty
            Dim tempNo As String = String.Empty
            For I = 1 To Len(strKeyvalue)
                If Not IsNumeric(Mid(strKeyvalue, I, 1)) Then
                    strTemp &= 99 Mod Asc(Mid(strKeyvalue, I, 1)) + keyno
                Else
                    If Val(Mid(strKeyvalue, I, 2)) Mod ModValue = 7 Then
                        tempNo &= ModValue & keyno & I
                    Else
                        tempNo &= Val(Mid(strKeyvalue, I, 3)) Mod ModValue + keyno
                    End If
                    ' tempNo is not cleared between positions, so earlier output feeds the sum.
                    ' Digits are summed until two or fewer remain; starting empty, ModValue 9,
                    ' keyno 1 and "16" at position 3 give 16 Mod 9 = 7, so tempNo becomes "913"
                    ' and its digit sum is 13.
                    While tempNo.Length > 2
                        Dim tempStr As String = String.Empty
                        For Each ch As Char In tempNo
                            tempStr = Val(tempStr) + Val(ch)
                        Next
                        tempNo = tempStr
                    End While


                    strTemp += tempNo

                    If strKeyvalue.Trim.Length = 30 Then
                        strTemp = IIf(Len(strTemp) > 14, Microsoft.VisualBasic.Right(strTemp, 14), strTemp)
                    Else
                        strTemp = IIf(Len(strTemp) > 12, Microsoft.VisualBasic.Right(strTemp, 12), strTemp)
                    End If
                End If
            Next
            Return strTemp
        End Function
        ''' <summary>
        ''' This is the five-character variant, pairing positions (1, 2) through (9, 10) with mode
        ''' 0, so each pair's character is returned as it is.
        ''' </summary>
        Public Function generatingKey(ByVal str1 As String, ByVal str2 As String) As String
            Dim byComp As Integer
            Dim key As String
            Dim tmp1 As String = ""
            Dim strCiper, str1Cnt, str2Cnt, str3Cnt, str4Cnt As String
            For byComp = 4 To Len(str2) - 3 Step 3
                tmp1 &= Me.getNumber(Mid(str2, byComp + 1, 3))
            Next
            key = str1
            strCiper = Me.getFirstGeneratedKey(Mid(str1, 1, 1), Mid(str2, 2, 1), 0)
            str1Cnt = Me.getFirstGeneratedKey(Mid(str1, 3, 1), Mid(str2, 4, 1), 0)
            str2Cnt = Me.getFirstGeneratedKey(Mid(str1, 5, 1), Mid(str2, 6, 1), 0)
            str3Cnt = Me.getFirstGeneratedKey(Mid(str1, 7, 1), Mid(str2, 8, 1), 0)
            str4Cnt = Me.getFirstGeneratedKey(Mid(str1, 9, 1), Mid(str2, 10, 1), 0)
            Return String.Concat(New String() {strCiper, str1Cnt, str2Cnt, str3Cnt, str4Cnt})
        End Function
        ''' <summary>
        ''' When IsNumeric accepts both single characters, their character codes are added, 33 is
        ''' subtracted and the total becomes one character; "1" (49) and "2" (50) give 66, which is
        ''' "B". In every other case the key stays empty.
        ''' </summary>
        Public Function getFirstGeneratedKey(ByVal str1 As String, ByVal str2 As String, Optional ByVal i As Integer = 0) As String
            Dim strTempKey As String
            Dim strTempFinalKey As String
            Dim valTmp2 As String

            strTempKey = ""
            valTmp2 = ""
            If (IsNumeric(str1) = True) And (IsNumeric(str2) = True) Then
                str1 = Asc(str1) + Asc(str2) - 33
                strTempKey = Chr(str1)

            ElseIf ((IsNumeric(str1)) And (IsNumeric(str2))) Then
                str1 = Val(str1) + Val(str2)
                If CDbl(Trim(Len(strTempKey))) > 6 Then
                    strTempKey = CStr(Val(Mid(valTmp2, 9, 5)) + Val(Mid(valTmp2, 14, 5)))
                End If
            ElseIf ((IsNumeric(str1)) And (IsNumeric(str2) = True)) Then
                strTempKey = getNumberToAlpha(str2)


            ElseIf ((IsNumeric(str1) = True) And IsNumeric(str2)) Then
                strTempKey = Int(Val(str2) * Asc(str1) / 10)

            End If
            ' Modes 2 and 3 would turn a numeric key into Chr(64 + value), so 1 becomes "A"; the
            ' callers in this class pass 0 or 1, so they get the key back unchanged.
            If i = 2 Or i = 3 Then
                If IsNumeric(strTempKey) Then
                    strTempFinalKey = Chr(64 + Val(strTempKey))
                Else
                    strTempFinalKey = strTempKey
                End If
            Else
                strTempFinalKey = strTempKey
            End If
            Return strTempFinalKey
        End Function
        ''' <summary>
        ''' Follows the same pairing rule as getFirstGeneratedKey; only the mode 2 and 3 mapping
        ''' differs, adding 100 instead of 64, so 1 becomes "e".
        ''' </summary>
        Public Function getFirstGeneratedKey_2018(ByVal str1 As String, ByVal str2 As String, Optional ByVal i As Integer = 0) As String
            Dim strTempKey As String = String.Empty
            Dim strTempStr As String = String.Empty
            Dim strTempFinalKey As String
            Dim valTmp As String = String.Empty
            Dim valTmp2 As String = String.Empty

            strTempKey = String.Empty
            strTempFinalKey = String.Empty
            If (IsNumeric(str1) = True) And (IsNumeric(str2) = True) Then
                str1 = Asc(str1) + Asc(str2) - 33
                strTempKey = Chr(str1)

            ElseIf ((IsNumeric(str1)) And (IsNumeric(str2))) Then
                str1 = Val(str1) + Val(str2)
                While CDbl(Trim(Len(strTempKey))) > 9
                    strTempKey = CStr(Val(Mid(strTempKey, 5, 4)) + Val(Mid(strTempKey, 10, 4)))
                End While
            ElseIf ((IsNumeric(str1)) And (IsNumeric(str2) = True)) Then
                strTempKey = getNumberToAlpha_2018(str2)


            ElseIf ((IsNumeric(str1) = True) And IsNumeric(str2)) Then
                strTempKey = Int(Val(str2) * Asc(str1) / 10)

            End If
            If i = 2 Or i = 3 Then
                If IsNumeric(strTempKey) Then
                    strTempFinalKey = Chr(100 + Val(strTempKey))
                Else
                    strTempFinalKey = strTempKey
                End If
            Else
                strTempFinalKey = strTempKey
            End If
            Return strTempFinalKey
        End Function
        ''' <summary>
        ''' Upper-cases the input and maps it to one of the codes getNumber accepts; input that
        ''' matches no case returns Nothing.
        ''' </summary>
        Public Function getNumberToAlpha(ByVal str As String) As String
            Select Case UCase(str)
                Case "AOP"
                    Return "qlr"
                Case "BOM"
                    Return "obW"
                Case "BOS"
                    Return "Hfd"
                Case "COL"
                    Return "obW"
                Case "COM"
                    Return "Sgs"
                Case "COP"
                    Return "InH"
                Case "DOM"
                    Return "lkM"
                Case "EOL"
                    Return "obW"
                Case "EOM"
                    Return "qlr"
                Case "FOM"
                    Return "Sgs"
                Case "GOM"
                    Return "kjH"
            End Select
        End Function

        ''' <summary>
        ''' Returns True only when the final value is NO1. The registry value is the starting point,
        ''' and an existing settings file overrides it: "Eval" becomes NO1, while "NO" or any other
        ''' text becomes YES.
        ''' </summary>
        Public Function CheckMultiUser() As Boolean
            Dim regKey As RegistryKey
            regKey = Registry.CurrentUser
            Dim temsss As String = ""
            Dim path As String = ""
            ' A missing key or value lands in the empty Catch, leaving temsss empty and the result
            ' False unless a settings file changes it.
            Try
                regKey = regKey.OpenSubKey("Software\OBVOLIA\AccountingPro")
                temsss = regKey.GetValue("MultiUesmyh")
            Catch
            End Try
            path = ""
            ' Falls back to the Windows folder through the Scripting runtime when the shared
            ' application-data path is blank.
            path = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            If Trim(path) = "" Or path = Nothing Then
                Dim fso As New Scripting.FileSystemObject
                path = fso.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder).Path.ToString
            End If
            ' Either file being present enables the XML step. The shared-folder file is tried
            ' first, and APPSET.XML in the startup folder is loaded only if that first load
            ' throws.
            If System.IO.File.Exists(path & "\RegisterEasy\Setting.xml") = True Or System.IO.File.Exists(Application.StartupPath & "\APPSET.XML") = True Then
                Dim xmlD As New XmlDocument
                ' Clearing the resolver stops the load from fetching external DTDs or entities.
                xmlD.XmlResolver = Nothing
                Try
                    xmlD.Load(path & "\RegisterEasy\Setting.xml")
                Catch ex As Exception
                    If System.IO.File.Exists(Application.StartupPath & "\APPSET.XML") = True Then
                        xmlD.Load(Application.StartupPath & "\APPSET.XML")
                    End If
                End Try
                Dim xmlnodelist As XmlNodeList = xmlD.GetElementsByTagName("MultiEnableMode")
                ' Only the first MultiEnableMode element is read, and its text replaces the
                ' registry value entirely.
                temsss = xmlnodelist(0).InnerText
                If temsss = "NO" Then
                    temsss = "YES"
                    ' Registry write failures are swallowed, so the result depends only on temsss
                    ' and not on whether the write succeeded.
                    Try
                        regKey = regKey.OpenSubKey("Software\OBVOLIA\AccountingPro")
                        regKey.SetValue("MultiUesmyh", "YES")
                    Catch ex As Exception

                    End Try
                ElseIf temsss = "Eval" Then
                    temsss = "NO1"
                    Try
                        regKey = regKey.OpenSubKey("Software\OBVOLIA\AccountingPro")
                        regKey.SetValue("MultiUesmyh", "NO1")
                    Catch ex As Exception

                    End Try
                Else
                    temsss = "YES"
                    Try
                        regKey = regKey.OpenSubKey("Software\OBVOLIA\AccountingPro")
                        regKey.SetValue("MultiUesmyh", "YES")
                    Catch ex As Exception

                    End Try
                End If
            End If

            If temsss = "NO1" Then
                CheckMultiUser = True
            Else
                CheckMultiUser = False
            End If

        End Function

        ''' <summary>
        ''' Returns Nothing, the default value of an unassigned String local.
        ''' </summary>
        Private Function ReturnEmptyString(ByVal i As String) As String
            Dim str2 As String
            Return str2
        End Function
    End Class
End Class
End Namespace
