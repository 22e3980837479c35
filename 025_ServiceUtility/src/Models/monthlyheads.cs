/*
 * Holds one row of monthly amounts for a head and assessee. Each month from April through March
 * has an amount and an Exempt amount, alongside Tot, Taxable, the period bounds and
 * Housingloantype. All properties are doubles, Housingloantype included, and none is computed from
 * the others.
 */
namespace ServiceUtility.Models
{
    public class monthlyheads
    {
        public double Apr { get; set; }
        public double AprExempt { get; set; }
        public double AssesseeID { get; set; }
        public double Aug { get; set; }
        public double AugExempt { get; set; }
        /// <summary>
        /// ToList sets this property only from a column named Decc; a column under any other name
        /// for that month leaves it at 0.
        /// </summary>
        public double Decc { get; set; }
        public double DecExempt { get; set; }
        public double EndDate { get; set; }
        public double Feb { get; set; }
        public double FebExempt { get; set; }
        public double HeadId { get; set; }
        public double Jan { get; set; }
        public double JanExempt { get; set; }
        public double Jul { get; set; }
        public double JulExempt { get; set; }
        public double Jun { get; set; }
        public double JunExempt { get; set; }
        public double Mar { get; set; }
        public double MarExempt { get; set; }
        public double May { get; set; }
        public double MayExempt { get; set; }
        public double Nov { get; set; }
        public double NovExempt { get; set; }
        public double Oct { get; set; }
        public double OctExempt { get; set; }
        public double Sep { get; set; }
        public double SepExempt { get; set; }
        public double StartDate { get; set; }
        public double Taxable { get; set; }
        public double Tot { get; set; }
        public double Housingloantype { get; set; }
    }
}
