/*
 * Checks SalaryService.ParseSalary, which reads an import sheet for the year 2024 and returns a
 * DataSet, optionally merged with an existing one. Sheet lays out each test's grid of head rows
 * and data rows. Each test calls ParseSalary once and asserts on the returned tables. errors holds
 * rejected cells; mstemployee and mstemployeeext hold the people; monthlyheads and monthlydedhead
 * hold the amounts; customizehead, hramonthly and hralldetail hold the special columns. Head finds
 * the one row of an employee serial and head in a returned table.
 */
using System.Data;
using System.Linq;
using ServiceUtility.Services;
using Xunit;

namespace ServiceUtility.Tests
{
    public class ParseSalaryTests
    {
        private readonly SalaryService service = new SalaryService();

        // An import sheet: rows 0-2 give each amount column's parent head, head and name; column 9
        // holds the row's deduction limit text; data rows follow.
        private static DataTable Sheet(string[][] heads, params string[][] rows)
        {
            var dt = new DataTable();
            // Ten fixed columns (0-9) come first, then one column per head triple, so a sheet with
            // three heads has 13 columns, c0 to c12.
            for (int c = 0; c < 10 + heads.Length; c++) dt.Columns.Add("c" + c);
            for (int h = 0; h < 3; h++)
                dt.Rows.Add(new object[10].Concat(heads.Select(x => (object)x[h])).ToArray());
            // The leading empty cell shifts every data row right by one: name in column 1, code in
            // 2, PAN in 3, gender in 4, joining date in 5, DOB in 7, month in 8, limit in 9 and
            // amounts from 10. Cells past the end of a short row stay empty.
            foreach (var r in rows) dt.Rows.Add(new object[] { "" }.Concat(r).ToArray());
            return dt;
        }

        /// <summary>
        /// Built into a sheet, these fill amount columns 10, 11 and 12: Basic Salary as head 37,
        /// 80C as head 172, and Special Allowance as head 96 under parent 28.
        /// </summary>
        private static readonly string[][] SalaryAnd80C =
        {
            new[] { "27", "37", "Basic Salary" },
            new[] { "11", "172", "80C" },
            new[] { "28", "96", "Special Allowance" },
        };

        /// <summary>
        /// Single also asserts there is exactly one row for that employee and head; the double
        /// casts expect both key columns to be typed double.
        /// </summary>
        private static DataRow Head(DataSet ds, string table, double serial, double head) =>
            ds.Tables[table].Rows.Cast<DataRow>().Single(r => (double)r["AssesseeID"] == serial && (double)r["HeadId"] == head);

        [Fact]
        public void ParseSalary_MergesTheSheetIntoTheExistingEmployees()
        {
            var existing = new DataSet();
            var mst = existing.Tables.Add("mstemployee");
            mst.Columns.Add("SerialNo", typeof(double));
            mst.Columns.Add("strPAN");
            mst.Columns.Add("strEmpName");
            // Asha, serial 5, is already on file with the PAN that her sheet row repeats.
            mst.Rows.Add(5, "ABCPR1234K", "Asha Rao");
            // Asha's Basic Salary was uploaded before at 40000 a month; this sheet uploads it again.
            var heads = existing.Tables.Add("monthlyheads");
            foreach (var c in "AssesseeID HeadId Apr May Jun Jul Aug Sep Oct Nov Decc Jan Feb Mar Tot Taxable".Split(' ')) heads.Columns.Add(c, typeof(double));
            // AssesseeID 5, head 37, twelve months of 40000, then Tot and Taxable of 480000 each.
            heads.Rows.Add(new object[] { 5, 37 }.Concat(Enumerable.Repeat((object)40000, 12)).Concat(new object[] { 480000, 480000 }).ToArray());

            // Asha's 80C limit is written as "80C = 150000"; Vikram has an ALL MONTHS row and then
            // a MAY row, which must end up as one employee.
            var sheet = Sheet(SalaryAnd80C,
                new[] { "Asha Rao", "E01", "ABCPR1234K", "W", "", "", "15/08/1985", "ALL MONTHS", "80C = 150000", "50000", "20000", "" },
                new[] { "Vikram Sen", "E02", "BCDPS2345L", "S", "", "", "01/01/1960", "ALL MONTHS", "", "90000", "", "5000" },
                new[] { "Vikram Sen", "E02", "BCDPS2345L", "S", "", "", "01/01/1960", "MAY", "", "100000", "", "" });

            var result = service.ParseSalary(sheet, existing, 2024);

            Assert.Empty(result.Tables["errors"].Rows);
            // ToDictionary throws on a repeated name, so this also checks that Vikram's two rows
            // gave a single employee row.
            var employees = result.Tables["mstemployee"].Rows.Cast<DataRow>().ToDictionary(r => (string)r["strEmpName"]);
            Assert.Equal(5d, employees["Asha Rao"]["SerialNo"]);
            // The new employee is numbered after the existing serial 5.
            Assert.Equal(6d, employees["Vikram Sen"]["SerialNo"]);
            Assert.Equal("Y", employees["Vikram Sen"]["SeniorCitiz"]);
            // The birth date 01/01/1960 is stored as the number 19600101: year, month, day.
            Assert.Equal(19600101d, employees["Vikram Sen"]["dtpDOB"]);
            // 12 x 50000 = 600000: the sheet replaces Asha's earlier 40000 months instead of
            // adding to them, which would give 1080000.
            Assert.Equal("600000 600000", $"{Head(result, "monthlyheads", 5, 37)["Tot"]} {Head(result, "monthlyheads", 5, 37)["Taxable"]}");
            // His MAY row changes May alone: 11 x 90000 + 100000.
            var vikram = Head(result, "monthlyheads", 6, 37);
            Assert.Equal("90000 100000 90000 1090000", $"{vikram["Apr"]} {vikram["May"]} {vikram["Jun"]} {vikram["Tot"]}");
            // The employee code is stored in mstemployeeext under the same serial.
            Assert.Equal("E02", result.Tables["mstemployeeext"].Rows.Cast<DataRow>().Single(r => (double)r["SerialNo"] == 6)["EmployeeCode"]);
        }

        [Fact]
        public void ParseSalary_StoresGenderMAsMaleAndFAsFemale()
        {
            var sheet = Sheet(SalaryAnd80C,
                new[] { "Ravi Kumar", "E03", "CDEPK3456M", "M", "", "", "", "ALL MONTHS", "", "50000", "", "" },
                new[] { "Asha Rao", "E01", "ABCPR1234K", "F", "", "", "", "ALL MONTHS", "", "50000", "", "" });

            // null is accepted in place of an existing DataSet.
            var employees = service.ParseSalary(sheet, null, 2024).Tables["mstemployee"].Rows.Cast<DataRow>();

            // An empty strSex would give no slab and no old-regime tax in CalculateSalary.
            Assert.Equal(new[] { "MALE N", "FEMALE N" }, employees.Select(r => $"{r["strSex"]} {r["SeniorCitiz"]}").ToArray());
        }

        [Fact]
        public void ParseSalary_CapsDeductionsAndNumbersCustomHeadsFrom401()
        {
            var sheet = Sheet(SalaryAnd80C,
                new[] { "Asha Rao", "E01", "ABCPR1234K", "W", "", "", "", "ALL MONTHS", "150000", "50000", "20000", "3000" });

            // With no existing employees, Asha gets serial 1, which the lookups below use.
            var result = service.ParseSalary(sheet, null, 2024);

            // 12 x 20000 = 240000 claimed under 80C, of which 150000 is allowed.
            var ded = Head(result, "monthlydedhead", 1, 172);
            Assert.Equal(150000d, ded["Taxable"]);
            // Tot keeps the full claim, while Taxable holds the capped amount.
            Assert.Equal(240000d, ded["Tot"]);
            var custom = result.Tables["customizehead"].Rows.Cast<DataRow>().Single();
            // The Special Allowance column becomes the first custom head, 401, and its ParentID is
            // the column's head id, 96, not the 28 of the head row above it.
            Assert.Equal(401d, custom["HeadID"]);
            Assert.Equal(96d, custom["ParentID"]);
            // 12 x 3000 = 36000 is stored under the new head id 401 rather than 96.
            Assert.Equal(36000d, Head(result, "monthlyheads", 1, 401)["Tot"]);
        }

        [Fact]
        public void ParseSalary_PutsTheHraReceivedAloneInTheMonthlyHead()
        {
            // All three columns carry head 66: the landlord name lands in column 10, the HRA
            // received in 11 and the rent paid in 12.
            var hra = new[]
            {
                new[] { "28", "66", "Landlord Name" },
                new[] { "28", "66", "House Rent Allowance" },
                new[] { "28", "66", "RentPaid - House Rent Allowance" },
            };
            // Asha already has a landlord record; Ravi's comes from the sheet.
            var existing = new DataSet();
            existing.Tables.Add("mstemployee").Columns.AddRange(new[] { new DataColumn("SerialNo", typeof(double)), new DataColumn("strPAN"), new DataColumn("strEmpName") });
            existing.Tables["mstemployee"].Rows.Add(5, "ABCPR1234K", "Asha Rao");
            // With this hralldetail row present, Asha's blank landlord cell still yields no error.
            existing.Tables.Add("hralldetail").Columns.Add("Empid", typeof(double));
            existing.Tables["hralldetail"].Rows.Add(5);
            var sheet = Sheet(hra,
                new[] { "Asha Rao", "E01", "ABCPR1234K", "W", "", "", "", "ALL MONTHS", "", "", "20000", "25000" },
                new[] { "Ravi Kumar", "E03", "CDEPK3456M", "G", "", "", "", "ALL MONTHS", "", "K Mehta", "20000", "25000" });

            var result = service.ParseSalary(sheet, existing, 2024);

            Assert.Empty(result.Tables["errors"].Rows);
            // The rent paid goes to hramonthly alone; the allowance is 12 x 20000.
            var heads = new[] { 5d, 6d }.Select(e => Head(result, "monthlyheads", e, 66)).Select(h => $"{h["Apr"]} {h["Tot"]} {h["Taxable"]}");
            Assert.Equal(new[] { "20000 240000 240000", "20000 240000 240000" }, heads);
            // AprRec takes the 20000 received and AprUtil the 25000 rent paid.
            var month = result.Tables["hramonthly"].Rows[0];
            Assert.Equal("20000 25000", $"{month["AprRec"]} {month["AprUtil"]}");
            // Ravi, new as serial 6, gets a landlord row named from his sheet cell.
            Assert.Equal("K Mehta", result.Tables["hralldetail"].Rows.Cast<DataRow>().Single(r => (double)r["Empid"] == 6)["Name"]);
        }

        [Fact]
        public void ParseSalary_ReportsBadCellsAndStoresNoRowAfterAnError()
        {
            // 15 blank heads after Basic Salary put 80C in column 26, spreadsheet letter AA.
            var heads = SalaryAnd80C.Take(1).Concat(Enumerable.Repeat(new[] { "", "", "" }, 15)).Concat(SalaryAnd80C.Skip(1)).ToArray();
            // Row moves each value after the first ten past the 15 blank columns, so Basic Salary
            // stays at column 10 and 80C lands at 26.
            string[] Row(params string[] r) => r.Take(10).Concat(Enumerable.Repeat("", 15)).Concat(r.Skip(10)).ToArray();
            var sheet = Sheet(heads,
                Row("Ravi Kumar", "E03", "CDEPK3456M", "G", "", "", "", "MAY", "", "40000", "1000", ""),
                Row("Asha Rao", "E01", "", "x", "15/06/2024", "", "", "ALL MONTHS", "", "50000", "", ""),
                Row("Vikram Sen", "E02", "BCDPS2345L", "S", "10/10/2024", "", "", "SEPTEMBER", "", "90000", "", ""));

            var result = service.ParseSalary(sheet, null, 2024);

            var errors = result.Tables["errors"].Rows.Cast<DataRow>()
                .Select(r => $"{r["RowNumber"]} {r["ColumnNumber"]} {r["Message"]}").ToArray();
            // RowNumber is one-based and counts the three head rows, so the first data row is 4.
            // ColumnNumber is the column index as a spreadsheet letter: 3 = D, 4 = E, 8 = I.
            Assert.Equal(new[]
            {
                "4 AA Please provide Limit for Deduction 80D", // no limit text in column J
                "5 D Please Fill PAN.",
                "5 E Invalid value in Employee Gender.",
                "5 I Please select correct month",            // joined after 1 April
                "6 I Please select correct month",            // September is before joining
            }, errors);
            // Only Ravi, from the first row, reaches mstemployee; the two later rows are not
            // stored.
            Assert.Equal("Ravi Kumar", result.Tables["mstemployee"].Rows.Cast<DataRow>().Single()["strEmpName"]);
        }

        [Fact]
        public void ParseSalary_ReportsAnAmountThatIsNotANumber()
        {
            var sheet = Sheet(SalaryAnd80C,
                new[] { "Asha Rao", "E01", "ABCPR1234K", "W", "", "", "", "ALL MONTHS", "150000", "5O000", "20000", "" });

            var result = service.ParseSalary(sheet, null, 2024);

            Assert.NotEmpty(result.Tables["errors"].Rows);
        }
    }
}
