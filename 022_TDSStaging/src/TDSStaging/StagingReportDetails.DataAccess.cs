/*
 * Loads staging rows for one form type from MySQL into the form's first worksheet, then writes the
 * rows the user changed back to their source table. LoadData24Deductee pages through the 24Q table
 * with GetDataSet and keeps the result in the shared dataSet field. It turns integer yyyyMMdd
 * dates into dd/MM/yyyy text with GetNumberToDate and binds the table under a header row.
 * UpdateData must run after a load, because it reads dataSet.Tables[0], picks the rows whose Id is
 * in IDsToUpdate and sends one UPDATE per row for the current FormType. Every text value in those
 * queries passes through EscapeSqlValue.
 */
using DevExpress.Spreadsheet;
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using TDSStaging.Enums;

namespace TDSStaging
{
    public partial class StagingReportDetails : Form
    {
        #region GetDataSet

        /// <summary>
        /// Runs one text query on a connection of its own and returns whatever the adapter filled.
        /// If opening or filling fails, the exception is caught and the DataSet may come back with
        /// no tables. The loader below checks Tables.Count before using the result, so that case
        /// ends up as a cleared sheet.
        /// </summary>
        public DataSet GetDataSet(string queryString)
        {
            var ds = new DataSet();
            MySqlConnection MySqlConnection = new MySqlConnection(ConnectionString);
            var CmdSql = new MySqlCommand(queryString, MySqlConnection);
            try
            {
                MySqlConnection.Open();
                CmdSql.CommandType = CommandType.Text;
                var da = new MySqlDataAdapter(CmdSql);
                // Fill adds the result as a new table, so callers read the rows from Tables[0].
                da.Fill(ds);
            }
            catch (Exception ex) 
            {
            }
            finally
            {
                // Runs on both success and failure, so the connection is released even when Fill
                // fails.
                MySqlConnection.Close();
            }
            return ds;
        }

        #endregion

        #region UpdateData

        /// <summary>
        /// The WHERE Id filter comes from the row's own ID, and the SET list comes from its edited
        /// cells. Each UPDATE resets IsSuccess, IsCompleted and ErrorMsg to the same values the
        /// Pending filter in LoadData24Deductee selects, so a saved row shows up again under
        /// Pending. It also sets IsModified to 'Y'.
        /// </summary>
        public void UpdateData()
        {

            MySqlConnection MySqlConnection = null;
            string q = "";
            try
            {
                // Convert.ToInt64 accepts the Id whether the column came back as int or long, so
                // the Contains check against IDsToUpdate works with either type.
                List<DataRow> DR = dataSet.Tables[0].AsEnumerable().Where(s => IDsToUpdate.Contains(Convert.ToInt64(s.Field<object>("Id")))).ToList();
                MySqlConnection = new MySqlConnection(ConnectionString);
                // The connection is opened before the empty check, so the early return below
                // relies on the finally block to close it.
                MySqlConnection.Open();
                if(DR.Count ==0)
                {
                    MessageBox.Show("No changes found to update.");
                    return;
                }
                // Each row is its own statement with no surrounding transaction. If a later row
                // fails, the rows already sent stay updated, the error text is shown and the form
                // stays open.
                foreach (DataRow d in DR)
                {
                     // q is cleared on every pass so that a FormType with no branch below cannot
                     // reuse the previous row's statement.
                     q = "";
                    if (FormType == "24Q Deductee")
                    {
                        // The date goes back as a yyyyMMdd integer, the reverse of
                        // GetNumberToDate, so "15/03/2024" is stored as 20240315.
                        // The dd/MM/yyyy text is parsed back with that exact pattern, whatever the
                        // current culture.
                        q = "UPDATE tds_24deductee set IsSuccess=0, IsCompleted=0, ErrorMsg= ' ',ModifyDate=NOW(), EmployeeName = '" + EscapeSqlValue(d.Field<string>("EmployeeName")) + "', " +
                            "PAN = '" + EscapeSqlValue(d.Field<string>("PAN")) + "', " +
                            "DocumentNo= '" + EscapeSqlValue(d.Field<string>("DocumentNo")) + "', " +
                            "Tan ='" + EscapeSqlValue(d.Field<string>("Tan")) + "', Fyear=" + d.Field<int>("Fyear") + ", DateofPayment=" + Convert.ToInt32(DateTime.ParseExact(d.Field<string>("DateofPayment"), "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture).ToString("yyyyMMdd")) + "," +
                            "GrossAmount=" + d.Field<decimal>("GrossAmount") + ", TDS=" + d.Field<decimal>("TDS") + ", Surcharge=" + d.Field<decimal>("Surcharge") + ", ECess=" + d.Field<decimal>("ECess") + "," +
                            "TotalTaxDeducted=" + d.Field<decimal>("TotalTaxDeducted") + ",IsModified = 'Y' WHERE Id = " + d.Field<long>("ID");
                    }
                    else if (FormType == "26Q")
                    {
                        // PaymentDate goes back as a yyyyMMdd integer, as in the 24Q branch. The
                        // three section flags are read from grid columns with descriptive headers,
                        // for example IsTransporter(InCase194C), and are stored in Sec194C,
                        // Sec194I and Sec194J.
                        q = "UPDATE tds_partymaster set IsSuccess=0, IsCompleted=0, ErrorMsg= ' ',ModifyDate=NOW()," +
                            "DeducteeCode = '" + EscapeSqlValue(d.Field<string>("DeducteeCode")) + "', " +
                            "DeducteeName = '" + EscapeSqlValue(d.Field<string>("DeducteeName")) + "', " +
                            "Section = '" + EscapeSqlValue(d.Field<string>("Section")) + "', " +
                            "PAN = '" + EscapeSqlValue(d.Field<string>("PAN")) + "', " +
                            "DocumentNo= '" + EscapeSqlValue(d.Field<string>("DocumentNo")) + "', " +
                            "Reason= '" + EscapeSqlValue(d.Field<string>("Reason")) + "', " +
                            "CertificateNo ='" + EscapeSqlValue(d.Field<string>("CertificateNo")) + "', " +
                            "Tan ='" + EscapeSqlValue(d.Field<string>("Tan")) + "', Fyear=" + d.Field<int>("Fyear") + ", PaymentAmount=" + d.Field<decimal>("PaymentAmount") + ", PaymentDate=" + Convert.ToInt32(DateTime.ParseExact(d.Field<string>("PaymentDate"), "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture).ToString("yyyyMMdd")) + "," +
                            "Rate=" + d.Field<decimal>("Rate") + ", TDS=" + d.Field<decimal>("TDS") + ", Surcharge=" + d.Field<decimal>("Surcharge") + ", Cess=" + d.Field<decimal>("Cess") + "," +
                            "TotalDeductedAmt=" + d.Field<decimal>("TotalDeductedAmt") + ",Sec194C='" + EscapeSqlValue(d.Field<string>("IsTransporter(InCase194C)")) + "'," +
                            "Sec194I='" + EscapeSqlValue(d.Field<string>("IsRentOnMachinery(InCase194I)")) + "'," +
                            "Sec194J='" + EscapeSqlValue(d.Field<string>("IsFeeForTechnicalServices(InCase194J)")) + "',IsModified = 'Y' WHERE Id = " + d.Field<long>("ID");
                    }
                    else if (FormType == "27Q")
                    {
                        // Uses the same common fields as 26Q, followed by the non-resident
                        // remittance and address columns. Each grid column name matches its table
                        // column name one for one.
                        q = "UPDATE tds_27partymaster set IsSuccess=0, IsCompleted=0, ErrorMsg= ' ',ModifyDate=NOW()," +
                            "DeducteeCode = '" + EscapeSqlValue(d.Field<string>("DeducteeCode")) + "', " +
                            "DeducteeName = '" + EscapeSqlValue(d.Field<string>("DeducteeName")) + "', " +
                            "Section = '" + EscapeSqlValue(d.Field<string>("Section")) + "', " +
                            "PAN = '" + EscapeSqlValue(d.Field<string>("PAN")) + "', " +
                            "DocumentNo= '" + EscapeSqlValue(d.Field<string>("DocumentNo")) + "', " +
                            "Reason= '" + EscapeSqlValue(d.Field<string>("Reason")) + "', " +
                            "CertificateNo ='" + EscapeSqlValue(d.Field<string>("CertificateNo")) + "', " +
                            "Tan ='" + EscapeSqlValue(d.Field<string>("Tan")) + "', Fyear=" + d.Field<int>("Fyear") + ", PaymentAmount=" + d.Field<decimal>("PaymentAmount") + ", PaymentDate=" + Convert.ToInt32(DateTime.ParseExact(d.Field<string>("PaymentDate"), "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture).ToString("yyyyMMdd")) + "," +
                            "Rate=" + d.Field<decimal>("Rate") + ", TDS=" + d.Field<decimal>("TDS") + ", Surcharge=" + d.Field<decimal>("Surcharge") + ", Cess=" + d.Field<decimal>("Cess") + "," +
                            "TotalDeductedAmt=" + d.Field<decimal>("TotalDeductedAmt") + ",GrossingUpIndicator='" + EscapeSqlValue(d.Field<string>("GrossingUpIndicator")) + "'," +
                            "TDS_as_per_IT_Act_and_DTAA='" + EscapeSqlValue(d.Field<string>("TDS_as_per_IT_Act_and_DTAA")) + "'," +
                            "Nature_Of_Remittance='" + EscapeSqlValue(d.Field<string>("Nature_Of_Remittance")) + "'," +
                            "Unique_ackno_of_the_form_15CA='" + EscapeSqlValue(d.Field<string>("Unique_ackno_of_the_form_15CA")) + "'," +
                            "Country_to_which_remittance_is_made='" + EscapeSqlValue(d.Field<string>("Country_to_which_remittance_is_made")) + "'," +
                            "Flat_Door_Block_No='" + EscapeSqlValue(d.Field<string>("Flat_Door_Block_No")) + "'," +
                            "Name_of_Premises='" + EscapeSqlValue(d.Field<string>("Name_of_Premises")) + "'," +
                            "Road_Street_Lane='" + EscapeSqlValue(d.Field<string>("Road_Street_Lane")) + "'," +
                            "Area_Locality='" + EscapeSqlValue(d.Field<string>("Area_Locality")) + "'," +
                            "Town_District_City='" + EscapeSqlValue(d.Field<string>("Town_District_City")) + "'," +
                            "State='" + EscapeSqlValue(d.Field<string>("State")) + "'," +
                            "PIN='" + EscapeSqlValue(d.Field<string>("PIN")) + "'," +
                            "EmailId='" + EscapeSqlValue(d.Field<string>("EmailId")) + "'," +
                            "Contact_No='" + EscapeSqlValue(d.Field<string>("Contact_No")) + "'," +
                            "Tax_Identification_No_Unique_Identification_No='" + EscapeSqlValue(d.Field<string>("Tax_Identification_No_Unique_Identification_No")) + "'," +
                            "Is195PaymentToNonResidentRent='" + EscapeSqlValue(d.Field<string>("Is195PaymentToNonResidentRent")) +
                            "',IsModified = 'Y' WHERE Id = " + d.Field<long>("ID");
                    }
                    else if (FormType == "27EQ")
                    {
                        // A null string cell becomes an empty SQL literal. EscapeSqlValue returns
                        // null, and string concatenation treats null as "", so the column is
                        // written as ''.
                        q = "UPDATE tds_28partymaster set IsSuccess=0, IsCompleted=0, ErrorMsg= ' ',ModifyDate=NOW(),CollecteeCode = '" + EscapeSqlValue(d.Field<string>("CollecteeCode")) + "', CollecteeName = '" + EscapeSqlValue(d.Field<string>("CollecteeName")) + "', Section = '" + EscapeSqlValue(d.Field<string>("Section")) + "', " +
                            "PAN = '" + EscapeSqlValue(d.Field<string>("PAN")) + "', " +
                            "DocumentNo= '" + EscapeSqlValue(d.Field<string>("DocumentNo")) + "', " +
                            "Reason= '" + EscapeSqlValue(d.Field<string>("Reason")) + "', " +
                            "CertificateNo ='" + EscapeSqlValue(d.Field<string>("CertificateNo")) + "', " +
                            "Tan ='" + EscapeSqlValue(d.Field<string>("Tan")) + "', Fyear=" + d.Field<int>("Fyear") + ", CollectAmount=" + d.Field<decimal>("CollectAmount") + ", CollectDate=" + Convert.ToInt32(DateTime.ParseExact(d.Field<string>("CollectDate"), "dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture).ToString("yyyyMMdd")) + "," +
                            "Rate=" + d.Field<decimal>("Rate") + ", TCS=" + d.Field<decimal>("TCS") + ", Surcharge=" + d.Field<decimal>("Surcharge") + ", Cess=" + d.Field<decimal>("Cess") + "," +
                            "TotalCollectedAmt=" + d.Field<decimal>("TotalCollectedAmt") + ",GrossingUpIndicator='" + EscapeSqlValue(d.Field<string>("GrossingUpIndicator")) + "'," +
                            "Is_Collectee_NonResident='" + EscapeSqlValue(d.Field<string>("Is_Collectee_NonResident")) + "'," +
                            "Is_Permanent_Establishment_in_India='" + EscapeSqlValue(d.Field<string>("Is_Permanent_Establishment_in_India")) + "'," +
                            "Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs='" + EscapeSqlValue(d.Field<string>("Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs")) + "'," +
                            "Is_Services_for_which_cash_received_exceeds_2_lacs='" + EscapeSqlValue(d.Field<string>("Is_Services_for_which_cash_received_exceeds_2_lacs")) + "'," +
                            "Is_Sale_of_Motor_vehicle_of_more_than_10_lacs='" + EscapeSqlValue(d.Field<string>("Is_Sale_of_Motor_vehicle_of_more_than_10_lacs")) + "'," +
                            "Is_Tendu_leaves='" + EscapeSqlValue(d.Field<string>("Is_Tendu_leaves")) + "'," +
                            "Is_Mining_and_Quarrying='" + EscapeSqlValue(d.Field<string>("Is_Mining_and_Quarrying")) + "'," +
                            "Is_Scrap='" + EscapeSqlValue(d.Field<string>("Is_Scrap")) + "'," +
                            "Is_Parking_Lot='" + EscapeSqlValue(d.Field<string>("Is_Parking_Lot")) + "'," +
                            "Is_Toll_Plaza='" + EscapeSqlValue(d.Field<string>("Is_Toll_Plaza")) + "'," +
                            "Is_Any_other_forest_product_not_being_timber_or_tendu_leave='" + EscapeSqlValue(d.Field<string>("Is_Any_other_forest_product_not_being_timber_or_tendu_leave")) + "'," +
                            "Is_Timber_obtained_under_any_mode_other_than_forest_lease='" + EscapeSqlValue(d.Field<string>("Is_Timber_obtained_under_any_mode_other_than_forest_lease")) + "'," +
                            "Is_Timber_obtained_under_a_forest_lease='" + EscapeSqlValue(d.Field<string>("Is_Timber_obtained_under_a_forest_lease")) + "'," +
                            "Is_Alcoholic_liquor_for_human_consumption='" + EscapeSqlValue(d.Field<string>("Is_Alcoholic_liquor_for_human_consumption")) + "'," +
                            "Is_Purchase_of_Coal_Lignite_or_Iron_Ore='" + EscapeSqlValue(d.Field<string>("Is_Purchase_of_Coal_Lignite_or_Iron_Ore")) + "'," +
                            "Is_Purchase_of_Bullion_or_Jewellery='" + EscapeSqlValue(d.Field<string>("Is_Purchase_of_Bullion_or_Jewellery")) + "'," +
                            "IsModified = 'Y' WHERE Id = " + d.Field<long>("ID");
                    }
                    else if (FormType == "Challan")
                    {
                        // The challan rows have no date column, so no date conversion is needed
                        // here. Every amount field is written unquoted as a decimal.
                        q = "UPDATE tds_challanmaster set IsSuccess=0, IsCompleted=0, ErrorMsg= ' ',ModifyDate=NOW(),BSRCode = '" + EscapeSqlValue(d.Field<string>("BSRCode")) + "', " +
                            "ChallanNo = '" + EscapeSqlValue(d.Field<string>("ChallanNo")) + "', " +
                            "Tan ='" + EscapeSqlValue(d.Field<string>("Tan")) + "', Fyear=" + d.Field<int>("Fyear") + ", Section = '" + EscapeSqlValue(d.Field<string>("Section")) + "', TotalChallanAmt = " + d.Field<decimal>("TotalChallanAmt") + ", " +
                            "Interest= " + d.Field<decimal>("Interest") + ", LateFee= " + d.Field<decimal>("LateFee") + ", TDS =" + d.Field<decimal>("TDS") + ", Surcharge =" + d.Field<decimal>("Surcharge") + ", Others =" + d.Field<decimal>("Others") + ", Excess_Deposit =" + d.Field<decimal>("Excess_Deposit") + ", TotalChallanAmt_IncludingExcess =" + d.Field<decimal>("TotalChallanAmt_IncludingExcess") + ", " +
                            "Cess =" + d.Field<decimal>("Cess") + ", Form ='" + EscapeSqlValue(d.Field<string>("Form")) + "', Quarter='" + EscapeSqlValue(d.Field<string>("Quarter")) + "', DocumentNo='" + EscapeSqlValue(d.Field<string>("DocumentNo")) + "',IsModified = 'Y' WHERE Id = " + d.Field<long>("ID");
                    }
                    // Reuses the single open connection for every row instead of opening one per
                    // statement.
                    MySqlCommand oMySQLComd = new MySqlCommand(q, MySqlConnection);
                    oMySQLComd.CommandType = CommandType.Text;
                    oMySQLComd.ExecuteNonQuery();
                }
                // Reached only after every selected row has run without an exception. The form
                // then closes itself.
                MessageBox.Show("Data updated successfully.");
                this.Close();
                
            }
            catch (Exception ex)
            {
                // Any failure lands here, including a date cell that no longer matches dd/MM/yyyy
                // or a cell of the wrong type for Field<T>. The message is shown and the form
                // stays open.
                MessageBox.Show(ex.Message);
            }
            finally
            {
                // The connection is still null if the failure happened before it was created, for
                // example while filtering the rows.
                if (MySqlConnection != null)
                {
                    MySqlConnection.Close();
                }
            }
        }

        #endregion

        #region GetNumberToDate
        /// <summary>
        /// Turns a yyyyMMdd integer into dd/MM/yyyy text. For example, 20240315 becomes
        /// "15/03/2024".
        /// </summary>
        private string GetNumberToDate(int DateInNumber)
        {
            string returnDate = "";

            // A zero or negative value yields an empty string instead of a date.
            if (DateInNumber > 0)
            {
                returnDate = DateInNumber.ToString();
                // The slices assume eight digits. A positive value with fewer digits makes
                // Substring throw.
                returnDate = returnDate.Substring(6, 2) + "/" + returnDate.Substring(4, 2) + "/" + returnDate.Substring(0, 4);
            }

            return returnDate;
        }
        #endregion

        #region EscapeSqlValue
        /// <summary>
        /// Passes null through unchanged. Any other value is escaped by MySqlHelper, so quotes
        /// inside a value do not end the quoted SQL literal.
        /// </summary>
        private static string EscapeSqlValue(string value)
        {
            return value == null ? null : MySqlHelper.EscapeString(value);
        }
        #endregion


        #region Staging_Report

        /// <summary>
        /// Loads up to 10000 rows starting at StartRecord for the selected status and puts them
        /// into the first worksheet. It clears the worksheet when the query returns no rows.
        /// </summary>
        private void LoadData24Deductee()
        {
            // DoEvents lets the label repaint before the query blocks the UI thread.
            lblPagging.Text = "Getting data wait...";
            Application.DoEvents();
            if (Status == DataStatus.Pending.ToString())
            {
                // LIMIT offset,count returns one page of up to 10000 rows. For example,
                // StartRecord 20000 gives rows 20001 to 30000 in the order the server returns
                // them.
                var q = "Select ID, EmployeeName, PAN, Tan, Fyear, DateofPayment, GrossAmount, TDS, Surcharge, ECess, TotalTaxDeducted, DocumentNo, IsModified from tds_24deductee where iscompleted = 0 and issuccess = 0 limit " + StartRecord + ",10000";
                dataSet = GetDataSet(q);
            }
            else if (Status == DataStatus.Error.ToString())
            {
                // Error rows are narrowed by Message. A blank Message matches rows whose errormsg
                // is a single space or null, and a single space is the value UpdateData writes.
                var q = "Select ID, EmployeeName, PAN, Tan, Fyear, DateofPayment, GrossAmount, TDS, Surcharge, ECess, TotalTaxDeducted, DocumentNo, IsModified from tds_24deductee where iscompleted = 1 and issuccess = 0 and " + ((Message.Trim().Length == 0) ? "(errormsg = ' ' or  errormsg is null)" : " errormsg = '" + EscapeSqlValue(Message.Trim()) + "'") + " limit " + StartRecord + ",10000";
                dataSet = GetDataSet(q);
            }
            else if (Status == DataStatus.Succeed.ToString())
            {
                var q = "Select ID, EmployeeName, PAN, Tan, Fyear, DateofPayment, GrossAmount, TDS, Surcharge, ECess, TotalTaxDeducted, DocumentNo, IsModified from tds_24deductee where iscompleted = 1 and issuccess = 1 limit " + StartRecord + ",10000";
                dataSet = GetDataSet(q);
            }
            // If Status matches none of the branches, dataSet keeps its previous value, and that
            // value is shown again.
            if (dataSet != null && dataSet.Tables.Count > 0 && dataSet.Tables[0] != null && dataSet.Tables[0].Rows.Count > 0)
            {
                // The conversion runs only when the date came back as Int32. UpdateData reads this
                // column with Field<string>, so without the conversion the save would fail with a
                // cast error.
                if (dataSet.Tables[0].Columns["DateofPayment"].DataType.Name == "Int32")
                {
                    // Clone copies the schema but no rows. That is why the column type can still
                    // be changed to string before any rows are imported.
                    var dtClone = dataSet.Tables[0].Clone();
                    dtClone.Columns["DateofPayment"].DataType = typeof(string);
                    foreach (DataRow r in dataSet.Tables[0].Rows)
                    {
                        // ImportRow converts each integer date into its digit string under the
                        // clone's string column, for example 20240315 into "20240315".
                        dtClone.ImportRow(r);
                    }

                    // Rewrites each digit string in place as dd/MM/yyyy. A zero date becomes an
                    // empty string.
                    dtClone.AsEnumerable().ToList().ForEach(D => { D.SetField<string>("DateofPayment", GetNumberToDate(Convert.ToInt32(D.Field<string>("DateofPayment")))); });
                    // The reformatted table takes slot 0, which the binding below and UpdateData
                    // both read.
                    dataSet.Tables.Remove(dataSet.Tables[0]);
                    dataSet.Tables.Add(dtClone.Copy());
                }
                Worksheet worksheet = spreadsheetControl1.Document.Worksheets[0];
                worksheet.Cells.Clear();
                // Writes the header row. The inner loop runs once, for row 0, so each column gets
                // one name cell.
                for (int col = 0; col < dataSet.Tables[0].Columns.Count; col++)
                {
                    for (int row = 0; row < 1; row++)
                    {
                        worksheet.Cells[row, col].Value = dataSet.Tables[0].Columns[col].ColumnName;
                        worksheet.Cells[row, col].FillColor = Color.GreenYellow;
                        worksheet.Cells[row, col].Font.Bold = true;
                        // Columns that EnableColumn accepts get a yellow header instead of
                        // green-yellow. The column name is upper-cased before the check.
                        if(EnableColumn(dataSet.Tables[0].Columns[col].ColumnName.ToString().ToUpper()))
                        {
                            worksheet.Cells[row, col].FillColor = Color.Yellow;
                        }
                        // The EmployeeName column is set to width 600 and all others to 400,
                        // before the AutoFit call below runs.
                        if(worksheet.Cells[row, col].Value.ToString().ToLower() == "EmployeeName".ToLower())
                        {
                            worksheet.Columns[col].Width = 600;
                        }
                        else
                        {
                            worksheet.Columns[col].Width = 400;
                        }
                    }
                }
                SetGridAlignment();
                worksheet.DataBindings.Clear();
                // Binds the table with data starting at row 1, column 0, directly under the header
                // written above.
                worksheet.DataBindings.BindToDataSource(dataSet.Tables[0], 1, 0);
                // Column 0 holds ID, the first field of every select, and stays in the bound table
                // even though it is hidden here.
                worksheet.Columns[0].Visible = false;
                worksheet.Columns.AutoFit(0, dataSet.Tables[0].Columns.Count);
                // FreezeRows(0) keeps the header row in place while the rows scroll.
                worksheet.FreezeRows(0);
            }
            else
            {
                // An empty or failed query clears the sheet, so rows from an earlier page are not
                // left on screen.
                spreadsheetControl1.Document.Worksheets[0].Cells.Clear();
            }
        }

        #endregion
    }
}
