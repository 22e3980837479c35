/*
 * Records a payee's name, PAN and address against an employee, with HMonth, Ismultiple, SerialNo
 * and Amountpaid. All numeric fields are doubles.
 */
namespace ServiceUtility.Models
{
    public class hralldetail
    {
        public double ID { get; set; }
        public double Empid { get; set; }
        public string Name { get; set; }
        public string PAN { get; set; }
        public string Address { get; set; }
        public double HMonth { get; set; }
        public double Ismultiple { get; set; }
        public double SerialNo { get; set; }
        public double Amountpaid { get; set; }
    }
}
