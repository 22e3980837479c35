/*
 * Shows a DataTable in a grid beneath three labels for the TAN, year and quarter, in a maximized,
 * topmost window. All setup happens in the constructor. Besides binding and layout, it moves two
 * values from the first column of rows near the end of the grid into the last column of the row
 * above each one.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Security.Cryptography;

namespace WindowsFormsApplication1
{
    public partial class frm_preview : Form
    {
        /// <summary>
        /// Constructor to set data to form objects
        /// </summary>
        /// <param name="dt">Datatable</param>
        public frm_preview(DataTable dt, String tan, String year, String quarter)
        {
            // The grid and labels exist only after InitializeComponent, so it must run first; a
            // null tan, year or quarter throws on ToUpper.
            InitializeComponent();
            lTANNo.Text = "TAN No  :  " + tan.ToUpper();
            lquarter.Text = "Q       :  " + quarter.ToUpper();
            lyear.Text = "YEAR  :  " + year.ToUpper();
            dataGridView1.DataSource = dt;
            // Indexes count from the end, so the grid needs at least three columns and four rows,
            // or an ArgumentOutOfRangeException is thrown; the last three columns get right
            // alignment.
            dataGridView1.Columns[dataGridView1.ColumnCount - 3].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            dataGridView1.Columns[dataGridView1.ColumnCount - 2].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            dataGridView1.Columns[dataGridView1.ColumnCount - 1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            // With Rows.Count at 10, rows 7 and 6 are right-aligned.
            dataGridView1.Rows[dataGridView1.Rows.Count - 3].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            dataGridView1.Rows[dataGridView1.Rows.Count - 4].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            dataGridView1.Columns[0].Width = 80;
            dataGridView1.Columns[1].Width = 150;
            dataGridView1.Width = 800;
            this.WindowState = FormWindowState.Maximized;
            dataGridView1.Location = new Point(50, 100);
            dataGridView1.Height = 500;
            // Order matters: with Rows.Count at 10, row 8's first cell is copied into row 7's last
            // column and then blanked, and then row 7's first cell is copied into row 6's last
            // column and blanked.
            dataGridView1.Rows[dataGridView1.Rows.Count - 3].Cells[dataGridView1.ColumnCount - 1].Value = dataGridView1.Rows[dataGridView1.Rows.Count - 2].Cells[0].Value;
            dataGridView1.Rows[dataGridView1.Rows.Count - 2].Cells[0].Value = "";
            dataGridView1.Rows[dataGridView1.Rows.Count - 4].Cells[dataGridView1.ColumnCount - 1].Value = dataGridView1.Rows[dataGridView1.Rows.Count - 3].Cells[0].Value;
            dataGridView1.Rows[dataGridView1.Rows.Count - 3].Cells[0].Value = "";
        }

        /// <summary>
        /// The designer wires this to the form's Load event, but it does nothing.
        /// </summary>
        private void Form2_Load(object sender, EventArgs e)
        {
            
        }
    }
}
