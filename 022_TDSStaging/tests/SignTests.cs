/*
 * Tests eSign.Sign's PFX path and token path against throwaway PDFs in the temp folder, and checks
 * the Response fields each path returns.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using iTextSharp.text;
using iTextSharp.text.pdf;
using Xunit;

// eSign.Sign with a PFX made for the tests (signer.pfx, password test123) and PDFs made here.
public class SignTests
{
    /// <summary>
    /// Writes a PDF with one "Page n" paragraph per page. Reruns overwrite the same temp file, and
    /// output names are made by replacing the name part.
    /// </summary>
    static string Pdf(string name, int pages)
    {
        string path = Path.Combine(Path.GetTempPath(), "tds022_" + name + ".pdf");
        using (var fs = new FileStream(path, FileMode.Create))
        {
            var doc = new Document();
            PdfWriter.GetInstance(doc, fs);
            doc.Open();
            for (int i = 1; i <= pages; i++)
            {
                // Starting a new page before every page but the first keeps the page count equal
                // to pages.
                if (i > 1) doc.NewPage();
                doc.Add(new Paragraph("Page " + i));
            }
            doc.Close();
        }
        return path;
    }

    /// <summary>
    /// The PFX is read from the test output directory, so the build must copy it there.
    /// </summary>
    static string Pfx { get { return Path.Combine(AppContext.BaseDirectory, "signer.pfx"); } }

    [Fact]
    public void SignPDFByPFX_SignsFirstAndLastPage_AndLocksWithThePassword()
    {
        string input = Pdf("in6", 3), output = input.Replace("in6", "out6");
        eSign.Response res = eSign.Sign.SignPDFByPFX(input, output, "36,36,236,96", "6", Pfx, "Form 16", "Pune", "test123", "", true, "ABCDE1234F");
        Assert.True(res.Result, res.Error_Detail);
        Assert.Equal(output, res.OutputFile);
        // The output can only be opened with the last argument passed to SignPDFByPFX as its
        // password.
        var reader = new PdfReader(output, Encoding.ASCII.GetBytes("ABCDE1234F"));
        Assert.True(reader.IsEncrypted());
        AcroFields fields = reader.AcroFields;
        var names = fields.GetSignatureNames().Cast<string>().ToList();
        // Element 0 of each field's first position is its page number, so sorting these gives the
        // signed pages, here 1 and 3 of three.
        Assert.Equal(new[] { 1f, 3f }, names.Select(n => fields.GetFieldPositions(n)[0]).OrderBy(p => p));
        Assert.All(names, n => Assert.True(fields.VerifySignature(n).Verify()));
        Assert.Equal("CN=Test Signer,O=Test", fields.VerifySignature(names[0]).SigningCertificate.SubjectDN.ToString());
    }

    [Fact]
    public void SignPDFByPFX_WithTheWrongPin_SignsNothing()
    {
        // A wrong PIN must come back as a failed Response whose detail starts with "Error : ", not
        // as an exception.
        eSign.Response res = eSign.Sign.SignPDFByPFX(Pdf("pin", 1), "", "36,36,236,96", "2", Pfx, "", "", "wrong", "");
        Assert.False(res.Result);
        Assert.StartsWith("Error : ", res.Error_Detail);
    }

    [Fact]
    public void SignPDF_WithATokenNotPlugged_FindsNoSignatory()
    {
        // With no token attached, SignPDF reports this exact message, without the "Error : "
        // prefix.
        eSign.Response res = eSign.Sign.SignPDF(Pdf("tok", 1), "", "36,36,236,96", "2", "0123456789ABCDEF", "", "", "1234", "");
        Assert.False(res.Result);
        Assert.Equal("Can not find Authorized Signatory.", res.Error_Detail);
    }
}
