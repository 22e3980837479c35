/*
 * Adds extra employee fields keyed by SerialNo: contact details, residency, codes, a standard
 * deduction amount with remarks, AadharNo and an actual joining date.
 */
namespace ServiceUtility.Models
{
    public class mstemployeeext
    {
        public double SerialNo { get; set; }
        public string EmailID { get; set; }
        /// <summary>
        /// PhoneNo and MobileNo are doubles, so ToList throws FormatException on text holding
        /// non-digits, and leading zeros are not kept.
        /// </summary>
        public double PhoneNo { get; set; }
        public double MobileNo { get; set; }
        public string Residency { get; set; }
        public string EmployeeCode { get; set; }
        public string Other1 { get; set; }
        public string Other2 { get; set; }
        public double stddeductionAmount { get; set; }
        public string Remarks_stddeduction { get; set; }
        public string AadharNo { get; set; }
        public string If194PApplicable { get; set; }
        public double dtpDOJActual { get; set; }
    }
}
