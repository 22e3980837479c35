using System.Data;
using System.Linq;
using ServiceUtility.Services;
using Xunit;

namespace ServiceUtility.Tests
{
    public class SalaryServiceTests
    {
        private readonly SalaryService service = new SalaryService();

        // Input tables as the company database holds them: one salary head (37) per employee,
        // paid in April only, plus a Chapter VI-A (80C, head 172) amount.
        private static DataSet Employees(params (double serial, string sex, double salary, double viaOld)[] emps)
        {
            var ds = new DataSet();
            var mst = ds.Tables.Add("mstemployee");
            mst.Columns.Add("SerialNo", typeof(double));
            mst.Columns.Add("strSex");
            var heads = ds.Tables.Add("monthlyheads");
            heads.Columns.Add("AssesseeID", typeof(double));
            heads.Columns.Add("HeadId", typeof(double));
            heads.Columns.Add("Apr", typeof(double));
            heads.Columns.Add("Taxable", typeof(double));
            foreach (var e in emps)
            {
                mst.Rows.Add(e.serial, e.sex);
                heads.Rows.Add(e.serial, 37, e.salary, 0);
                heads.Rows.Add(e.serial, 172, 0, e.viaOld);
            }
            return ds;
        }

        private static DataRow Row(DataSet ds, string table, double serial, string key) =>
            ds.Tables[table].Rows.Cast<DataRow>().Single(r => (double)r[key] == serial);

        [Fact]
        public void CalculateSalary_PicksTheCheaperRegimePerEmployee()
        {
            var result = service.CalculateSalary(Employees((1, "MALE", 1200000, 150000), (2, "Female", 1200000, 400000)), 2024);

            Assert.Equal(2, result.Tables["form24deductee"].Rows.Count);
            // 1: new regime 1125000 taxable -> 68750 + 4% cess = 71500; old would be 117000.
            var tax1 = Row(result, "employeetaxinformation", 1, "EmployeeId");
            Assert.Equal("Y", tax1["RegimeStatus"]);
            Assert.Equal(68750d, tax1["TotalTax"]);
            Assert.Equal(71500d, Row(result, "form24deductee", 1, "SerialNo")["NetTaxPayble"]);
            Assert.Equal(75000d, Row(result, "form24deductee", 1, "SerialNo")["Deduction16"]);
            // 2: old regime 750000 taxable -> 62500 + 2500 cess = 65000, cheaper than 71500.
            var tax2 = Row(result, "employeetaxinformation", 2, "EmployeeId");
            Assert.Equal("N", tax2["RegimeStatus"]);
            Assert.Equal(750000d, tax2["TaxableIncome"]);
            Assert.Equal(65000d, Row(result, "form24deductee", 2, "SerialNo")["NetTaxPayble"]);
            Assert.Equal(400000d, Row(result, "form24deductee", 2, "SerialNo")["TotalDedVIA"]);
            Assert.Equal(400000d, Row(result, "form24deductee", 2, "SerialNo")["OtherVIA"]);
        }

        [Fact]
        public void CalculateSalary_TakesTheSeniorSlabsFromSeniorCitiz()
        {
            // As ParseSalary stores them: gender in strSex, "Y" (senior) or "O" (very senior) in SeniorCitiz.
            var ds = Employees((1, "MALE", 1200000, 400000), (2, "MALE", 1200000, 400000));
            ds.Tables["mstemployee"].Columns.Add("SeniorCitiz");
            ds.Tables["mstemployee"].Rows[0]["SeniorCitiz"] = "Y";
            ds.Tables["mstemployee"].Rows[1]["SeniorCitiz"] = "O";
            var result = service.CalculateSalary(ds, 2024);
            // Old regime, 750000 taxable: 60000 + 2400 cess for a senior, 50000 + 2000 for a very senior.
            Assert.Equal(62400d, Row(result, "form24deductee", 1, "SerialNo")["NetTaxPayble"]);
            Assert.Equal(52000d, Row(result, "form24deductee", 2, "SerialNo")["NetTaxPayble"]);
        }

        [Fact]
        public void CalculateSalary_AddsTheSalaryFromAPreviousEmployer()
        {
            var ds = Employees((1, "MALE", 1200000, 0));
            var pre = ds.Tables.Add("presaltds");
            pre.Columns.Add("Accesseeid", typeof(double));
            pre.Columns.Add("Salary", typeof(double));
            pre.Rows.Add(1, 300000);
            // New regime, 1500000 - 75000 = 1425000 taxable: 20000 + 30000 + 30000 + 45000.
            var tax = Row(service.CalculateSalary(ds, 2024), "employeetaxinformation", 1, "EmployeeId");
            Assert.Equal(1425000d, tax["TaxableIncome"]);
            Assert.Equal(125000d, tax["TotalTax"]);
        }

        [Fact]
        public void CalculateSalary_NewRegimeRebateHasMarginalRelief()
        {
            // 785000 - 75000 = 710000 taxable: tax 21000, rebate 11000 keeps tax at the 10000 excess.
            var result = service.CalculateSalary(Employees((1, "MALE", 785000, 0)), 2024);
            var row = Row(result, "form24deductee", 1, "SerialNo");
            Assert.Equal(11000d, row["Rebate87A"]);
            Assert.Equal(10400d, row["NetTaxPayble"]);
        }

        [Theory]
        [InlineData(1000000, "MALE", 2024, 112500)]   // general slabs
        [InlineData(1000000, "S", 2024, 110000)]      // senior: 300000 exempt
        [InlineData(1000000, "O", 2024, 100000)]      // very senior: 500000 exempt
        [InlineData(1200000, "F", 2018, 172500)]      // 2018 general slabs under "F"
        [InlineData(1200000, "MALE", 2018, 172500)]
        [InlineData(512345, "W", 2022, 14970)]        // before 2023 income rounds to tens: 512350
        [InlineData(200000, "G", 2024, 0)]
        public void OldRegimeSlabs(double income, string status, int year, double tax)
        {
            Assert.Equal(tax, service.getIncomeTax(income, 0, status, year, false, true));
        }

        [Theory]
        [InlineData(1000000, 2025, 40000)]
        [InlineData(1000000, 2024, 50000)]
        [InlineData(1000000, 2023, 60000)]
        [InlineData(800000, 2022, 45000)]
        [InlineData(800000, 2020, 0)]                 // no new regime before 2021
        public void NewRegimeSlabs(double income, int year, double tax)
        {
            Assert.Equal(tax, service.getIncomeTaxFlat(income, 0, "G", year, true, true));
            // The old-regime entry hands a new-regime request on to the same slabs.
            if (year >= 2021) Assert.Equal(tax, service.getIncomeTax(income, 0, "G", year, true, true));
        }

        [Theory]
        [InlineData(5000000, false, 0)]               // no surcharge up to 50 lakh
        [InlineData(5010000, false, 7000)]            // marginal relief: 10% would be 131550
        [InlineData(6000000, false, 161250)]          // full 10% once relief no longer bites
        [InlineData(5010000, true, 7000)]             // new regime relief base 1190000
        [InlineData(10010000, false, 288250)]         // 15% band, relief against 1 crore
        [InlineData(5010000, true, 7000, 2025)]       // FY 2025 new regime: tax 1080000 at 50 lakh
        [InlineData(10010000, true, 265000, 2025)]    // 2838000 at 1 crore
        [InlineData(20010000, true, 844000, 2025)]    // 6417000 at 2 crore
        public void SurchargeWithMarginalRelief(double income, bool newRegime, double surcharge, int year = 2024)
        {
            Assert.Equal(surcharge, service.CalculateSurcharge(income, 0, "MALE", year, false, true, newRegime));
        }
    }
}
