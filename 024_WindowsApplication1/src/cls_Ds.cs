/*
 * Reads newline-separated, caret-delimited return text into a DataSet of six tables. The tables
 * are file header, batch header, challans, deductees, salaries, and salary rows whose recomputed
 * tax exceeds the reported tax. GetTextData and GetTextDataDemo rebuild the tables, walk the lines
 * in order, switch on the record type in the second field, and return the tables through
 * BuildDataSet. Each deductee line finds its challan among challans already read, gets a correct
 * rate and tax from the rate tables, and gets delay months from its dates. A BH line must
 * therefore come before the CD and DD lines, and a CD line before the DD lines that cite it.
 */
using System;
using System.Data;
using System.Windows.Forms;

namespace WindowsApplication1
{
    internal class cls_Ds
    {
        /// <summary>
        /// Reason codes for which FillDeductee accepts the declared rate from the file as correct
        /// instead of looking one up. Array.IndexOf matches exactly and is case-sensitive.
        /// </summary>
        private static readonly string[] DeclaredRateReasons = { "A", "B", "T", "S", "Z", "Y", "E", "O", "N", "M" };
        /// <summary>
        /// The shorter reason list used only by AddDemoDeductee. E, O, N and M are not in it, so on
        /// the demo path those reasons go to the rate tables.
        /// </summary>
        private static readonly string[] DemoDeclaredRateReasons = { "A", "B", "T", "S", "Z", "Y" };

        /// <summary>
        /// Rebuilt by every BuildDataSet call, holding the six tables in the order they are added
        /// there.
        /// </summary>
        private DataSet _MainDs;
        private DataTable _DtFH;
        /// <summary>
        /// Batch header table. FillDeductee reads UploaderType from its first row for March
        /// deductions, so a BH line must be parsed before those DD lines.
        /// </summary>
        private DataTable _DtBH;
        /// <summary>
        /// FindChallans searches this table by SerialNo while deductee lines are read, so only
        /// challans already read can be matched.
        /// </summary>
        private DataTable _DtChallan;
        /// <summary>
        /// Dates here are stored as yyyyMMdd text, so they can be compared as numbers and cut apart
        /// by ParseDate.
        /// </summary>
        private DataTable _DtDeductee;
        /// <summary>
        /// One row per SD line, holding the figures as reported.
        /// </summary>
        private DataTable _DtSalaryDetail;
        /// <summary>
        /// Gets a row only when the tax from GetTotalTaxAccordingToRegime exceeds the reported tax
        /// of an SD line.
        /// </summary>
        private DataTable _DtTaxCalculationSalaryDetail;

        /// <summary>
        /// Creating the tables here means the fields are never null. Each parse creates them again.
        /// </summary>
        public cls_Ds()
        {
            CreateAllTables();
        }

        /// <summary>
        /// Replaces every table with a new empty one. A DataTable can belong to only one DataSet,
        /// so tables already handed out in an earlier result could not be added to a new one. New
        /// tables also keep earlier rows out of the new result.
        /// </summary>
        private void CreateAllTables()
        {
            CreateTableFileHeader();
            CreateTableBatchHeader();
            CreateTableChallanTable();
            CreateTableDeducteeDetail();
            CreateTableSalaryDetail();
            CreateTaxCalculationTableSalaryDetail();
        }

        /// <summary>
        /// Columns f1 to f18 are generic text slots. GetTextData fills f4 and f5; the demo parser
        /// fills only f5.
        /// </summary>
        private void CreateTableFileHeader()
        {
            _DtFH = new DataTable();
            _DtFH.Columns.Add("f1", typeof(string));
            _DtFH.Columns.Add("f2", typeof(string));
            _DtFH.Columns.Add("f3", typeof(string));
            _DtFH.Columns.Add("f4", typeof(string));
            _DtFH.Columns.Add("f5", typeof(string));
            _DtFH.Columns.Add("f6", typeof(string));
            _DtFH.Columns.Add("f7", typeof(string));
            _DtFH.Columns.Add("f8", typeof(string));
            _DtFH.Columns.Add("f9", typeof(string));
            _DtFH.Columns.Add("f10", typeof(string));
            _DtFH.Columns.Add("f11", typeof(string));
            _DtFH.Columns.Add("f12", typeof(string));
            _DtFH.Columns.Add("f13", typeof(string));
            _DtFH.Columns.Add("f14", typeof(string));
            _DtFH.Columns.Add("f15", typeof(string));
            _DtFH.Columns.Add("f16", typeof(string));
            _DtFH.Columns.Add("f17", typeof(string));
            _DtFH.Columns.Add("f18", typeof(string));
            _DtFH.Columns.Add("FlagConsolidated", typeof(bool));
            _DtFH.Columns.Add("HashValueConsolidated", typeof(string));
            _DtFH.Columns.Add("Identifier", typeof(string));
            _DtFH.AcceptChanges();
        }

        /// <summary>
        /// ExpectedChallanRecordNo and TotalAmt are double columns. Text assigned to them is
        /// converted on assignment and throws if it is not numeric.
        /// </summary>
        private void CreateTableBatchHeader()
        {
            _DtBH = new DataTable();
            _DtBH.Columns.Add("TANNo", typeof(string));
            _DtBH.Columns.Add("PANNo", typeof(string));
            _DtBH.Columns.Add("FinancialYear", typeof(string));
            _DtBH.Columns.Add("AssessmentYear", typeof(string));
            _DtBH.Columns.Add("Period", typeof(string));
            _DtBH.Columns.Add("ExpectedChallanRecordNo", typeof(double));
            _DtBH.Columns.Add("FileType", typeof(string));
            _DtBH.Columns.Add("NameOFDeductor", typeof(string));
            _DtBH.Columns.Add("UploaderType", typeof(string));
            _DtBH.Columns.Add("TotalAmt", typeof(double));
            _DtBH.AcceptChanges();
        }

        /// <summary>
        /// dateOfPayment holds yyyyMMdd text after ChangeDate. FillDeductee copies it into
        /// dteofdeposit and compares it as a number with the due date.
        /// </summary>
        private void CreateTableChallanTable()
        {
            _DtChallan = new DataTable();
            _DtChallan.Columns.Add("dateOfPayment", typeof(string));
            _DtChallan.Columns.Add("ChallanNo", typeof(string));
            _DtChallan.Columns.Add("BranchCode", typeof(string));
            _DtChallan.Columns.Add("TotalTaxAmt", typeof(double));
            _DtChallan.Columns.Add("SerialNo", typeof(string));
            _DtChallan.Columns.Add("InterestAmt", typeof(double));
            // AddChallan writes false here for every challan.
            _DtChallan.Columns.Add("Unmatched", typeof(bool));
            _DtChallan.Columns.Add("Fee", typeof(double));
            _DtChallan.AcceptChanges();
        }

        /// <summary>
        /// Mixes values reported in the file (AmtOfTax, RateOfTax, AmountPaid) with derived ones
        /// (CorrectRate, CorrectAmtOfTax, the delay columns, threshold, IgnorShortDeduction).
        /// RateOfTax and CorrectRate are decimal columns that receive doubles, which the row
        /// converts on assignment.
        /// </summary>
        private void CreateTableDeducteeDetail()
        {
            _DtDeductee = new DataTable();
            _DtDeductee.Columns.Add("lineNo", typeof(double));
            _DtDeductee.Columns.Add("AmtOfTax", typeof(double));
            _DtDeductee.Columns.Add("DteAmountPaid", typeof(string));
            _DtDeductee.Columns.Add("dteofdeposit", typeof(string));
            _DtDeductee.Columns.Add("ChallanNo", typeof(string));
            _DtDeductee.Columns.Add("pname", typeof(string));
            _DtDeductee.Columns.Add("PANNo", typeof(string));
            _DtDeductee.Columns.Add("AmountPaid", typeof(double));
            _DtDeductee.Columns.Add("DteOfDeduction", typeof(string));
            _DtDeductee.Columns.Add("RateOfTax", typeof(decimal));
            _DtDeductee.Columns.Add("SectionDetail", typeof(string));
            _DtDeductee.Columns.Add("IsValidPAN", typeof(bool));
            _DtDeductee.Columns.Add("CorrectRate", typeof(decimal));
            _DtDeductee.Columns.Add("Reason", typeof(string));
            _DtDeductee.Columns.Add("CorrectAmtOfTax", typeof(double));
            _DtDeductee.Columns.Add("DelayMonthDeduction", typeof(double));
            _DtDeductee.Columns.Add("DelayMonthDeposit", typeof(double));
            _DtDeductee.Columns.Add("DelayInDeposite", typeof(bool));
            _DtDeductee.Columns.Add("threshold", typeof(bool));
            _DtDeductee.Columns.Add("Remitance", typeof(double));
            _DtDeductee.Columns.Add("Email", typeof(string));
            _DtDeductee.Columns.Add("Mobile", typeof(string));
            _DtDeductee.Columns.Add("Address", typeof(string));
            _DtDeductee.Columns.Add("TIN", typeof(string));
            _DtDeductee.Columns.Add("IgnorShortDeduction", typeof(bool));
            _DtDeductee.Columns.Add("NameAsDpt", typeof(string));
            _DtDeductee.Columns.Add("InvalidPANReason", typeof(string));
            _DtDeductee.Columns.Add("FilingStatus", typeof(string));
            _DtDeductee.AcceptChanges();
        }

        /// <summary>
        /// Shortfall is copied as reported. IsValidPAN is written false for every row.
        /// </summary>
        private void CreateTableSalaryDetail()
        {
            _DtSalaryDetail = new DataTable();
            _DtSalaryDetail.Columns.Add("ename", typeof(string));
            _DtSalaryDetail.Columns.Add("PANNo", typeof(string));
            _DtSalaryDetail.Columns.Add("lineNo", typeof(double));
            _DtSalaryDetail.Columns.Add("AmountPaid", typeof(double));
            _DtSalaryDetail.Columns.Add("AmtOfTax", typeof(double));
            _DtSalaryDetail.Columns.Add("Shortfall", typeof(double));
            _DtSalaryDetail.Columns.Add("TotalTax", typeof(double));
            _DtSalaryDetail.Columns.Add("IsValidPAN", typeof(bool));
            _DtSalaryDetail.Columns.Add("NameAsDpt", typeof(string));
            _DtSalaryDetail.Columns.Add("InvalidPANReason", typeof(string));
            _DtSalaryDetail.AcceptChanges();
        }

        /// <summary>
        /// Same columns as the salary table plus the regime flag and taxable income. Here AmtOfTax
        /// holds the recomputed tax, not the reported one.
        /// </summary>
        private void CreateTaxCalculationTableSalaryDetail()
        {
            _DtTaxCalculationSalaryDetail = new DataTable();
            _DtTaxCalculationSalaryDetail.Columns.Add("ename", typeof(string));
            _DtTaxCalculationSalaryDetail.Columns.Add("PANNo", typeof(string));
            _DtTaxCalculationSalaryDetail.Columns.Add("lineNo", typeof(double));
            _DtTaxCalculationSalaryDetail.Columns.Add("AmountPaid", typeof(double));
            _DtTaxCalculationSalaryDetail.Columns.Add("AmtOfTax", typeof(double));
            _DtTaxCalculationSalaryDetail.Columns.Add("Shortfall", typeof(double));
            _DtTaxCalculationSalaryDetail.Columns.Add("TotalTax", typeof(double));
            _DtTaxCalculationSalaryDetail.Columns.Add("IsValidPAN", typeof(bool));
            _DtTaxCalculationSalaryDetail.Columns.Add("NameAsDpt", typeof(string));
            _DtTaxCalculationSalaryDetail.Columns.Add("InvalidPANReason", typeof(string));
            _DtTaxCalculationSalaryDetail.Columns.Add("Whetheroptingoutfromtaxation", typeof(string));
            _DtTaxCalculationSalaryDetail.Columns.Add("TotalTaxableIncome", typeof(double));
            _DtTaxCalculationSalaryDetail.AcceptChanges();
        }

        // Converts ddMMyyyy into yyyyMMdd.
        private string ChangeDate(string date)
        {
            // Example: "15042025" becomes "20250415". An empty input returns empty; a non-empty
            // string shorter than four characters makes Substring throw.
            if (date.Length > 0)
                return date.Substring(4) + date.Substring(2, 2) + date.Substring(0, 2);
            else
                return "";
        }

        /// <summary>
        /// Reads the first eight characters of a yyyyMMdd string. Shorter text throws from
        /// Substring, and an out-of-range month or day throws from the DateTime constructor.
        /// Example: "20250415" gives 15 April 2025.
        /// </summary>
        private static DateTime ParseDate(string yyyyMMdd)
        {
            return new DateTime(Convert.ToInt16(yyyyMMdd.Substring(0, 4)), Convert.ToInt16(yyyyMMdd.Substring(4, 2)), Convert.ToInt16(yyyyMMdd.Substring(6, 2)));
        }

        /// <summary>
        /// Counts calendar-month boundaries only and ignores days: 31 January to 1 February gives
        /// 1, and 1 to 31 January gives 0. The result is negative when to is earlier than from.
        /// </summary>
        private static int MonthsBetween(DateTime from, DateTime to)
        {
            return 12 * (to.Year - from.Year) + (to.Month - from.Month);
        }

        private static double ToAmount(string value)
        {
            return Convert.ToDouble(value == "" ? "0" : value);
        }

        /// <summary>
        /// Matches the three placeholder values a PAN column can hold, ignoring case. Whitespace is
        /// not trimmed, and a null pan throws.
        /// </summary>
        private static bool IsPanNotAvailable(string pan)
        {
            string lowerPan = pan.ToLower();
            return lowerPan == "pannotavbl" || lowerPan == "paninvalid" || lowerPan == "panapplied";
        }

        /// <summary>
        /// Builds a DataTable.Select filter. The serial is trimmed and each single quote is doubled
        /// so it cannot end the string literal inside the filter. Matches come back in table order,
        /// and callers use only the first.
        /// </summary>
        private DataRow[] FindChallans(string serialNo)
        {
            return _DtChallan.Select("SerialNo='" + serialNo.Trim().Replace("'", "''") + "'");
        }

        /// <summary>
        /// Tables go in at positions 0 to 5: file header, batch header, challan, deductee, salary,
        /// salary tax calculation. They have no TableName, so the DataSet assigns default names.
        /// AcceptChanges leaves every row Unchanged.
        /// </summary>
        private DataSet BuildDataSet()
        {
            _MainDs = new DataSet();
            _MainDs.Tables.Add(_DtFH);
            _MainDs.Tables.Add(_DtBH);
            _MainDs.Tables.Add(_DtChallan);
            _MainDs.Tables.Add(_DtDeductee);
            _MainDs.Tables.Add(_DtSalaryDetail);
            _MainDs.Tables.Add(_DtTaxCalculationSalaryDetail);
            _MainDs.AcceptChanges();
            return _MainDs;
        }

        /// <summary>
        /// Main parse. It splits the text on '\n', then each line on '^', with the record type in
        /// the second field. An error in one line is shown and that line is skipped, so the
        /// returned DataSet holds every line that parsed.
        /// </summary>
        public DataSet GetTextData(string FileData)
        {
            // Taken from the BH line and passed to each DD line; it is empty until a BH line is
            // read.
            string fileType = "";
            string[] lines = FileData.Split('\n');
            // 1-based count of lines handled, shown in error messages.
            int lineNumber = 0;
            string assessmentYear = "";
            // The first four digits of the assessment year minus one. Example: "202728" gives
            // 2026, and any value of 2026 or more selects the new field layout for CD and DD
            // lines. It stays 0, meaning the old layout, until a BH line is read.
            double financialYearStart = 0d;

            // Fresh tables each call, so the DataSet built at the end can take them.
            CreateAllTables();

            // Only files of more than 50,000 lines prompt. Answering Yes turns cls_static.PanCheck
            // off and nothing in this class sets it back, so FillDeductee then writes IsValidPAN
            // as true for every row.
            if (lines.Length > 50000)
            {
                if (MessageBox.Show("Do you want to skip PAN Validation Process? \nIf you proceed with 'Yes' all PAN(s) will be treated as valid either PAN(s) are valid or invalid.", "PAN Validation Process", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    cls_static.PanCheck = false;
                }
            }

            // Stops before the last element of the split. When the text ends with a newline, that
            // element is the empty tail; otherwise the final line is not read.
            for (int index = 0; index < lines.Length - 1; index++)
            {
                try
                {
                    // Incremented before any parsing, so the number in an error message matches
                    // the line that failed.
                    lineNumber++;
                    // Lets pending window messages run so the form stays responsive during long
                    // files.
                    Application.DoEvents();
                    string[] fields = lines[index].Split('^');
                    // fields[0] holds the line's own serial number. A line with no caret throws
                    // here and is reported like any other error.
                    string recordType = fields[1];

                    if (recordType == "FH")
                    {
                        // Only f4 and the converted date in f5 are kept from the file header.
                        DataRow header = _DtFH.NewRow();
                        header["f4"] = fields[3];
                        header["f5"] = ChangeDate(fields[4]);
                        _DtFH.Rows.Add(header);
                        _DtFH.AcceptChanges();
                    }
                    else if (recordType == "BH")
                    {
                        DataRow batch = _DtBH.NewRow();
                        // A conversion failure anywhere in this block stops the line before
                        // Rows.Add, so no batch row exists. FillDeductee then throws when a March
                        // deduction reads _DtBH.Rows[0].
                        batch["ExpectedChallanRecordNo"] = Convert.ToDouble(fields[3]);
                        batch["TANNo"] = fields[12];
                        cls_static.Global_TAN = fields[12];
                        batch["PANNo"] = fields[14];
                        batch["FinancialYear"] = fields[16];
                        batch["AssessmentYear"] = fields[15];
                        assessmentYear = fields[15];
                        // Substring(0, 4) throws on an assessment year shorter than four
                        // characters. The value decides the layout for every later CD and DD line.
                        financialYearStart = Convert.ToDouble(assessmentYear.Substring(0, 4)) - 1d;
                        batch["Period"] = fields[17];
                        batch["FileType"] = fields[4];
                        fileType = fields[4];
                        batch["NameOFDeductor"] = fields[18].Replace(":", "-");
                        batch["UploaderType"] = fields[31];
                        // A blank total becomes 0 through ToAmount.
                        batch["TotalAmt"] = ToAmount(fields[46]);
                        _DtBH.Rows.Add(batch);
                        _DtBH.AcceptChanges();
                    }
                    else if (recordType == "DD")
                    {
                        DataRow deductee = _DtDeductee.NewRow();
                        // Defaults set before FillDeductee runs. It may set IgnorShortDeduction to
                        // true for 27Q and 144 files.
                        deductee["IgnorShortDeduction"] = false;
                        deductee["FilingStatus"] = "NO";
                        FillDeductee(deductee, fields, fileType, assessmentYear, financialYearStart >= 2026d);
                        // No AcceptChanges per row; the single call after the loop commits all
                        // deductees. If FillDeductee throws, the row is never added.
                        _DtDeductee.Rows.Add(deductee);
                    }
                    else if (recordType == "CD")
                    {
                        // Deductees find their challan by serial when the DD line is read, so
                        // challan lines must come before the deductee lines that cite them.
                        AddChallan(fields, financialYearStart >= 2026d);
                    }
                    else if (recordType == "SD")
                    {
                        // SD lines use one layout whatever the year.
                        AddSalaryDetail(fields);
                    }
                    Application.DoEvents();
                }
                catch (Exception ex)
                {
                    // The message names the 1-based line, then parsing continues with the next
                    // line.
                    MessageBox.Show("Line No " + lineNumber + ",Error : " + ex.Message, "Web-ADP");
                }
            }

            _DtDeductee.AcceptChanges();
            return BuildDataSet();
        }

        /// <summary>
        /// Fills one deductee row from a DD line; isNewLayout picks one of two field positions for
        /// most values. Steps run in order: reported values and section amount first, then correct
        /// rate and tax, then delay months from the dates, and last the remittance and contact
        /// columns. Exceptions reach GetTextData, which reports the line and drops the row.
        /// </summary>
        private void FillDeductee(DataRow row, string[] fields, string fileType, string assessmentYear, bool isNewLayout)
        {
            // The new layout takes the challan serial from fields[4], the old from fields[3].
            // ChallanNo below stores fields[3] in both layouts.
            DataRow[] challans = FindChallans(isNewLayout ? fields[4] : fields[3]);
            row["lineNo"] = Convert.ToDouble(fields[0]);
            double taxDeducted = Convert.ToDouble(isNewLayout ? fields[24] : fields[18]);
            // With IsRoundOff set, the reported tax is rounded to a whole number with banker's
            // rounding, so 10.5 becomes 10.
            if (cls_static.IsRoundOff)
                row["AmtOfTax"] = Math.Round(taxDeducted);
            else
                row["AmtOfTax"] = taxDeducted;
            // The payment date is fields[18] in the new layout and fields[22] in the old; both go
            // through ChangeDate into yyyyMMdd.
            row["DteAmountPaid"] = ChangeDate(isNewLayout ? fields[18] : fields[22]);
            // The deposit date comes from the first matching challan. With no match it is empty,
            // and when a deduction date is present the delay code below throws while converting
            // it.
            row["dteofdeposit"] = challans.Length != 0 ? challans[0]["dateOfPayment"].ToString() : "";
            row["ChallanNo"] = fields[3];
            row["pname"] = isNewLayout ? fields[8] : fields[12];
            row["AmountPaid"] = Convert.ToDouble(isNewLayout ? fields[19] : fields[21]);
            row["DteOfDeduction"] = ChangeDate(isNewLayout ? fields[26] : fields[23]);
            double declaredRate = 0d;
            // An unparsable rate leaves 0.
            double.TryParse(isNewLayout ? fields[27] : fields[25], out declaredRate);
            row["RateOfTax"] = declaredRate;
            row["SectionDetail"] = isNewLayout ? fields[14] : fields[32];
            row["PANNo"] = isNewLayout ? fields[7] : fields[9];
            // Starts false when PAN checking is on; nothing in this method updates it later.
            row["IsValidPAN"] = !cls_static.PanCheck;

            // Holds the section amount that replaces AmountPaid. It is passed to the rate tables,
            // where only section 4NF uses it (rate 5 from 10,000,000).
            double aggregateAmount = 0d;
            try
            {
                string sectionDetail = row["SectionDetail"].ToString().Trim();
                // For "1065" both blocks run and the second wins, so AmountPaid and
                // aggregateAmount end as fields[42]. A conversion failure is swallowed and leaves
                // whatever was already assigned.
                if (sectionDetail == "4NF" || sectionDetail == "1065")
                {
                    aggregateAmount = ToAmount(fields[43]);
                    aggregateAmount += ToAmount(fields[44]);
                    row["AmountPaid"] = aggregateAmount;
                }
                if (sectionDetail == "94N" || sectionDetail == "1065")
                {
                    aggregateAmount = ToAmount(fields[42]);
                    row["AmountPaid"] = aggregateAmount;
                }
            }
            catch (Exception)
            {
            }

            string reasonCode = isNewLayout ? fields[31] : fields[29];
            // 24Q and 27Q files always use the declared rate; 138 and 144 do only in the new
            // layout. A reason code in DeclaredRateReasons has the same effect for any file type.
            bool isDeclaredRateFile = fileType == "24Q" || fileType == "27Q" || (isNewLayout && (fileType == "138" || fileType == "144"));
            if (isDeclaredRateFile || Array.IndexOf(DeclaredRateReasons, reasonCode) >= 0)
            {
                // The declared rate is taken as correct. For 24Q, and 138 in the new layout, the
                // correct tax is the reported tax as read, unrounded even when IsRoundOff rounded
                // AmtOfTax. Other files compute it from amount and rate.
                row["CorrectRate"] = declaredRate;
                if (fileType == "24Q" || (isNewLayout && fileType == "138"))
                    row["CorrectAmtOfTax"] = Convert.ToDouble(isNewLayout ? fields[24] : fields[18]);
                else
                    row["CorrectAmtOfTax"] = CalculateCorrectTax(row);
            }
            else
            {
                string rateSection = isNewLayout ? fields[14] : fields[32];
                // The fourth character of the PAN; a PAN shorter than four characters throws here.
                string panChar = (isNewLayout ? fields[7] : fields[9]).Substring(3, 1);
                // Passed in raw ddMMyyyy form; the rate methods reorder it themselves.
                string paymentDate = isNewLayout ? fields[18] : fields[22];
                // Only old-layout files for assessment year 202122 use the 2020 table. The new
                // layout passes an empty deductee code, so comparisons with "1" in the rate tables
                // fail.
                if (!isNewLayout && assessmentYear == "202122")
                    row["CorrectRate"] = GetRateofTaxFy2020(fileType, rateSection, reasonCode, fields[7], panChar, paymentDate, aggregateAmount);
                else
                    row["CorrectRate"] = GetRateofTax(fileType, rateSection, reasonCode, isNewLayout ? "" : fields[7], panChar, paymentDate, aggregateAmount);

                // The no-PAN rule runs after the lookup so it can override the table rate.
                if (IsPanNotAvailable(row["PANNo"].ToString()))
                {
                    ApplyNoPanRate(row, fileType, rateSection);
                }
                // Uses the final rate, including any no-PAN override.
                row["CorrectAmtOfTax"] = CalculateCorrectTax(row);
            }
            // Reason "Y" marks the row as threshold. Below, it also makes the deduction date
            // replace the payment date.
            row["threshold"] = reasonCode == "Y";

            int depositDelay = 0;
            int deductionDelay = 0;
            // Stays at 1 January of year 1 when the deduction date is blank. The due-date code
            // still runs on it, but the delay branches below skip rows without a deduction date.
            DateTime deductionDate = default(DateTime);
            // Throws when the payment date is blank, because ParseDate needs eight characters.
            DateTime paidDate = ParseDate(row["DteAmountPaid"].ToString());
            if (row["DteOfDeduction"].ToString().Length > 0)
                deductionDate = ParseDate(row["DteOfDeduction"].ToString());
            if (reasonCode == "Y")
                paidDate = deductionDate;

            // The due date is the last day of the deduction month plus 7, which is the 7th of the
            // next month. Example: deduction on 15 April 2025, a 30-day month: 30 - 15 + 7 = 22
            // days later, so 7 May 2025.
            int daysInMonth = DateTime.DaysInMonth(deductionDate.Year, deductionDate.Month);
            DateTime dueDate;
            if (deductionDate.Month != 3)
            {
                // For assessment year 201516, a September deduction is due on 10 October instead.
                if (assessmentYear == "201516" && deductionDate.Month == 9)
                    dueDate = deductionDate.AddDays(daysInMonth - deductionDate.Day + 10);
                else
                    dueDate = deductionDate.AddDays(daysInMonth - deductionDate.Day + 7);
            }
            else
            {
                // March deductions by uploader types "a" and "s" (any case) are due 7 April; all
                // others 30 April. Reads the first batch row, so a missing BH row throws here.
                string uploaderType = _DtBH.Rows[0]["UploaderType"].ToString().ToLower();
                if (uploaderType == "a" || uploaderType == "s")
                    dueDate = deductionDate.AddDays(daysInMonth - deductionDate.Day + 7);
                else
                    dueDate = deductionDate.AddDays(daysInMonth - deductionDate.Day + 30);
            }
            Application.DoEvents();

            string depositText = row["dteofdeposit"].ToString();
            if (row["DteOfDeduction"].ToString().Length > 0)
            {
                // First case, only for 27EQ and 143 files: payment in March, and deposit month 4
                // or later with day after 7. The delay is counted from payment. Example: paid 10
                // March 2025, deposited 20 April 2025 gives 1 + 1 = 2 months, all of it deposit
                // delay.
                if (Convert.ToInt16(row["DteAmountPaid"].ToString().Substring(4, 2)) == 3
                    && (fileType == "27EQ" || fileType == "143")
                    && Convert.ToInt32(depositText.Substring(4, 2)) >= 4
                    && Convert.ToInt32(depositText.Substring(6, 2)) > 7)
                {
                    DateTime depositDate = ParseDate(depositText);
                    depositDelay = MonthsBetween(paidDate, depositDate) + 1;
                }
                else if (Convert.ToDouble(depositText) > Convert.ToDouble(dueDate.ToString("yyyyMMdd")))
                {
                    SplitDelay(paidDate, deductionDate, ParseDate(depositText), ref depositDelay, ref deductionDelay);
                }
                else if (MonthsBetween(paidDate, deductionDate) > 0)
                {
                    deductionDelay = MonthsBetween(paidDate, deductionDate) + 1;
                }
            }
            else
            {
                // Only rows without a deduction date get explicit zeros. Elsewhere a zero delay
                // leaves the column null, because StoreDelays writes only positive values.
                row["DelayMonthDeposit"] = depositDelay;
                row["DelayMonthDeduction"] = deductionDelay;
            }

            StoreDelays(row, depositDelay, deductionDelay, deductionDate);
            Application.DoEvents();

            // Reason is read from the position that matches the layout.
            row["Reason"] = reasonCode;
            // Remittance and contact fields sit at the same positions in both layouts.
            if (fileType == "27Q" || fileType == "144")
            {
                bool panNotAvailable = IsPanNotAvailable(row["PANNo"].ToString());
                // A blank remittance field is stored as 0 when a real PAN is present. A non-blank
                // one is stored as read and converted by the double column.
                if (fields[35].Trim().Length == 0)
                {
                    if (panNotAvailable)
                        row["Remitance"] = fields[35];
                    else
                        row["Remitance"] = 0;
                }
                else
                {
                    row["Remitance"] = fields[35];
                }
                double remittanceCode = 0d;
                // Parsed separately for the code test below. Unparsable text gives 0, which
                // matches none of the listed codes.
                double.TryParse(fields[35], out remittanceCode);
                row["Email"] = fields[38];
                row["Mobile"] = fields[39];
                row["Address"] = fields[40];
                row["TIN"] = fields[41];
                if (panNotAvailable)
                {
                    // IgnorShortDeduction becomes true only when there is no PAN, the remittance
                    // is one of the five listed codes, and email, mobile, address and TIN are all
                    // non-blank. Otherwise it keeps the false set by GetTextData.
                    bool isExemptRemittance = remittanceCode == 21d || remittanceCode == 27d || remittanceCode == 31d || remittanceCode == 49d || remittanceCode == 52d;
                    if (isExemptRemittance
                        && fields[38].Trim().Length > 0
                        && fields[39].Trim().Length > 0
                        && fields[40].Trim().Length > 0
                        && fields[41].Trim().Length > 0)
                    {
                        row["IgnorShortDeduction"] = true;
                    }
                }
                else
                {
                    // A real PAN always clears it.
                    row["IgnorShortDeduction"] = false;
                }
            }
            else
            {
                // Other file types have no remittance or contact data. Blanks and zero are written
                // so these columns are never null.
                row["Remitance"] = 0;
                row["Email"] = "";
                row["Mobile"] = "";
                row["Address"] = "";
                row["TIN"] = "";
                row["IgnorShortDeduction"] = false;
            }
        }

        /// <summary>
        /// Overrides CorrectRate for deductees without a PAN. For 26Q and 140 the rate is set by
        /// section and can be lower than the table rate. 27EQ and 143 use 1 for code R and 5
        /// otherwise. Any other file type only raises a rate below 20 to 20, so 10 becomes 20 and
        /// 30 stays.
        /// </summary>
        private static void ApplyNoPanRate(DataRow row, string fileType, string sectionCode)
        {
            if (fileType == "26Q" || fileType == "140")
            {
                if (sectionCode == "92D" || sectionCode == "1004")
                    row["CorrectRate"] = 34.608;
                else if (sectionCode == "94Q" || sectionCode == "1035")
                    row["CorrectRate"] = 5;
                else
                    row["CorrectRate"] = 20;
            }
            else if (fileType == "27EQ" || fileType == "143")
            {
                if (sectionCode == "R")
                    row["CorrectRate"] = 1;
                else
                    row["CorrectRate"] = 5;
            }
            else if (Convert.ToDouble(row["CorrectRate"].ToString()) < 20d)
            {
                row["CorrectRate"] = 20;
            }
        }

        /// <summary>
        /// Amount times rate over 100, rounded to whole units when IsRoundOff is set and to 2
        /// decimals otherwise, both with banker's rounding. Example: 12,345.67 at 1 percent is
        /// 123.4567, stored as 123 or 123.46.
        /// </summary>
        private static double CalculateCorrectTax(DataRow row)
        {
            double tax = Convert.ToDouble(row["AmountPaid"].ToString()) * Convert.ToDouble(row["CorrectRate"].ToString()) / 100d;
            if (cls_static.IsRoundOff)
                return Math.Round(tax);
            return Math.Round(tax, 2);
        }

        /// <summary>
        /// Splits the months between payment and a late deposit into deposit delay and deduction
        /// delay, counting both end months. Example: paid 10 April 2025, deducted 5 June 2025,
        /// deposited 20 August 2025. The total is 4 + 1 = 5, the deposit part is 8 - 6 + 1 = 3, and
        /// the deduction part is 5 - 3 = 2.
        /// </summary>
        private static void SplitDelay(DateTime paidDate, DateTime deductionDate, DateTime depositDate, ref int depositDelay, ref int deductionDelay)
        {
            int totalDelay = MonthsBetween(paidDate, depositDate) + 1;
            // Deduction in the same month as payment: all months count as deposit delay.
            if (deductionDate.Month == paidDate.Month && deductionDate.Year == paidDate.Year)
            {
                depositDelay = totalDelay;
            }
            else if (depositDate == deductionDate)
            {
                deductionDelay = totalDelay;
            }
            else if (depositDate.Year == deductionDate.Year)
            {
                depositDelay = depositDate.Month - deductionDate.Month + 1;
                deductionDelay = totalDelay - depositDelay;
            }
            else
            {
                depositDelay = 12 * (depositDate.Year - paidDate.Year) + (depositDate.Month - deductionDate.Month) + 1;
                deductionDelay = totalDelay - depositDelay;
            }
        }

        /// <summary>
        /// Writes only positive delays, and a positive deposit delay also sets DelayInDeposite. For
        /// the relief test it reads dteofdeposit back from the row; both callers have already
        /// parsed that text whenever the deposit delay is positive.
        /// </summary>
        private static void StoreDelays(DataRow row, int depositDelay, int deductionDelay, DateTime deductionDate)
        {
            if (depositDelay > 0)
            {
                // Deposits for March to May 2020 made up to June 2020 get one month of relief.
                if (deductionDate.Year == 2020 && deductionDate.Month >= 3 && deductionDate.Month <= 5)
                {
                    DateTime depositDate = ParseDate(row["dteofdeposit"].ToString());
                    if (depositDate.Year == 2020 && depositDate.Month <= 6)
                    {
                        depositDelay--;
                    }
                }
                row["DelayInDeposite"] = true;
                row["DelayMonthDeposit"] = depositDelay;
            }
            if (deductionDelay > 0)
            {
                row["DelayMonthDeduction"] = deductionDelay;
            }
        }

        private void AddChallan(string[] fields, bool isNewLayout)
        {
            DataRow challan = _DtChallan.NewRow();
            if (isNewLayout)
            {
                challan["dateOfPayment"] = ChangeDate(fields[18]);
                challan["ChallanNo"] = fields[16];
                challan["BranchCode"] = fields[14];
                challan["TotalTaxAmt"] = fields[11];
                challan["SerialNo"] = fields[3];
                challan["InterestAmt"] = Convert.ToDouble(fields[8]);
                challan["Unmatched"] = false;
                challan["Fee"] = Convert.ToDouble(fields[9]);
            }
            else
            {
                challan["dateOfPayment"] = ChangeDate(fields[17]);
                challan["ChallanNo"] = fields[11];
                challan["BranchCode"] = fields[15];
                challan["TotalTaxAmt"] = fields[26];
                challan["SerialNo"] = fields[3];
                challan["InterestAmt"] = Convert.ToDouble(fields[24]);
                challan["Unmatched"] = false;
                challan["Fee"] = Convert.ToDouble(fields[38]);
            }
            _DtChallan.Rows.Add(challan);
            _DtChallan.AcceptChanges();
        }

        /// <summary>
        /// Adds one salary row per SD line, then recomputes tax from fields[22] using the regime
        /// flag in fields[78] and the category in fields[9]. A row goes to the tax calculation
        /// table only when that tax exceeds the reported tax in fields[27].
        /// </summary>
        private void AddSalaryDetail(string[] fields)
        {
            DataRow salary = _DtSalaryDetail.NewRow();
            salary["ename"] = fields[8];
            salary["PANNo"] = fields[6];
            salary["lineNo"] = Convert.ToDouble(fields[0]);
            salary["AmountPaid"] = Convert.ToDouble(fields[22]);
            salary["AmtOfTax"] = Convert.ToDouble(fields[27]);
            salary["TotalTax"] = Convert.ToDouble(fields[28]);
            salary["Shortfall"] = Convert.ToDouble(fields[29]);
            salary["IsValidPAN"] = false;
            _DtSalaryDetail.Rows.Add(salary);
            _DtSalaryDetail.AcceptChanges();

            double expectedTax = GetTotalTaxAccordingToRegime(Convert.ToDouble(fields[22]), fields[78], fields[9]);
            if (expectedTax > Convert.ToDouble(fields[27]))
            {
                DataRow taxRow = _DtTaxCalculationSalaryDetail.NewRow();
                taxRow["ename"] = fields[8];
                taxRow["PANNo"] = fields[6];
                taxRow["lineNo"] = Convert.ToDouble(fields[0]);
                taxRow["AmountPaid"] = Convert.ToDouble(fields[22]);
                taxRow["AmtOfTax"] = expectedTax;
                taxRow["TotalTax"] = Convert.ToDouble(fields[28]);
                // Shortfall here is the recomputed tax less TotalTax from fields[28].
                taxRow["Shortfall"] = expectedTax - Convert.ToDouble(fields[28]);
                taxRow["IsValidPAN"] = false;
                taxRow["Whetheroptingoutfromtaxation"] = fields[78];
                // Stored as read text and converted by the double column.
                taxRow["TotalTaxableIncome"] = fields[12];
                _DtTaxCalculationSalaryDetail.Rows.Add(taxRow);
                _DtTaxCalculationSalaryDetail.AcceptChanges();
            }
        }

        /// <summary>
        /// Total tax from the slabs: base tax, then rebate, then surcharge above 5,000,000, then 4
        /// percent cess on tax plus surcharge. Example, old regime, category W, income 700,000:
        /// base 200,000 x 0.2 + 12,500 = 52,500, no rebate, cess 2,100, total 54,600.
        /// </summary>
        public static double GetTotalTaxAccordingToRegime(double TaxableIncome, string IsNewSlabInterfaceOnly, string CategoryofEmployee)
        {
            string employeeStatus;
            bool isSuperSeniorCitizen = false;
            // Category W becomes status F; O and G become S with the super-senior flag. Any other
            // code is used unchanged as the status.
            if (CategoryofEmployee == "W")
            {
                employeeStatus = "F";
            }
            else if (CategoryofEmployee == "O" || CategoryofEmployee == "G")
            {
                employeeStatus = "S";
                isSuperSeniorCitizen = true;
            }
            else
            {
                employeeStatus = CategoryofEmployee;
            }

            // Only "N" selects the old slabs. Any other value, including blank, selects
            // GetIncomeTaxFlat.
            bool isOldRegime = IsNewSlabInterfaceOnly == "N";
            double incomeTax;
            if (isOldRegime)
                incomeTax = GetIncomeTax(TaxableIncome, employeeStatus, IsNewSlabInterfaceOnly, isSuperSeniorCitizen);
            else
                incomeTax = GetIncomeTaxFlat(TaxableIncome, employeeStatus);

            double rebate;
            if (isOldRegime)
            {
                // Old regime: up to 500,000 of income, the rebate removes up to 12,500 of tax.
                rebate = TaxableIncome <= 500000d ? Math.Min(incomeTax, 12500d) : 0d;
            }
            else if (TaxableIncome <= 1200000d)
            {
                // New regime up to 1,200,000: rebate up to 60,000. Example: 800,000 gives base
                // 20,000 and net 0.
                rebate = Math.Min(incomeTax, 60000d);
            }
            else
            {
                // Above 1,200,000 the rebate caps the tax at the income over the limit. Example:
                // 1,210,000 gives base 10,000 x 0.15 + 60,000 = 61,500, excess 10,000, rebate
                // 51,500, net 10,000.
                double incomeAboveLimit = TaxableIncome - 1200000d;
                rebate = incomeTax > incomeAboveLimit ? incomeTax - incomeAboveLimit : 0d;
            }

            double netTax = Math.Round(incomeTax - rebate);
            double surcharge = 0d;
            // The new regime passes the super-senior flag as false, since the flat slabs ignore
            // status.
            if (TaxableIncome > 5000000d)
            {
                if (isOldRegime)
                    surcharge = CalculateSurcharge(TaxableIncome, netTax, employeeStatus, false, isSuperSeniorCitizen);
                else
                    surcharge = CalculateSurcharge(TaxableIncome, netTax, employeeStatus, true, false);
            }
            // Cess is rounded to a whole number with banker's rounding.
            double cess = Math.Round((netTax + surcharge) * 0.04, 0);
            return netTax + surcharge + cess;
        }

        /// <summary>
        /// Picks the band for the income, then recomputes base tax on the full income without
        /// rebate. Tax plus surcharge is capped at the band's limit plus the income above the band
        /// threshold. Returns the rounded surcharge, or 0 at or below 5,000,000.
        /// </summary>
        private static double CalculateSurcharge(double Income, double NetIncomeTax, string strEStatus, bool IsNewResime = false, bool isSuperSeniorCitizen = false)
        {
            double surchargeRate;
            double threshold;
            double newRegimeLimit;
            double oldRegimeLimit;
            double seniorLimit;
            double superSeniorLimit;

            if (Income > 5000000d && Income <= 10000000d)
            {
                surchargeRate = 0.1;
                threshold = 5000000d;
                newRegimeLimit = 1080000d;
                oldRegimeLimit = 1312500d;
                seniorLimit = 1310000d;
                superSeniorLimit = 1300000d;
            }
            else if (Income > 10000000d && Income <= 20000000d)
            {
                surchargeRate = 0.15;
                threshold = 10000000d;
                newRegimeLimit = 2838000d;
                oldRegimeLimit = 3093750d;
                seniorLimit = 3091000d;
                superSeniorLimit = 3080000d;
            }
            else if (Income > 20000000d && (Income <= 50000000d || IsNewResime))
            {
                surchargeRate = 0.25;
                threshold = 20000000d;
                newRegimeLimit = 6417000d;
                oldRegimeLimit = 6684375d;
                seniorLimit = 6681500d;
                superSeniorLimit = 6670000d;
            }
            else if (Income > 50000000d)
            {
                surchargeRate = 0.37;
                threshold = 50000000d;
                newRegimeLimit = 6417000d;
                oldRegimeLimit = 18515625d;
                seniorLimit = 18512500d;
                superSeniorLimit = 18500000d;
            }
            else
            {
                return 0d;
            }

            double incomeTax;
            if (IsNewResime)
                incomeTax = GetIncomeTaxFlat(Income, strEStatus);
            else
                incomeTax = GetIncomeTax(Income, strEStatus, "N", isSuperSeniorCitizen);

            double incomeAboveThreshold = Income - threshold;
            double reliefLimit = 0d;
            // O and F share one limit. S uses separate old-regime limits for super-senior and
            // other seniors, and the new-regime limit for both.
            if (strEStatus == "O" || strEStatus == "F")
            {
                reliefLimit = (IsNewResime ? newRegimeLimit : oldRegimeLimit) + incomeAboveThreshold;
            }
            else if (strEStatus == "S")
            {
                if (IsNewResime)
                    reliefLimit = newRegimeLimit + incomeAboveThreshold;
                else
                    reliefLimit = (isSuperSeniorCitizen ? superSeniorLimit : seniorLimit) + incomeAboveThreshold;
            }

            // Example, new regime, status F, income 5,100,000: base 2,700,000 x 0.3 + 300,000 =
            // 1,110,000, or 1,221,000 with 10 percent. The limit is 1,080,000 + 100,000 =
            // 1,180,000, so payable is 1,180,000 and the surcharge 70,000.
            double taxWithSurcharge = incomeTax + surchargeRate * incomeTax;
            double payable = taxWithSurcharge < reliefLimit ? taxWithSurcharge : reliefLimit;
            return Math.Round(payable - incomeTax);
        }

        /// <summary>
        /// Rounds to whole units with banker's rounding and turns negatives into zero. The second
        /// Math.Round does not change an already whole value.
        /// </summary>
        private static double RoundTax(double amount)
        {
            double tax = Math.Round(amount, 0);
            return Math.Round(tax <= 0d ? 0d : tax);
        }

        /// <summary>
        /// Old-slab tax by status after rounding income to 2 decimals. Flag "Y" sends the income to
        /// the flat slabs instead. An unknown status gives 0.
        /// </summary>
        private static double GetIncomeTax(double Income, string strEStatus, string IsNewSlabInterfaceOnly, bool isSuperSeniorCitizen = false)
        {
            Income = Math.Round(Income, 2);
            if (IsNewSlabInterfaceOnly == "Y")
                return Math.Round(GetIncomeTaxFlat(Income, strEStatus));

            // Status F: nothing to 250,000, 5 percent to 500,000, then 20 percent plus 12,500,
            // then 30 percent plus 112,500. Example: 1,200,000 gives 200,000 x 0.3 + 112,500 =
            // 172,500.
            if (strEStatus == "F")
            {
                if (Income <= 250000d)
                    return 0d;
                if (Income <= 500000d)
                    return RoundTax((Income - 250000d) * 0.05);
                if (Income <= 1000000d)
                    return RoundTax((Income - 500000d) * 0.2 + 12500d);
                return RoundTax((Income - 1000000d) * 0.3 + 112500d);
            }
            if (strEStatus == "S")
            {
                // Super-senior: nothing to 500,000, 20 percent to 1,000,000, then 30 percent plus
                // 100,000.
                if (isSuperSeniorCitizen)
                {
                    if (Income <= 500000d)
                        return 0d;
                    if (Income <= 1000000d)
                        return RoundTax((Income - 500000d) * 0.2);
                    return RoundTax((Income - 1000000d) * 0.3 + 100000d);
                }
                // Other seniors are taxed only above 300,000.
                if (Income <= 300000d)
                    return 0d;
                if (Income <= 500000d)
                    return RoundTax((Income - 300000d) * 0.05);
                if (Income <= 1000000d)
                    return RoundTax((Income - 500000d) * 0.2 + 10000d);
                return RoundTax((Income - 1000000d) * 0.3 + 110000d);
            }
            if (strEStatus == "O")
            {
                if (Income <= 500000d)
                    return 0d;
                if (Income <= 1000000d)
                    return RoundTax((Income - 500000d) * 0.2);
                return RoundTax((Income - 1000000d) * 0.3 + 100000d);
            }
            return 0d;
        }

        /// <summary>
        /// New-regime slabs in steps of 400,000, rising from 5 to 30 percent; status is ignored.
        /// Each added constant equals the tax on the slabs below. Example: 1,500,000 gives 300,000
        /// x 0.15 + 60,000 = 105,000.
        /// </summary>
        private static double GetIncomeTaxFlat(double Income, string strEStatus)
        {
            Income = Math.Round(Income, 2);
            if (Income <= 400000d)
                return 0d;
            if (Income <= 800000d)
                return RoundTax((Income - 400000d) * 0.05);
            if (Income <= 1200000d)
                return RoundTax((Income - 800000d) * 0.1 + 20000d);
            if (Income <= 1600000d)
                return RoundTax((Income - 1200000d) * 0.15 + 60000d);
            if (Income <= 2000000d)
                return RoundTax((Income - 1600000d) * 0.2 + 120000d);
            if (Income <= 2400000d)
                return RoundTax((Income - 2000000d) * 0.25 + 200000d);
            return RoundTax((Income - 2400000d) * 0.3 + 300000d);
        }

        /// <summary>
        /// Simpler parse that uses the old layout only. It has no per-line error handler, so the
        /// first bad line throws out of the method. It never prompts about PAN checking, does not
        /// set Global_TAN, and keeps the deductor name and batch total as read.
        /// </summary>
        public DataSet GetTextDataDemo(string FileData)
        {
            string fileType = "";
            string[] lines = FileData.Split('\n');
            string assessmentYear = "";

            CreateAllTables();

            // Same loop bound as GetTextData: the last split element is not read.
            for (int index = 0; index < lines.Length - 1; index++)
            {
                Application.DoEvents();
                string[] fields = lines[index].Split('^');
                string recordType = fields[1];

                if (recordType == "FH")
                {
                    DataRow header = _DtFH.NewRow();
                    // Only the converted date is kept.
                    header["f5"] = ChangeDate(fields[4]);
                    _DtFH.Rows.Add(header);
                    _DtFH.AcceptChanges();
                }
                else if (recordType == "BH")
                {
                    DataRow batch = _DtBH.NewRow();
                    batch["ExpectedChallanRecordNo"] = Convert.ToDouble(fields[3]);
                    batch["TANNo"] = fields[12];
                    batch["PANNo"] = fields[14];
                    batch["FinancialYear"] = fields[16];
                    batch["AssessmentYear"] = fields[15];
                    assessmentYear = fields[15];
                    batch["Period"] = fields[17];
                    batch["FileType"] = fields[4];
                    fileType = fields[4];
                    batch["NameOFDeductor"] = fields[18];
                    batch["UploaderType"] = fields[31];
                    // Assigned as text; the double column converts it.
                    batch["TotalAmt"] = fields[46];
                    _DtBH.Rows.Add(batch);
                    _DtBH.AcceptChanges();
                }
                else if (recordType == "DD")
                {
                    // AddDemoDeductee adds and commits its own row.
                    AddDemoDeductee(fields, fileType, assessmentYear);
                }
                else if (recordType == "CD")
                {
                    // Always the old challan layout.
                    AddChallan(fields, false);
                }
                else if (recordType == "SD")
                {
                    AddSalaryDetail(fields);
                }
                Application.DoEvents();
            }

            return BuildDataSet();
        }

        /// <summary>
        /// Demo form of FillDeductee using old-layout positions. IsValidPAN is always false, and
        /// aggregation covers only 4NF and 94N. It uses the shorter reason list, its no-PAN rule
        /// only raises rates below 20, due dates follow the payment date, and deduction delay has
        /// no extra month. Remittance, contact, IgnorShortDeduction and FilingStatus are left null.
        /// </summary>
        private void AddDemoDeductee(string[] fields, string fileType, string assessmentYear)
        {
            DataRow row = _DtDeductee.NewRow();
            DataRow[] challans = FindChallans(fields[3]);
            row["lineNo"] = Convert.ToDouble(fields[0]);
            row["AmtOfTax"] = Convert.ToDouble(fields[18]);
            row["DteAmountPaid"] = ChangeDate(fields[22]);
            row["dteofdeposit"] = challans.Length != 0 ? challans[0]["dateOfPayment"].ToString() : "";
            row["ChallanNo"] = fields[3];
            row["pname"] = fields[12];
            row["AmountPaid"] = Convert.ToDouble(fields[21]);
            row["DteOfDeduction"] = ChangeDate(fields[23]);
            double declaredRate = 0d;
            double.TryParse(fields[25], out declaredRate);
            row["RateOfTax"] = declaredRate;
            row["SectionDetail"] = fields[32];
            row["PANNo"] = fields[9];
            row["IsValidPAN"] = false;

            double aggregateAmount = 0d;
            try
            {
                string sectionDetail = row["SectionDetail"].ToString().Trim();
                if (sectionDetail == "4NF")
                {
                    aggregateAmount = ToAmount(fields[43]);
                    aggregateAmount += ToAmount(fields[44]);
                    row["AmountPaid"] = aggregateAmount;
                }
                if (sectionDetail == "94N")
                {
                    aggregateAmount = ToAmount(fields[42]);
                    row["AmountPaid"] = aggregateAmount;
                }
            }
            catch (Exception)
            {
            }

            string reasonCode = fields[29];
            // 24Q and 27Q always use the declared rate; for 24Q the reported tax is also kept as
            // the correct tax.
            if (fileType == "24Q" || fileType == "27Q" || Array.IndexOf(DemoDeclaredRateReasons, reasonCode) >= 0)
            {
                row["CorrectRate"] = declaredRate;
                if (fileType == "24Q")
                    row["CorrectAmtOfTax"] = Convert.ToDouble(fields[18]);
                else
                    row["CorrectAmtOfTax"] = CalculateCorrectTax(row);
            }
            else
            {
                if (assessmentYear == "202122")
                    row["CorrectRate"] = GetRateofTaxFy2020(fileType, fields[32], reasonCode, fields[7], fields[9].Substring(3, 1), fields[22], aggregateAmount);
                else
                    row["CorrectRate"] = GetRateofTax(fileType, fields[32], reasonCode, fields[7], fields[9].Substring(3, 1), fields[22], aggregateAmount);

                // Only lifts the rate to 20; there are no file-type rules here.
                if (IsPanNotAvailable(row["PANNo"].ToString()))
                {
                    if (Convert.ToDouble(row["CorrectRate"].ToString()) < 20d)
                        row["CorrectRate"] = 20;
                }
                row["CorrectAmtOfTax"] = CalculateCorrectTax(row);
            }
            row["threshold"] = reasonCode == "Y";

            int depositDelay = 0;
            int deductionDelay = 0;
            DateTime deductionDate = default(DateTime);
            DateTime paidDate = ParseDate(row["DteAmountPaid"].ToString());
            if (row["DteOfDeduction"].ToString().Length > 0)
                deductionDate = ParseDate(row["DteOfDeduction"].ToString());
            if (fields[29] == "Y")
                paidDate = deductionDate;

            // The due date follows the payment date (after the reason "Y" swap). Every March
            // payment is due 30 April; for example, 10 March plus 31 - 10 + 30 = 51 days gives 30
            // April.
            int daysInMonth = DateTime.DaysInMonth(paidDate.Year, paidDate.Month);
            DateTime dueDate;
            if (paidDate.Month != 3)
            {
                if (assessmentYear == "201516" && paidDate.Month == 9)
                    dueDate = paidDate.AddDays(daysInMonth - paidDate.Day + 10);
                else
                    dueDate = paidDate.AddDays(daysInMonth - paidDate.Day + 7);
            }
            else
            {
                dueDate = paidDate.AddDays(daysInMonth - paidDate.Day + 30);
            }
            Application.DoEvents();

            if (row["DteOfDeduction"].ToString().Length > 0)
            {
                string depositText = row["dteofdeposit"].ToString();
                if (Convert.ToDouble(depositText) > Convert.ToDouble(dueDate.ToString("yyyyMMdd")))
                {
                    SplitDelay(paidDate, deductionDate, ParseDate(depositText), ref depositDelay, ref deductionDelay);
                }
                else if (MonthsBetween(paidDate, deductionDate) > 0)
                {
                    deductionDelay = MonthsBetween(paidDate, deductionDate);
                }
            }
            else
            {
                row["DelayMonthDeposit"] = depositDelay;
                row["DelayMonthDeduction"] = deductionDelay;
            }

            StoreDelays(row, depositDelay, deductionDelay, deductionDate);
            Application.DoEvents();

            row["Reason"] = fields[29];
            // Added and committed per row.
            _DtDeductee.Rows.Add(row);
            _DtDeductee.AcceptChanges();
        }

        private double GetRateofTax(string ReturnType, string ROT, string Reason, string deducteeCode, string PANchar, string DateOfPayment, double AggregateAmt)
        {
            string rate = "";
            double paymentDate = 0d;
            double.TryParse(DateOfPayment, out paymentDate);
            if (paymentDate > 0d)
            {
                paymentDate = Convert.ToDouble(DateOfPayment.Substring(4, 4) + DateOfPayment.Substring(2, 2) + DateOfPayment.Substring(0, 2));
            }

            switch (ReturnType)
            {
                case "26Q":
                    switch (ROT)
                    {
                        case "94C":
                            // Rate 2 when the deductee code is "1" or the PAN's fourth character
                            // is neither P nor H; otherwise 1. Example: code "2" with PAN
                            // character P gives 1.
                            rate = (deducteeCode == "1" || PANchar != "P" && PANchar != "H") ? "2" : "1";
                            break;
                        case "LBC":
                            // Deductee code "1" gives 30; any other code gives 25.
                            rate = deducteeCode == "1" ? "30" : "25";
                            break;
                        case "94T":
                        case "193":
                        case "LBB":
                        case "94A":
                        case "92D":
                        case "94L":
                        case "194":
                        case "4IB":
                        case "4LA":
                        case "4BA":
                        case "2AA":
                        case "4IC":
                        case "94K":
                        case "4JB":
                        case "BA1":
                        case "BA2":
                        case "94R":
                            rate = "10";
                            break;
                        case "94S":
                        case "9IA":
                            rate = "1";
                            break;
                        case "94O":
                            // Payments from 1 October 2024 get 0.1; earlier ones get 1.
                            rate = paymentDate >= 20241001d ? "0.1" : "1";
                            break;
                        case "9BA":
                        case "94B":
                        case "4BB":
                            rate = "30";
                            break;
                        case "94D":
                            // Tiers by payment date. Example: 20190915 falls in the middle tier
                            // and gets 5.
                            if (paymentDate >= 20250401d) rate = "2";
                            else if (paymentDate >= 20190901d) rate = "5";
                            else rate = "10";
                            break;
                        case "94G":
                        case "94H":
                            if (paymentDate >= 20241001d) rate = "2";
                            else if (paymentDate >= 20160601d) rate = "5";
                            else rate = "10";
                            break;
                        case "94J":
                            // Reason B gives 2; any other reason gives 10.
                            rate = Reason == "B" ? "2" : "10";
                            break;
                        case "4IA":
                        case "4JA":
                        case "94N":
                            rate = "2";
                            break;
                        case "4EE":
                            rate = paymentDate >= 20160601d ? "10" : "20";
                            break;
                        case "94F":
                            rate = "20";
                            break;
                        // Four tiers by date: 2 before 1 June 2016, 1 until 31 August 2019, 5
                        // until 30 September 2024, then 2.
                        case "4DA":
                            if (paymentDate >= 20241001d) rate = "2";
                            else if (paymentDate >= 20190901d) rate = "5";
                            else if (paymentDate >= 20160601d) rate = "1";
                            else rate = "2";
                            break;
                        case "4NF":
                            // From 1 July 2020 the rate is 2, or 5 when the aggregate amount
                            // reaches 10,000,000. Earlier dates get no rate.
                            if (paymentDate >= 20200701d)
                            {
                                rate = "2";
                                if (AggregateAmt >= 10000000d)
                                    rate = "5";
                            }
                            break;
                        case "94Q":
                            rate = "0.1";
                            break;
                    }
                    break;

                // Codes for return type 140; none has date tiers, so the payment date does not
                // matter here.
                case "140":
                    switch (ROT)
                    {
                        case "1022":
                        case "1018":
                        case "1019":
                        case "1017":
                        case "1020":
                        case "1021":
                        case "1004":
                        case "1027":
                        case "1028":
                        case "1029":
                        case "1009":
                        case "1066":
                        case "1012":
                        case "4BA":
                        case "2AA":
                        case "1011":
                        case "1013":
                        case "1014":
                        case "1015":
                        case "1033":
                        case "1034":
                        case "1067":
                            rate = "10";
                            break;
                        case "1024":
                        case "1005":
                        case "1063":
                        case "1026":
                        case "1008":
                        case "1006":
                        case "1030":
                        case "1064":
                        case "1065":
                            rate = "2";
                            break;
                        case "1023":
                        case "1037":
                        case "1038":
                        case "9IA":
                            rate = "1";
                            break;
                        case "1035":
                        case "1031":
                            rate = "0.1";
                            break;
                        case "1060":
                        case "1058":
                        case "1062":
                            rate = "30";
                            break;
                        case "94F":
                            rate = "20";
                            break;
                    }
                    break;

                // Codes for return type 143, mixing numeric and single-letter codes; none depends
                // on the date.
                case "143":
                    switch (ROT)
                    {
                        case "1068":
                        case "1070":
                        case "1071":
                        case "1072":
                        case "1073":
                        case "1089":
                        case "1090":
                        case "1091":
                        case "1092":
                        case "1069":
                        case "1074":
                        case "1088":
                        case "1086":
                            rate = "2";
                            break;
                        case "D":
                            rate = "2.5";
                            break;
                        case "K":
                        case "1075":
                        case "M":
                        case "N":
                        case "1076":
                        case "1077":
                        case "1078":
                        case "1079":
                        case "1080":
                        case "1081":
                        case "1082":
                        case "1083":
                        case "1084":
                        case "1085":
                            rate = "1";
                            break;
                        case "P":
                            rate = "0.5";
                            break;
                        case "1087":
                            rate = "20";
                            break;
                        case "R":
                            rate = "0.1";
                            break;
                    }
                    break;

                // Collection codes for 27EQ; only C and Q have date tiers.
                case "27EQ":
                    switch (ROT)
                    {
                        case "A":
                        case "E":
                        case "J":
                        case "K":
                        case "L":
                        case "M":
                        case "N":
                        case "MA":
                        case "MB":
                        case "MC":
                        case "MD":
                        case "ME":
                        case "MF":
                        case "MG":
                        case "MH":
                        case "MI":
                        case "MJ":
                            rate = "1";
                            break;
                        case "B":
                        case "D":
                            rate = "2.5";
                            break;
                        case "C":
                            // From 1 April 2025, C gets 2; before that, 2.5.
                            rate = paymentDate >= 20250401d ? "2" : "2.5";
                            break;
                        case "F":
                        case "G":
                        case "H":
                            rate = "2";
                            break;
                        case "I":
                        case "O":
                        case "T":
                            rate = "5";
                            break;
                        case "P":
                            rate = "0.5";
                            break;
                        case "Q":
                            // From 1 April 2024, Q gets 20; before that, 5.
                            rate = paymentDate >= 20240401d ? "20" : "5";
                            break;
                        case "R":
                            rate = "0.1";
                            break;
                    }
                    break;
            }
            return Convert.ToDouble(rate);
        }

        /// <summary>
        /// Rate table for payments after 13 May 2020 in assessment year 202122. Payments on or
        /// before that date, including unparsable ones left at 0, go to GetRateofTax unchanged.
        /// After the cutoff only 26Q and 27EQ have cases.
        /// </summary>
        private double GetRateofTaxFy2020(string ReturnType, string ROT, string Reason, string deducteeCode, string PANchar, string DateOfPayment, double AggregateAmt)
        {
            string rate = "";
            double paymentDate = 0d;
            double.TryParse(DateOfPayment, out paymentDate);
            if (paymentDate > 0d)
            {
                paymentDate = Convert.ToDouble(DateOfPayment.Substring(4, 4) + DateOfPayment.Substring(2, 2) + DateOfPayment.Substring(0, 2));
            }

            // Example: "10052020" becomes 20200510, which is not after 20200513, so GetRateofTax
            // decides.
            if (paymentDate <= 20200513d)
            {
                return GetRateofTax(ReturnType, ROT, Reason, deducteeCode, PANchar, DateOfPayment, AggregateAmt);
            }

            switch (ReturnType)
            {
                case "26Q":
                    switch (ROT)
                    {
                        case "94C":
                            // Same test as in GetRateofTax, giving 1.5 and 0.75.
                            rate = (deducteeCode == "1" || PANchar != "P" && PANchar != "H") ? "1.5" : "0.75";
                            break;
                        case "LBC":
                            rate = deducteeCode == "1" ? "22.5" : "18.75";
                            break;
                        case "193":
                        case "LBB":
                        case "94A":
                        case "94L":
                        case "194":
                        case "4IB":
                        case "4BA":
                        case "4IC":
                        case "94K":
                        case "4JB":
                        case "BA1":
                        case "BA2":
                            rate = "7.5";
                            break;
                        case "94D":
                        case "94G":
                        case "94H":
                            // Always 3.75 here, because every payment that reaches this table is
                            // later than 20160601.
                            rate = paymentDate >= 20160601d ? "3.75" : "10";
                            break;
                        case "92D":
                        case "4LA":
                        case "2AA":
                            rate = "10";
                            break;
                        case "94B":
                        case "4BB":
                            rate = "30";
                            break;
                        case "94J":
                            rate = Reason == "B" ? "1.5" : "7.5";
                            break;
                        case "4IA":
                        case "4JA":
                            rate = "1.5";
                            break;
                        case "4EE":
                            // Always 7.5 here, for the same reason.
                            rate = paymentDate >= 20160601d ? "7.5" : "20";
                            break;
                        case "94F":
                            rate = "15";
                            break;
                        case "4DA":
                            // Always 3.75 here, since every date past the cutoff is after
                            // 20190901.
                            if (paymentDate >= 20190901d) rate = "3.75";
                            else if (paymentDate >= 20160601d) rate = "1";
                            else rate = "2";
                            break;
                        case "9IA":
                            rate = "0.75";
                            break;
                        case "94N":
                            rate = "2";
                            break;
                        case "4NF":
                            if (paymentDate >= 20200701d)
                            {
                                rate = "2";
                                if (AggregateAmt >= 10000000d)
                                    rate = "5";
                            }
                            break;
                        case "94Q":
                            rate = "0.5";
                            break;
                    }
                    break;

                // 27EQ collection codes after the cutoff; none depends on the date.
                case "27EQ":
                    switch (ROT)
                    {
                        case "A":
                        case "K":
                        case "N":
                            rate = "1";
                            break;
                        case "B":
                        case "C":
                        case "D":
                            rate = "1.875";
                            break;
                        case "E":
                        case "J":
                        case "L":
                        case "M":
                            rate = "0.75";
                            break;
                        case "F":
                        case "G":
                        case "H":
                            rate = "1.5";
                            break;
                        case "I":
                            rate = "3.75";
                            break;
                        case "O":
                        case "Q":
                            rate = "5";
                            break;
                        case "P":
                            rate = "0.5";
                            break;
                        case "R":
                            rate = "0.075";
                            break;
                    }
                    break;
            }
            return Convert.ToDouble(rate);
        }
    }
}
