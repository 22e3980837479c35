/*
 * Plain holder for DocumentNo, FYear, ErrorMessage and a double ID.
 */
namespace TDS_WindowsService
{
    public class Push_ErrorList
    {
        public string DocumentNo { get; set; }
        public int FYear { get; set; }
        public string ErrorMessage { get; set; }
        public double ID { get; set; }
    }
}
