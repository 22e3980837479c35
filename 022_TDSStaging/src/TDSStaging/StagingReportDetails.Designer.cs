using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraSpreadsheet;

namespace TDSStaging
{
    public partial class StagingReportDetails
    {
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.splitContainer1 = new SplitContainer();
            this.splitContainer2 = new SplitContainer();
            this.lblMessage = new Label();
            this.lblMessageText = new Label();
            this.lblCount = new Label();
            this.lblCountText = new Label();
            this.label1 = new Label();
            this.cmbSearchBy = new ComboBox();
            this.label2 = new Label();
            this.txtSearchValue = new TextBox();
            this.label3 = new Label();
            this.spreadsheetControl1 = new SpreadsheetControl();
            this.checkBox1 = new CheckBox();
            this.btnPrev = new Button();
            this.lblPagging = new Label();
            this.btnNext = new Button();
            this.btnSave = new Button();
            this.btnExportToExcel = new Button();
            this.btnCancel = new Button();
            this.cmnuBulkUpdate = new ToolStripMenuItem();
            this.cmnuDeleteAll = new ToolStripMenuItem();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            this.SuspendLayout();
            //
            // splitContainer1: summary and search above, sheet and buttons below
            //
            this.splitContainer1.Dock = DockStyle.Fill;
            this.splitContainer1.Orientation = Orientation.Horizontal;
            this.splitContainer1.FixedPanel = FixedPanel.Panel1;
            this.splitContainer1.IsSplitterFixed = true;
            this.splitContainer1.SplitterDistance = 70;
            this.splitContainer1.Panel1.Controls.AddRange(new Control[] { this.lblMessage, this.lblMessageText, this.lblCount, this.lblCountText, this.label1, this.cmbSearchBy, this.label2, this.txtSearchValue, this.label3 });
            this.splitContainer1.Panel2.Controls.Add(this.splitContainer2);
            //
            // splitContainer2: the sheet above, the buttons below
            //
            this.splitContainer2.Dock = DockStyle.Fill;
            this.splitContainer2.Orientation = Orientation.Horizontal;
            this.splitContainer2.FixedPanel = FixedPanel.Panel2;
            this.splitContainer2.IsSplitterFixed = true;
            this.splitContainer2.Panel1.Controls.Add(this.spreadsheetControl1);
            this.splitContainer2.Panel2.Controls.AddRange(new Control[] { this.checkBox1, this.btnPrev, this.lblPagging, this.btnNext, this.btnSave, this.btnExportToExcel, this.btnCancel });
            //
            // summary labels
            //
            this.lblMessage.AutoSize = true;
            this.lblMessage.Location = new Point(12, 10);
            this.lblMessage.Text = "Message :";
            this.lblMessageText.AutoSize = true;
            this.lblMessageText.Font = new Font(this.Font, FontStyle.Bold);
            this.lblMessageText.Location = new Point(90, 10);
            this.lblCount.AutoSize = true;
            this.lblCount.Location = new Point(12, 40);
            this.lblCount.Text = "Records :";
            this.lblCountText.AutoSize = true;
            this.lblCountText.Font = new Font(this.Font, FontStyle.Bold);
            this.lblCountText.Location = new Point(90, 40);
            //
            // search
            //
            this.label1.AutoSize = true;
            this.label1.Location = new Point(500, 10);
            this.label1.Text = "Search By";
            this.cmbSearchBy.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbSearchBy.Location = new Point(590, 6);
            this.cmbSearchBy.Size = new Size(160, 21);
            this.cmbSearchBy.SelectedIndexChanged += new System.EventHandler(this.cmbSearchBy_SelectedIndexChanged);
            this.label2.AutoSize = true;
            this.label2.Location = new Point(770, 10);
            this.label2.Text = "Search Value";
            this.txtSearchValue.Enabled = false;
            this.txtSearchValue.Location = new Point(860, 6);
            this.txtSearchValue.Size = new Size(200, 20);
            this.txtSearchValue.TextChanged += new System.EventHandler(this.txtSearchValue_TextChanged);
            this.label3.AutoSize = true;
            this.label3.ForeColor = Color.DarkGoldenrod;
            this.label3.Location = new Point(500, 40);
            this.label3.Text = "Columns with a yellow header can be corrected; right-click the sheet to delete all rows shown.";
            //
            // spreadsheetControl1
            //
            this.spreadsheetControl1.Dock = DockStyle.Fill;
            this.spreadsheetControl1.CellBeginEdit += new SpreadsheetCellCancelEventHandler(this.spreadsheetControl1_CellBeginEdit);
            this.spreadsheetControl1.CellEndEdit += new SpreadsheetCellValidatingEventHandler(this.spreadsheetControl1_CellEndEdit);
            this.spreadsheetControl1.CellValueChanged += new SpreadsheetCellEventHandler(this.spreadsheetControl1_CellValueChanged);
            this.spreadsheetControl1.PopupMenuShowing += new PopupMenuShowingEventHandler(this.spreadsheetControl1_PopupMenuShowing);
            //
            // buttons
            //
            this.checkBox1.AutoSize = true;
            this.checkBox1.Location = new Point(12, 12);
            this.checkBox1.Text = "Recalculate tax and total";
            this.btnPrev.Location = new Point(220, 8);
            this.btnPrev.Size = new Size(80, 26);
            this.btnPrev.Text = "< Prev";
            this.btnPrev.Click += new System.EventHandler(this.btnPrev_Click);
            this.lblPagging.AutoSize = true;
            this.lblPagging.Location = new Point(310, 14);
            this.btnNext.Location = new Point(560, 8);
            this.btnNext.Size = new Size(80, 26);
            this.btnNext.Text = "Next >";
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            this.btnSave.Location = new Point(680, 8);
            this.btnSave.Size = new Size(90, 26);
            this.btnSave.Text = "Save";
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            this.btnExportToExcel.Location = new Point(780, 8);
            this.btnExportToExcel.Size = new Size(120, 26);
            this.btnExportToExcel.Text = "Export to Excel";
            this.btnExportToExcel.Click += new System.EventHandler(this.btnExportToExcel_Click);
            this.btnCancel.Location = new Point(910, 8);
            this.btnCancel.Size = new Size(90, 26);
            this.btnCancel.Text = "Close";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            //
            // menu items
            //
            this.cmnuBulkUpdate.Text = "Bulk Update";
            this.cmnuDeleteAll.Text = "Delete All";
            this.cmnuDeleteAll.Click += new System.EventHandler(this.cmnuDeleteAll_Click);
            //
            // StagingReportDetails
            //
            this.ClientSize = new Size(1040, 600);
            this.Controls.Add(this.splitContainer1);
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Staging Report Details";
            this.Load += new System.EventHandler(this.StagingReportDetails_Load);
            this.KeyDown += new KeyEventHandler(this.StagingReportDetails_KeyDown);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel2.ResumeLayout(false);
            this.splitContainer2.Panel2.PerformLayout();
            this.splitContainer2.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.splitContainer2.SplitterDistance = this.splitContainer2.Height - 44;
        }
    }
}
