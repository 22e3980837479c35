using System;
using System.Windows.Forms;
using MySql.Data.MySqlClient;
using System.Net.Mail;
using DataTable = System.Data.DataTable;
using DevExpress.Spreadsheet;
using DevExpress.XtraSpreadsheet;
using System.Drawing.Printing;
using System.Data;


namespace TDSStaging
{
    public partial class StagingReportDetails : Form
    {
        /// <summary>
        /// Runs before a cell edit starts and cancels it unless the column is one tied to the row's
        /// current Message for the active FormType. Every column is locked when FormType or Message
        /// matches no case, because num stays -1 and the final check cancels the edit.
        /// </summary>
        private void spreadsheetControl1_CellBeginEdit(object sender, SpreadsheetCellCancelEventArgs e)
        {
            // Columns are recognised by their header text in row 0 of the first worksheet, not by
            // position, so reordering columns keeps the rules intact but renaming a header
            // silently locks that column. The header is upper-cased, so the comparisons below
            // ignore case. A header cell with no value yields an empty string that matches
            // nothing.
            string str1 = spreadsheetControl1.Document.Worksheets[0].Cells[0, e.ColumnIndex].Value.ToString().ToUpper();
            // -1 stands for no editable column. It never equals a real column index, so the check
            // at the end cancels unless a case below replaces it.
            int num = -1;

            // FormType and Message must equal these literals exactly, including spacing, capitals
            // and punctuation, because switch on a string is an ordinal, case-sensitive
            // comparison. A message text that differs in any character falls through every case
            // and locks the whole row.
            if (FormType == "24Q Deductee")
            {
                // Each case unlocks only the columns whose values can clear that message. Messages
                // about totals or lookups unlock several inputs, because the fault may lie in any
                // one of them.
                switch (Message)
                {
                    case "Invalid Employee Name.":
                        if (str1 == "EmployeeName".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid PAN.":
                        if (str1 == "PAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid TAN.":
                        if (str1 == "TAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Finnacial Year.":
                        if (str1 == "FYear".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)":
                        if (str1 == "PAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Gross Amount.":
                        if (str1 == "GrossAmount".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Date of Payment.":
                        if (str1 == "DateofPayment".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid TDS.":
                        if (str1 == "TDS".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Surcharge.":
                        if (str1 == "Surcharge".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Education Cess.":
                        if (str1 == "ECess".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // The total is made up of its parts, so Surcharge, TDS and ECess are editable
                    // along with the total itself.
                    case "Invalid Total Tax Deducted Amount.":
                        if (str1 == "Surcharge".ToUpper() || str1 == "TDS".ToUpper() || str1 == "ECess".ToUpper() || str1 == "TotalTaxDeducted".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // The label has two spaces after "Invalid". The same spacing is used in every
                    // branch, so it has to match the message text exactly.
                    case "Invalid  Document No.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "TAN not in Proper Structure (First 4 is Alphabet,Next 5 is Numeric,Last 1 is Alphabet)":
                        if (str1 == "TAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // This message uses a capital "In". The 26Q branch spells it with a lowercase
                    // "in", so each branch only matches its own spelling.
                    case "Deduction already exist In database.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Duplicate Document No.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // Both the company and the database lookups depend on the TAN and the
                    // financial year, so both columns open for editing.
                    case "Company Not Found.":
                        if (str1 == "FYear".ToUpper() || str1 == "TAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Database not found.":
                        if (str1 == "FYear".ToUpper() || str1 == "TAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // This case names a Cess column, while other 24Q cases use ECess. It only
                    // takes effect if the sheet has a header with that exact name.
                    case "Invalid Total Deducted Amount.":
                        if (str1 == "Surcharge".ToUpper() || str1 == "Cess".ToUpper() || str1 == "TDS".ToUpper() || str1 == "TotalDeductedAmt".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Employee not found.":
                        if (str1 == "EmployeeName".ToUpper() || str1 == "PAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // A repeated month is identified by the employee together with the payment
                    // date, so all three columns that define that key are open.
                    case "Month of Payment already exist.":
                        if (str1 == "EmployeeName".ToUpper() || str1 == "PAN".ToUpper() || str1 == "DateofPayment".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                }
            }
            else if (FormType == "26Q")
            {
                // The 26Q branch is the deductee return for 26Q. Several messages differ from the
                // 24Q wording only in capitals, so both spellings appear as separate cases.
                switch (Message)
                {
                    case "Invalid Section.":
                        if (str1 == "Section".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Section does not exist in database.":
                        if (str1 == "Section".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // This repeats the previous message with a capital "Not", so either spelling
                    // from the validator unlocks Section.
                    case "Section does Not exist In database.":
                        if (str1 == "Section".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Deductee Code.":
                        if (str1 == "DeducteeCode".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid PAN.":
                        if (str1 == "PAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // A wrong rate can follow from the PAN, so both columns open.
                    case "Invalid PAN or Rate.":
                        if (str1 == "PAN".ToUpper() || str1 == "Rate".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)":
                        if (str1 == "PAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Deductee Name.":
                        if (str1 == "DeducteeName".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Amount of payment/ credit.":
                        if (str1 == "PaymentAmount".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Date on which amount paid / credited":
                        if (str1 == "PaymentDate".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid TDS.":
                        if (str1 == "TDS".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Surcharge.":
                        if (str1 == "Surcharge".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Education Cess.":
                        if (str1 == "Cess".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Total Amount of tax deducted.":
                        if (str1 == "TotalDeductedAmt".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid  Document No.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Reason.":
                        if (str1 == "Reason".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Certificate No.":
                        if (str1 == "CertificateNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Finnacial Year.":
                        if (str1 == "FYear".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "TAN not in Proper Structure (First 4 is Alphabet,Next 5 is Numeric,Last 1 is Alphabet)":
                        if (str1 == "TAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Deduction already exist in database.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Duplicate Document No.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Company Not Found.":
                        if (str1 == "FYear".ToUpper() || str1 == "TAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Database not found.":
                        if (str1 == "FYear".ToUpper() || str1 == "TAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // A rate check here touches the section flag columns as well as the amounts
                    // and the exemption inputs, so a user can correct whichever of them caused the
                    // mismatch. Each of these header names must match the sheet exactly, brackets
                    // included.
                    case "Invalid Rate.":
                        if (str1 == "IsTransporter(InCase194C)".ToUpper() || str1 == "IsRentOnMachinery(InCase194I)".ToUpper() || str1 == "IsFeeForTechnicalServices(InCase194J)".ToUpper() || str1 == "Sec194C".ToUpper() || str1 == "Sec194I".ToUpper() || str1 == "Sec194J".ToUpper() || str1 == "TDS".ToUpper() || str1 == "Rate".ToUpper() || str1 == "Reason".ToUpper() || str1 == "CertificateNo".ToUpper() || str1 == "Surcharge".ToUpper() || str1 == "Cess".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // A short deduction is worked out from the amount, the rate and the tax, so
                    // any of the three may be corrected.
                    case "Short deduction.":
                        if (str1 == "PaymentAmount".ToUpper() || str1 == "Rate".ToUpper() || str1 == "TDS".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Total Deducted Amount.":
                        if (str1 == "Surcharge".ToUpper() || str1 == "Cess".ToUpper() || str1 == "TDS".ToUpper() || str1 == "TotalDeductedAmt".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                }
            }
            else if (FormType == "27Q")
            {
                // 27Q adds address, remittance and DTAA columns. Its PAN-structure case also opens
                // Rate, which 24Q and 26Q do not do.
                switch (Message)
                {
                    case "Invalid Section.":
                        if (str1 == "Section".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Section does not exist in database.":
                        if (str1 == "Section".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Deductee Code.":
                        if (str1 == "DeducteeCode".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid PAN.":
                        if (str1 == "PAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)":
                        if (str1 == "PAN".ToUpper() || str1 == "Rate".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Deductee Name.":
                        if (str1 == "DeducteeName".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Amount of payment/ credit.":
                        if (str1 == "PaymentAmount".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Date on which amount paid / credited":
                        if (str1 == "PaymentDate".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid TDS.":
                        if (str1 == "TDS".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Surcharge.":
                        if (str1 == "Surcharge".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Education Cess.":
                        if (str1 == "Cess".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Total Amount of tax deducted.":
                        if (str1 == "TotalDeductedAmt".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid  Document No.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Reason.":
                        if (str1 == "Reason".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Certificate No.":
                        if (str1 == "CertificateNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Finnacial Year.":
                        if (str1 == "FYear".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "TAN not in Proper Structure (First 4 is Alphabet,Next 5 is Numeric,Last 1 is Alphabet)":
                        if (str1 == "TAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Deduction already exist In database.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Duplicate Document No.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Grossing Up Indicator.":
                        if (str1 == "GrossingUpIndicator".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Nature of Remittance.":
                        if (str1 == "Nature_Of_Remittance".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid TDS as per IT Act and DTAA.":
                        if (str1 == "TDS_as_per_IT_Act_and_DTAA".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid EmailID.":
                        if (str1 == "EmailId".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Country.":
                        if (str1 == "Country_to_which_remittance_is_made".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Contact No.":
                        if (str1 == "Contact_No".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Company Not Found.":
                        if (str1 == "FYear".ToUpper() || str1 == "TAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // This single message covers the PAN, the rate and every contact or address
                    // field, so all of those columns stay editable together.
                    case "Invalid PAN or Rate or Contact details.":
                        if (str1 == "PAN".ToUpper() || str1 == "Rate".ToUpper() || str1 == "Flat_Door_Block_No".ToUpper() || str1 == "Road_Street_Lane".ToUpper() || str1 == "Name_of_Premises".ToUpper() || str1 == "Area_Locality".ToUpper() || str1 == "Town_District_City".ToUpper() || str1 == "EmailId".ToUpper() || str1 == "Contact_No".ToUpper() || str1 == "Tax_Identification_No_Unique_Identification_No".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Database not found.":
                        if (str1 == "FYear".ToUpper() || str1 == "TAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Rate.":
                        if (str1 == "Is195PaymentToNonResidentRent".ToUpper() || str1 == "TDS".ToUpper() || str1 == "Rate".ToUpper() || str1 == "Reason".ToUpper() || str1 == "CertificateNo".ToUpper() || str1 == "Surcharge".ToUpper() || str1 == "Cess".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Short deduction.":
                        if (str1 == "PaymentAmount".ToUpper() || str1 == "Rate".ToUpper() || str1 == "TDS".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Total Deducted Amount.":
                        if (str1 == "Surcharge".ToUpper() || str1 == "Cess".ToUpper() || str1 == "TDS".ToUpper() || str1 == "TotalDeductedAmt".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                }
            }
            else if (FormType == "27EQ")
            {
                // 27EQ uses collectee and TCS columns in place of the deductee and TDS ones, yet
                // it keeps "Short deduction." and "Deduction already exist" as the message texts.
                switch (Message)
                {
                    case "Invalid Section.":
                        if (str1 == "Section".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Section does not exist in database.":
                        if (str1 == "Section".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Collectee Code.":
                        if (str1 == "CollecteeCode".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid PAN.":
                        if (str1 == "PAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid PAN or Rate.":
                        if (str1 == "PAN".ToUpper() || str1 == "Rate".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)":
                        if (str1 == "PAN".ToUpper() || str1 == "Rate".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Collectee Name.":
                        if (str1 == "CollecteeName".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Amount of Collect.":
                        if (str1 == "CollectAmount".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Date on which amount collected.":
                        if (str1 == "CollectDate".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid TCS.":
                        if (str1 == "TCS".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Surcharge.":
                        if (str1 == "Surcharge".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Education Cess.":
                        if (str1 == "Cess".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Total Amount of tax collected.":
                        if (str1 == "TotalCollectedAmt".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid  Document No.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Reason.":
                        if (str1 == "Reason".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Certificate No.":
                        if (str1 == "CertificateNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Finnacial Year.":
                        if (str1 == "FYear".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "TAN not in Proper Structure (First 4 is Alphabet,Next 5 is Numeric,Last 1 is Alphabet)":
                        if (str1 == "TAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Deduction already exist In database.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Duplicate Document No.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Grossing Up Indicator.":
                        if (str1 == "GrossingUpIndicator".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid 'Is Collectee Non Resident' or 'Is Permanent Establishment in India'":
                        if (str1 == "Is_Collectee_NonResident".ToUpper() || str1 == "Is_Permanent_Establishment_in_India".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Collectee Non Resident Status.":
                        if (str1 == "Is_Collectee_NonResident".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Permanent Establishment in India Status.":
                        if (str1 == "Is_Permanent_Establishment_in_India".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Company Not Found.":
                        if (str1 == "FYear".ToUpper() || str1 == "TAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Database not found.":
                        if (str1 == "FYear".ToUpper() || str1 == "TAN".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // Any of the collection-category flags can change the applicable rate, so each
                    // of them is editable along with the tax, rate and exemption inputs.
                    case "Invalid Rate.":
                        if (str1 == "Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs".ToUpper()
                            || str1 == "Is_Services_for_which_cash_received_exceeds_2_lacs".ToUpper()
                            || str1 == "Is_Sale_of_Motor_vehicle_of_more_than_10_lacs".ToUpper()
                            || str1 == "Is_Tendu_leaves".ToUpper()
                            || str1 == "Is_Mining_and_Quarrying".ToUpper()
                            || str1 == "Is_Scrap".ToUpper()
                            || str1 == "Is_Parking_Lot".ToUpper()
                            || str1 == "Is_Toll_Plaza".ToUpper()
                            || str1 == "Is_Any_other_forest_product_not_being_timber_or_tendu_leave".ToUpper()
                            || str1 == "Is_Timber_obtained_under_any_mode_other_than_forest_lease".ToUpper()
                            || str1 == "Is_Timber_obtained_under_a_forest_lease".ToUpper()
                            || str1 == "Is_Alcoholic_liquor_for_human_consumption".ToUpper()
                            || str1 == "Is_Payment_for_Overseas_Tour_Package".ToUpper()
                            || str1 == "Is_Foreign_Remittance_under_LRS_for_education".ToUpper()
                            || str1 == "Is_Foreign_Remittance_under_LRS_in_other_cases".ToUpper()
                            || str1 == "Is_Receipt_on_Sale_of_other_goods".ToUpper()
                            || str1 == "TCS".ToUpper()
                            || str1 == "Rate".ToUpper()
                            || str1 == "Reason".ToUpper()
                            || str1 == "CertificateNo".ToUpper()
                            || str1 == "Surcharge".ToUpper()
                            || str1 == "Cess".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Short deduction.":
                        if (str1 == "CollectAmount".ToUpper() || str1 == "Rate".ToUpper() || str1 == "TCS".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Total Collected Amount.":
                        if (str1 == "Surcharge".ToUpper() || str1 == "Cess".ToUpper() || str1 == "TCS".ToUpper() || str1 == "TotalCollectedAmt".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;

                }
            }
            else if (FormType == "Challan")
            {
                // Challan headers are mixed-case, such as Fyear and Tan. Upper-casing both sides
                // makes them match regardless.
                switch (Message)
                {
                    case "Invalid Section.":
                        if (str1 == "Section".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Finnacial Year.":
                        if (str1 == "Fyear".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid BSR Code.":
                        if (str1 == "BSRCode".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Date of Challan Deposit.":
                        if (str1 == "ChallanDate".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Challan No.":
                        if (str1 == "ChallanNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Challan Amount.":
                        if (str1 == "TotalChallanAmt".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Interest Amount.":
                        if (str1 == "Interest".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Late Fee Amount.":
                        if (str1 == "LateFee".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid TDS Amount.":
                        if (str1 == "TDS".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Surcharge Amount.":
                        if (str1 == "Surcharge".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Others Amount.":
                        if (str1 == "Others".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Cess Amount.":
                        if (str1 == "Cess".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // A generic amount error opens every component amount, because the code cannot
                    // tell which one is at fault.
                    case "Amount not Valid.":
                        if (str1 == "TDS".ToUpper() || str1 == "Surcharge".ToUpper() || str1 == "Cess".ToUpper() || str1 == "Interest".ToUpper() || str1 == "LateFee".ToUpper() || str1 == "Others".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid TotalChallanAmt Including Excess.":
                        if (str1 == "TotalChallanAmt_IncludingExcess".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Excess Amount.":
                        if (str1 == "Excess_Deposit".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid  Document No.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Form Type.":
                        if (str1 == "Form".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Form Type.Should be 26Q,27Q,27EQ.":
                        if (str1 == "Form".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Quarter.":
                        if (str1 == "Quarter".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Quarter.Should be Q1,Q2,Q3,Q4.":
                        if (str1 == "Quarter".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Invalid TAN No.":
                        if (str1 == "Tan".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Company Not Found.":
                        if (str1 == "FYear".ToUpper() || str1 == "Tan".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Database not found.":
                        if (str1 == "FYear".ToUpper() || str1 == "Tan".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Section does not exist in database.":
                        if (str1 == "Section".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    case "Challan already exist in database.":
                        if (str1 == "DocumentNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                    // An excess deposit is allowed against an existing challan, so the identifying
                    // fields and the Excess_Deposit column are unlocked together.
                    case "Same Challan No,BSR Code and Challan Date already exist in database.Excess Deposit entry allowed.":
                        if (str1 == "Excess_Deposit".ToUpper() || str1 == "BSRCode".ToUpper() || str1 == "ChallanDate".ToUpper() || str1 == "ChallanNo".ToUpper())
                        {
                            num = e.ColumnIndex;
                        }
                        break;
                }
            }
            // num is -1 unless the switch matched the clicked column, so any column index of zero
            // or more that differs from num is refused. For example, under 26Q with "Short
            // deduction." and headers PaymentAmount in column 5 and Rate in column 9, editing
            // column 9 passes, while editing column 3 sets e.Cancel.
            if (e.ColumnIndex >= 0 && e.ColumnIndex != num)
                e.Cancel = true;
        }
    }
}
