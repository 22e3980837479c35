/*
 * Holds one row of monthly figures for a head. For each month from April through March there is a
 * Rec amount, a Util amount and a MetroCity value. TotRec, TotUtil, Taxable and the assessee, head
 * and period fields sit beside them. No member computes anything, and the totals are stored as
 * given.
 */
namespace ServiceUtility.Models
{
    public class hramonthly
    {
        /// <summary>
        /// The twelve MetroCity properties are int while every other property is double. ToList
        /// therefore converts their column values to Int32, rounding halves to even: a double 1.5
        /// becomes 2 and 2.5 also becomes 2. ToDataTable likewise types these columns Int32.
        /// </summary>
        public int AprMetroCity { get; set; }
        public double AprRec { get; set; }
        public double AprUtil { get; set; }
        public double AssesseeID { get; set; }
        public int AugMetroCity { get; set; }
        public double AugRec { get; set; }
        public double AugUtil { get; set; }
        public int DecMetroCity { get; set; }
        public double DecRec { get; set; }
        public double DecUtil { get; set; }
        /// <summary>
        /// StartDate and EndDate are doubles, so ToList cannot fill them from a DateTime column.
        /// </summary>
        public double EndDate { get; set; }
        public int FebMetroCity { get; set; }
        public double FebRec { get; set; }
        public double FebUtil { get; set; }
        public double HeadId { get; set; }
        public int JanMetroCity { get; set; }
        public double JanRec { get; set; }
        public double JanUtil { get; set; }
        public int JulMetroCity { get; set; }
        public double JulRec { get; set; }
        public double JulUtil { get; set; }
        public int JunMetroCity { get; set; }
        public double JunRec { get; set; }
        public double JunUtil { get; set; }
        public int MarMetroCity { get; set; }
        public double MarRec { get; set; }
        public double MarUtil { get; set; }
        public int MayMetroCity { get; set; }
        public double MayRec { get; set; }
        public double MayUtil { get; set; }
        public int NovMetroCity { get; set; }
        public double NovRec { get; set; }
        public double NovUtil { get; set; }
        public int OctMetroCity { get; set; }
        public double OctRec { get; set; }
        public double OctUtil { get; set; }
        public int SepMetroCity { get; set; }
        public double SepRec { get; set; }
        public double SepUtil { get; set; }
        public double StartDate { get; set; }
        public double Taxable { get; set; }
        public double TotRec { get; set; }
        public double TotUtil { get; set; }
    }
}
