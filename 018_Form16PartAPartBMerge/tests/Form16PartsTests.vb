' frm_Form16Parts started as the program starts it, on Part A and Part B PDFs made here.
Public Class Form16PartsTests

    ''' <summary>
    ''' Shared by every test and emptied once per run. The certmgr processes started later inherit
    ''' XDG_CONFIG_HOME from this process, so they write into the same store.
    ''' </summary>
    Private Shared ReadOnly Store As String = Path.Combine(Path.GetTempPath(), "tds018_store")
    ''' <summary>
    ''' xUnit creates a new instance for each test, so every test gets its own fresh Guid folder
    ''' tree.
    ''' </summary>
    Private ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "tds018_" & Guid.NewGuid().ToString("N"))

    Shared Sub New()
        ' The user's certificate store, where an e-Token shows its certificate, is one of the tests' own.
        If Directory.Exists(Store) Then Directory.Delete(Store, True)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Store)
    End Sub

    ''' <summary>
    ''' Two PANs have both parts; ZZZZZ9999Z has only a Part B. Part A files are named PAN_year, and
    ''' Part B files add the holder's name.
    ''' </summary>
    Public Sub New()
        For Each d In {"A", "B", "D"}
            Directory.CreateDirectory(Path.Combine(Root, d))
        Next
        MakePdf("A/ABCDE1234F_2016-17.pdf", "PartA1", "PartA2")
        ' This Part B opens with a signed-text page, which the expected output places before Part
        ' A.
        MakePdf("B/ABCDE1234F_2016-17_RAVI KUMAR.pdf", "Digitally signed Form 16 PartB1", "PartB2", "PartB3")
        MakePdf("A/PQRST5678K_2016-17.pdf", "PartA1")
        MakePdf("B/PQRST5678K_2016-17_ANITA.pdf", "PartB1", "PartB2")
        MakePdf("B/ZZZZZ9999Z_2016-17_NOPARTA.pdf", "PartB1")
    End Sub

    ''' <summary>
    ''' Writes one Paragraph per page, starting a new page before every page but the first.
    ''' </summary>
    Private Sub MakePdf(name As String, ParamArray pages() As String)
        Using fs As New FileStream(Path.Combine(Root, name), FileMode.Create)
            Dim doc As New Document()
            PdfWriter.GetInstance(doc, fs)
            doc.Open()
            For i = 0 To pages.Length - 1
                If i > 0 Then doc.NewPage()
                doc.Add(New Paragraph(pages(i)))
            Next
            doc.Close()
        End Using
    End Sub

    Private Shared Function Ctl(Of T)(f As Form, name As String) As T
        ' Designer controls are read as the form's non-public properties by name; after a rename
        ' GetProperty returns Nothing and the call throws.
        Return CType(f.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), T)
    End Function

    ' Fills the three folders, lets setup pick the options, presses Generate and answers every message box.
    Private Function Generate(setup As Action(Of frm_Form16Parts)) As String
        Using f As New frm_Form16Parts()
            f.Show()
            Ctl(Of TextBox)(f, "txt_Pdfpath").Text = Path.Combine(Root, "A")
            Ctl(Of TextBox)(f, "txt_PartB").Text = Path.Combine(Root, "B")
            Ctl(Of TextBox)(f, "txt_Destination").Text = Path.Combine(Root, "D")
            setup(f)
            ' The Timer ticks on the UI thread while the modal boxes pump messages, pressing the
            ' first button of any open form whose type name contains MessageBox.
            Dim timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
                                           box.Controls.OfType(Of Button)().First().PerformClick()
                                       Next
                                   End Sub
            timer.Start()
            ' PerformClick runs Generate synchronously, so it returns only after every box has
            ' been answered.
            Ctl(Of Button)(f, "btn_Ok").PerformClick()
            timer.Stop()
        End Using
        ' The form writes its log to pdfMerge.txt under StartupPath; it is read only after the
        ' form is disposed.
        Return File.ReadAllText(Path.Combine(Application.StartupPath, "pdfMerge.txt"))
    End Function

    Private Function PageTexts(name As String) As String()
        Using doc = UglyToad.PdfPig.PdfDocument.Open(Path.Combine(Root, "D", name))
            Return doc.GetPages().Select(Function(p) p.Text).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub Start_OpensTheMergeForm()
        Dim appType = GetType(frm_Form16Parts).Assembly.GetType("Form16_PartA_PartB_Merge.My.MyApplication")
        Dim app = Activator.CreateInstance(appType, True)
        ' OnCreateMainForm is what the application framework calls at start-up to set MainForm.
        appType.GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Assert.IsType(Of frm_Form16Parts)(appType.GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app))
    End Sub

    <Fact>
    Public Sub Generate_MergesEachPartBWithItsPartA_InTheOrderThePartBTextAsks()
        Dim log = Generate(Sub(f) Ctl(Of RadioButton)(f, "rbn_pdfOnly").Checked = True)
        Assert.Equal({"Digitally signed Form 16 PartB1", "PartA1", "PartA2", "PartB2", "PartB3"}, PageTexts("ABCDE1234F_2016-17.pdf"))
        Assert.Equal({"PartA1", "PartB1", "PartB2"}, PageTexts("PQRST5678K_2016-17.pdf"))
        Assert.Contains("Form-16 Part A not found for file ZZZZZ9999Z_2016-17_NOPARTA.pdf", log)
        ' Only two files are written, because the Part B without a Part A yields no output.
        Assert.Equal(2, Directory.GetFiles(Path.Combine(Root, "D")).Length)
    End Sub

    <Fact>
    Public Sub Generate_WithETokenSignsTheListedPages_AndLocksWithThePan()
        Dim token As Action(Of frm_Form16Parts) = Sub(f)
                                                      Ctl(Of RadioButton)(f, "RadioButton1").Checked = True
                                                      Ctl(Of CheckBox)(f, "chk_pwd").Checked = True
                                                      Ctl(Of TextBox)(f, "txt_pages").Text = "1,3"
                                                  End Sub
        ' No token plugged in: the files are merged and the log tells of the signature.
        Assert.Contains("Error in digital signature.", Generate(token))
        ' Since the signing failed, no password was applied either, even with chk_pwd checked.
        Assert.False(New PdfReader(Path.Combine(Root, "D", "PQRST5678K_2016-17.pdf")).IsEncrypted())

        Dim pfx = Path.Combine(AppContext.BaseDirectory, "signer.pfx")
        ' The first run adds the certificate and the second imports its private key, both into the
        ' user's My store.
        For Each args In {"-add -c -p test123 My ", "-importKey -c -p test123 My "}
            Using p = Process.Start(New ProcessStartInfo("certmgr", args & """" & pfx & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                p.StandardOutput.ReadToEnd()
                p.WaitForExit()
            End Using
        Next
        Assert.DoesNotContain("Error in digital signature.", Generate(token))
        ' The user password is the PAN from the file name.
        Dim reader As New PdfReader(Path.Combine(Root, "D", "PQRST5678K_2016-17.pdf"), Encoding.ASCII.GetBytes("PQRST5678K"))
        Assert.True(reader.IsEncrypted())
        Dim fields = reader.AcroFields
        Dim names = fields.GetSignatureNames().Cast(Of String)().ToList()
        ' The first entry of GetFieldPositions is the page number, so "1,3" must give signatures
        ' on pages 1 and 3.
        Assert.Equal({1.0F, 3.0F}, names.Select(Function(n) fields.GetFieldPositions(n)(0)).OrderBy(Function(p) p))
        Assert.All(names, Sub(n) Assert.True(fields.VerifySignature(n).Verify()))
    End Sub

    <Fact>
    Public Sub Generate_WithPfxThatCannotSign_LogsTheSignatureError()
        Dim pfx = Path.Combine(AppContext.BaseDirectory, "signer.pfx")
        Dim certOnly = Path.Combine(Root, "certonly.pfx")
        ' Re-exporting only the RawData gives a PFX that holds the certificate without its private
        ' key.
        File.WriteAllBytes(certOnly, New X509Certificate2(New X509Certificate2(pfx, "test123").RawData).Export(X509ContentType.Pfx, "test123"))
        ' A wrong password, then a certificate file without its private key.
        For Each cert In {New String() {pfx, "wrong"}, New String() {certOnly, "test123"}}
            Dim log = Generate(Sub(f)
                                   Ctl(Of RadioButton)(f, "rbn_both").Checked = True
                                   Ctl(Of TextBox)(f, "txt_pfxfile").Text = cert(0)
                                   Ctl(Of TextBox)(f, "txt_CertPass").Text = cert(1)
                               End Sub)
            ' The log puts the file name directly before the error text, with no separator.
            Assert.Contains("PQRST5678K_2016-17.pdfError in digital signature.", log)
        Next
    End Sub

    <Fact>
    Public Sub Generate_WithAPartBFolderThatIsNotThere_ShowsTheDataError()
        ' The error box is answered and no log is written, so only reading the log fails.
        File.Delete(Path.Combine(Application.StartupPath, "pdfMerge.txt"))
        Assert.Throws(Of FileNotFoundException)(Sub() Generate(Sub(f) Ctl(Of TextBox)(f, "txt_PartB").Text = Path.Combine(Root, "none")))
    End Sub

End Class
