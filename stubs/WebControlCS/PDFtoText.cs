// Stand-in for the maker's WebControlCS.PDFtoText: the text of every page of a PDF, handed on to PdfPig.
using System.Text;
using UglyToad.PdfPig;
using UglyToad.PdfPig.Content;

namespace WebControlCS
{
    public class PDFtoText
    {
        public string ExtractText(string pdfPath)
        {
            StringBuilder text = new StringBuilder();
            using (PdfDocument document = PdfDocument.Open(pdfPath))
            {
                foreach (Page page in document.GetPages())
                {
                    text.AppendLine(page.Text);
                }
            }
            return text.ToString();
        }
    }
}
