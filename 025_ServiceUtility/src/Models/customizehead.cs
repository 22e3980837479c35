/*
 * Ties a HeadName and HeadID to a ParentID for one assessee and start date, all numbers held as
 * doubles.
 */
namespace ServiceUtility.Models
{
    public class customizehead
    {
        public double AssesseeId { get; set; }
        public double AStartDate { get; set; }
        public double HeadID { get; set; }
        public string HeadName { get; set; }
        public double ParentID { get; set; }
    }
}
