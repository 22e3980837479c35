/*
 * Holds one row of monthly deduction figures for a head and assessee. For each month from April
 * through March there is a gross, a qualifying and a deducted amount, followed by Tot, Taxable,
 * the ids and the period bounds. All properties are doubles and none is derived. Nothing ties Tot
 * to the monthly amounts, and nothing keeps a DedAmt within its QualAmt or GrossAmt.
 */
namespace ServiceUtility.Models
{
    public class monthlydedhead
    {
        /// <summary>
        /// ToList fills only properties whose names match a column, so a month whose columns are
        /// absent keeps 0 in all three of its amounts.
        /// </summary>
        public double AprGrossAmt { get; set; }
        public double AprQualAmt { get; set; }
        public double AprDedAmt { get; set; }
        public double MayGrossAmt { get; set; }
        public double MayQualAmt { get; set; }
        public double MayDedAmt { get; set; }
        public double JunGrossAmt { get; set; }
        public double JunQualAmt { get; set; }
        public double JunDedAmt { get; set; }
        public double JulGrossAmt { get; set; }
        public double JulQualAmt { get; set; }
        public double JulDedAmt { get; set; }
        public double AugGrossAmt { get; set; }
        public double AugQualAmt { get; set; }
        public double AugDedAmt { get; set; }
        public double SepGrossAmt { get; set; }
        public double SepQualAmt { get; set; }
        public double SepDedAmt { get; set; }
        public double OctGrossAmt { get; set; }
        public double OctQualAmt { get; set; }
        public double OctDedAmt { get; set; }
        public double NovGrossAmt { get; set; }
        public double NovQualAmt { get; set; }
        public double NovDedAmt { get; set; }
        public double DecGrossAmt { get; set; }
        public double DecQualAmt { get; set; }
        public double DecDedAmt { get; set; }
        public double JanGrossAmt { get; set; }
        public double JanQualAmt { get; set; }
        public double JanDedAmt { get; set; }
        public double FebGrossAmt { get; set; }
        public double FebQualAmt { get; set; }
        public double FebDedAmt { get; set; }
        public double MarGrossAmt { get; set; }
        public double MarQualAmt { get; set; }
        public double MarDedAmt { get; set; }
        public double Taxable { get; set; }
        public double Tot { get; set; }
        public double AssesseeID { get; set; }
        public double HeadId { get; set; }
        /// <summary>
        /// EndDate and StartDate are doubles, so Convert.ChangeType cannot fill them from a
        /// DateTime column.
        /// </summary>
        public double EndDate { get; set; }
        public double StartDate { get; set; }
    }
}
