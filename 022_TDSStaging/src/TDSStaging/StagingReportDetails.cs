/*
 * Declares a Windows Forms window holding a DevExpress spreadsheet control, search inputs, paging,
 * save and export buttons, and labels for a message and a count. The second constructor runs the
 * designer setup and then copies five caller-supplied strings into fields; the parameterless one
 * only runs the setup.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using DevExpress.Spreadsheet;
using DevExpress.XtraSpreadsheet;
using DevExpress.XtraSpreadsheet.Services;
using WebPDFDoc;

namespace TDSStaging
{
    public partial class StagingReportDetails : Form
    {
        /// <summary>
        /// Starts null, so any code that reads it must check for that until a data set is assigned.
        /// </summary>
        DataSet dataSet = null;
        string ConnectionString = string.Empty;
        string Status = string.Empty;
        string Message = string.Empty;
        string Count = string.Empty;
        string FormType = string.Empty;
        long StartRecord = 0;
        /// <summary>
        /// Both lists are created empty with the form, so they are never null.
        /// </summary>
        List<long> IDsToUpdate = new List<long>();
        List<long> FilterIDs = new List<long>();

        IContainer components;
        SplitContainer splitContainer1;
        SplitContainer splitContainer2;
        Button btnSave;
        Button btnCancel;
        Label lblCount;
        Label lblMessage;
        Label lblCountText;
        Label lblMessageText;
        ToolStripMenuItem cmnuBulkUpdate;
        ToolStripMenuItem cmnuDeleteAll;
        Label label1;
        Label label2;
        ComboBox cmbSearchBy;
        TextBox txtSearchValue;
        Label label3;
        SpreadsheetControl spreadsheetControl1;
        Button btnExportToExcel;
        Button btnNext;
        Button btnPrev;
        Label lblPagging;
        CheckBox checkBox1;

        public StagingReportDetails()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Status comes before connectionString here, unlike the field order, so positional callers
        /// must follow this parameter order.
        /// </summary>
        public StagingReportDetails(string status, string connectionString, string message, string count, string formtype)
        {
            InitializeComponent();
            ConnectionString = connectionString;
            Status = status;
            Message = message;
            Count = count;
            FormType = formtype;
        }

    }
}
