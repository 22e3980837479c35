/*
 * Carries one employee's computed tax figures: taxable income, surcharge, education cess and total
 * tax, with RegimeStatus as text.
 */
namespace ServiceUtility.Models
{
    internal class employeetaxinformation
    {
        public double EducationCess { get; set; }
        public double EmployeeId { get; set; }
        public double Surcharge { get; set; }
        public double TaxableIncome { get; set; }
        public double TotalTax { get; set; }
        public string RegimeStatus { get; set; }
    }
}
