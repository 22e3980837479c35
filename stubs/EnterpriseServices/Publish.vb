' Stand-in for System.EnterpriseServices.Internal.Publish: under Mono the framework's class throws
' NotImplementedException when it is created. GacInstall puts the assembly into Mono's GAC with
' Mono's gacutil. RegisterAssembly registers for COM, which has no host on Linux: it does nothing.
' As with the framework's class, a failure is reported (here on standard error), not thrown.
Namespace Global.System.EnterpriseServices.Internal

    Public Class Publish

        Public Sub GacInstall(ByVal AssemblyPath As String)
            Try
                Dim gacutil As New Process()
                gacutil.StartInfo.FileName = "gacutil"
                gacutil.StartInfo.Arguments = "-i """ & AssemblyPath.Replace("\", "/") & """"
                gacutil.StartInfo.UseShellExecute = False
                gacutil.StartInfo.RedirectStandardOutput = True
                gacutil.Start()
                Dim output As String = gacutil.StandardOutput.ReadToEnd()
                gacutil.WaitForExit()
                If gacutil.ExitCode <> 0 Then
                    Console.Error.WriteLine(output.Trim())
                End If
            Catch ex As Exception
                Console.Error.WriteLine("GacInstall " & AssemblyPath & ": " & ex.Message)
            End Try
        End Sub

        Public Sub RegisterAssembly(ByVal AssemblyPath As String)
        End Sub

    End Class

End Namespace
