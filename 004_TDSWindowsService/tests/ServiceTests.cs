/*
 * Runs the staging service's two jobs by reflection, as StagingService's timer does, against a
 * local MySQL server. InsertDataFromExlCSV.InsertData imports files from the Staging folders into
 * the tdsstaging database, and InsertDataInSFT.UploadData pushes staged rows into a company
 * database. The constructor does its setup once per test run: a config file beside the start-up
 * program, a company database and the staging database. Import tests write a CSV or a generated
 * .xlsx into an emptied folder, run InsertData, and check which files moved to the Complete or
 * Failed folder and what rows were staged. Push tests insert staging rows directly and check
 * IsSuccess, ErrorMsg and the company tables. The last tests cover the timer's start, stop and
 * reentry, and the installer. Parallel runs are turned off for the assembly because every test
 * shares one server and one folder tree.
 */
using System;
using System.Configuration.Install;
using System.Data;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Reflection;
using System.ServiceProcess;
using System.Threading;
using System.Threading.Tasks;
using MySql.Data.MySqlClient;
using TDS_WindowsService;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace TDS_WindowsServiceTests
{
    /// <summary>
    /// The service's jobs against the MariaDB here: staging rows carry the TAN of a company made
    /// for these tests (tdscomp_t004), so other parts' rows in tdsstaging are not asserted on.
    /// </summary>
    public class ServiceTests
    {
        /// <summary>
        /// Every staged row carries this TAN, and every query filters on it, so rows of other TANs
        /// in the shared staging tables never affect the asserts.
        /// </summary>
        const string Tan = "TSTS04004T";
        /// <summary>
        /// The part after "tdscomp", "_t004", becomes the OrgCode of the mstcompany row that
        /// MakeCompany inserts.
        /// </summary>
        const string Company = "tdscomp_t004";
        /// <summary>
        /// Holds no database name. Run and Query append "Database=…;" when they are given one.
        /// </summary>
        const string Server = "Server=127.0.0.1;Port=3306;UID=root;Password=YOUR_DB_PASSWORD;";
        static readonly string Base = AppDomain.CurrentDomain.BaseDirectory;
        /// <summary>
        /// The 26Q column list; an asterisk marks a required column. The 27Q test reuses its first
        /// 17 columns, up to TotalDeductedAmt.
        /// </summary>
        static readonly string Header = "DeducteeCode,DeducteeName*,VendorID,Section*,PAN*,DocumentNo*,LowerDeductionFlag,CertificateNo,Tan*,Fyear*,PaymentAmount*,PaymentDate*,Rate*,TDS*,Surcharge,Cess,TotalDeductedAmt,IsTransporter(InCase194C),IsRentOnMachinery(InCase194I),IsFeeForTechnicalServices(InCase194J),IsModified,ChallanNo,BSRCode,ChallanDate";
        /// <summary>
        /// Staged24Q fills only the first eight columns and the last two, DocumentNo and
        /// IsModified, and leaves the rest empty.
        /// </summary>
        static readonly string[] Header24Q = "Employee Name*,PAN*,Senior Citizen Status,TAN*,Fyear*,Date of Joining,Date of Leaving,Salary received by current employer (Annual)*,Salary received by previous employer,Value of perquisites,Profit in lieu of salary,House rent allowance,LTA,Gratuity,Pension,Leave encashment,Amount of any other exemption u/s 10,Standard deduction,Entertainment allowance,Professional tax,Income From House Property,Income from Business & Profession,Income From Capital Gain,Income From other Sources,Gross Deduction Amount(80C),Deductible Amount(80C),Gross Deduction Amount(80CCC),Deductible Amount(80CCC),Gross Deduction Amount(80CCD),Deductible Amount(80CCD),Gross Deduction Amount(80CCD 1B),Deductible Amount(80CCD 1B),Gross Deduction Amount(80CCD 2),Deductible Amount(80CCD 2),Gross Deduction Amount(80D),Deductible Amount(80D),Gross Deduction Amount(80E),Deductible Amount(80E),Gross Deduction Amount(80G),Qualifying Amount(80G),Deductible Amount(80G),Gross Deduction Amount(80TTA),Qualifying Amount(80TTA),Deductible Amount(80TTA),Other Deductions under Chapter  VIA,Qualifying Other Deductions under Chapter  VIA,Deductible Other Deductions under Chapter  VIA,Total Taxable Income*,Income Tax regime (Y/N),Income Tax,Rebate 87A,Surcharge,Cess,Relife U/S 89,Net Income Tax,TDS from prev employer,Whether rent paid exceeds 1 lakhs(Y/N),Total no of PAN of Landlord,Landlord 1,Landlord PAN 1,Landlord 2,Landlord PAN 2,Landlord 3,Landlord PAN 3,Landlord 4,Landlord PAN 4,Whether interest paid to lender(Y/N),Total no of PAN of Lender,Lender 1,Lender PAN 1,Lender 2,Lender PAN 2,Lender 3,Lender PAN 3,Lender 4,Lender PAN 4,Whether contributions paid by the trustees(Y/N),Name of the superannuation fund,From Date of contribution,To Date of contribution,Amount of contribution repaid,Average rate of deduction of tax,Amount of tax deducted on repayment,Gross total income including contribution,DocumentNo*,IsModified".Split(',');
        /// <summary>
        /// xUnit builds a new instance for every test, so this static flag makes the setup run
        /// once. It is set only at the end, so a setup that throws is retried by the next test.
        /// </summary>
        static bool ready;

        public ServiceTests()
        {
            if (ready) return;
            // 007 finds the server through Config\Config.xml beside the start-up program.
            string config = Path.Combine(System.Windows.Forms.Application.StartupPath, "Config", "Config.xml");
            // The file is copied only when it is missing, so an existing config at the start-up
            // path is kept.
            if (!File.Exists(config))
            {
                Directory.CreateDirectory(Path.GetDirectoryName(config));
                File.Copy(Path.Combine(Base, "Config", "Config.xml"), config);
            }
            // The company is made before CreateDatabase, which builds tdsstaging's tables and
            // procedures.
            MakeCompany(Company, Tan);
            // tdsstaging, its tables and procedures: the import's first step.
            Call("InsertDataFromExlCSV", "CreateDatabase");
            ready = true;
        }

        /// <summary>A tdsmain.mstcompany row for tan (tdsmain made with 019's server setup) and the company database made with 010's schema code (CreateTableforTdsmain, UpdateTableNew).</summary>
        static void MakeCompany(string database, string tan)
        {
            // Module1 is found by its simple name among all types of ImportSingleUser, whether
            // public or not. First throws if there is none.
            Type module = Assembly.Load("ImportSingleUser").GetTypes().First(t => t.Name == "Module1");
            // Covers both public and non-public statics, because the fields and methods reached
            // here are not all public.
            const BindingFlags any = BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;
            // tdsmain as the server makes it when it starts (Module1 is internal to it).
            Type server = typeof(GalroDor.Form1).Assembly.GetType("GalroDor.Module1");
            // The port comes from the server's own Getportno. It must be set before Database_Setup
            // opens a connection.
            server.GetField("Glb_SQLPortNo", any).SetValue(null, server.GetMethod("Getportno", any).Invoke(null, null));
            server.GetField("Glb_IsMyISAM", any).SetValue(null, true);
            var setup = new GalroDor.clsDALC.Database_Setup();
            // CheckTDSMain must succeed before CreateTables, which builds tdsmain's tables from
            // the XML that createTDSXML returns.
            Assert.True(setup.CheckTDSMain("tdsmain", "", ""));
            setup.CreateTables((string)server.GetMethod("createTDSXML", any).Invoke(null, null), "tdsmain");
            // The company database is dropped and recreated, and its mstcompany row replaced, so
            // each run starts from an empty schema. For "tdscomp_t004" the OrgCode is "_t004".
            Run("", "DROP DATABASE IF EXISTS " + database, "CREATE DATABASE " + database,
                "DELETE FROM tdsmain.mstcompany WHERE TANNo = '" + tan + "'",
                "INSERT INTO tdsmain.mstcompany (id, OrgCode, TANNo, FinancialYear, IsCompDel) VALUES (0, '" + database.Substring("tdscomp".Length) + "', '" + tan + "', 2024, 0)");
            // These globals are read by the schema calls below. Port 3306 matches Server.
            module.GetField("Glb_TDSType", any).SetValue(null, "MULTIUSER");
            module.GetField("Glb_Portno", any).SetValue(null, "3306");
            // Both schema calls use financial year 2024, the same year as the mstcompany row.
            module.GetMethod("CreateTableforTdsmain", any).Invoke(null, new object[] { database, 2024 });
            module.GetMethod("UpdateTableNew", any).Invoke(null, new object[] { database, 2024 });
        }

        [Fact]
        public void ImportStagesGoodFilesAndSetsAsideFailedOnes()
        {
            // Empty folder, empty result folders and no staged 26Q rows for this TAN.
            string folder = EmptyPartyFolder();
            // The first line has a day-first slash date. The second and third share PAN and date,
            // and the second has a negative amount and tax.
            File.WriteAllLines(Path.Combine(folder, "Party26Q.csv"), new[] { Header,
                "D1,Asha Consultants,V1,194J,AAFCA1234K,T004-001,,," + Tan + ",2024,100000,15/06/2024,10,10000,0,0,10000,,,N,N,,,",
                "D2,Esha Design,V2,194J,AAFCE2222N,T004-002,,," + Tan + ",2024,-30000,20240801,10,-3000,0,0,-3000,,,N,N,,,",
                "D3,Esha Design,V2,194J,AAFCE2222N,T004-003,,," + Tan + ",2024,60000,20240801,10,6000,0,0,6000,,,N,N,,," });
            // A text date with a one-digit day is refused. The file goes to FailedParty together
            // with a .txt whose text names ConvertDate.
            WriteSheet(Path.Combine(folder, "late.xlsx"), Header.Split(','),
                new object[] { "D4", "Farah Tech", "V4", "194J", "AAFCF3333P", "T004-004", null, null, Tan, 2024, 40000, "1/08/2024", 10, 4000, 0, 0, 4000, null, null, "N", "N" });
            // Challan dates as date cells; the second payment has no challan yet.
            WriteSheet(Path.Combine(folder, "paid.xlsx"), Header.Split(','),
                new object[] { "D5", "Gita Works", "V5", "194J", "AAFCG4444Q", "T004-005", null, null, Tan, 2024, 20000, "02/08/2024", 10, 2000, 0, 0, 2000, "N", "N", "N", "N", "00130", "0510001", new DateTime(2024, 8, 7) },
                new object[] { "D6", "Hari Prints", "V6", "194J", "AAFCH5555R", "T004-006", null, null, Tan, 2024, 30000, "03/08/2024", 10, 3000, 0, 0, 3000, "N", "N", "N", "N" });

            // A single run imports every file of the folder.
            Call("InsertDataFromExlCSV", "InsertData");

            // Each moved file gets a prefix before its original name, hence the "*_" patterns.
            Assert.Single(Directory.GetFiles(Path.Combine(folder, "CompleteParty"), "*_Party26Q.csv"));
            Assert.Single(Directory.GetFiles(Path.Combine(folder, "CompleteParty"), "*_paid.xlsx"));
            Assert.Single(Directory.GetFiles(Path.Combine(folder, "FailedParty"), "*_late.xlsx"));
            Assert.Contains("ConvertDate", File.ReadAllText(Directory.GetFiles(Path.Combine(folder, "FailedParty"), "*_late.txt").Single()));
            // The merged document number starts with "T004-003", so ordering by DocumentNo puts it
            // between 001 and 005.
            DataTable rows = Query("tdsstaging", "SELECT DocumentNo, PaymentAmount, TDS, PaymentDate, ChallanDate FROM tds_partymaster WHERE Tan = '" + Tan + "' ORDER BY DocumentNo");
            // The two same-PAN, same-date lines merge into one row: 60000 + (-30000) = 30000 and
            // 6000 + (-3000) = 3000, with document numbers joined newest first. A missing challan
            // date is staged as 0; the challan date cell is staged in yyyyMMdd form.
            Assert.Equal(new[] { "T004-001|100000.00|10000.00|20240615|0", "T004-003,T004-002|30000.00|3000.00|20240801|0", "T004-005|20000.00|2000.00|20240802|20240807", "T004-006|30000.00|3000.00|20240803|0" },
                rows.Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray)).ToArray());
        }

        [Fact]
        public void ImportReadsACompanyLayoutThroughTheMappingFileBesideIt()
        {
            string folder = EmptyPartyFolder();
            // The company sheet uses its own column names and has a negative amount. Its second
            // row has the vendor IGNORE, which the mapping's condition drops.
            WriteSheet(Path.Combine(folder, "acme_jul.xlsx"), new[] { "Vendor", "Sec", "PAN No", "Voucher", "TAN", "FY", "Amount", "Date", "Rate", "Tax" },
                new object[] { "Jai Audit", "194J", "AAFCJ7777T", "T004-201", Tan, 2024, -45000, "20/07/2024", 10, 4500 },
                new object[] { "IGNORE", "194J", "AAFCK8888U", "T004-202", Tan, 2024, 1000, "21/07/2024", 10, 100 });
            // key=source column, or key==default (==formula); the staging insert takes the keys in this order.
            string[] map = { "DeducteeCode==", "DeducteeName=Vendor", "VendorID==", "Section=Sec", "PAN=PAN No", "DocumentNo=Voucher", "LowerDeductionFlag==", "CertificateNo==", "Tan=TAN", "Fyear=FY",
                "PaymentAmount=Amount", "PaymentDate=Date", "Rate=Rate", "TDS=Tax", "Surcharge==0=", "Cess==0=", "TotalDeductedAmt==[Tax]=", "IsTransporter(InCase194C)==N", "IsRentOnMachinery(InCase194I)==N", "IsFeeForTechnicalServices(InCase194J)==N", "IsModified==N" };
            // Each entry is split on '='. "DeducteeName=Vendor" gives a source column.
            // "IsModified==N" gives ["IsModified","","N"], a default of N. "Surcharge==0=" gives
            // four parts, a default 0 marked as a formula, and "TotalDeductedAmt==[Tax]=" takes
            // its value from the Tax column.
            string[][] parts = map.Select(m => m.Split('=')).ToArray();
            // A mapped key uses its source column name as the value. An unmapped key uses the key
            // itself and gets a DefaultData entry, with useformula added when the entry had a
            // fourth part.
            File.WriteAllText(Path.Combine(folder, "acme_map.xml"), "<Mapping>"
                + string.Concat(parts.Select(m => "<col><key>" + m[0] + "</key><value>" + (m[1] == "" ? m[0] : m[1]) + "</value></col>"))
                + "<DefaultData>" + string.Concat(parts.Where(m => m[1] == "").Select(m => "<d><key>" + m[0] + "</key><value>" + m[2] + "</value>" + (m.Length > 3 ? "<useformula>1</useformula>" : "") + "</d>")) + "</DefaultData>"
                + "<ReverseValue><Field>Amount</Field><Abs>1</Abs></ReverseValue>"
                + "<Conditions><Field>Vendor</Field><Op>!= '{0}'</Op><Value>IGNORE</Value><ConOp>AND</ConOp></Conditions></Mapping>");

            Call("InsertDataFromExlCSV", "InsertData");

            Assert.Single(Directory.GetFiles(Path.Combine(folder, "CompleteParty"), "*_acme_jul.xlsx"));
            // TotalDeductedAmt is 4500 through the [Tax] formula, and the amount is the positive
            // 45000.
            Assert.Equal("Jai Audit|T004-201|45000.00|20240720|4500.00", Row("tdsstaging",
                "SELECT DeducteeName, DocumentNo, PaymentAmount, PaymentDate, TotalDeductedAmt FROM tds_partymaster WHERE Tan = '" + Tan + "'"));
            // Exactly one row is staged, which shows the IGNORE row was filtered out.
            Assert.Equal("1", Row("tdsstaging", "SELECT COUNT(*) FROM tds_partymaster WHERE Tan = '" + Tan + "'"));
        }

        [Fact]
        public void ImportReadsTheDatesOfAMappedSheet()
        {
            string folder = EmptyPartyFolder();
            // Takes the column names without asterisks, first 21 of them, DeducteeCode through
            // IsModified, so the sheets have no challan columns.
            string[] header = Header.Replace("*", "").Split(',').Take(21).ToArray();
            // A local builder where only the document number and the PaymentDate cell, at index
            // 11, vary.
            object[] Line(string doc, object date) => new object[] { "D5", "Lata Works", "V5", "194J", "AAFCL5555Q", doc, null, null, Tan, 2024, 50000, date, 10, 5000, 0, 0, 5000, "N", "N", "N", "N" };
            // Day-first dates written with dots, in full and short; then date cells, one of them empty.
            WriteSheet(Path.Combine(folder, "acme_text.xlsx"), header, Line("T004-301", "05.07.2024"), Line("T004-302", "5.7.2024"));
            WriteSheet(Path.Combine(folder, "acme_cells.xlsx"), header, Line("T004-303", new DateTime(2024, 7, 20)), Line("T004-304", null));
            // An identity mapping: each key names a column of the same name, with no defaults or
            // conditions.
            File.WriteAllText(Path.Combine(folder, "acme_map.xml"), "<Mapping>" + string.Concat(header.Select(h => "<col><key>" + h + "</key><value>" + h + "</value></col>")) + "</Mapping>");

            Call("InsertDataFromExlCSV", "InsertData");

            // Both sheets are imported, so neither date form sends a file to FailedParty.
            Assert.Equal(2, Directory.GetFiles(Path.Combine(folder, "CompleteParty")).Length);
            // Full and short dotted day-first dates stage as the same yyyyMMdd value. A date cell
            // stages in the same form, and an empty date cell stages as 0.
            Assert.Equal(new[] { "T004-301|20240705", "T004-302|20240705", "T004-303|20240720", "T004-304|0" },
                Query("tdsstaging", "SELECT DocumentNo, PaymentDate FROM tds_partymaster WHERE Tan = '" + Tan + "' ORDER BY DocumentNo").Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray)).ToArray());
        }

        /// <summary>
        /// Runs the shared 24Q import with one DocumentNo, joining date and leaving date per
        /// employee.
        /// </summary>
        [Fact]
        public void Import24QStagesBlankCellsOfDateColumns()
        {
            // The dates are date cells; the employee still in service has no leaving date, the
            // other no joining date.
            Assert.Equal(new[] { "T004-401|20190401|0", "T004-402|0|20240930" },
                Staged24Q(new object[] { "T004-401", new DateTime(2019, 4, 1), null }, new object[] { "T004-402", null, new DateTime(2024, 9, 30) }));
        }

        [Fact]
        public void Import27QStagesRowsWithBlankOptionalCells()
        {
            // 27Q files go to their own folder and table.
            string folder = EmptyPartyFolder("27Q_Party", "tds_27partymaster");
            // After TotalDeductedAmt: GrossingUpIndicator N, TDS_as_per_IT_Act_and_DTAA A and
            // Nature_Of_Remittance 6. Then come 13 blank fields, Unique_ackno through
            // Is195PaymentToNonResidentRent, and IsModified N. The trailing comma separates the
            // challan fields.
            string tail = ",N,A,6" + new string(',', 13) + ",N,";
            File.WriteAllLines(Path.Combine(folder, "nonres.csv"), new[] { string.Join(",", Header.Split(',').Take(17)) + ",GrossingUpIndicator*,TDS_as_per_IT_Act_and_DTAA*,Nature_Of_Remittance*,Unique_ackno_of_the_form_15CA,Country_to_which_remittance_is_made,Flat_Door_Block_No,Name_of_Premises,Road_Street_Lane,Area_Locality,Town_District_City,State,PIN,EmailId,Contact_No,Tax_Identification_No_Unique_Identification_No,Is195PaymentToNonResidentRent,IsModified,ChallanNo,BSRCode,ChallanDate",
                "N1,Oliver Smith,,195,ABCPS1234Q,T004-501,,," + Tan + ",2024,200000,10/07/2024,20,40000,,1600,41600" + tail + "00123,0510001,15/07/2024",
                "N2,Oliver Smith,,195,ABCPS1234Q,T004-502,,," + Tan + ",2024,100000,12/07/2024,20,20000,500,,20500" + tail + ",," });

            Call("InsertDataFromExlCSV", "InsertData");

            // A blank Surcharge or Cess stages as 0.00, and blank challan fields leave ChallanDate
            // at 0.
            Assert.Equal(new[] { "T004-501|0.00|1600.00|20240715", "T004-502|500.00|0.00|0" },
                Query("tdsstaging", "SELECT DocumentNo, Surcharge, Cess, ChallanDate FROM tds_27partymaster WHERE Tan = '" + Tan + "' ORDER BY DocumentNo").Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray)).ToArray());
            // Removes this test's 27Q rows so a later push does not send them.
            Run("tdsstaging", "DELETE FROM tds_27partymaster WHERE Tan = '" + Tan + "'");
        }

        [Fact]
        public void Import27EQStagesRowsWithBlankOptionalCells()
        {
            string folder = EmptyPartyFolder("27EQ_Party", "tds_28partymaster");
            // After TotalCollectedAmt come the three required N flags, then 18 blank Is_ columns,
            // then IsModified N and a comma before the challan fields.
            string tail = ",N,N,N" + new string(',', 18) + ",N,";
            File.WriteAllLines(Path.Combine(folder, "tcs.csv"), new[] { "CollecteeCode,CollecteeName*,VendorID,Section*,PAN*,DocumentNo*,LowerCollectionFlag,CertificateNo,Tan*,Fyear*,CollectAmount*,CollectDate*,Rate*,TCS*,Surcharge,Cess,TotalCollectedAmt,GrossingUpIndicator*,Is_Collectee_NonResident*,Is_Permanent_Establishment_in_India*,Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs,Is_Services_for_which_cash_received_exceeds_2_lacs,Is_Sale_of_Motor_vehicle_of_more_than_10_lacs,Is_Tendu_leaves,Is_Mining_and_Quarrying,Is_Scrap,Is_Parking_Lot,Is_Toll_Plaza,Is_Any_other_forest_product_not_being_timber_or_tendu_leave,Is_Timber_obtained_under_any_mode_other_than_forest_lease,Is_Timber_obtained_under_a_forest_lease,Is_Alcoholic_liquor_for_human_consumption,Is_Purchase_of_Coal_Lignite_or_Iron_Ore,Is_Purchase_of_Bullion_or_Jewellery,Is_Payment_for_Overseas_Tour_Package,Is_Foreign_Remittance_under_LRS_for_education,Is_Foreign_Remittance_under_LRS_in_other_cases,Is_Receipt_on_Sale_of_other_goods,IsModified,ChallanNo,BSRCode,ChallanDate",
                "C1,Kiran Traders,,206C,AAFCK1234L,T004-601,,," + Tan + ",2024,100000,10/07/2024,1,1000,,10,1010" + tail + "00124,0510001,15/07/2024",
                "C2,Kiran Traders,,206C,AAFCK1234L,T004-602,,," + Tan + ",2024,50000,12/07/2024,1,500,20,,520" + tail + ",," });

            Call("InsertDataFromExlCSV", "InsertData");

            // The same blank-to-zero rule holds for 27EQ: a blank Surcharge or Cess gives 0.00 and
            // no challan gives a ChallanDate of 0.
            Assert.Equal(new[] { "T004-601|0.00|10.00|20240715", "T004-602|20.00|0.00|0" },
                Query("tdsstaging", "SELECT DocumentNo, Surcharge, Cess, ChallanDate FROM tds_28partymaster WHERE Tan = '" + Tan + "' ORDER BY DocumentNo").Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray)).ToArray());
            // Leaves no 27EQ rows behind for PushEndsWhenA28BatchFails or a later push.
            Run("tdsstaging", "DELETE FROM tds_28partymaster WHERE Tan = '" + Tan + "'");
        }

        [Fact]
        public void ImportStagesAChallanWhoseDateIsADateOrNumberCell()
        {
            // Only CompleteChallan is created, because every file here is expected to succeed.
            string folder = Path.Combine(Base, "Staging", "Challan");
            if (Directory.Exists(folder)) Directory.Delete(folder, true);
            Directory.CreateDirectory(Path.Combine(folder, "CompleteChallan"));
            Run("tdsstaging", "DELETE FROM tds_challanmaster WHERE Tan = '" + Tan + "'");
            string[] header = "Tan*,Fyear*,Section*,TDS*,Surcharge,Cess,Interest,LateFee,Others,TotalChallanAmt,Excess_Deposit,TotalChallanAmt_IncludingExcess,BSRCode*,ChallanNo*,ChallanDate*,Quarter,DocumentNo*,Form,IsModified".Split(',');
            // ChallanDate sits at index 14, and Surcharge and Cess at indexes 4 and 5, which
            // bank2's second row blanks out.
            object[] Line(string no, object date) => new object[] { Tan, 2024, "195", 40000, 0, 1600, 0, 0, 0, 41600, 0, 41600, "0510001", no, date, "Q2", "T004-" + no, "27Q", "N" };
            // A date cell read through a mapping file without ConvertDate.
            WriteSheet(Path.Combine(folder, "bank.xlsx"), header, Line("00125", new DateTime(2024, 7, 15)));
            // Keys drop the asterisk, and values keep the sheet's starred column names.
            string map = "<Mapping>" + string.Concat(header.Select(h => "<col><key>" + h.TrimEnd('*') + "</key><value>" + h + "</value></col>")) + "</Mapping>";
            File.WriteAllText(Path.Combine(folder, "bank_map.xml"), map);
            // The first import reads bank.xlsx through bank_map.xml.
            Call("InsertDataFromExlCSV", "InsertData");
            // A number cell in yyyyMMdd form, read without a mapping file, and through one with ConvertDate.
            File.Delete(Path.Combine(folder, "bank_map.xml"));
            // Its second challan has blank Surcharge and Cess cells in those number columns.
            WriteSheet(Path.Combine(folder, "bank2.xlsx"), header, Line("00126", 20240716), Line("00128", 20240718).Select((v, i) => i == 4 || i == 5 ? null : v).ToArray());
            // bank2.xlsx is read with no mapping file, and the blank Surcharge and Cess cells must
            // not fail it.
            Call("InsertDataFromExlCSV", "InsertData");
            Assert.Single(Directory.GetFiles(Path.Combine(folder, "CompleteChallan"), "*_bank2.xlsx"));
            // bank3 is written only after the earlier files have been imported, so this import
            // reads it through the ConvertDate mapping.
            WriteSheet(Path.Combine(folder, "bank3.xlsx"), header, Line("00127", 20240717));
            // Adds an OtherConfiguration block in which only ConvertDate is set to 1.
            File.WriteAllText(Path.Combine(folder, "bank_map.xml"), map.Replace("</Mapping>", "<OtherConfiguration><ConvertDate>1</ConvertDate><ConvertState/><CustomCondition/><CompleteQuery/><DateFormat/><PickYMFromDate/></OtherConfiguration></Mapping>"));
            Call("InsertDataFromExlCSV", "InsertData");

            // All four challans stage their date as yyyyMMdd, whether it came from a date cell or
            // a yyyyMMdd number, with or without ConvertDate.
            Assert.Equal(new[] { "00125|20240715|40000.00", "00126|20240716|40000.00", "00127|20240717|40000.00", "00128|20240718|40000.00" }, Query("tdsstaging", "SELECT ChallanNo, ChallanDate, TDS FROM tds_challanmaster WHERE Tan = '" + Tan + "' ORDER BY ChallanNo").Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray)).ToArray());
            Run("tdsstaging", "DELETE FROM tds_challanmaster WHERE Tan = '" + Tan + "'");
        }

        [Fact]
        public void PushWritesGoodRowsToTheCompanyAndErrorsBack()
        {
            // Three staged rows. The second has a PAN of only seven characters, which should be
            // refused while the other two go through.
            Run("tdsstaging", "DELETE FROM tds_partymaster WHERE Tan = '" + Tan + "'",
                "INSERT INTO tds_partymaster (DeducteeCode, DeducteeName, Section, PAN, DocumentNo, Tan, Fyear, PaymentAmount, PaymentDate, Rate, TDS, TotalDeductedAmt, Sec194C, IsModified) VALUES " +
                "('D1', 'Bharat Advisors', '194J', 'AAFCB5678L', 'T004-101', '" + Tan + "', 2024, 50000, 20240620, 10, 5000, 5000, 'N', 'N'), " +
                "('D2', 'Chandra Co', '194J', 'AAFC123', 'T004-102', '" + Tan + "', 2024, 20000, 20240625, 10, 2000, 2000, 'N', 'N'), " +
                "('D3', 'Dev Builders', '194C', 'AAFCD4321M', 'T004-103', '" + Tan + "', 2024, 30000, 20240628, 2, 600, 600, 'N', 'N')");

            Call("InsertDataInSFT", "UploadData");

            // Only rows marked IsCompleted are listed. Good rows get IsSuccess 1 and an empty
            // ErrorMsg; the bad PAN gets 0 and the reason.
            Assert.Equal(new[] { "T004-101|1|", "T004-102|0|PAN Not In Proper Structure(First 5 Is Alphabet, Next 4 Is Numeric, Last 1 Is Alphabet)", "T004-103|1|" },
                Query("tdsstaging", "SELECT DocumentNo, IsSuccess, ErrorMsg FROM tds_partymaster WHERE Tan = '" + Tan + "' AND IsCompleted = 1 ORDER BY DocumentNo").Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray)).ToArray());
            // A pushed row becomes a mstParty record and a DetailOfTaxDed26 row that points to it
            // through PartyID.
            Assert.Equal("Bharat Advisors|194J|50000|5000", Row(Company, "SELECT p.PName, d.TaxSection, d.AmountPaid, d.AmtOfTax FROM DetailOfTaxDed26 d JOIN mstParty p ON p.ID = d.PartyID WHERE d.DocumentNo = 'T004-101'"));
            Assert.Equal("Dev Builders|194C|30000|600", Row(Company, "SELECT p.PName, d.TaxSection, d.AmountPaid, d.AmtOfTax FROM DetailOfTaxDed26 d JOIN mstParty p ON p.ID = d.PartyID WHERE d.DocumentNo = 'T004-103'"));
        }

        [Fact]
        public void Push27QReachesACompanyThatNeverHad26Q()
        {
            // A separate TAN and company that have no 26Q history.
            const string tan27 = "TSTQ04027Q", company27 = "tdscomp_t004q";
            MakeCompany(company27, tan27);
            // The 27Q row goes through the InsertFrom27Staging procedure of Config\StagingProc.xml.
            Run("tdsstaging", "DELETE FROM tds_27partymaster WHERE Tan = '" + tan27 + "'",
                "INSERT INTO tds_27partymaster (DeducteeCode, DeducteeName, Section, PAN, DocumentNo, Tan, Fyear, PaymentAmount, PaymentDate, Rate, TDS, Cess, TotalDeductedAmt, GrossingUpIndicator, TDS_as_per_IT_Act_and_DTAA, Nature_Of_Remittance, Country_to_which_remittance_is_made, IsModified, ChallanNo, BSRCode, ChallanDate) VALUES " +
                "('N1', 'Oliver Smith', '195', 'ABCPS1234Q', 'T004-701', '" + tan27 + "', 2024, 200000, 20240710, 20, 40000, 1600, 41600, 'N', 'A', '6', 'UNITED KINGDOM', 'N', '00123', '0510001', 20240715)");

            // The same UploadData call also pushes 27Q rows.
            Call("InsertDataInSFT", "UploadData");

            Assert.Equal("1", Row("tdsstaging", "SELECT IsSuccess FROM tds_27partymaster WHERE Tan = '" + tan27 + "'"));
            // The company gets the party's residency and country, the quarter that the push
            // derives, and the remittance nature as text in ExtDetailOfTaxDed27.
            Assert.Equal("Oliver Smith|Non-Resident|UNITED KINGDOM|200000|41600|Q2|ROYALTY", Row(company27,
                "SELECT p.PName, p.Residency, p.CountryName, d.AmountPaid, d.AmtOfTax, d.Quarter, e.NatureRemittance FROM DetailOfTaxDed27 d JOIN mstParty p ON p.ID = d.PartyID JOIN ExtDetailOfTaxDed27 e ON e.Dedid = d.ID WHERE d.DocumentNo = 'T004-701'"));
        }

        [Fact]
        public void Push24QDeducteeWritesTheSalaryDeductionOfANewEmployee()
        {
            // Two months for one employee. The second has a TotalTaxDeducted of 9999 where TDS
            // 5000 + Surcharge 0 + ECess 200 gives 5200.
            Run("tdsstaging", "DELETE FROM tds_24deductee WHERE Tan = '" + Tan + "'",
                "INSERT INTO tds_24deductee (EmployeeName, PAN, Tan, Fyear, DateofPayment, GrossAmount, TDS, Surcharge, ECess, TotalTaxDeducted, DocumentNo, IsModified) VALUES " +
                "('Meera Iyer', 'ABCPI1234M', '" + Tan + "', 2024, 20240630, 80000, 5000, 0, 200, 5200, 'T004-241', 'N'), " +
                "('Meera Iyer', 'ABCPI1234M', '" + Tan + "', 2024, 20240731, 80000, 5000, 0, 200, 9999, 'T004-242', 'N')");

            Call("InsertDataInSFT", "UploadData");

            // The first row goes through. The second is refused because its total does not equal
            // the sum of its parts.
            Assert.Equal(new[] { "T004-241|1|", "T004-242|0|Invalid Total Tax Deducted Amount." },
                Query("tdsstaging", "SELECT DocumentNo, IsSuccess, ErrorMsg FROM tds_24deductee WHERE Tan = '" + Tan + "' AND IsCompleted = 1 ORDER BY DocumentNo").Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray)).ToArray());
            // MonthofPayment 6 comes from the month of DateofPayment in yyyyMMdd form. The
            // employee is created in mstEmployee and linked through SerialNo.
            Assert.Equal("Meera Iyer|6|80000|5200", Row(Company, "SELECT e.strEmpName, s.MonthofPayment, s.GrossAmount, s.TotalTax FROM salarydeducteeonly s JOIN mstEmployee e ON e.SerialNo = s.EmpID WHERE s.DocumentNo = 'T004-241'"));
        }

        [Fact]
        public async Task PushEndsWhenA28BatchFails()
        {
            // A TCS row without a year makes the data layer fail before it marks any row done.
            Run("tdsstaging", "DELETE FROM tds_28partymaster WHERE Tan = '" + Tan + "'",
                "INSERT INTO tds_28partymaster (CollecteeName, Section, PAN, DocumentNo, Tan, Fyear, CollectAmount, CollectDate, Rate, TCS, TotalCollectedAmt, IsModified) VALUES " +
                "('Kiran Traders', '206C', 'AAFCK1234L', 'T004-281', '" + Tan + "', NULL, 100000, 20240710, 1, 1000, 1000, 'N')");
            // The row is removed in finally so it cannot disturb later pushes even if the wait
            // fails.
            try
            {
                // UploadData runs on a task raced against a two-minute delay. Assert.Same passes
                // only if the push finishes first, so a job that never ends fails the test instead
                // of hanging it.
                Task push = Task.Run(() => Call("InsertDataInSFT", "UploadData"));
                Assert.Same(push, await Task.WhenAny(push, Task.Delay(TimeSpan.FromMinutes(2))));
            }
            finally
            {
                Run("tdsstaging", "DELETE FROM tds_28partymaster WHERE Tan = '" + Tan + "'");
            }
        }

        [Fact]
        public void StartArmsTheTimerAndATickDuringARunOnlyLogs()
        {
            // The log folder is removed so exactly one log file can exist when the last line is
            // read.
            if (Directory.Exists(Path.Combine(Base, "LogFolder"))) Directory.Delete(Path.Combine(Base, "LogFolder"), true);
            var service = new StagingService();
            // OnDebug calls OnStart, which enables the timer.
            service.OnDebug();
            var timer = (System.Timers.Timer)typeof(StagingService).GetField("timer1", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(service);
            Assert.True(timer.Enabled);
            // Interval is 60000 ms times TimePeriod.
            Assert.Equal(60000, timer.Interval); // TimePeriod 1 in Config\ConfigFile.xml
            // Setting _isRunning to 1 makes the tick take the reentry branch. It only logs, leaves
            // the timer enabled, and runs no import.
            typeof(StagingService).GetField("_isRunning", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(service, 1);
            service.timer1_Tick(null, null);
            Assert.True(timer.Enabled);
            // The log file's name ends in eight characters, and the reentry message is its last
            // line.
            Assert.EndsWith("timer tick running", File.ReadAllLines(Directory.GetFiles(Path.Combine(Base, "LogFolder"), "LogFile_????????.txt", SearchOption.AllDirectories).Single()).Last());
            // Disabled so the timer does not fire during later tests.
            timer.Enabled = false;
        }

        [Fact]
        public async Task StopDuringARunKeepsTheTimerOffUntilTheNextStart()
        {
            var service = new StagingService();
            const BindingFlags member = BindingFlags.Instance | BindingFlags.NonPublic;
            var timer = (System.Timers.Timer)typeof(StagingService).GetField("timer1", member).GetValue(service);
            // The tick runs on a pool thread. The loop waits until it sets _isRunning, or until it
            // has already finished.
            Task run = Task.Run(() => service.timer1_Tick(null, null));
            while ((int)typeof(StagingService).GetField("_isRunning", member).GetValue(service) == 0 && !run.IsCompleted) Thread.Sleep(1);
            // OnStop is protected, so it is invoked by reflection. Because _stopped is set while
            // the run is active, the tick's finally does not re-enable the timer.
            typeof(StagingService).GetMethod("OnStop", member).Invoke(service, null);
            await run;
            Assert.False(timer.Enabled);
            // OnDebug clears _stopped through OnStart, so the timer runs again.
            service.OnDebug();
            Assert.True(timer.Enabled);
            timer.Enabled = false;
        }

        [Fact]
        public void TheInstallerRegistersTheServiceThatRuns()
        {
            // As InstallUtil does: the [RunInstaller(true)] classes of the program.
            ServiceInstaller installer = typeof(StagingService).Assembly.GetTypes()
                .Where(t => t.GetCustomAttributes(typeof(System.ComponentModel.RunInstallerAttribute), false).Cast<System.ComponentModel.RunInstallerAttribute>().Any(a => a.RunInstaller))
                .SelectMany(t => ((Installer)Activator.CreateInstance(t)).Installers.OfType<ServiceInstaller>()).Single();
            // The name set in InitializeComponent must equal the installer's, or the installed
            // service would not be the one that runs.
            Assert.Equal(new StagingService().ServiceName, installer.ServiceName);
            Assert.Equal(ServiceStartMode.Automatic, installer.StartType);
        }

        /// <summary>Runs a job of the service's internal classes, as StagingService's timer does.</summary>
        static void Call(string type, string method)
        {
            // nonPublic true allows a non-public constructor. The type name is qualified with the
            // service's namespace.
            object job = Activator.CreateInstance(typeof(StagingService).Assembly.GetType("TDS_WindowsService." + type), true);
            // An exception inside the job reaches the test wrapped in a TargetInvocationException.
            job.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic).Invoke(job, null);
        }

        /// <summary>A party folder (26Q unless named) with its two result folders, empty, and no staged row of this TAN in its table.</summary>
        static string EmptyPartyFolder(string name = "26Q_Party", string table = "tds_partymaster")
        {
            string folder = Path.Combine(Base, "Staging", name);
            // Deleting and recreating the folder removes files and result folders left by an
            // earlier run.
            if (Directory.Exists(folder)) Directory.Delete(folder, true);
            Directory.CreateDirectory(Path.Combine(folder, "CompleteParty"));
            Directory.CreateDirectory(Path.Combine(folder, "FailedParty"));
            // Clears only this TAN's rows of the given table.
            Run("tdsstaging", "DELETE FROM " + table + " WHERE Tan = '" + Tan + "'");
            return folder;
        }

        /// <summary>A 24Q employee sheet, one row per { DocumentNo, joining, leaving }, imported from an emptied 24Q_Party folder: the staged DocumentNo|DOJ|DOL rows of this TAN.</summary>
        static string[] Staged24Q(params object[][] employees)
        {
            // Same reset as EmptyPartyFolder, for the 24Q folder and table.
            string folder = Path.Combine(Base, "Staging", "24Q_Party");
            if (Directory.Exists(folder)) Directory.Delete(folder, true);
            Directory.CreateDirectory(Path.Combine(folder, "CompleteParty"));
            Directory.CreateDirectory(Path.Combine(folder, "FailedParty"));
            Run("tdsstaging", "DELETE FROM tds_24partymaster WHERE Tan = '" + Tan + "'");
            WriteSheet(Path.Combine(folder, "employees.xlsx"), Header24Q, employees.Select(e =>
            {
                object[] row = new object[Header24Q.Length];
                // Fills the first eight columns: name, PAN, senior-citizen flag, TAN, year,
                // joining date, leaving date and salary. A null date becomes an empty cell.
                new object[] { "Ravi Kumar", "ABCPK1234R", "N", Tan, 2024, e[1], e[2], 600000 }.CopyTo(row, 0);
                // DocumentNo is the second-to-last column and IsModified the last.
                row[Header24Q.Length - 2] = e[0];
                row[Header24Q.Length - 1] = "N";
                return row;
            }).ToArray());

            Call("InsertDataFromExlCSV", "InsertData");

            // The sheet must land in CompleteParty, so a blank date cell must not fail the file.
            Assert.Single(Directory.GetFiles(Path.Combine(folder, "CompleteParty"), "*_employees.xlsx"));
            return Query("tdsstaging", "SELECT DocumentNo, DOJ, DOL FROM tds_24partymaster WHERE Tan = '" + Tan + "' ORDER BY DocumentNo").Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray)).ToArray();
        }

        static void Run(string database, params string[] statements)
        {
            // An empty database name gives a server-level connection, which DROP and CREATE
            // DATABASE need.
            using (var conn = new MySqlConnection(Server + (database == "" ? "" : "Database=" + database + ";")))
            {
                conn.Open();
                // Statements run one by one on one connection. One that fails throws and skips the
                // rest.
                foreach (string sql in statements)
                    new MySqlCommand(sql, conn).ExecuteNonQuery();
            }
        }

        static DataTable Query(string database, string sql)
        {
            var table = new DataTable();
            using (var conn = new MySqlConnection(Server + "Database=" + database + ";"))
                new MySqlDataAdapter(sql, conn).Fill(table);
            return table;
        }

        static string Row(string database, string sql)
        {
            DataTable table = Query(database, sql);
            // Returns null when there is no row. Otherwise it joins the first row's values with
            // '|', so a decimal column reads like "45000.00".
            return table.Rows.Count == 0 ? null : string.Join("|", table.Rows[0].ItemArray);
        }

        /// <summary>A one-sheet .xlsx: text cells inline, numbers as numbers, dates as date cells.</summary>
        static void WriteSheet(string path, string[] header, params object[][] rows)
        {
            // Cells carry no reference, so they are placed by order, and a null must still write
            // <c/> to keep later columns in place. A date becomes its OLE serial number with style
            // 1, which readers show as a date. Strings are escaped inline text, and other values
            // are written as invariant-culture numbers.
            string Cell(object v) => v == null ? "<c/>" : v is DateTime ? "<c s=\"1\"><v>" + ((DateTime)v).ToOADate().ToString(System.Globalization.CultureInfo.InvariantCulture) + "</v></c>" : v is string ? "<c t=\"inlineStr\"><is><t>" + System.Security.SecurityElement.Escape((string)v) + "</t></is></c>" : "<c><v>" + Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture) + "</v></c>";
            // The header is written as the first row, ahead of the data rows.
            string data = string.Concat(new object[][] { header }.Concat(rows).Select(r => "<row>" + string.Concat(r.Select(Cell)) + "</row>"));
            const string ns = "http://schemas.openxmlformats.org/";
            using (var zip = ZipFile.Open(path, ZipArchiveMode.Create))
            {
                // Each part starts with an XML declaration and is written through a StreamWriter
                // into its own zip entry.
                void Part(string name, string xml) { using (var w = new StreamWriter(zip.CreateEntry(name).Open())) w.Write("<?xml version=\"1.0\" encoding=\"UTF-8\"?>" + xml); }
                // Declares the content type of the workbook, sheet and styles parts, which a
                // reader needs to open the package.
                Part("[Content_Types].xml", "<Types xmlns=\"" + ns + "package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/xl/workbook.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml\"/><Override PartName=\"/xl/worksheets/sheet1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml\"/><Override PartName=\"/xl/styles.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.styles+xml\"/></Types>");
                Part("_rels/.rels", "<Relationships xmlns=\"" + ns + "package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"" + ns + "officeDocument/2006/relationships/officeDocument\" Target=\"xl/workbook.xml\"/></Relationships>");
                Part("xl/workbook.xml", "<workbook xmlns=\"" + ns + "spreadsheetml/2006/main\" xmlns:r=\"" + ns + "officeDocument/2006/relationships\"><sheets><sheet name=\"Sheet1\" sheetId=\"1\" r:id=\"rId1\"/></sheets></workbook>");
                Part("xl/_rels/workbook.xml.rels", "<Relationships xmlns=\"" + ns + "package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"" + ns + "officeDocument/2006/relationships/worksheet\" Target=\"worksheets/sheet1.xml\"/><Relationship Id=\"rId2\" Type=\"" + ns + "officeDocument/2006/relationships/styles\" Target=\"styles.xml\"/></Relationships>");
                // Style index 0 is general. Index 1 uses built-in number format 14, a date format,
                // which is what s="1" on date cells refers to.
                Part("xl/styles.xml", "<styleSheet xmlns=\"" + ns + "spreadsheetml/2006/main\"><cellXfs count=\"2\"><xf numFmtId=\"0\"/><xf numFmtId=\"14\" applyNumberFormat=\"1\"/></cellXfs></styleSheet>");
                // A single sheet, whose rows come from data.
                Part("xl/worksheets/sheet1.xml", "<worksheet xmlns=\"" + ns + "spreadsheetml/2006/main\"><sheetData>" + data + "</sheetData></worksheet>");
            }
        }
    }
}
