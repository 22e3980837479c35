/*
 * Holds one salary and TDS record for an assessee and financial year, with other TDS and TCS
 * amounts, all doubles.
 */
namespace ServiceUtility.Models
{
    public class presaltds
    {
        public double Accesseeid { get; set; }
        public double Salary { get; set; }
        public double SerialNo { get; set; }
        public double TDS { get; set; }
        public double Fyear { get; set; }
        public double OtherTDS { get; set; }
        public double OtherTCS { get; set; }
    }
}
