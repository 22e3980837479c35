/*
 * Loads challan rows from tds_challanmaster into the form's spreadsheet, right-aligns amount
 * columns, and handles the form's load, save, search and close events. On load, the form sets its
 * labels and colours from Status and Count, then picks a loader by FormType; LoadDataChallan
 * chooses a query by Status, stores the result in the shared dataSet field, writes a header row
 * and binds the data rows below it. The search handler filters dataSet.Tables[0] on the column
 * chosen in cmbSearchBy, rebinds the matching rows and keeps their Id values in FilterIDs.
 * Clearing the search text rebinds the whole table and empties FilterIDs, so searching relies on a
 * loader having filled dataSet first.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Odbc;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using MySql.Data.MySqlClient;
using TDSStaging.Enums;

namespace TDSStaging
{
    public partial class StagingReportDetails : Form
    {
        /// <summary>
        /// The completed and success flags are chosen from Status. If Status matches none of the
        /// three branches, dataSet keeps whatever it held before, and that is what gets shown.
        /// </summary>
        private void LoadDataChallan()
        {
            if (this.Status == DataStatus.Pending.ToString())
            {
                // Pending means rows that are neither completed nor successful.
                var Qry = "Select Id,Tan,Section,TDS,Surcharge,Cess,Interest,LateFee,Others,TotalChallanAmt,Excess_Deposit,TotalChallanAmt_IncludingExcess,BSRCode,ChallanNo,ChallanDate,DocumentNo, Fyear,Form,Quarter, IsModified from tds_challanmaster " +
                          "where iscompleted = 0 and issuccess = 0 ";
                dataSet = GetDataSet(Qry);
            }
            else if (this.Status == DataStatus.Error.ToString())
            {
                // Error rows are completed but not successful, narrowed to rows whose errormsg
                // equals the trimmed Message. A blank Message matches an errormsg of a single
                // space or null. Otherwise the message is escaped with MySqlHelper.EscapeString
                // before it goes inside the quotes.
                var Qry = "Select Id,Tan,Section,TDS,Surcharge,Cess,Interest,LateFee,Others,TotalChallanAmt,Excess_Deposit,TotalChallanAmt_IncludingExcess,BSRCode,ChallanNo,ChallanDate,DocumentNo, Fyear,Form,Quarter, IsModified from tds_challanmaster " +
                          "where iscompleted = 1 and issuccess = 0 and " + (this.Message.Trim().Length == 0 ? "(errormsg = ' ' or  errormsg is null)" : " errormsg = '" + MySqlHelper.EscapeString(this.Message.Trim()) + "'");
                dataSet = GetDataSet(Qry);
            }
            else if (this.Status == DataStatus.Succeed.ToString())
            {
                // Succeed means rows that are both completed and successful.
                var Qry = "Select Id,Tan,Section,TDS,Surcharge,Cess,Interest,LateFee,Others,TotalChallanAmt,Excess_Deposit,TotalChallanAmt_IncludingExcess,BSRCode,ChallanNo,ChallanDate,DocumentNo, Fyear,Form,Quarter, IsModified from tds_challanmaster " +
                          "where iscompleted = 1 and issuccess = 1 ";
                dataSet = GetDataSet(Qry);
            }

            // Rows are bound only when the query returned at least one row. With no rows, the
            // sheet is cleared, and the search list below is still filled.
            if (dataSet != null && dataSet.Tables.Count > 0 && dataSet.Tables[0] != null && dataSet.Tables[0].Rows.Count > 0)
            {
                //Set Challan Number as Date 
                if (dataSet.Tables[0].Columns["ChallanDate"].DataType.Name == "Int32")
                {
                    // Clone copies only the schema, so the column type can be changed to string
                    // before any rows exist. DataTable does not allow a column's type to change
                    // once it holds data.
                    DataTable dtnew = dataSet.Tables[0].Clone();
                    dtnew.Columns["ChallanDate"].DataType = typeof(string);

                    foreach (DataRow row in dataSet.Tables[0].Rows)
                    {
                        // ImportRow converts each integer ChallanDate to its text form in the
                        // string column, for example 5 becomes "5".
                        dtnew.ImportRow(row);
                    }

                    // Each text value is parsed back to an integer and replaced with
                    // GetNumberToDate's result, so the column ends up holding that result as text.
                    dtnew.AsEnumerable().ToList().ForEach(D => D.SetField("ChallanDate", GetNumberToDate(Convert.ToInt32(D.Field<string>("ChallanDate")))));

                    //Replace Table 
                    dataSet.Tables.Remove(dataSet.Tables[0]);
                    // The converted copy replaces the original table, and everything below reads
                    // it as Tables[0].
                    dataSet.Tables.Add(dtnew.Copy());
                }

                // The sheet is cleared first so that headers and values from an earlier load with
                // more columns or rows do not remain.
                var Worksheet = this.spreadsheetControl1.Document.Worksheets[0];
                Worksheet.Cells.Clear();

                for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                {
                    // This inner loop runs once, for j = 0, so it writes only the header row.
                    for (int j = 0; j < 1; j++)
                    {
                        Worksheet.Cells[j, i].Value = dataSet.Tables[0].Columns[i].ColumnName;
                        Worksheet.Cells[j, i].FillColor = Color.GreenYellow;
                        Worksheet.Cells[j, i].Font.Bold = true;
                        // Headers for which EnableColumn returns true get yellow in place of
                        // green-yellow.
                        if (this.EnableColumn(dataSet.Tables[0].Columns[i].ColumnName.ToString().ToUpper()))
                        {
                            Worksheet.Cells[j, i].FillColor = Color.Yellow;
                        }
                        Worksheet.Columns[i].Width = 400;
                    }
                }

                // This reads header text from row 0 of the sheet, after the headers above are
                // written, so right alignment is matched against the current headers.
                SetGridAlignment();

                // Binding starts at row 1, column 0, directly under the header row written above.
                Worksheet.DataBindings.BindToDataSource(dataSet.Tables[0], 1, 0);
                // Column 0 holds Id, the first field in the query, and is hidden.
                Worksheet.Columns[0].Visible = false;
                // FreezeRows(0) freezes the top row, so the headers stay visible while scrolling.
                Worksheet.FreezeRows(0);
            }
            else
            {
                // With no rows, the sheet is only cleared and no binding is made.
                this.spreadsheetControl1.Document.Worksheets[0].Cells.Clear();
            }

            // The list is rebuilt on every load, and clearing it first avoids duplicate entries.
            // Each item is used as a column name in the filter expression in
            // txtSearchValue_TextChanged.
            this.cmbSearchBy.Items.Clear();
            this.cmbSearchBy.Items.Add("DocumentNo");
            this.cmbSearchBy.Items.Add("BSRCode");
            this.cmbSearchBy.Items.Add("ChallanNo");
            this.cmbSearchBy.Items.Add("Section");
            this.cmbSearchBy.Items.Add("TAN");
        }

        /// <summary>
        /// Column headers are read from row 0 of the sheet and compared case-insensitively, since
        /// ToUpper is applied to both sides, against a list for the current FormType. For example,
        /// with FormType "Challan" the header "TotalChallanAmt" is right-aligned, while "Cess" is
        /// not in that list and keeps its alignment. FormType "24Q" has no branch, so nothing is
        /// aligned. The loop runs over every dataSet column, so the header row must already hold
        /// that many cells.
        /// </summary>
        private void SetGridAlignment()
        {
            if (FormType == "24Q Deductee")
            {
                for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                {
                    if (
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "GrossAmount".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TDS".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Surcharge".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "ECess".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TotalTaxDeducted".ToUpper()
                        )
                    {
                        this.spreadsheetControl1.Document.Worksheets[0].Columns[i].Alignment.Horizontal = DevExpress.Spreadsheet.SpreadsheetHorizontalAlignment.Right;
                    }
                }
            }
            else if (FormType == "26Q" || FormType == "27Q")
            {
                for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                {
                    if (
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "PaymentAmount".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Rate".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TDS".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Surcharge".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Cess".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TotalDeductedAmt".ToUpper()
                        )
                    {
                        this.spreadsheetControl1.Document.Worksheets[0].Columns[i].Alignment.Horizontal = DevExpress.Spreadsheet.SpreadsheetHorizontalAlignment.Right;
                    }
                }
            }
            else if (FormType == "27EQ")
            {
                for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                {
                    if (
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "CollectAmount".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Rate".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TCS".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Surcharge".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Cess".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TotalCollectedAmt".ToUpper()
                        )
                    {
                        this.spreadsheetControl1.Document.Worksheets[0].Columns[i].Alignment.Horizontal = DevExpress.Spreadsheet.SpreadsheetHorizontalAlignment.Right;
                    }
                }
            }
            else if (FormType == "Challan")
            {
                for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                {
                    if (this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TDS".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Surcharge".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Interest".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "LateFee".ToUpper() ||
                        this.spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TotalChallanAmt".ToUpper())
                    {
                        this.spreadsheetControl1.Document.Worksheets[0].Columns[i].Alignment.Horizontal = DevExpress.Spreadsheet.SpreadsheetHorizontalAlignment.Right;
                    }
                }
            }
        }

        /// <summary>
        /// Rounds to two decimal places by formatting with "0.00" and parsing the text back, for
        /// example 3.14159 becomes "3.14" and then 3.14. Both steps use the current culture, so the
        /// decimal separator matches.
        /// </summary>
        private decimal SetDecmalFormat(decimal value)
        {
            string str = string.Format("{0:0.00}", value);
            return Convert.ToDecimal(str);
        }

        private void dgvData_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            // Marks every grid data error as cancelled. Because this handler is attached, the grid
            // does not show its default error dialog.
            e.Cancel = true;
        }

        private void StagingReportDetails_Load(object sender, EventArgs e)
        {
            try
            {
                // KeyPreview lets the form receive key events before the focused control does.
                this.KeyPreview = true;
                this.WindowState = FormWindowState.Maximized;

                this.lblMessageText.Text = this.Message;
                this.lblCountText.Text = this.Count;

                this.lblPagging.Visible = false;
                this.btnNext.Visible = false;
                this.btnPrev.Visible = false;

                // The paging controls appear only when Count is above 10000: 10000 keeps them
                // hidden and 10001 shows them. If Count is not numeric, the conversion throws, and
                // the catch below reports it and skips the rest of the load, including loading the
                // data.
                if (Convert.ToInt64(this.lblCountText.Text) > 10000)
                {
                    this.lblPagging.Visible = true;
                    this.btnNext.Visible = true;
                    this.btnPrev.Visible = true;
                }

                //Summ Label Color as per Grid
                if (this.Status == DataStatus.Succeed.ToString())
                {
                    // One chained assignment gives all four summary labels the same colour.
                    lblCount.ForeColor = lblCountText.ForeColor = lblMessage.ForeColor =
                        lblMessageText.ForeColor = Color.Green;

                    //No Update for Successful Records
                    this.btnSave.Visible = false;
                }
                else if (this.Status == DataStatus.Error.ToString())
                {
                    lblCount.ForeColor = lblCountText.ForeColor = lblMessage.ForeColor =
                       lblMessageText.ForeColor = Color.Red;
                }

                // A FormType that matches no branch loads no data.
                if (this.FormType == "24Q")
                {
                    LoadData24();
                }
                else if (this.FormType == "24Q Deductee")
                {
                    LoadData24Deductee();
                }
                else if (this.FormType == "26Q")
                {
                    LoadData();
                }
                else if (this.FormType == "27Q")
                {
                    LoadData27();
                }
                else if (this.FormType == "27EQ")
                {
                    LoadData28();
                }
                else if (this.FormType == "Challan")
                {
                    LoadDataChallan();
                }
                //To Highlight Grid For Selected Value
                if (this.FormType == "26Q" || this.FormType == "27Q" || this.FormType == "27EQ")
                {
                    // The highlight checkbox is shown and checked only for 26Q, 27Q and 27EQ.
                    this.checkBox1.Visible = true;
                    this.checkBox1.Checked = true;
                }
                else
                {
                    this.checkBox1.Visible = false;
                }
            }

            catch (Exception ex)
            {
                // Any exception from the setup or from a loader is shown as a message, and the
                // form stays open.
                MessageBox.Show(ex.Message);
            }
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            try
            {
                // Errors from UpdateData are reported in a message box instead of closing the
                // form.
                UpdateData();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void cmnuOptions_Opening(object sender, CancelEventArgs e)
        {
            // The bulk update item is enabled each time the menu opens.
            cmnuBulkUpdate.Enabled = true;
        }

        private void txtSearchValue_TextChanged(object sender, EventArgs e)
        {
            try
            {
                DataTable dt = new DataTable();
                DataRow[] foundRows = null;

                // Text that is empty or only whitespace falls to the else branch, which restores
                // the full table.
                if (!string.IsNullOrWhiteSpace(this.txtSearchValue.Text))
                {
                    // The column name is taken directly from cmbSearchBy, and the typed value goes
                    // through EscapeLikeValue. For example, typing 50% gives the filter like
                    // '%50[%]%', which matches a literal percent sign.
                    foundRows = dataSet.Tables[0].Select(string.Format("{0} like '%{1}%'", this.cmbSearchBy.Text, EscapeLikeValue(this.txtSearchValue.Text)));
                    if (foundRows != null && foundRows.Length > 0)
                        dt = foundRows.CopyToDataTable();

                    // dt starts as an empty table, so when nothing matches, Rows.Count is 0 and
                    // the message is shown. In that case the previous binding stays on the sheet.
                    if (dt.Rows.Count > 0 && dt != null)
                    {
                        this.spreadsheetControl1.Document.Worksheets[0].DataBindings.Clear();
                        DevExpress.Spreadsheet.Range used1 = this.spreadsheetControl1.Document.Worksheets[0].GetUsedRange();
                        // The range ends at the row number BottomRowIndex + 1: a bottom row index of
                        // 57 gives "A2:AZ58". Only columns A to AZ are cleared, so a table
                        // wider than 52 columns keeps stale cells.
                        this.spreadsheetControl1.Document.Worksheets[0].Clear(this.spreadsheetControl1.Document.Worksheets[0]["A2:AZ" + (used1.CurrentRegion.BottomRowIndex + 1)]);
                        this.spreadsheetControl1.Document.Worksheets[0].DataBindings.BindToDataSource(dt, 1, 0);
                        // FilterIDs holds the Id values of the rows now shown. Converting through
                        // object accepts whatever numeric type the Id column has.
                        FilterIDs = dt.AsEnumerable().Select(t => Convert.ToInt64(t.Field<object>("Id"))).ToList();
                    }

                    else
                        MessageBox.Show("No Record Found.Please Refine Your Search.");
                }
                else
                {
                    // An empty FilterIDs means no filter is in effect.
                    FilterIDs.Clear();
                    this.spreadsheetControl1.Document.Worksheets[0].DataBindings.Clear();
                    DevExpress.Spreadsheet.Range used1 = this.spreadsheetControl1.Document.Worksheets[0].GetUsedRange();
                    // The range string is built the same way as in the filtered branch: 1 is
                    // added to the bottom row index. Row 1 is left out so
                    // the header row written by the loader survives the rebind.
                    this.spreadsheetControl1.Document.Worksheets[0].Clear(this.spreadsheetControl1.Document.Worksheets[0]["A2:AZ" + (used1.CurrentRegion.BottomRowIndex + 1)]);
                    this.spreadsheetControl1.Document.Worksheets[0].DataBindings.BindToDataSource(dataSet.Tables[0], 1, 0);
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                return;
            }
        }

        /// <summary>
        /// Doubles single quotes so they cannot end the quoted string. Wraps *, %, [ and ] in
        /// brackets so the DataTable expression treats them as literal characters. For example,
        /// a'b% becomes a''b[%].
        /// </summary>
        private static string EscapeLikeValue(string value)
        {
            return string.Concat(value.Select(c => c == '\'' ? "''" : (c == '*' || c == '%' || c == '[' || c == ']') ? "[" + c + "]" : c.ToString()));
        }

        /// <summary>
        /// Clearing the text fires TextChanged, which rebinds the full table for the new column.
        /// The search box is disabled while no column is chosen.
        /// </summary>
        private void cmbSearchBy_SelectedIndexChanged(object sender, EventArgs e)
        {
            this.txtSearchValue.Text = string.Empty;
            txtSearchValue.Enabled = !string.IsNullOrEmpty(this.cmbSearchBy.Text);
        }

        /// <summary>
        /// The handler has an empty body, so cell changes trigger no action.
        /// </summary>
        private void dgvData_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {

        }
    }
}
