' Brings the MySQL schema of the main database and of one company database up to the layout the
' rest of the program reads. It does this by building lists of CREATE, ALTER, DROP and UPDATE
' statements and handing each list to ExecuteNonQueryTDS_MultipleNew. Statements are added only
' when Glb_TDSType is "MULTIUSER", and many are further gated on the financial year passed in. Two
' lists run against Database_Main and one against the company database, in a fixed order, after
' which setNewHeadToSalary runs for years after 2020. Every table clause picks MyISAM or INNODB
' from Glb_IsMyISAM, and an exception is logged rather than raised.
Imports System.IO
Imports System.Reflection
Imports System.ServiceProcess
Imports WebControlCS.BAL
Imports WebControlCS.DAL
Imports System.Data.OleDb
Imports System.Data.Common
Imports MySql.Data.MySqlClient
Imports WebControl
Imports WebControl.Module1
Imports System.Windows.Forms

Partial Module Module1
    ''' <summary>
    ''' Builds and runs the schema statements for one financial year. intFyear is compared with
    ''' fixed year thresholds to include or leave out statements. NewDataBase_Comp names the
    ''' database that receives the per-company list, while shared tables go to Database_Main.
    ''' Glb_TDSType and Glb_IsMyISAM are read while the lists are built, so they must hold their
    ''' values before this is called. Nothing checks the current schema first, so the same
    ''' statements are built on every call. How a Create for an existing table or an Add for an
    ''' existing column is treated is left to ExecuteNonQueryTDS_MultipleNew.
    ''' </summary>
    Public Sub CreateTable(ByVal intFyear As Integer, ByVal NewDataBase_Comp As String)

        ' Building the lists, sending all three batches and calling setNewHeadToSalary all sit in
        ' one Try. An exception at any step skips every later step, including batches not yet
        ' sent, and goes to the log at the end instead of to the caller.
        Try
            Dim dictUpdatedDeductionMonthlist As New Dictionary(Of String, String)
            ' commandlist collects statements for the company database named by NewDataBase_Comp,
            ' while the two Multi lists collect statements for Database_Main. Within each list,
            ' statements keep the order they were added in. That order matters wherever an Alter
            ' names a table or column that an earlier statement in the same list creates.
            Dim commandlist As New ArrayList
            Dim commandlist_Multi As New ArrayList
            ' commandlist_Multi_2 is sent as its own batch only after the whole of
            ' commandlist_Multi has been sent, so its statements see whatever schema the first
            ' batch left behind.
            Dim commandlist_Multi_2 As New ArrayList
            Dim ds As DataSet = New DataSet()

            ' Only the MULTIUSER type builds any statement. For any other value all three lists
            ' stay empty and the Count checks below skip every batch. The only work left is then
            ' setNewHeadToSalary for years after 2020.
            If Glb_TDSType = "MULTIUSER" Then
                ' The two salary tables below need both a year after 2021 and the settings file.
                ' For example, intFyear 2021 leaves them out even when the file exists, while 2022
                ' includes them if it does.
                If intFyear > 2021 Then
                    ' Column list for SalaryDetailsAPI, kept in a variable and concatenated into
                    ' the Create below. ID is the unsigned auto-increment primary key and the only
                    ' NOT NULL column, so every other field may be left out on insert. Date-named
                    ' fields such as EmpContributed_DateFrom are Double columns, as are most
                    ' amounts.
                    Dim TableStructure As String = "ID bigint(20) unsigned not null auto_increment, EmpID Double,Gross_Salary Double,Perquisites Double,Profits_in_lieuof_salary Double, Travelconcession Double,Gratuity Double,Commuted_Pension Double, Leave_encashment Double, HRA Double, OtherExemption Double, Standard_deduction Double, Entertainment_Allowance Double,  ProfessionalTax Double,IncomeLoss_Houseproperty Double,Income_Othersources Double,GrossTotalIncome Double,80C_Gross Double,80C_Deductible Double,80CCC_Gross Double,80CCC_Deductible Double,80CCD1_Gross Double,80CCD1_Deductible Double,80CCD1B_Gross Double,80CCD1B_Deductible Double,80CCD2_Gross Double,80CCD2_Deductible Double,80D_Gross Double,80D_Deductible Double,80E_Gross Double,80E_Deductible Double,80G_Gross Double,80G_Qualifying Double,80G_Deductible Double,80TTA_Gross Double,80TTA_Qualifying Double,80TTA_Deductible Double,Other_CHA_VIA_Gross Double,Other_CHA_VIA_Qualifying Double,Other_CHA_VIA_Deductible Double,80CCG_Gross Double,80CCG_Deductible Double,TaxableIncome Double,IncomeTax Double,Rebate_87A Double,Surcharge Double,ECess Double,Rebate_89 Double,NetIncomeTax Double,TaxdeductedFullYear Double,WhetherHigherRate VARCHAR(5),WhetherRentPaid VARCHAR(5),WhetherInterestPaid VARCHAR(5),WhetherContributionsPaid VARCHAR(5),WhetherOpting115BAC VARCHAR(5),TotalPan_Landlord Double,PAN_Landlord1 VARCHAR(15),Name_Landlord1 VARCHAR(100),PAN_Landlord2 VARCHAR(15),Name_Landlord2 VARCHAR(100),PAN_Landlord3 VARCHAR(15),Name_Landlord3 VARCHAR(100),PAN_Landlord4 VARCHAR(15),Name_Landlord4 VARCHAR(100),TotalPan_Lender Double,PAN_Lender1 VARCHAR(15),Name_Lender1 VARCHAR(100),PAN_Lender2 VARCHAR(15),Name_Lender2 VARCHAR(100),PAN_Lender3 VARCHAR(15),Name_Lender3 VARCHAR(100),PAN_Lender4 VARCHAR(15),Name_Lender4 VARCHAR(100),Name_Superannuationfund VARCHAR(100),EmpContributed_DateFrom Double,EmpContributed_DateTo Double,AmountContributedRepaid Double,RateofDeductionTax Double,Amount_Superannuationfund Double,GrossTotalIncome_contribution Double,DocumentNo varchar(250), PRIMARY KEY(`ID`)"


                    ' Only the presence of APISalarycompution.ini in the application's own folder
                    ' is tested; its contents are not read here. Without the file, neither
                    ' SalaryDetailsAPI nor SalaryDeductee is added, whatever the year.
                    If IO.File.Exists(My.Application.Info.DirectoryPath & "\APISalarycompution.ini") Then
                        ' Both Creates go into commandlist, so they run against the company
                        ' database. They are the first statements added to that list, so they are
                        ' the first ones sent in its batch.
                        commandlist.Add("Create table SalaryDetailsAPI(" & TableStructure & " ) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")
                        commandlist.Add("Create table SalaryDeductee(ID bigint(20) unsigned not null auto_increment,EmpID Double,Fyear double, DateofPayment Double,DateofDeduction Double,GrossAmount double,TDS double,Surcharge double,ECess double,TotalTaxDeducted double,TotalTaxDeposited double,ChallanNo double,DateofDeposit double,DocumentNo varchar(250),TaxDepNo double,chkTaxPaid varchar(255), PRIMARY KEY(`ID`))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")

                    End If
                End If
                ' This MstCompanyExt lives in Database_Main and has ministry, PAO and DDO columns.
                ' The mstCompanyExt created later in commandlist lives in the company database
                ' with a different set of columns, so the two share a name but not a layout.
                commandlist_Multi.Add("Create table MstCompanyExt(OrgCode VARCHAR(10),MinistryCode VARCHAR(4),PAOCode VARCHAR(22),DDOCode VARCHAR(22),PAORegiNo VARCHAR(9),DDORegiNo VARCHAR(12),Other1 VARCHAR(50),Other2 VARCHAR(50),Other3 VARCHAR(50))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                ' Putting ENGINE after the column clause makes the same ALTER also convert
                ' MstCompanyExt to the engine chosen by Glb_IsMyISAM. The DEFAULT '' gives
                ' existing rows an empty string rather than NULL.
                commandlist_Multi.Add("Alter table MstCompanyExt add column GSTN VARCHAR(15) DEFAULT '', ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist_Multi.Add("Alter table MstCompanyExt add column IsBankFinance VARCHAR(1) DEFAULT '', ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")

                commandlist_Multi.Add("alter table MstCompany add column ResPan VARCHAR(10)")
                commandlist_Multi.Add("alter table MstCompanyExt add column AINNo VARCHAR(10)")
                ' This must follow the AINNo Alter above, because AFTER `Ainno` names that column
                ' as the position for ID. MySQL allows one auto-increment column per table and
                ' requires it to be a key, which is why Primary key is declared in the same
                ' clause.
                commandlist_Multi.Add("Alter table MstCompanyExt add column `ID` BIGINT(20) Primary key DEFAULT NULL AUTO_INCREMENT AFTER `Ainno`")
                commandlist_Multi.Add("Alter table mstcompany add column ITDPassword VARCHAR(100)")
                commandlist_Multi.Add("Alter table mstcompany add column BsrDvision VARCHAR(75)")
                commandlist_Multi.Add("alter table MstCompanyExt add column STD VARCHAR(10)")
                commandlist_Multi.Add("alter table MstCompanyExt add column RespSTD VARCHAR(10)")
                commandlist_Multi.Add("alter table MstCompanyExt add column RespCountry VARCHAR(100)")
                commandlist_Multi.Add("alter table MstCompanyExt add column RespCountryCode VARCHAR(10)")
                commandlist_Multi.Add("alter table MstCompanyExt add column Country VARCHAR(100)")
                commandlist_Multi.Add("alter table MstCompanyExt add column CountryCode VARCHAR(10)")

                ' LoginSetting is created here with all four columns. The three Alters after it
                ' add those same columns, so they only change a LoginSetting table that was
                ' created without them.
                commandlist_Multi.Add("Create table LoginSetting(ID BIGINT(20) Primary key DEFAULT NULL AUTO_INCREMENT,IsLoginRequired VARCHAR(1),IsRoundOffEnable VARCHAR(1),IsShowRecentCompany VARCHAR(1))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist_Multi.Add("alter table LoginSetting add column IsRoundOffEnable VARCHAR(1)")
                commandlist_Multi.Add("alter table LoginSetting add column IsShowRecentCompany VARCHAR(1)")
                commandlist_Multi.Add("Alter table LoginSetting add column ID BIGINT(20) Primary key DEFAULT NULL AUTO_INCREMENT")

                commandlist_Multi.Add("Create table Ministry(Code VARCHAR(3),MinistryName VARCHAR(100))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")

                ' A year of 2005 or earlier leaves TanRegLogin out. Any later year, such as 2006,
                ' includes it in the main-database batch.
                If intFyear > 2005 Then
                    commandlist_Multi.Add(" Create table TanRegLogin(OrgCode Double, UserID VARCHAR(100),Password1 VARCHAR(100),Question1 VARCHAR(150),Answer1 VARCHAR(150), Question2 VARCHAR(150),Answer2 VARCHAR(150),FaxCode VARCHAR(4), FaxNumber VARCHAR(10), Aadhaar VARCHAR(20))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")
                End If

                commandlist_Multi.Add("CREATE TABLE tanregistration (ID BIGINT(20) NOT NULL AUTO_INCREMENT,  strUserName VARCHAR(255), strPassword VARCHAR(255),  tanregno VARCHAR(200),  Col2 VARCHAR(255),  PRIMARY KEY(ID))ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist_Multi.Add("Create table BrowserSetting(ID BIGINT(20) NOT NULL AUTO_INCREMENT,Browser VARCHAR(100),Flag1 VARCHAR(200),Flag2 VARCHAR(200),Flag3 VARCHAR(200),PRIMARY KEY(`ID`))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")
                commandlist_Multi.Add("CREATE TABLE  PartyFilingStatus (ID INTEGER unsigned NOT NULL auto_increment,Name varchar(200) NOT NULL,PAN varchar(200) NOT NULL, PANAllotmentDate varchar(200) NOT NULL,PANAdhaarLinkStatus Varchar(200),FilingStatus varchar(200) NULL,VeryfiedStatus varchar(200) NULL,Remarks varchar(200) NULL,LastModifyDate Double,PRIMARY KEY  (ID)) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist_Multi.Add("CREATE TABLE  InsightDetails  (ID INTEGER unsigned NOT NULL auto_increment,TAN varchar(200) NOT NULL,strUsername varchar(200) NOT NULL,strPassword varchar(200) NOT NULL, Flag1 varchar(200) NULL,Flag2 Varchar(200) NULL,Remarks varchar(200) NULL,PRIMARY KEY  (ID)) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")


                ' LastModifyDate is already declared in the PartyFilingStatus Create above, so
                ' this only changes a table that lacks the column. The trailing ENGINE clause also
                ' converts the table to the chosen engine.
                commandlist_Multi.Add("Alter TABLE  PartyFilingStatus add column LastModifyDate Double, ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")

                ' Each of the three mstcompany Alters carries an ENGINE clause. Besides adding its
                ' column, each one sets mstcompany's engine from Glb_IsMyISAM.
                commandlist_Multi.Add("Alter TABLE  mstcompany ADD COLUMN ResPan varchar(11), ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist_Multi.Add("Alter TABLE  mstcompany ADD COLUMN ITDPassword varchar(255), ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist_Multi.Add("Alter TABLE  mstcompany ADD COLUMN BSRDvision varchar(75), ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                ' These two MstCompanyExt Alters are held in commandlist_Multi_2, which is sent
                ' only after commandlist_Multi. They add AINNo and GSTN, which the first batch
                ' also adds, so they only change a table that still lacks those columns after it.
                commandlist_Multi_2.Add("Alter TABLE  MstCompanyExt ADD COLUMN AINNo VARCHAR(10), ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist_Multi_2.Add("Alter TABLE  MstCompanyExt ADD COLUMN GSTN VARCHAR(15), ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")

                ' Every DowloadedChallan column is NOT NULL with a default, so an insert can omit
                ' any of them and get 0 or an empty string. The table has no key or index.
                ' BankReferenceNumber starts as a double here and is changed to nvarchar(50) by a
                ' later statement in the same list, so this Create must stay ahead of it.
                commandlist_Multi.Add(" Create Table DowloadedChallan (SerialNo double NOT NULL default 0,Tanno varchar(50) NOT NULL default '',FinancialYear varchar(50) NOT NULL default '', cin varchar(50) Not NULL Default '',BankReferenceNumber double NOT NULL default 0,DateofPayment double NOT NULL default 0,TenderDate double NOT NULL default 0,BankName varchar(50) NOT NULL default '',BSRcode double NOT NULL default 0,ChallanNumber double NOT NULL default 0,Amount double NOT NULL default 0,CreateDt double NOT NULL default 0,UpdateDt double NOT NULL default 0,CreateTime Time not null default 0,UpdateTime Time not null default 0) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")

                ' From here on, most statements go to commandlist and run against the company
                ' database named by NewDataBase_Comp, in the last of the three batches.
                commandlist.Add("Create Table Detailof34B (SerialNo double Primary Key,TAN  VARCHAR(15),FormType  VARCHAR(15),DueDateFurnishing double,DateFurnishing double,Transactions_Details VARCHAR(150),Transactions_List VARCHAR(150),Other1 varchar(100) ,Other2 varchar(100) ,Other3 varchar(100)) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table HRAImport(IsImport varchar(1)) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table mstCompanyExt(OrgCode VARCHAR(10),OrgName VARCHAR(80),STD VARCHAR(10),PHONENO VARCHAR(10),MOBILENO VARCHAR(25),COUNTRY VARCHAR(100),OTHERCOUNTRY VARCHAR(100),AUDITORID Double,OTHER1 VARCHAR(75),OTHER2 VARCHAR(75),OTHER3 VARCHAR(75),OTHER4 VARCHAR(75) )ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table demandsum(ID BIGINT(20) AUTO_INCREMENT PRIMARY KEY,Quarter Text(2),formtype Text(255),netpayable Text(255), fyear Text(255),quarteri double, lastdownload Text(255), Tanno Text(10)) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table demandsumdetail(ID BIGINT(20) AUTO_INCREMENT PRIMARY KEY,slno Text(255),typeofdefault Text(255),amount_reported_as_intrest_or_orders_claimed_In_tde text(255), default_amount text(255),payable text(255), parentid double) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table receiptdetail(SNO double,Receiptno VARCHAR(15),Queater VARCHAR(2),RType VARCHAR(2))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")
                ' SecwiseTaxdeducted, with its DepositId column, is created only for years after
                ' 2013, the same threshold that decides whether TaxDeducted.DepositId is added or
                ' dropped further down. For 2013 the table is not created.
                If intFyear > 2013 Then
                    commandlist.Add("Create table SecwiseTaxdeducted(SNO double,TaxSection VARCHAR(15),Description VARCHAR(250),SecTF double, form double,Sectionoption double, DepositId double)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")
                End If
                commandlist.Add("Create table Loanmaster(Id double,Typeofloan VARCHAR(100),Loanrate double,Fyear double)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")
                commandlist.Add("Create table cerificategen(serialno varchar(10),certino varchar(100),finyear varchar(100) ,deducteepan varchar(100),dedname varchar(100),validfrm varchar(100),validto varchar(100),seccode varchar(100),natofpayment varchar(100),rateoftds varchar(100),certilimit varchar(100),amtconsume varchar(100),issuedate varchar(100),certid varchar(100),LastDate varchar(100))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")
                commandlist.Add("Create table bulkcerificate(validfrom varchar(100),validto varchar(100),seccode varchar(100),pan varchar(100),reqnum varchar(100),updateddate varchar(100))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")
                commandlist.Add("Create table ChangeAddress(Orgno double,chkOrgAddChange VARCHAR(1),chkRespAddChange VARCHAR(1),Queater VARCHAR(2))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                ' Loandetail holds 48 monthly columns, April to March, for loan, repayment,
                ' balance and interest amounts, plus TotalInt. It is added only for years after
                ' 2012, so 2012 leaves it out and 2013 includes it.
                If intFyear > 2012 Then
                    commandlist.Add("Create table Loandetail(Id double,Empid double,Typeofloan VARCHAR(100),LoanAmtApr double,LoanAmtMay double,LoanAmtJun double,LoanAmtJul double,LoanAmtAug double,LoanAmtSep double,LoanAmtOct double,LoanAmtNov double,LoanAmtDec double,LoanAmtJan double,LoanAmtFeb double,LoanAmtMar double,RepaymentAmtApr double,RepaymentAmtMay double,RepaymentAmtJun double,RepaymentAmtJul double,RepaymentAmtAug double,RepaymentAmtSep double,RepaymentAmtOct double,RepaymentAmtNov double,RepaymentAmtDec double,RepaymentAmtJan double,RepaymentAmtFeb double,RepaymentAmtMar double,BalAmtApr double,BalAmtMay double,BalAmtJun double,BalAmtJul double,BalAmtAug double,BalAmtSep double,BalAmtOct double,BalAmtNov double,BalAmtDec double,BalAmtJan double,BalAmtFeb double,BalAmtMar double,IntApr double,IntMay double,IntJun double,IntJul double,IntAug double,IntSep double,IntOct double,IntNov double,IntDec double,IntJan double,IntFeb double,IntMar double,TotalInt double,Fyear double)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")
                End If
                commandlist.Add("Create table TaxDeductedExt(SerialNo Double,Latefee Double,Form varchar(50),Quater varchar(50),Other1 varchar(50),Other2 varchar(50))ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table TDSCompliance(SNO double,TaxSection VARCHAR(50),Description VARCHAR(250), TotalExpense double,TotAmtOnTDS double,TotAmtAtNormal double,TaxAmtAtNormal double,TotAmtAtLower double,TaxAmtAtLower double,TotalAmt double,MonthNO double,Form Varchar (50),Other1 Varchar (50),Other2 Varchar (50),Other3 Varchar (50))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table ChallanUtilised(ID double,ChallanId double,ChallanDate double,UnutilisedAmt double,PrevUtilisedAmt double, TotalAmount double,Quater VARCHAR(10))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                ' ArrearRebate stores 17 repeated groups, R1 to R17, in one row per EmpId. Each
                ' group has nine columns: a description, the current-year amount, five
                ' previous-year amounts, a total and a rebate. That gives 153 group columns, plus
                ' EmpId, GENDER, Other1 and OTHER2.
                commandlist.Add("Create table ArrearRebate(EmpId Double,R1TaxDescription VARCHAR(100),R1CurrentYear Double,R1PrevYear1st Double,R1PrevYear2nd Double,R1PrevYear3rd Double,R1PrevYear4th Double,R1PrevYear5th Double,R1Total Double,R1Rebate Double,R2TaxDescription VARCHAR(100),R2CurrentYear Double,R2PrevYear1st Double,R2PrevYear2nd Double,R2PrevYear3rd Double,R2PrevYear4th Double,R2PrevYear5th Double,R2Total Double,R2Rebate Double,R3TaxDescription VARCHAR(100),R3CurrentYear Double,R3PrevYear1st Double,R3PrevYear2nd Double,R3PrevYear3rd Double,R3PrevYear4th Double,R3PrevYear5th Double,R3Total Double,R3Rebate Double,R4TaxDescription VARCHAR(100),R4CurrentYear Double,R4PrevYear1st Double,R4PrevYear2nd Double,R4PrevYear3rd Double,R4PrevYear4th Double,R4PrevYear5th Double,R4Total Double,R4Rebate Double,R5TaxDescription VARCHAR(100),R5CurrentYear Double,R5PrevYear1st Double,R5PrevYear2nd Double,R5PrevYear3rd Double,R5PrevYear4th Double,R5PrevYear5th Double,R5Total Double,R5Rebate Double,R6TaxDescription VARCHAR(100),R6CurrentYear Double,R6PrevYear1st Double,R6PrevYear2nd Double,R6PrevYear3rd Double,R6PrevYear4th Double,R6PrevYear5th Double,R6Total Double,R6Rebate Double,R7TaxDescription VARCHAR(100),R7CurrentYear Double,R7PrevYear1st Double,R7PrevYear2nd Double,R7PrevYear3rd Double,R7PrevYear4th Double,R7PrevYear5th Double,R7Total Double,R7Rebate Double,R8TaxDescription VARCHAR(100),R8CurrentYear Double,R8PrevYear1st Double,R8PrevYear2nd Double,R8PrevYear3rd Double,R8PrevYear4th Double,R8PrevYear5th Double,R8Total Double,R8Rebate Double,R9TaxDescription VARCHAR(100),R9CurrentYear Double,R9PrevYear1st Double,R9PrevYear2nd Double,R9PrevYear3rd Double,R9PrevYear4th Double,R9PrevYear5th Double,R9Total Double,R9Rebate Double,R10TaxDescription VARCHAR(100),R10CurrentYear Double,R10PrevYear1st Double,R10PrevYear2nd Double,R10PrevYear3rd Double,R10PrevYear4th Double,R10PrevYear5th Double,R10Total Double,R10Rebate Double,R11TaxDescription VARCHAR(100),R11CurrentYear Double,R11PrevYear1st Double,R11PrevYear2nd Double,R11PrevYear3rd Double,R11PrevYear4th Double,R11PrevYear5th Double,R11Total Double,R11Rebate Double,R12TaxDescription VARCHAR(100),R12CurrentYear Double,R12PrevYear1st Double,R12PrevYear2nd Double,R12PrevYear3rd Double,R12PrevYear4th Double,R12PrevYear5th Double,R12Total Double,R12Rebate Double,R13TaxDescription VARCHAR(100),R13CurrentYear Double,R13PrevYear1st Double,R13PrevYear2nd Double,R13PrevYear3rd Double,R13PrevYear4th Double,R13PrevYear5th Double,R13Total Double,R13Rebate Double,R14TaxDescription VARCHAR(100),R14CurrentYear Double,R14PrevYear1st Double,R14PrevYear2nd Double,R14PrevYear3rd Double,R14PrevYear4th Double,R14PrevYear5th Double,R14Total Double,R14Rebate Double,R15TaxDescription VARCHAR(100),R15CurrentYear Double,R15PrevYear1st Double,R15PrevYear2nd Double,R15PrevYear3rd Double,R15PrevYear4th Double,R15PrevYear5th Double,R15Total Double,R15Rebate Double,R16TaxDescription VARCHAR(100),R16CurrentYear Double,R16PrevYear1st Double,R16PrevYear2nd Double,R16PrevYear3rd Double,R16PrevYear4th Double,R16PrevYear5th Double,R16Total Double,R16Rebate Double,R17TaxDescription VARCHAR(100),R17CurrentYear Double,R17PrevYear1st Double,R17PrevYear2nd Double,R17PrevYear3rd Double,R17PrevYear4th Double,R17PrevYear5th Double,R17Total Double,R17Rebate Double,GENDER VARCHAR(15),Other1 VARCHAR(100),OTHER2 VARCHAR(50))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")

                ' CompReport is dropped and recreated on every call, so any rows in it are
                ' discarded each time this runs. The Drop must come before the Create in the list.
                ' The later Alter that adds DOJ and DOL must stay after the Create, because the
                ' fresh table does not declare them.
                commandlist.Add("Drop table CompReport")
                ' AssesseeID gets a BTREE index. Every column is NOT NULL with a default, so an
                ' insert may give only the columns it needs.
                commandlist.Add("Create table CompReport(main varchar(255) Not NULL default '',col1 varchar(255) NOT NULL default '', col2 varchar(255) NOT NULL default '', col3 varchar(255) NOT NULL default '', level1 double NOT NULL default 0,AssesseeID double NOT NULL default 0, empName varchar(255) NOT NULL default '', empFatherName varchar(255) NOT NULL default '', empAddress varchar(255) NOT NULL default '', dob varchar(255) NOT NULL default '' , PAN varchar(255) NOT NULL default '', INDEX `AssesseeID` USING BTREE(`AssesseeID`)) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB"))

                commandlist.Add("Create table mstEmployeeMapping(SerialNo Double,EmpId Varchar(10),Other1 Varchar(100),Other2 Varchar(100))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table mstPartyExt(PartyId Double,EmailId Varchar(100),Other1 Varchar(100),Other2 Varchar(100))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table Ded80GG(Accesseeid double,Noofmonth double,Annualrent double,Grossincome double,Minrent double,Gross25 double,Gross10 double,MinDed double,MonthSelection varchar(50)) ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table mstEmployeeExt(SerialNo Double,EmailID varchar(50),PhoneNo double,MobileNo double,Residency varchar(50), Other1 varchar(50),Other2 varchar(50))ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create Table ReceiptNo (ID BIGINT(20) NOT NULL AUTO_INCREMENT, FormNo text(255) ,RcptNoQ1 text(255), RcptNoQ2 text(255), RcptNoQ3 text(255), RcptNoQ4 text(255), PRIMARY KEY(`ID`)) ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table MstForeignerparty(PartyId double,Country VARCHAR(200),OtherCountry VARCHAR(70),emailid VARCHAR(75), ISDPhoneNo VARCHAR(255),Phoneno VARCHAR(15),PbusinessPlace VARCHAR(200),OtherBusPlace VARCHAR(70),PCurrency VARCHAR(50),OtherPCurrency VARCHAR(70),AODesignation VARCHAR(70),AssOfficer VARCHAR(70),Status VARCHAR(50),TypeofCompany VARCHAR(50))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")
                commandlist.Add("Create table ExtDetailOfTaxDed27(PartyId double,Dedid double ,PCurrency VARCHAR(50),PuposedDate double,DTAARate double,NatureRemittance VARCHAR(100),B_12 INTEGER,B_12_a VARCHAR(100),B_12_b double,B_12_c VARCHAR(100),B_13 INTEGER,B_13_a INTEGER,B_13_b INTEGER,B_13_c double,B_13_d Varchar(100),B_14 INTEGER,B_14_a INTEGER,B_14_b Double,B_14_c Varchar(100), B_15 INTEGER,B_15_a Varchar(100),B_15_b Double,B_15_c Varchar(50),B_16 Varchar(100),BankState varchar(50),BranchName  varchar(50),BankBrCode  varchar(50),BankName varchar(50),GrossIndicator varchar(4),DODTax Double,TDSRateIT Double,InRemitAmtafterTDS Double,ForenRemitAmtafterTDS Double,INDAmtTDS Double,ForenAmtTDS Double,ForenAmtRemit Double,INDAmtRemit Double,CertificateDate Double,CertificateNo Varchar(50),B_16_otherRemitOpt varchar(3),B_15_Desig Varchar(70),B_12_reasonabove Varchar(100),AckNo Varchar(50))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table mstAccountant(ID double,Name VARCHAR(100),FirmName VARCHAR(250),Block Varchar (50),Build Varchar (50),Road Varchar (50),Area Varchar (50),Town Varchar (50),State Varchar (50),Pin Varchar (10),RegistrationNO Varchar(50),CertificateDate Double,CertificateNo Varchar(50),CAStatus Varchar (50),Other2 Varchar (50),Other3 Varchar (50))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                ' bool is an alias of TINYINT(1) in MySQL, so isSeniorCitizen here and in ded80ddb
                ' holds 0 or 1 rather than a separate boolean type.
                commandlist.Add("Create table ded80d( Accesseeid double,isSeniorCitizen bool, headid double)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table ded80ddb( assesseeid double,isSeniorCitizen bool,SelfOrDep Varchar(100), headid double)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table GratuityCalculator( Accesseeid double,ActApply Integer,DOJ double,DOL double, PeriodYear double, PeriodMonth double,salary double, DA double, SalaryDA double,HlfMonthSalary double, GratuityRecd double, GratuityMonth Varchar(50), Other1 Varchar(50), Other2 Varchar(50))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")
                commandlist.Add("Create table PdfSignSetting( ID double,LLX double, LLY double,URX DOUBLE, URY DOUBLE,PAGENO DOUBLE)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table MonthlySalary(SerialNo  double,TaxDepno double,empid double,SalaryAmount double)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("CREATE TABLE userloginfo(serialno INTEGER UNSIGNED,Systemname VARCHAR(85),username VARCHAR(45),Passwords VARCHAR(45),logintime VARCHAR(145),logouttime VARCHAR(145))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("CREATE TABLE OnlineChallanStatus(slno double NOT NULL ,BSRcode VARCHAR(45) NOT NULL,ChallanDate double ,ChallanNo VARCHAR(45) ,amount double ,TDSSection VARCHAR(145) NOT NULL,Status1 VARCHAR(145) NOT NULL,TaxDepNo double NOT NULL)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                ' Salary and TDS are integer columns and hold whole numbers only, unlike OtherTDS
                ' and OtherTCS, which are DOUBLE. All four default to 0.
                commandlist.Add("Create table PreSalTDS( SerialNo integer, Accesseeid integer,Salary integer default 0,TDS integer default 0,OtherTDS DOUBLE DEFAULT 0,OtherTCS DOUBLE DEFAULT 0)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                ' Numeric columns here default to 0, while date columns such as DteAmountPaid and
                ' DteOfDeposit are Doubles with no default. Several Alters later in this list add
                ' columns to DetailOfTaxDed27EQ, including CertificateNo, DocumentNo,
                ' TtlVluOfPurchse and SectionNewITAct, so they must stay after this Create.
                commandlist.Add("Create Table DetailOfTaxDed27EQ (ID double Default 0,PartyId double Default 0,TaxSection varchar(50),SecRate double Default 0,AmountPaid double Default 0,DteAmountPaid double,RateofTax double Default 0,AmtOfTax double Default 0,DteOfDeduction double,DteOfDeposit double,BankBrCode varchar(50),ChallanNo varchar(50),DteIssCerti double,Reason varchar(50),chkTaxPaid varchar(50),TaxDepNo double Default 0,DOTDSIssue double,BankName varchar(100),BankState varchar(50),BranchName varchar(100),TDSIssueNo double Default 0,AmtInWords varchar(255),CessAmount double Default 0,SurchargeAmount double Default 0,RateAmount double Default 0,Updated varchar(50),PaidByBookEntry varchar(50) ,Quarter varchar(50),GrossIndicator varchar(10))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create Table CertificateIssueDate (Assesseeid double,IssueDate varchar(50))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create Table PANinfo (id varchar(200),PANnumber varchar(25),Name varchar(250))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create Table PartySpecialRate (Slno double,PartyID double,SectionName varchar(150) ,SectionDescription varchar(150),OrigionalRate double  ,SpecialRate double ,Description varchar(150) ,Flag1_N   double ,Flag2_C   varchar(150)) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create Table LetterAddressDetail (SerialNo double  ,Name varchar(15),Add1 varchar(15),Add2 varchar(15),city varchar(20),State varchar(30),flag1 varchar(15) ,Flag2   varchar(15) ,Flag3   varchar(15),flag4 varchar(15), flag5 varchar(20)) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")
                ' PId is the primary key, so inserting a second row with the same PId fails.
                ' Detailof15GH below is keyed on SerialNo in the same way and holds a party only
                ' as a PartyId value, with no foreign key.
                commandlist.Add("Create Table mstPartyfor15GH (PId double  Primary Key ,PName varchar(50),FName varchar(30),HName Varchar(30),Occupation varchar(30),age int ,Flag1 varchar(20),Dob Double,flag3 varchar(30) ,Flag4   varchar(15) ,Flag5   Double ,flag6 Double) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create Table Detailof15GH (SerialNo double Primary Key,PartyId  double,AmountOfSums double,DateOfPayment double,Period Varchar(30),rate double,dteVerification double,dteInterestPaid double,AmtofInterest double,flag3 varchar(30) ,Flag4   double ,Flag5   double, flag6 double) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("CREATE TABLE SMTPMAIL(PORT double, SMTPSERVER varchar(50), SENDER varchar(50), PWD varchar(50), SLL varchar(50),OTHER1 varchar(50),OTHER2 varchar(50),OTHER3 varchar(50))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table PendingMAIL(SerialNo Double, EmpId Double,EmailId varchar(50),AttachPath varchar(200),Status varchar(30),OTHER1 varchar(50),OTHER2 varchar(50),OTHER3 varchar(50))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table PendingMAILfrm16A(SerialNo Double, TdsCertNo Double,EmailId varchar(50),AttachPath varchar(200),Status varchar(30),OTHER1 varchar(50),OTHER2 varchar(50),OTHER3 varchar(50))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                ' TaxDepositID and FormType are NOT NULL with default '0', a string literal that
                ' MySQL converts to the number 0 for these numeric columns.
                commandlist.Add("Create TABLE TaxDepositCG (ID BIGINT(20) NOT NULL auto_increment,TaxDepositID double NOT NULL default '0',ReceiptNO varchar(255) default NULL,DDOSequenceNo varchar(255) default NULL,FormType integer NOT NULL default '0',PRIMARY KEY  (`ID`))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("CREATE TABLE CITAddress(`ID` BIGINT(20) NOT NULL AUTO_INCREMENT,`Jurisdiction` VARCHAR(255),`Address` VARCHAR(255),  `City` VARCHAR(255),`PINCode` VARCHAR(6),`CITCol1` VARCHAR(255),`CITCol2` DOUBLE,PRIMARY KEY(`ID`))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")

                commandlist.Add("Create TABLE HRALLDetail (ID BIGINT(20) Primary Key auto_increment,Empid double,Fyear double,Name varchar(255),PAN varchar(10),Address varchar(255),HMonth Double,Ismultiple double,SerialNo double)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create TABLE TaxSlabSetting (Empid double,SlabRate1920 varchar(255),SlabRate2021 varchar(255))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create TABLE HPLDetail (ID BIGINT(20) Primary Key auto_increment,Empid double,Fyear double,Name varchar(255),PAN varchar(10),Address varchar(255),Amount Double)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")


                commandlist.Add("CREATE TABLE  fvureceiptdownload (SerialNo  BIGINT(20) PRIMARY KEY AUTO_INCREMENT ,ackNum varchar(50),AckDate varchar(50) ,FYear varchar(10), TAN varchar(20), FormType varchar(10), FilingType varchar(20), Status varchar(30),VerStatus varchar(30), Quarter varchar(10), RRRNo double ,CreateDt varchar(30) )ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")

                commandlist.Add("CREATE Table LeaveEntitledIndays (SerialNo Integer Not null, EmpID Integer Not null,DOJ double Not null, DOR double Not null, NoOfYears Integer  null,LeaveEntitlementPerYear Integer  null, EntitlementOfLeaveInDays Integer  null,TotalNoOfLeave Integer  null, EntryDt double  null,UpdateDt double null)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("CREATE TABLE LeaveAverageMonthSalary(SerialNo integer not null,EmpID integer not null,MonthName varchar(20) not null,Salary varchar(10) not null,EntryDt double  null,UpdateDt double  null)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("CREATE TABLE LeaveEncashmentUtility (SerialNo integer not null,Name varchar(100) not null,EmpID integer not null,Dept varchar(100)  null,Location varchar(100)  null,DOJ double  null,DOR double  null,ForMonth varchar(20)  null, NoOfworkingDays varchar(20)  null,YearsOfService varchar(20)  null,LeaveIndays varchar(10)  null,LeaveAvailedIndays varchar(10)  null,BalanceLeaveInMonths varchar(10)  null,ExemptedSalaryLeavePrevEmployer varchar(20)  null,LeaveEncashmentReceived varchar(20)  null,  ActualAmountReceived varchar(20)  null,MaxAmountExemptUnderGratuity varchar(20)  null,  TenAverageSalaryPM varchar(20)  null,ToTheMaximumOf30Days varchar(20)  null, Lowerof1234 varchar(20)  null,TaxableLeaveEncashment varchar(20)  null,EntryDt double null,UpdateDt double  null)ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")

                commandlist.Add("CREATE TABLE SectionRate (Description varchar(500) not null,form double Default 0,PartyId double Default 0,Surcharge double Default 0,TaxRate double Default 0,TaxSection varchar(255) not null,FromDate double Default 0,ToDate double Default 0) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                ' DECIMAL(16,0) columns hold whole numbers of up to 16 digits, so any fractional
                ' part of an amount is not kept. The flag columns and `Month` default to an empty
                ' string.
                commandlist.Add("CREATE TABLE Sec80DSelfFamSrCtzn(ID INTEGER UNSIGNED NOT NULL AUTO_INCREMENT,EmployeeId DECIMAL(16,0) DEFAULT 0,FYear DECIMAL(16,0) DEFAULT 0,SeniorCitizenFlag VARCHAR(255) DEFAULT '',SelfAndFamily DECIMAL(16,0) DEFAULT 0,HealthInsPremSlfFam DECIMAL(16,0) DEFAULT 0,PrevHlthChckUpSlfFam DECIMAL(16,0) DEFAULT 0,SelfAndFamilySeniorCitizen DECIMAL(16,0) DEFAULT 0,HlthInsPremSlfFamSrCtzn DECIMAL(16,0) DEFAULT 0,PrevHlthChckUpSlfFamSrCtzn DECIMAL(16,0) DEFAULT 0,MedicalExpSlfFamSrCtzn DECIMAL(16,0) DEFAULT 0,ParentsSeniorCitizenFlag VARCHAR(255) DEFAULT '',Parents DECIMAL(16,0) DEFAULT 0,HlthInsPremParents DECIMAL(16,0) DEFAULT 0,PrevHlthChckUpParents DECIMAL(16,0) DEFAULT 0,ParentsSeniorCitizen DECIMAL(16,0) DEFAULT 0,HlthInsPremParentsSrCtzn DECIMAL(16,0) DEFAULT 0,PrevHlthChckUpParentsSrCtzn DECIMAL(16,0) DEFAULT 0,MedicalExpParentsSrCtzn DECIMAL(16,0) DEFAULT 0,EligibleAmountOfDedn DECIMAL(16,0) DEFAULT 0,`Month` VARCHAR(255) DEFAULT '',  PRIMARY KEY(`ID`)) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")

                commandlist.Add("CREATE TABLE  emailtemplate (ID INTEGER unsigned NOT NULL auto_increment,Name varchar(200) NOT NULL,Subject varchar(200) NOT NULL, Mail varchar(5000) NOT NULL,Status varchar(200) NULL,PRIMARY KEY  (ID)) ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & "")
                commandlist.Add("Create table FileAcknowledgement(ID BIGINT(20) NOT NULL AUTO_INCREMENT,AcknowledgementNo VARCHAR(100),Filedate Double,Quarter Varchar(2),FormNo Varchar(4),FinancialYear VARCHAR(9),FilingStatus VARCHAR(3),FreezeStatus VARCHAR(3) ,Flag1 VARCHAR(200),Flag2 VARCHAR(200),Flag3 VARCHAR(200),PRIMARY KEY(`ID`))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")


                ' detSalTaxDeposit gets DateofDeduction for every year, and the DEFAULT gives
                ' existing rows 0. The ENGINE clause also converts the table to the chosen engine.
                commandlist.Add("ALTER TABLE detSalTaxDeposit ADD COLUMN DateofDeduction DOUBLE DEFAULT 0, ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                ' Years after 2013 add SalaryofMonth and TaxDeducted.DepositId, while 2013 and
                ' earlier drop DepositId from TaxDeducted instead. For example, intFyear 2014 adds
                ' the column, while 2013 removes it along with any values it held.
                If intFyear > 2013 Then
                    commandlist.Add("ALTER TABLE detSalTaxDeposit ADD COLUMN SalaryofMonth varchar(255), ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                    commandlist.Add("alter table TaxDeducted add column DepositId Double")
                Else
                    commandlist.Add("alter table TaxDeducted drop column DepositId")
                End If

                ' The Create above already declares SectionDescription as VARCHAR(150), so this
                ' Modify only changes a PartySpecialRate table whose column has another type.
                ' Years up to 2014 leave the column as it is.
                If intFyear > 2014 Then
                    commandlist.Add("Alter table PartySpecialRate Modify column SectionDescription VARCHAR(150)")
                End If

                commandlist.Add("Alter table paninfo add column Pan_Status VARCHAR(100)")
                ' MODIFY replaces the whole column definition, so strEmpName becomes VARCHAR(75)
                ' on every call. Any other attributes the column had, such as a default or NOT
                ' NULL, are not kept.
                commandlist.Add("Alter table mstEmployee Modify column strEmpName VARCHAR(75)")
                commandlist.Add("alter table MonthlyHeads add column Housingloantype Double")
                commandlist.Add("alter table ExtDetailOfTaxDed27 add column TDSRateAsPer varchar(50)")
                commandlist.Add("alter table TaxDeducted add column typeofpayment Double Default 0")

                commandlist.Add("alter table DetailOfTaxDed26 add column CertificateNo VARCHAR(20)")
                commandlist.Add("alter table DetailOfTaxDed26 add column DocumentNo VARCHAR(200)")

                commandlist.Add("alter table DetailOfTaxDed27 add column CertificateNo VARCHAR(20)")
                commandlist.Add("alter table DetailOfTaxDed27 add column DocumentNo VARCHAR(200)")
                commandlist.Add("alter table DetailOfTaxDed27EQ add column CertificateNo VARCHAR(20)")
                commandlist.Add("alter table DetailOfTaxDed27EQ add column DocumentNo VARCHAR(200)")
                ' GENDER and OTHER2 are already in the ArrearRebate Create above. Because both are
                ' added in one statement, MySQL applies neither if either one already exists.
                commandlist.Add("alter table ArrearRebate add column GENDER VARCHAR(15),add column OTHER2 VARCHAR(50)")
                commandlist.Add("alter table mstParty add column CountryName VARCHAR(50)")
                ' Dropping EmailId and Other2 from mstParty removes the data in them. mstPartyExt,
                ' created above, has its own EmailId column.
                commandlist.Add("alter table mstParty Drop column EmailId ")
                commandlist.Add("alter table mstParty Drop column Other2 ")
                commandlist.Add("Alter table mstPartyExt add column contactno Varchar(15) ")
                commandlist.Add("Alter table mstPartyExt add column TIN_no Varchar(25) ")
                commandlist.Add("Alter table mstPartyExt add column IsSrCitizen Varchar(5) ")
                commandlist.Add("ALTER TABLE mstPartyExt ADD COLUMN DocumentNo varchar(200)")
                commandlist.Add("ALTER TABLE mstPartyExt ADD COLUMN VendorID varchar(250)")

                commandlist.Add("alter table MedicalInIndia add column HeadId Double")
                ' This must follow the ded80d Create above. Both bool columns are added in one
                ' statement and default to 0 on existing rows.
                commandlist.Add("alter table ded80d add column PreParents bool default 0, add column PPSeniorC bool default 0")
                ' All five Commuted_pension columns are added in one statement, so MySQL adds none
                ' of them if any one already exists.
                commandlist.Add("alter table Commuted_pension add column Monthname VARCHAR(50),add column CompanyType Integer,add column PensionRecd Double,add column Exempted Double,add column Taxable Double")
                commandlist.Add("alter table ExtDetailOfTaxDed27 add column OtherIncome varchar(250)")
                commandlist.Add("alter table mstEmployeeExt add column Residency varchar(50)")
                commandlist.Add("alter table mstEmployeeExt add column EmployeeCode varchar(50)")
                commandlist.Add("alter table mstEmployeeExt add column stddeductionAmount double")
                commandlist.Add("alter table mstEmployeeExt add column Remarks_stddeduction varchar(250)")
                ' This runs after the CompReport Create above, which leaves these two columns out.
                ' On every call, the freshly created table gains DOJ and DOL here.
                commandlist.Add("alter table CompReport add column DOJ double,add column DOL double")

                ' The Create above declares Name, Add1 and Add2 as varchar(15) and city as
                ' varchar(20). These four Modifies widen them to 70, so a new table leaves this
                ' batch with the wider columns.
                commandlist.Add("alter table LetterAddressDetail modify column Name varchar(70)")
                commandlist.Add("alter table LetterAddressDetail modify column Add1 varchar(70)")
                commandlist.Add("alter table LetterAddressDetail modify column Add2 varchar(70)")
                commandlist.Add("alter table LetterAddressDetail modify column city varchar(70)")
                commandlist.Add("Alter Table mstParty add column SurCessApply varchar(1)")

                commandlist.Add("ALTER TABLE accomodation ADD COLUMN Population DOUBLE default 0")

                ' MySQL rejects ADD INDEX when an index of that name already exists on the table,
                ' so these only take effect on tables without one.
                commandlist.Add("ALTER TABLE monthlyheads ADD INDEX HeadId USING BTREE(HeadId)")
                commandlist.Add("ALTER TABLE customizehead ADD INDEX HeadID USING BTREE(HeadID), ADD INDEX ParentID USING BTREE(ParentID)")
                commandlist.Add("ALTER TABLE detsaltaxdeposit ADD INDEX Empid USING BTREE(Empid)")

                ' The four quarter date columns are added in one statement, each defaulting to 0
                ' on existing rows.
                commandlist.Add("ALTER TABLE AckNo ADD COLUMN DateQ1 DOUBLE default 0,ADD COLUMN DateQ2 DOUBLE default 0, ADD COLUMN DateQ3 DOUBLE default 0, ADD COLUMN DateQ4 DOUBLE default 0")
                ' ID is added as AUTO_INCREMENT and made the primary key in the same statement,
                ' because MySQL requires an auto-increment column to be a key. Frequency is placed
                ' AFTER ID and Quarter AFTER Frequency, so the clause order inside this statement
                ' matters.
                commandlist.Add("ALTER TABLE tdsissuedate ADD COLUMN `ID` BIGINT(20) DEFAULT NULL AUTO_INCREMENT AFTER `TDSDate`, ADD COLUMN `Frequency` VARCHAR(45) AFTER `ID`, ADD COLUMN `Quarter` VARCHAR(45) AFTER `Frequency`, ADD PRIMARY KEY(`ID`), ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE presaltds ADD INDEX `index_1` USING BTREE(`Accesseeid`), ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE monthlydedhead ADD INDEX `index_1` USING BTREE(`AssesseeID`),ADD INDEX `index_2` USING BTREE(`HeadId`), ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE `mstemployeeext` ADD INDEX `index_1` USING BTREE(`SerialNo`), ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE DetailOfTaxDed27 ADD COLUMN TaxSectionDetail Varchar(200)")
                ' NOT NULL with default 0 gives every existing Form24Deductee row a Rebate87A of 0
                ' when the column is added.
                commandlist.Add("ALTER TABLE Form24Deductee ADD COLUMN Rebate87A  double NOT NULL default 0")
                commandlist.Add("ALTER TABLE Form24Deductee ADD COLUMN DocumentNo varchar(200)")
                commandlist.Add("ALTER TABLE TaxDeductedExt ADD COLUMN Form varchar(50)")
                commandlist.Add("ALTER TABLE TaxDeductedExt ADD COLUMN Quater varchar(50)")

                commandlist.Add("ALTER TABLE TaxDeductedExt ADD COLUMN DocumentNo varchar(200)")
                commandlist.Add("ALTER TABLE TaxDeductedExt ADD COLUMN StagingStatus double default 0")
                commandlist.Add("ALTER TABLE employeetaxinformation ADD COLUMN RegimeStatus varchar(50)")
                commandlist.Add("ALTER TABLE mstPartyExt ADD COLUMN PanStatus varchar(50) default '0'")
                ' This must follow the Alter above so that PanStatus exists. It sets '0' on rows
                ' whose PanStatus is NULL or empty, which covers rows that the column default did
                ' not fill.
                commandlist.Add("Update mstPartyExt set PanStatus='0' where PanStatus Is Null Or PanStatus=''")
                ' Changing the default of Other2 to '0' affects only later inserts. The Update
                ' after it puts '0' on existing rows where Other2 is NULL or empty.
                commandlist.Add("ALTER TABLE mstemployeeext modify column Other2 varchar(50)  default '0'")
                commandlist.Add("Update mstemployeeext set Other2='0' where Other2 Is Null Or Other2=''")
                commandlist.Add("Alter Table DetailOfTaxDed27EQ add COLUMN TtlVluOfPurchse double default 0")

                commandlist.Add("Alter table mstPartyExt add COLUMN AadharNo varchar(255)")
                commandlist.Add("Alter table mstPartyExt add COLUMN NoDed varchar(255)")
                ' This threshold uses >=, so 2023 itself adds both mstpartyext columns, while 2022
                ' leaves them out.
                If intFyear >= 2023 Then
                    commandlist.Add("alter table mstpartyext add column TAXATION_115BAC varchar(5)")
                    commandlist.Add("ALTER TABLE mstPartyExt ADD COLUMN PartyStatus varchar(250)")
                End If


                ' YearlyCompReport gains Regime only for 2024 and later. For example, 2023 skips
                ' it.
                If intFyear >= 2024 Then
                    commandlist.Add("ALTER TABLE YearlyCompReport ADD COLUMN Regime varchar(5)")
                End If

                commandlist.Add("Alter table mstEmployeeExt add COLUMN AadharNo varchar(255)")

                commandlist.Add("alter table DetailOfTaxDed26 add column SecDescription VARCHAR(255)")
                commandlist.Add("alter table DetailOfTaxDed26 add column AggregateIncome DOUBLE")
                commandlist.Add("alter table DetailOfTaxDed26 add column SectionNewITAct VARCHAR(255)")
                commandlist.Add("alter table DetailOfTaxDed26 add column CodeNewITAct VARCHAR(255)")
                commandlist.Add("alter table DetailOfTaxDed26 add column Form121 VARCHAR(255)")
                commandlist.Add("alter table DetailOfTaxDed27 add column SectionNewITAct VARCHAR(255)")
                commandlist.Add("alter table DetailOfTaxDed27 add column CodeNewITAct VARCHAR(255)")
                commandlist.Add("alter table DetailOfTaxDed27EQ add column SectionNewITAct VARCHAR(255)")
                commandlist.Add("alter table DetailOfTaxDed27EQ add column CodeNewITAct VARCHAR(255)")
                commandlist.Add("alter table SectionDetail add column SectionNewITAct VARCHAR(255)")
                commandlist.Add("alter table SectionDetail add column CodeNewITAct VARCHAR(255)")
                commandlist.Add("alter table mstEmployeeExt add column dtpDOJActual double")
                ' The staging pushes write ChallanDetails; the 27Q push adds it nowhere itself.
                commandlist.Add("alter table DetailOfTaxDed26 add column ChallanDetails VARCHAR(255) DEFAULT ''")
                commandlist.Add("alter table DetailOfTaxDed27 add column ChallanDetails VARCHAR(255) DEFAULT ''")
                commandlist.Add("alter table DetailOfTaxDed27EQ add column ChallanDetails VARCHAR(255) DEFAULT ''")
                ' One row a month of salary paid to an employee and the tax on it, written by the
                ' 24Q deductee staging push.
                commandlist.Add("Create table salarydeducteeonly(ID bigint(20) NOT NULL AUTO_INCREMENT,EmpID double NOT NULL DEFAULT 0,MonthofPayment double NOT NULL DEFAULT 0,GrossAmount double NOT NULL DEFAULT 0,TDS double NOT NULL DEFAULT 0,Surcharge double NOT NULL DEFAULT 0,Cess double NOT NULL DEFAULT 0,TotalTax double NOT NULL DEFAULT 0,TaxDepNo double NOT NULL DEFAULT 0,DocumentNo varchar(250) NOT NULL DEFAULT '',PRIMARY KEY(`ID`))ENGINE=" & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & " ")
                commandlist.Add("alter table DetailOfTaxDed27 add column AggregateIncome DOUBLE")
                ' All three DetailOfTaxDed27EQ columns are added in one statement, so none is
                ' added if any one already exists.
                commandlist.Add("Alter Table DetailOfTaxDed27EQ add column WhetherTDS varchar(100) NULL,add column PrevchallanNo varchar(100) NULL,add column Dtepayment double NULL")
                commandlist.Add("Alter Table DetailOfTaxDed27EQ add column SecDesc varchar(200)")
                commandlist.Add("Alter Table BankData modify column BankCode varchar(200)")
                commandlist.Add("Alter table hralldetail add column Amountpaid Double Default 0")
                commandlist.Add("Alter table TaxDeductedExt add column RoundOffValue Double Default 0")
                ' From here, BTREE indexes named after the column they cover are added to the
                ' detail, party, section and PAN tables. Each statement also carries an ENGINE
                ' clause, so adding an index also converts the table to the engine chosen by
                ' Glb_IsMyISAM.
                commandlist.Add("ALTER TABLE detailoftaxded26 ADD INDEX `ID` USING BTREE(ID),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE detailoftaxded26 ADD INDEX `DocumentNo` USING BTREE(DocumentNo),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE detailoftaxded26 ADD INDEX `PartyId` USING BTREE(PartyId),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")

                commandlist.Add("ALTER TABLE mstparty ADD INDEX `ID` USING BTREE(ID),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE mstparty ADD INDEX `PANNo` USING BTREE(PANNo),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")

                commandlist.Add("ALTER TABLE mstpartyext ADD INDEX `PartyId` USING BTREE(PartyId),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE mstpartyext ADD INDEX `DocumentNo` USING BTREE(DocumentNo),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")

                commandlist.Add("ALTER TABLE sectiondetail ADD INDEX `PartyId` USING BTREE(PartyId),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE sectiondetail ADD INDEX `TaxSection` USING BTREE(TaxSection),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE sectiondetail ADD INDEX `Description` USING BTREE(Description),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE sectiondetail ADD INDEX `form` USING BTREE(form),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")

                commandlist.Add("ALTER TABLE detailoftaxded27 ADD INDEX `ID` USING BTREE(ID),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE detailoftaxded27 ADD INDEX `DocumentNo` USING BTREE(DocumentNo),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE detailoftaxded27 ADD INDEX `PartyId` USING BTREE(PartyId),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")

                commandlist.Add("ALTER TABLE detailoftaxded27EQ ADD INDEX `ID` USING BTREE(ID),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE detailoftaxded27EQ ADD INDEX `DocumentNo` USING BTREE(DocumentNo),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("ALTER TABLE detailoftaxded27EQ ADD INDEX `PartyId` USING BTREE(PartyId),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")

                commandlist.Add("ALTER TABLE paninfo ADD INDEX `PANnumber` USING BTREE(PANnumber),ENGINE = " & IIf(Glb_IsMyISAM, "MyISAM", "INNODB") & ";")
                commandlist.Add("Alter table cerificategen add column ConsumeInSoftware VARCHAR(80),add column Balance VARCHAR(80)")
                ' certilimit is declared varchar(100) in the cerificategen Create above. This
                ' Modify turns it into a Double, so MySQL converts the stored text values to
                ' numbers as part of the statement.
                commandlist.Add("Alter table cerificategen Modify column certilimit Double")
                ' This statement is added to commandlist_Multi although it sits among
                ' company-database statements. It therefore runs in the first batch against
                ' Database_Main, before anything in commandlist.
                commandlist_Multi.Add("Alter table MstCompanyExt add column Banking varchar(100)")
                commandlist.Add("Alter table mstEmployeeExt add column If194PApplicable varchar(100)")
                commandlist.Add("Alter table TaxDeducted add column ChallanStatus varchar(100)")
                ' These DowloadedChallan statements also go to commandlist_Multi, after its Create
                ' earlier in the same list. MODIFY turns BankReferenceNumber from double into
                ' nvarchar(50), which MySQL stores as VARCHAR(50) in its national character set.
                commandlist_Multi.Add("ALTER TABLE DowloadedChallan MODIFY BankReferenceNumber nvarchar(50)")
                commandlist_Multi.Add("ALTER TABLE DowloadedChallan Add SecCode nvarchar(50)")
                commandlist_Multi.Add("ALTER TABLE DowloadedChallan Add MajorHead nvarchar(250)")

            End If

            ' The batches run in this order: commandlist_Multi and then commandlist_Multi_2 on
            ' Database_Main, then commandlist on the company database. Each Count check skips an
            ' empty list, which is true of all three when Glb_TDSType is not MULTIUSER.
            If commandlist_Multi.Count > 0 Then
                ' Each batch that runs overwrites issuceed, so after all three it holds only the
                ' result of the last one sent. Nothing in this method reads it.
                issuceed = ExecuteNonQueryTDS_MultipleNew(commandlist_Multi, intFyear, Database_Main)
            End If

            If commandlist_Multi_2.Count > 0 Then
                issuceed = ExecuteNonQueryTDS_MultipleNew(commandlist_Multi_2, intFyear, Database_Main)
            End If

            If commandlist.Count > 0 Then
                ' Only this batch uses NewDataBase_Comp. The two before it use Database_Main,
                ' whose value is set outside this method.
                issuceed = ExecuteNonQueryTDS_MultipleNew(commandlist, intFyear, NewDataBase_Comp)
            End If

            ' This runs for years after 2020 whatever Glb_TDSType is, so 2021 calls it even when
            ' no statement was built, while 2020 does not. It comes after the company batch, so it
            ' runs against the schema that batch left.
            If intFyear > 2020 Then
                setNewHeadToSalary(intFyear, NewDataBase_Comp)
            End If
        Catch ex As Exception
            ' ToString includes the stack trace, and the text is logged under the module and
            ' method names. The exception is not rethrown, so the caller returns normally and
            ' cannot tell that a step failed.
            CreateLog(ex.ToString, "Module1", "CreateTable")


        End Try
        ' Forces a full garbage collection on the way out. It runs on both the normal path and the
        ' logged-exception path, because the Catch does not rethrow.
        GC.Collect()

    End Sub

End Module
