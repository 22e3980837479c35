/*
 * Loads one page of at most 10000 rows from tds_27partymaster or tds_28partymaster into the form's
 * first worksheet. The rows are filtered by the Status and Message members. LoadData27 and
 * LoadData28 follow the same path: show a wait message, query through GetDataSet, and retry with a
 * shorter column list if nothing comes back. They then turn an integer date column into text,
 * write a coloured header row, and bind the table below it. Both share the dataSet field,
 * StartRecord, spreadsheetControl1, cmbSearchBy and the paging label, so StartRecord, Status and
 * Message must be set before either is called.
 */
using DevExpress.Spreadsheet;
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using TDSStaging.Enums;

namespace TDSStaging
{
    public partial class StagingReportDetails : Form
    {
        /// <summary>
        /// Fills the worksheet from tds_27partymaster for the status held in Status, starting at
        /// offset StartRecord. If Status matches none of Pending, Error or Succeed, no query runs
        /// and whatever dataSet already holds is formatted and bound again.
        /// </summary>
        private void LoadData27()
        {
            this.lblPagging.Text = "Getting data wait...";
            // Lets the form repaint so the wait text shows before the blocking query starts.
            Application.DoEvents();
            // Status is a string, so it is compared with the enum member names; a different
            // spelling or case matches no branch.
            if (Status == DataStatus.Pending.ToString())
            {
                // Pending rows have not been completed or succeeded. MySQL LIMIT takes offset then
                // count, so StartRecord = 10000 reads rows 10001 to 20000.
                string q = "Select Id, Tan, Fyear,DeducteeCode, DeducteeName, Section, PAN, PaymentDate, PaymentAmount, Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo," +
                    "GrossingUpIndicator,TDS_as_per_IT_Act_and_DTAA,Nature_Of_Remittance, Unique_ackno_of_the_form_15CA, Country_to_which_remittance_is_made, Flat_Door_Block_No, Name_of_Premises, Road_Street_Lane, Area_Locality, Town_District_City, State, PIN, EmailId, Contact_No, Tax_Identification_No_Unique_Identification_No, Is195PaymentToNonResidentRent," +
                    "DocumentNo, IsModified, " +
                    "BSRCode, ChallanNo, ChallanDate " +
                    "from tds_27partymaster where iscompleted = 0 and issuccess = 0 limit " + StartRecord + ",10000";
                dataSet = GetDataSet(q);
                // When GetDataSet gives back null or a set without tables, the same filter is
                // tried again without BSRCode, ChallanNo and ChallanDate.
                if (dataSet == null || dataSet.Tables.Count == 0)
                {
                    q = "Select Id, Tan, Fyear,DeducteeCode, DeducteeName, Section, PAN, PaymentDate, PaymentAmount, Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo," +
                    "GrossingUpIndicator,TDS_as_per_IT_Act_and_DTAA,Nature_Of_Remittance, Unique_ackno_of_the_form_15CA, Country_to_which_remittance_is_made, Flat_Door_Block_No, Name_of_Premises, Road_Street_Lane, Area_Locality, Town_District_City, State, PIN, EmailId, Contact_No, Tax_Identification_No_Unique_Identification_No, Is195PaymentToNonResidentRent," +
                    "DocumentNo, IsModified " +
                    "from tds_27partymaster where iscompleted = 0 and issuccess = 0 limit " + StartRecord + ",10000";
                    dataSet = GetDataSet(q);
                }

            }
            else if (Status == DataStatus.Error.ToString())
            {
                // Error rows are completed but not successful. An empty or blank Message selects
                // rows whose errormsg is a single space or null. Any other Message is escaped and
                // matched as a substring, so "PAN" would also match longer messages that contain
                // it.
                string q = "Select Id,Tan, Fyear, DeducteeCode, DeducteeName, Section, PAN, PaymentDate,PaymentAmount,  Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo," +
                    "GrossingUpIndicator,TDS_as_per_IT_Act_and_DTAA,Nature_Of_Remittance, Unique_ackno_of_the_form_15CA, Country_to_which_remittance_is_made, Flat_Door_Block_No, Name_of_Premises, Road_Street_Lane, Area_Locality, Town_District_City, State, PIN, EmailId, Contact_No, Tax_Identification_No_Unique_Identification_No, Is195PaymentToNonResidentRent," +
                    "DocumentNo, IsModified, " +
                    "BSRCode, ChallanNo, ChallanDate " +
                    "from tds_27partymaster where iscompleted = 1 and issuccess = 0 and " + (Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg like '%" + MySqlHelper.EscapeString(Message.Trim()) + "%'") + " limit " + StartRecord + ",10000";
                // The comparison with "Short deduction." ignores case and surrounding spaces. It
                // adds a computed ShortDeduction column right after TDS. For example,
                // PaymentAmount 100000, Rate 10 and TDS 8000 give 10000 - 8000 = 2000.00.
                if (Message.Trim().ToLower() == "Short deduction.".ToLower())
                    q = "Select Id,Tan, Fyear, DeducteeCode, DeducteeName, Section, PAN, PaymentDate,PaymentAmount,  Rate, TDS,Round((PaymentAmount*Rate/100-tds),2) as ShortDeduction, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo," +
                        "GrossingUpIndicator,TDS_as_per_IT_Act_and_DTAA,Nature_Of_Remittance, Unique_ackno_of_the_form_15CA, Country_to_which_remittance_is_made, Flat_Door_Block_No, Name_of_Premises, Road_Street_Lane, Area_Locality, Town_District_City, State, PIN, EmailId, Contact_No, Tax_Identification_No_Unique_Identification_No, Is195PaymentToNonResidentRent," +
                        "DocumentNo, IsModified, " +
                        "BSRCode, ChallanNo, ChallanDate " +
                        "from tds_27partymaster where iscompleted = 1 and issuccess = 0 and " + (Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg like '%" + MySqlHelper.EscapeString(Message.Trim()) + "%'") + " limit " + StartRecord + ",10000";
                dataSet = GetDataSet(q);
                if (dataSet == null || dataSet.Tables.Count == 0)
                {
                    // The retry drops the three challan columns. It applies the same errormsg
                    // filter and the same ShortDeduction choice, so the computed column is kept in
                    // the narrower query too.
                    q = "Select Id,Tan, Fyear, DeducteeCode, DeducteeName, Section, PAN, PaymentDate,PaymentAmount,  Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo," +
                        "GrossingUpIndicator,TDS_as_per_IT_Act_and_DTAA,Nature_Of_Remittance, Unique_ackno_of_the_form_15CA, Country_to_which_remittance_is_made, Flat_Door_Block_No, Name_of_Premises, Road_Street_Lane, Area_Locality, Town_District_City, State, PIN, EmailId, Contact_No, Tax_Identification_No_Unique_Identification_No, Is195PaymentToNonResidentRent," +
                        "DocumentNo, IsModified from tds_27partymaster where iscompleted = 1 and issuccess = 0 and " + (Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg like '%" + MySqlHelper.EscapeString(Message.Trim()) + "%'") + " limit " + StartRecord + ",10000";
                    if (Message.Trim().ToLower() == "Short deduction.".ToLower())
                        q = "Select Id,Tan, Fyear, DeducteeCode, DeducteeName, Section, PAN, PaymentDate,PaymentAmount,  Rate, TDS,Round((PaymentAmount*Rate/100-tds),2) as ShortDeduction, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo," +
                            "GrossingUpIndicator,TDS_as_per_IT_Act_and_DTAA,Nature_Of_Remittance, Unique_ackno_of_the_form_15CA, Country_to_which_remittance_is_made, Flat_Door_Block_No, Name_of_Premises, Road_Street_Lane, Area_Locality, Town_District_City, State, PIN, EmailId, Contact_No, Tax_Identification_No_Unique_Identification_No, Is195PaymentToNonResidentRent," +
                            "DocumentNo, IsModified from tds_27partymaster where iscompleted = 1 and issuccess = 0 and " + (Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg like '%" + MySqlHelper.EscapeString(Message.Trim()) + "%'") + " limit " + StartRecord + ",10000";
                    dataSet = GetDataSet(q);
                }

            }
            else if (Status == DataStatus.Succeed.ToString())
            {
                // Succeed rows are both completed and successful; Message is not used here.
                string q = "Select Id,Tan, Fyear, DeducteeCode, DeducteeName, Section, PAN, PaymentDate, PaymentAmount,  Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo," +
                    "GrossingUpIndicator,TDS_as_per_IT_Act_and_DTAA,Nature_Of_Remittance, Unique_ackno_of_the_form_15CA, Country_to_which_remittance_is_made, Flat_Door_Block_No, Name_of_Premises, Road_Street_Lane, Area_Locality, Town_District_City, State, PIN, EmailId, Contact_No, Tax_Identification_No_Unique_Identification_No, Is195PaymentToNonResidentRent," +
                    "DocumentNo, IsModified, " +
                    "BSRCode, ChallanNo, ChallanDate " +
                    "from tds_27partymaster where iscompleted = 1 and issuccess = 1 limit " + StartRecord + ",10000";
                dataSet = GetDataSet(q);
                if (dataSet == null || dataSet.Tables.Count == 0)
                {
                    q = "Select Id,Tan, Fyear, DeducteeCode, DeducteeName, Section, PAN, PaymentDate, PaymentAmount,  Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Reason, CertificateNo," +
                        "GrossingUpIndicator,TDS_as_per_IT_Act_and_DTAA,Nature_Of_Remittance, Unique_ackno_of_the_form_15CA, Country_to_which_remittance_is_made, Flat_Door_Block_No, Name_of_Premises, Road_Street_Lane, Area_Locality, Town_District_City, State, PIN, EmailId, Contact_No, Tax_Identification_No_Unique_Identification_No, Is195PaymentToNonResidentRent," +
                        "DocumentNo, IsModified from tds_27partymaster where iscompleted = 1 and issuccess = 1 limit " + StartRecord + ",10000";
                    dataSet = GetDataSet(q);
                }

            }

            // Everything up to the binding is skipped when there are no rows, and the sheet is
            // then cleared instead.
            if (this.dataSet != null && this.dataSet.Tables.Count > 0 && this.dataSet.Tables[0] != null && this.dataSet.Tables[0].Rows.Count > 0)
            {


                #region "Special Column Bind Date to string, Adjust Report Column Widht and Enabling Freeze Pane Row 1"

                // The date column is only rewritten when it comes back as a 32-bit integer; any
                // other type is bound as delivered.
                if (this.dataSet.Tables[0].Columns["PaymentDate"].DataType.Name == "Int32")
                {
                    // Clone copies only the schema, so the column type can still be changed to
                    // string on an empty table before any rows arrive.
                    DataTable dtTable = this.dataSet.Tables[0].Clone();
                    dtTable.Columns["PaymentDate"].DataType = typeof(string);
                    foreach (DataRow dr in this.dataSet.Tables[0].Rows)
                    {
                        // ImportRow brings each integer date into the string column as its text
                        // form.
                        dtTable.ImportRow(dr);
                    }
                    // Each text value is parsed back to an integer and replaced with whatever
                    // GetNumberToDate returns for it. A row with a null date would fail at this
                    // step.
                    dtTable.AsEnumerable().ToList().ForEach(D => D.SetField("PaymentDate", GetNumberToDate(Convert.ToInt32(D.Field<string>("PaymentDate")))));
                    // The converted table takes the place of the original as Tables[0], so the
                    // header loop and the binding below both see the string column.
                    this.dataSet.Tables.Remove(this.dataSet.Tables[0]);
                    this.dataSet.Tables.Add(dtTable.Copy());
                }

                Worksheet Dest_worksheet = spreadsheetControl1.Document.Worksheets[0];
                // Clearing first removes the header and data of the previous page, including
                // columns the new result no longer has.
                Dest_worksheet.Cells.Clear();


                // One header cell is written per result column, in the same order as the SELECT,
                // because the binding below starts at column 0.
                for (int i = 0; i < this.dataSet.Tables[0].Columns.Count; i++)
                {
                    // This inner loop runs once, with j = 0, so only the first row is written.
                    for (int j = 0; j < 1; j++)
                    {
                        Dest_worksheet.Cells[j, i].Value = this.dataSet.Tables[0].Columns[i].ColumnName;
                        // Every header starts GreenYellow. A name accepted by EnableColumn (given
                        // in upper case) turns Yellow, and ShortDeduction turns Red last, so Red
                        // wins if both apply.
                        Dest_worksheet.Cells[j, i].FillColor = Color.GreenYellow;
                        Dest_worksheet.Cells[j, i].Font.Bold = true;
                        if (EnableColumn(this.dataSet.Tables[0].Columns[i].ColumnName.ToString().ToUpper()))
                        {
                            Dest_worksheet.Cells[j, i].FillColor = Color.Yellow;
                        }
                        if (this.dataSet.Tables[0].Columns[i].ColumnName.ToString().ToLower() == ("ShortDeduction").ToLower())
                        {
                            Dest_worksheet.Cells[j, i].FillColor = Color.Red;
                        }
                        // This fixed width is only a starting value; AutoFit after binding
                        // recalculates the widths.
                        Dest_worksheet.Columns[i].Width = 400;
                    }
                }
                // Called after the header is formatted and before the data is bound.
                SetGridAlignment();

                #endregion

                // The rows are placed from row 1, column 0, directly under the header row written
                // above.
                Dest_worksheet.DataBindings.BindToDataSource(this.dataSet.Tables[0], 1, 0);
                // Column 0 holds Id, the first selected field, so it stays in the bound table but
                // is hidden from view.
                Dest_worksheet.Columns[0].Visible = false;
                // Widths are fitted over all bound columns, including the hidden Id column.
                Dest_worksheet.Columns.AutoFit(0, this.dataSet.Tables[0].Columns.Count);
                // Freezing at row index 0 keeps the header row in view while scrolling.
                Dest_worksheet.FreezeRows(0);
            }
            else
            {
                // An empty page leaves a blank sheet with no header.
                spreadsheetControl1.Document.Worksheets[0].Cells.Clear();
            }

            // The search choices are rebuilt on every load with the deductee column names used by
            // this table.
            cmbSearchBy.Items.Clear();
            cmbSearchBy.Items.Add("DocumentNo");
            cmbSearchBy.Items.Add("DeducteeCode");
            cmbSearchBy.Items.Add("DeducteeName");
            cmbSearchBy.Items.Add("PAN");
            cmbSearchBy.Items.Add("TAN");
            // Example: StartRecord 0 and 10000 rows give "Showing record 1 to 10000 out of " plus
            // lblCountText. With no rows the upper bound equals StartRecord, so offset 0 reads "1
            // to 0". The total is read from lblCountText as it stands.
            this.lblPagging.Text = "Showing record " + (StartRecord + 1) + " to " + (this.StartRecord + (this.dataSet != null && this.dataSet.Tables.Count > 0 ? this.dataSet.Tables[0].Rows.Count : 0)) + " out of " + this.lblCountText.Text;
            Application.DoEvents();
        }

        /// <summary>
        /// Same flow as LoadData27 for tds_28partymaster. Here the columns are collectee,
        /// collection date, TCS and the Is_ flag columns, and the Error filter needs an exact
        /// errormsg match rather than a substring.
        /// </summary>
        private void LoadData28()
        {
            this.lblPagging.Text = "Getting data wait...";
            Application.DoEvents();
            // Pending again means iscompleted = 0 and issuccess = 0, read from offset StartRecord
            // in pages of 10000.
            if (Status == DataStatus.Pending.ToString())
            {
                string q = "Select Id,Tan, Fyear, CollecteeCode, CollecteeName, Section, PAN,CollectDate, CollectAmount, Rate, TCS, Surcharge, Cess, TotalCollectedAmt,Reason, CertificateNo," +
                    "GrossingUpIndicator,Is_Collectee_NonResident,Is_Permanent_Establishment_in_India, Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs, Is_Services_for_which_cash_received_exceeds_2_lacs, Is_Sale_of_Motor_vehicle_of_more_than_10_lacs," +
                    "Is_Tendu_leaves, Is_Mining_and_Quarrying, Is_Scrap, Is_Parking_Lot, Is_Toll_Plaza, Is_Any_other_forest_product_not_being_timber_or_tendu_leave, Is_Timber_obtained_under_any_mode_other_than_forest_lease," +
                    "Is_Timber_obtained_under_a_forest_lease, Is_Alcoholic_liquor_for_human_consumption,Is_Purchase_of_Coal_Lignite_or_Iron_Ore,Is_Purchase_of_Bullion_or_Jewellery,Is_Payment_for_Overseas_Tour_Package," +
                    "Is_Foreign_Remittance_under_LRS_for_education, Is_Foreign_Remittance_under_LRS_in_other_cases, Is_Receipt_on_Sale_of_other_goods, DocumentNo, IsModified, " +
                    "BSRCode, ChallanNo, ChallanDate " +
                    "from tds_28partymaster where iscompleted = 0 and issuccess = 0 limit " + StartRecord + ",10000";
                dataSet = GetDataSet(q);
                // When the first attempt yields nothing, the query is sent again without BSRCode,
                // ChallanNo and ChallanDate.
                if (dataSet == null || dataSet.Tables.Count == 0)
                {
                    q = "Select Id,Tan, Fyear, CollecteeCode, CollecteeName, Section, PAN,CollectDate, CollectAmount, Rate, TCS, Surcharge, Cess, TotalCollectedAmt,Reason, CertificateNo," +
                    "GrossingUpIndicator,Is_Collectee_NonResident,Is_Permanent_Establishment_in_India, Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs, Is_Services_for_which_cash_received_exceeds_2_lacs, Is_Sale_of_Motor_vehicle_of_more_than_10_lacs," +
                    "Is_Tendu_leaves, Is_Mining_and_Quarrying, Is_Scrap, Is_Parking_Lot, Is_Toll_Plaza, Is_Any_other_forest_product_not_being_timber_or_tendu_leave, Is_Timber_obtained_under_any_mode_other_than_forest_lease," +
                    "Is_Timber_obtained_under_a_forest_lease, Is_Alcoholic_liquor_for_human_consumption,Is_Purchase_of_Coal_Lignite_or_Iron_Ore,Is_Purchase_of_Bullion_or_Jewellery,Is_Payment_for_Overseas_Tour_Package," +
                    "Is_Foreign_Remittance_under_LRS_for_education, Is_Foreign_Remittance_under_LRS_in_other_cases, Is_Receipt_on_Sale_of_other_goods, DocumentNo, IsModified " +
                    "from tds_28partymaster where iscompleted = 0 and issuccess = 0 limit " + StartRecord + ",10000";
                    dataSet = GetDataSet(q);
                }

            }
            else if (Status == DataStatus.Error.ToString())
            {
                // Unlike LoadData27, a non-blank Message must equal errormsg exactly after
                // escaping; a blank Message picks rows whose errormsg is a single space or null.
                string q = "Select Id,Tan, Fyear, CollecteeCode, CollecteeName, Section, PAN,CollectDate, CollectAmount, Rate, TCS, Surcharge, Cess, TotalCollectedAmt,Reason, CertificateNo," +
                    "GrossingUpIndicator,Is_Collectee_NonResident,Is_Permanent_Establishment_in_India, Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs, Is_Services_for_which_cash_received_exceeds_2_lacs, Is_Sale_of_Motor_vehicle_of_more_than_10_lacs," +
                    "Is_Tendu_leaves, Is_Mining_and_Quarrying, Is_Scrap, Is_Parking_Lot, Is_Toll_Plaza, Is_Any_other_forest_product_not_being_timber_or_tendu_leave, Is_Timber_obtained_under_any_mode_other_than_forest_lease," +
                    "Is_Timber_obtained_under_a_forest_lease, Is_Alcoholic_liquor_for_human_consumption,Is_Purchase_of_Coal_Lignite_or_Iron_Ore,Is_Purchase_of_Bullion_or_Jewellery,Is_Payment_for_Overseas_Tour_Package," +
                    "Is_Foreign_Remittance_under_LRS_for_education, Is_Foreign_Remittance_under_LRS_in_other_cases, Is_Receipt_on_Sale_of_other_goods, DocumentNo, IsModified, BSRCode, ChallanNo, ChallanDate from tds_28partymaster where iscompleted = 1 and issuccess = 0 and " + (Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg = '" + MySqlHelper.EscapeString(Message.Trim()) + "'") + " limit " + StartRecord + ",10000";
                // The "Short deduction." message also applies to this table. ShortDeduction is
                // worked out from CollectAmount and TCS; for example, 50000 at Rate 1 with TCS 300
                // gives 500 - 300 = 200.00.
                if (Message.Trim().ToLower() == "Short deduction.".ToLower())
                    q = "Select Id,Tan, Fyear, CollecteeCode, CollecteeName, Section, PAN,CollectDate, CollectAmount, Rate, TCS,Round((CollectAmount*Rate/100-TCS),2) as ShortDeduction, Surcharge, Cess, TotalCollectedAmt,Reason, CertificateNo," +
                    "GrossingUpIndicator,Is_Collectee_NonResident,Is_Permanent_Establishment_in_India, Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs, Is_Services_for_which_cash_received_exceeds_2_lacs, Is_Sale_of_Motor_vehicle_of_more_than_10_lacs," +
                    "Is_Tendu_leaves, Is_Mining_and_Quarrying, Is_Scrap, Is_Parking_Lot, Is_Toll_Plaza, Is_Any_other_forest_product_not_being_timber_or_tendu_leave, Is_Timber_obtained_under_any_mode_other_than_forest_lease," +
                    "Is_Timber_obtained_under_a_forest_lease, Is_Alcoholic_liquor_for_human_consumption,Is_Purchase_of_Coal_Lignite_or_Iron_Ore,Is_Purchase_of_Bullion_or_Jewellery,Is_Payment_for_Overseas_Tour_Package," +
                    "Is_Foreign_Remittance_under_LRS_for_education, Is_Foreign_Remittance_under_LRS_in_other_cases, Is_Receipt_on_Sale_of_other_goods, DocumentNo, IsModified, BSRCode, ChallanNo, ChallanDate from tds_28partymaster where iscompleted = 1 and issuccess = 0 and " + (Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg = '" + MySqlHelper.EscapeString(Message.Trim()) + "'") + " limit " + StartRecord + ",10000";
                dataSet = GetDataSet(q);
                if (dataSet == null || dataSet.Tables.Count == 0)
                {
                    // The narrower retry keeps the exact-match errormsg filter and, for "Short
                    // deduction.", the computed column.
                    q = "Select Id,Tan, Fyear, CollecteeCode, CollecteeName, Section, PAN,CollectDate, CollectAmount, Rate, TCS, Surcharge, Cess, TotalCollectedAmt,Reason, CertificateNo," +
                    "GrossingUpIndicator,Is_Collectee_NonResident,Is_Permanent_Establishment_in_India, Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs, Is_Services_for_which_cash_received_exceeds_2_lacs, Is_Sale_of_Motor_vehicle_of_more_than_10_lacs," +
                    "Is_Tendu_leaves, Is_Mining_and_Quarrying, Is_Scrap, Is_Parking_Lot, Is_Toll_Plaza, Is_Any_other_forest_product_not_being_timber_or_tendu_leave, Is_Timber_obtained_under_any_mode_other_than_forest_lease," +
                    "Is_Timber_obtained_under_a_forest_lease, Is_Alcoholic_liquor_for_human_consumption,Is_Purchase_of_Coal_Lignite_or_Iron_Ore,Is_Purchase_of_Bullion_or_Jewellery,Is_Payment_for_Overseas_Tour_Package," +
                    "Is_Foreign_Remittance_under_LRS_for_education, Is_Foreign_Remittance_under_LRS_in_other_cases, Is_Receipt_on_Sale_of_other_goods, DocumentNo, IsModified from tds_28partymaster where iscompleted = 1 and issuccess = 0 and " + (Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg = '" + MySqlHelper.EscapeString(Message.Trim()) + "'") + " limit " + StartRecord + ",10000";
                    if (Message.Trim().ToLower() == "Short deduction.".ToLower())
                        q = "Select Id,Tan, Fyear, CollecteeCode, CollecteeName, Section, PAN,CollectDate, CollectAmount, Rate, TCS,Round((CollectAmount*Rate/100-TCS),2) as ShortDeduction, Surcharge, Cess, TotalCollectedAmt,Reason, CertificateNo," +
                        "GrossingUpIndicator,Is_Collectee_NonResident,Is_Permanent_Establishment_in_India, Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs, Is_Services_for_which_cash_received_exceeds_2_lacs, Is_Sale_of_Motor_vehicle_of_more_than_10_lacs," +
                        "Is_Tendu_leaves, Is_Mining_and_Quarrying, Is_Scrap, Is_Parking_Lot, Is_Toll_Plaza, Is_Any_other_forest_product_not_being_timber_or_tendu_leave, Is_Timber_obtained_under_any_mode_other_than_forest_lease," +
                        "Is_Timber_obtained_under_a_forest_lease, Is_Alcoholic_liquor_for_human_consumption,Is_Purchase_of_Coal_Lignite_or_Iron_Ore,Is_Purchase_of_Bullion_or_Jewellery,Is_Payment_for_Overseas_Tour_Package," +
                        "Is_Foreign_Remittance_under_LRS_for_education, Is_Foreign_Remittance_under_LRS_in_other_cases, Is_Receipt_on_Sale_of_other_goods, DocumentNo, IsModified from tds_28partymaster where iscompleted = 1 and issuccess = 0 and " + (Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg = '" + MySqlHelper.EscapeString(Message.Trim()) + "'") + " limit " + StartRecord + ",10000";
                    dataSet = GetDataSet(q);
                }

            }
            else if (Status == DataStatus.Succeed.ToString())
            {
                // Succeed rows are completed and successful, with no errormsg filter.
                string q = "Select Id,Tan, Fyear, CollecteeCode, CollecteeName, Section, PAN,CollectDate, CollectAmount, Rate, TCS, Surcharge, Cess, TotalCollectedAmt,Reason, CertificateNo," +
                    "GrossingUpIndicator,Is_Collectee_NonResident,Is_Permanent_Establishment_in_India, Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs, Is_Services_for_which_cash_received_exceeds_2_lacs, Is_Sale_of_Motor_vehicle_of_more_than_10_lacs," +
                    "Is_Tendu_leaves, Is_Mining_and_Quarrying, Is_Scrap, Is_Parking_Lot, Is_Toll_Plaza, Is_Any_other_forest_product_not_being_timber_or_tendu_leave, Is_Timber_obtained_under_any_mode_other_than_forest_lease," +
                    "Is_Timber_obtained_under_a_forest_lease, Is_Alcoholic_liquor_for_human_consumption,Is_Purchase_of_Coal_Lignite_or_Iron_Ore,Is_Purchase_of_Bullion_or_Jewellery,Is_Payment_for_Overseas_Tour_Package," +
                    "Is_Foreign_Remittance_under_LRS_for_education, Is_Foreign_Remittance_under_LRS_in_other_cases, Is_Receipt_on_Sale_of_other_goods, DocumentNo, IsModified, " +
                    "BSRCode, ChallanNo, ChallanDate " +
                    "from tds_28partymaster where iscompleted = 1 and issuccess = 1 limit " + StartRecord + ",10000";
                dataSet = GetDataSet(q);
                if (dataSet == null || dataSet.Tables.Count == 0)
                {
                    q = "Select Id,Tan, Fyear, CollecteeCode, CollecteeName, Section, PAN,CollectDate, CollectAmount, Rate, TCS, Surcharge, Cess, TotalCollectedAmt,Reason, CertificateNo," +
                    "GrossingUpIndicator,Is_Collectee_NonResident,Is_Permanent_Establishment_in_India, Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs, Is_Services_for_which_cash_received_exceeds_2_lacs, Is_Sale_of_Motor_vehicle_of_more_than_10_lacs," +
                    "Is_Tendu_leaves, Is_Mining_and_Quarrying, Is_Scrap, Is_Parking_Lot, Is_Toll_Plaza, Is_Any_other_forest_product_not_being_timber_or_tendu_leave, Is_Timber_obtained_under_any_mode_other_than_forest_lease," +
                    "Is_Timber_obtained_under_a_forest_lease, Is_Alcoholic_liquor_for_human_consumption,Is_Purchase_of_Coal_Lignite_or_Iron_Ore,Is_Purchase_of_Bullion_or_Jewellery,Is_Payment_for_Overseas_Tour_Package," +
                    "Is_Foreign_Remittance_under_LRS_for_education, Is_Foreign_Remittance_under_LRS_in_other_cases, Is_Receipt_on_Sale_of_other_goods, DocumentNo, IsModified " +
                    "from tds_28partymaster where iscompleted = 1 and issuccess = 1 limit " + StartRecord + ",10000";
                    dataSet = GetDataSet(q);
                }

            }

            // With no rows, the worksheet is cleared instead.
            if (this.dataSet != null && this.dataSet.Tables.Count > 0 && this.dataSet.Tables[0] != null && this.dataSet.Tables[0].Rows.Count > 0)
            {


                #region "Special Column Bind Date to string, Adjust Report Column Widht and Enabling Freeze Pane Row 1"
                // CollectDate gets the same integer-to-text rewrite as PaymentDate in LoadData27,
                // and only when its type is Int32.
                if (this.dataSet.Tables[0].Columns["CollectDate"].DataType.Name == "Int32")
                {
                    // Changing the type works because the clone has no rows yet; the old rows are
                    // imported afterwards.
                    DataTable dtTable = this.dataSet.Tables[0].Clone();
                    dtTable.Columns["CollectDate"].DataType = typeof(string);
                    foreach (DataRow dr in this.dataSet.Tables[0].Rows)
                    {
                        dtTable.ImportRow(dr);
                    }
                    // Each imported text date is parsed back to an integer and replaced by
                    // GetNumberToDate's result.
                    dtTable.AsEnumerable().ToList().ForEach(D => D.SetField("CollectDate", GetNumberToDate(Convert.ToInt32(D.Field<string>("CollectDate")))));
                    this.dataSet.Tables.Remove(this.dataSet.Tables[0]);
                    // The converted copy becomes Tables[0], which is the table everything after
                    // this line reads.
                    this.dataSet.Tables.Add(dtTable.Copy());
                }

                Worksheet Dest_worksheet = spreadsheetControl1.Document.Worksheets[0];
                // Old content goes before the new header is written, so a shorter column set
                // leaves no stale cells.
                Dest_worksheet.Cells.Clear();


                // One bold header cell is written per column in row 0, lined up with the binding
                // at column 0.
                for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                {
                    for (int j = 0; j < 1; j++)
                    {
                        Dest_worksheet.Cells[j, i].Value = this.dataSet.Tables[0].Columns[i].ColumnName;
                        Dest_worksheet.Cells[j, i].FillColor = Color.GreenYellow;
                        Dest_worksheet.Cells[j, i].Font.Bold = true;
                        // The colour order matches LoadData27: GreenYellow, then Yellow for
                        // EnableColumn names, then Red for ShortDeduction.
                        if (EnableColumn(this.dataSet.Tables[0].Columns[i].ColumnName.ToString().ToUpper()))
                        {
                            Dest_worksheet.Cells[j, i].FillColor = Color.Yellow;
                        }
                        if (this.dataSet.Tables[0].Columns[i].ColumnName.ToString().ToLower() == ("ShortDeduction").ToLower())
                        {
                            Dest_worksheet.Cells[j, i].FillColor = Color.Red;
                        }
                        Dest_worksheet.Columns[i].Width = 400;
                    }
                }
                SetGridAlignment();

                #endregion

                // Data goes from row 1 under the header, then Id in column 0 is hidden, widths are
                // fitted, and the header row is frozen.
                Dest_worksheet.DataBindings.BindToDataSource(dataSet.Tables[0], 1, 0);
                Dest_worksheet.Columns[0].Visible = false;
                Dest_worksheet.Columns.AutoFit(0, dataSet.Tables[0].Columns.Count);
                Dest_worksheet.FreezeRows(0);
            }
            else
            {
                // With no rows the sheet is simply emptied.
                spreadsheetControl1.Document.Worksheets[0].Cells.Clear();
            }

            // These search choices use the collectee names, so after this method runs, searches
            // offer CollecteeCode and CollecteeName rather than the deductee fields.
            cmbSearchBy.Items.Clear();
            cmbSearchBy.Items.Add("DocumentNo");
            cmbSearchBy.Items.Add("CollecteeCode");
            cmbSearchBy.Items.Add("CollecteeName");
            cmbSearchBy.Items.Add("PAN");
            cmbSearchBy.Items.Add("TAN");
            // The label shows the range StartRecord + 1 to StartRecord plus the rows loaded; at
            // offset 20000 with 350 rows it reads "20001 to 20350 out of " plus lblCountText.
            this.lblPagging.Text = "Showing record " + (StartRecord + 1) + " to " + (this.StartRecord + (this.dataSet != null && this.dataSet.Tables.Count > 0 ? this.dataSet.Tables[0].Rows.Count : 0)) + " out of " + this.lblCountText.Text;
            Application.DoEvents();
        }
    }
}
