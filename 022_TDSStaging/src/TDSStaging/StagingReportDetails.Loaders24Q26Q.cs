/*
 * Loads one page of up to 10,000 staging rows into the form's first worksheet, from
 * tds_24partymaster (LoadData24) or tds_partymaster (LoadData). Each loader picks a query from the
 * form's Status string and pages it with StartRecord. The Error query is also filtered by the
 * Message text. The result goes into the shared dataSet field. If its first table has rows, an
 * integer PaymentDate column is turned into text, a coloured header row is written, the table is
 * bound below it and column 0 is hidden; otherwise the sheet is cleared. LoadData also refills the
 * search-by choices and reports the shown record range in lblPagging.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Spreadsheet;
using MySql.Data.MySqlClient;

namespace TDSStaging
{
    public partial class StagingReportDetails : Form
    {
        #region 24Q

        private void LoadData24()
        {
            // DoEvents lets the label repaint before the blocking query runs on the UI thread.
            lblPagging.Text = "Getting data wait...";
            Application.DoEvents();
            // Status is compared with the enum member names as strings. If it matches none of the
            // three, no query runs and dataSet keeps whatever it held from the previous load.
            if (Status == Enums.DataStatus.Pending.ToString())
            {
                // Pending means iscompleted = 0 and issuccess = 0. MySQL "limit offset,count"
                // skips StartRecord rows, so StartRecord = 20000 returns rows 20001 to 30000.
                String strSql = "Select ID, EmployeeName, PAN, EmpStatus, Tan, Fyear, DOJ, DOL, SalaryFromCurrentEmployer, SalaryFromPrevEmployer, ValueOfPerquisites, ProfitInlieuOfsalary, HRA, LTA, Gratuity, Pension, LeaveEncashment, AmountOfAnyOtherExemption10, StandardDeduction, EntertainmentAllowance, ProfessionalTax, IncomeFromHP, IncomeFromBP, IncomeFromCG, IncomeFromOS, Gross80C, Ded80C, Gross80CCC, Ded80CCC, Gross80CCD, Ded80CCD, Gross80CCD1B, Ded80CCD1B, Gross80CCD2, Ded80CCD2, Gross80D, Ded80D, Gross80E, Ded80E, Gross80G, Qual80G, Ded80G, Gross80TTA, Qual80TTA, Ded80TTA, GrossOtherCh6a, QualOtherCh6a, DedOtherCh6a, TaxableIncome, IncomeTaxRegime, IncomeTax, Rebate87A, Surcharge, Cess, Relife89, NetIncomeTax, TDSFromPrevEmployer, Whethe_Rent_Paid_Exceeds_1_lakhs, Total_No_Of_PAN_of_Landlord, Landlord1, Landlord_PAN1, Landlord2, Landlord_PAN2, Landlord3, Landlord_PAN3, Landlord4, Landlord_PAN4, Whether_Interest_Paid_To_Lender, Total_No_Of_PAN_of_Lender, Lender1, Lender_PAN1, Lender2, Lender_PAN2, Lender3, Lender_PAN3, Lender4, Lender_PAN4, Whether_Contributions_Paid_By_trustees, Name_Of_Superannuation_Fund, FromDate_Of_Contribution, ToDate_Of_Contribution, Amount_Of_Contribution_Repaid_On_Account_Of_PI, Average_Rate_Of_Deduction_Of_Tax_During_Preceding_Three_Years, Amount_Of_Tax_Deducted_On_Repayment_Of_Superannuation_Fund, Gross_Total_Income_including_Contribution, DocumentNo, IsModified from tds_24partymaster where iscompleted = 0 and issuccess = 0 limit " + StartRecord + ",10000";
                dataSet = GetDataSet(strSql);
            }
            else if (Status == Enums.DataStatus.Error.ToString())
            {
                // Error means completed but not successful. A blank Message matches rows whose
                // errormsg is a single space or null. Otherwise Message is trimmed, escaped and
                // matched exactly, so "  Invalid PAN " looks for errormsg = 'Invalid PAN'.
                String strSql = "Select ID, EmployeeName, PAN, EmpStatus, Tan, Fyear, DOJ, DOL, SalaryFromCurrentEmployer, SalaryFromPrevEmployer, ValueOfPerquisites, ProfitInlieuOfsalary, HRA, LTA, Gratuity, Pension, LeaveEncashment, AmountOfAnyOtherExemption10, StandardDeduction, EntertainmentAllowance, ProfessionalTax, IncomeFromHP, IncomeFromBP, IncomeFromCG, IncomeFromOS, Gross80C, Ded80C, Gross80CCC, Ded80CCC, Gross80CCD, Ded80CCD, Gross80CCD1B, Ded80CCD1B, Gross80CCD2, Ded80CCD2, Gross80D, Ded80D, Gross80E, Ded80E, Gross80G, Qual80G, Ded80G, Gross80TTA, Qual80TTA, Ded80TTA, GrossOtherCh6a, QualOtherCh6a, DedOtherCh6a, TaxableIncome, IncomeTaxRegime, IncomeTax, Rebate87A, Surcharge, Cess, Relife89, NetIncomeTax, TDSFromPrevEmployer, Whethe_Rent_Paid_Exceeds_1_lakhs, Total_No_Of_PAN_of_Landlord, Landlord1, Landlord_PAN1, Landlord2, Landlord_PAN2, Landlord3, Landlord_PAN3, Landlord4, Landlord_PAN4, Whether_Interest_Paid_To_Lender, Total_No_Of_PAN_of_Lender, Lender1, Lender_PAN1, Lender2, Lender_PAN2, Lender3, Lender_PAN3, Lender4, Lender_PAN4, Whether_Contributions_Paid_By_trustees, Name_Of_Superannuation_Fund, FromDate_Of_Contribution, ToDate_Of_Contribution, Amount_Of_Contribution_Repaid_On_Account_Of_PI, Average_Rate_Of_Deduction_Of_Tax_During_Preceding_Three_Years, Amount_Of_Tax_Deducted_On_Repayment_Of_Superannuation_Fund, Gross_Total_Income_including_Contribution, DocumentNo, IsModified from tds_24partymaster where iscompleted = 1 and issuccess = 0 and " + (Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg = '" + MySqlHelper.EscapeString(Message.Trim()) + "'") + " limit " + StartRecord + ",10000";
                dataSet = GetDataSet(strSql);
            }
            else if (Status == Enums.DataStatus.Succeed.ToString())
            {
                // Succeed means both iscompleted and issuccess are 1.
                String strSql = "Select ID, EmployeeName, PAN, EmpStatus, Tan, Fyear, DOJ, DOL, SalaryFromCurrentEmployer, SalaryFromPrevEmployer, ValueOfPerquisites, ProfitInlieuOfsalary, HRA, LTA, Gratuity, Pension, LeaveEncashment, AmountOfAnyOtherExemption10, StandardDeduction, EntertainmentAllowance, ProfessionalTax, IncomeFromHP, IncomeFromBP, IncomeFromCG, IncomeFromOS, Gross80C, Ded80C, Gross80CCC, Ded80CCC, Gross80CCD, Ded80CCD, Gross80CCD1B, Ded80CCD1B, Gross80CCD2, Ded80CCD2, Gross80D, Ded80D, Gross80E, Ded80E, Gross80G, Qual80G, Ded80G, Gross80TTA, Qual80TTA, Ded80TTA, GrossOtherCh6a, QualOtherCh6a, DedOtherCh6a, TaxableIncome, IncomeTaxRegime, IncomeTax, Rebate87A, Surcharge, Cess, Relife89, NetIncomeTax, TDSFromPrevEmployer, Whethe_Rent_Paid_Exceeds_1_lakhs, Total_No_Of_PAN_of_Landlord, Landlord1, Landlord_PAN1, Landlord2, Landlord_PAN2, Landlord3, Landlord_PAN3, Landlord4, Landlord_PAN4, Whether_Interest_Paid_To_Lender, Total_No_Of_PAN_of_Lender, Lender1, Lender_PAN1, Lender2, Lender_PAN2, Lender3, Lender_PAN3, Lender4, Lender_PAN4, Whether_Contributions_Paid_By_trustees, Name_Of_Superannuation_Fund, FromDate_Of_Contribution, ToDate_Of_Contribution, Amount_Of_Contribution_Repaid_On_Account_Of_PI, Average_Rate_Of_Deduction_Of_Tax_During_Preceding_Three_Years, Amount_Of_Tax_Deducted_On_Repayment_Of_Superannuation_Fund, Gross_Total_Income_including_Contribution, DocumentNo, IsModified from tds_24partymaster where iscompleted = 1 and issuccess = 1 limit " + StartRecord + ",10000";
                dataSet = GetDataSet(strSql);
            }

            // The grid is rebuilt only when a first table with at least one row exists. Otherwise
            // the sheet is cleared.
            if (dataSet != null && dataSet.Tables.Count > 0 && dataSet.Tables[0] != null && dataSet.Tables[0].Rows.Count > 0)
            {
                // The Contains check is needed because the 24Q select lists carry no PaymentDate
                // column, and Columns["PaymentDate"] would then be null. Without the check,
                // reading DataType would throw.
                if (dataSet.Tables[0].Columns.Contains("PaymentDate") && dataSet.Tables[0].Columns["PaymentDate"].DataType.Name == "Int32")
                {
                    // Clone copies only the schema. A DataColumn's DataType can be changed only
                    // while the table holds no rows, so the type switch must happen before any
                    // rows are imported.
                    DataTable dt = dataSet.Tables[0].Clone();
                    dt.Columns["PaymentDate"].DataType = typeof(string);
                    foreach (DataRow dr in dataSet.Tables[0].Rows)
                    {
                        // ImportRow copies each row into the string-typed column, turning the
                        // integer values into their text form.
                        dt.ImportRow(dr);
                    }
                    dt.AsEnumerable().ToList().ForEach(D =>
                    {
                        // Each text value is parsed back to an integer and replaced by
                        // GetNumberToDate's result. A DBNull date reads as a null string, and
                        // Convert.ToInt32 turns that into 0.
                        D.SetField("PaymentDate", GetNumberToDate(Convert.ToInt32(D.Field<string>("PaymentDate"))));
                    });
                    // The original table is removed and a copy of the converted one is added, so
                    // the later Tables[0] references point at the string-dated table.
                    dataSet.Tables.Remove(dataSet.Tables[0]);
                    dataSet.Tables.Add(dt.Copy());
                }

                SetGridAlignment();
                // Only the first worksheet is used. Its cells are wiped so headers from a previous
                // page or table type don't linger.
                Worksheet worksheet = spreadsheetControl1.Document.Worksheets[0];
                worksheet.Cells.Clear();

                for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                {
                    // The inner loop runs once (j = 0), so every step below writes only the header
                    // cell in row 0 of column i.
                    for (int j = 0; j < 1; j++)
                    {
                        worksheet.Cells[j, i].Value = dataSet.Tables[0].Columns[i].ColumnName;
                        worksheet.Cells[j, i].FillColor = System.Drawing.Color.GreenYellow;
                        worksheet.Cells[j, i].Font.Bold = true;

                        // Headers default to GreenYellow. Columns whose upper-cased name makes
                        // EnableColumn return true are repainted Yellow.
                        if (EnableColumn(dataSet.Tables[0].Columns[i].ColumnName.ToString().ToUpper()))
                        {
                            worksheet.Cells[j, i].FillColor = System.Drawing.Color.Yellow;
                        }
                        // Names are compared lower-cased on both sides. The four long header names
                        // get width 600 and all others 400. The AutoFit call after binding then
                        // runs over the same columns.
                        if (worksheet.Cells[j, i].Value.ToString().ToLower() == "DeducteeName".ToLower() || worksheet.Cells[j, i].Value.ToString().ToLower() == "IsTransporter(InCase194C)".ToLower() || worksheet.Cells[j, i].Value.ToString().ToLower() == "IsRentOnMachinery(InCase194I)".ToLower() || worksheet.Cells[j, i].Value.ToString().ToLower() == "IsFeeForTechnicalServices(InCase194J)".ToLower())
                        {
                            worksheet.Columns[i].Width = 600F;
                        }
                        else
                        {
                            worksheet.Columns[i].Width = 400F;
                        }
                    }
                }
                // Earlier bindings are removed so the new page is not bound over the previous one.
                worksheet.DataBindings.Clear();

                // Data binding starts at row 1, column 0, directly under the header row written
                // above.
                worksheet.DataBindings.BindToDataSource(dataSet.Tables[0], 1, 0);
                // Column 0 holds the ID/Id field, the first column of every select list, so it is
                // hidden from view.
                worksheet.Columns[0].Visible = false;
                worksheet.Columns.AutoFit(0, dataSet.Tables[0].Columns.Count);
                // Row 0, the header row, stays frozen while the data scrolls.
                worksheet.FreezeRows(0);

            }
            else
            {
                // With no table or zero rows, only the cells are cleared and no header is written.
                spreadsheetControl1.Document.Worksheets[0].Cells.Clear();
            }
        }
        #endregion

        #region 26Q
        private void LoadData()
        {
            lblPagging.Text = "Getting data wait...";
            Application.DoEvents();
            if (Status == Enums.DataStatus.Pending.ToString())
            {
                // The 26Q Pending query ends with BSRCode, ChallanNo and ChallanDate after the
                // common columns.
                String strSql = "Select Id, Tan, Fyear,DeducteeCode, DeducteeName,  PAN,Section,PaymentDate,PaymentAmount,Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo,Sec194C As 'IsTransporter(InCase194C)',Sec194I As 'IsRentOnMachinery(InCase194I)',Sec194J As 'IsFeeForTechnicalServices(InCase194J)',DocumentNo, IsModified,BSRCode, ChallanNo, ChallanDate from tds_partymaster where iscompleted = 0 and issuccess = 0 limit " + StartRecord + ",10000";
                dataSet = GetDataSet(strSql);

                // If the first query gives back no DataSet or no table at all, the same query is
                // retried without the three challan columns. A table that simply has zero rows
                // does not trigger the retry.
                if (dataSet == null || dataSet.Tables.Count == 0)
                {
                    strSql = "Select Id, Tan, Fyear,DeducteeCode, DeducteeName,  PAN,Section,PaymentDate,PaymentAmount,Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo,Sec194C As 'IsTransporter(InCase194C)',Sec194I As 'IsRentOnMachinery(InCase194I)',Sec194J As 'IsFeeForTechnicalServices(InCase194J)',DocumentNo, IsModified from tds_partymaster where iscompleted = 0 and issuccess = 0 limit " + StartRecord + ",10000";
                    dataSet = GetDataSet(strSql);
                }
            }
            else if (Status == Enums.DataStatus.Error.ToString())
            {
                String strSql = "Select Id, Tan, Fyear,DeducteeCode, DeducteeName, PAN,Section,PaymentDate, PaymentAmount, Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo,Sec194C As 'IsTransporter(InCase194C)',Sec194I As 'IsRentOnMachinery(InCase194I)',Sec194J As 'IsFeeForTechnicalServices(InCase194J)',DocumentNo, IsModified,BSRCode, ChallanNo, ChallanDate from tds_partymaster where iscompleted = 1 and issuccess = 0 and " + (Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg = '" + MySqlHelper.EscapeString(Message.Trim()) + "'") + " limit " + StartRecord + ",10000";
                // The short-deduction check trims and lower-cases Message, so "Short Deduction."
                // also matches. In that case the query gains a computed ShortDeduction column.
                if (Message.Trim().ToLower() == "short deduction.")
                {
                    // ShortDeduction is PaymentAmount × Rate / 100 − TDS, rounded to 2 places. For
                    // example, 10000 at rate 2 with TDS 150 gives 200 − 150 = 50.00. It is placed
                    // right after TDS.
                    strSql = "Select Id, Tan, Fyear,DeducteeCode, DeducteeName, PAN,Section,PaymentDate, PaymentAmount, Rate, TDS,Round((PaymentAmount*Rate/100-tds),2) as ShortDeduction, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo,Sec194C As 'IsTransporter(InCase194C)',Sec194I As 'IsRentOnMachinery(InCase194I)',Sec194J As 'IsFeeForTechnicalServices(InCase194J)',DocumentNo, IsModified,BSRCode, ChallanNo, ChallanDate from tds_partymaster where iscompleted = 1 and issuccess = 0 and " + (Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg = '" + MySqlHelper.EscapeString(Message.Trim()) + "'") + " limit " + StartRecord + ",10000";
                }
                dataSet = GetDataSet(strSql);
                // The fallback rebuilds the same Error query without the challan columns, and
                // again switches to the ShortDeduction form for a short-deduction message.
                if (dataSet == null || dataSet.Tables.Count == 0)
                {
                    strSql = "Select Id, Tan, Fyear,DeducteeCode, DeducteeName, PAN,Section,PaymentDate, PaymentAmount, Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo,Sec194C As 'IsTransporter(InCase194C)',Sec194I As 'IsRentOnMachinery(InCase194I)',Sec194J As 'IsFeeForTechnicalServices(InCase194J)',DocumentNo, IsModified from tds_partymaster where iscompleted = 1 and issuccess = 0 and " + (Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg = '" + MySqlHelper.EscapeString(Message.Trim()) + "'") + " limit " + StartRecord + ",10000";
                    if (Message.Trim().ToLower() == "short deduction.")
                    {
                        strSql = "Select Id, Tan, Fyear,DeducteeCode, DeducteeName, PAN,Section,PaymentDate, PaymentAmount, Rate, TDS,Round((PaymentAmount*Rate/100-tds),2) as ShortDeduction, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo,Sec194C As 'IsTransporter(InCase194C)',Sec194I As 'IsRentOnMachinery(InCase194I)',Sec194J As 'IsFeeForTechnicalServices(InCase194J)',DocumentNo, IsModified from tds_partymaster where iscompleted = 1 and issuccess = 0 and " + (Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg = '" + MySqlHelper.EscapeString(Message.Trim()) + "'") + " limit " + StartRecord + ",10000";
                    }
                    dataSet = GetDataSet(strSql);
                }
            }
            else if (Status == Enums.DataStatus.Succeed.ToString())
            {
                // The Succeed query also has a fallback without the challan columns when no table
                // comes back.
                String strSql = "Select Id,Tan, Fyear, DeducteeCode, DeducteeName,PAN, Section,PaymentDate, PaymentAmount, Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo,Sec194C As 'IsTransporter(InCase194C)',Sec194I As 'IsRentOnMachinery(InCase194I)',Sec194J As 'IsFeeForTechnicalServices(InCase194J)',DocumentNo, IsModified,BSRCode, ChallanNo, ChallanDate from tds_partymaster where iscompleted = 1 and issuccess = 1 limit " + StartRecord + ",10000";
                dataSet = GetDataSet(strSql);
                if (dataSet == null || dataSet.Tables.Count == 0)
                {
                    strSql = "Select Id,Tan, Fyear, DeducteeCode, DeducteeName,PAN, Section,PaymentDate, PaymentAmount, Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo,Sec194C As 'IsTransporter(InCase194C)',Sec194I As 'IsRentOnMachinery(InCase194I)',Sec194J As 'IsFeeForTechnicalServices(InCase194J)',DocumentNo, IsModified from tds_partymaster where iscompleted = 1 and issuccess = 1 limit " + StartRecord + ",10000";
                    dataSet = GetDataSet(strSql);
                }
            }

            if (dataSet != null && dataSet.Tables.Count > 0 && dataSet.Tables[0] != null && dataSet.Tables[0].Rows.Count > 0)
            {
                // There is no Contains check here because every 26Q select list includes
                // PaymentDate. If a query ever dropped that column, this lookup would return null
                // and reading DataType would throw.
                if (dataSet.Tables[0].Columns["PaymentDate"].DataType.Name == "Int32")
                {
                    DataTable dt = dataSet.Tables[0].Clone();
                    dt.Columns["PaymentDate"].DataType = typeof(string);
                    foreach (DataRow dr in dataSet.Tables[0].Rows)
                    {
                        dt.ImportRow(dr);
                    }
                    dt.AsEnumerable().ToList().ForEach(D =>
                    {
                        D.SetField("PaymentDate", GetNumberToDate(Convert.ToInt32(D.Field<string>("PaymentDate"))));
                    });
                    dataSet.Tables.Remove(dataSet.Tables[0]);
                    dataSet.Tables.Add(dt.Copy());
                }

                Worksheet worksheet = spreadsheetControl1.Document.Worksheets[0];
                worksheet.Cells.Clear();

                for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                {
                    for (int j = 0; j < 1; j++)
                    {
                        worksheet.Cells[j, i].Value = dataSet.Tables[0].Columns[i].ColumnName;
                        worksheet.Cells[j, i].FillColor = System.Drawing.Color.GreenYellow;
                        worksheet.Cells[j, i].Font.Bold = true;

                        // Header colours are applied in order, so a column that is both enabled
                        // and ShortDeduction ends up Red, the last fill set.
                        if (EnableColumn(dataSet.Tables[0].Columns[i].ColumnName.ToString().ToUpper()))
                        {
                            worksheet.Cells[j, i].FillColor = System.Drawing.Color.Yellow;
                        }
                        if (dataSet.Tables[0].Columns[i].ColumnName.ToString().ToLower() == "ShortDeduction".ToLower())
                        {
                            worksheet.Cells[j, i].FillColor = System.Drawing.Color.Red;
                        }
                        // The four wide columns are the aliased names produced by the "As" clauses
                        // in the queries. The comparison must use those aliases, not the
                        // Sec194C/I/J source names.
                        if (worksheet.Cells[j, i].Value.ToString().ToLower() == "DeducteeName".ToLower() || worksheet.Cells[j, i].Value.ToString().ToLower() == "IsTransporter(InCase194C)".ToLower() || worksheet.Cells[j, i].Value.ToString().ToLower() == "IsRentOnMachinery(InCase194I)".ToLower() || worksheet.Cells[j, i].Value.ToString().ToLower() == "IsFeeForTechnicalServices(InCase194J)".ToLower())
                        {
                            worksheet.Columns[i].Width = 600F;
                        }
                        else
                        {
                            worksheet.Columns[i].Width = 400F;
                        }
                    }
                }
                // Here SetGridAlignment runs after the headers are written, whereas LoadData24
                // calls it before clearing the sheet.
                SetGridAlignment();
                worksheet.DataBindings.Clear();

                worksheet.DataBindings.BindToDataSource(dataSet.Tables[0], 1, 0);
                worksheet.Columns[0].Visible = false;
                worksheet.Columns.AutoFit(0, dataSet.Tables[0].Columns.Count);
                worksheet.FreezeRows(0);

            }
            else
            {
                spreadsheetControl1.Document.Worksheets[0].Cells.Clear();
            }
            // The search-by list is cleared and refilled on every load, so repeated paging never
            // adds duplicate entries.
            cmbSearchBy.Items.Clear();
            cmbSearchBy.Items.Add("DocumentNo");
            cmbSearchBy.Items.Add("DeducteeCode");
            cmbSearchBy.Items.Add("DeducteeName");
            cmbSearchBy.Items.Add("PAN");
            cmbSearchBy.Items.Add("TAN");

            // The range is built from StartRecord and the row count of the loaded table.
            // StartRecord = 0 with 250 rows shows "Showing record 1 to 250 out of " plus
            // lblCountText. When there is no table, the count falls back to 0, so an empty first
            // page reads "1 to 0".
            lblPagging.Text = "Showing record " + (StartRecord + 1) + " to " + (StartRecord + (dataSet != null && dataSet.Tables.Count > 0 && dataSet.Tables[0] != null ? dataSet.Tables[0].Rows.Count : 0)) + " out of " + (lblCountText.Text);
            // DoEvents makes the new label text paint immediately.
            Application.DoEvents();
        }
        #endregion
    }
}
