/*
 * Steps a 10000-row window, held in StartRecord, forward or back through the records, then reloads
 * the sheet through the loader that matches FormType.
 */
using System;
using System.Windows.Forms;

namespace TDSStaging
{
    public partial class StagingReportDetails : Form
    {
        /// <summary>The next 10000 rows, while any are left of the count.</summary>
        private void btnNext_Click(object sender, EventArgs e)
        {
            // This stops at the last window. With a count of 25000 and StartRecord at 20000, 30000
            // is not below 25000, so nothing reloads.
            if (StartRecord + 10000 >= Convert.ToInt64(lblCountText.Text))
                return;
            StartRecord += 10000;
            LoadPage();
        }

        private void btnPrev_Click(object sender, EventArgs e)
        {
            if (StartRecord == 0)
                return;
            // Clamping keeps the start at zero or above.
            StartRecord = Math.Max(0, StartRecord - 10000);
            LoadPage();
        }

        private void LoadPage()
        {
            // A FormType that matches none of these loads nothing.
            if (FormType == "24Q") LoadData24();
            else if (FormType == "24Q Deductee") LoadData24Deductee();
            else if (FormType == "26Q") LoadData();
            else if (FormType == "27Q") LoadData27();
            else if (FormType == "27EQ") LoadData28();
            else if (FormType == "Challan") LoadDataChallan();
        }
    }
}
