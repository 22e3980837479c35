/*
 * Holds one SalaryAmount for an employee, keyed by SerialNo, TaxDepno and empid, all doubles.
 */
namespace ServiceUtility.Models
{
    public class monthlysalary
    {
        public double SerialNo { get; set; }
        public double TaxDepno { get; set; }
        public double empid { get; set; }
        public double SalaryAmount { get; set; }
    }
}
