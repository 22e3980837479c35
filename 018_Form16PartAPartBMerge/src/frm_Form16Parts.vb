' Merges each employee's Form 16 Part A and Part B PDFs into one file per PAN and assessment year,
' and can sign the result. Final walks the Part B folder and parses each file name as PAN_AY_Name.
' It finds the matching PAN_AY.pdf in the Part A folder and calls ConcatPdf to write the merged
' file into the destination folder. A copy goes to a PdfMergeTemp folder under the startup path,
' and DigSignPdf (certificate file) or DigSignPdf_eToken (one pass per listed page) reads that
' copy and overwrites the destination file with a signed one. Problems are collected in a
' StringBuilder, written to pdfMerge.txt and opened when the run ends.
Imports WebControlCS.PDFMerge
Imports iTextSharp.text.pdf
Imports iTextSharp.text
Imports WebControlCS.PDFtoText
Imports WebControlCS.SignPDF
Imports System.IO
Imports WebControlCS
Imports System
Imports System.Text
Public Class frm_Form16Parts

    ''' <summary>
    ''' Final sets this to the current file's PAN. The signing methods receive it and use it as the
    ''' PDF password when chk_pwd is checked.
    ''' </summary>
    Dim pwd As String = ""
    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Picks the Part A folder; the dialog is rooted at the desktop.
    ''' </summary>
    Private Sub btn_pdfFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_pdfFile.Click
        Me.FBD.ShowNewFolderButton = True
        Me.FBD.RootFolder = Environment.SpecialFolder.Desktop
        Me.FBD.Description = "Select Folder for Pdf file"
        If Me.FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txt_Pdfpath.Text = Me.FBD.SelectedPath
        End If
    End Sub
    ''' <summary>
    ''' Picks the Part B folder, starting the dialog at the Part A folder already chosen.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.FBD.ShowNewFolderButton = True
        Me.FBD.SelectedPath = Me.txt_Pdfpath.Text
        Me.FBD.Description = "Select Folder for Pdf file"
        If Me.FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txt_PartB.Text = Me.FBD.SelectedPath
        End If
    End Sub
    ''' <summary>
    ''' Picks the destination folder, starting the dialog at the Part B folder.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.FBD.ShowNewFolderButton = True
        Me.FBD.SelectedPath = Me.txt_PartB.Text
        Me.FBD.Description = "Select Folder for Pdf file"
        If Me.FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txt_Destination.Text = Me.FBD.SelectedPath
        End If
    End Sub
    ''' <summary>
    ''' Picks the .pfx certificate that DigSignPdf loads in the rbn_both mode.
    ''' </summary>
    Private Sub btn_pfxfilepath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_pfxfilepath.Click
        Me.OFD.Title = "Select Certificate file"
        Me.OFD.Filter = ".pfx|*.pfx"
        Me.OFD.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Dim dlgres As DialogResult
        dlgres = Me.OFD.ShowDialog

        If dlgres = Windows.Forms.DialogResult.OK Then
            Me.txt_pfxfile.Text = Me.OFD.FileName
        End If
    End Sub

    ''' <summary>
    ''' Checks the fields in order and stops at the first empty one, showing a message and focusing
    ''' it. The certificate path is required only when rbn_both is checked. The result is True only
    ''' when no branch fails.
    ''' </summary>
    Private Function IsValid() As Boolean
        IsValid = True
        If Me.txt_Pdfpath.Text.Trim.Length = 0 Then
            MessageBox.Show("Please select folder for Part A pdf file", "Payroll", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.txt_Pdfpath.Focus()
            Return False
        ElseIf Me.txt_PartB.Text.Trim.Length = 0 Then
            MessageBox.Show("Please select folder for Part B pdf file", "Payroll", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.txt_PartB.Focus()
            Return False
        ElseIf Me.txt_Destination.Text.Trim.Length = 0 Then
            MessageBox.Show("Please select folder for Destination pdf file", "Payroll", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.txt_Destination.Focus()
            Return False
        ElseIf Me.rbn_both.Checked And Me.txt_pfxfile.Text.Trim.Length = 0 Then
            MessageBox.Show("Please select folder for pdf file", "Payroll", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.rbn_both.Focus()
            Return False
        End If
    End Function
    
    ''' <summary>
    ''' Returns False and logs the name when any of the three name parts is empty. For example, a
    ''' file named "_AY_Name.pdf" gives an empty PAN.
    ''' </summary>
    Private Function IsValidFileFile(ByVal PANnumber As String, ByVal AssesmentYear As String, ByVal EmployeeName As String, ByVal PartBFileName As String, ByRef strSB As StringBuilder) As Boolean
        IsValidFileFile = True
        If PANnumber.Length = 0 Or AssesmentYear.Length = 0 Or EmployeeName.Length = 0 Then
            strSB.Append(" " & PartBFileName & " NOT A VALID FILE NAME." + Environment.NewLine)
            Return False
        End If
    End Function
    Private Sub btn_Ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Ok.Click
        Final()
    End Sub
    ''' <summary>
    ''' Runs the whole batch. It validates the form, merges and optionally signs each Part B file
    ''' with its Part A match, then writes the log and summary files. Any exception outside the
    ''' per-file signing tries ends the run with a message box.
    ''' </summary>
    Private Sub Final()
        Dim count As Integer = 1
        Me.ProgressBar1.Minimum = 0
        ' Maximum stays 0 until the first valid file sets it from the PDF count.
        Me.ProgressBar1.Maximum = 0
        Me.ProgressBar1.Value = 0
        Me.Label1.Visible = True
        Me.ProgressBar1.Visible = True
        Me.ProgressBar1.Value = 0
        Me.Label1.Text = ""
        Dim Form16PartA_File As String
        Dim Form16PartB_File As String
        Dim PartB_File As String
        Dim PartA_File As String
        Dim PartC_File As String
        Dim DestPath As String = ""


        Dim totalFilesPartA As String()
        Dim PartATag As Double
        Dim FileNum As Integer = 0
        Dim PartbFileNum As Integer = 0
        Dim myformat As String

        Dim PANnumber As String = ""
        Dim AssesmentYear As String = ""
        Dim EmployeeName As String = ""
        Dim PartBFileName As String = ""

        Dim file1 As String = ""
        Dim file2 As String = ""
        Dim sourceFile As String = ""
        Dim destFile As String = String.Empty

        If IsValid() Then
        Else
            Return
        End If

        sourceFile = ""
        file1 = ""
        file2 = ""

        Dim strSB As New StringBuilder()

       
        Form16PartA_File = ""
        Form16PartB_File = ""


        Dim signedFile(1) As String

        Dim mysig As New WebControlCS.SignPDF.SignDoc
        Dim setCertificate As Boolean = False

        FileNum = 0
        PartbFileNum = 0
        Dim pdfpageno As Double = 0

        Try
            ' The progress total counts PDFs in the Part B folder and all its subfolders. The loop
            ' below walks only the files directly in that folder.
            totalFilesPartA = Directory.GetFiles(txt_PartB.Text, "*.pdf", SearchOption.AllDirectories)
            PartATag = Convert.ToDouble(totalFilesPartA.Length)

            Dim dir As String = txt_PartB.Text
            Dim d As New DirectoryInfo(dir)
            Dim Files As FileInfo() = d.GetFiles()
            Dim fi As FileInfo
            Dim str As String = ""
            If d.Exists Then
                For Each fi In Files
                    str = ""
                    str = fi.Name
                    ' A name such as "PAN_AY_Name.pdf" splits into three parts. Names with more or
                    ' fewer underscores are skipped silently and not logged.
                    Dim FileArray As String() = str.ToString().Split("_")

                    If FileArray.Length = 3 Then
                        PANnumber = FileArray(0).ToString()
                        AssesmentYear = FileArray(1).ToString()

                        ' Keeps only the text before the first dot of the last part, which drops
                        ' the extension.
                        EmployeeName = FileArray(2).ToString().Split(".")(0)
                        ' The shortened name is used only in the validity check, not in any output
                        ' path.
                        If EmployeeName.Length >= 10 Then
                            EmployeeName = EmployeeName.Substring(0, 10)
                        End If

                        If IsValidFileFile(PANnumber, AssesmentYear, EmployeeName, str, strSB) Then
                            PartbFileNum = PartbFileNum + 1
                            PartBFileName = ""
                            PartBFileName = str

                            file1 = ""
                            file2 = ""
                            sourceFile = ""
                            pwd = PANnumber
                            pdfpageno = PartbFileNum

                            Me.ProgressBar1.Minimum = 0
                            Me.ProgressBar1.Maximum = CInt(PartATag)
                            Application.DoEvents()
                            ' count starts at 1 and rises once per valid file.
                            Me.ProgressBar1.Value = count
                            Application.DoEvents()

                            ' The label shows FileNum, the number of files merged so far, against
                            ' the recursive PDF total.
                            Me.Label1.Text = "Processing " & FileNum.ToString & " of " & PartATag & ""
                            Application.DoEvents()
                            count = count + 1


                            ' For PAN "abcde1234f" and AY "X", Part A is read from
                            ' <PartA>\ABCDE1234F_X.pdf. The merged output goes to
                            ' <Destination>\ABCDE1234F_X.pdf. The PAN is trimmed and upper-cased,
                            ' so lowercase Part B names still match.
                            file2 = Me.txt_Pdfpath.Text + "\" + PANnumber.Trim.ToUpper() + "_" + AssesmentYear + ".pdf"
                            file1 = Me.txt_PartB.Text & "\" + PartBFileName
                            sourceFile = Me.txt_Destination.Text & "\" + PANnumber.Trim.ToUpper() + "_" + AssesmentYear + ".pdf"

                            Dim PdfMergeFilePath As String = ""

                            ' If the Part A file is missing, the outer Else logs "Part A not
                            ' found" with the Part B name. If the Part B file is missing, the
                            ' inner Else logs "Part B not found".
                            If File.Exists(file2) Then
                                If File.Exists(file1) Then
                                    PdfMergeFilePath = Application.StartupPath + "\PdfMergeTemp\" + PANnumber.Trim.ToUpper() + ".pdf"

                                    signedFile(0) = file2
                                    signedFile(1) = file1

                                    ' Writes the merged PDF straight to the destination path.
                                    ' Index 2 means Part A pages go in after the first page of a
                                    ' signed Part B.
                                    ConcatPdf(file1, file2, 2, sourceFile)

                                    ' The temp folder is emptied and recreated for every file.
                                    ' This clears the previous file's copy and pass outputs, so
                                    ' the File.Copy below, which does not overwrite, does not find
                                    ' an existing target.
                                    If Directory.Exists(Application.StartupPath + "\PdfMergeTemp") Then
                                        Directory.Delete(Application.StartupPath + "\PdfMergeTemp", True)
                                    End If
                                    Directory.CreateDirectory(Application.StartupPath + "\PdfMergeTemp")

                                    If File.Exists(sourceFile) Then
                                        File.Copy(sourceFile, PdfMergeFilePath)
                                    End If

                                    FileNum = FileNum + 1
                                    Dim ip As String = ""

                                    ' In rbn_pdfOnly mode neither branch runs, so the merged file
                                    ' stays unsigned in the destination.
                                    If Me.rbn_both.Checked = True Then
                                        Try
                                            If File.Exists(sourceFile) Then
                                                ' Reads the temp copy and writes the signed file
                                                ' over the merged one in the destination. Errors are
                                                ' logged and the next file still runs.
                                                DigSignPdf(pwd, PdfMergeFilePath, sourceFile)
                                            End If

                                        Catch ex As Exception
                                            strSB.Append(ex.ToString() + "Error in digital signature." + Environment.NewLine)
                                            strSB.Append(sourceFile + "Error in digital signature." + Environment.NewLine)
                                        End Try
                                    ElseIf Me.RadioButton1.Checked = True Then

                                        Try
                                            ' Pass outputs land in the temp folder and are wiped
                                            ' along with it.
                                            Dim TempFolder As String = Application.StartupPath + "\PdfMergeTemp\"

                                            Dim pdfsign As New WebControlCS.SignPDF.SignDoc.StampLocation
                                            Dim pageCounter As New WebControlCS.PDFMerge
                                            Dim totalPageNo As Integer = pageCounter.CountPDFDocPageNo(PdfMergeFilePath)
                                            Dim ramnum As Random
                                            ' The fixed seed makes every file draw the same random
                                            ' sequence. Uniqueness of names rests on the tick
                                            ' count joined to it.
                                            ramnum = New Random(999999)
                                            Dim DestRam As String = ""
                                            Dim SourceRam As String = ""
                                            Dim pageNum() As String = txt_pages.Text.Split(",")
                                            Dim LastPath As String = ""
                                            Dim PicturePage As Integer = 0
                                            ' Runs one signing pass for each comma-separated entry
                                            ' in txt_pages. Each pass signs one page and feeds its
                                            ' output to the next pass.
                                            For m As Integer = PicturePage To pageNum.Length - 1

                                                ip = ""
                                                DestRam = ""
                                                Try
                                                    ' Entries that are not whole numbers, or are below
                                                    ' 1, are skipped. For "1,0,x,9" only the entries 1
                                                    ' and 9 produce passes.
                                                    Dim i As Integer = Convert.ToInt32(pageNum(m))
                                                    If i < 1 Then
                                                        Continue For
                                                    End If

                                                Catch ex As Exception
                                                    Continue For
                                                End Try
                                                ' Each output is named ticks plus a six-digit number
                                                ' (111111 to 999998) plus ".pdf" in the temp folder.
                                                DestRam = DateTime.Now.Ticks.ToString()
                                                DestRam += ramnum.Next(111111, 999999).ToString()
                                                DestRam += ".pdf"
                                                ip = TempFolder + DestRam
                                                pdfsign = New WebControlCS.SignPDF.SignDoc.StampLocation

                                                ' The stamp rectangle comes from the four numeric
                                                ' controls on the form.
                                                pdfsign.Webllx = Convert.ToSingle(Me.websigPosX.Value) '450
                                                pdfsign.Weblly = Convert.ToSingle(Me.websigPosY.Value) '20      
                                                pdfsign.Weburx = Convert.ToSingle(Me.websigWidth.Value) '150
                                                pdfsign.Webury = Convert.ToSingle(Me.websigHeight.Value) '50
                                                pdfsign.WebpageNo = Convert.ToInt32(pageNum(m))
                                                ' Pages past the end are clamped to the last page.
                                                ' For a 3-page merge, entry 9 signs page 3.
                                                If pdfsign.WebpageNo > totalPageNo Then
                                                    pdfsign.WebpageNo = totalPageNo
                                                End If


                                                ' SetParameter runs once per run, not once per file,
                                                ' because setCertificate is never reset. Later files
                                                ' reuse the same mysig setup.
                                                If setCertificate = False Then
                                                    mysig.SetParameter("TOKEN", "", "", "", "", "", pdfsign)
                                                    setCertificate = True
                                                End If

                                                ' When m is 0, the first pass reads the temp copy of
                                                ' the merged file. Every other pass reads the
                                                ' previous pass's output held in SourceRam.
                                                If File.Exists(sourceFile) And m = 0 Then
                                                    mysig.SetStampLocation = pdfsign
                                                    DigSignPdf_eToken(pwd, PdfMergeFilePath, ip, mysig)

                                                Else
                                                    mysig.SetStampLocation = pdfsign
                                                    DigSignPdf_eToken(pwd, SourceRam, ip, mysig)
                                                End If
                                                ' Chains the passes. With entries "1,3", the pass
                                                ' for page 3 reads the file already signed on page
                                                ' 1.
                                                SourceRam = ip

                                            Next


                                        Catch ex As Exception
                                            strSB.Append(ex.ToString() + "Error in digital signature." + Environment.NewLine)
                                            strSB.Append(sourceFile + "Error in digital signature." + Environment.NewLine)
                                        End Try
                                    End If
                                    


                                    ' Only the token loop assigns ip, and ip holds the last pass
                                    ' output. Copying it over the destination file replaces the
                                    ' unsigned merge. In the other modes no copy happens here.
                                    If File.Exists(ip) Then
                                        File.Copy(ip, sourceFile, True)
                                    End If

                                Else
                                    strSB.Append(Environment.NewLine)
                                    strSB.Append("File not merge. >>>>>>>>> Form-16 Part B not found for file " + PANnumber.Trim.ToUpper() + "_" + AssesmentYear + ".pdf" + "  <<<<<<<<<<<<" + vbNewLine + Environment.NewLine)
                                End If
                            Else
                                strSB.Append(Environment.NewLine)
                                strSB.Append("File not merge. >>>>>>>>> Form-16 Part A not found for file " + PartBFileName + " <<<<<<<<<<<<" + vbNewLine + Environment.NewLine)
                            End If
                        End If
                    End If
                Next
            End If
           
            strSB.Append("                     " + vbNewLine)
            strSB.Append("                     " + vbNewLine)
            strSB.Append("                     " + vbNewLine)
            ' The log is written before the summary is appended below, so pdfMerge.txt holds only
            ' per-file messages.
            Dim myWriter As New StreamWriter(Application.StartupPath + "\pdfMerge.txt", False)
            myWriter.Write(strSB.ToString)

            ' Both lines report FileNum as the merged count. The Part B line also shows
            ' PartbFileNum, the number of names that passed validation.
            myformat = "Number of file available in Part-A = " & FileNum.ToString & " Merged = " & FileNum.ToString() + "" + System.Environment.NewLine & "Number of file available in Part-B = " & PartbFileNum.ToString & " Merged = " & FileNum.ToString() + ""

            strSB.Append(myformat)

            myWriter.Close()
            myWriter.Dispose()
            ' Records only the destination path of the last valid file processed.
            myWriter = New StreamWriter(Application.StartupPath + "\MergeFilePath.txt", False)
            myWriter.Write(sourceFile.ToString)
            myWriter.Close()
            myWriter.Dispose()
            MessageBox.Show(myformat, "", MessageBoxButtons.OK)
            Me.Label1.Visible = False
            Me.ProgressBar1.Visible = False
            ' Opens the log with whatever program the system associates with .txt files.
            System.Diagnostics.Process.Start(Application.StartupPath + "\pdfMerge.txt")

        Catch ex As Exception
            MessageBox.Show("Data Error(" + ex.Message + ")", "WEB-e-TDS", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Merges two PDFs into DestinationPath. file1 (Part B) is scanned for the phrase "digitally
    ''' signed form 16". If it contains the phrase, Part A's pages are inserted into Part B starting
    ''' at page indx. Otherwise Part B's pages are appended after Part A's. Each inserted page gets
    ''' the size of the page with the same number in the receiving document. It is drawn as an
    ''' underlay shifted 30 points down.
    ''' </summary>
    Private Sub ConcatPdf(ByVal file1 As String, ByVal file2 As String, ByVal indx As Integer, ByVal DestinationPath As String)

        Dim pdf As New WebControlCS.PDFtoText
        Dim str As String = pdf.ExtractText(file1)
        pdf = Nothing
        Dim fs As FileStream
        Dim bool As Boolean = False
        ' The text match is case-insensitive because the extracted text is lower-cased first.
        If str.ToLower.Contains("digitally signed form 16") Then
            bool = True
        End If

        Dim pdfReader As New PdfReader(file1)
        Dim pdfreader1 As New PdfReader(file2)
        fs = New FileStream(DestinationPath, FileMode.Create, FileAccess.Write)
        Dim copy As PdfStamper
        Dim copy1 As PdfStamper
        If bool = True Then
            copy = New PdfStamper(pdfReader, fs)
        Else
            copy1 = New PdfStamper(pdfreader1, fs)
        End If

        Dim imported As PdfImportedPage
        Dim imported1 As PdfImportedPage
        Dim over As PdfContentByte
        Dim over1 As PdfContentByte

        Dim i As Integer
        Dim k As Integer
        Dim j As Integer
        Dim n As Integer

        ' With indx 2 and a 2-page Part A, Part A pages 1 and 2 become pages 2 and 3. Part B's
        ' first page stays first, and its later pages move down.
        If bool = True Then
            For j = 1 To pdfreader1.NumberOfPages
                imported = copy.GetImportedPage(pdfreader1, j)
                copy.InsertPage(indx + j - 1, pdfReader.GetPageSize(j))
                over = copy.GetUnderContent(indx + j - 1)
                over.AddTemplate(imported, 0, -30)
            Next
        Else
            ' With a 2-page Part A, Part B pages 1 and 2 become pages 3 and 4.
            k = pdfreader1.NumberOfPages
            For n = 1 To pdfReader.NumberOfPages
                imported1 = copy1.GetImportedPage(pdfReader, n)
                copy1.InsertPage(k + n, pdfreader1.GetPageSize(n))
                over1 = copy1.GetUnderContent(k + n)
                over1.AddTemplate(imported1, 0, -30)
            Next
        End If

        ' Only the stamper that was created is closed. Closing it writes the merged PDF into fs.
        If bool = True Then
            copy.Close()
        Else
            copy1.Close()
        End If
        fs.Close()
    End Sub
    ''' <summary>
    ''' Signs PdfSourcePath into PdfDestPath through the configured SignDoc, using the stamp
    ''' location set just before the call. The PAN is passed as the password only when chk_pwd is
    ''' checked. The returned name is not used.
    ''' </summary>
    Private Sub DigSignPdf_eToken(ByVal empcode As String, ByVal PdfSourcePath As String, ByVal PdfDestPath As String, ByVal pdfsign As WebControlCS.SignPDF.SignDoc)

        If chk_pwd.Checked = True Then
            Dim filename As String = pdfsign.Sign(PdfSourcePath, PdfDestPath, empcode.Trim())
        Else
            Dim filename As String = pdfsign.Sign(PdfSourcePath, PdfDestPath, "")
        End If


    End Sub

    ''' <summary>
    ''' Signs with the .pfx file and its password, reading PdfSourcePath and writing PdfDestPath.
    ''' When chk_pwd is checked, the PAN becomes both the user and owner password. Otherwise both
    ''' passwords are left empty.
    ''' </summary>
    Private Sub DigSignPdf(ByVal empcode As String, ByVal PdfSourcePath As String, ByVal PdfDestPath As String)
        Dim pfxfilename As String

        pfxfilename = txt_pfxfile.Text.Trim()
        Dim mycert As New Cert(pfxfilename, txt_CertPass.Text.Trim, Nothing, "", "")
        Dim pdfenc As New WebControlCS.SignPDF.PDFEncryption

        If Me.chk_pwd.Checked = True Then
            pdfenc.UserPwd = empcode.Trim()
            pdfenc.OwnerPwd = empcode.Trim()
        Else
            pdfenc.UserPwd = ""
            pdfenc.OwnerPwd = ""
        End If

        Dim mydata As New MetaData
        mydata.Author = "Sample Software Ltd."
        mydata.Title = "Form16"
        mydata.Subject = "Form16"
        mydata.Creator = "John Doe"
        mydata.Producer = "Sample Software Ltd."
        Dim pdf As New PDFSigner(PdfSourcePath, PdfDestPath, mycert, mydata)
        Dim pdfsign As New PDFSignatureAP

        pdfsign.SigReason = ""
        pdfsign.WebSigContact = ""
        pdfsign.WebSigLocation = ""
        pdfsign.Visible = True
        pdfsign.Multi = True


        Dim pageCounter As New WebControlCS.PDFMerge

        ' With CheckBox1 unchecked, Val takes only the leading number, so "3,5" signs page 3. With
        ' it checked, each comma-separated entry is added as a page. Text without a comma is
        ' treated as a single page.
        If Me.CheckBox1.Checked = False Then
            pdfsign.Page = Val(txt_pages.Text())

        Else
            If txt_pages.Text.Trim().ToLower().Contains(",") Then
                Dim pageNum() As String = txt_pages.Text.Split(",")
                Dim i As Integer = 0
                For i = 0 To pageNum.Length - 1
                    pdfsign.AddPage(pageNum(i))
                Next

            Else
                pdfsign.Page = Val(txt_pages.Text())
            End If

        End If
        pdfsign.CustomText = ""
        pdfsign.SigX = Me.websigPosX.Value
        pdfsign.SigY = Me.websigPosY.Value
        pdfsign.SigW = Me.websigWidth.Value
        pdfsign.SigH = Me.websigHeight.Value
        Try
            ' chk_pwd's state is passed with pdfenc. CheckBox1 chooses between single-page and
            ' multi-page signing, matching the page setup above.
            If Me.chk_pwd.Checked = True Then
                If Me.CheckBox1.Checked = False Then
                    pdf.Sign(pdfsign, True, pdfenc)
                Else
                    pdf.SignMulti(pdfsign, True, pdfenc)
                End If


            Else
                If Me.CheckBox1.Checked = False Then
                    pdf.Sign(pdfsign, False, pdfenc)
                Else
                    pdf.SignMulti(pdfsign, False, pdfenc)
                End If

            End If

        Catch ex As Exception
            ' Rethrows to Final, which logs the error for this file and goes on to the next.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Lets only digits, commas and Backspace (code 8) be typed into the page list.
    ''' </summary>
    Private Sub txt_pages_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_pages.KeyPress
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = "," Or 8 = AscW(e.KeyChar) Then
            e.Handled = False

        Else

            e.Handled = True

        End If
    End Sub

    ''' <summary>
    ''' Merge-only mode clears and disables the certificate fields, chk_pwd and GroupBox6.
    ''' </summary>
    Private Sub rbn_pdfOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbn_pdfOnly.CheckedChanged
        If rbn_pdfOnly.Checked = True Then
            txt_pfxfile.Text = ""
            txt_pfxfile.Enabled = False
            btn_pfxfilepath.Enabled = False
            txt_CertPass.Text = ""
            txt_CertPass.Enabled = False
            chk_pwd.Enabled = False
            GroupBox6.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Certificate mode enables the certificate fields but leaves chk_pwd and GroupBox6 as they
    ''' were.
    ''' </summary>
    Private Sub rbn_both_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbn_both.CheckedChanged
        If rbn_both.Checked = True Then
            txt_pfxfile.Enabled = True
            btn_pfxfilepath.Enabled = True
            txt_CertPass.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Token mode clears and disables the certificate fields, and enables chk_pwd and GroupBox6 for
    ''' the page-by-page signing settings.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            txt_pfxfile.Text = ""
            txt_pfxfile.Enabled = False
            btn_pfxfilepath.Enabled = False
            txt_CertPass.Text = ""
            txt_CertPass.Enabled = False
            chk_pwd.Enabled = True
            GroupBox6.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Reopens the last log. Any error, such as no log existing yet, is ignored.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            System.Diagnostics.Process.Start(Application.StartupPath + "\pdfMerge.txt")
        Catch ex As Exception
        End Try
    End Sub

End Class
