/*
 * Holds one row of monthly figures for a head. For each month from April through March there is a
 * Rec, a Util and a Util2 amount. TotRec, TotUtil and TotUtil2 sit beside them, along with the
 * assessee, head, period and Taxable fields. Every property is a double and none is derived from
 * the others. When ToList fills it, each matching column value is converted to double, and a
 * property with no same-named column keeps its initial 0.
 */
namespace ServiceUtility.Models
{
    public class childereneducation
    {
        public double AprRec { get; set; }
        public double AprUtil { get; set; }
        public double AprUtil2 { get; set; }
        /// <summary>
        /// AssesseeID, HeadId, StartDate and EndDate are doubles too, so Convert.ChangeType cannot
        /// fill them from a DateTime column; it throws InvalidCastException.
        /// </summary>
        public double AssesseeID { get; set; }
        public double AugRec { get; set; }
        public double AugUtil { get; set; }
        public double AugUtil2 { get; set; }
        public double DecRec { get; set; }
        public double DecUtil { get; set; }
        public double DecUtil2 { get; set; }
        public double EndDate { get; set; }
        public double FebRec { get; set; }
        public double FebUtil { get; set; }
        public double FebUtil2 { get; set; }
        public double HeadId { get; set; }
        public double JanRec { get; set; }
        public double JanUtil { get; set; }
        public double JanUtil2 { get; set; }
        public double JulRec { get; set; }
        public double JulUtil { get; set; }
        public double JulUtil2 { get; set; }
        public double JunRec { get; set; }
        public double JunUtil { get; set; }
        public double JunUtil2 { get; set; }
        public double MarRec { get; set; }
        public double MarUtil { get; set; }
        public double MarUtil2 { get; set; }
        public double MayRec { get; set; }
        public double MayUtil { get; set; }
        public double MayUtil2 { get; set; }
        public double NovRec { get; set; }
        public double NovUtil { get; set; }
        public double NovUtil2 { get; set; }
        public double OctRec { get; set; }
        public double OctUtil { get; set; }
        public double OctUtil2 { get; set; }
        public double SepRec { get; set; }
        public double SepUtil { get; set; }
        public double SepUtil2 { get; set; }
        public double StartDate { get; set; }
        public double Taxable { get; set; }
        /// <summary>
        /// The totals are stored values only; nothing here keeps them equal to the sum of the
        /// twelve months.
        /// </summary>
        public double TotRec { get; set; }
        public double TotUtil { get; set; }
        public double TotUtil2 { get; set; }
    }
}
