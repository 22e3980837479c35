''' <summary>
''' Runs RegisterMyDll.exe under mono from a throwaway temp folder that holds a copy of the program
''' and EnterpriseServices.dll beside a utility subfolder of freshly signed assemblies, then asks
''' gacutil whether those assemblies reached the global assembly cache and whether they are gone
''' from utility. Run builds the folder and the assemblies and returns the folder with their full
''' names. Gacutil runs the tool and hands back what it printed. Each test uninstalls by those full
''' names and deletes the folder in its Finally block, so a failed assertion still leaves the cache
''' and the disk as they were.
''' </summary>
Public Class RegisterMyDllTests

    ' Runs the program from a copy of its build output, with freshly signed assemblies of the
    ' given names in utility\; returns the folder and the assemblies' full names.
    Private Shared Function Run(ByVal ParamArray names As String()) As Tuple(Of String, String())
        ' A new GUID in "N" form (32 hex digits, no dashes) gives every run its own folder, so the
        ' two tests never share files.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "RegisterMyDllTests" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(dir, "utility"))
        For Each f As String In {"RegisterMyDll.exe", "EnterpriseServices.dll"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, f), Path.Combine(dir, f))
        Next
        Dim fullNames As New List(Of String)
        For Each name As String In names
            Dim an As New AssemblyName(name)
            ' Every assembly gets its own new 1024-bit RSA key pair; the cache accepts only
            ' strong-named assemblies.
            an.KeyPair = New StrongNameKeyPair(New Security.Cryptography.RSACryptoServiceProvider(1024).ExportCspBlob(True))
            Dim ab As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(an, AssemblyBuilderAccess.Save, Path.Combine(dir, "utility"))
            ab.DefineDynamicModule(name, name & ".dll").DefineType(name & "Marker", TypeAttributes.Public).CreateType()
            ab.Save(name & ".dll")
            ' The full name is read back from the saved file so that it carries the public key
            ' token, the form gacutil -l prints and -u accepts.
            fullNames.Add(AssemblyName.GetAssemblyName(Path.Combine(dir, "utility", name & ".dll")).FullName)
        Next
        Dim p As New Process()
        p.StartInfo.FileName = "mono"
        p.StartInfo.Arguments = Path.Combine(dir, "RegisterMyDll.exe")
        p.StartInfo.UseShellExecute = False
        ' MONO_IOMAP=all makes mono resolve Windows-style paths, with backslashes or other letter
        ' case, on this file system.
        p.StartInfo.EnvironmentVariables("MONO_IOMAP") = "all"
        p.Start()
        p.WaitForExit()
        ' A non-zero exit fails the test here, before any cache check runs.
        Assert.Equal(0, p.ExitCode)
        Return Tuple.Create(dir, fullNames.ToArray())
    End Function

    Private Shared Function Gacutil(ByVal args As String) As String
        Dim p As New Process()
        p.StartInfo.FileName = "gacutil"
        p.StartInfo.Arguments = args
        p.StartInfo.UseShellExecute = False
        p.StartInfo.RedirectStandardOutput = True
        p.Start()
        ' Standard output is read to its end before WaitForExit, so a full pipe cannot block the
        ' child while the parent waits.
        Dim output As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output
    End Function

    <Fact>
    Public Sub InstallsBothAssembliesIntoTheGacAndDeletesTheCopies()
        Dim result = Run("signdoc", "itextsharp")
        Try
            Assert.Contains(result.Item2(0), Gacutil("-l signdoc"))
            Assert.Contains(result.Item2(1), Gacutil("-l itextsharp"))
            Assert.Empty(Directory.GetFiles(Path.Combine(result.Item1, "utility")))
        Finally
            For Each n As String In result.Item2
                ' The full name contains spaces and commas, so it is passed to gacutil in quotes
                ' as one argument.
                Gacutil("-u """ & n & """")
            Next
            Directory.Delete(result.Item1, True)
        End Try
    End Sub

    <Fact>
    Public Sub AMissingSigndocStillLetsItextsharpThrough()
        ' Only itextsharp is built here, so the program must finish with exit code 0 and still
        ' install it when signdoc.dll is absent.
        Dim result = Run("itextsharp")
        Try
            Assert.Contains(result.Item2(0), Gacutil("-l itextsharp"))
            Assert.False(File.Exists(Path.Combine(result.Item1, "utility", "itextsharp.dll")))
        Finally
            Gacutil("-u """ & result.Item2(0) & """")
            Directory.Delete(result.Item1, True)
        End Try
    End Sub

End Class
