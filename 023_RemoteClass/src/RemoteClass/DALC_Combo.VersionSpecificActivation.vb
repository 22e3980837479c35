' Checks activation for several product years and recovers an activation key. Every method follows
' the same pattern. It reads a value from an HKEY_CURRENT_USER key, then looks for an actid file
' beside the executable or, failing that, under the Windows system32 folder. When a file is found,
' its contents replace the registry value. The CheckSettings methods compare a ten-character id
' with the caller's key. The GetActKey methods take a 25-character CD id, keep its first nine
' characters in Glb_CDKey and pass three decrypted slices to Decrypt_TripleDES. All of them write
' the shared fields ActId, CDId and fso, so a call overwrites what an earlier call left there.
Imports Microsoft.VisualBasic
Imports Scripting
Imports System.Data.SqlClient
Imports System.Data.DataSet
Imports System.Data
Imports System.IO
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports RegistrationCommn


Namespace RemoteClass
Partial Public Class DALC_Combo
    Partial Public Class Database_Setup
        Inherits GetRemotClassObject

#Region "Version Specifics"
        ''' <summary>
        ''' Checks the 2010 activation: the registry key and the .bjf file under the same OBRITIA
        ''' path. Returns True only when the stored id equals GActKey; 0 and 1 convert to False and
        ''' True.
        ''' </summary>
        Public Function CheckSettings2010(ByVal GActKey As String) As Boolean
            Dim reg As Microsoft.Win32.RegistryKey
            Dim ReadFile As StreamReader
            Dim OneFolder As Scripting.Folder
            Dim ReadText As String
            ' CreateSubKey opens the key and creates it if it is absent, so GetValue yields
            ' Nothing rather than failing when no actid value was stored. Any exception is
            ' swallowed, and ActId then keeps whatever an earlier call left in it.
            Try
                reg = Microsoft.Win32.Registry.CurrentUser
                reg = reg.CreateSubKey("Software\OBRITIA\Combo\ActKey")
                ActId = reg.GetValue("actid")
            Catch ex As Exception
            End Try
            Try
                ' The file branches below set fso to Nothing when they finish, so this method
                ' builds its own FileSystemObject here before using it.
                fso = New Scripting.FileSystemObject
                OneFolder = fso.GetSpecialFolder(SpecialFolderConst.WindowsFolder)
            Catch ex As Exception
            End Try
            ' The registry value only decides which offset is used for the system32 copy. Whenever
            ' a file is read, its slice overwrites ActId, so the registry id survives only when
            ' neither .bjf file exists.
            If ActId <> Nothing Then
                If Not System.IO.File.Exists(Application.StartupPath & "\actid" & ".bjf") Then
                    If fso.FileExists(OneFolder.ShortPath & "\system32\actid.bjf") Then
                        Dim afile As Scripting.TextStream = fso.OpenTextFile(OneFolder.ShortPath & "\system32\actid.bjf", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                        ReadFile = New StreamReader(OneFolder.ShortPath & "\system32\actid.bjf")
                        ' ReadLine strips line endings, so the lines are joined end to end. A file
                        ' holding "ABC" and "DEF" on two lines gives ReadText "ABCDEF", and the
                        ' Mid offsets below count across that joined text.
                        Do While ReadFile.Peek <> -1
                            ReadText = ReadText & ReadFile.ReadLine()
                        Loop
                        ' Mid is 1-based, so this takes characters 1 to 10, whereas the other 2010
                        ' paths take characters 14 to 23. A text shorter than the start position
                        ' yields an empty string.
                        ActId = Mid(ReadText, 1, 10)
                        ' Passing True overwrites any startup-folder copy. The next call then
                        ' finds the local file and reads it from offset 14 instead of 1.
                        System.IO.File.Copy(OneFolder.ShortPath & "\system32\actid.bjf", Application.StartupPath & "\actid" & ".bjf", True)
                        ReadFile.Close()
                        ReadFile.Dispose()
                        fso = Nothing
                    End If
                    fso = Nothing
                Else
                    Dim afile As Scripting.TextStream = fso.OpenTextFile(Application.StartupPath & "\actid" & ".bjf", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                    ReadFile = New StreamReader(Application.StartupPath & "\actid" & ".bjf")
                    Do While ReadFile.Peek <> -1
                        ReadText = ReadText & ReadFile.ReadLine()
                    Loop
                    ' This takes characters 14 to 23. A 30-character text gives positions 14
                    ' through 23, and a 20-character text gives only 14 through 20.
                    ActId = Mid(ReadText, 14, 10)
                    ReadFile.Close()
                    ReadFile.Dispose()
                    fso = Nothing
                End If
            Else
                ' With no registry value, the system32 copy is read from offset 14, unlike the
                ' registry-present branch above, which reads it from offset 1.
                If Not System.IO.File.Exists(Application.StartupPath & "\actid" & ".bjf") Then
                    If fso.FileExists(OneFolder.ShortPath & "\system32\actid.bjf") Then
                        Dim afile As Scripting.TextStream = fso.OpenTextFile(OneFolder.ShortPath & "\system32\actid.bjf", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                        ReadFile = New StreamReader(OneFolder.ShortPath & "\system32\actid.bjf")
                        Do While ReadFile.Peek <> -1
                            ReadText = ReadText & ReadFile.ReadLine()
                        Loop
                        System.IO.File.Copy(OneFolder.ShortPath & "\system32\actid.bjf", Application.StartupPath & "\actid" & ".bjf", True)
                        ReadFile.Dispose()
                        ActId = Mid(ReadText, 14, 10)
                        fso = Nothing
                    End If
                Else
                    Dim afile As Scripting.TextStream = fso.OpenTextFile(Application.StartupPath & "\actid" & ".bjf", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                    ReadFile = New StreamReader(Application.StartupPath & "\actid" & ".bjf")
                    Do While ReadFile.Peek <> -1
                        ReadText = ReadText & ReadFile.ReadLine()
                    Loop
                    ReadFile.Dispose()
                    ActId = Mid(ReadText, 14, 10)
                    fso = Nothing
                End If
            End If
            If ActId = Nothing Then
                Return 0
            End If
            ' The file paths keep at most ten characters. A GActKey longer than ten characters can
            ' therefore match only an id that came from the registry, and a shorter slice never
            ' matches a ten-character key.
            If ActId <> GActKey Then
                Return 0
            Else
                Return 1
            End If
        End Function
        ''' <summary>
        ''' The 2009 variant uses the Norrorio\Combo registry key and .mdl files, and reads the id
        ''' from character 1 in both copies.
        ''' </summary>
        Public Function CheckSettings2009(ByVal GActKey As String) As Boolean
            Dim reg As Microsoft.Win32.RegistryKey
            Dim ReadFile As StreamReader
            Dim OneFolder As Scripting.Folder
            Dim ReadText As String
            ' The same swallowed-exception rule applies here: a failed registry read leaves ActId
            ' as the previous call set it.
            Try
                reg = Microsoft.Win32.Registry.CurrentUser
                reg = reg.CreateSubKey("Software\Norrorio\Combo\ActKey")
                ActId = reg.GetValue("actid")
            Catch ex As Exception
            End Try
            Try
                fso = New Scripting.FileSystemObject
                OneFolder = fso.GetSpecialFolder(SpecialFolderConst.WindowsFolder)
            Catch ex As Exception
            End Try
            ' Unlike CheckSettings2010, all four paths here take characters 1 to 10. The registry
            ' value therefore does not change which part of the file is read, and it survives only
            ' when neither .mdl file exists.
            If ActId <> Nothing Then
                If Not System.IO.File.Exists(Application.StartupPath & "\actid" & ".mdl") Then
                    If fso.FileExists(OneFolder.ShortPath & "\system32\actid.mdl") Then
                        Dim afile As Scripting.TextStream = fso.OpenTextFile(OneFolder.ShortPath & "\system32\actid.mdl", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                        ReadFile = New StreamReader(OneFolder.ShortPath & "\system32\actid.mdl")
                        Do While ReadFile.Peek <> -1
                            ReadText = ReadText & ReadFile.ReadLine()
                        Loop
                        ' The system32 file is copied to the startup folder with overwrite on, so
                        ' later calls take the local-file branch.
                        System.IO.File.Copy(OneFolder.ShortPath & "\system32\actid.mdl", Application.StartupPath & "\actid" & ".mdl", True)
                        ReadFile.Dispose()
                        fso = Nothing
                        ActId = Mid(ReadText, 1, 10)
                    End If
                    fso = Nothing
                Else
                    Dim afile As Scripting.TextStream = fso.OpenTextFile(Application.StartupPath & "\actid" & ".mdl", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                    ReadFile = New StreamReader(Application.StartupPath & "\actid" & ".mdl")
                    Do While ReadFile.Peek <> -1
                        ReadText = ReadText & ReadFile.ReadLine()
                    Loop
                    ReadFile.Dispose()
                    fso = Nothing
                    ActId = Mid(ReadText, 1, 10)
                End If
            Else
                If Not System.IO.File.Exists(Application.StartupPath & "\actid" & ".mdl") Then
                    If fso.FileExists(OneFolder.ShortPath & "\system32\actid.mdl") Then
                        Dim afile As Scripting.TextStream = fso.OpenTextFile(OneFolder.ShortPath & "\system32\actid.mdl", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                        ReadFile = New StreamReader(OneFolder.ShortPath & "\system32\actid.mdl")
                        Do While ReadFile.Peek <> -1
                            ReadText = ReadText & ReadFile.ReadLine()
                        Loop
                        System.IO.File.Copy(OneFolder.ShortPath & "\system32\actid.mdl", Application.StartupPath & "\actid" & ".mdl", True)
                        ReadFile.Dispose()
                        ActId = Mid(ReadText, 1, 10)
                        fso = Nothing
                    End If
                Else
                    Dim afile As Scripting.TextStream = fso.OpenTextFile(Application.StartupPath & "\actid" & ".mdl", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                    ReadFile = New StreamReader(Application.StartupPath & "\actid" & ".mdl")
                    Do While ReadFile.Peek <> -1
                        ReadText = ReadText & ReadFile.ReadLine()
                    Loop
                    ReadFile.Dispose()
                    ActId = Mid(ReadText, 1, 10)
                    fso = Nothing
                End If
            End If
            If ActId = Nothing Then
                Return 0
            End If
            If ActId <> GActKey Then
                Return 0
            Else
                Return 1
            End If
        End Function
        ''' <summary>
        ''' The 2008 variant uses Norrorio\ActKey, with no Combo level, and .md2 files. Unlike the
        ''' other methods it does not create a FileSystemObject and uses whatever fso holds.
        ''' </summary>
        Public Function CheckSettings2008(ByVal GActKey As String) As Boolean
            Dim reg As Microsoft.Win32.RegistryKey
            Dim ReadFile As StreamReader
            Dim OneFolder As Scripting.Folder
            Dim ReadText As String
            Try
                reg = Microsoft.Win32.Registry.CurrentUser
                reg = reg.CreateSubKey("Software\Norrorio\ActKey")
                ActId = reg.GetValue("actid")
            Catch ex As Exception
            End Try
            Try
                OneFolder = fso.GetSpecialFolder(SpecialFolderConst.WindowsFolder)
            Catch ex As Exception
            End Try
            ' As in CheckSettings2009, every path reads characters 1 to 10. When only the system32
            ' file exists, it is both read and copied beside the executable before ActId is set
            ' from it.
            If ActId <> Nothing Then
                If Not System.IO.File.Exists(Application.StartupPath & "\actid" & ".md2") Then
                    If fso.FileExists(OneFolder.ShortPath & "\system32\actid.md2") Then
                        Dim afile As Scripting.TextStream = fso.OpenTextFile(OneFolder.ShortPath & "\system32\actid.md2", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                        ReadFile = New StreamReader(OneFolder.ShortPath & "\system32\actid.md2")
                        Do While ReadFile.Peek <> -1
                            ReadText = ReadText & ReadFile.ReadLine()
                        Loop
                        System.IO.File.Copy(OneFolder.ShortPath & "\system32\actid.md2", Application.StartupPath & "\actid" & ".md2", True)
                        fso = Nothing
                        ReadFile.Close()
                        ReadFile.Dispose()
                        ActId = Mid(ReadText, 1, 10)
                    End If
                Else
                    Dim afile As Scripting.TextStream = fso.OpenTextFile(Application.StartupPath & "\actid" & ".md2", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                    ReadFile = New StreamReader(Application.StartupPath & "\actid" & ".md2")
                    Do While ReadFile.Peek <> -1
                        ReadText = ReadText & ReadFile.ReadLine()
                    Loop
                    fso = Nothing
                    ReadFile.Close()
                    ReadFile.Dispose()
                    ActId = Mid(ReadText, 1, 10)
                End If
            Else
                If Not System.IO.File.Exists(Application.StartupPath & "\actid" & ".md2") Then
                    If fso.FileExists(OneFolder.ShortPath & "\system32\actid.md2") Then
                        Dim afile As Scripting.TextStream = fso.OpenTextFile(OneFolder.ShortPath & "\system32\actid.md2", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                        ReadFile = New StreamReader(OneFolder.ShortPath & "\system32\actid.md2")
                        Do While ReadFile.Peek <> -1
                            ReadText = ReadText & ReadFile.ReadLine()
                        Loop
                        System.IO.File.Copy(OneFolder.ShortPath & "\system32\actid.md2", Application.StartupPath & "\actid" & ".md2", True)
                        ActId = Mid(ReadText, 1, 10)
                        fso = Nothing
                        ReadFile.Close()
                        ReadFile.Dispose()
                    End If
                Else
                    Dim afile As Scripting.TextStream = fso.OpenTextFile(Application.StartupPath & "\actid" & ".md2", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                    ReadFile = New StreamReader(Application.StartupPath & "\actid" & ".md2")
                    Do While ReadFile.Peek <> -1
                        ReadText = ReadText & ReadFile.ReadLine()
                    Loop
                    ActId = Mid(ReadText, 1, 10)
                    fso = Nothing
                    ReadFile.Close()
                    ReadFile.Dispose()
                End If
            End If
            ' ActId remains set on the class after this method returns, so other code reading the
            ' field sees the last id read by whichever CheckSettings method ran.
            If ActId = Nothing Then
                Return 0
            End If
            If ActId <> GActKey Then
                Return 0
            Else
                Return 1
            End If
        End Function

#End Region
        ''' <summary>
        ''' Reads a 25-character CD id from the Norrorio\Combo\Value registry value or from an
        ''' actid.md3 file, and stores its first nine characters in Glb_CDKey. It then returns the
        ''' Decrypt_TripleDES result built from three decrypted slices of that id. A file, when
        ''' found, replaces the registry value, and the system32 copy is read only when no
        ''' startup-folder copy exists.
        ''' </summary>
        Public Function GetActKey2011() As String
            Dim reg As Microsoft.Win32.RegistryKey
            Dim CDAcr, CDPath, BKUPStatus As String
            Dim ReadFile As StreamReader
            Dim OneFolder As Scripting.Folder
            Dim ReadText As String
            ' ConAct supplies both the per-field Decrypt calls and the final Decrypt_TripleDES
            ' call, and a new instance is made for each call of this method.
            Dim ConAct As New RegistrationCommn.Class1
            Try
                reg = Microsoft.Win32.Registry.CurrentUser
                reg = reg.CreateSubKey("Software\Norrorio\Combo\Value")
                CDId = reg.GetValue("CDId")
            Catch ex As Exception
            End Try
            Try
                fso = New Scripting.FileSystemObject
                OneFolder = fso.GetSpecialFolder(SpecialFolderConst.WindowsFolder)
            Catch ex As Exception
            End Try
            ' Unlike the CheckSettings methods, this method does not branch on whether the
            ' registry held a value; a file is preferred whenever one is present.
            If Not System.IO.File.Exists(Application.StartupPath & "\actid.md3") Then
                If fso.FileExists(OneFolder.ShortPath & "\system32\actid.md3") Then
                    Dim afile As Scripting.TextStream = fso.OpenTextFile(OneFolder.ShortPath & "\system32\actid.md3", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                    ReadFile = New StreamReader(OneFolder.ShortPath & "\system32\actid.md3")
                    Do While ReadFile.Peek <> -1
                        ReadText = ReadText & ReadFile.ReadLine()
                    Loop
                    ' This keeps at most 25 characters of the joined text. A shorter file keeps
                    ' all of it, which in turn shortens or empties the slices taken at positions
                    ' 14, 18 and 24.
                    CDId = Mid(ReadText, 1, 25)
                    fso = Nothing
                    ReadFile.Close()
                    ReadFile.Dispose()
                    ' The reader is closed and disposed before File.Copy runs, so this method no
                    ' longer has the source file open when the copy is made.
                    System.IO.File.Copy(OneFolder.ShortPath & "\system32\actid.md3", Application.StartupPath & "\actid" & ".md3", True)
                End If
            Else
                Dim afile As Scripting.TextStream = fso.OpenTextFile(Application.StartupPath & "\actid" & ".md3", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                ReadFile = New StreamReader(Application.StartupPath & "\actid" & ".md3")
                Do While ReadFile.Peek <> -1
                    ReadText = ReadText & ReadFile.ReadLine()
                Loop
                CDId = Mid(ReadText, 1, 25)
            End If
            ' Glb_CDKey receives characters 1 to 9 of the id and is set before any decryption,
            ' whichever branch follows.
            Glb_CDKey = Mid(CDId, 1, 9)
            ' Left takes one character, so Val yields a whole number from 0 to 9, or 0 for a
            ' non-digit. A first character of 0 to 8, or any non-digit, therefore selects this
            ' branch, which passes 2 as the third Decrypt argument.
            If Val(Left(CDId, 1)) >= 0 And Val(Left(CDId, 1)) < 9 Then
                ' The id is cut into fixed fields: characters 14-16, 18-22 and 24. Characters 10
                ' to 13, 17, 23 and 25 are not read here. The last Decrypt argument equals each
                ' field's length: 3, 5 and 1.
                CDAcr = ConAct.Decrypt(Mid(CDId, 14, 3), 256, 2, 0, 3)
                ' For a 25-character id, Mid(CDId, 18, 5) returns positions 18, 19, 20, 21 and 22.
                CDPath = ConAct.Decrypt(Mid(CDId, 18, 5), 256, 2, 0, 5)
                BKUPStatus = ConAct.Decrypt(Mid(CDId, 24, 1), 256, 2, 0, 1)
                ' The three decrypted fields are passed in the same order in which they appear in
                ' the id.
                Return ConAct.Decrypt_TripleDES(CDAcr, CDPath, BKUPStatus)
            ElseIf Val(Left(CDId, 1)) >= 9.18 And Val(Left(CDId, 1)) < 18.27 Then
                ' This branch differs from the first only in passing 3 instead of 2 as the third
                ' Decrypt argument for each field.
                CDAcr = ConAct.Decrypt(Mid(CDId, 14, 3), 256, 3, 0, 3)
                CDPath = ConAct.Decrypt(Mid(CDId, 18, 5), 256, 3, 0, 5)
                BKUPStatus = ConAct.Decrypt(Mid(CDId, 24, 1), 256, 3, 0, 1)
                Return ConAct.Decrypt_TripleDES(CDAcr, CDPath, BKUPStatus)
            ElseIf Val(Left(CDId, 1)) >= 18.28 And Val(Left(CDId, 1)) < 27.36 Then
                ' This branch differs from the first only in passing 4 instead of 2 as the third
                ' Decrypt argument.
                CDAcr = ConAct.Decrypt(Mid(CDId, 14, 3), 256, 4, 0, 3)
                CDPath = ConAct.Decrypt(Mid(CDId, 18, 5), 256, 4, 0, 5)
                BKUPStatus = ConAct.Decrypt(Mid(CDId, 24, 1), 256, 4, 0, 1)
                Return ConAct.Decrypt_TripleDES(CDAcr, CDPath, BKUPStatus)
            End If
        End Function
        ''' <summary>
        ''' The 2010 variant reads the OBRITIA key and the same .bjf files that CheckSettings2010
        ''' uses. Those files therefore hold the CD id at characters 1-25 as well as the activation
        ''' id.
        ''' </summary>
        Public Function GetActKey2010() As String
            Dim reg As Microsoft.Win32.RegistryKey
            Dim CDAcr, CDPath, BKUPStatus As String
            Dim ReadFile As StreamReader
            Dim OneFolder As Scripting.Folder
            Dim ReadText As String
            Dim ConAct As New RegistrationCommn.Class1
            ' The CDId value is read from the same OBRITIA\Combo\ActKey key that holds actid, not
            ' from the Norrorio\Combo\Value key that GetActKey2011 uses.
            Try
                reg = Microsoft.Win32.Registry.CurrentUser
                reg = reg.CreateSubKey("Software\OBRITIA\Combo\ActKey")
                CDId = reg.GetValue("CDId")
            Catch ex As Exception
            End Try
            Try
                fso = New Scripting.FileSystemObject
                OneFolder = fso.GetSpecialFolder(SpecialFolderConst.WindowsFolder)
            Catch ex As Exception
            End Try
            ' The flow matches GetActKey2011: the startup-folder .bjf is preferred, and the
            ' system32 copy is read and copied across only when the local file is missing.
            If Not System.IO.File.Exists(Application.StartupPath & "\actid" & ".bjf") Then
                If fso.FileExists(OneFolder.ShortPath & "\system32\actid.bjf") Then
                    Dim afile As Scripting.TextStream = fso.OpenTextFile(OneFolder.ShortPath & "\system32\actid.bjf", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                    ReadFile = New StreamReader(OneFolder.ShortPath & "\system32\actid.bjf")
                    Do While ReadFile.Peek <> -1
                        ReadText = ReadText & ReadFile.ReadLine()
                    Loop
                    ' Characters 1 to 25 become CDId. CheckSettings2010 reads this same text for
                    ' the activation id, at offset 1 or 14 depending on its path.
                    CDId = Mid(ReadText, 1, 25)
                    fso = Nothing
                    ReadFile.Close()
                    ReadFile.Dispose()
                    System.IO.File.Copy(OneFolder.ShortPath & "\system32\actid.bjf", Application.StartupPath & "\actid" & ".bjf", True)
                End If
            Else
                Dim afile As Scripting.TextStream = fso.OpenTextFile(Application.StartupPath & "\actid" & ".bjf", Scripting.IOMode.ForWriting, True, Scripting.Tristate.TristateUseDefault)
                ReadFile = New StreamReader(Application.StartupPath & "\actid" & ".bjf")
                Do While ReadFile.Peek <> -1
                    ReadText = ReadText & ReadFile.ReadLine()
                Loop
                CDId = Mid(ReadText, 1, 25)
            End If
            ' As in GetActKey2011, characters 1 to 9 go to Glb_CDKey before decryption.
            Glb_CDKey = Mid(CDId, 1, 9)
            ' The digit test is the same as in GetActKey2011. A first character of 0 to 8, or any
            ' non-digit, uses arguments identical to that method's first branch.
            If Val(Left(CDId, 1)) >= 0 And Val(Left(CDId, 1)) < 9 Then
                CDAcr = ConAct.Decrypt(Mid(CDId, 14, 3), 256, 2, 0, 3)
                CDPath = ConAct.Decrypt(Mid(CDId, 18, 5), 256, 2, 0, 5)
                BKUPStatus = ConAct.Decrypt(Mid(CDId, 24, 1), 256, 2, 0, 1)
                Return ConAct.Decrypt_TripleDES(CDAcr, CDPath, BKUPStatus)
            ElseIf Val(Left(CDId, 1)) >= 9.11 And Val(Left(CDId, 1)) < 18.22 Then
                ' Here the arguments differ per field, not only in the third value. The
                ' three-character and one-character fields use 262, 3, 3, while the five-character
                ' field uses 265, 6, 6.
                CDAcr = ConAct.Decrypt(Mid(CDId, 14, 3), 262, 3, 3, 3)
                CDPath = ConAct.Decrypt(Mid(CDId, 18, 5), 265, 6, 6, 5)
                BKUPStatus = ConAct.Decrypt(Mid(CDId, 24, 1), 262, 3, 3, 1)
                Return ConAct.Decrypt_TripleDES(CDAcr, CDPath, BKUPStatus)
            End If
        End Function
    End Class
End Class
End Namespace
