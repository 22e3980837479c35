// Stand-in for the maker's WebControlCS.PDFMerge: the page count of a PDF, handed on to iTextSharp.LGPLv2.Core.
using iTextSharp.text.pdf;

namespace WebControlCS
{
    public class PDFMerge
    {
        public int CountPDFDocPageNo(string pdfPath)
        {
            PdfReader reader = new PdfReader(pdfPath);
            try
            {
                return reader.NumberOfPages;
            }
            finally
            {
                reader.Close();
            }
        }
    }
}
