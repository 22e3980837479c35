/*
 * Drives the StagingReportDetails screen against a live MySQL tdsstaging database through its
 * grid, buttons and private handlers. The constructor builds the database once per process by
 * calling a non-public method of the TDS_WindowsService assembly, then empties four staging tables
 * before every test. Each test inserts its own rows with SQL, opens the form for a status,
 * message, count and form kind, and reads or types into cells of the DataGridView found in its
 * control tree. A UI timer answers the message boxes and save dialog that a handler opens, and
 * saves and deletes are checked afterwards by querying the tables.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using MySql.Data.MySqlClient;
using TDSStaging;
using Xunit;

// The staging screen on tdsstaging as 004's import makes it, driven through its sheet as a user would.
// The screen lists every row of a status, so each test starts from empty staging tables; the rows it
// adds carry this test's own TAN, apart from 004's (whose tests look only at their own TAN).
public class StagingReportDetailsTests
{
    const string Db = "tdsstaging";
    const string Server = "server=127.0.0.1;port=3306;uid=root;pwd=YOUR_DB_PASSWORD;";
    static readonly string Conn = Server + "database=" + Db + ";";
    /// <summary>
    /// Static so the database is built once even though xUnit makes a new instance of the class for
    /// each test; xUnit runs one class's tests one after another, so the flag needs no lock.
    /// </summary>
    static bool made;

    public StagingReportDetailsTests()
    {
        if (!made)
        {
            // tdsstaging, its tables and procedures: the first step of 004's import.
            object import = Activator.CreateInstance(Assembly.Load("TDS_WindowsService").GetType("TDS_WindowsService.InsertDataFromExlCSV"), true);
            import.GetType().GetMethod("CreateDatabase", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(import, null);
            // Set only after CreateDatabase returns, so if it throws, this test fails and the next
            // constructor tries again.
            made = true;
        }
        // The four deletes go in one command text; rows left by another test would change which
        // row sits at positions 1 and 2.
        Sql(Conn, "DELETE FROM tds_partymaster; DELETE FROM tds_24partymaster; DELETE FROM tds_24deductee; DELETE FROM tds_challanmaster");
    }

    /// <summary>
    /// Opens a new connection for each call and returns the first column of the first row; INSERT
    /// and DELETE give no row, so their null result is ignored.
    /// </summary>
    static object Sql(string conn, string q)
    {
        using (var c = new MySqlConnection(conn))
        {
            c.Open();
            return new MySqlCommand(q, c).ExecuteScalar();
        }
    }

    /// <summary>
    /// Show followed by one DoEvents lets the form's Load and first paint run, so the sheet is
    /// filled before a test reads it; callers dispose the form with using.
    /// </summary>
    static StagingReportDetails Open(string status, string message, string count, string form)
    {
        var f = new StagingReportDetails(status, Conn, message, count, form);
        f.Show();
        Application.DoEvents();
        return f;
    }

    /// <summary>
    /// Depth-first: returns the control itself when it is a DataGridView, otherwise the first grid
    /// among its children in order, or null when there is none.
    /// </summary>
    static DataGridView Grid(Control c)
    {
        return c as DataGridView ?? c.Controls.Cast<Control>().Select(Grid).FirstOrDefault(g => g != null);
    }

    /// <summary>
    /// Row 0 of the sheet holds the column names as cell values, so data rows start at 1, and First
    /// throws when no header matches. FormattedValue gives the text as displayed, e.g. a stored
    /// 20240315 reads back as 15/03/2024.
    /// </summary>
    static string Cell(Form f, int row, string column)
    {
        DataGridView g = Grid(f);
        int col = Enumerable.Range(0, g.ColumnCount).First(i => Convert.ToString(g[i, 0].Value) == column);
        return Convert.ToString(g[col, row].FormattedValue);
    }

    /// <summary>Types text into a cell of the sheet as a user would; false when the sheet refuses the edit.</summary>
    static bool Edit(Form f, int row, string column, string text)
    {
        DataGridView g = Grid(f);
        int col = Enumerable.Range(0, g.ColumnCount).First(i => Convert.ToString(g[i, 0].Value) == column);
        g.CurrentCell = g[col, row];
        // BeginEdit returns false on a read-only cell, which is how tests tell locked columns from
        // open ones; true selects the old text so the assignment replaces it.
        if (!g.BeginEdit(true)) return false;
        g.EditingControl.Text = text;
        // Committing the edit lets the sheet's own end-edit handlers run, such as the tax
        // recalculation, before DoEvents flushes what they post.
        g.EndEdit();
        Application.DoEvents();
        return true;
    }

    /// <summary>Runs action and answers each message box it shows with its first button (OK or Yes),
    /// and a save dialog by typing fileName into it and pressing Save.</summary>
    static int Answering(Action action, string fileName = null)
    {
        int shown = 0;
        // A Windows Forms timer ticks on the UI thread, and a modal box keeps pumping that
        // thread's messages, so the tick can click it while action is still blocked inside the
        // handler.
        var timer = new Timer { Interval = 100 };
        timer.Tick += (s, e) =>
        {
            // Message boxes are recognised by a type name containing MessageBox, and the leftmost
            // button is taken as the first one.
            foreach (Form box in Application.OpenForms.Cast<Form>().Where(x => x.GetType().Name.Contains("MessageBox")).ToList())
            {
                shown++;
                box.Controls.OfType<Button>().OrderBy(b => b.Left).First().PerformClick();
            }
            // The save dialog is looked for only when fileName is given, as a modal form with a
            // Save button anywhere in its control tree.
            foreach (Form dialog in Application.OpenForms.Cast<Form>().Where(x => fileName != null && x.Modal && AllControls(x).OfType<Button>().Any(b => b.Text == "Save")).ToList())
            {
                shown++;
                AllControls(dialog).OfType<ComboBox>().First(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = fileName; // "File name:"
                AllControls(dialog).OfType<Button>().First(b => b.Text == "Save").PerformClick();
            }
        };
        timer.Start();
        // Stopping in finally keeps a timer left from a failed action from clicking boxes opened
        // by a later test.
        try { action(); } finally { timer.Stop(); }
        // The count lets tests check how many prompts an action raised: one for a save, two for
        // delete-all.
        return shown;
    }

    static void Invoke(Form f, string handler)
    {
        // Calls a private handler by name with the form as sender, as its button or menu would; a
        // misspelt name makes GetMethod return null and the call throw.
        f.GetType().GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(f, new object[] { f, EventArgs.Empty });
    }

    [Fact]
    public void ErrorView_ShowsOnlyRowsOfTheMessage_AndTheirColumnsOpenToEdit()
    {
        // Only Ravi carries Invalid PAN.; Anita has another message and Done has succeeded, so the
        // filtered sheet must show Ravi alone and row 2 must be empty.
        Sql(Conn, "INSERT INTO tds_partymaster (DeducteeName,PAN,Tan,Fyear,PaymentAmount,PaymentDate,Rate,TDS,IsSuccess,IsCompleted,ErrorMsg) VALUES " +
            "('Ravi','ABC12','PNEA12345B',2024,10000,20240315,2,200,0,1,'Invalid PAN.'),('Anita','PQRST5678K','PNEA12345B',2024,500,20240316,1,5,0,1,'Invalid Section.'),('Done','KLMNO4321P','PNEA12345B',2024,1,20240317,1,0,1,1,' ')");
        using (var f = Open("Error", "Invalid PAN.", "1", "26Q"))
        {
            Assert.Equal("Ravi", Cell(f, 1, "DeducteeName"));
            Assert.Equal("15/03/2024", Cell(f, 1, "PaymentDate"));
            Assert.Equal("", Cell(f, 2, "DeducteeName"));
            Assert.False(Edit(f, 1, "TDS", "1"));
            Assert.True(Edit(f, 1, "PAN", "ABCDE1234F"));
        }
    }

    [Fact]
    public void Save_WritesTheCorrectedRowBack_AndQueuesItAgain()
    {
        // Both rows share the message but only Kumar is edited, so Other shows whether save writes
        // back untouched rows.
        Sql(Conn, "INSERT INTO tds_partymaster (DeducteeName,PAN,Tan,Fyear,PaymentAmount,PaymentDate,Rate,TDS,IsSuccess,IsCompleted,ErrorMsg) VALUES " +
            "('Kumar','KLMNO4321P','PNEA12345B',2024,20000,20240401,2,300,0,1,'Short deduction.'),('Other','KLMNO4321Q','PNEA12345B',2024,20000,20240401,2,300,0,1,'Short deduction.')");
        using (var f = Open("Error", "Short deduction.", "2", "26Q"))
        {
            Assert.True(Edit(f, 1, "Rate", "3"));
            // Tax is recalculated from amount and rate: 20000 × 3 / 100 = 600, shown as 600.00 in
            // TotalDeductedAmt.
            Assert.Equal("600", Cell(f, 1, "TDS"));
            Assert.Equal("600.00", Cell(f, 1, "TotalDeductedAmt"));
            Assert.Equal(1, Answering(() => Invoke(f, "btnSave_Click")));
        }
        // The saved row gets the new rate and totals, IsSuccess and IsCompleted back to 0 and
        // IsModified Y, while its PaymentDate stays 20240401.
        Assert.Equal("3.000 600.00 600.00 0 0 Y 20240401", Sql(Conn, "SELECT CONCAT_WS(' ',Rate,TDS,TotalDeductedAmt,IsSuccess,IsCompleted,IsModified,PaymentDate) FROM tds_partymaster WHERE DeducteeName='Kumar'"));
        // Other keeps IsCompleted 1, so save writes only the changed row.
        Assert.Equal("1", Sql(Conn, "SELECT IsCompleted FROM tds_partymaster WHERE DeducteeName='Other'").ToString());
    }

    [Fact]
    public void AmountEdit_FillsAnEmptyTaxCell()
    {
        // TDS starts NULL and the amount at 0, so the tax cell is empty until an amount is typed.
        Sql(Conn, "INSERT INTO tds_partymaster (DeducteeName,PAN,Tan,Fyear,PaymentAmount,PaymentDate,Rate,TDS,IsSuccess,IsCompleted,ErrorMsg) VALUES ('Kumar','KLMNO4321P','PNEA12345B',2024,0,20240401,2,NULL,0,1,'Short deduction.')");
        using (var f = Open("Error", "Short deduction.", "1", "26Q"))
        {
            Assert.True(Edit(f, 1, "PaymentAmount", "10000"));
            // With rate 2, 10000 × 2 / 100 = 200 fills the empty cell.
            Assert.Equal("200", Cell(f, 1, "TDS"));
            Assert.Equal("200.00", Cell(f, 1, "TotalDeductedAmt"));
        }
    }

    [Fact]
    public void DeducteeAndChallanEdits_RecalculateTheirOwnTotals()
    {
        Sql(Conn, "INSERT INTO tds_24deductee (EmployeeName,PAN,Tan,Fyear,DateofPayment,GrossAmount,TDS,Surcharge,ECess,TotalTaxDeducted,IsSuccess,IsCompleted,ErrorMsg) VALUES ('Ravi','ABCDE1234F','PNEA12345B',2024,20240331,90000,9000,0,360,9999,0,1,'Invalid Total Tax Deducted Amount.')");
        // The message 007 writes on a 24Q deductee row whose parts don't add up to the total.
        using (var f = Open("Error", "Invalid Total Tax Deducted Amount.", "1", "24Q Deductee"))
        {
            Assert.True(Edit(f, 1, "TDS", "9100"));
            // The 24Q total is the sum of its parts: 9100 + 0 surcharge + 360 cess = 9460,
            // replacing the stored 9999.
            Assert.Equal("9460.00", Cell(f, 1, "TotalTaxDeducted"));
            Answering(() => Invoke(f, "btnSave_Click"));
        }
        Assert.Equal("9100.00 9460.00 20240331 0", Sql(Conn, "SELECT CONCAT_WS(' ',TDS,TotalTaxDeducted,DateofPayment,IsCompleted) FROM tds_24deductee"));

        Sql(Conn, "INSERT INTO tds_challanmaster (Tan,Fyear,BSRCode,ChallanNo,TotalChallanAmt,Interest,TDS,Excess_Deposit,TotalChallanAmt_IncludingExcess,IsSuccess,IsCompleted,ErrorMsg) VALUES ('PNEA12345B',2024,'0510032','00123',5000,0,5000,100,5100,0,1,'Amount not Valid.')");
        using (var f = Open("Error", "Amount not Valid.", "1", "Challan"))
        {
            Assert.True(Edit(f, 1, "Interest", "50"));
            // Interest is added to the tax: 5000 + 50 = 5050, and adding the 100 excess deposit
            // gives 5150.
            Assert.Equal("5050.00", Cell(f, 1, "TotalChallanAmt"));
            Assert.Equal("5150.00", Cell(f, 1, "TotalChallanAmt_IncludingExcess"));
        }
    }

    [Fact]
    public void NextAndPrev_PageThroughTenThousandRowsAtATime()
    {
        // MariaDB's sequence table seq_1_to_10001 gives one Pending row per number, D1 to D10001,
        // one more than a page holds.
        Sql(Conn, "INSERT INTO tds_partymaster (DeducteeName,Tan,Fyear,PaymentDate,IsSuccess,IsCompleted) SELECT CONCAT('D',seq),'PNEA12345B',2024,20240401,0,0 FROM seq_1_to_10001");
        using (var f = Open("Pending", "", "10001", "26Q"))
        {
            Assert.Equal("D1", Cell(f, 1, "DeducteeName"));
            Invoke(f, "btnNext_Click");
            Assert.Equal("D10001", Cell(f, 1, "DeducteeName"));
            Assert.Equal("", Cell(f, 2, "DeducteeName"));
            Invoke(f, "btnNext_Click");
            // Next on the last page stays there instead of showing an empty page.
            Assert.Equal("D10001", Cell(f, 1, "DeducteeName"));
            Invoke(f, "btnPrev_Click");
            Assert.Equal("D1", Cell(f, 1, "DeducteeName"));
        }
    }

    [Fact]
    public void Search_FiltersTheSheet_AndEmptyTextShowsAllAgain()
    {
        Sql(Conn, "INSERT INTO tds_partymaster (DeducteeName,PAN,Tan,Fyear,PaymentDate,IsSuccess,IsCompleted,ErrorMsg) VALUES ('Ravi','A','PNEA12345B',2024,20240401,0,1,'Invalid PAN.'),('Anita','B','PNEA12345B',2024,20240401,0,1,'Invalid PAN.')");
        using (var f = Open("Error", "Invalid PAN.", "2", "26Q"))
        {
            var by = AllControls(f).OfType<ComboBox>().First();
            by.SelectedItem = "DeducteeName";
            var value = AllControls(f).OfType<TextBox>().First();
            value.Text = "nit";
            Application.DoEvents();
            // The header row stays at row 0 while filtering, and nit matches inside Anita.
            Assert.Equal("DeducteeName", Cell(f, 0, "DeducteeName"));
            Assert.Equal("Anita", Cell(f, 1, "DeducteeName"));
            Assert.Equal("", Cell(f, 2, "DeducteeName"));
            value.Text = "";
            Application.DoEvents();
            // Clearing the text brings back both rows in their first order.
            Assert.Equal("Ravi", Cell(f, 1, "DeducteeName"));
            Assert.Equal("Anita", Cell(f, 2, "DeducteeName"));
        }
    }

    /// <summary>
    /// Flattens the tree depth-first, each control before its children, so nested panels and dialog
    /// parts are searched too.
    /// </summary>
    static Control[] AllControls(Control c)
    {
        return c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(AllControls(x))).ToArray();
    }

    [Fact]
    public void Export_WritesTheSheetAsXls()
    {
        Sql(Conn, "INSERT INTO tds_challanmaster (Tan,Fyear,BSRCode,TDS,IsSuccess,IsCompleted) VALUES ('PNEA12345B',2024,'0510032',5000,1,1)");
        // Deleting first means the read below can only pass on what this export wrote; File.Delete
        // does not throw when the file is missing.
        string file = Path.Combine(Path.GetTempPath(), "tds022_export.xls");
        File.Delete(file);
        using (var f = Open("Succeed", "", "1", "Challan"))
        {
            Answering(() => AllControls(f).OfType<Button>().First(b => b.Text == "Export to Excel").PerformClick(), file);
        }
        using (var fs = File.OpenRead(file))
        {
            var book = new NPOI.HSSF.UserModel.HSSFWorkbook(fs);
            var row0 = book.GetSheetAt(0).GetRow(0);
            var row1 = book.GetSheetAt(0).GetRow(1);
            // Row 0 holds header names and row 1 the data, with Tan in cell 1 and TDS in cell 3.
            Assert.Equal("Tan", row0.GetCell(1).StringCellValue);
            Assert.Equal("PNEA12345B", row1.GetCell(1).StringCellValue);
            // TDS is written as a numeric cell, not text.
            Assert.Equal(5000, row1.GetCell(3).NumericCellValue);
        }
    }

    [Fact]
    public void DeleteAll_RemovesTheRowsOfThePage_For24QToo()
    {
        // Two succeeded rows and one pending row; the screen opened for Succeed shows only the
        // first two.
        Sql(Conn, "INSERT INTO tds_24partymaster (EmployeeName,PAN,Tan,Fyear,IsSuccess,IsCompleted) VALUES ('Ravi','A','PNEA12345B',2024,1,1),('Anita','B','PNEA12345B',2024,1,1),('Kept','C','PNEA12345B',2024,0,0)");
        using (var f = Open("Succeed", "", "2", "24Q"))
        {
            Assert.Equal(2, Answering(() => Invoke(f, "cmnuDeleteAll_Click")));
            Assert.Equal("", Convert.ToString(Grid(f)[1, 1].Value)); // the deleted rows leave the sheet
        }
        // Only the pending row is left, so delete-all removed the page's rows and nothing of
        // another status.
        Assert.Equal("Kept", Sql(Conn, "SELECT GROUP_CONCAT(EmployeeName) FROM tds_24partymaster"));
    }

    [Fact]
    public void Escape_ClosesTheScreen()
    {
        using (var f = Open("Pending", "", "0", "26Q"))
        {
            // OnKeyDown is called directly with Escape; closing hides the form, so Visible reads
            // false.
            f.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(f, new object[] { new KeyEventArgs(Keys.Escape) });
            Assert.False(f.Visible);
        }
    }
}
