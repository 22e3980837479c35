Partial Friend Class frmRegistration

    ''' <summary>
    ''' Online restore: the scrambled CD-key groups, with the registration ID the licence service
    ''' returned, must give the activation code it holds. Only then are the codes and the user
    ''' count filled in, for OK to save as usual; otherwise the restore is refused.
    ''' </summary>
    Private Sub getHScramble_Service(ByVal scramble As String, ByVal scramble1 As String, ByVal scramble2 As String, ByVal rlai As String, ByVal rlri As String, ByVal rlnou As Short)
        Try
            Dim regID As String = makeString18Charlong(rlri)
            Dim code1 As String = generatingKey(getScramblekeyNew6(Mid(regID, 1, 6), 7, 0), scramble)
            Dim code2 As String = generatingKey(getScramblekeyNew6(Mid(regID, 7, 6), 7, 0), scramble1)
            Dim code3 As String = generatingKey(getScramblekeyNew6(Mid(regID, 13, 6), 7, 0), scramble2)
            Dim arr() As String = Split(rlai, "-")
            If rlnou > 0 AndAlso arr.Length >= 3 AndAlso Trim("" & code1) = Trim(arr(0)) AndAlso Trim("" & code2) = Trim(arr(1)) AndAlso Trim("" & code3) = Trim(arr(2)) Then
                txtCode1.Text = arr(0)
                txtCode2.Text = arr(1)
                txtCode3.Text = arr(2)
                txtuser.Text = rlnou
                MsgBox("Registration restored. Press OK to save it.", MsgBoxStyle.Information)
            Else
                MsgBox("Activation code not found for this CD Key.", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            CreateLog("Exception = " & ex.Message, "frmRegistration", "getHScramble_Service")
        End Try
    End Sub

    ''' <summary>
    ''' The Excel part is a COM library that Windows registers with regsvr32. There is no COM here:
    ''' nothing is registered and the result is False.
    ''' </summary>
    Private Function Regexceldll() As Boolean
        CreateLog("No COM registration on this system.", "frmRegistration", "Regexceldll")
        Return False
    End Function

    ''' <summary>Loads the renamed disk library; a file that does not load throws.</summary>
    Private Sub LoadHDisk()
        System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\hdisk1.dll")
    End Sub

    Private Sub LoadVBDisk()
        System.Reflection.Assembly.LoadFrom(Application.StartupPath & "\VBHDisk1.dll")
    End Sub

    Private Sub Label23_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label23.Click

    End Sub

    Private Sub Label25_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label25.Click

    End Sub
End Class
