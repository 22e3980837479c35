/*
 * Decides, for the spreadsheet control of this form, whether the user may start editing a clicked
 * cell. The handler reads two form values, FormType and Message, and the header text of the
 * clicked column in row 0 of the first worksheet. It keeps no state of its own and changes nothing
 * but e.Cancel. FormType picks one of five switches (24Q Deductee, 26Q, 27Q, 27EQ, Challan),
 * Message picks a case inside it, and that case names the headers that may change. The row index
 * is never read, so a column that opens under a message opens in every row, the header row
 * included.
 */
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
        /// matches no case, because editableColumnIndex stays -1 and the final check cancels the
        /// edit.
        /// </summary>
        private void spreadsheetControl1_CellBeginEdit(object sender, SpreadsheetCellCancelEventArgs e)
        {
            // Columns are recognised by their header text in row 0 of the first worksheet, not by
            // position, so reordering columns keeps the rules intact but renaming a header
            // silently locks that column. The header is upper-cased, so the comparisons below
            // ignore case. A header cell with no value yields an empty string that matches
            // nothing.
            string headerText = spreadsheetControl1.Document.Worksheets[0].Cells[0, e.ColumnIndex].Value.ToString().ToUpper();
            // -1 stands for no editable column. It never equals a real column index, so the check
            // at the end cancels unless a case below replaces it.
            int editableColumnIndex = -1;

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
                    // The header must equal EMPLOYEENAME after upper-casing. A header written with
                    // a space, such as Employee Name, does not match and stays locked.
                    case "Invalid Employee Name.":
                        if (headerText == "EmployeeName".ToUpper())
                        {
                            // The stored value is the clicked column's own index, so the final
                            // check passes exactly when one of the names in the condition matched.
                            // A single call can unlock only the column being clicked.
                            editableColumnIndex = e.ColumnIndex;
                        }
                        // On any other header the break leaves -1 in place, so under this message
                        // every column except EmployeeName is refused.
                        break;
                    // The same message text appears in the 26Q, 27Q and 27EQ switches. That is
                    // allowed because each FormType has its own switch: a case label may repeat
                    // across switches but not within one.
                    case "Invalid PAN.":
                        if (headerText == "PAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Only the TAN column opens here. The Challan switch uses the different text
                    // Invalid TAN No. for its TAN column, so each text unlocks the column only in
                    // the switch that lists it.
                    case "Invalid TAN.":
                        if (headerText == "TAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // The literal is spelled Finnacial, and Message must carry that same spelling.
                    // A Message reading Financial matches no case, so every column is refused.
                    case "Invalid Finnacial Year.":
                        if (headerText == "FYear".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // The text must match character for character, including the bracketed rule
                    // and the space after each comma. Under 24Q and 26Q it opens PAN alone, while
                    // 27Q and 27EQ open Rate as well.
                    case "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)":
                        if (headerText == "PAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // GrossAmount is the only column that opens. Amounts that depend on it, such
                    // as TDS, stay locked under this message.
                    case "Invalid Gross Amount.":
                        if (headerText == "GrossAmount".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // The date header is DATEOFPAYMENT after upper-casing. The 26Q and 27Q
                    // switches look for PaymentDate and 27EQ for CollectDate, so a sheet's header
                    // names decide which switch can ever unlock its date column.
                    case "Invalid Date of Payment.":
                        if (headerText == "DateofPayment".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Only TDS opens. Surcharge, ECess and TotalTaxDeducted stay locked unless the
                    // message names the total.
                    case "Invalid TDS.":
                        if (headerText == "TDS".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Surcharge.":
                        if (headerText == "Surcharge".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // 24Q looks for ECess here, while 26Q, 27Q and 27EQ look for Cess under this
                    // same message. A 24Q sheet therefore needs an ECess header for this case to
                    // take effect.
                    case "Invalid Education Cess.":
                        if (headerText == "ECess".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // The total is made up of its parts, so Surcharge, TDS and ECess are editable
                    // along with the total itself.
                    case "Invalid Total Tax Deducted Amount.":
                        // Four headers open under one message. Example: with Surcharge in column 7
                        // and EmployeeName in column 1, editing column 7 sets editableColumnIndex
                        // to 7 and passes, and editing column 1 leaves -1 and is cancelled.
                        if (headerText == "Surcharge".ToUpper() || headerText == "TDS".ToUpper() || headerText == "ECess".ToUpper() || headerText == "TotalTaxDeducted".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // The label has two spaces after "Invalid". The same spacing is used in every
                    // branch, so it has to match the message text exactly.
                    case "Invalid  Document No.":
                        // DocumentNo is also the column opened by the already-exists and duplicate
                        // messages below, so all three document messages send the user to the same
                        // cell.
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // The TAN text is written differently from the PAN text: it uses a lower-case
                    // is, has no space after the commas, and has a space before the bracket. Each
                    // literal must match its own message exactly.
                    case "TAN not in Proper Structure (First 4 is Alphabet,Next 5 is Numeric,Last 1 is Alphabet)":
                        if (headerText == "TAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // This message uses a capital "In". The 26Q branch spells it with a lowercase
                    // "in", so each branch only matches its own spelling.
                    case "Deduction already exist In database.":
                        // Only DocumentNo opens for this message, as it does for Duplicate
                        // Document No. below. Changing the number is the one correction the sheet
                        // accepts for either text.
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Duplicate Document No. and the already-exists message unlock the same single
                    // column in every deductee switch.
                    case "Duplicate Document No.":
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Both the company and the database lookups depend on the TAN and the
                    // financial year, so both columns open for editing.
                    case "Company Not Found.":
                        if (headerText == "FYear".ToUpper() || headerText == "TAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // This text uses a lower-case not found, while Company Not Found. uses
                    // capitals. Both spellings recur unchanged in all five switches and open FYear
                    // and TAN.
                    case "Database not found.":
                        if (headerText == "FYear".ToUpper() || headerText == "TAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // This case names a Cess column, while other 24Q cases use ECess. It only
                    // takes effect if the sheet has a header with that exact name.
                    case "Invalid Total Deducted Amount.":
                        // Like the 26Q and 27Q cases of this text, this checks Surcharge, Cess,
                        // TDS and TotalDeductedAmt. The 24Q total message above checks ECess and
                        // TotalTaxDeducted instead.
                        if (headerText == "Surcharge".ToUpper() || headerText == "Cess".ToUpper() || headerText == "TDS".ToUpper() || headerText == "TotalDeductedAmt".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // EmployeeName and PAN open together, so the user can correct either the name
                    // or the PAN of the row.
                    case "Employee not found.":
                        if (headerText == "EmployeeName".ToUpper() || headerText == "PAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // A repeated month is identified by the employee together with the payment
                    // date, so all three columns that define that key are open.
                    case "Month of Payment already exist.":
                        if (headerText == "EmployeeName".ToUpper() || headerText == "PAN".ToUpper() || headerText == "DateofPayment".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        // This is the last 24Q case. Any other Message under 24Q, including null,
                        // matches no label without throwing and leaves -1, so every column is
                        // refused.
                        break;
                }
            }
            else if (FormType == "26Q")
            {
                // The 26Q branch is the deductee return for 26Q. Several messages differ from the
                // 24Q wording only in capitals, so both spellings appear as separate cases.
                switch (Message)
                {
                    // Invalid Section. and both Section-not-found spellings below open only
                    // Section. Any of the three texts therefore lets the user choose another
                    // section and nothing else.
                    case "Invalid Section.":
                        if (headerText == "Section".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Section does not exist in database.":
                        if (headerText == "Section".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // This repeats the previous message with a capital "Not", so either spelling
                    // from the validator unlocks Section.
                    case "Section does Not exist In database.":
                        if (headerText == "Section".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // DeducteeCode becomes DEDUCTEECODE. 27EQ uses CollecteeCode under its own
                    // message text, so this text does nothing there.
                    case "Invalid Deductee Code.":
                        if (headerText == "DeducteeCode".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // This is the same column and text as in 24Q. Only Invalid PAN or Rate. below
                    // also opens Rate.
                    case "Invalid PAN.":
                        if (headerText == "PAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // A wrong rate can follow from the PAN, so both columns open.
                    case "Invalid PAN or Rate.":
                        if (headerText == "PAN".ToUpper() || headerText == "Rate".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)":
                        if (headerText == "PAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // 26Q rows carry DeducteeName where 24Q rows carry EmployeeName, so each form
                    // has its own name message and column.
                    case "Invalid Deductee Name.":
                        if (headerText == "DeducteeName".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // The literal has a space after the slash and a final period. The date message
                    // below has spaces on both sides of its slash and no final period, and both
                    // forms must be kept as written.
                    case "Invalid Amount of payment/ credit.":
                        if (headerText == "PaymentAmount".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Date on which amount paid / credited":
                        if (headerText == "PaymentDate".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Invalid TDS., Invalid Surcharge. and Invalid Education Cess. each open one
                    // column. A row flagged on TDS cannot have its Cess changed under that
                    // message.
                    case "Invalid TDS.":
                        if (headerText == "TDS".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Surcharge.":
                        if (headerText == "Surcharge".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Here the column is Cess, not the ECess of the 24Q switch.
                    case "Invalid Education Cess.":
                        if (headerText == "Cess".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Only the total opens for this text. The similar Invalid Total Deducted
                    // Amount. at the end of this switch also opens the parts, and Message alone
                    // decides which of the two applies.
                    case "Invalid Total Amount of tax deducted.":
                        if (headerText == "TotalDeductedAmt".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid  Document No.":
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Reason and CertificateNo each open alone for their own message, and both
                    // open together under Invalid Rate. below.
                    case "Invalid Reason.":
                        if (headerText == "Reason".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Certificate No.":
                        if (headerText == "CertificateNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // This uses the same Finnacial spelling as 24Q, and the column is again FYear.
                    case "Invalid Finnacial Year.":
                        if (headerText == "FYear".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "TAN not in Proper Structure (First 4 is Alphabet,Next 5 is Numeric,Last 1 is Alphabet)":
                        if (headerText == "TAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // The 26Q switch has only this lower-case in spelling. The capital-In text,
                    // which 24Q, 27Q and 27EQ list, matches no 26Q case and locks every column
                    // here.
                    case "Deduction already exist in database.":
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Duplicate Document No.":
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Company Not Found. and Database not found. open the same two columns, FYear
                    // and TAN, in every deductee switch.
                    case "Company Not Found.":
                        if (headerText == "FYear".ToUpper() || headerText == "TAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Database not found.":
                        if (headerText == "FYear".ToUpper() || headerText == "TAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // A rate check here touches the section flag columns as well as the amounts
                    // and the exemption inputs, so a user can correct whichever of them caused the
                    // mismatch. Each of these header names must match the sheet exactly, brackets
                    // included.
                    case "Invalid Rate.":
                        // Example: with Sec194C in column 12 and PaymentAmount in column 5,
                        // editing column 12 passes. PaymentAmount is not in this list, so editing
                        // column 5 is cancelled.
                        if (headerText == "IsTransporter(InCase194C)".ToUpper() || headerText == "IsRentOnMachinery(InCase194I)".ToUpper() || headerText == "IsFeeForTechnicalServices(InCase194J)".ToUpper() || headerText == "Sec194C".ToUpper() || headerText == "Sec194I".ToUpper() || headerText == "Sec194J".ToUpper() || headerText == "TDS".ToUpper() || headerText == "Rate".ToUpper() || headerText == "Reason".ToUpper() || headerText == "CertificateNo".ToUpper() || headerText == "Surcharge".ToUpper() || headerText == "Cess".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // A short deduction is worked out from the amount, the rate and the tax, so
                    // any of the three may be corrected.
                    case "Short deduction.":
                        // 27Q lists the same three headers for this text. 27EQ opens
                        // CollectAmount, Rate and TCS, which are its names for the amount, the
                        // rate and the tax.
                        if (headerText == "PaymentAmount".ToUpper() || headerText == "Rate".ToUpper() || headerText == "TDS".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // This is the last 26Q case. Its list is the same as the 27Q case of this
                    // text, so a 26Q sheet and a 27Q sheet unlock the same four columns.
                    case "Invalid Total Deducted Amount.":
                        if (headerText == "Surcharge".ToUpper() || headerText == "Cess".ToUpper() || headerText == "TDS".ToUpper() || headerText == "TotalDeductedAmt".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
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
                    // 27Q has only the lower-case Section does not exist in database. text. The
                    // capital-Not spelling that 26Q accepts matches no case here and locks every
                    // column.
                    case "Invalid Section.":
                        if (headerText == "Section".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Section does not exist in database.":
                        if (headerText == "Section".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Deductee Code.":
                        if (headerText == "DeducteeCode".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // 27Q has no Invalid PAN or Rate. case, so under this form that text falls
                    // through with -1 and every column is refused.
                    case "Invalid PAN.":
                        if (headerText == "PAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)":
                        if (headerText == "PAN".ToUpper() || headerText == "Rate".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Deductee Name.":
                        if (headerText == "DeducteeName".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Amount of payment/ credit.":
                        if (headerText == "PaymentAmount".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // The slash in this date text has spaces on both sides and there is no final
                    // period, exactly as in the 26Q switch.
                    case "Invalid Date on which amount paid / credited":
                        if (headerText == "PaymentDate".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid TDS.":
                        if (headerText == "TDS".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Surcharge.":
                        if (headerText == "Surcharge".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Education Cess.":
                        if (headerText == "Cess".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Total Amount of tax deducted.":
                        if (headerText == "TotalDeductedAmt".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // DocumentNo opens for this text, for Deduction already exist In database. and
                    // for Duplicate Document No. 27Q uses the capital-In spelling, as 24Q does.
                    case "Invalid  Document No.":
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Reason.":
                        if (headerText == "Reason".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Certificate No.":
                        if (headerText == "CertificateNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Finnacial Year.":
                        if (headerText == "FYear".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "TAN not in Proper Structure (First 4 is Alphabet,Next 5 is Numeric,Last 1 is Alphabet)":
                        if (headerText == "TAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Deduction already exist In database.":
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Duplicate Document No.":
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Of the messages from here to Invalid Contact No., 27EQ shares only this
                    // grossing-up text; the remittance, DTAA, email, country and contact messages
                    // appear only in 27Q. Upper-casing keeps underscores, so headers such as
                    // Nature_Of_Remittance must carry them in the sheet.
                    case "Invalid Grossing Up Indicator.":
                        if (headerText == "GrossingUpIndicator".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Nature of Remittance.":
                        if (headerText == "Nature_Of_Remittance".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid TDS as per IT Act and DTAA.":
                        if (headerText == "TDS_as_per_IT_Act_and_DTAA".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // The message spells EmailID, while the header literal is EmailId. Only the
                    // header is upper-cased, so Message must read EmailID exactly; the header
                    // itself may use any letter case.
                    case "Invalid EmailID.":
                        if (headerText == "EmailId".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Country.":
                        if (headerText == "Country_to_which_remittance_is_made".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Contact_No opens alone here and also under the wider contact-details message
                    // below.
                    case "Invalid Contact No.":
                        if (headerText == "Contact_No".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Company Not Found.":
                        if (headerText == "FYear".ToUpper() || headerText == "TAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // This single message covers the PAN, the rate and every contact or address
                    // field, so all of those columns stay editable together.
                    case "Invalid PAN or Rate or Contact details.":
                        // Example: with Town_District_City in column 14 and DeducteeName in column
                        // 6, editing column 14 passes under this message and editing column 6 is
                        // cancelled.
                        if (headerText == "PAN".ToUpper() || headerText == "Rate".ToUpper() || headerText == "Flat_Door_Block_No".ToUpper() || headerText == "Road_Street_Lane".ToUpper() || headerText == "Name_of_Premises".ToUpper() || headerText == "Area_Locality".ToUpper() || headerText == "Town_District_City".ToUpper() || headerText == "EmailId".ToUpper() || headerText == "Contact_No".ToUpper() || headerText == "Tax_Identification_No_Unique_Identification_No".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Database not found.":
                        if (headerText == "FYear".ToUpper() || headerText == "TAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // 26Q lists the 194C, 194I and 194J flag and section columns here. 27Q's rate
                    // case has one flag column, Is195PaymentToNonResidentRent, plus the tax, rate
                    // and exemption inputs.
                    case "Invalid Rate.":
                        if (headerText == "Is195PaymentToNonResidentRent".ToUpper() || headerText == "TDS".ToUpper() || headerText == "Rate".ToUpper() || headerText == "Reason".ToUpper() || headerText == "CertificateNo".ToUpper() || headerText == "Surcharge".ToUpper() || headerText == "Cess".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // These are the same three columns as the 26Q case of this text.
                    case "Short deduction.":
                        if (headerText == "PaymentAmount".ToUpper() || headerText == "Rate".ToUpper() || headerText == "TDS".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // This is the last 27Q case. The Employee and Month messages of 24Q have no
                    // case here, so under 27Q they lock every column.
                    case "Invalid Total Deducted Amount.":
                        if (headerText == "Surcharge".ToUpper() || headerText == "Cess".ToUpper() || headerText == "TDS".ToUpper() || headerText == "TotalDeductedAmt".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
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
                    // 27EQ, like 27Q, accepts only the lower-case Section does not exist in
                    // database. spelling.
                    case "Invalid Section.":
                        if (headerText == "Section".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Section does not exist in database.":
                        if (headerText == "Section".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // CollecteeCode and CollecteeName take the place of the deductee columns. The
                    // deductee messages of 26Q have no case here, so they lock everything under
                    // 27EQ.
                    case "Invalid Collectee Code.":
                        if (headerText == "CollecteeCode".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid PAN.":
                        if (headerText == "PAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid PAN or Rate.":
                        if (headerText == "PAN".ToUpper() || headerText == "Rate".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)":
                        if (headerText == "PAN".ToUpper() || headerText == "Rate".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Collectee Name.":
                        if (headerText == "CollecteeName".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // The amount text is Invalid Amount of Collect. The date text below ends in
                    // collected and a period, unlike the 26Q and 27Q date text, which has no
                    // period.
                    case "Invalid Amount of Collect.":
                        if (headerText == "CollectAmount".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Date on which amount collected.":
                        if (headerText == "CollectDate".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // TCS replaces TDS in this switch, and Invalid TDS. has no 27EQ case.
                    case "Invalid TCS.":
                        if (headerText == "TCS".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Surcharge.":
                        if (headerText == "Surcharge".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Education Cess.":
                        if (headerText == "Cess".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Only TotalCollectedAmt opens for this text. Invalid Total Collected Amount.
                    // at the end of the switch also opens the parts.
                    case "Invalid Total Amount of tax collected.":
                        if (headerText == "TotalCollectedAmt".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid  Document No.":
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Reason.":
                        if (headerText == "Reason".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Certificate No.":
                        if (headerText == "CertificateNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Finnacial Year.":
                        if (headerText == "FYear".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "TAN not in Proper Structure (First 4 is Alphabet,Next 5 is Numeric,Last 1 is Alphabet)":
                        if (headerText == "TAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // This uses the capital-In spelling, as 24Q and 27Q do.
                    case "Deduction already exist In database.":
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Duplicate Document No.":
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Grossing Up Indicator.":
                        if (headerText == "GrossingUpIndicator".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // The literal includes the single quotes around both field names and has no
                    // final period. It opens both status columns, while the two messages below
                    // each open one.
                    case "Invalid 'Is Collectee Non Resident' or 'Is Permanent Establishment in India'":
                        if (headerText == "Is_Collectee_NonResident".ToUpper() || headerText == "Is_Permanent_Establishment_in_India".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Collectee Non Resident Status.":
                        if (headerText == "Is_Collectee_NonResident".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Permanent Establishment in India Status.":
                        if (headerText == "Is_Permanent_Establishment_in_India".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Company Not Found.":
                        if (headerText == "FYear".ToUpper() || headerText == "TAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Database not found.":
                        if (headerText == "FYear".ToUpper() || headerText == "TAN".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Any of the collection-category flags can change the applicable rate, so each
                    // of them is editable along with the tax, rate and exemption inputs.
                    case "Invalid Rate.":
                        // Sixteen flag headers come first, then TCS, Rate, Reason, CertificateNo,
                        // Surcharge and Cess, 22 in all. Long names such as
                        // Is_Any_other_forest_product_not_being_timber_or_tendu_leave must match
                        // the sheet letter for letter apart from case.
                        if (headerText == "Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs".ToUpper()
                            || headerText == "Is_Services_for_which_cash_received_exceeds_2_lacs".ToUpper()
                            || headerText == "Is_Sale_of_Motor_vehicle_of_more_than_10_lacs".ToUpper()
                            || headerText == "Is_Tendu_leaves".ToUpper()
                            || headerText == "Is_Mining_and_Quarrying".ToUpper()
                            || headerText == "Is_Scrap".ToUpper()
                            || headerText == "Is_Parking_Lot".ToUpper()
                            || headerText == "Is_Toll_Plaza".ToUpper()
                            || headerText == "Is_Any_other_forest_product_not_being_timber_or_tendu_leave".ToUpper()
                            || headerText == "Is_Timber_obtained_under_any_mode_other_than_forest_lease".ToUpper()
                            || headerText == "Is_Timber_obtained_under_a_forest_lease".ToUpper()
                            || headerText == "Is_Alcoholic_liquor_for_human_consumption".ToUpper()
                            || headerText == "Is_Payment_for_Overseas_Tour_Package".ToUpper()
                            || headerText == "Is_Foreign_Remittance_under_LRS_for_education".ToUpper()
                            || headerText == "Is_Foreign_Remittance_under_LRS_in_other_cases".ToUpper()
                            || headerText == "Is_Receipt_on_Sale_of_other_goods".ToUpper()
                            || headerText == "TCS".ToUpper()
                            || headerText == "Rate".ToUpper()
                            || headerText == "Reason".ToUpper()
                            || headerText == "CertificateNo".ToUpper()
                            || headerText == "Surcharge".ToUpper()
                            || headerText == "Cess".ToUpper())
                        {
                            // Example: a CollectAmount header in column 4 is refused under this
                            // message, because the list above holds only the flags and the tax,
                            // rate and exemption inputs.
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Short deduction.":
                        // The amount, rate and tax columns open, under their 27EQ names.
                        if (headerText == "CollectAmount".ToUpper() || headerText == "Rate".ToUpper() || headerText == "TCS".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // This is the last 27EQ case. Its text says Collected where 26Q and 27Q say
                    // Deducted, and it lists TCS and Cess in place of TDS.
                    case "Invalid Total Collected Amount.":
                        if (headerText == "Surcharge".ToUpper() || headerText == "Cess".ToUpper() || headerText == "TCS".ToUpper() || headerText == "TotalCollectedAmt".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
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
                    // The Challan switch works on deposit columns. It has no PAN, name or rate
                    // cases, so those messages lock every column of a challan sheet.
                    case "Invalid Section.":
                        if (headerText == "Section".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Fyear and FYear both become FYEAR, so this case and the Company and Database
                    // cases below, which write FYear, find the same header.
                    case "Invalid Finnacial Year.":
                        if (headerText == "Fyear".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // BSRCode, ChallanDate and ChallanNo each open alone for their own message.
                    // All three open together, with Excess_Deposit, under the last case.
                    case "Invalid BSR Code.":
                        if (headerText == "BSRCode".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Date of Challan Deposit.":
                        if (headerText == "ChallanDate".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Challan No.":
                        if (headerText == "ChallanNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Only TotalChallanAmt opens. Its component amounts open together under Amount
                    // not Valid. below.
                    case "Invalid Challan Amount.":
                        if (headerText == "TotalChallanAmt".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Interest Amount.":
                        if (headerText == "Interest".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Interest and LateFee, like TDS, Surcharge, Others and Cess, each open alone
                    // for their own message.
                    case "Invalid Late Fee Amount.":
                        if (headerText == "LateFee".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid TDS Amount.":
                        if (headerText == "TDS".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Surcharge Amount.":
                        if (headerText == "Surcharge".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Others Amount.":
                        if (headerText == "Others".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Cess Amount.":
                        if (headerText == "Cess".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // A generic amount error opens every component amount, because the code cannot
                    // tell which one is at fault.
                    case "Amount not Valid.":
                        if (headerText == "TDS".ToUpper() || headerText == "Surcharge".ToUpper() || headerText == "Cess".ToUpper() || headerText == "Interest".ToUpper() || headerText == "LateFee".ToUpper() || headerText == "Others".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // TotalChallanAmt_IncludingExcess is a separate header from TotalChallanAmt,
                    // so each total opens only under its own message.
                    case "Invalid TotalChallanAmt Including Excess.":
                        if (headerText == "TotalChallanAmt_IncludingExcess".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Excess Amount.":
                        if (headerText == "Excess_Deposit".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid  Document No.":
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Both Form Type texts open the Form column. The longer text has no space
                    // after its first period, and the literal must keep it that way.
                    case "Invalid Form Type.":
                        if (headerText == "Form".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Form Type.Should be 26Q,27Q,27EQ.":
                        if (headerText == "Form".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Invalid Quarter.":
                        if (headerText == "Quarter".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Quarter follows the same pattern: the two texts differ only in the list of
                    // allowed values appended to the second.
                    case "Invalid Quarter.Should be Q1,Q2,Q3,Q4.":
                        if (headerText == "Quarter".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // The Challan TAN message is Invalid TAN No., not the Invalid TAN. of the
                    // deductee switches, and the header literal is Tan.
                    case "Invalid TAN No.":
                        if (headerText == "Tan".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Company Not Found.":
                        if (headerText == "FYear".ToUpper() || headerText == "Tan".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Database not found.":
                        if (headerText == "FYear".ToUpper() || headerText == "Tan".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    case "Section does not exist in database.":
                        if (headerText == "Section".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // Only DocumentNo opens for this message. The next case, for a challan whose
                    // number, BSR code and date already exist, opens those fields instead.
                    case "Challan already exist in database.":
                        if (headerText == "DocumentNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        break;
                    // An excess deposit is allowed against an existing challan, so the identifying
                    // fields and the Excess_Deposit column are unlocked together.
                    case "Same Challan No,BSR Code and Challan Date already exist in database.Excess Deposit entry allowed.":
                        // Example: with ChallanNo in column 2 and TDS in column 8, editing column
                        // 2 passes and editing column 8 is cancelled.
                        if (headerText == "Excess_Deposit".ToUpper() || headerText == "BSRCode".ToUpper() || headerText == "ChallanDate".ToUpper() || headerText == "ChallanNo".ToUpper())
                        {
                            editableColumnIndex = e.ColumnIndex;
                        }
                        // This is the last Challan case. A FormType other than the five literals,
                        // including null, skips every switch and reaches the final check with -1.
                        break;
                }
            }
            // editableColumnIndex is -1 unless the switch matched the clicked column, so any column
            // index of zero or more that differs from editableColumnIndex is refused. For example,
            // under 26Q with "Short deduction." and headers PaymentAmount in column 5 and Rate in
            // column 9, editing column 9 passes, while editing column 3 sets e.Cancel.
            if (e.ColumnIndex >= 0 && e.ColumnIndex != editableColumnIndex)
                e.Cancel = true;
        }
    }
}
