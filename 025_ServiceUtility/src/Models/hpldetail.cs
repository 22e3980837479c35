/*
 * Records one party's name, PAN, address and amount against an employee, keyed by ID and Empid.
 */
namespace ServiceUtility.Models
{
    public class hpldetail
    {
        public double ID { get; set; }
        public double Empid { get; set; }
        public string Name { get; set; }
        public string PAN { get; set; }
        public string Address { get; set; }
        public double Amount { get; set; }
    }
}
