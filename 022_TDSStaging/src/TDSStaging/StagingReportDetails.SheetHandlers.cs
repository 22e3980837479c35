/*
 * Handles user actions on a spreadsheet grid whose rows belong to the form type held in FormType.
 * Column roles are found by matching the header text in row 0 of the first worksheet against fixed
 * names, ignoring case. When a component cell changes, the handlers recompute the total columns in
 * that row. They also record the row's ID, taken from column 0, in IDsToUpdate. The cell context
 * menu gains an Insert Picture command and a Delete All item, which removes every loaded row from
 * the matching MySQL table and then reloads the grid with the loader for that FormType.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using DevExpress.Spreadsheet;
using DevExpress.XtraSpreadsheet;
using System.Linq;
using MySql.Data.MySqlClient;
using WebPDFDoc;
using System.Xml.XPath;
using DevExpress.XtraSpreadsheet.Menu;
using DevExpress.XtraSpreadsheet.Services;

namespace TDSStaging
{
    public partial class StagingReportDetails : Form
    {
        #region Page Load
        /// <summary>
        /// Pressing Escape closes the form straight away; nothing in this handler writes the IDs
        /// collected in IDsToUpdate.
        /// </summary>
        private void StagingReportDetails_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Escape)
            {
                Close();
            }
        }
        #endregion
        
        #region Data Update
        /// <summary>
        /// Marks the edited row as changed by reading its ID from column 0 as text and converting
        /// it to long. Rows whose ID cell is null, empty or zero are not tracked. The Contains
        /// check keeps the list free of duplicates, so a row edited twice is listed once. Text in
        /// column 0 that is not a number makes Convert.ToInt64 throw.
        /// </summary>
        private void spreadsheetControl1_CellEndEdit(object sender, DevExpress.XtraSpreadsheet.SpreadsheetCellValidatingEventArgs e)
        {
            long Id = 0;
            if (spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, 0].Value != null && spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, 0].Value.ToString() != "")
            {
                Id = Convert.ToInt64(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, 0].Value.ToString());
            }

            if (Id > 0 && !IDsToUpdate.Contains(Id))
            {
                IDsToUpdate.Add(Id);
            }
        }
        private void spreadsheetControl1_CellValueChanged(object sender, DevExpress.XtraSpreadsheet.SpreadsheetCellEventArgs e)
        {
            // Header text of the changed column, upper-cased so that every name comparison below
            // ignores case; row 0 acts as the header row.
            string CurrentColumn = spreadsheetControl1.Document.Worksheets[0].Cells[0, e.ColumnIndex].Value.ToString().ToUpper();
            decimal Sum = 0;
            decimal Rate = 0;
            decimal Amount = 0;
            decimal Value = 0;

            // For 24Q Deductee, an edit to TDS, Surcharge or ECess sets TotalTaxDeducted to their
            // sum. For example, TDS 1000, Surcharge 100 and ECess 44 give 1144, and empty cells
            // add nothing.
            if (FormType == "24Q Deductee")
            {
                if (CurrentColumn == "TDS".ToUpper() || CurrentColumn == "Surcharge".ToUpper() || CurrentColumn == "ECess".ToUpper())
                {
                    // Only as many sheet columns as dataSet.Tables[0] has are scanned, so the
                    // headers must sit within those leading columns to be found.
                    for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                    {
                        if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Surcharge".ToUpper() || spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "ECess".ToUpper() || spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TDS".ToUpper())
                        {
                            if (spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString() != "")
                            {
                                Sum += Convert.ToDecimal(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString());
                            }
                        }
                    }

                    for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                    {
                        if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TotalTaxDeducted".ToUpper())
                        {
                            spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].SetValue(Sum);
                        }
                    }
                }
            }
            else if (FormType == "Challan")
            {
                // For Challan, TotalChallanAmt is the sum of Interest, LateFee, Surcharge, Cess,
                // TDS and Others. Excess_Deposit is then added for
                // TotalChallanAmt_IncludingExcess. For example, Interest 50, Cess 20 and TDS 1000
                // give 1070, and an Excess_Deposit of 30 gives 1100.
                if (CurrentColumn == "Interest".ToUpper() || CurrentColumn == "LateFee".ToUpper() || CurrentColumn == "Surcharge".ToUpper() || CurrentColumn == "Cess".ToUpper() || CurrentColumn == "TDS".ToUpper() || CurrentColumn == "Others".ToUpper() || CurrentColumn == "Excess_Deposit".ToUpper())
                {
                    for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                    {
                        if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Interest".ToUpper() || spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "LateFee".ToUpper() || spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Surcharge".ToUpper() || spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Cess".ToUpper() || spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TDS".ToUpper() || spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Others".ToUpper())
                        {
                            if (spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString() != "")
                            {
                                Sum += Convert.ToDecimal(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString());
                            }
                        }
                    }

                    // This is written before Excess_Deposit is added, so this total leaves out the
                    // excess.
                    for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                    {
                        if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TotalChallanAmt".ToUpper())
                        {
                            spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].SetValue(Sum);
                        }
                    }

                    // Sum still holds the challan total here, so adding Excess_Deposit produces
                    // the including-excess figure.
                    for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                    {
                        if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Excess_Deposit".ToUpper())
                        {
                            Sum += Convert.ToDecimal(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString());
                        }
                    }

                    for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                    {
                        if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TotalChallanAmt_IncludingExcess".ToUpper())
                        {
                            spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].SetValue(Sum);
                        }
                    }
                }
            }
            else if (FormType == "26Q" || FormType == "27Q" || FormType == "27EQ")
            {
                // Automatic tax calculation runs only while checkBox1 is ticked. Otherwise an edit
                // only marks the row for update at the end of the method.
                if (checkBox1.Checked == true)
                {
                    // Editing Rate or the amount recomputes the tax. Editing the tax column itself
                    // keeps the typed value and only refreshes the total.
                    if (CurrentColumn == "Rate".ToUpper() || CurrentColumn == "TDS".ToUpper() || CurrentColumn == "TCS".ToUpper() || CurrentColumn == "CollectAmount".ToUpper() || CurrentColumn == "PaymentAmount".ToUpper())
                    {
                        // If the Rate cell is empty, Rate stays 0 and the computed tax is 0.
                        for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                        {
                            if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Rate".ToUpper())
                            {
                                if (spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString() != "")
                                {
                                    Rate = Convert.ToDecimal(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString());
                                }
                            }
                        }

                        // 27EQ takes the amount from CollectAmount, while 26Q and 27Q take it from
                        // PaymentAmount. The else-if hangs off the FormType test, so PaymentAmount
                        // is never read for 27EQ.
                        for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                        {
                            if (FormType == "27EQ")
                            {
                                if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "CollectAmount".ToUpper())
                                {
                                    if (spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString() != "")
                                    {
                                        Amount = Convert.ToDecimal(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString());
                                    }
                                }
                            }
                            else if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "PaymentAmount".ToUpper())
                            {
                                if (spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString() != "")
                                {
                                    Amount = Convert.ToDecimal(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString());
                                }
                            }
                        }

                        // When the tax cell itself was edited, Sum takes the typed value instead
                        // of a computed one. 27EQ uses the TCS column and the other two types use
                        // TDS.
                        if (CurrentColumn == "TDS".ToUpper() || CurrentColumn == "TCS".ToUpper())
                        {
                            for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                            {
                                if (FormType == "27EQ")
                                {
                                    if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TCS".ToUpper())
                                    {
                                        // An emptied tax cell counts as zero.
                                        if (spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString() != "")
                                        {
                                            Sum = Convert.ToDecimal(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString());
                                        }
                                    }
                                }
                                else if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TDS".ToUpper())
                                {
                                    if (spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString() != "")
                                    {
                                        Sum = Convert.ToDecimal(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString());
                                    }
                                }
                            }
                        }
                        else
                        {
                            // Tax is Amount × Rate / 100, rounded to a whole number with halves
                            // rounded away from zero. An amount of 12345 at rate 2 gives 246.9,
                            // stored as 247. An amount of 125 at rate 2 gives 2.5, stored as 3.
                            Sum = Math.Round(Amount * Rate / 100, MidpointRounding.AwayFromZero);
                        }

                        for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                        {
                            if (FormType == "27EQ")
                            {
                                if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TCS".ToUpper())
                                {
                                    // A tax value already larger than the computed one is kept and
                                    // used for the total. Only an empty, smaller or equal value is
                                    // overwritten. When the tax cell was just edited, Sum equals
                                    // the cell, so the cell is unchanged.
                                    if (spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString() == "" || Convert.ToDecimal(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString()) <= Sum)
                                    {
                                        spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value = Sum;
                                    }
                                    else
                                    {
                                        Sum = Convert.ToDecimal(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString());
                                    }
                                }
                            }
                            else if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TDS".ToUpper())
                            {
                                // This applies the same rule to the TDS column for 26Q and 27Q.
                                // For example, a computed 247 against 300 already in the cell
                                // keeps 300, and 300 then goes into the total.
                                if (spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString() == "" || Convert.ToDecimal(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString()) <= Sum)
                                {
                                    spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value = Sum;
                                }
                                else
                                {
                                    Sum = Convert.ToDecimal(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString());
                                }
                            }
                        }


                        // Surcharge and Cess are added to the tax held in Sum, skipping empty
                        // cells. For example, tax 247, Surcharge 0 and Cess 10 give 257.
                        for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                        {
                            if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Surcharge".ToUpper() || spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "Cess".ToUpper())
                            {
                                if (spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString() != "")
                                {
                                    Sum += Convert.ToDecimal(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value.ToString());
                                }
                            }
                        }

                        // The total goes to TotalCollectedAmt for 27EQ and to TotalDeductedAmt for
                        // 26Q and 27Q.
                        for (int i = 0; i < dataSet.Tables[0].Columns.Count; i++)
                        {
                            if (FormType == "27EQ")
                            {
                                if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TotalCollectedAmt".ToUpper())
                                {
                                    spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value = Sum;
                                }
                            }
                            else if (spreadsheetControl1.Document.Worksheets[0].Cells[0, i].Value.ToString().ToUpper() == "TotalDeductedAmt".ToUpper())
                            {
                                spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, i].Value = Sum;
                            }
                        }
                    }
                }
            }
            // This step runs for every form type, whether or not a total was recomputed. Any
            // changed cell in a row with a positive ID therefore marks that row, using the same
            // rule as the end-edit handler.
            long Id = 0;
            if (spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, 0].Value != null && spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, 0].Value.ToString() != "")
            {
                Id = Convert.ToInt64(spreadsheetControl1.Document.Worksheets[0].Cells[e.RowIndex, 0].Value.ToString());
            }

            if (Id > 0 && !IDsToUpdate.Contains(Id))
            {
                IDsToUpdate.Add(Id);
            }
        }
        #endregion

        #region Export To Excel
        /// <summary>
        /// Saves the whole workbook shown in the control, including edits not yet written to the
        /// database, to the chosen path. Cancelling the dialog or leaving a blank name writes
        /// nothing.
        /// </summary>
        private void btnExportToExcel_Click(object sender, EventArgs e)
        {
            DevExpress.Spreadsheet.IWorkbook workbook = spreadsheetControl1.Document;
            SaveFileDialog objFileDialog = new SaveFileDialog();
            objFileDialog.FileName = "";
            objFileDialog.Filter = "Excel Files (*.xls;) | *.xls;";
            if (objFileDialog.ShowDialog() == DialogResult.OK)
            {
                if (objFileDialog.FileName.Trim() != "")
                {
                    workbook.SaveDocument(objFileDialog.FileName);
                }
            }
        }
        #endregion

        /// <summary>
        /// Changes only the cell context menu. Clear Contents is removed, and Insert Hyperlink
        /// stays visible but disabled. A picture-insert item starts a new group, followed by Delete
        /// All.
        /// </summary>
        private void spreadsheetControl1_PopupMenuShowing(object sender, DevExpress.XtraSpreadsheet.PopupMenuShowingEventArgs e)
        {
            if (e.MenuType == SpreadsheetMenuType.Cell)
            {
                e.Menu.RemoveMenuItem(DevExpress.XtraSpreadsheet.Commands.SpreadsheetCommandId.FormatClearContentsContextMenuItem);
                e.Menu.DisableMenuItem(DevExpress.XtraSpreadsheet.Commands.SpreadsheetCommandId.InsertHyperlinkContextMenuItem);
                // The control's command factory service builds the built-in InsertPicture command,
                // and the adapter wraps it as a menu item, so it acts like the control's own
                // picture command.
                SpreadsheetMenuItem menuItem1 = (SpreadsheetMenuItem)new DevExpress.XtraSpreadsheet.Menu.SpreadsheetMenuItemCommandWinAdapter(
                   ((ISpreadsheetCommandFactoryService)spreadsheetControl1.GetService(typeof(ISpreadsheetCommandFactoryService))).CreateCommand(DevExpress.XtraSpreadsheet.Commands.SpreadsheetCommandId.InsertPicture)).CreateMenuItem(DevExpress.Utils.Menu.DXMenuItemPriority.Normal);
                menuItem1.BeginGroup = true;
                e.Menu.Items.Add(menuItem1);

                // Delete All is a plain menu item wired to cmnuDeleteAll_Click.
                SpreadsheetMenuItem menuItem2 = new SpreadsheetMenuItem("Delete All", new EventHandler(cmnuDeleteAll_Click));
                e.Menu.Items.Add(menuItem2);

            }
        }
        /// <summary>
        /// After a Yes/No confirmation, deletes every row currently loaded in dataSet.Tables[0]
        /// from the table chosen by FormType, not just the selected cells, and then reloads the
        /// grid.
        /// </summary>
        private void cmnuDeleteAll_Click(object sender, EventArgs e)
        {
            MySqlConnection cn = null;
            try
            {
                if (MessageBox.Show("Are you sure to delete the data?", "", MessageBoxButtons.YesNo) == DialogResult.No)
                {
                    return;
                }

                List<long> ids = new List<long>();
                foreach (DataRow dr in dataSet.Tables[0].Rows)
                {
                    // Column 0 of each loaded row holds its ID; the ?? 0 covers only a null
                    // reference.
                    ids.Add(Convert.ToInt64(dr[0] ?? 0));
                }
                string strQuery = "";
                // 24Q passes all IDs as one comma-separated parameter, matched with MySQL
                // FIND_IN_SET. The other types write the IDs straight into an IN list. For
                // example, IDs 5, 9 and 12 give "ID IN (5,9,12)" and an @ids value of "5,9,12".
                if (FormType == "24Q")
                {
                    strQuery = "DELETE FROM tds_24partymaster WHERE FIND_IN_SET(ID, @ids)";
                }
                else if (FormType == "24Q Deductee")
                {
                    strQuery = string.Format("DELETE FROM tds_24deductee WHERE ID IN ({0})", string.Join(",", ids));
                }
                else if (FormType == "26Q")
                {
                    strQuery = string.Format("DELETE FROM tds_PartyMaster WHERE ID IN ({0})", string.Join(",", ids));
                }
                else if (FormType == "27Q")
                {
                    strQuery = string.Format("DELETE FROM tds_27partymaster WHERE ID IN ({0})", string.Join(",", ids));
                }
                else if (FormType == "27EQ")
                {
                    strQuery = string.Format("DELETE FROM tds_28partymaster WHERE ID IN ({0})", string.Join(",", ids));
                }
                else if (FormType == "Challan")
                {
                    strQuery = string.Format("DELETE FROM tds_challanmaster WHERE ID IN ({0})", string.Join(",", ids));
                }

                // A new connection is opened for each delete and closed in finally, even when the
                // delete or the reload throws.
                cn = new MySqlConnection(ConnectionString);
                cn.Open();
                MySqlCommand cmd = new MySqlCommand(strQuery, cn);
                cmd.CommandType = System.Data.CommandType.Text;
                // The parameter is added for every type but is referenced only by the 24Q query
                // text.
                cmd.Parameters.AddWithValue("@ids", string.Join(",", ids));
                cmd.ExecuteNonQuery();
                MessageBox.Show("Data deleted successfully.");

                // Reloads the grid with the loader for the same FormType so the sheet shows the
                // rows left after the delete.
                if (FormType == "24Q Deductee")
                {
                    LoadData24Deductee();
                }
                else if (FormType == "24Q")
                {
                    LoadData24();
                }
                else if (FormType == "26Q")
                {
                    LoadData();
                }
                else if (FormType == "27Q")
                {
                    LoadData27();
                }
                else if (FormType == "27EQ")
                {
                    LoadData28();
                }
                else if (FormType == "Challan")
                {
                    LoadDataChallan();
                }
                txtSearchValue.Clear();
            }
            catch (Exception ex)
            {
                // Any failure is shown as a message, such as a bad ID, a database error or an
                // error while reloading. If the delete itself fails, the reload and the search-box
                // reset are skipped.
                MessageBox.Show(ex.Message);
            }
            finally
            {
                if (cn != null)
                {
                    cn.Close();
                }
            }
        }
    }
}
