' Checks the three activation codes typed on the registration form against codes built from the CD
' key and the computer ID, in several variants of the same procedure, and records the registration
' when they match. Each SaveSettingCombo method picks three scramble strings from the numeric
' range of cdkey1. It then splits a fixed-length form of txtCompID into three chunks, scrambles
' each chunk, and combines chunk n with scramble string n into an expected code that is compared
' with txtCode n. On a full match it sets Me.Tag to "Ok", calls the matching registry-save
' routine, stores the joined CD key in Glb_cdKey, calls WriteFilePath and raises a set of permit
' flags; otherwise it returns False. strReg1..3 and key1..3 are not declared in these methods, so
' every call overwrites those shared values. RenameDLLNames2013 separately copies two DLLs to new
' names, loads them and deletes the originals.
Imports System.IO
Partial Friend Class frmRegistration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when all three entered codes match. It returns False on a mismatch, and
    ''' also after a logged exception, because the Boolean result is then never assigned. It works
    ''' like SaveSettingCombo2018, with a 19-character ID and the _2018 helpers, but checks one
    ''' extra range first.
    ''' </summary>
    Private Function SaveSettingCombo2022() As Boolean
        Try
            ' If cdkey1 falls in none of the ranges below, these three strings stay unassigned
            ' (Nothing) and are passed on that way to the key generator.
            Dim strSc1, strSc2, strSc3 As String

            ' Val reads the leading digits, and non-numeric text gives 0, which fits no range. The
            ' branches are tested in order and the first match wins. For example, 882000 fails
            ' 891901–899999 and takes 881900–883399 with the pairs (9,5791), (7,412) and
            ' (NoofClient,32). The third string always depends on NoofClient, so the third code
            ' changes with the client count.
            If (Val(cdkey1.Text) >= 891901 And Val(cdkey1.Text) < 900000) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 9, 5791)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 7, 412)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 32)
            ElseIf (Val(cdkey1.Text) >= 881900 And Val(cdkey1.Text) < 883400) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 9, 5791)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 7, 412)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 32)
            ElseIf (Val(cdkey1.Text) >= 880800 And Val(cdkey1.Text) < 881900) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 3, 8561)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 9, 592)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 75)
            ElseIf (Val(cdkey1.Text) >= 879900 And Val(cdkey1.Text) < 880800) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 8, 4983)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 6, 738)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 84)
            ElseIf (Val(cdkey1.Text) >= 884800 And Val(cdkey1.Text) < 887000) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 7, 9716)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 6, 884)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 73)
            ElseIf (Val(cdkey1.Text) >= 887800 And Val(cdkey1.Text) < 890000) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 5, 8365)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 9, 857)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 65)
            End If

            ' Mid takes three 6-character chunks at positions 1–6, 7–12 and 13–18, so the 19th
            ' character never affects the codes. If comID is shorter, Mid returns shorter or empty
            ' chunks instead of failing.
            Dim comID As String = makeString19Charlong(txtCompID.Text)

            strReg1 = Mid(comID, 1, 6)
            strReg2 = Mid(comID, 7, 6)
            strReg3 = Mid(comID, 13, 6)

            ' All three chunks are scrambled with the same fixed arguments (7, 0), so the three
            ' codes differ only through their chunk and their strSc value.
            strReg1 = getScramblekey_2018(strReg1, 7, 0)
            strReg2 = getScramblekey_2018(strReg2, 7, 0)
            strReg3 = getScramblekey_2018(strReg3, 7, 0)

            ' The pairing is positional: chunk 1 with strSc1, and so on. Swapping an argument pair
            ' would change which entered box each code must match.
            key1 = generatingKey6Combo_2018(strReg1, strSc1)
            key2 = generatingKey6Combo_2018(strReg2, strSc2)
            key3 = generatingKey6Combo_2018(strReg3, strSc3)

            ' Blank generated keys are rejected first, so three empty text boxes can never match
            ' three empty results. VB And does not short-circuit, so every operand is evaluated.
            If Trim(key1) <> "" And Trim(key2) <> "" And Trim(key3) <> "" Then
                ' The comparison ignores case and surrounding spaces, so " ab12x " typed in a box
                ' matches a generated "AB12X". All three boxes must match; one wrong box fails the
                ' whole check.
                If UCase(Trim(key1)) = UCase(Trim(txtCode1.Text)) And UCase(Trim(key2)) = UCase(Trim(txtCode2.Text)) And UCase(Trim(key3)) = UCase(Trim(txtCode3.Text)) Then
                    ' Me.Tag is set before any saving happens, so the caller can read the form's
                    ' Tag to learn that the codes matched.
                    Me.Tag = "Ok"

                    SaveRegistrySettingsCombo2022()

                    ' The three CD key boxes are joined with hyphens; for example "882000", "1234"
                    ' and "5678" give "882000-1234-5678". This global is assigned before
                    ' WriteFilePath runs.
                    Glb_cdKey = cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text
                    WriteFilePath()

                    ' Twelve permit flags, from 20072008 through 20182019, are raised here; the
                    ' same set is raised by SaveSettingCombo2018.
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

                    SaveSettingCombo2022 = True
                    Exit Function
                End If
            End If
            ' Reached when any generated key is blank or any entered code differs.
            SaveSettingCombo2022 = False
        Catch ex As Exception
            ' After logging, the function ends with its default result of False.
            CreateLog(ex.Message, "Registration", "SaveSettingCombo2018")
        End Try
    End Function
    ''' <summary>
    ''' Same steps as SaveSettingCombo2022, with the same constants per range, except that the
    ''' 891901–899999 range is absent and SaveRegistrySettingsCombo2018 is called on success.
    ''' </summary>
    Private Function SaveSettingCombo2018() As Boolean
        Try
            Dim strSc1, strSc2, strSc3 As String

            If (Val(cdkey1.Text) >= 881900 And Val(cdkey1.Text) < 883400) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 9, 5791)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 7, 412)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 32)
            ElseIf (Val(cdkey1.Text) >= 880800 And Val(cdkey1.Text) < 881900) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 3, 8561)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 9, 592)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 75)
            ElseIf (Val(cdkey1.Text) >= 879900 And Val(cdkey1.Text) < 880800) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 8, 4983)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 6, 738)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 84)
            ElseIf (Val(cdkey1.Text) >= 884800 And Val(cdkey1.Text) < 887000) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 7, 9716)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 6, 884)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 73)
            ElseIf (Val(cdkey1.Text) >= 887800 And Val(cdkey1.Text) < 890000) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 5, 8365)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 9, 857)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 65)
            End If

            ' Same chunking as above: three 6-character pieces from positions 1, 7 and 13 of a
            ' 19-character ID.
            Dim comID As String = makeString19Charlong(txtCompID.Text)

            strReg1 = Mid(comID, 1, 6)
            strReg2 = Mid(comID, 7, 6)
            strReg3 = Mid(comID, 13, 6)

            strReg1 = getScramblekey_2018(strReg1, 7, 0)
            strReg2 = getScramblekey_2018(strReg2, 7, 0)
            strReg3 = getScramblekey_2018(strReg3, 7, 0)

            key1 = generatingKey6Combo_2018(strReg1, strSc1)
            key2 = generatingKey6Combo_2018(strReg2, strSc2)
            key3 = generatingKey6Combo_2018(strReg3, strSc3)

            If Trim(key1) <> "" And Trim(key2) <> "" And Trim(key3) <> "" Then
                If UCase(Trim(key1)) = UCase(Trim(txtCode1.Text)) And UCase(Trim(key2)) = UCase(Trim(txtCode2.Text)) And UCase(Trim(key3)) = UCase(Trim(txtCode3.Text)) Then
                    Me.Tag = "Ok"

                    SaveRegistrySettingsCombo2018()

                    Glb_cdKey = cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text
                    WriteFilePath()

                    ' The same twelve flags as the 2022 variant.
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

                    SaveSettingCombo2018 = True
                    Exit Function
                End If
            End If
            SaveSettingCombo2018 = False
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "SaveSettingCombo2018")
        End Try
    End Function
    ''' <summary>
    ''' Uses a 16-character ID in 5-character chunks, with getScramblekeyNew6 for both the CD key
    ''' and the chunks and generatingKey6Combo to combine them. It checks four ranges and leaves out
    ''' 881900–883399.
    ''' </summary>
    Private Function SaveSettingCombo2017() As Boolean
        Try
            Dim strSc1, strSc2, strSc3 As String

            ' For example, 881000 takes the (3,8561), (9,592) and (NoofClient,75) branch here.
            If (Val(cdkey1.Text) >= 880800 And Val(cdkey1.Text) < 881900) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 3, 8561)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 9, 592)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 75)
            ElseIf (Val(cdkey1.Text) >= 879900 And Val(cdkey1.Text) < 880800) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 8, 4983)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 6, 738)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 84)
            ElseIf (Val(cdkey1.Text) >= 884800 And Val(cdkey1.Text) < 887000) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 7, 9716)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 6, 884)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 73)
            ElseIf (Val(cdkey1.Text) >= 887800 And Val(cdkey1.Text) < 890000) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 5, 8365)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 9, 857)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 65)
            End If

            ' The chunks are positions 1–5, 6–10 and 11–15, so the 16th character does not affect
            ' the codes.
            Dim comID As String = makeString16Charlong(txtCompID.Text)

            strReg1 = Mid(comID, 1, 5)
            strReg2 = Mid(comID, 6, 5)
            strReg3 = Mid(comID, 11, 5)

            ' Chunks go through the same scrambler as the CD key, with the fixed arguments (7, 0).
            strReg1 = getScramblekeyNew6(strReg1, 7, 0)
            strReg2 = getScramblekeyNew6(strReg2, 7, 0)
            strReg3 = getScramblekeyNew6(strReg3, 7, 0)

            key1 = generatingKey6Combo(strReg1, strSc1)
            key2 = generatingKey6Combo(strReg2, strSc2)
            key3 = generatingKey6Combo(strReg3, strSc3)

            If Trim(key1) <> "" And Trim(key2) <> "" And Trim(key3) <> "" Then
                If UCase(Trim(key1)) = UCase(Trim(txtCode1.Text)) And UCase(Trim(key2)) = UCase(Trim(txtCode2.Text)) And UCase(Trim(key3)) = UCase(Trim(txtCode3.Text)) Then
                    Me.Tag = "Ok"

                    SaveRegistrySettingsCombo2017()

                    Glb_cdKey = cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text
                    WriteFilePath()

                    ' Eleven flags are raised, stopping at 20172018, one fewer than in the 2018
                    ' and 2022 variants.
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
                    SaveSettingCombo2017 = True
                    Exit Function
                End If
            End If
            SaveSettingCombo2017 = False
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "SaveSettingCombo2017")
        End Try
    End Function
    ''' <summary>
    ''' Same 16-character flow as SaveSettingCombo2017, but the first range, 879900–883999, is wider
    ''' and uses one set of constants. So 881000 gets (8,4983), (6,738) and (NoofClient,84) here,
    ''' while the 2017 variant gives it (3,8561) and different codes.
    ''' </summary>
    Private Function SaveSettingCombo2016() As Boolean
        Try
            Dim strSc1, strSc2, strSc3 As String

            ' Ranges 884000–884799 and 887000–887799 match nothing here.
            If (Val(cdkey1.Text) >= 879900 And Val(cdkey1.Text) < 884000) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 8, 4983)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 6, 738)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 84)
            ElseIf (Val(cdkey1.Text) >= 884800 And Val(cdkey1.Text) < 887000) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 7, 9716)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 6, 884)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 73)
            ElseIf (Val(cdkey1.Text) >= 887800 And Val(cdkey1.Text) < 890000) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 5, 8365)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 9, 857)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 65)
            End If

            Dim comID As String = makeString16Charlong(txtCompID.Text)

            strReg1 = Mid(comID, 1, 5)
            strReg2 = Mid(comID, 6, 5)
            strReg3 = Mid(comID, 11, 5)

            strReg1 = getScramblekeyNew6(strReg1, 7, 0)
            strReg2 = getScramblekeyNew6(strReg2, 7, 0)
            strReg3 = getScramblekeyNew6(strReg3, 7, 0)

            key1 = generatingKey6Combo(strReg1, strSc1)
            key2 = generatingKey6Combo(strReg2, strSc2)
            key3 = generatingKey6Combo(strReg3, strSc3)

            If Trim(key1) <> "" And Trim(key2) <> "" And Trim(key3) <> "" Then
                If UCase(Trim(key1)) = UCase(Trim(txtCode1.Text)) And UCase(Trim(key2)) = UCase(Trim(txtCode2.Text)) And UCase(Trim(key3)) = UCase(Trim(txtCode3.Text)) Then
                    Me.Tag = "Ok"

                    SaveRegistrySettingsCombo2016()

                    Glb_cdKey = cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text
                    WriteFilePath()

                    ' Ten flags are raised, ending at 20162017.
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
                    SaveSettingCombo2016 = True
                    Exit Function
                End If
            End If
            SaveSettingCombo2016 = False
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "SaveSettingCombo2016")
        End Try
    End Function
    ''' <summary>
    ''' Same 16-character flow, but with three ranges and their own constants. The lower bounds are
    ''' 879250, 884200 and 887300.
    ''' </summary>
    Private Function SaveSettingCombo2015() As Boolean
        Try
            Dim strSc1, strSc2, strSc3 As String

            ' For example, 879500 lies in this first range, yet it fits no range in
            ' SaveSettingCombo2016 because that method starts at 879900.
            If (Val(cdkey1.Text) >= 879250 And Val(cdkey1.Text) < 884000) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 6, 2389)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 1, 359)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 25)
            ElseIf (Val(cdkey1.Text) >= 884200 And Val(cdkey1.Text) < 887000) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 5, 6543)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 7, 279)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 44)
            ElseIf (Val(cdkey1.Text) >= 887300 And Val(cdkey1.Text) < 890000) Then
                strSc1 = getScramblekeyNew6(cdkey1.Text, 8, 6582)
                strSc2 = getScramblekeyNew6(cdkey1.Text, 7, 368)
                strSc3 = getScramblekeyNew6(cdkey1.Text, NoofClient, 37)
            End If

            Dim comID As String = makeString16Charlong(txtCompID.Text)

            strReg1 = Mid(comID, 1, 5)
            strReg2 = Mid(comID, 6, 5)
            strReg3 = Mid(comID, 11, 5)

            strReg1 = getScramblekeyNew6(strReg1, 7, 0)
            strReg2 = getScramblekeyNew6(strReg2, 7, 0)
            strReg3 = getScramblekeyNew6(strReg3, 7, 0)

            key1 = generatingKey6Combo(strReg1, strSc1)
            key2 = generatingKey6Combo(strReg2, strSc2)
            key3 = generatingKey6Combo(strReg3, strSc3)

            If Trim(key1) <> "" And Trim(key2) <> "" And Trim(key3) <> "" Then
                If UCase(Trim(key1)) = UCase(Trim(txtCode1.Text)) And UCase(Trim(key2)) = UCase(Trim(txtCode2.Text)) And UCase(Trim(key3)) = UCase(Trim(txtCode3.Text)) Then
                    Me.Tag = "Ok"

                    SaveRegistrySettingsCombo2015()

                    Glb_cdKey = cdkey1.Text & "-" & cdkey2.Text & "-" & cdkey3.Text
                    WriteFilePath()

                    ' Nine flags are raised, ending at 20152016.
                    boolPermit20072008 = True
                    boolPermit20082009 = True
                    boolPermit20092010 = True
                    boolPermit20102011 = True
                    boolPermit20112012 = True
                    boolPermit20122013 = True
                    boolPermit20132014 = True
                    boolPermit20142015 = True
                    boolPermit20152016 = True
                    SaveSettingCombo2015 = True
                    Exit Function
                End If
            End If
            SaveSettingCombo2015 = False
        Catch ex As Exception
            CreateLog(ex.Message, "Registration", "SaveSettingCombo2014")
        End Try
    End Function
    ''' <summary>
    ''' Handles each of two DLLs in the application folder the same way: copy it to a name ending in
    ''' "1", call its loader, then delete the original.
    ''' </summary>
    Private Sub RenameDLLNames2013()
        Try
            ' The copy comes before the delete, so a failed copy throws before the load and the
            ' delete, and the original file stays in place. If the load throws, the delete is
            ' skipped too.
            If File.Exists(Application.StartupPath & "\hdisk.dll") Then
                ' The True argument lets the copy overwrite an existing hdisk1.dll, so repeated
                ' runs do not fail on the target name.
                File.Copy(Application.StartupPath & "\hdisk.dll", Application.StartupPath & "\hdisk1.dll", True)
                LoadHDisk()
                File.Delete(Application.StartupPath & "\hdisk.dll")
            End If
        Catch ex As Exception
        End Try
        ' A separate Try block means a failure with hdisk.dll does not stop the VBHDisk.dll step.
        ' Exceptions in both blocks are dropped without logging.
        Try
            If File.Exists(Application.StartupPath & "\VBHDisk.dll") Then
                ' Overwrites any existing VBHDisk1.dll, then calls LoadVBDisk before the original
                ' is removed.
                File.Copy(Application.StartupPath & "\VBHDisk.dll", Application.StartupPath & "\VBHDisk1.dll", True)
                LoadVBDisk()
                File.Delete(Application.StartupPath & "\VBHDisk.dll")
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
