/*
 * Pairs an int HeadId and a headName with two double amounts, OldRegiemeAmount and
 * NewRegiemeAmount.
 */
namespace ServiceUtility.Models
{
    internal class EmployeeComputationModel
    {
        public int HeadId { get; set; }
        public double OldRegiemeAmount { get; set; }
        public double NewRegiemeAmount { get; set; }
        public string headName { get; set; }
    }
}
