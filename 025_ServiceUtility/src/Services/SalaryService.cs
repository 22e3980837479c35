using ServiceUtility.Extensions;
using ServiceUtility.Interfaces;
using ServiceUtility.Models;
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;

namespace ServiceUtility.Services
{
    /// <summary>
    /// Apart from FinancialYear, all data moves through parameters and return values; ParseSalary's
    /// output tables carry the names CalculateSalary looks for, so one can be fed into the other.
    /// </summary>
    public class SalaryService : ISalaryService
    {
        /// <summary>
        /// Start of the financial year as a calendar year; the default dates built from it make
        /// 2024 run from 1 April 2024 to 31 March 2025. It is set at the top of ParseSalary and
        /// read there and by GetDateOfJoining and GetDateOfLeaving. CalculateSalary uses its own
        /// financialYear parameter and never touches this field.
        /// </summary>
        private int FinancialYear;

        /// <summary>
        /// Any of the four input tables that is missing is treated as empty. For each employee it
        /// sums the monthly heads into salary, allowances, perks, other income and Chapter VI-A
        /// totals and builds both regimes' computation rows. It then fills one form24deductee and
        /// one employeetaxinformation record from the chosen regime and returns them in a new
        /// DataSet. Along the way the Tot and Taxable of the salary-head objects read from the
        /// input are recomputed.
        /// </summary>
        public DataSet CalculateSalary(DataSet data, int financialYear)
        {
            // Start empty so a null DataSet or an absent table still runs through; with no
            // mstemployee rows the employee loop never runs and both output tables are empty.
            List<mstemployee> lstEmployee = new List<mstemployee> { };
            List<customizehead> lstCustomizeHead = new List<customizehead> { };
            List<monthlyheads> lstMonthlyHead = new List<monthlyheads> { };
            List<presaltds> lstpresaltds = new List<presaltds> { };

            if (data != null && data.Tables != null && data.Tables.Count > 0)
            {
                // Tables are looked up by the same names ParseSalary assigns to its output, so a
                // DataSet produced there can be passed straight in.
                if (data.Tables.Contains("mstemployee"))
                {
                    lstEmployee = data.Tables["mstemployee"].ToList<mstemployee>();
                }

                if (data.Tables.Contains("monthlyheads"))
                {
                    lstMonthlyHead = data.Tables["monthlyheads"].ToList<monthlyheads>();
                }

                if (data.Tables.Contains("customizehead"))
                {
                    lstCustomizeHead = data.Tables["customizehead"].ToList<customizehead>();
                }

                if (data.Tables.Contains("presaltds"))
                {
                    lstpresaltds = data.Tables["presaltds"].ToList<presaltds>();
                }
            }

            // Groups the monthly heads by AssesseeID, which holds the employee SerialNo, so each
            // employee's heads come from one lookup instead of a scan of the whole list. GroupBy
            // yields each key once, so ToDictionary cannot meet a duplicate key here.
            var monthlyHeadsDict = lstMonthlyHead.GroupBy(x => x.AssesseeID).ToDictionary(x => x.Key, x => x.ToList());
            // Custom heads are grouped the same way, by AssesseeId; they decide which generated
            // head IDs join the allowance, perk, other-income and Chapter VI-A lists for that
            // employee.
            var customHeadDict = lstCustomizeHead.GroupBy(x => x.AssesseeId).ToDictionary(x => x.Key, x => x.ToList());
            // Only the first previous-employer row per Accesseeid is kept; any further rows for
            // the same employee are dropped by FirstOrDefault.
            var presaltdsDict = lstpresaltds.GroupBy(x => x.Accesseeid).ToDictionary(x => x.Key, x => x.FirstOrDefault());

            // Two parallel outputs. One record per employee goes into each, both added at the end
            // of the loop body, so position n in both lists refers to the same employee.
            List<form24deductee> form24Deductees = new List<form24deductee> { };
            List<employeetaxinformation> employeeTaxes = new List<employeetaxinformation> { };

            // Each pass is independent: every total, head list and computation row below is
            // rebuilt per employee, and nothing carries over except the two output lists.
            foreach (mstemployee master in lstEmployee)
            {
                // Income-head groupings
                var salaryHeadList = new List<int>
        {
            37,38,39,40,41,42,43,44,45,46,47,48,49,50,51,52,53,54,55,56,57,58,59,60,61,62,63,64,65,36,131
        };
                // The head lists are declared inside the loop because the AddRange calls below
                // append this employee's custom head IDs to them. Declared once outside, one
                // employee's custom heads would leak into the next employee's sums.
                var allowanceHeadList = new List<int>
        {
            66,67,68,69,70,71,72,73,74,75,76,77,78,79,80,81,82,83,84,85,86,87,88,89,90,91,92,93,94,95,96,
            110,150,151,152,153,154
        };
                // Perquisite head IDs; together with the custom heads under parent 123 they form
                // the perks figure used by both regimes.
                var perquisiteHeadList = new List<int>
        {
            97,99,100,101,102,103,104,105,106,107,108,111,112,113,114,115,116,117,118,119,120,121,122,
            123,124,125,126,127,128,129,130,133,134,135
        };
                // Heads 33 and 34 are summed by Tot into entAmount, which only the old-regime
                // deduction in row 31 adds to the standard deduction.
                var entertainmentAllHeadList = new List<int> { 33, 34 };
                // Other-income heads, extended with custom heads under parent 274; their Tot total
                // becomes otherIncome and sets flagOtherIncome.
                var otherIncomeHeadList = new List<int> { 270, 271, 272, 273, 274 };
                // Chapter VI-A heads counted under the old regime, extended with custom heads
                // under parent 171. Heads 177 and 178 are in this list, so Amount80G and
                // Amount80GG are also part of deductionUnderVIAOldRegime.
                var deductionUnderChVIAHeadList = new List<int>
        {
            171,172,173,174,175,176,177,178,179,180,182,183,184,185,186,187,188,189,190,191,192,193,
            194,196,198,199,200,201,202,203,204,205
        };
                // Only these three heads count as Chapter VI-A deductions under the new regime.
                // Each of them is also in the old-regime list, and no custom heads are ever
                // appended here.
                var deductionUnderChVIAHeadListNew = new List<int> { 184, 196, 193 };

                // Lookup collections with safe fallbacks
                List<monthlyheads> monthlyHeads;
                // Keys are the employee SerialNo; the groups were built from AssesseeID, so a
                // monthly head reaches an employee only when those two values agree. An employee
                // with no monthly heads gets an empty list, and every sum below comes out as 0.
                monthlyHeadsDict.TryGetValue(master.SerialNo, out monthlyHeads);
                monthlyHeads = monthlyHeads ?? new List<monthlyheads>();

                List<customizehead> customizedHeads;
                // Custom heads come from the customizehead table keyed the same way; with none for
                // this employee, the head lists below keep only their fixed IDs.
                customHeadDict.TryGetValue(master.SerialNo, out customizedHeads);
                customizedHeads = customizedHeads ?? new List<customizehead>();

                presaltds presaltdsRow;
                // Left null when the employee has no previous-employer row; every later read goes
                // through ?. with a 0 fallback for Salary and TDS.
                presaltdsDict.TryGetValue(master.SerialNo, out presaltdsRow);

                // Add custom heads from categories with AddRange + Select (C# 7.3-safe)
                allowanceHeadList.AddRange(
                    customizedHeads.Where(e => e.ParentID == 96)
                                   .Select(e => Convert.ToInt32(e.HeadID))
                                   .ToList());

                // Custom heads carry as ParentID the category head they were created under in
                // ParseSalary (96, 123, 274 or 171) and a generated HeadID from 401 upward.
                // Appending those IDs pulls their monthly amounts into the matching category
                // total.
                perquisiteHeadList.AddRange(
                    customizedHeads.Where(e => e.ParentID == 123)
                                   .Select(e => Convert.ToInt32(e.HeadID))
                                   .ToList());

                // Custom other-income heads added here count toward otherIncome by Tot and can
                // switch flagOtherIncome to P.
                otherIncomeHeadList.AddRange(
                    customizedHeads.Where(e => e.ParentID == 274)
                                   .Select(e => Convert.ToInt32(e.HeadID))
                                   .ToList());

                // Custom heads under parent 171 join only the old-regime Chapter VI-A list; the
                // new-regime list above gets no custom extension.
                deductionUnderChVIAHeadList.AddRange(
                    customizedHeads.Where(e => e.ParentID == 171)
                                   .Select(e => Convert.ToInt32(e.HeadID))
                                   .ToList());

                double salaryAmt = 0;
                double allowanceOld = 0;
                double allowanceNew = 0;
                double perkOld = 0;
                double perkNew = 0;
                // Stays 0 for the whole computation and is what CalculateSurcharge receives as
                // previous-employer salary; taxable income in row 12 already contains
                // PreviousEmployerSal.
                double surchargePreviousSal = 0;
                double entAmount = 0;
                double grossSalaryOld = 0;
                double grossSalaryNew = 0;
                // Salary from previous employers. It is added to gross salary in rows 608 and
                // 9999999, into the cap of row 31 and into Gross Total Income in row 10.
                double PreviousEmployerSal = presaltdsRow?.Salary ?? 0;
                double deductionUnderVIAOldRegime = 0;
                double deductionUnderVIANewRegime = 0;
                // Starts as N and is set from otherIncome after the sums below.
                string flagOtherIncome = "N";
                double otherIncome = 0;
                double Amount80G = 0;
                double Amount80GG = 0;
                // Relief under section 89, taken from head 207; it is subtracted after cess in Tax
                // Due (row 26) and copied to Relief89.
                double employeeRebateSetting859 = 0;

                // Build computation model
                List<EmployeeComputationModel> employeeComputation = new List<EmployeeComputationModel>();

                // Recompute Tot and Taxable of the salary heads
                foreach (monthlyheads monthlyHead in monthlyHeads.Where(e => salaryHeadList.Any(e2 => e2 == e.HeadId)).ToList())
                {
                    // Tot and Taxable are recomputed from the months only for salary heads,
                    // overwriting whatever ParseSalary stored. Allowance, perk and other heads
                    // keep their stored Tot and Taxable. The change lands on the objects in
                    // lstMonthlyHead, which monthlyHeads shares.
                    monthlyHead.Tot = (monthlyHead.Apr + monthlyHead.May + monthlyHead.Jun + monthlyHead.Jul +
                                       monthlyHead.Aug + monthlyHead.Sep + monthlyHead.Oct + monthlyHead.Nov +
                                       monthlyHead.Decc + monthlyHead.Jan + monthlyHead.Feb + monthlyHead.Mar);


                    // Taxable is the twelve months minus the twelve exempt amounts. Example:
                    // 10,000 in every month gives Tot 120,000; with 2,000 exempt in April only,
                    // Taxable is 118,000.
                    monthlyHead.Taxable = (monthlyHead.Apr + monthlyHead.May + monthlyHead.Jun + monthlyHead.Jul +
                                       monthlyHead.Aug + monthlyHead.Sep + monthlyHead.Oct + monthlyHead.Nov +
                                       monthlyHead.Decc + monthlyHead.Jan + monthlyHead.Feb + monthlyHead.Mar -
                                           (monthlyHead.AprExempt + monthlyHead.MayExempt + monthlyHead.JunExempt +
                                            monthlyHead.JulExempt + monthlyHead.AugExempt + monthlyHead.SepExempt +
                                            monthlyHead.OctExempt + monthlyHead.NovExempt + monthlyHead.DecExempt +
                                            monthlyHead.JanExempt + monthlyHead.FebExempt + monthlyHead.MarExempt));
                }

                // Salary (Taxable) over salary heads
                salaryAmt = monthlyHeads.Where(e => salaryHeadList.Any(e2 => e2 == e.HeadId)).Sum(e => e.Taxable);

                // Allowances: Taxable for the old regime, Tot for the new regime
                allowanceOld = monthlyHeads.Where(e => allowanceHeadList.Any(e2 => e2 == e.HeadId)).Sum(e => e.Taxable);
                // The new regime ignores allowance exemptions by taking Tot, while the old regime
                // takes Taxable. Example: an allowance with Tot 60,000 and Taxable 40,000 adds
                // 40,000 to allowanceOld and 60,000 to allowanceNew.
                allowanceNew = monthlyHeads.Where(e => allowanceHeadList.Any(e2 => e2 == e.HeadId)).Sum(e => e.Tot);

                // Perks (Taxable) over perks heads
                perkOld = monthlyHeads.Where(e => perquisiteHeadList.Any(e2 => e2 == e.HeadId)).Sum(e => e.Taxable);
                // Both regimes take perks at Taxable, so perkOld and perkNew always hold the same
                // value.
                perkNew = monthlyHeads.Where(e => perquisiteHeadList.Any(e2 => e2 == e.HeadId)).Sum(e => e.Taxable);

                // Gross salary per regime. Salary and perks are equal in both, so any difference
                // between the two comes only from the allowance totals.
                grossSalaryOld = salaryAmt + allowanceOld + perkOld;
                grossSalaryNew = salaryAmt + allowanceNew + perkNew;

                // Entertainment amount: sum of Tot over entertainment heads
                entAmount = monthlyHeads.Where(e => entertainmentAllHeadList.Any(e2 => e2 == e.HeadId)).Sum(e => e.Tot);

                // Other income: sum of Tot over other income heads
                otherIncome = monthlyHeads.Where(e => otherIncomeHeadList.Any(e2 => e2 == e.HeadId)).Sum(e => e.Tot);

                // Deduction Chapter VIA - Old Regime sum (Taxable)
                deductionUnderVIAOldRegime = monthlyHeads.Where(e => deductionUnderChVIAHeadList.Any(e2 => e2 == e.HeadId)).Sum(e => e.Taxable);

                // Deduction Chapter VIA - New Regime sum (Taxable)
                deductionUnderVIANewRegime = monthlyHeads.Where(e => deductionUnderChVIAHeadListNew.Any(e2 => e2 == e.HeadId)).Sum(e => e.Taxable);

                // Relief u/s 89: sum of Taxable where HeadId==207
                employeeRebateSetting859 = monthlyHeads.Where(e => e.HeadId == 207).Sum(e => e.Taxable);

                // P only for a positive total; a zero or negative other-income total gives N.
                flagOtherIncome = otherIncome > 0 ? "P" : "N";

                // Heads 177 and 178 are summed separately so the form can report them on their
                // own; OtherVIA later subtracts both from the chosen regime's Chapter VI-A total.
                Amount80G = monthlyHeads.Where(e => e.HeadId == 177).Sum(e => e.Taxable);
                Amount80GG = monthlyHeads.Where(e => e.HeadId == 178).Sum(e => e.Taxable);

                // Each computation row is read back later by HeadId through
                // Where(...).FirstOrDefault(), so a row must be added before any row that reads
                // it. Reading a HeadId not yet added returns null and throws a
                // NullReferenceException. Head IDs must stay unique within the list, because only
                // the first match is ever read.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 1,
                    OldRegiemeAmount = grossSalaryOld,
                    NewRegiemeAmount = grossSalaryNew,
                    headName = "Income From Salary",
                });

                // Salary (27), Allowances (28), Perks (29) and Gross Salary (30) break head 1 into
                // its parts for display; no later row reads them back.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 27,
                    OldRegiemeAmount = salaryAmt,
                    NewRegiemeAmount = salaryAmt,
                    headName = "          Salary",
                });

                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 28,
                    OldRegiemeAmount = allowanceOld,
                    NewRegiemeAmount = allowanceNew,
                    headName = "          Allowances",
                });

                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 29,
                    OldRegiemeAmount = perkOld,
                    NewRegiemeAmount = perkNew,
                    headName = "          Perks",
                });

                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 30,
                    OldRegiemeAmount = grossSalaryOld,
                    NewRegiemeAmount = grossSalaryNew,
                    headName = "          Gross Salary",
                });

                // Previous-employer salary gets its own row (607) and is added to gross salary in
                // rows 608 and 9999999.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 607,
                    OldRegiemeAmount = PreviousEmployerSal,
                    NewRegiemeAmount = PreviousEmployerSal,
                    headName = "           Salary from Previous Employer(S)",
                });

                // Gross salary plus previous-employer salary, before any deduction; a display row
                // that later rows do not read.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 608,
                    OldRegiemeAmount = grossSalaryOld + PreviousEmployerSal,
                    NewRegiemeAmount = grossSalaryNew + PreviousEmployerSal,
                    headName = "Total Taxable Income",
                });

                // HeadId 9999999 repeats the sum of row 608 under a second label and is display
                // only as well.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 9999999,
                    OldRegiemeAmount = grossSalaryOld + PreviousEmployerSal,
                    NewRegiemeAmount = grossSalaryNew + PreviousEmployerSal,
                    headName = "          Total Gross Salary",
                });

                // Old-regime standard deduction, fixed at 50,000 for every year.
                int stdAmount = 50000;
                // New-regime standard deduction: 75,000 from financial year 2024, 50,000 before.
                // Example: financialYear 2023 gives 50,000.
                int stdAmountNew = financialYear >= 2024 ? 75000 : 50000;

                // Row 31 is what Gross Total Income subtracts. Old regime: entertainment plus
                // 50,000, capped at gross plus previous salary. New regime: the standard deduction
                // alone, capped the same way. Example for FY 2024 with gross 900,000, no previous
                // salary and entAmount 5,000: old 55,000, new 75,000. With gross 40,000 both
                // become 40,000.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 31,
                    OldRegiemeAmount = (entAmount + stdAmount) > (grossSalaryOld + PreviousEmployerSal) ? (grossSalaryOld + PreviousEmployerSal) : (entAmount + stdAmount),
                    NewRegiemeAmount = (grossSalaryNew + PreviousEmployerSal) < stdAmountNew ? (grossSalaryNew + PreviousEmployerSal) : stdAmountNew,
                    headName = "          Less : Deductions",
                });

                // Shows the full standard deduction without the cap applied in row 31, so the two
                // rows differ for small salaries.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 32,
                    OldRegiemeAmount = stdAmount,
                    NewRegiemeAmount = financialYear >= 2024 ? 75000 : 50000,
                    headName = "                    Standard Deduction",
                });

                // Other income is the same in both regimes and is added into Gross Total Income
                // next.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 260,
                    OldRegiemeAmount = otherIncome,
                    NewRegiemeAmount = otherIncome,
                    headName = "Others",
                });


                // Gross Total Income is gross salary plus previous salary plus other income minus
                // row 31. Example, old regime: 900,000 + 100,000 + 20,000 - 50,000 = 970,000.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 10,
                    OldRegiemeAmount = grossSalaryOld + PreviousEmployerSal + otherIncome - employeeComputation.Where(e => e.HeadId == 31).FirstOrDefault().OldRegiemeAmount,
                    NewRegiemeAmount = grossSalaryNew + PreviousEmployerSal + otherIncome - employeeComputation.Where(e => e.HeadId == 31).FirstOrDefault().NewRegiemeAmount,
                    headName = "Gross Total Income",
                });

                // Chapter VI-A: the old regime over the full list including custom heads, the new
                // regime over heads 184, 196 and 193 only.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 11,
                    OldRegiemeAmount = deductionUnderVIAOldRegime,
                    NewRegiemeAmount = deductionUnderVIANewRegime,
                    headName = "Less : Deduction Under Chapter VI A",
                });

                // Taxable income is row 10 minus Chapter VI-A and is not clamped at zero; a
                // negative value falls into the zero-tax slab of either tax method. Row 12 is the
                // base for tax, rebate and surcharge.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 12,
                    OldRegiemeAmount = employeeComputation.Where(e => e.HeadId == 10).FirstOrDefault().OldRegiemeAmount - deductionUnderVIAOldRegime,
                    NewRegiemeAmount = employeeComputation.Where(e => e.HeadId == 10).FirstOrDefault().NewRegiemeAmount - deductionUnderVIANewRegime,
                    headName = "Taxable Income",
                });

                // The slabs follow SeniorCitiz ("Y" senior, "O" very senior), as strSex holds only
                // the gender.
                string status = master.SeniorCitiz == "Y" ? "S" : master.SeniorCitiz == "O" ? "O" : master.strSex;

                // Taxable income (head 12) already holds PreviousEmployerSal, which getIncomeTax
                // does not add again after 2012.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 13,
                    OldRegiemeAmount = getIncomeTax(employeeComputation.Where(e => e.HeadId == 12).FirstOrDefault().OldRegiemeAmount, PreviousEmployerSal, status, financialYear, false, true),
                    NewRegiemeAmount = getIncomeTaxFlat(employeeComputation.Where(e => e.HeadId == 12).FirstOrDefault().NewRegiemeAmount, PreviousEmployerSal, status, financialYear, false, true),
                    headName = "Income Tax",
                });

                // Rebate 87A is worked out per regime from that regime's taxable income (row 12)
                // and slab tax (row 13); isNew selects the new-regime thresholds from 2023 on.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 604,
                    OldRegiemeAmount = getRebateUnderSec87A(employeeComputation.Where(e => e.HeadId == 12).FirstOrDefault().OldRegiemeAmount, employeeComputation.Where(e => e.HeadId == 13).FirstOrDefault().OldRegiemeAmount, financialYear, false),
                    NewRegiemeAmount = getRebateUnderSec87A(employeeComputation.Where(e => e.HeadId == 12).FirstOrDefault().NewRegiemeAmount, employeeComputation.Where(e => e.HeadId == 13).FirstOrDefault().NewRegiemeAmount, financialYear, true),
                    headName = "Rebate u/s 87A",
                });

                // Net Income Tax is slab tax minus rebate. Example for FY 2025 new regime with
                // taxable 1,210,000: tax 61,500, rebate 51,500, net 10,000.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 605,
                    OldRegiemeAmount = employeeComputation.Where(e => e.HeadId == 13).FirstOrDefault().OldRegiemeAmount - employeeComputation.Where(e => e.HeadId == 604).FirstOrDefault().OldRegiemeAmount,
                    NewRegiemeAmount = employeeComputation.Where(e => e.HeadId == 13).FirstOrDefault().NewRegiemeAmount - employeeComputation.Where(e => e.HeadId == 604).FirstOrDefault().NewRegiemeAmount,
                    headName = "Net Income Tax",
                });

                // Surcharge is recomputed from taxable income inside CalculateSurcharge, which
                // calls getIncomeTax or getIncomeTaxFlat itself. newRegime is passed as false for
                // both columns, so the last argument alone picks the slabs. The base is tax before
                // the 87A rebate.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 16,
                    OldRegiemeAmount = CalculateSurcharge(employeeComputation.Where(e => e.HeadId == 12).FirstOrDefault().OldRegiemeAmount, surchargePreviousSal, status, financialYear, false, true, false),
                    NewRegiemeAmount = CalculateSurcharge(employeeComputation.Where(e => e.HeadId == 12).FirstOrDefault().NewRegiemeAmount, surchargePreviousSal, status, financialYear, false, true, true),
                    headName = "Surcharge",
                });

                // Cess is 4% of net tax plus surcharge, rounded to a whole amount. Example: net
                // tax 100,000 and surcharge 0 give 4,000.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 315,
                    OldRegiemeAmount = Math.Round((employeeComputation.Where(e => e.HeadId == 605).FirstOrDefault().OldRegiemeAmount + employeeComputation.Where(e => e.HeadId == 16).FirstOrDefault().OldRegiemeAmount) * 0.04, 0),
                    NewRegiemeAmount = Math.Round((employeeComputation.Where(e => e.HeadId == 605).FirstOrDefault().NewRegiemeAmount + employeeComputation.Where(e => e.HeadId == 16).FirstOrDefault().NewRegiemeAmount) * 0.04, 0),
                    headName = "Education Cess",
                });

                // TDS deducted by the previous employer is shown here but is not part of rows 17
                // or 26.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 606,
                    OldRegiemeAmount = presaltdsRow?.TDS ?? 0,
                    NewRegiemeAmount = presaltdsRow?.TDS ?? 0,
                    headName = "          TDS From Previous Employeer",
                });

                // Rows 605, 315 and 16 are summed by HeadId, so the total relies on each of those
                // IDs appearing exactly once. Example: 100,000 + 4,000 + 0 = 104,000.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 17,
                    OldRegiemeAmount = Math.Round(employeeComputation.Where(e => e.HeadId == 605 || e.HeadId == 315 || e.HeadId == 16).Sum(e => e.OldRegiemeAmount), 0),
                    NewRegiemeAmount = Math.Round(employeeComputation.Where(e => e.HeadId == 605 || e.HeadId == 315 || e.HeadId == 16).Sum(e => e.NewRegiemeAmount), 0),
                    headName = "Tax Including Surcharge AND Education Cess",
                });

                // Section 89 relief is the same in both regimes and comes straight from head 207.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 18,
                    OldRegiemeAmount = employeeRebateSetting859,
                    NewRegiemeAmount = employeeRebateSetting859,
                    headName = "          Rebate Under Section 89",
                });

                // Tax Due is row 17 minus relief, rounded; it is the value the regime choice
                // compares.
                employeeComputation.Add(new EmployeeComputationModel
                {
                    HeadId = 26,
                    OldRegiemeAmount = Math.Round(employeeComputation.Where(e => e.HeadId == 17).FirstOrDefault().OldRegiemeAmount - employeeComputation.Where(e => e.HeadId == 18).FirstOrDefault().OldRegiemeAmount, 0),
                    NewRegiemeAmount = Math.Round(employeeComputation.Where(e => e.HeadId == 17).FirstOrDefault().NewRegiemeAmount - employeeComputation.Where(e => e.HeadId == 18).FirstOrDefault().NewRegiemeAmount, 0),
                    headName = "Tax Due",
                });

                // True means the new regime is chosen, which happens whenever its tax due is not
                // higher than the old one, so a tie goes to the new regime. Example: old 52,000
                // and new 52,000 choose new; old 40,000 and new 45,000 choose old.
                bool newRegim = employeeComputation.Where(e => e.HeadId == 26).FirstOrDefault().OldRegiemeAmount - employeeComputation.Where(e => e.HeadId == 26).FirstOrDefault().NewRegiemeAmount >= 0;

                // The reported deduction follows row 31 of the chosen regime.
                double actualDeduction = newRegim ? employeeComputation.Where(e => e.HeadId == 31).FirstOrDefault().NewRegiemeAmount : employeeComputation.Where(e => e.HeadId == 31).FirstOrDefault().OldRegiemeAmount;

                // This cap uses gross salary plus other income without previous-employer salary,
                // while row 31 was capped with it included. Example: new regime FY 2024, gross
                // 30,000, previous 100,000, no other income: row 31 holds 75,000 and
                // actualDeduction drops to 30,000.
                if (grossSalaryOld + otherIncome < actualDeduction)
                {
                    actualDeduction = grossSalaryOld + otherIncome;
                }

                // Salary, HouseRent, Perquisite and GrossSalary always come from the old-regime
                // totals, while rebate, cess, surcharge, taxable income, tax payable, tax due and
                // IncomeTax follow newRegim. GrossTotalIncome and NetSalary211 leave out
                // previous-employer salary. OtherVIA is the chosen Chapter VI-A total minus
                // Amount80G and Amount80GG. The fields after IncomeTax get fixed values (empty
                // text, zeros and Quarter Q1) that nothing in this method changes.
                form24deductee form24Deductee = new form24deductee
                {
                    SerialNo = master.SerialNo,
                    Salary = salaryAmt,
                    HouseRent = allowanceOld,
                    Perquisite = perkOld,
                    GrossSalary = grossSalaryOld,
                    EntertainmentAll = actualDeduction,
                    Deduction16 = actualDeduction,
                    FlagOtherIncome = flagOtherIncome,
                    OtherIncome = otherIncome,
                    GrossTotalIncome = grossSalaryOld + otherIncome - actualDeduction,
                    NetSalary211 = grossSalaryOld - actualDeduction,
                    Amount80G = Amount80G,
                    Amount80GG = Amount80GG,
                    Rebate87A = (newRegim ? employeeComputation.Where(e => e.HeadId == 604).FirstOrDefault().NewRegiemeAmount : employeeComputation.Where(e => e.HeadId == 604).FirstOrDefault().OldRegiemeAmount),
                    Relief89 = employeeRebateSetting859,
                    Cess = newRegim ? employeeComputation.Where(e => e.HeadId == 315).FirstOrDefault().NewRegiemeAmount : employeeComputation.Where(e => e.HeadId == 315).FirstOrDefault().OldRegiemeAmount,
                    TDSSurcharge = newRegim ? employeeComputation.Where(e => e.HeadId == 16).FirstOrDefault().NewRegiemeAmount : employeeComputation.Where(e => e.HeadId == 16).FirstOrDefault().OldRegiemeAmount,
                    OtherVIA = (newRegim ? deductionUnderVIANewRegime : deductionUnderVIAOldRegime) - Amount80G - Amount80GG,
                    TotalDedVIA = (newRegim ? deductionUnderVIANewRegime : deductionUnderVIAOldRegime),
                    TotalTaxable = newRegim ? employeeComputation.Where(e => e.HeadId == 12).FirstOrDefault().NewRegiemeAmount : employeeComputation.Where(e => e.HeadId == 12).FirstOrDefault().OldRegiemeAmount,
                    TotalITPayble = newRegim ? employeeComputation.Where(e => e.HeadId == 17).FirstOrDefault().NewRegiemeAmount : employeeComputation.Where(e => e.HeadId == 17).FirstOrDefault().OldRegiemeAmount,
                    NetTaxPayble = newRegim ? employeeComputation.Where(e => e.HeadId == 26).FirstOrDefault().NewRegiemeAmount : employeeComputation.Where(e => e.HeadId == 26).FirstOrDefault().OldRegiemeAmount,
                    IncomeTax = newRegim ? employeeComputation.Where(e => e.HeadId == 605).FirstOrDefault().NewRegiemeAmount : employeeComputation.Where(e => e.HeadId == 605).FirstOrDefault().OldRegiemeAmount,

                    AmtInWords = "",
                    PerkRate = 0,
                    SurchargeRate = 0,
                    Balance = 0,
                    MaxTaxPerk = 0,
                    TotalTaxableRefund = 0,
                    BranchCode = "",
                    BankName = "",
                    BankState = "",
                    BankBranch = "",
                    FlagTotalTaxable = "",
                    ChallanNo = "",
                    Remarks = "",
                    chkEmpContri = "",
                    chkTaxPaid = "",
                    DateOfTaxPayment = 0,
                    DteIssCerti = 0,
                    Quarter = "Q1",
                    TaxDepNo = 0,
                    DocumentNo = "",
                    TaxToBeDeposited = 0,
                    TaxPaid = 0,
                    TaxDue = 0,
                    StandartDeduction = 0
                };

                // TotalTax is the slab tax from row 13, before rebate, surcharge and cess, while
                // Surcharge and EducationCess are copied from the form record; RegimeStatus is Y
                // for the new regime and N for the old.
                employeetaxinformation employeeTax = new employeetaxinformation
                {
                    EmployeeId = form24Deductee.SerialNo,
                    EducationCess = form24Deductee.Cess,
                    Surcharge = form24Deductee.TDSSurcharge,
                    TaxableIncome = form24Deductee.TotalTaxable,
                    TotalTax = newRegim ? employeeComputation.Where(e => e.HeadId == 13).FirstOrDefault().NewRegiemeAmount : employeeComputation.Where(e => e.HeadId == 13).FirstOrDefault().OldRegiemeAmount,
                    RegimeStatus = newRegim ? "Y" : "N"
                };

                // Both records are appended together, which keeps the two output lists aligned per
                // employee.
                form24Deductees.Add(form24Deductee);
                employeeTaxes.Add(employeeTax);
            }

            // Output table names are set here; callers find the results as form24deductee and
            // employeetaxinformation.
            DataSet dsout = new DataSet();
            DataTable form24DeducteeDt = form24Deductees.ToDataTable<form24deductee>();
            form24DeducteeDt.TableName = "form24deductee";
            dsout.Tables.Add(form24DeducteeDt);

            DataTable employeeTaxesDt = employeeTaxes.ToDataTable<employeetaxinformation>();
            employeeTaxesDt.TableName = "employeetaxinformation";
            dsout.Tables.Add(employeeTaxesDt);

            return dsout;
        }

        // Calculates income Tax amount on total taxable income
        public double getIncomeTax(double dTotalTaxableIncome, double PreviousEmployeerSalary, string status, double fyear, bool newRegime, bool witholdRegime)
        {
            // Old-regime slab tax for financial years 2018 onward; earlier years pass every branch
            // and return 0. Results are rounded to whole amounts, never negative, and exclude
            // cess. A status outside the codes handled below also leaves the result at 0.
            double dIncomeTax_INR = 0;
            double tempEducationCess = 0;
            double IncomeTax = 0d;
            bool isFemaleAbove60 = status.Equals("O") ? true : false;
            // Gender words are folded into G, compared case-insensitively, so the MALE and FEMALE
            // values ParseSalary stores in strSex both reach the general slabs. S and O pass
            // through unchanged and select their own slabs.
            if (status.Equals("W", StringComparison.OrdinalIgnoreCase) ||
                status.Equals("Woman", StringComparison.OrdinalIgnoreCase) ||
                status.Equals("Female", StringComparison.OrdinalIgnoreCase) ||
                status.Equals("Man", StringComparison.OrdinalIgnoreCase) ||
                status.Equals("Male", StringComparison.OrdinalIgnoreCase))
            {
                status = "G";
            }

            // From 2023 income is kept to two decimals; up to 2022 it is rounded to the nearest
            // ten by RoundOffTen. Example for 2022: 254,994 becomes 254,990 and 254,995 becomes
            // 255,000.
            if (fyear > 2022)
            {
                dTotalTaxableIncome = Math.Round(dTotalTaxableIncome, 2);
            }
            else
            {
                dTotalTaxableIncome = RoundOffTen(dTotalTaxableIncome);
            }

            // Previous-employer salary is added to income only for 2012 and earlier; for later
            // years income is used as given, which suits CalculateSalary, whose row 12 already
            // includes it. A zero or negative value is reset to 0 before it can be passed on to
            // getIncomeTaxFlat.
            if (PreviousEmployeerSalary > 0)
            {
                if (fyear > 2012)
                {
                    dTotalTaxableIncome = dTotalTaxableIncome;
                }
                else
                {
                    dTotalTaxableIncome += PreviousEmployeerSalary;
                }
            }
            else
            {
                PreviousEmployeerSalary = 0;
            }

            // Among whole years only 2018 enters this block. Each band's fixed amount below is the
            // full tax of all lower bands.
            if ((fyear > 2017) && (fyear < 2019))
            {
                // For 2018 the "F" and "G" statuses use the 250000 / 500000 / 1000000 slabs. For
                // 2019 onward the same slabs apply to "G".
                if (status.Trim().ToUpper() == "F".ToUpper() || status.Trim().ToUpper() == "G".ToUpper())
                {
                    // Income up to 250,000 is untaxed, and the boundary value itself pays nothing.
                    if (dTotalTaxableIncome <= (double)250000)
                    {
                        IncomeTax = 0;
                    }
                    else if ((dTotalTaxableIncome > (double)250000) && (dTotalTaxableIncome <= (double)500000))
                    {
                        // 5% above 250,000. Example: 400,000 gives 150,000 × 0.05 = 7,500.
                        dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)250000) * 0.05) - tempEducationCess);
                        IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                    }
                    else if ((dTotalTaxableIncome > 500000) && (dTotalTaxableIncome <= (double)1000000))
                    {
                        // 12,500 is the full 5% band from 250,000 to 500,000. Example: 700,000
                        // gives 200,000 × 0.2 + 12,500 = 52,500.
                        dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)500000) * 0.2) + (double)12500 - tempEducationCess);
                        IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                    }
                    else
                    {
                        // 112,500 is 12,500 plus 20% of the 500,000 between 500,000 and 1,000,000.
                        // Example: 1,200,000 gives 60,000 + 112,500 = 172,500.
                        dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)1000000) * 0.3) + (double)112500 - tempEducationCess);
                        IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                    }
                }
                else if (status.Trim().ToUpper() == "S".ToUpper())
                {
                    if (isFemaleAbove60)
                    {
                        if (dTotalTaxableIncome <= (double)500000)
                        {
                            IncomeTax = 0;
                        }
                        else if ((dTotalTaxableIncome > 500000) && (dTotalTaxableIncome <= (double)1000000))
                        {
                            dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)500000) * 0.2) - tempEducationCess);
                            IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                        }
                        else
                        {
                            dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)1000000) * 0.3) + (double)100000 - tempEducationCess);
                            IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                        }
                    }
                    else
                    {
                        // Status S starts paying at 300,000 instead of 250,000.
                        if (dTotalTaxableIncome <= (double)300000)
                        {
                            IncomeTax = 0;
                        }
                        else if ((dTotalTaxableIncome > (double)300000) && (dTotalTaxableIncome <= (double)500000))
                        {
                            // Example: 400,000 gives 100,000 × 0.05 = 5,000.
                            dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)300000) * 0.05) - tempEducationCess);
                            IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                        }
                        else if ((dTotalTaxableIncome > (double)500000) && (dTotalTaxableIncome <= (double)1000000))
                        {
                            // 10,000 is 5% of the 200,000 band from 300,000 to 500,000.
                            dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)500000) * 0.2) + (double)10000 - tempEducationCess);
                            IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                        }
                        else
                        {
                            // 110,000 is 10,000 plus 20% of 500,000. Example: 1,500,000 gives
                            // 150,000 + 110,000 = 260,000.
                            dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)1000000) * 0.3) + (double)110000 - tempEducationCess);
                            IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                        }
                    }
                }
                else if (status.Trim().ToUpper() == "O".ToUpper())
                {
                    // Status O pays nothing up to 500,000 and starts directly at 20%.
                    if (dTotalTaxableIncome <= (double)500000)
                    {
                        IncomeTax = 0;
                    }
                    else if ((dTotalTaxableIncome > (double)500000) && (dTotalTaxableIncome <= (double)1000000))
                    {
                        // Example: 800,000 gives 300,000 × 0.2 = 60,000.
                        dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)500000) * 0.2) - tempEducationCess);
                        IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                    }
                    else
                    {
                        // 100,000 is the 20% band from 500,000 to 1,000,000. Example: 1,100,000
                        // gives 30,000 + 100,000 = 130,000.
                        dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)1000000) * 0.3) + (double)100000 - tempEducationCess);
                        IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                    }
                }
            }
            else if ((fyear >= 2019))
            {
                // CalculateSalary and CalculateSurcharge pass newRegime as false and reach the
                // flat slabs by calling getIncomeTaxFlat directly; this branch serves a true flag
                // from 2020 on.
                if (fyear >= 2020 && newRegime)
                {
                    IncomeTax = getIncomeTaxFlat(dTotalTaxableIncome, PreviousEmployeerSalary, status, fyear, newRegime, witholdRegime);

                    // Returns at once. Income has already been rounded here and getIncomeTaxFlat
                    // repeats the rounding, which leaves an already rounded value unchanged.
                    return IncomeTax;
                }
                else
                {
                    // Old-regime slabs for 2019 onward; G uses the same bands as in 2018.
                    if (status.Trim().ToUpper() == "G".ToUpper())
                    {
                        if (dTotalTaxableIncome <= (double)250000)
                        {
                            IncomeTax = 0;
                        }
                        else if ((dTotalTaxableIncome > (double)250000) && (dTotalTaxableIncome <= (double)500000))
                        {
                            // Example: 300,000 gives 50,000 × 0.05 = 2,500.
                            dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)250000) * 0.05) - tempEducationCess);
                            IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                        }
                        else if ((dTotalTaxableIncome > (double)500000) && (dTotalTaxableIncome <= (double)1000000))
                        {
                            // Example: 1,000,000 gives 500,000 × 0.2 + 12,500 = 112,500, which is
                            // also the fixed amount of the next band.
                            dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)500000) * 0.2) + (double)12500 - tempEducationCess);
                            IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                        }
                        else
                        {
                            // Example: 5,000,000 gives 4,000,000 × 0.3 + 112,500 = 1,312,500, the
                            // same figure CalculateSurcharge uses as its relief base for the
                            // general status at that edge.
                            dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)1000000) * 0.3) + (double)112500 - tempEducationCess);
                            IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                        }
                    }
                    else if (status.Trim().ToUpper() == "S".ToUpper())
                    {
                        if (isFemaleAbove60)
                        {
                            if (dTotalTaxableIncome <= (double)500000)
                            {
                                IncomeTax = 0;
                            }
                            else if ((dTotalTaxableIncome > (double)500000) && (dTotalTaxableIncome <= ((double)1000000)))
                            {
                                dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)500000) * 0.2) - tempEducationCess);
                                IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                            }
                            else
                            {
                                dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)1000000) * 0.3) + (double)100000 - tempEducationCess);
                                IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                            }
                        }
                        else
                        {
                            // Status S bands: nil to 300,000, 5% to 500,000, 20% to 1,000,000, 30%
                            // above.
                            if (dTotalTaxableIncome <= (double)300000)
                            {
                                IncomeTax = 0;
                            }
                            else if ((dTotalTaxableIncome > (double)300000) && (dTotalTaxableIncome <= (double)500000))
                            {
                                // Example: 450,000 gives 150,000 × 0.05 = 7,500.
                                dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)300000) * 0.05) - tempEducationCess);
                                IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                            }
                            else if ((dTotalTaxableIncome > (double)500000) && (dTotalTaxableIncome <= (double)1000000))
                            {
                                // Example: 600,000 gives 100,000 × 0.2 + 10,000 = 30,000.
                                dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)500000) * 0.2) + (double)10000 - tempEducationCess);
                                IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                            }
                            else
                            {
                                // Example: 5,000,000 gives 1,200,000 + 110,000 = 1,310,000, the
                                // figure CalculateSurcharge uses for status S at that edge.
                                dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)1000000) * 0.3) + (double)110000 - tempEducationCess);
                                IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                            }
                        }
                    }
                    else if (status.Trim().ToUpper() == "O".ToUpper())
                    {
                        // Status O bands: nil to 500,000, 20% to 1,000,000, 30% above.
                        if (dTotalTaxableIncome <= (double)500000)
                        {
                            IncomeTax = 0;
                        }
                        else if ((dTotalTaxableIncome > (double)500000) && (dTotalTaxableIncome <= (double)1000000))
                        {
                            // Example: 1,000,000 gives 500,000 × 0.2 = 100,000.
                            dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)500000) * 0.2) - tempEducationCess);
                            IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                        }
                        else
                        {
                            // Example: 5,000,000 gives 1,200,000 + 100,000 = 1,300,000, matching
                            // CalculateSurcharge's figure for the isFemaleAbove60 case at that
                            // edge.
                            dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)1000000) * 0.3) + (double)100000 - tempEducationCess);
                            IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                        }
                    }
                }
            }
            // Reached without a value when no branch matched: years before 2018 or an unhandled
            // status give 0.
            return IncomeTax;
        }

        public double getIncomeTaxFlat(double dTotalTaxableIncome, double PreviousEmployeerSalary, string status, double fyear, bool newRegime, bool witholdRegime)
        {
            // New-regime slab tax, which ignores status; the bands depend only on the year, with
            // tables for 2021–2022, 2023, 2024 and 2025 onward. A year of 2020 or earlier matches
            // no branch and returns 0. Results are rounded to whole amounts, never negative, and
            // exclude cess.
            double dIncomeTax_INR = 0;
            double tempEducationCess = 0;
            double IncomeTax = 0d;
            // Same income rounding and previous-salary handling as getIncomeTax; when reached
            // through getIncomeTax the value is already rounded, so repeating it changes nothing.
            if (fyear > 2022)
            {
                dTotalTaxableIncome = Math.Round(dTotalTaxableIncome, 2);
            }
            else
            {
                dTotalTaxableIncome = RoundOffTen(dTotalTaxableIncome);
            }

            if (PreviousEmployeerSalary > 0)
            {
                if (fyear > 2012)
                {
                    dTotalTaxableIncome = dTotalTaxableIncome;
                }
                else
                {
                    dTotalTaxableIncome += PreviousEmployeerSalary;
                }
            }
            else
            {
                PreviousEmployeerSalary = 0;
            }

            // From 2025: nil to 400,000, then 5%, 10%, 15%, 20% and 25% in 400,000 steps up to
            // 2,400,000, and 30% above.
            if (fyear >= 2025)
            {
                if (dTotalTaxableIncome <= 400000)
                {
                    IncomeTax = 0;
                }
                else if (dTotalTaxableIncome <= 800000)
                {
                    // Example: 600,000 gives 200,000 × 0.05 = 10,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 400000) * 0.05) - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if (dTotalTaxableIncome <= 1200000)
                {
                    // 20,000 is the full 5% band. Example: 1,000,000 gives 20,000 + 20,000 =
                    // 40,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 800000) * 0.1) + (double)20000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if (dTotalTaxableIncome <= 1600000)
                {
                    // 60,000 is 20,000 plus 10% of 400,000. Example: 1,300,000 gives 15,000 +
                    // 60,000 = 75,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 1200000) * 0.15) + (double)60000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if (dTotalTaxableIncome <= 2000000)
                {
                    // 120,000 is 60,000 plus 60,000. Example: 1,800,000 gives 40,000 + 120,000 =
                    // 160,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 1600000) * 0.2) + (double)120000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if (dTotalTaxableIncome <= 2400000)
                {
                    // 200,000 is 120,000 plus 80,000. Example: 2,200,000 gives 50,000 + 200,000 =
                    // 250,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 2000000) * 0.25) + (double)200000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else
                {
                    // 300,000 is 200,000 plus 100,000. Example: 5,000,000 gives 780,000 + 300,000
                    // = 1,080,000, the figure CalculateSurcharge uses for the new regime from 2025
                    // at that edge.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)2400000) * 0.3) + (double)300000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
            }
            else if (fyear >= 2024)
            {
                // 2024 bands: nil to 300,000, 5% to 700,000, 10% to 1,000,000, 15% to 1,200,000,
                // 20% to 1,500,000, 30% above.
                if (dTotalTaxableIncome <= 300000)
                {
                    IncomeTax = 0;
                }
                else if (dTotalTaxableIncome <= 700000)
                {
                    // Example: 700,000 gives 400,000 × 0.05 = 20,000, the top of this band.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 300000) * 0.05) - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if (dTotalTaxableIncome <= 1000000)
                {
                    // Example: 800,000 gives 10,000 + 20,000 = 30,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 700000) * 0.1) + (double)20000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if (dTotalTaxableIncome <= 1200000)
                {
                    // 50,000 is 20,000 plus 30,000. Example: 1,100,000 gives 15,000 + 50,000 =
                    // 65,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 1000000) * 0.15) + (double)50000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if (dTotalTaxableIncome <= 1500000)
                {
                    // 80,000 is 50,000 plus 15% of 200,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 1200000) * 0.2) + (double)80000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else
                {
                    // 140,000 is 80,000 plus 60,000. Example: 5,000,000 gives 1,050,000 + 140,000
                    // = 1,190,000, CalculateSurcharge's 2024 new-regime figure at that edge.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 1500000) * 0.3) + (double)140000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
            }
            else if (fyear >= 2023)
            {
                // 2023 bands in 300,000 steps: nil, 5%, 10%, 15% and 20% up to 1,500,000, then
                // 30%.
                if (dTotalTaxableIncome <= 300000)
                {
                    IncomeTax = 0;
                }
                else if (dTotalTaxableIncome <= 600000)
                {
                    // Example: 500,000 gives 200,000 × 0.05 = 10,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 300000) * 0.05) - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if (dTotalTaxableIncome <= 900000)
                {
                    // 15,000 is 5% of the 300,000 band. Example: 800,000 gives 20,000 + 15,000 =
                    // 35,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 600000) * 0.1) + (double)15000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if (dTotalTaxableIncome <= 1200000)
                {
                    // 45,000 is 15,000 plus 10% of 300,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 900000) * 0.15) + (double)45000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if (dTotalTaxableIncome <= 1500000)
                {
                    // 90,000 is 45,000 plus 15% of 300,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 1200000) * 0.2) + (double)90000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else
                {
                    // 150,000 is 90,000 plus 60,000. Example: 5,000,000 gives 1,050,000 + 150,000
                    // = 1,200,000, CalculateSurcharge's 2023 new-regime figure.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - 1500000) * 0.3) + (double)150000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
            }
            else if ((fyear > (double)2020))
            {
                if (dTotalTaxableIncome <= (double)250000)
                {
                    IncomeTax = 0;
                }
                else if ((dTotalTaxableIncome > (double)250000) && (dTotalTaxableIncome <= (double)500000))
                {
                    // Example: 400,000 gives 150,000 × 0.05 = 7,500.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)250000) * 0.05) - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if ((dTotalTaxableIncome > (double)500000) && (dTotalTaxableIncome <= (double)750000))
                {
                    // 12,500 is 5% of 250,000. Example: 600,000 gives 10,000 + 12,500 = 22,500.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)500000) * 0.1) + (double)12500 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if ((dTotalTaxableIncome > (double)750000) && (dTotalTaxableIncome <= (double)1000000))
                {
                    // 37,500 is 12,500 plus 10% of 250,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)750000) * 0.15) + (double)37500 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if ((dTotalTaxableIncome > (double)1000000) && (dTotalTaxableIncome <= (double)1250000))
                {
                    // 75,000 is 37,500 plus 15% of 250,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)1000000) * 0.2) + (double)75000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else if ((dTotalTaxableIncome > (double)1250000) && (dTotalTaxableIncome <= (double)1500000))
                {
                    // 125,000 is 75,000 plus 20% of 250,000.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)1250000) * 0.25) + (double)125000 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
                else
                {
                    // 187,500 is 125,000 plus 62,500. Example: 5,000,000 gives 1,050,000 + 187,500
                    // = 1,237,500, the new-regime figure CalculateSurcharge uses for 2019 to 2022.
                    dIncomeTax_INR = Math.Round(((dTotalTaxableIncome - (double)1500000) * 0.3) + (double)187500 - tempEducationCess, 0);
                    IncomeTax = dIncomeTax_INR <= 0 ? 0 : dIncomeTax_INR;
                }
            }
            return IncomeTax;
        }

        public double RoundOffTen(double amount)
        {
            // Rounds to the nearest ten with halves going away from zero, working on the magnitude
            // and restoring the sign at the end. Example: 1,235 gives 1,240, -1,235 gives -1,240
            // and 1,234 gives 1,230.
            bool isNegative = amount < 0;
            double value = Math.Abs(amount);
            // The fraction is truncated before the comparison, so only the whole units digit
            // counts: 1,234.9 has lastDigit 4 and rounds down to 1,230.
            int lastDigit = (int)(value % 10);
            double result = Math.Floor(value / 10) * 10;

            if (lastDigit >= 5)
            {
                result += 10;
            }

            return isNegative ? -result : result;
        }

        private double getRebateUnderSec87A(double totalTaxable, double incomeTax, double fyear, bool isNew)
        {
            // From 2023 the rebate depends on the regime; 2019 to 2022 use one rule for both, 2018
            // a smaller one, and earlier years get none.
            if (fyear >= 2023)
            {
                if (isNew)
                {
                    // New regime from 2025: when taxable income is at most 1,200,000, tax up to
                    // 60,000 is fully rebated.
                    if (fyear >= 2025)
                    {
                        // Example: taxable 1,200,000 has tax 60,000 and is fully rebated, leaving
                        // nothing to pay.
                        if (totalTaxable <= 1200000)
                        {
                            if (incomeTax <= 60000)
                            {
                                return incomeTax;
                            }
                            else
                            {
                                return 60000;
                            }
                        }
                        else
                        {
                            // Above 1,200,000 the rebate keeps tax after rebate from exceeding the
                            // income over the threshold. Example: 1,210,000 has tax 61,500 and
                            // diff 10,000, so the rebate is 51,500 and 10,000 remains. Once tax is
                            // no more than the excess, the rebate is 0.
                            double diff = totalTaxable - 1200000;
                            if (incomeTax > diff)
                            {
                                return incomeTax - diff;
                            }
                            else
                            {
                                return 0;
                            }
                        }
                    }
                    else
                    {

                        // New regime in 2023 and 2024: up to 700,000 the rebate is the tax, at
                        // most 25,000.
                        if (totalTaxable <= 700000)
                        {
                            if (incomeTax <= 25000)
                            {
                                return incomeTax;
                            }
                            else
                            {
                                return 25000;
                            }
                        }
                        else
                        {
                            // The same relief above 700,000. Example for 2024: 710,000 has tax
                            // 21,000 and excess 10,000, so the rebate is 11,000.
                            if (incomeTax > (totalTaxable - 700000))
                            {
                                return incomeTax - (totalTaxable - 700000);
                            }
                            else
                            {
                                return 0;
                            }
                        }
                    }
                }
                else
                {
                    // Old regime from 2023: a rebate of at most 12,500 only when taxable income is
                    // at most 500,000, with no relief band above. Example: 500,000 on the general
                    // slabs gives tax 12,500, fully rebated.
                    if (totalTaxable <= 500000)
                    {
                        if (incomeTax <= 12500)
                        {
                            return incomeTax;
                        }
                        else
                        {
                            return 12500;
                        }
                    }
                    else
                    {
                        return 0;
                    }
                }
            }
            else if (fyear >= 2019)
            {
                // 2019 to 2022: the same 500,000 and 12,500 rule for both regimes.
                if (totalTaxable <= 500000)
                {
                    if (incomeTax <= 12500)
                    {
                        return incomeTax;
                    }
                    else
                    {
                        return 12500;
                    }
                }
                else
                {
                    return 0;
                }
            }
            else if (fyear >= 2018)
            {
                // 2018: up to 350,000 the rebate is the tax, at most 2,500.
                if (totalTaxable <= 350000)
                {
                    if (incomeTax <= 2500)
                    {
                        return incomeTax;
                    }
                    else
                    {
                        return 2500;
                    }
                }
                else
                {
                    return 0;
                }
            }
            else
            {
                // Years before 2018 get no rebate.
                return 0;
            }
        }

        /// <summary>
        /// Calculates the surcharge on the taxable income, with marginal relief
        /// </summary>
        /// <param name="status">Gender -> M, F, O, S, G</param>
        public double CalculateSurcharge(double Income, double PreviousEmployeerSalary, string status, double dteAssesmentYear, bool newRegime, bool witholdRegime, bool IsNewResime = false)
        {
            // Surcharge is a share of slab tax: in 2017 and 2018, 10% above 5,000,000 and 15%
            // above 10,000,000; from 2019 also 25% above 20,000,000 and 37% above 50,000,000. In
            // every band, tax plus surcharge is capped at a fixed amount plus the income above the
            // band's lower edge. That fixed amount equals tax plus surcharge at the edge. Income
            // of 5,000,000 or less, or a year before 2017, gives 0.
            double dSurcharge = 0.00d;
            double dSurcharge_5Per_MoreThan5Lakh = 0;
            double dIncomeTax_INR, dEducationCess, dSurcharge_INR;
            double temp_IT_5Per_MoreThan5Lakh = 0;
            double temp_P_5Per_MoreThan5Lakh;
            // GetStatus maps O and S to S and everything else, including MALE and FEMALE, to F;
            // the relief figures below are chosen on this value.
            string st = GetStatus(status);
            double tempHealthCess = 0.00d;
            // True only for a raw status of O; in the S branches below it selects the O-slab
            // figures, because GetStatus has folded O into S.
            bool isFemaleAbove60 = status.Equals("O") ? true : false;
            // 2017 and 2018.
            if ((dteAssesmentYear > 2016) && (dteAssesmentYear < 2019))
            {
                if (((Income > 5000000) & (Income <= 10000000)))
                {
                    // Tax is recomputed on the same income through getIncomeTax; for 2017 that
                    // method has no slabs and returns 0, so the surcharge is 0 too.
                    dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    dSurcharge_INR = 0.1d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 5000000;
                    if (st == "O")
                    {
                        dSurcharge_5Per_MoreThan5Lakh = 1312500 + temp_IT_5Per_MoreThan5Lakh;
                    }
                    else if (st == "F" | st == "O")
                    {
                        dSurcharge_5Per_MoreThan5Lakh = 1312500 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                    }
                    else if (st == "S")
                    {
                        if (isFemaleAbove60)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 1300000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 1310000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }

                    // Marginal relief: the lower of tax plus full surcharge and the cap is
                    // payable, and the surcharge is what remains after the tax. Example for FY
                    // 2018, status MALE, income 5,100,000: tax 1,342,500, 10% is 134,250, cap
                    // 1,312,500 + 100,000 = 1,412,500, so 1,412,500 is payable and the surcharge
                    // is 70,000.
                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }

                    // Rounded to a whole amount; when tax plus surcharge is below the cap, the
                    // full surcharge is returned.
                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }

                else if (Income > 10000000)
                {
                    // Above 10,000,000 in 2017 and 2018 the 15% rate applies, with no higher band.
                    dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    dSurcharge_INR = 0.15d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 10000000;

                    if (st == "O")
                    {
                        dSurcharge_5Per_MoreThan5Lakh = 3093750 + temp_IT_5Per_MoreThan5Lakh;
                    }
                    else if (st == "F" | st == "O")
                    {
                        // 3,093,750 is the general-slab tax at 10,000,000 (2,812,500) plus its 10%
                        // surcharge.
                        dSurcharge_5Per_MoreThan5Lakh = 3093750 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                    }
                    else if (st == "S")
                    {
                        if (isFemaleAbove60)
                        {
                            // 3,080,000 is the O-slab tax at 10,000,000 (2,800,000) plus 10%;
                            // 3,091,000 below is the S-slab tax (2,810,000) plus 10%.
                            dSurcharge_5Per_MoreThan5Lakh = 3080000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 3091000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }

                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }

                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }
                else
                {
                    dSurcharge = 0;
                }

            }
            else if (((dteAssesmentYear >= 2019)) && (dteAssesmentYear < 2023))
            {

                // Each band's upper boundary belongs to that band: exactly 10,000,000 is still
                // charged at 10%.
                if (((Income > 5000000) & (Income <= 10000000)))
                {

                    if (IsNewResime)
                    {
                        // The new-regime column of CalculateSalary passes IsNewResime true, so its
                        // surcharge is based on getIncomeTaxFlat tax.
                        dIncomeTax_INR = getIncomeTaxFlat(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }
                    else
                    {
                        dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }

                    dSurcharge_INR = 0.1d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 5000000;

                    if (st == "O")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 1237500 + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 1312500 + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "F" || st == "O")
                    {
                        if (IsNewResime)
                        {
                            // 1,237,500 is the 2021–2022 flat tax at 5,000,000; 1,312,500 is the
                            // general-slab tax at the same income.
                            dSurcharge_5Per_MoreThan5Lakh = 1237500 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 1312500 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "S")
                    {
                        if (IsNewResime)
                        {
                            // For S the new regime uses the same flat figure, because the flat
                            // slabs do not depend on status.
                            dSurcharge_5Per_MoreThan5Lakh = 1237500 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            if (isFemaleAbove60)
                            {
                                // 1,300,000 and 1,310,000 are the O-slab and S-slab tax at
                                // 5,000,000.
                                dSurcharge_5Per_MoreThan5Lakh = 1300000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                            else
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 1310000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                        }
                    }

                    // Example for FY 2021 new regime, income 5,200,000: flat tax 1,297,500, with
                    // 10% 1,427,250, cap 1,237,500 + 200,000 = 1,437,500, so the full 129,750
                    // surcharge applies.
                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }
                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }
                else if (((Income > 10000000) & (Income <= 20000000)))
                {
                    // Above 10,000,000 up to 20,000,000: 15%.
                    if (IsNewResime)
                    {
                        dIncomeTax_INR = getIncomeTaxFlat(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }
                    else
                    {
                        dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }

                    dSurcharge_INR = 0.15d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 10000000;

                    if (st == "O")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 3011250 + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 3093750 + temp_IT_5Per_MoreThan5Lakh;
                        }

                        dSurcharge_5Per_MoreThan5Lakh = temp_IT_5Per_MoreThan5Lakh;
                    }
                    else if (st == "F" | st == "O")
                    {
                        if (IsNewResime)
                        {
                            // 3,011,250 is the 2021–2022 flat tax at 10,000,000 (2,737,500) plus
                            // 10%.
                            dSurcharge_5Per_MoreThan5Lakh = 3011250 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            // 3,093,750 is the general-slab tax at 10,000,000 plus 10%.
                            dSurcharge_5Per_MoreThan5Lakh = 3093750 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "S")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 3011250 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            if (isFemaleAbove60)
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 3080000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                            else
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 3091000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                        }
                    }

                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }

                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }
                else if (((Income > 20000000) & (Income <= 50000000)))
                {
                    if (IsNewResime)
                    {
                        dIncomeTax_INR = getIncomeTaxFlat(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }
                    else
                    {
                        dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }

                    // 25% above 20,000,000 up to 50,000,000.
                    dSurcharge_INR = 0.25d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 20000000;

                    if (st == "O")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 6598125 + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 6684375 + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "F" | st == "O")
                    {
                        if (IsNewResime)
                        {
                            // 6,598,125 is the flat tax at 20,000,000 (5,737,500) plus 15%;
                            // 6,684,375 below is the general-slab tax (5,812,500) plus 15%.
                            dSurcharge_5Per_MoreThan5Lakh = 6598125 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 6684375 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "S")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 6598125 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            if (isFemaleAbove60)
                            {
                                // 6,670,000 and 6,681,500 are the O-slab and S-slab tax at
                                // 20,000,000 (5,800,000 and 5,810,000) plus 15%.
                                dSurcharge_5Per_MoreThan5Lakh = 6670000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                            else
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 6681500 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                        }
                    }

                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }

                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }

                else if (Income > 50000000)
                {
                    if (IsNewResime)
                    {
                        dIncomeTax_INR = getIncomeTaxFlat(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }
                    else
                    {
                        dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }

                    // 37% above 50,000,000, for both regimes in these years.
                    dSurcharge_INR = 0.37d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 50000000;

                    if (st == "O")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 18421875 + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 18515625 + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "F" | st == "O")
                    {
                        if (IsNewResime)
                        {
                            // 18,421,875 is the flat tax at 50,000,000 (14,737,500) plus 25%;
                            // 18,515,625 is the general-slab tax (14,812,500) plus 25%.
                            dSurcharge_5Per_MoreThan5Lakh = 18421875 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 18515625 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "S")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 18421875 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            if (isFemaleAbove60)
                            {
                                // 18,500,000 and 18,512,500 are the O-slab and S-slab tax at
                                // 50,000,000 plus 25%.
                                dSurcharge_5Per_MoreThan5Lakh = 18500000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                            else
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 18512500 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                        }
                    }

                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }
                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }
                else
                {
                    dSurcharge = 0;
                }
            }
            else if (dteAssesmentYear == 2023)
            {
                if (((Income > 5000000) & (Income <= 10000000)))
                {

                    if (IsNewResime)
                    {
                        dIncomeTax_INR = getIncomeTaxFlat(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }
                    else
                    {
                        dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }

                    dSurcharge_INR = 0.1d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 5000000;

                    if (st == "O")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 1200000 + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 1312500 + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "F" | st == "O")
                    {
                        if (IsNewResime)
                        {
                            // 1,200,000 is the 2023 flat tax at 5,000,000.
                            dSurcharge_5Per_MoreThan5Lakh = 1200000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 1312500 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "S")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 1200000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            if (isFemaleAbove60)
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 1300000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                            else
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 1310000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                        }
                    }

                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }

                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }
                else if (((Income > 10000000) & (Income <= 20000000)))
                {
                    if (IsNewResime)
                    {
                        dIncomeTax_INR = getIncomeTaxFlat(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }
                    else
                    {
                        dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }

                    dSurcharge_INR = 0.15d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 10000000;

                    if (st == "O")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 2970000 + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {

                            dSurcharge_5Per_MoreThan5Lakh = 3093750 + temp_IT_5Per_MoreThan5Lakh;
                        }

                        dSurcharge_5Per_MoreThan5Lakh = temp_IT_5Per_MoreThan5Lakh;
                    }
                    else if (st == "F" | st == "O")
                    {
                        if (IsNewResime)
                        {
                            // 2,970,000 is the 2023 flat tax at 10,000,000 (2,700,000) plus 10%.
                            dSurcharge_5Per_MoreThan5Lakh = 2970000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 3093750 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "S")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 2970000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            if (isFemaleAbove60)
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 3080000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                            else
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 3091000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                        }
                    }

                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }
                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }
                else if ((Income > 20000000) && ((Income <= 50000000) | IsNewResime))
                {
                    if (IsNewResime)
                    {
                        dIncomeTax_INR = getIncomeTaxFlat(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }
                    else
                    {
                        dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }

                    // The band test keeps new-regime income above 50,000,000 in this band, so from
                    // 2023 the new regime stops at 25%; old-regime income above 50,000,000 moves
                    // on to the 37% band.
                    dSurcharge_INR = 0.25d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 20000000;

                    if (st == "O")
                    {
                        if (IsNewResime)
                        {

                            dSurcharge_5Per_MoreThan5Lakh = 6555000 + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 6684375 + temp_IT_5Per_MoreThan5Lakh;

                        }
                    }
                    else if (st == "F" | st == "O")
                    {
                        if (IsNewResime)
                        {
                            // 6,555,000 is the 2023 flat tax at 20,000,000 (5,700,000) plus 15%.
                            dSurcharge_5Per_MoreThan5Lakh = 6555000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 6684375 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "S")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 6555000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            if (isFemaleAbove60)
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 6670000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                            else
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 6681500 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                        }
                    }

                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }

                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }
                else if (Income > 50000000)
                {
                    if (IsNewResime)
                    {
                        dIncomeTax_INR = getIncomeTaxFlat(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }
                    else
                    {
                        dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }

                    // Only old-regime income reaches this 37% band, because the band above takes
                    // every new-regime income over 20,000,000.
                    dSurcharge_INR = 0.37d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 50000000;

                    if (st == "O")
                    {
                        if (IsNewResime)
                        {

                            dSurcharge_5Per_MoreThan5Lakh = 18421875 + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {

                            dSurcharge_5Per_MoreThan5Lakh = 18515625 + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "F" | st == "O")
                    {
                        if (IsNewResime)
                        {

                            dSurcharge_5Per_MoreThan5Lakh = 18421875 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {

                            dSurcharge_5Per_MoreThan5Lakh = 18515625 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "S")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 18421875 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            if (isFemaleAbove60)
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 18500000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                            else
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 18512500 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;

                            }
                        }
                    }

                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }

                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }
                else
                {
                    dSurcharge = 0;
                }
            }
            else if (dteAssesmentYear >= 2024)
            {
                if (((Income > 5000000) & (Income <= 10000000)))
                {

                    if (IsNewResime)
                    {
                        dIncomeTax_INR = getIncomeTaxFlat(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }
                    else
                    {
                        dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }

                    dSurcharge_INR = 0.1d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 5000000;

                    if (st == "O")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = (dteAssesmentYear >= 2025 ? 1080000 : 1190000) + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 1312500 + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "F" || st == "O")
                    {
                        if (IsNewResime)
                        {
                            // 1,190,000 and 1,080,000 are the 2024 and 2025 flat tax at 5,000,000.
                            // Example for FY 2025 new regime, income 5,100,000: tax 1,110,000,
                            // with 10% 1,221,000, cap 1,080,000 + 100,000 = 1,180,000, so the
                            // surcharge is 70,000.
                            dSurcharge_5Per_MoreThan5Lakh = (dteAssesmentYear >= 2025 ? 1080000 : 1190000) - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 1312500 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "S")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = (dteAssesmentYear >= 2025 ? 1080000 : 1190000) - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            if (isFemaleAbove60)
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 1300000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                            else
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 1310000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                        }
                    }

                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }

                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }
                else if (((Income > 10000000) & (Income <= 20000000)))
                {
                    if (IsNewResime)
                    {
                        dIncomeTax_INR = getIncomeTaxFlat(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }
                    else
                    {
                        dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }

                    dSurcharge_INR = 0.15d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 10000000;

                    if (st == "O")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = (dteAssesmentYear >= 2025 ? 2838000 : 2959000) + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {

                            dSurcharge_5Per_MoreThan5Lakh = 3093750 + temp_IT_5Per_MoreThan5Lakh;
                        }

                        dSurcharge_5Per_MoreThan5Lakh = temp_IT_5Per_MoreThan5Lakh;
                    }
                    else if (st == "F" | st == "O")
                    {
                        if (IsNewResime)
                        {
                            // 2,959,000 and 2,838,000 are the 2024 and 2025 flat tax at 10,000,000
                            // (2,690,000 and 2,580,000) plus 10%.
                            dSurcharge_5Per_MoreThan5Lakh = (dteAssesmentYear >= 2025 ? 2838000 : 2959000) - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 3093750 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "S")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = (dteAssesmentYear >= 2025 ? 2838000 : 2959000) - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            if (isFemaleAbove60)
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 3080000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                            else
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 3091000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                        }
                    }

                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }

                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }
                else if ((Income > 20000000) && ((Income <= 50000000) | IsNewResime))
                {
                    if (IsNewResime)
                    {
                        dIncomeTax_INR = getIncomeTaxFlat(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }
                    else
                    {
                        dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }

                    dSurcharge_INR = 0.25d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 20000000;

                    if (st == "O")
                    {
                        if (IsNewResime)
                        {

                            dSurcharge_5Per_MoreThan5Lakh = (dteAssesmentYear >= 2025 ? 6417000 : 6543500) + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 6684375 + temp_IT_5Per_MoreThan5Lakh;

                        }
                    }
                    else if (st == "F" | st == "O")
                    {
                        if (IsNewResime)
                        {
                            // 6,543,500 and 6,417,000 are the 2024 and 2025 flat tax at 20,000,000
                            // (5,690,000 and 5,580,000) plus 15%.
                            dSurcharge_5Per_MoreThan5Lakh = (dteAssesmentYear >= 2025 ? 6417000 : 6543500) - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 6684375 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "S")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = (dteAssesmentYear >= 2025 ? 6417000 : 6543500) - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            if (isFemaleAbove60)
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 6670000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                            else
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 6681500 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                        }
                    }

                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }

                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }
                else if (Income > 50000000)
                {
                    if (IsNewResime)
                    {
                        dIncomeTax_INR = getIncomeTaxFlat(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }
                    else
                    {
                        dIncomeTax_INR = getIncomeTax(Income, PreviousEmployeerSalary, status, dteAssesmentYear, newRegime, witholdRegime);
                    }

                    // As in 2023, only old-regime income above 50,000,000 reaches 37%.
                    dSurcharge_INR = 0.37d * dIncomeTax_INR;
                    temp_IT_5Per_MoreThan5Lakh = Income - 50000000;

                    if (st == "O")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 18421875 + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 18515625 + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "F" | st == "O")
                    {
                        if (IsNewResime)
                        {

                            dSurcharge_5Per_MoreThan5Lakh = 18421875 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {

                            dSurcharge_5Per_MoreThan5Lakh = 18515625 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                    }
                    else if (st == "S")
                    {
                        if (IsNewResime)
                        {
                            dSurcharge_5Per_MoreThan5Lakh = 18421875 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                        }
                        else
                        {
                            if (isFemaleAbove60)
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 18500000 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;
                            }
                            else
                            {
                                dSurcharge_5Per_MoreThan5Lakh = 18512500 - tempHealthCess + temp_IT_5Per_MoreThan5Lakh;

                            }
                        }
                    }

                    if (dIncomeTax_INR + dSurcharge_INR < dSurcharge_5Per_MoreThan5Lakh)
                    {
                        temp_P_5Per_MoreThan5Lakh = dIncomeTax_INR + dSurcharge_INR;
                    }
                    else
                    {
                        temp_P_5Per_MoreThan5Lakh = dSurcharge_5Per_MoreThan5Lakh;
                    }

                    dSurcharge = Math.Round(temp_P_5Per_MoreThan5Lakh - dIncomeTax_INR);
                }
                else
                {
                    dSurcharge = 0;
                }
            }
            else if (dteAssesmentYear >= 2009)
            {
                dSurcharge_INR = 0.00d;
                dEducationCess = 0d;

                dSurcharge = Math.Round(dSurcharge_INR + dEducationCess);
            }
            return dSurcharge;
        }

        /// <summary>
        /// Returns S for senior citizens (S, O), otherwise F
        /// </summary>
        /// <param name="sex"></param>
        /// <returns></returns>
        public string GetStatus(string sex)
        {
            string st = "";
            // Case-insensitive through ToUpper: O and S in any case give S, and anything else,
            // including empty text, gives F. A null argument throws at ToUpper.
            if (sex.ToUpper().Equals("O"))
            {
                st = "S";
            }
            else if (sex.ToUpper().Equals("S"))
            {
                st = "S";
            }
            else
            {
                st = "F";
            }
            return st;
        }

        /// <summary>
        /// Parses the salary sheet into employee, head, deduction and previous employer tables
        /// </summary>
        /// <param name="salaryDataTable"></param>
        /// <param name="existingData"></param>
        /// <param name="financialYear"></param>
        /// <returns></returns>
        /// <exception cref="ArgumentNullException"></exception>
        public DataSet ParseSalary(DataTable salaryDataTable, DataSet existingData, int financialYear)
        {
            // Months in financial-year order, April to March; an ALL MONTHS row expands to this
            // list.
            var monthList = "APRIL,MAY,JUNE,JULY,AUGUST,SEPTEMBER,OCTOBER,NOVEMBER,DECEMBER,JANUARY,FEBRUARY,MARCH";

            // Written before the null check, so the date helpers and the default joining and
            // leaving strings below all use this call's year.
            FinancialYear = financialYear;

            // The only exception thrown on purpose; problems inside the sheet are reported through
            // the errors table instead.
            if (salaryDataTable == null) throw new ArgumentNullException(nameof(salaryDataTable));

            var outDs = new DataSet();

            var employees = new List<mstemployee>();
            var employeeExtList = new List<mstemployeeext>();
            var customizeHeads = new List<customizehead>();
            var monthlyHeads = new List<monthlyheads>();
            var monthlyDedHeads = new List<monthlydedhead>();
            var hraMonthlies = new List<hramonthly>();
            var hplDetails = new List<hpldetail>();
            var hraAlldetails = new List<hralldetail>();
            var preSalTdss = new List<presaltds>();
            var childerenEducationList = new List<childereneducation>();

            // Existing records are loaded first so the sheet's values merge onto them: known
            // employees keep their SerialNo, and stored monthly heads receive the new month
            // values.
            if (existingData?.Tables != null && existingData.Tables.Count > 0)
            {
                if (existingData.Tables.Contains("mstemployee"))
                    employees = existingData.Tables["mstemployee"].ToList<mstemployee>();

                if (existingData.Tables.Contains("customizehead"))
                    customizeHeads = existingData.Tables["customizehead"].ToList<customizehead>();

                if (existingData.Tables.Contains("monthlyheads"))
                    monthlyHeads = existingData.Tables["monthlyheads"].ToList<monthlyheads>();

                if (existingData.Tables.Contains("monthlydedhead"))
                    monthlyDedHeads = existingData.Tables["monthlydedhead"].ToList<monthlydedhead>();

                if (existingData.Tables.Contains("hramonthly"))
                    hraMonthlies = existingData.Tables["hramonthly"].ToList<hramonthly>();

                if (existingData.Tables.Contains("hpldetail"))
                    hplDetails = existingData.Tables["hpldetail"].ToList<hpldetail>();

                if (existingData.Tables.Contains("hralldetail"))
                    hraAlldetails = existingData.Tables["hralldetail"].ToList<hralldetail>();

                if (existingData.Tables.Contains("presaltds"))
                    preSalTdss = existingData.Tables["presaltds"].ToList<presaltds>();

                if (existingData.Tables.Contains("childereneducation"))
                    childerenEducationList = existingData.Tables["childereneducation"].ToList<childereneducation>();
            }

            //whereever possible use dictionary to get the values
            var employeeDictionary = employees.ToDictionary(e => String.Format("{0}|{1}", e.strPAN, e.strEmpName), x => x);
            // Keyed by AssesseeID|HeadId. ToDictionary throws on a repeated key, and these calls
            // sit outside the try below, so duplicate rows in the existing data make the whole
            // call throw instead of producing an error row.
            var monthlyHeadDictionary = monthlyHeads.ToDictionary(e => String.Format("{0}|{1}", e.AssesseeID, e.HeadId), x => x);
            var monthlyDedHeadDictionary = monthlyDedHeads.ToDictionary(e => String.Format("{0}|{1}", e.AssesseeID, e.HeadId), x => x);
            // HRA and house-loan records are one per employee, keyed by employee serial; a second
            // existing record for the same employee also makes ToDictionary throw.
            var hraMonthlyDictionary = hraMonthlies.ToDictionary(x => x.AssesseeID, x => x);
            var hplDetailDictionary = hplDetails.ToDictionary(e => e.Empid, x => x);
            var hraAllDetailDictionary = hraAlldetails.ToDictionary(e => e.Empid, x => x);
            // Children's education records are keyed per employee and head, since heads 85 and 86
            // are held separately.
            var childerenEducationDict = childerenEducationList.ToDictionary(e => String.Format("{0}|{1}", e.AssesseeID, e.HeadId), x => x);
            // Custom heads are keyed by employee, parent head and trimmed name, so the same column
            // name under the same parent maps back to one generated HeadID for that employee.
            var customizeHeadDict = customizeHeads.ToDictionary(e => String.Format("{0}|{1}|{2}", e.AssesseeId, e.ParentID, e.HeadName.Trim()), x => x);
            // Previous-employer records keyed by SerialNo; updates made in the loop are stored
            // under the employee SerialNo.
            var presaltdsDict = preSalTdss.ToDictionary(e => e.SerialNo, x => x);

            // New employees continue numbering after the highest existing SerialNo; with none, the
            // first new employee gets 1, because the increment happens before use.
            var employeeSno = employees.Any() ? (int)employees.Max(e => e.SerialNo) : 0;

            // Generated custom HeadIDs continue from the highest existing one across all
            // employees, or start at 401 when none exist, since the increment comes before use.
            var customHeadSno = customizeHeads.Any() ? (int)customizeHeads.Max(e => e.HeadID) : 400;

            // Months the current row writes to; replaced at the start of each stored row.
            var employeeExistingList = new List<string>();
            // Rows added here are how sheet problems reach the caller; the table goes back as the
            // last table of the output.
            var errors = BuildErrorsTable();
            // Any exception inside the row loop, such as a non-numeric cell or a missing reflected
            // property, ends parsing and adds its message as an error row. Rows processed before
            // the failure are kept, and the DataSet is still built from whatever was collected.
            try
            {
                // Rows 0 to 2 are header rows read per column: row 0 holds the parent head ID, row
                // 1 the head ID and row 2 the head name. Employee data starts at row 3.
                for (int rowIndex = 3; rowIndex < salaryDataTable.Rows.Count; rowIndex++)
                {
                    // Column 0 is not read. Columns 1 to 8 hold name, code, PAN, gender, joining,
                    // leaving and birth dates, and month. Column 9 holds the deduction limit text,
                    // and head columns begin at 10.
                    int columnCounter = 1;

                    // Also the row number written into every error for this sheet row; index 3 is
                    // reported as row 4.
                    var excelRowNumber = rowIndex + 1; // DataTable is 0-based; UI usually shows 1-based
                    //col1;
                    string empName = salaryDataTable.Rows[rowIndex][columnCounter++].ToString();
                    //col2
                    string empCode = salaryDataTable.Rows[rowIndex][columnCounter++].ToString();
                    //col3
                    string empPAN = salaryDataTable.Rows[rowIndex][columnCounter++].ToString();
                    //col4
                    string gender = salaryDataTable.Rows[rowIndex][columnCounter++].ToString();
                    //col5
                    string srtDOJ = salaryDataTable.Rows[rowIndex][columnCounter++].ToString();
                    // A blank joining date becomes 1 April of the financial year, so the employee
                    // is treated as present from the year's start.
                    var DOJ = srtDOJ == "" ? "01/04/" + FinancialYear.ToString() : srtDOJ;
                    //col6
                    var srtDOL = salaryDataTable.Rows[rowIndex][columnCounter++].ToString();
                    // A blank leaving date becomes 31 March of the following calendar year, the
                    // end of the financial year.
                    var DOL = srtDOL == "" ? "31/03/" + (FinancialYear + 1).ToString() : srtDOL;
                    //col7
                    string srtDOB = salaryDataTable.Rows[rowIndex][columnCounter++].ToString();
                    //col8
                    string monthName = salaryDataTable.Rows[rowIndex][columnCounter++].ToString();

#pragma warning disable S1854 // Unused assignments should be removed
                    mstemployee employee = null;
                    // Employees are matched on PAN and name together, compared exactly; a changed
                    // spelling of the name creates a new employee with a new SerialNo.
                    employeeDictionary.TryGetValue(String.Format("{0}|{1}", empPAN, empName), out employee);

                    // Validation does not stop at the first problem: every check on the row runs,
                    // and each failing cell adds its own error row.
                    if (string.IsNullOrEmpty(empName))
                        AddError(errors, excelRowNumber, ColumnIndexToLetter(1), "Please Fill Employee Name.");

                    if (string.IsNullOrEmpty(empPAN))
                        AddError(errors, excelRowNumber, ColumnIndexToLetter(3), "Please Fill PAN.");

                    // Accepted codes are M, F, W, G, S and O, uppercase only; a lowercase m is
                    // rejected.
                    if (string.IsNullOrEmpty(gender) || (!gender.Equals("M") && !gender.Equals("F") && !gender.Equals("W") && !gender.Equals("G") && !gender.Equals("S") && !gender.Equals("O")))
                        AddError(errors, excelRowNumber, ColumnIndexToLetter(4), "Invalid value in Employee Gender.");

                    // Step 8 check
                    if (string.IsNullOrEmpty(monthName))
                    {
                        // The month column must be ALL MONTHS or an uppercase month name.
                        AddError(errors, excelRowNumber, ColumnIndexToLetter(8), "Please select correct month");
                    }

                    else if (monthName.Equals("ALL MONTHS"))
                    {
                        // ALL MONTHS is refused for anyone who joined after 1 April of the
                        // financial year. Example for FY 2024: DOJ 15/06/2024 gives 20240615 >
                        // 20240401, an error; DOJ 01/04/2024 is accepted.
                        if (Convert.ToInt32(GetDateOfJoining(DOJ).ToString("yyyyMMdd")) > Convert.ToInt32(String.Format("{0}0401", FinancialYear)))
                        {
                            AddError(errors, excelRowNumber, ColumnIndexToLetter(8), "Please select correct month");
                        }
                    }
                    else
                    {
                        // Names must be exact uppercase; an unknown name adds an error, but the
                        // joining-date check below still runs.
                        if (!monthName.Equals("APRIL") && !monthName.Equals("MAY") && !monthName.Equals("JUNE") && !monthName.Equals("JULY") && !monthName.Equals("AUGUST") && !monthName.Equals("SEPTEMBER") && !monthName.Equals("OCTOBER") && !monthName.Equals("NOVEMBER") && !monthName.Equals("DECEMBER") && !monthName.Equals("JANUARY") && !monthName.Equals("FEBRUARY") && !monthName.Equals("MARCH"))
                            AddError(errors, excelRowNumber, ColumnIndexToLetter(8), "Please select correct month");

                        // Takes the four-digit year of the joining date.
                        double DOJMonth1 = Convert.ToDouble(Convert.ToInt32(GetDateOfJoining(DOJ).ToString("yyyyMMdd")).ToString().Substring(0, 4));
                        // The month check applies only to employees who joined in or after the
                        // financial year's start year.
                        if (DOJMonth1 >= FinancialYear)
                        {
                            // The month name is parsed with the current culture. English month
                            // names parse only when that culture is English-based; otherwise
                            // ParseExact throws, and the catch ends parsing with an error row.
                            double SelectedmonthIndex = DateTime.ParseExact(monthName, "MMMM", CultureInfo.CurrentCulture).Month;
                            // Month numbers 4 to 12 are April to December and are compared with
                            // the joining month; January to March (1 to 3) are not compared.
                            // Example: DOJ June 2024 with MAY gives 6 > 5, an error; with JANUARY
                            // the check is skipped.
                            if (SelectedmonthIndex > 3)
                            {
                                // Joining in a later month than the selected one is an error.
                                if (Convert.ToDouble(GetDateOfJoining(DOJ).ToString("yyyyMMdd").Substring(4, 2)) > SelectedmonthIndex)
                                {
                                    // Employee DOJ has crossed
                                    AddError(errors, excelRowNumber, ColumnIndexToLetter(8), "Please select correct month");
                                }
                            }
                        }
                    }

                    // Rows are stored only while the errors table is empty. Once any row has
                    // produced an error, it and all later rows are still validated, but none of
                    // their values are saved. The exception is the rest of a row whose error was
                    // raised while its own cells were being stored.
                    if(errors.Rows.Count <= 0)
                    {
                        // Months to read for this row
                        if (monthName.Equals("ALL MONTHS"))
                        {
                            // An "ALL MONTHS" row sets the list to all twelve months. A
                            // single-month row sets it to that month alone.
                            employeeExistingList = monthList.Split(',').ToList();
                        }
                        else
                        {
                            // A single-month row writes only that month, leaving the other months
                            // of each head as they were.
                            employeeExistingList = new List<string> { monthName };
                        }

                        // Unknown PAN and name pair: a new employee is created and registered in
                        // the dictionary, so later rows for the same person reuse it.
                        if (employee == null)
                        {
                            // Dates are stored as yyyyMMdd integers. A blank or unparseable birth
                            // date becomes 19900101, and blank joining and leaving dates get the
                            // financial-year defaults.
                            employee = new mstemployee()
                            {
                                SerialNo = ++employeeSno,
                                EmpDisplayName = empName,
                                strEmpName = empName,
                                strPAN = empPAN,
                                dtpDOB = Convert.ToInt32(GetDateOfBirth(srtDOB).ToString("yyyyMMdd")),
                                dtpDOJ = Convert.ToInt32(GetDateOfJoining(DOJ).ToString("yyyyMMdd")),
                                dtpDOL = Convert.ToInt32(GetDateOfLeaving(DOL).ToString("yyyyMMdd"))
                            };

                            // S, O, G and W set SeniorCitiz and strSex; M is stored as G and F
                            // as W.
                            if (!string.IsNullOrEmpty(gender) && gender.Equals("S"))
                            {
                                employee.SeniorCitiz = "Y";
                                employee.strSex = "MALE";
                            }
                            else if (!string.IsNullOrEmpty(gender) && gender.Equals("O"))
                            {
                                employee.SeniorCitiz = "O";
                                employee.strSex = "MALE";
                            }
                            else if (!string.IsNullOrEmpty(gender) && (gender.Equals("G") || gender.Equals("M")))
                            {
                                employee.SeniorCitiz = "N";
                                employee.strSex = "MALE";
                            }
                            else if (!string.IsNullOrEmpty(gender) && (gender.Equals("W") || gender.Equals("F")))
                            {
                                employee.SeniorCitiz = "N";
                                employee.strSex = "FEMALE";
                            }

                            // The extension record carrying the employee code is created only for
                            // new employees, so employees already in the existing data get no
                            // mstemployeeext row in this output.
                            var employeeExt = new mstemployeeext
                            {
                                SerialNo = employee.SerialNo,
                                EmployeeCode = empCode
                            };

                            // employees is rebuilt from the dictionary at the end, so the
                            // dictionary entry is what reaches the output.
                            employees.Add(employee);

                            // Cannot collide: the lookup above found no entry for this key.
                            employeeDictionary.Add(String.Format("{0}|{1}", empPAN, empName), employee);
                            employeeExtList.Add(employeeExt);
                        }

                        // Add Actual Data Rates itself..					
                        var salaryHead = salaryDataTable.Rows[rowIndex][columnCounter++].ToString().Replace(",", "");

                        // These locals persist across the column loop of one row.
                        double amount = 0;
                        int headId = 0;
                        int Parentid = 0;
                        string HeadName = String.Empty;
                        string monthNameColName = String.Empty;
                        string monthColName = String.Empty;
                        // Kept across columns so the value capped in the deduction block feeds the
                        // head-171 monthly amount later in the same column.
                        double allowedRemaining = 0;

                        // Head columns are scanned left to right, from column 10 to the last
                        // column of the table.
                        for (int monthColumnCounter = columnCounter; monthColumnCounter < salaryDataTable.Columns.Count; monthColumnCounter++)
                        {
                            // Cleared per column so one column's value does not carry into the
                            // next.
                            amount = 0;

                            // Header cells go through Convert.ToInt32: a blank header gives 0, and
                            // non-numeric text throws, which ends parsing through the catch.
                            Parentid = Convert.ToInt32((string.IsNullOrEmpty(salaryDataTable.Rows[0][monthColumnCounter].ToString()))
                                ? "0" : salaryDataTable.Rows[0][monthColumnCounter]);

                            headId = Convert.ToInt32((string.IsNullOrEmpty(salaryDataTable.Rows[1][monthColumnCounter].ToString()))
                                ? "0" : salaryDataTable.Rows[1][monthColumnCounter]);

                            // The head name drives most branching below through Contains, so the
                            // exact header wording matters.
                            HeadName = salaryDataTable.Rows[2][monthColumnCounter].ToString();

                            monthColName = salaryDataTable.Rows[rowIndex][monthColumnCounter].ToString();

                            // A blank cell writes nothing, so the values already held for that
                            // head and month stay as they were.
                            if (!string.IsNullOrEmpty(monthColName))
                            {
                                // A filled cell under a column with no parent and no head ID ends
                                // the scan of this row; a blank cell under such a column is simply
                                // skipped by the check above.
                                if (Parentid == 0 && headId == 0)
                                {
                                    break;
                                }


                                monthlyheads monthlyHead = null;
                                hramonthly hraMonthlyHead = null;
                                hpldetail hplHead = null;
                                hralldetail hraAllHead = null;
                                customizehead customiseHead = null;
                                monthlydedhead deductionSection = null;

                                childereneducation child = null;

                                presaltds presaltdsHead = null;

                                // Each lookup leaves its variable null when nothing is stored yet;
                                // the branches below create the record on first use.
                                hraMonthlyDictionary.TryGetValue(employee.SerialNo, out hraMonthlyHead);
                                hplDetailDictionary.TryGetValue(employee.SerialNo, out hplHead);
                                hraAllDetailDictionary.TryGetValue(employee.SerialNo, out hraAllHead);
                                childerenEducationDict.TryGetValue(String.Format("{0}|{1}", employee.SerialNo, headId), out child);

                                // A custom head is found by employee, header head ID and trimmed
                                // name; once found, its generated HeadID becomes the key for the
                                // monthly and deduction records.
                                customizeHeadDict.TryGetValue(String.Format("{0}|{1}|{2}", employee.SerialNo, headId, HeadName.Trim()), out customiseHead);
                                presaltdsDict.TryGetValue(employee.SerialNo, out presaltdsHead);

                                var custKey = String.Format("{0}|{1}", employee.SerialNo, headId);
                                if (customiseHead != null)
                                {
                                    custKey = String.Format("{0}|{1}", employee.SerialNo, customiseHead.HeadID);
                                }
                                // For a custom head these find the record stored under its
                                // generated HeadID; for any other head, under the header head ID.
                                monthlyHeadDictionary.TryGetValue(custKey, out monthlyHead);
                                monthlyDedHeadDictionary.TryGetValue(custKey, out deductionSection);

                                // hramonthly
                                if (headId == 66 && Parentid == 28)
                                {
                                    if (hraMonthlyHead == null)
                                    {
                                        // The monthly HRA record is created only when the head
                                        // name is one of these HRA texts; otherwise it stays null.
                                        if (HeadName.Contains("House Rent Allowance") || HeadName.Contains("RentPaid - House Rent Allowance") || HeadName.Contains("MetroCity (Y/N) - House Rent Allowance"))
                                        {
                                            hraMonthlyHead = new hramonthly()
                                            {
                                                AssesseeID = employee.SerialNo,
                                                HeadId = headId
                                            };
                                        }
                                    }

                                    if (hraAllHead == null)
                                    {
                                        // The landlord record is created only for the landlord
                                        // columns.
                                        if (HeadName.Contains("Landlord Name") || HeadName.Contains("Landlord PAN") || HeadName.Contains("Landlord Address"))
                                        {
                                            hraAllHead = new hralldetail()
                                            {
                                                Empid = employee.SerialNo
                                            };
                                        }
                                    }


                                    // Read data of all months
                                    foreach (var month in employeeExistingList)
                                    {
                                        // The list holds either the selected month alone or all
                                        // twelve, so this test passes for every listed month.
                                        if (month.Equals(monthName, StringComparison.OrdinalIgnoreCase) || monthName.Equals("ALL MONTHS", StringComparison.OrdinalIgnoreCase))
                                        {
                                            // Spaces are removed before matching, so the rent-paid
                                            // column is found however it is spaced. Example: APRIL
                                            // writes AprUtil.
                                            if (HeadName.Replace(" ", "").Contains("RentPaid-HouseRentAllowance"))
                                            {
                                                monthNameColName = String.Format("{0}{1}Util", month.Substring(0, 1), month.Substring(1, 2).ToLower()); // Convert to AprUtil
                                                amount = Convert.ToDouble((string.IsNullOrEmpty(monthColName)) ? "-1" : monthColName);
                                                // hraMonthlyHead is created above only when the head
                                                // name matches one of the HRA texts. If that record
                                                // is still null here, the call throws and the
                                                // catch ends parsing with an error row.
                                                hraMonthlyHead.GetType().GetProperty(monthNameColName).SetValue(hraMonthlyHead, amount, null);
                                            }
                                            else if (HeadName.Contains("MetroCity (Y/N)"))
                                            {
                                                // The error is recorded but the value is still
                                                // written: anything other than Y is stored as 0, and
                                                // storing continues for this row.
                                                if (HeadName.Contains("MetroCity (Y/N)") && (!monthColName.Equals("Y") && !monthColName.Equals("N")))
                                                    AddError(errors, excelRowNumber, ColumnIndexToLetter(monthColumnCounter), "Please provide Y or N.");

                                                // Example: OCTOBER writes OctMetroCity, 1 for Y and
                                                // 0 otherwise.
                                                monthNameColName = String.Format("{0}{1}MetroCity", month.Substring(0, 1), month.Substring(1, 2).ToLower()); // Convert to AprMetroCity
                                                hraMonthlyHead.GetType().GetProperty(monthNameColName).SetValue(hraMonthlyHead, (monthColName.Equals("Y") ? 1 : 0), null);
                                            }
                                            else if (HeadName.Contains("House Rent Allowance"))
                                            {
                                                // Tested after the rent-paid and metro checks,
                                                // because those head names also contain House Rent
                                                // Allowance. Example: APRIL writes AprRec.
                                                monthNameColName = String.Format("{0}{1}Rec", month.Substring(0, 1), month.Substring(1, 2).ToLower()); // Convert to AprRec
                                                amount = Convert.ToDouble((string.IsNullOrEmpty(monthColName)) ? "-1" : monthColName);
                                                hraMonthlyHead.GetType().GetProperty(monthNameColName).SetValue(hraMonthlyHead, amount, null);
                                            }
                                        }
                                    }

                                    // HRA Landloard
                                    if (HeadName.Contains("Landlord Name"))
                                    {
                                        // Landlord details are plain text and not per month, so
                                        // the cell text is written as is.
                                        monthNameColName = "Name";
                                        hraAllHead.GetType().GetProperty(monthNameColName).SetValue(hraAllHead, monthColName, null);
                                    }
                                    else if (HeadName.Contains("Landlord PAN"))
                                    {
                                        monthNameColName = "PAN";
                                        hraAllHead.GetType().GetProperty(monthNameColName).SetValue(hraAllHead, monthColName, null);
                                    }
                                    else if (HeadName.Contains("Landlord Address"))
                                    {
                                        monthNameColName = "Address";
                                        hraAllHead.GetType().GetProperty(monthNameColName).SetValue(hraAllHead, monthColName, null);
                                    }

                                    // Stored back under the employee so later columns and rows
                                    // reuse the same record.
                                    if (hraMonthlyHead != null)
                                    {
                                        hraMonthlyDictionary[employee.SerialNo] = hraMonthlyHead;
                                    }
                                    if (hraAllHead != null)
                                    {
                                        hraAllDetailDictionary[employee.SerialNo] = hraAllHead;
                                    }
                                    //Skipping landlord, metro city and rent paid values not to affect
                                    if (HeadName.Contains("Landlord") || HeadName.Contains("MetroCity") || HeadName.Replace(" ", "").Contains("RentPaid-HouseRentAllowance"))
                                    {
                                        // Landlord, metro-city and rent-paid columns stop here and
                                        // create no monthly head; the HRA received column
                                        // continues and is also recorded as monthly head 66.
                                        continue;
                                    }
                                }
                                // hpldetail
                                // Interest on House Loan
                                else if (headId == 270 && Parentid == 260)
                                {
                                    // Head 270 under parent 260 gives one house-loan record per
                                    // employee, created without any name check.
                                    if (hplHead == null)
                                    {
                                        hplHead = new hpldetail()
                                        {
                                            Empid = employee.SerialNo
                                        };
                                    }

                                    // Lender details are text; any other column under this head is
                                    // taken as the amount.
                                    if (HeadName.Contains("Lender Name"))
                                    {
                                        monthNameColName = "Name";
                                        hplHead.GetType().GetProperty(monthNameColName).SetValue(hplHead, monthColName, null);
                                    }
                                    else if (HeadName.Contains("Lender PAN"))
                                    {
                                        monthNameColName = "PAN";
                                        hplHead.GetType().GetProperty(monthNameColName).SetValue(hplHead, monthColName, null);
                                    }
                                    else if (HeadName.Contains("Lender Address"))
                                    {
                                        monthNameColName = "Address";
                                        hplHead.GetType().GetProperty(monthNameColName).SetValue(hplHead, monthColName, null);
                                    }
                                    else
                                    {
                                        monthNameColName = "Amount";
                                        // amount was cleared at the start of the column, so Amount
                                        // holds this cell's value alone, and a later amount column
                                        // under the same head replaces it.
                                        amount += Convert.ToDouble((string.IsNullOrEmpty(monthColName)) ? "0" : monthColName);
                                        hplHead.GetType().GetProperty(monthNameColName).SetValue(hplHead, amount, null);
                                    }

                                    // The list is refreshed too, but the output at the end is
                                    // rebuilt from the dictionary.
                                    hplDetails.RemoveAll(e => e.Empid == employee.SerialNo);

                                    hplDetails.Add(hplHead);
                                    hplDetailDictionary[employee.SerialNo] = hplHead;
                                    // House-loan columns skip the deduction, monthly head and
                                    // previous-employer handling below.
                                    continue;
                                }
                                else if (headId == 96 || headId == 171 || headId == 123 || headId == 274)
                                {
                                    // A custom column seen for the first time gets the next
                                    // generated HeadID and keeps its category head in ParentID;
                                    // CalculateSalary adds it to the matching category by that
                                    // ParentID. AStartDate is set to the year after FinancialYear.
                                    if (customiseHead == null)
                                    {
                                        customiseHead = new customizehead()
                                        {
                                            AssesseeId = employee.SerialNo,
                                            HeadName = HeadName,
                                            ParentID = headId,
                                            AStartDate = FinancialYear + 1,
                                            HeadID = ++customHeadSno
                                        };
                                    }

                                    // Stored under the same key format as the lookup above, so
                                    // later rows for this employee and name reuse the HeadID.
                                    customizeHeadDict[string.Format("{0}|{1}|{2}", employee.SerialNo, headId, HeadName.Trim())] = customiseHead;
                                }
                                // Children's Education Allowance
                                else if (headId == 85 || headId == 86)
                                {
                                    // Heads 85 and 86: children's education, one record per
                                    // employee and head.
                                    if (child == null)
                                    {
                                        child = new childereneducation
                                        {
                                            HeadId = headId,
                                            AssesseeID = employee.SerialNo
                                        };
                                    }

                                    // Read data of all months
                                    foreach (var month in employeeExistingList)
                                    {
                                        if (month.Equals(monthName, StringComparison.OrdinalIgnoreCase) || monthName.Equals("ALL MONTHS", StringComparison.OrdinalIgnoreCase))
                                        {
                                            // The exempt column must match this text exactly,
                                            // spacing included. Its amount is split into Util up
                                            // to the limit and Util2 for the rest, also up to the
                                            // limit. Example with limit 100: 250 gives 100 and
                                            // 100, 150 gives 100 and 50, and 80 gives Util 80
                                            // only.
                                            if (HeadName.Contains("Exempted -                     Children Education Allowance"))
                                            {
                                                amount = Convert.ToDouble((string.IsNullOrEmpty(monthColName)) ? "-1" : monthColName);
                                                // Limit per head and year from GetDedcuctionLimit:
                                                // 300 for head 86, and 100 for head 85 before
                                                // financial year 2026 or 3,000 from 2026.
                                                var listLimit = GetDedcuctionLimit(headId, FinancialYear);

                                                var monthNameColName1 = String.Format("{0}{1}Util", month.Substring(0, 1), month.Substring(1, 2).ToLower());
                                                var monthNameColName2 = String.Format("{0}{1}Util2", month.Substring(0, 1), month.Substring(1, 2).ToLower());

                                                if (amount > listLimit)
                                                {
                                                    child.GetType().GetProperty(monthNameColName1).SetValue(child, listLimit, null);
                                                    child.GetType().GetProperty(monthNameColName2).SetValue(child, (((amount - listLimit) < listLimit) ? (amount - listLimit) : listLimit), null);
                                                }
                                                else
                                                {
                                                    child.GetType().GetProperty(monthNameColName1).SetValue(child, amount, null);
                                                }
                                            }
                                            else if (HeadName.Contains("Children Education Allowance"))
                                            {
                                                // Received amounts go to Child_<Mon>Rec properties.
                                                // Example: MAY writes Child_MayRec.
                                                monthNameColName = String.Format("Child_{0}{1}Rec", month.Substring(0, 1), month.Substring(1, 2).ToLower());
                                                amount = Convert.ToDouble((string.IsNullOrEmpty(monthColName)) ? "-1" : monthColName);
                                                child.GetType().GetProperty(monthNameColName).SetValue(child, amount, null);
                                            }
                                        }
                                    }

                                    // Stored so the next column or row for the same head reuses
                                    // the record.
                                    childerenEducationDict[String.Format("{0}|{1}", employee.SerialNo, headId)] = child;
                                }

                                //Deduction section 
                                if (headId > 170 && Parentid == 11)
                                {
                                    // The cell is non-empty here; non-numeric text throws and ends
                                    // parsing through the catch.
                                    amount = Convert.ToDouble((string.IsNullOrEmpty(monthColName)) ? -1 : Convert.ToDouble(monthColName));

                                    var listLimit = 0.0;

                                    // Every deduction head except 171 needs the limit cell of
                                    // column 9, whose commas were stripped when it was read. Text
                                    // like Limit = 25000 keeps only what follows the equals sign.
                                    // A blank limit cell adds an error and moves on to the next
                                    // column, so no monthly head is written for this one.
                                    if (headId != 171)
                                    {
                                        if (!string.IsNullOrEmpty(salaryHead))
                                        {
                                            if (salaryHead.Contains("="))
                                            {
                                                salaryHead = salaryHead.Split('=')[1];
                                            }

                                            salaryHead = salaryHead.Trim();
                                        }
                                        else
                                        {
                                            AddError(errors, excelRowNumber, ColumnIndexToLetter(monthColumnCounter), "Please provide Limit for Deduction 80D");
                                            continue;
                                        }
                                    }

                                    // Head 171 is stored under its generated HeadID; customiseHead
                                    // was set by the custom-head branch above, which head 171
                                    // always passes through first.
                                    if (deductionSection == null)
                                    {
                                        deductionSection = new monthlydedhead()
                                        {
                                            AssesseeID = employee.SerialNo,
                                            HeadId = (headId == 171 ? customiseHead.HeadID : headId),
                                        };
                                    }
                                    else
                                    {
                                        // An existing record is replaced by a fresh one carrying
                                        // only its IDs and dates, so month amounts and totals are
                                        // rebuilt from this row, and months not in this row are
                                        // not carried over.
                                        deductionSection = new monthlydedhead()
                                        {
                                            AssesseeID = deductionSection.AssesseeID,
                                            HeadId = deductionSection.HeadId,
                                            EndDate = deductionSection.EndDate,
                                            StartDate = deductionSection.StartDate
                                        };
                                    }

                                    if (headId == 173)
                                    {
                                        // Head 173 takes its limit from the row's own limit cell.
                                        // A non-numeric value throws and ends parsing through the
                                        // catch, with an error row.
                                        listLimit = Convert.ToDouble(salaryHead); // 80D
                                    }
                                    else
                                    {
                                        // Fixed limit per head from GetDedcuctionLimit; a head it
                                        // does not list gets double.MaxValue, so no cap applies.
                                        listLimit = GetDedcuctionLimit(headId, FinancialYear);
                                    }

                                    double totalDeductionAmount = 0;

                                    // For an ALL MONTHS row the same cell amount is applied to
                                    // each month in turn, and the cap is checked against the
                                    // running total.
                                    foreach (var month in employeeExistingList)
                                    {
                                        // The running total is read from the stored records for
                                        // this employee and head, which include this record from
                                        // the second month on, since it is stored at the end of
                                        // each pass. allowedRemaining is the amount cut down to
                                        // what is left of the limit, or 0 once the limit is used.
                                        // Example: head 182 (limit 50,000), no earlier record,
                                        // 10,000 for ALL MONTHS: April to August in full, 0 from
                                        // September.
                                        totalDeductionAmount = GetSumOfDeductionAmount(monthlyDedHeadDictionary, headId, employee.SerialNo);

                                        // deduction amount
                                        allowedRemaining = (totalDeductionAmount < listLimit) ? (((amount < (listLimit - totalDeductionAmount)) ? amount : (listLimit - totalDeductionAmount))) : 0;

                                        // Property names follow the three-letter month pattern,
                                        // e.g. AprGrossAmt, AprDedAmt and AprQualAmt; December
                                        // uses Dec here.
                                        monthNameColName = String.Format("{0}{1}GrossAmt", month.Substring(0, 1), month.Substring(1, 2).ToLower());
                                        var monthNameColName1 = String.Format("{0}{1}DedAmt", month.Substring(0, 1), month.Substring(1, 2).ToLower());
                                        var monthNameColName2 = String.Format("{0}{1}QualAmt", month.Substring(0, 1), month.Substring(1, 2).ToLower());

                                        // Gross and qualifying amounts take the full cell value;
                                        // only the deductible amount is capped.
                                        if (month.Equals(monthName, StringComparison.OrdinalIgnoreCase) || monthName.Equals("ALL MONTHS", StringComparison.OrdinalIgnoreCase))
                                        {
                                            deductionSection.GetType().GetProperty(monthNameColName).SetValue(deductionSection, amount, null);
                                            deductionSection.GetType().GetProperty(monthNameColName2).SetValue(deductionSection, amount, null);
                                            deductionSection.GetType().GetProperty(monthNameColName1).SetValue(deductionSection, allowedRemaining, null);
                                        }

                                        // Taxable and Tot are incremented for every month in the
                                        // list. For a single-month row the list holds one month,
                                        // so this adds only once.
                                        deductionSection.Taxable += allowedRemaining;
                                        deductionSection.Tot += amount;
                                        // Stored every month so the next month's running total
                                        // sees this one.
                                        monthlyDedHeadDictionary[String.Format("{0}|{1}", employee.SerialNo, deductionSection.HeadId)] = deductionSection;
                                    }
                                }

                                // monthlyheads
                                if (headId == 96 || headId == 171 || headId == 123 || headId == 274)
                                {
                                    // Custom-category columns (96, 171, 123, 274) keep their
                                    // monthly amounts under the generated HeadID.
                                    if (monthlyHead == null)
                                    {
                                        monthlyHead = new monthlyheads()
                                        {
                                            HeadId = customiseHead.HeadID,
                                            AssesseeID = employee.SerialNo
                                        };
                                    }
                                    else
                                    {
                                        // As with deductions, an existing custom monthly head is
                                        // replaced by a copy carrying only IDs and dates, so its
                                        // months are rebuilt from this row.
                                        monthlyHead = new monthlyheads()
                                        {
                                            AssesseeID = monthlyHead.AssesseeID,
                                            HeadId = monthlyHead.HeadId,
                                            EndDate = monthlyHead.EndDate,
                                            StartDate = monthlyHead.StartDate
                                        };
                                    }
                                }
                                else
                                {
                                    // Fixed heads reuse the stored record with its months, which
                                    // is why the month loop below takes the old amount out before
                                    // adding the new one.
                                    if (monthlyHead == null)
                                    {
                                        monthlyHead = new monthlyheads()
                                        {
                                            HeadId = headId,
                                            AssesseeID = employee.SerialNo
                                        };
                                    }

                                }

                                // Previous-employer salary and TDS, other TDS and other TCS
                                // columns are recognised by name under any head, and each sets one
                                // field of the employee's presaltds record; the column then also
                                // continues into the monthly head handling below.
                                if (HeadName.Contains("Salary from Previous Employer"))
                                {
                                    if (presaltdsHead == null)
                                    {
                                        presaltdsHead = new presaltds();
                                    }

                                    presaltdsHead.Accesseeid = employee.SerialNo;
                                    presaltdsHead.Salary = Convert.ToDouble((string.IsNullOrEmpty(monthColName)) ? "-1" : monthColName);
                                }
                                else if (HeadName.Contains("TDS from Previous Employer"))
                                {
                                    if (presaltdsHead == null)
                                    {
                                        presaltdsHead = new presaltds();
                                    }

                                    presaltdsHead.Accesseeid = employee.SerialNo;
                                    presaltdsHead.TDS = Convert.ToDouble((string.IsNullOrEmpty(monthColName)) ? "-1" : monthColName);
                                }
                                else if (HeadName.Contains("Other TDS"))
                                {
                                    if (presaltdsHead == null)
                                    {
                                        presaltdsHead = new presaltds();
                                    }

                                    presaltdsHead.Accesseeid = employee.SerialNo;
                                    presaltdsHead.OtherTDS = Convert.ToDouble((string.IsNullOrEmpty(monthColName)) ? "-1" : monthColName);
                                }
                                else if (HeadName.Contains("Other TCS"))
                                {
                                    if (presaltdsHead == null)
                                    {
                                        presaltdsHead = new presaltds();
                                    }

                                    presaltdsHead.Accesseeid = employee.SerialNo;
                                    presaltdsHead.OtherTCS = Convert.ToDouble((string.IsNullOrEmpty(monthColName)) ? "-1" : monthColName);
                                }

                                // Read data of all months
                                foreach (var month in employeeExistingList)
                                {
                                    // Builds the monthlyheads property name: APRIL gives Apr, an
                                    // exempt column gives AprExempt, and December gives Decc for
                                    // amounts but DecExempt for exemptions.
                                    monthNameColName = String.Format("{0}{1}", month.Substring(0, 1), month.Substring(1, 2).ToLower());
                                    if (HeadName.Contains("Exempt"))
                                    {
                                        monthNameColName = String.Format("{0}Exempt", monthNameColName);
                                    }
                                    else if (month.Equals("DECEMBER"))
                                    {
                                        monthNameColName += "c";
                                    }

                                    if (month.Equals(monthName, StringComparison.OrdinalIgnoreCase) || monthName.Equals("ALL MONTHS", StringComparison.OrdinalIgnoreCase))
                                    {
                                        // Head 171 stores the amount capped in the deduction
                                        // block, not the raw cell.
                                        if (headId == 171)
                                        {
                                            amount = allowedRemaining;
                                        }
                                        else
                                        {
                                            amount = Convert.ToDouble((string.IsNullOrEmpty(monthColName)) ? -1.00 : Convert.ToDouble(monthColName));
                                        }
                                    }

                                    // A month that already holds an amount, from the existing
                                    // data or an earlier row, has that amount taken back out of
                                    // Tot and Taxable, so a re-uploaded month replaces it.
                                    var oldAmount = (double)monthlyHead.GetType().GetProperty(monthNameColName).GetValue(monthlyHead, null);
                                    // The property is found by name; a name missing from
                                    // monthlyheads makes GetProperty return null, the call throws,
                                    // and parsing ends through the catch.
                                    monthlyHead.GetType().GetProperty(monthNameColName).SetValue(monthlyHead, amount, null);

                                    // Exempt columns change only Taxable. Example: Taxable 50,000
                                    // with AprExempt going from 0 to 2,000 becomes 48,000.
                                    if (HeadName.Contains("Exempt"))
                                    {
                                        monthlyHead.Taxable -= amount - oldAmount;
                                    }
                                    else if (headId == 171)
                                    {
                                        // Head 171 adds the raw cell to Tot and the capped amount
                                        // to Taxable, without taking out any earlier amount.
                                        monthlyHead.Tot += Convert.ToDouble((string.IsNullOrEmpty(monthColName)) ? -1.00 : Convert.ToDouble(monthColName));
                                        monthlyHead.Taxable += amount;
                                    }
                                    else
                                    {
                                        // Example: April moving from 10,000 to 12,000 adds 2,000
                                        // to both Tot and Taxable.
                                        monthlyHead.Tot += amount - oldAmount;
                                        monthlyHead.Taxable += amount - oldAmount;
                                    }
                                }

                                if (presaltdsHead != null)
                                {
                                    // Stored per employee, so values from several columns, such as
                                    // salary and TDS, end up in one record.
                                    presaltdsDict[employee.SerialNo] = presaltdsHead;
                                }

                                // Stored under the generated HeadID for custom heads and under the
                                // header head ID otherwise, the same keys used for lookup at the
                                // start of each column.
                                if (customiseHead != null)
                                {
                                    monthlyHeadDictionary[String.Format("{0}|{1}", employee.SerialNo, customiseHead.HeadID)] = monthlyHead;
                                }
                                else
                                {
                                    monthlyHeadDictionary[String.Format("{0}|{1}", employee.SerialNo, headId)] = monthlyHead;
                                }
                            }
                        }

                        columnCounter = 1;
                    }
                }
            }
            catch (Exception ex)
            {
                // The first exception stops the whole loop; its error row carries no row or
                // column.
                AddError(errors, null, null, ex.Message);
            }

            // convert employees
            monthlyHeads = monthlyHeadDictionary.Values.ToList();
            // The output lists are rebuilt from the dictionaries, so every record stored or
            // replaced during the loop is included along with the untouched existing ones.
            monthlyDedHeads = monthlyDedHeadDictionary.Values.ToList();
            hraMonthlies = hraMonthlyDictionary.Values.ToList();
            hplDetails = hplDetailDictionary.Values.ToList();
            hraAlldetails = hraAllDetailDictionary.Values.ToList();
            childerenEducationList = childerenEducationDict.Values.ToList();
            preSalTdss = presaltdsDict.Values.ToList();

            // Employees come from the dictionary too, covering existing and new ones.
            employees = employeeDictionary.Values.ToList();
            customizeHeads = customizeHeadDict.Values.ToList();

            // Table names must match what CalculateSalary looks up: mstemployee, monthlyheads,
            // customizehead and presaltds feed it directly.
            var empDataTable = employees.ToDataTable<mstemployee>();
            empDataTable.TableName = "mstemployee";
            outDs.Tables.Add(empDataTable);

            // Holds only the employees created by this call.
            var empExtDataTable = employeeExtList.ToDataTable<mstemployeeext>();
            empExtDataTable.TableName = "mstemployeeext";
            outDs.Tables.Add(empExtDataTable);

            var monthlyHeadsDataTable = monthlyHeads.ToDataTable<monthlyheads>();
            monthlyHeadsDataTable.TableName = "monthlyheads";
            outDs.Tables.Add(monthlyHeadsDataTable);

            var monthlyDedHeadsDataTable = monthlyDedHeads.ToDataTable<monthlydedhead>();
            monthlyDedHeadsDataTable.TableName = "monthlydedhead";
            outDs.Tables.Add(monthlyDedHeadsDataTable);

            var customHeadsDataTable = customizeHeads.ToDataTable<customizehead>();
            customHeadsDataTable.TableName = "customizehead";
            outDs.Tables.Add(customHeadsDataTable);

            var hraMonthlyDataTable = hraMonthlies.ToDataTable<hramonthly>();
            hraMonthlyDataTable.TableName = "hramonthly";
            outDs.Tables.Add(hraMonthlyDataTable);

            var hplDataTable = hplDetails.ToDataTable<hpldetail>();
            hplDataTable.TableName = "hpldetail";
            outDs.Tables.Add(hplDataTable);

            var hraAllDataTable = hraAlldetails.ToDataTable<hralldetail>();
            hraAllDataTable.TableName = "hralldetail";
            outDs.Tables.Add(hraAllDataTable);

            var presaltdsDataTable = preSalTdss.ToDataTable<presaltds>();
            presaltdsDataTable.TableName = "presaltds";
            outDs.Tables.Add(presaltdsDataTable);

            var childerenDataTable = childerenEducationList.ToDataTable<childereneducation>();
            childerenDataTable.TableName = "childereneducation";
            outDs.Tables.Add(childerenDataTable);

            // Returned as a table named errors, empty when no check failed and no exception
            // occurred.
            outDs.Tables.Add(errors);

            return outDs;
        }


        private monthlyheads CreateDefaultMonthlyHead()
        {
            return new monthlyheads
            {
                Apr = -1,
                AprExempt = -1,
                May = -1,
                MayExempt = -1,
                Jun = -1,
                JunExempt = -1,
                Jul = -1,
                JulExempt = -1,
                Aug = -1,
                AugExempt = -1,
                Sep = -1,
                SepExempt = -1,
                Oct = -1,
                OctExempt = -1,
                Nov = -1,
                NovExempt = -1,
                Decc = -1,
                DecExempt = -1,
                Jan = -1,
                JanExempt = -1,
                Feb = -1,
                FebExempt = -1,
                Mar = -1,
                MarExempt = -1
            };
        }
        private hramonthly CreateDefaultHraMonth()
        {
            return new hramonthly
            {
                AprRec = -1,
                MayRec = -1,
                JunRec = -1,
                JulRec = -1,
                AugRec = -1,
                SepRec = -1,
                OctRec = -1,
                NovRec = -1,
                DecRec = -1,
                JanRec = -1,
                FebRec = -1,
                MarRec = -1,

                AprUtil = -1,
                MayUtil = -1,
                JunUtil = -1,
                JulUtil = -1,
                AugUtil = -1,
                SepUtil = -1,
                OctUtil = -1,
                NovUtil = -1,
                DecUtil = -1,
                JanUtil = -1,
                FebUtil = -1,
                MarUtil = -1,

                AprMetroCity = -1,
                MayMetroCity = -1,
                JunMetroCity = -1,
                JulMetroCity = -1,
                AugMetroCity = -1,
                SepMetroCity = -1,
                OctMetroCity = -1,
                NovMetroCity = -1,
                DecMetroCity = -1,
                JanMetroCity = -1,
                FebMetroCity = -1,
                MarMetroCity = -1,
            };
        }
        private childereneducation CreateDefaultChildrenEducation()
        {
            return new childereneducation
            {
                AprRec = -1,
                AprUtil = -1,
                AprUtil2 = -1,
                AssesseeID = -1,
                AugRec = -1,
                AugUtil = -1,
                AugUtil2 = -1,
                DecRec = -1,
                DecUtil = -1,
                DecUtil2 = -1,
                EndDate = -1,
                FebRec = -1,
                FebUtil = -1,
                FebUtil2 = -1,
                HeadId = -1,
                JanRec = -1,
                JanUtil = -1,
                JanUtil2 = -1,
                JulRec = -1,
                JulUtil = -1,
                JulUtil2 = -1,
                JunRec = -1,
                JunUtil = -1,
                JunUtil2 = -1,
                MarRec = -1,
                MarUtil = -1,
                MarUtil2 = -1,
                MayRec = -1,
                MayUtil = -1,
                MayUtil2 = -1,
                NovRec = -1,
                NovUtil = -1,
                NovUtil2 = -1,
                OctRec = -1,
                OctUtil = -1,
                OctUtil2 = -1,
                SepRec = -1,
                SepUtil = -1,
                SepUtil2 = -1,
                StartDate = -1,
                Taxable = -1,
                TotRec = -1,
                TotUtil = -1,
                TotUtil2 = -1
            };
        }

        private static DataTable BuildErrorsTable()
        {
            // RowNumber and ColumnNumber accept DBNull for errors tied to no cell, such as the
            // exception caught in ParseSalary.
            var dt = new DataTable("errors");
            dt.Columns.Add("RowNumber", typeof(int));      // 1-based row number in the source file
            dt.Columns.Add("ColumnNumber", typeof(string));// e.g., "H", "AA" (Excel column letter)
            dt.Columns.Add("Message", typeof(string));     // error message
            return dt;
        }

        private static void AddError(DataTable errors, int? rowNumber, string columnLetter, string message)
        {
            // A null row, column or message is stored as DBNull so the typed columns accept it.
            var r = errors.NewRow();
            r["RowNumber"] = rowNumber == null ? (object)DBNull.Value : rowNumber.Value;
            r["ColumnNumber"] = columnLetter ?? (object)DBNull.Value;
            r["Message"] = message ?? (object)DBNull.Value;
            errors.Rows.Add(r);
        }

        private static DataRow FindPreSalRow(DataTable dt, int assesseeId)
        {
            var rows = dt.Select(string.Format("PreSalTDS_Accesseeid = {0}", assesseeId));
            return rows.Length == 0 ? dt.NewRow() : rows[0];
        }

        private static double SumMonthlyDedHead(DataTable dt, int assesseeId, int headId)
        {
            var rows = dt.Select(string.Format("AssesseeID = {0}", assesseeId));
            double sum = 0;
            foreach (var row in rows)
            {
                int parent = Convert.ToInt32(row["Parentid"]);
                int head = Convert.ToInt32(row["HeadId"]);

                if (headId == 171 || headId == 172 || headId == 204 ? parent == 171 || head == 172 || head == 204 : head == headId)
                {
                    sum += ToDouble(row["Dedhead_AprDedAmt"]) + ToDouble(row["Dedhead_MayDedAmt"]) + ToDouble(row["Dedhead_JunDedAmt"])
                         + ToDouble(row["Dedhead_JulDedAmt"]) + ToDouble(row["Dedhead_AugDedAmt"]) + ToDouble(row["Dedhead_SepDedAmt"])
                         + ToDouble(row["Dedhead_OctDedAmt"]) + ToDouble(row["Dedhead_NovDedAmt"]) + ToDouble(row["Dedhead_DecDedAmt"])
                         + ToDouble(row["Dedhead_JanDedAmt"]) + ToDouble(row["Dedhead_FebDedAmt"]) + ToDouble(row["Dedhead_MarDedAmt"]);
                }
            }
            return sum;
        }


        static double ToDouble(object v)
        {
            if (v == null || v == DBNull.Value)
                return 0;
            return Convert.ToDouble(v);
        }

        #region Other Functions
        private DateTime GetDateOfBirth(string DOB)
        {
            // Default used when the cell is blank or matches none of the formats.
            DateTime date = new DateTime(1990, 1, 1);

            // Excel-supported formats; extend/adjust as needed
            string[] formats = {
                "dd/MM/yyyy", "dd-MM-yyyy",
                "MM/dd/yyyy", "M/d/yyyy"
            };

            try
            {
                if (!string.IsNullOrEmpty(DOB))
                {
                    DateTime parsed;
                    // Formats are tried in order with day-first ones first, so an ambiguous
                    // 03/04/1990 is 3 April 1990, while 04/25/1990 fails the day-first formats and
                    // is read month-first.
                    if (DateTime.TryParseExact(
                        DOB.Trim(),
                        formats,
                        CultureInfo.InvariantCulture,
                        DateTimeStyles.None,
                        out parsed
                    ))
                    {
                        date = parsed;
                    }
                }
            }
            catch
            {
                // keep default if parsing fails
            }

            return date;
        }

        private DateTime GetDateOfLeaving(string DOL)
        {
            string[] formats = { "dd/MM/yyyy", "dd-MM-yyyy", "MM/dd/yyyy", "M/d/yyyy" };
            // Default is 31 March of the year after FinancialYear, so it depends on ParseSalary
            // having set the field.
            DateTime date = new DateTime(FinancialYear + 1, 3, 31);

            try
            {
                if (!string.IsNullOrEmpty(DOL))
                {
                    DateTime parsed;
                    if (DateTime.TryParseExact(
                        DOL.Trim(),
                        formats,
                        CultureInfo.InvariantCulture,
                        DateTimeStyles.None,
                        out parsed
                    ))
                    {
                        date = parsed;
                    }
                }
            }
            catch
            {
            }

            return date;
        }


        private DateTime GetDateOfJoining(string DOJ)
        {
            // Default is 1 April of FinancialYear; blank, whitespace-only or unparseable text
            // returns it.
            DateTime defaultValue = new DateTime(FinancialYear, 4, 1);
            if (string.IsNullOrWhiteSpace(DOJ)) return defaultValue;

            string[] formats = { "dd/MM/yyyy", "dd-MM-yyyy", "MM/dd/yyyy", "M/d/yyyy" };
            DateTime date;
            if (!DateTime.TryParseExact(DOJ.Trim(), formats, CultureInfo.InvariantCulture, DateTimeStyles.None, out date))
                return defaultValue;

            return date;
        }

        private double GetDedcuctionLimit(int headId, int Fyear)
        {
            // double.MaxValue means no limit for any head not listed, so allowedRemaining then
            // equals the full amount.
            double limit = double.MaxValue;

            // Heads 171, 172 and 204 draw on one 150,000 pool through GetSumOfDeductionAmount; 199
            // and 200 each have their own 150,000.
            if (headId == 171 || headId == 172 || headId == 199 || headId == 200 || headId == 204)
            {
                limit = 150000;
            }
            else if (headId == 174 || headId == 203)
            {
                limit = 125000;
            }
            else if (headId == 175)
            {
                limit = 40000;
            }
            else if (headId == 182 || headId == 187 || headId == 191)
            {
                limit = 50000;
            }
            else if (headId == 189)
            {
                limit = 25000;
            }
            else if (headId == 194)
            {
                limit = 20000;
            }
            else if (headId == 198 || headId == 202)
            {
                limit = 300000;
            }
            else if (headId == 201)
            {
                limit = 10000;
            }
            else if (headId == 85 && Fyear >= 2026)
            {
                // Head 85's limit, applied per month by ParseSalary, rises from 100 to 3,000 from
                // financial year 2026.
                return 3000;
            }
            else if (headId == 85)
            {
                return 100;
            }
            else if (headId == 86)
            {
                return 300;
            }

            return limit;
        }

        private string GetQuater(IEnumerable<string> months)
        {
            string quater = string.Empty;
            var monhtList = months.ToList();

            if (monhtList.Any(e => e.Equals("APRIL", StringComparison.OrdinalIgnoreCase)) ||
                monhtList.Any(e => e.Equals("MAY", StringComparison.OrdinalIgnoreCase)) ||
                monhtList.Any(e => e.Equals("JUNE", StringComparison.OrdinalIgnoreCase)))
            {
                quater += "Q1";
            }

            if (monhtList.Any(e => e.Equals("JULY", StringComparison.OrdinalIgnoreCase)) ||
                monhtList.Any(e => e.Equals("AUGUST", StringComparison.OrdinalIgnoreCase)) ||
                monhtList.Any(e => e.Equals("SEPTEMBER", StringComparison.OrdinalIgnoreCase)))
            {
                quater = string.IsNullOrEmpty(quater) ? "Q2" : quater + ",Q2";
            }

            if (monhtList.Any(e => e.Equals("OCTOBER", StringComparison.OrdinalIgnoreCase)) ||
                monhtList.Any(e => e.Equals("NOVEMBER", StringComparison.OrdinalIgnoreCase)) ||
                monhtList.Any(e => e.Equals("DECEMBER", StringComparison.OrdinalIgnoreCase)))
            {
                quater = string.IsNullOrEmpty(quater) ? "Q3" : quater + ",Q3";
            }

            if (monhtList.Any(e => e.Equals("JANUARY", StringComparison.OrdinalIgnoreCase)) ||
                monhtList.Any(e => e.Equals("FEBRUARY", StringComparison.OrdinalIgnoreCase)) ||
                monhtList.Any(e => e.Equals("MARCH", StringComparison.OrdinalIgnoreCase)))
            {
                quater = string.IsNullOrEmpty(quater) ? "Q4" : quater + ",Q4";
            }

            if (monhtList.Any(e => e.Equals("ALL MONTHS", StringComparison.OrdinalIgnoreCase)))
            {
                quater = string.Empty;
            }

            return quater;
        }

        private static string ColumnIndexToLetter(int col)
        {
            // Converts a zero-based column index to spreadsheet letters: 0 is A, 25 is Z, 26 is
            // AA. ParseSalary passes DataTable indexes, so column index 1 is reported as B.
            string s = "";
            do
            {
                int rem = col % 26;
                s = (Char)(65 + rem) + s;
                // Subtracting 1 gives base-26 letters without a zero digit. Example 27: remainder
                // 1 gives B, then 27 / 26 - 1 = 0 gives A, result AB.
                col = col / 26 - 1;
            } while (col >= 0);
            return s;
        }

        private static string EscapeFilter(string s)
        {
            return (s ?? string.Empty).Replace("'", "''");
        }

        private double GetSumOfDeductionAmount(Dictionary<string, monthlydedhead> monthlydedheadDict, int headId, double serialNo)
        {
            IEnumerable<monthlydedhead> items;

            // 171, 172 and 204 are summed together, so a deduction under any of them uses up the
            // shared limit of the others.
            if (headId == 171 || headId == 172 || headId == 204)
            {
                items = monthlydedheadDict.Values.Where(e => e.AssesseeID == serialNo && (e.HeadId == 171 || e.HeadId == 172 || e.HeadId == 204));
            }
            else
            {
                items = monthlydedheadDict.Values.Where(e => e.AssesseeID == serialNo && e.HeadId == headId);
            }

            // Adds the twelve monthly deductible amounts of every matching record for this
            // employee.
            return items.Sum(e => Convert.ToDouble(e.AprDedAmt)
                                + Convert.ToDouble(e.MayDedAmt)
                                + Convert.ToDouble(e.JunDedAmt)
                                + Convert.ToDouble(e.JulDedAmt)
                                + Convert.ToDouble(e.AugDedAmt)
                                + Convert.ToDouble(e.SepDedAmt)
                                + Convert.ToDouble(e.OctDedAmt)
                                + Convert.ToDouble(e.NovDedAmt)
                                + Convert.ToDouble(e.DecDedAmt)
                                + Convert.ToDouble(e.JanDedAmt)
                                + Convert.ToDouble(e.FebDedAmt)
                                + Convert.ToDouble(e.MarDedAmt));
        }

        #endregion
    }
}
