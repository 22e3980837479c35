/*
 * Holds one deductee record for a quarter, with salary, deduction, rebate, tax, challan and bank
 * fields. Amounts, rates, serial numbers and dates are doubles, while text and flag fields are
 * strings. No member computes anything. Totals such as GrossTotalIncome, TotalTaxable,
 * NetTaxPayble and TDSTotal are stored as given, and nothing here ties them to their parts.
 */
namespace ServiceUtility.Models
{
    internal class form24deductee
    {
        public double Amount80G { get; set; }
        public double Amount80GG { get; set; }
        public string AmtInWords { get; set; }
        public double Balance { get; set; }
        public string BankBranch { get; set; }
        public string BankName { get; set; }
        public string BankState { get; set; }
        public string BranchCode { get; set; }
        public double Cess { get; set; }
        public string ChallanNo { get; set; }
        /// <summary>
        /// chkEmpContri, chkTaxPaid, FlagOtherIncome and FlagTotalTaxable are strings rather than
        /// bools, so ToList stores the column text as is and no set of allowed values is enforced
        /// here.
        /// </summary>
        public string chkEmpContri { get; set; }
        public string chkTaxPaid { get; set; }
        /// <summary>
        /// DateOfTaxPayment and DteIssCerti are doubles, so the source column must hold something
        /// Convert.ChangeType can turn into double; a DateTime value throws InvalidCastException.
        /// </summary>
        public double DateOfTaxPayment { get; set; }
        public double Deduction16 { get; set; }
        public double DteIssCerti { get; set; }
        public double EntertainmentAll { get; set; }
        public double ExemptedAll { get; set; }
        public string FlagOtherIncome { get; set; }
        public string FlagTotalTaxable { get; set; }
        public double GrossSalary { get; set; }
        public double GrossTotalIncome { get; set; }
        public double HouseRent { get; set; }
        public double IncomeTax { get; set; }
        /// <summary>
        /// IncomeTaxRate, SurchargeRate and PerkRate are plain doubles with no scale fixed here, so
        /// the code that fills them decides whether a rate is a fraction or a percentage.
        /// </summary>
        public double IncomeTaxRate { get; set; }
        public double MaxTaxPerk { get; set; }
        public double NetSalary211 { get; set; }
        public double NetTaxPayble { get; set; }
        public double OtherIncome { get; set; }
        public double OtherVIA { get; set; }
        public double PerkRate { get; set; }
        public double Perquisite { get; set; }
        /// <summary>
        /// Quarter is free text with no range enforced.
        /// </summary>
        public string Quarter { get; set; }
        public double Rebate88 { get; set; }
        public double Rebate88B { get; set; }
        public double Rebate88C { get; set; }
        public double Rebate88D { get; set; }
        public double Relief89 { get; set; }
        public string Remarks { get; set; }
        public double Salary { get; set; }
        public double Section88c { get; set; }
        public double SerialNo { get; set; }
        public double StandartDeduction { get; set; }
        public double SurchargeRate { get; set; }
        public double TaxDepNo { get; set; }
        public double TaxDue { get; set; }
        public double TaxPaid { get; set; }
        public double TaxToBeDeposited { get; set; }
        public double TDSIncomeTax { get; set; }
        public double TDSSurcharge { get; set; }
        public double TDSTotal { get; set; }
        public double TotalDedVIA { get; set; }
        public double TotalITPayble { get; set; }
        public double TotalTaxable { get; set; }
        public double TotalTaxableRefund { get; set; }
        public double Rebate87A { get; set; }
        /// <summary>
        /// Unlike SerialNo and TaxDepNo, DocumentNo is a string, so any text survives a round trip
        /// through ToDataTable and ToList.
        /// </summary>
        public string DocumentNo { get; set; }
    }
}
