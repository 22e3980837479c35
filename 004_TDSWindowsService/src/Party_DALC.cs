/*
 * Reads pending deductee, collectee, employee and challan rows from MySQL tables into DataSets. It
 * also imports the same kinds of rows from a spreadsheet or a converted CSV sheet read through OLE
 * DB. Each import reads the sheet named by _ExcelSheetName and strips the '*' from required
 * headers. It then clones an empty copy of the table to receive typed rows, rewrites dates in the
 * raw table to yyyyMMdd, and loads the raw rows into the copy by column name. Database reads log a
 * failure and return a DataSet with no tables. Imports log to both error logs and return null, so
 * one bad cell rejects the whole sheet.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using BrasatiaException;
using System.Globalization;
using System.Data;
using MySql.Data.MySqlClient;
using System.Data.OleDb;

namespace TDS_WindowsService
{
    /// <summary>
    /// ConvertDate reads dateFormat, the one field declared here. Every Excel import first calls
    /// EndsWith on _ExcelSheetName, so a null sheet name throws at once and the import returns
    /// null.
    /// </summary>
    class Party_DALC : BaseDALC
    {
        /// <summary>
        /// Returns every pending tds_partymaster row. A row counts as pending when IsCompleted is 0
        /// or NULL. Rows are sorted by financial year and then by document number, so rows of one
        /// year come out together.
        /// </summary>
        public DataSet GetPartylist()
        {
            DataSet ds = new DataSet();
            try
            {
                string qry = "Select Id, DeducteeCode, DeducteeName,VendorID, Section, PAN, DocumentNo, Reason, CertificateNo, Tan, Fyear, PaymentAmount, PaymentDate, Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Sec194C,Sec194I,Sec194J, IsModified,ChallanNo,ChallanDate,BSRCode from tds_partymaster Where IsCompleted=0 or IsCompleted is null order by Fyear,DocumentNo";
                ds = GetDataSet(qry);

            }
            catch (Exception Ex)
            {
                // The error is only logged. ds is still the new DataSet created above, so a caller
                // gets zero tables rather than null or an exception, and must check Tables.Count
                // before reading Tables[0].
                UtilityFunction.WriteErrorLog("Error Occoured GetPartylist() : " + Ex.Message);
            }
            return ds;
        }
        /// <summary>
        /// Same pending-row read as GetPartylist, but from tds_27partymaster. That table adds
        /// grossing-up, remittance and payee address columns in place of the Sec194C/I/J flags. A
        /// failure likewise leaves an empty DataSet.
        /// </summary>
        public DataSet Get27Partylist()
        {
            DataSet ds = new DataSet();
            try
            {
                string qry = "Select Id, DeducteeCode, DeducteeName,VendorID, Section, PAN, DocumentNo, Reason, CertificateNo, Tan, Fyear, PaymentAmount, PaymentDate, Rate, TDS, Surcharge, Cess, TotalDeductedAmt,GrossingUpIndicator,TDS_as_per_IT_Act_and_DTAA,Nature_Of_Remittance,Unique_ackno_of_the_form_15CA,Country_to_which_remittance_is_made,Flat_Door_Block_No,Name_of_Premises,Road_Street_Lane,Area_Locality,Town_District_City,State,PIN,EmailId,Contact_No,Tax_Identification_No_Unique_Identification_No,Is195PaymentToNonResidentRent, IsModified,ChallanNo,ChallanDate,BSRCode from tds_27partymaster Where IsCompleted=0 or IsCompleted is null order by Fyear,DocumentNo";
                ds = GetDataSet(qry);

            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured Get27Partylist() : " + Ex.Message);
            }
            return ds;
        }
        /// <summary>
        /// Lists each collect date found on at least one pending tds_28partymaster row, once per
        /// date. A date shared by many rows comes back as a single row.
        /// </summary>
        public DataSet Get28PartyDistinctDatelist()
        {
            DataSet ds = new DataSet();
            try
            {
                string qry = "Select distinct CollectDate from tds_28partymaster where IsCompleted=0 or IsCompleted is null order by Fyear,DocumentNo";
                ds = GetDataSet(qry);

            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured Get28Partylist() : " + Ex.Message);
            }
            return ds;
        }
        
        /// <summary>
        /// Unlike the pending-row reads, this has no IsCompleted filter. It returns one row per
        /// distinct combination of collectee name, PAN, section, rate, certificate and all the Is_
        /// flags, across every tds_28partymaster row of the given TAN and year. Two rows that
        /// differ only in amount or date therefore collapse into one.
        /// </summary>
        public DataSet Get28DistinctPartyDatelist(string Tan,int FYear)
        {
            DataSet ds = new DataSet();
            try
            {
                // Tan goes through MySqlHelper.EscapeString, and a null Tan becomes an empty
                // string, so it selects rows whose TAN is ''. FYear is an int and is written as
                // digits. For example, Tan AB'C with 2023 gives TAN='AB\'C' and FYear=2023.
                string qry = @"Select distinct CollecteeName, PAN, Section, Rate, CertificateNo, Is_Collectee_NonResident, Is_Permanent_Establishment_in_India, Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs,Is_Services_for_which_cash_received_exceeds_2_lacs,Is_Sale_of_Motor_vehicle_of_more_than_10_lacs,Is_Tendu_leaves, Is_Mining_and_Quarrying, Is_Scrap,Is_Parking_Lot, Is_Toll_Plaza, Is_Any_other_forest_product_not_being_timber_or_tendu_leave, Is_Timber_obtained_under_any_mode_other_than_forest_lease, Is_Timber_obtained_under_a_forest_lease, Is_Alcoholic_liquor_for_human_consumption, Is_Purchase_of_Coal_Lignite_or_Iron_Ore, Is_Purchase_of_Bullion_or_Jewellery,Is_Payment_for_Overseas_Tour_Package,Is_Foreign_Remittance_under_LRS_for_education,Is_Foreign_Remittance_under_LRS_in_other_cases,Is_Receipt_on_Sale_of_other_goods from tds_28partymaster where TAN='" + MySqlHelper.EscapeString(Tan ?? string.Empty) + "' and FYear=" + FYear;
                ds = GetDataSet(qry);

            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured Get28Partylist() : " + Ex.Message);
            }
            return ds;
        }


        /// <summary>
        /// Reads every pending tds_28partymaster row with all of its collection-nature flags and
        /// challan columns, sorted by year and then by document number.
        /// </summary>
        public DataSet Get28Partylist()
        {
            DataSet ds = new DataSet();
            try
            {
                string qry = "Select Id, CollecteeCode, CollecteeName,VendorID, Section, PAN, DocumentNo, Reason, CertificateNo, Tan, Fyear, CollectAmount, CollectDate, Rate, TCS, Surcharge, Cess, TotalCollectedAmt,GrossingUpIndicator,Is_Collectee_NonResident,Is_Permanent_Establishment_in_India,Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs,Is_Services_for_which_cash_received_exceeds_2_lacs,Is_Sale_of_Motor_vehicle_of_more_than_10_lacs,Is_Tendu_leaves,Is_Mining_and_Quarrying,Is_Scrap,Is_Parking_Lot,Is_Toll_Plaza,Is_Any_other_forest_product_not_being_timber_or_tendu_leave,Is_Timber_obtained_under_any_mode_other_than_forest_lease,Is_Timber_obtained_under_a_forest_lease,Is_Alcoholic_liquor_for_human_consumption,Is_Purchase_of_Coal_Lignite_or_Iron_Ore,Is_Purchase_of_Bullion_or_Jewellery,Is_Payment_for_Overseas_Tour_Package,Is_Foreign_Remittance_under_LRS_for_education,Is_Foreign_Remittance_under_LRS_in_other_cases,Is_Receipt_on_Sale_of_other_goods, IsModified,ChallanNo,ChallanDate,BSRCode from tds_28partymaster Where  IsCompleted=0 or IsCompleted is null order by Fyear,DocumentNo";
                ds = GetDataSet(qry);

            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured Get28Partylist() : " + Ex.Message);
            }
            return ds;
        }
        /// <summary>
        /// Same columns and pending filter as Get28Partylist, but unsorted and capped at 200000
        /// rows. A table with more pending rows returns only the first 200000 that MySQL produces.
        /// </summary>
        public DataSet Get28Partylist_Briradex()
        {
            DataSet ds = new DataSet();
            try
            {
                string qry = "Select Id, CollecteeCode, CollecteeName,VendorID, Section, PAN, DocumentNo, Reason, CertificateNo, Tan, Fyear, CollectAmount, CollectDate, Rate, TCS, Surcharge, Cess, TotalCollectedAmt,GrossingUpIndicator,Is_Collectee_NonResident,Is_Permanent_Establishment_in_India,Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs,Is_Services_for_which_cash_received_exceeds_2_lacs,Is_Sale_of_Motor_vehicle_of_more_than_10_lacs,Is_Tendu_leaves,Is_Mining_and_Quarrying,Is_Scrap,Is_Parking_Lot,Is_Toll_Plaza,Is_Any_other_forest_product_not_being_timber_or_tendu_leave,Is_Timber_obtained_under_any_mode_other_than_forest_lease,Is_Timber_obtained_under_a_forest_lease,Is_Alcoholic_liquor_for_human_consumption,Is_Purchase_of_Coal_Lignite_or_Iron_Ore,Is_Purchase_of_Bullion_or_Jewellery,Is_Payment_for_Overseas_Tour_Package,Is_Foreign_Remittance_under_LRS_for_education,Is_Foreign_Remittance_under_LRS_in_other_cases,Is_Receipt_on_Sale_of_other_goods, IsModified ,ChallanNo,ChallanDate,BSRCode from tds_28partymaster Where IsCompleted=0 or IsCompleted is null  limit 200000";
                                ds = GetDataSet(qry);

            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured Get28Partylist() : " + Ex.Message);
            }
            return ds;
        }


        /// <summary>
        /// Reads at most one tds_24deductee row, with no filter or ordering. The result gives the
        /// table's column layout together with whichever single row MySQL returns first, completed
        /// or not. An empty table gives no rows.
        /// </summary>
        public DataSet Get24DeducteeEmpty()
        {
            DataSet ds = new DataSet();
            try
            {
                string qry = "Select EmployeeName, PAN, Tan, Fyear, DateofPayment, DateofDeduction, GrossAmount, TDS, Surcharge, ECess, TotalTaxDeducted, TotalTaxDeposited, ChallanNo, DateofDeposit, DocumentNo,IsModified from tds_24deductee limit 1";
                ds = GetDataSet(qry);

            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured GetDeducteelist() : " + Ex.Message);
            }
            return ds;
        }

        /// <summary>
        /// Same single-row read as Get24DeducteeEmpty, over the salary, deduction, landlord, lender
        /// and superannuation columns of tds_24partymaster. Unlike Get24Partylist_New, it selects
        /// no Id column.
        /// </summary>
        public DataSet Get24PartyEmpty()
        {
            DataSet ds = new DataSet();
            try
            {
                string qry = @"Select EmployeeName,PAN,EmpStatus,Tan,Fyear,DOJ,DOL, SalaryFromCurrentEmployer,SalaryFromPrevEmployer,ValueOfPerquisites,ProfitInlieuOfsalary,HRA,LTA,Gratuity,Pension,LeaveEncashment ,AmountOfAnyOtherExemption10 ,StandardDeduction ,EntertainmentAllowance ,ProfessionalTax ,IncomeFromHP , IncomeFromBP ,IncomeFromCG ,IncomeFromOS,Gross80C,  Ded80C ,  Gross80CCC ,  Ded80CCC ,  Gross80CCD ,  Ded80CCD ,  Gross80CCD1B ,  Ded80CCD1B ,  Gross80CCD2 ,  Ded80CCD2 ,  Gross80D ,  Ded80D ,  Gross80E ,  Ded80E ,  Gross80G ,  Qual80G ,  Ded80G ,  Gross80TTA ,  Qual80TTA ,  Ded80TTA ,  GrossOtherCh6a ,  QualOtherCh6a ,  DedOtherCh6a ,  TaxableIncome ,  IncomeTaxRegime ,  IncomeTax ,   Rebate87A ,   Surcharge ,   Cess ,   Relife89 ,   NetIncomeTax ,   TDSFromPrevEmployer ,   Whethe_Rent_Paid_Exceeds_1_lakhs,   Total_No_Of_PAN_of_Landlord ,   Landlord1,   Landlord_PAN1 ,   Landlord2 ,   Landlord_PAN2 ,   Landlord3 ,   Landlord_PAN3 ,   Landlord4 ,   Landlord_PAN4,   Whether_Interest_Paid_To_Lender ,   Total_No_Of_PAN_of_Lender ,   Lender1 ,   Lender_PAN1 ,   Lender2 ,   Lender_PAN2 ,   Lender3 ,   Lender_PAN3 ,   Lender4 ,   Lender_PAN4 ,  Whether_Contributions_Paid_By_trustees ,  Name_Of_Superannuation_Fund,  FromDate_Of_Contribution,  ToDate_Of_Contribution,  Amount_Of_Contribution_Repaid_On_Account_Of_PI ,  Average_Rate_Of_Deduction_Of_Tax_During_Preceding_Three_Years,  Amount_Of_Tax_Deducted_On_Repayment_Of_Superannuation_Fund ,  Gross_Total_Income_including_Contribution,  DocumentNo ,  IsModified from tds_24partymaster limit 1";
                ds = GetDataSet(qry);

            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured GetPartylist() : " + Ex.Message);
            }
            return ds;
        }

        /// <summary>
        /// Pending tds_partymaster rows with the same columns as GetPartylist, but unsorted and
        /// limited to 200000 rows per call.
        /// </summary>
        public DataSet GetPartylist_New()
        {
            DataSet ds = new DataSet();
            try
            {
                string qry = "Select Id, DeducteeCode, DeducteeName,VendorID, Section, PAN, DocumentNo, Reason, CertificateNo, Tan, Fyear, PaymentAmount, PaymentDate, Rate, TDS, Surcharge, Cess, TotalDeductedAmt,Sec194C,Sec194I,Sec194J, IsModified,ChallanNo,ChallanDate,BSRCode from tds_partymaster Where IsCompleted=0 or IsCompleted is null limit 200000";
                ds = GetDataSet(qry);

            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured GetPartylist() : " + Ex.Message);
            }
            return ds;
        }

        /// <summary>
        /// Pending tds_24deductee rows, unsorted and limited to 200000 rows. ID is included here;
        /// Get24DeducteeEmpty leaves it out.
        /// </summary>
        public DataSet Get24Deducteelist_New()
        {
            DataSet ds = new DataSet();
            try
            {
                string qry = "Select ID, EmployeeName, PAN, Tan, Fyear, DateofPayment, DateofDeduction, GrossAmount, TDS, Surcharge, ECess, TotalTaxDeducted, TotalTaxDeposited, ChallanNo, DateofDeposit,DocumentNo , IsModified from tds_24deductee Where IsCompleted=0 or IsCompleted is null limit 200000";
                                ds = GetDataSet(qry);

            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured Get24Partylist_New() : " + Ex.Message);
            }
            return ds;
        }
        /// <summary>
        /// Pending tds_24partymaster rows with the same columns as Get24PartyEmpty plus Id,
        /// unsorted and limited to 200000 rows.
        /// </summary>
        public DataSet Get24Partylist_New()
        {
            DataSet ds = new DataSet();
            try
            {
                string qry = "Select Id,EmployeeName,PAN,EmpStatus,Tan,Fyear,DOJ,DOL, SalaryFromCurrentEmployer,SalaryFromPrevEmployer,ValueOfPerquisites,ProfitInlieuOfsalary,HRA,LTA,Gratuity,Pension,LeaveEncashment ,AmountOfAnyOtherExemption10 ,StandardDeduction ,EntertainmentAllowance ,ProfessionalTax ,IncomeFromHP , IncomeFromBP ,IncomeFromCG ,IncomeFromOS,Gross80C,  Ded80C ,  Gross80CCC ,  Ded80CCC ,  Gross80CCD ,  Ded80CCD ,  Gross80CCD1B ,  Ded80CCD1B ,  Gross80CCD2 ,  Ded80CCD2 ,  Gross80D ,  Ded80D ,  Gross80E ,  Ded80E ,  Gross80G ,  Qual80G ,  Ded80G ,  Gross80TTA ,  Qual80TTA ,  Ded80TTA ,  GrossOtherCh6a ,  QualOtherCh6a ,  DedOtherCh6a ,  TaxableIncome ,  IncomeTaxRegime ,  IncomeTax ,   Rebate87A ,   Surcharge ,   Cess ,   Relife89 ,   NetIncomeTax ,   TDSFromPrevEmployer ,   Whethe_Rent_Paid_Exceeds_1_lakhs,   Total_No_Of_PAN_of_Landlord ,   Landlord1,   Landlord_PAN1 ,   Landlord2 ,   Landlord_PAN2 ,   Landlord3 ,   Landlord_PAN3 ,   Landlord4 ,   Landlord_PAN4,   Whether_Interest_Paid_To_Lender ,   Total_No_Of_PAN_of_Lender ,   Lender1 ,   Lender_PAN1 ,   Lender2 ,   Lender_PAN2 ,   Lender3 ,   Lender_PAN3 ,   Lender4 ,   Lender_PAN4 ,  Whether_Contributions_Paid_By_trustees ,  Name_Of_Superannuation_Fund,  FromDate_Of_Contribution,  ToDate_Of_Contribution,  Amount_Of_Contribution_Repaid_On_Account_Of_PI ,  Average_Rate_Of_Deduction_Of_Tax_During_Preceding_Three_Years,  Amount_Of_Tax_Deducted_On_Repayment_Of_Superannuation_Fund ,  Gross_Total_Income_including_Contribution,  DocumentNo ,  IsModified from tds_24partymaster Where IsCompleted=0 or IsCompleted is null limit 200000";
                ds = GetDataSet(qry);

            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured Get24Partylist_New() : " + Ex.Message);
            }
            return ds;
        }

        /// <summary>
        /// Pending tds_27partymaster rows, unsorted and limited to 200000. The three challan
        /// columns come back folded into a single ChallanDetails string instead of as separate
        /// columns.
        /// </summary>
        public DataSet Get27Partylist_New()
        {
            DataSet ds = new DataSet();
            try
            {
                // CONCAT_WS skips NULL arguments. ChallanNo 'C1', ChallanDate '20230405' and
                // BSRCode 'B2' give 'C1_20230405_B2'. A NULL date gives 'C1_B2', and all three
                // NULL give an empty string.
                string qry = "Select Id, DeducteeCode, DeducteeName,VendorID, Section, PAN, DocumentNo, Reason, CertificateNo, Tan, Fyear, PaymentAmount, PaymentDate, Rate, TDS, Surcharge, Cess, TotalDeductedAmt,GrossingUpIndicator,TDS_as_per_IT_Act_and_DTAA,Nature_Of_Remittance,Unique_ackno_of_the_form_15CA,Country_to_which_remittance_is_made,Flat_Door_Block_No,Name_of_Premises,Road_Street_Lane,Area_Locality,Town_District_City,State,PIN,EmailId,Contact_No,Tax_Identification_No_Unique_Identification_No,Is195PaymentToNonResidentRent, IsModified, Concat_ws('_',ChallanNo,ChallanDate,BSRCode) as ChallanDetails from tds_27partymaster Where IsCompleted=0 or IsCompleted is null limit 200000";
                ds = GetDataSet(qry);

            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured Get27Partylist() : " + Ex.Message);
            }
            return ds;
        }




        /// <summary>
        /// Pending tds_challanmaster rows with the amount breakdown, form and quarter, sorted by
        /// year and then by document number. A failure leaves an empty DataSet, as in the other
        /// reads.
        /// </summary>
        public DataSet GetChallanlist()
        {
            DataSet ds = new DataSet();
            try
            {
                string qry = "Select Id, Tan, Fyear,BSRCode, ChallanDate, ChallanNo, Section, TotalChallanAmt, Interest, LateFee,Surcharge,Cess,Others,Excess_Deposit,Previous_Excess,TotalChallanAmt_IncludingExcess, TDS,Form,Quarter, DocumentNo, IsModified from tds_challanmaster Where IsCompleted=0 or IsCompleted is null order by Fyear,DocumentNo";
                ds = GetDataSet(qry);

            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured GetChallanlist() : " + Ex.Message);
            }
            return ds;
        }

        #region 26Q
        /// <summary>
        /// Imports 26Q deductee rows from the sheet and returns a single table whose column names
        /// and types follow GST_PushPartyMaster. It returns null when the sheet gives no table or
        /// when any read, retype or conversion step throws.
        /// </summary>
        public DataSet GetPartyMaster_Excel()
        {
            DataSet ds = new DataSet();
            DataSet dsResult = null;
            try
            {
                string qryt;
                string qry;
                // The second list is the first one plus ChallanNo, BSRCode and ChallanDate.
                // Bracketed names must be spelled exactly as the sheet headers, including the '*'
                // on required columns.
                string strColumnsExcel = " [DeducteeCode], [DeducteeName*], [VendorID], [Section*], [PAN*], [DocumentNo*], [LowerDeductionFlag], [CertificateNo], [Tan*], [Fyear*], [PaymentAmount*], [PaymentDate*], [Rate*], [TDS*], [Surcharge], [Cess], [TotalDeductedAmt],[IsTransporter(InCase194C)],[IsRentOnMachinery(InCase194I)],[IsFeeForTechnicalServices(InCase194J)], [IsModified]";

                string strColumnsConvertedCsv = " [DeducteeCode], [DeducteeName*], [VendorID], [Section*], [PAN*], [DocumentNo*], [LowerDeductionFlag], [CertificateNo], [Tan*], [Fyear*], [PaymentAmount*], [PaymentDate*], [Rate*], [TDS*], [Surcharge], [Cess], [TotalDeductedAmt],[IsTransporter(InCase194C)],[IsRentOnMachinery(InCase194I)],[IsFeeForTechnicalServices(InCase194J)], [IsModified],[ChallanNo],[BSRCode],[ChallanDate]";

                // A sheet name ending in #csv marks a converted CSV. Its first row, in the wider
                // column list, is passed to ConstructSchema before the full read below.
                if (_ExcelSheetName.EndsWith("#csv"))
                {
                    qryt = "Select  top 1 " + strColumnsConvertedCsv + "  from [" + _ExcelSheetName + "] WHERE ([DeducteeName*] <> '' OR [PAN*] <> '') order by [Fyear*], [DocumentNo*]";
                    DataSet dst = GetDataSet_OLEDB(qryt);
                    ConstructSchema(dst);
                }
                // Both queries keep only rows with a deductee name or a PAN, so rows blank in both
                // are dropped. Both sort by year and then by document number.
                qry = "Select " + strColumnsExcel + "  from [" + _ExcelSheetName + "] WHERE ([DeducteeName*] <> '' OR [PAN*] <> '') order by [Fyear*], [DocumentNo*]";                
                qryt = "Select " + strColumnsConvertedCsv + "  from [" + _ExcelSheetName + "] WHERE ([DeducteeName*] <> '' OR [PAN*] <> '') order by [Fyear*], [DocumentNo*]";
                // The wider list is tried first. The list without challan columns is used only
                // when that read gives null or a DataSet with no tables, so ChallanDate may or may
                // not exist in ds afterwards.
                ds = GetDataSet_OLEDB(qryt);
                if (ds == null || (ds != null && ds.Tables.Count == 0))
                {
                    ds = GetDataSet_OLEDB(qry);
                }
                // The '*' is removed from every header, so DeducteeName* becomes DeducteeName and
                // later code can use plain names. This runs before the table check, so when
                // neither read produced a table, Tables[0] throws here and the method returns
                // null.
                for (int iIndex = 0; iIndex < ds.Tables[0].Columns.Count; iIndex++)
                {
                    ds.Tables[0].Columns[iIndex].ColumnName = ds.Tables[0].Columns[iIndex].ColumnName.Replace("*", "");
                }
                if (ds.Tables.Count != 0)
                {
                    // Clone copies columns but no rows. A column's DataType can only be changed
                    // while its table holds no data, so the types are set on this empty copy. The
                    // raw table keeps whatever types the reader gave it.
                    dsResult = ds.Clone();
                    for (int iIndex = 0; iIndex < dsResult.Tables[0].Columns.Count; iIndex++)
                    {
                        // Four sheet headers are renamed in the copy to GST_PushPartyMaster
                        // property names, compared trimmed and lower-cased. The raw table keeps
                        // the old names; copies under the new names are added to it further down.
                        if (dsResult.Tables[0].Columns[iIndex].ColumnName.Trim().ToLower() == "istransporter(incase194c)")
                        {
                            dsResult.Tables[0].Columns[iIndex].ColumnName = "Sec194C";
                        }
                        else if (dsResult.Tables[0].Columns[iIndex].ColumnName.Trim().ToLower() == "isrentonmachinery(incase194i)")
                        {
                            dsResult.Tables[0].Columns[iIndex].ColumnName = "Sec194I";
                        }
                        else if (dsResult.Tables[0].Columns[iIndex].ColumnName.Trim().ToLower() == "isfeefortechnicalservices(incase194j)")
                        {
                            dsResult.Tables[0].Columns[iIndex].ColumnName = "Sec194J";
                        }
                        else if (dsResult.Tables[0].Columns[iIndex].ColumnName.Trim().ToLower() == "lowerdeductionflag")
                        {
                            dsResult.Tables[0].Columns[iIndex].ColumnName = "Reason";
                        }
                        // Each column takes the type of the same-named GST_PushPartyMaster
                        // property. A name with no such property makes GetProperty return null,
                        // the PropertyType access then throws, and the whole import returns null.
                        // Every header kept must therefore have a matching property.
                        dsResult.Tables[0].Columns[iIndex].DataType = typeof(GST_PushPartyMaster).GetProperty(dsResult.Tables[0].Columns[iIndex].ColumnName).PropertyType;
                    }
                    // A Double PaymentDate is left as it is. A DateTime column is replaced by an
                    // Int32 column holding yyyyMMdd. A text column is rewritten in place through
                    // ConvertDate.
                    if (ds.Tables[0].Columns["PaymentDate"].DataType != typeof(Double))
                    {
                        if (ds.Tables[0].Columns["PaymentDate"].DataType == typeof(DateTime))
                        {
                            ds.Tables[0].Columns.Add("PaymentDateDummy", typeof(Int32));
                            // For example, 5 April 2023 becomes 20230405. There is no null check
                            // here, so in a date-typed column every row needs a payment date; a
                            // blank one throws and fails the import. The renamed column moves to
                            // the end of the table, which the by-name load ignores.
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Int32>("PaymentDateDummy", Convert.ToInt32(D.Field<DateTime>("PaymentDate").ToString("yyyyMMdd"))));
                            ds.Tables[0].Columns.Remove("PaymentDate");
                            ds.Tables[0].Columns["PaymentDateDummy"].ColumnName = "PaymentDate";
                        }
                        else
                        {
                            // Each text date goes through ConvertDate. A blank becomes an empty
                            // string, and text that cannot be read throws, failing the import.
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("PaymentDate", ConvertDate(D.Field<String>("PaymentDate"))));
                        }
                    }
                    // ChallanDate exists only when the wider column list was read, hence the
                    // Contains check. It then gets the same Double, DateTime and text handling as
                    // PaymentDate.
                    if (ds.Tables[0].Columns.Contains("ChallanDate") && ds.Tables[0].Columns["ChallanDate"].DataType != typeof(Double))
                    {
                        if (ds.Tables[0].Columns["ChallanDate"].DataType == typeof(DateTime))
                        {
                            ds.Tables[0].Columns.Add("ChallanDateDummy", typeof(Int32));
                            // Rows with no challan date leave ChallanDateDummy null instead of
                            // throwing, so challan details are optional per row.
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D => { if (!D.IsNull("ChallanDate")) { D.SetField<Int32>("ChallanDateDummy", Convert.ToInt32(D.Field<DateTime>("ChallanDate").ToString("yyyyMMdd"))); } });
                            ds.Tables[0].Columns.Remove("ChallanDate");
                            ds.Tables[0].Columns["ChallanDateDummy"].ColumnName = "ChallanDate";
                        }
                        else
                        {
                            // Unlike the DateTime branch, a null text challan date still goes
                            // through ConvertDate, which returns an empty string for it.
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("ChallanDate", ConvertDate(D.Field<String>("ChallanDate"))));
                        }
                    }
                    // An amount column passes through ConvertPositiveAmt only when the reader
                    // typed it Double. A text-typed amount stays as text until the load converts
                    // it to the copy's column type. PaymentAmount, Rate and TDS are read without a
                    // null check, so a blank in a Double column of these throws.
                    if (ds.Tables[0].Columns["PaymentAmount"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("PaymentAmount", ConvertPositiveAmt(D.Field<Double>("PaymentAmount")))); }
                    if (ds.Tables[0].Columns["Rate"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("Rate", ConvertPositiveAmt(D.Field<Double>("Rate")))); }
                    if (ds.Tables[0].Columns["TDS"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("TDS", ConvertPositiveAmt(D.Field<Double>("TDS")))); }
                    // A Double surcharge keeps its blanks as null. A text surcharge is replaced by
                    // a Double column in which '' gives 0 and '150.75' gives 150.75.
                    if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => { if (!D.IsNull("Surcharge")) { D.SetField<Double>("Surcharge", ConvertPositiveAmt(D.Field<Double>("Surcharge"))); } }); }
                    else if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(String))
                    {
                        ds.Tables[0].Columns.Add("SurchargeDummy", typeof(Double));
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("SurchargeDummy", Convert.ToDouble(string.IsNullOrEmpty(D.Field<String>("Surcharge")) ? "0" : D.Field<String>("Surcharge"))));
                        ds.Tables[0].Columns.Remove("Surcharge");
                        ds.Tables[0].Columns["SurchargeDummy"].ColumnName = "Surcharge";
                    }
                    // Cess follows the Surcharge rules: nulls are kept in a Double column, and
                    // blanks become 0 in a text column.
                    if (ds.Tables[0].Columns["Cess"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => { if (!D.IsNull("Cess")) { D.SetField<Double>("Cess", ConvertPositiveAmt(D.Field<Double>("Cess"))); } }); }
                    else if (ds.Tables[0].Columns["Cess"].DataType == typeof(String))
                    {
                        ds.Tables[0].Columns.Add("CessDummy", typeof(Double));
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("CessDummy", Convert.ToDouble(string.IsNullOrEmpty(D.Field<String>("Cess")) ? "0" : D.Field<String>("Cess"))));
                        ds.Tables[0].Columns.Remove("Cess");
                        ds.Tables[0].Columns["CessDummy"].ColumnName = "Cess";
                    }
                    // A blank total becomes 0 before the pass through ConvertPositiveAmt, since
                    // Field<Double> throws on a null.
                    if (ds.Tables[0].Columns["TotalDeductedAmt"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("TotalDeductedAmt", ConvertPositiveAmt(D.IsNull("TotalDeductedAmt") ? 0 : D.Field<Double>("TotalDeductedAmt")))); }
                    // These four columns carry the values under the names the renamed copy
                    // expects. The load matches columns by name, and the raw table still uses the
                    // sheet header names.
                    ds.Tables[0].Columns.Add("Reason", typeof(string));
                    ds.Tables[0].Columns.Add("Sec194J", typeof(string));
                    ds.Tables[0].Columns.Add("Sec194I", typeof(string));
                    ds.Tables[0].Columns.Add("Sec194C", typeof(string));
                    // Column lookup by name falls back to a case-insensitive match, so
                    // 'lowerdeductionflag' finds the LowerDeductionFlag header. Field<String>
                    // needs these flag columns to be text; any other type makes the cast throw.
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("Reason", D.Field<String>("lowerdeductionflag")));
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("Sec194J", D.Field<String>("isfeefortechnicalservices(incase194j)")));
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("Sec194I", D.Field<String>("isrentonmachinery(incase194i)")));
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("Sec194C", D.Field<String>("istransporter(incase194c)")));
                    // Apostrophes are removed from text document numbers, so '00123 becomes 00123.
                    // A numeric column is left alone, and a null document number in a text column
                    // makes Replace throw.
                    if (ds.Tables[0].Columns["DocumentNo"].DataType == typeof(string)) {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>D.SetField<String>("DocumentNo", D.Field<String>("DocumentNo").Replace("'", ""))); 
                    }
                    // CreateDataReader streams the converted raw rows into the typed copy,
                    // matching columns by name. Each value is converted to its column's type as it
                    // loads, so a value that cannot take that type fails the import here.
                    dsResult.Tables[0].Load(ds.Tables[0].CreateDataReader());
                }
            }
            catch (Exception Ex)
            {
                // dsResult is reset to null even when the copy was already built, so a caller
                // never receives a partly converted table.
                UtilityFunction.WriteErrorLog("Error Occoured GetDataPartylist_Excel() : " + Ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured GetDataPartylist_Excel() : " + Ex.Message);
                dsResult = null;
            }
            return dsResult;
        }
        #endregion

        #region 27Q
        /// <summary>
        /// Imports 27Q payment rows with remittance and payee address details into a table typed
        /// after GST_Push27PartyMaster. It follows the same read, fallback, header stripping,
        /// retype and load steps as GetPartyMaster_Excel.
        /// </summary>
        public DataSet Get27PartyMaster_Excel()
        {
            DataSet ds = new DataSet();
            DataSet dsResult = null;
            try
            {
                string qryt;
                string qry;
                string strColumnsExcel = " [DeducteeCode], [DeducteeName*], [VendorID], [Section*], [PAN*], [DocumentNo*], [LowerDeductionFlag], [CertificateNo], [Tan*], [Fyear*], [PaymentAmount*], [PaymentDate*], [Rate*], [TDS*], [Surcharge], [Cess], [TotalDeductedAmt],[GrossingUpIndicator*],[TDS_as_per_IT_Act_and_DTAA*],[Nature_Of_Remittance*],[Unique_ackno_of_the_form_15CA],[Country_to_which_remittance_is_made],[Flat_Door_Block_No],[Name_of_Premises],[Road_Street_Lane],[Area_Locality],[Town_District_City],[State],[PIN],[EmailId],[Contact_No],[Tax_Identification_No_Unique_Identification_No],[Is195PaymentToNonResidentRent], [IsModified]";

                string strColumnsConvertedCsv = " [DeducteeCode], [DeducteeName*], [VendorID], [Section*], [PAN*], [DocumentNo*], [LowerDeductionFlag], [CertificateNo], [Tan*], [Fyear*], [PaymentAmount*], [PaymentDate*], [Rate*], [TDS*], [Surcharge], [Cess], [TotalDeductedAmt],[GrossingUpIndicator*],[TDS_as_per_IT_Act_and_DTAA*],[Nature_Of_Remittance*],[Unique_ackno_of_the_form_15CA],[Country_to_which_remittance_is_made],[Flat_Door_Block_No],[Name_of_Premises],[Road_Street_Lane],[Area_Locality],[Town_District_City],[State],[PIN],[EmailId],[Contact_No],[Tax_Identification_No_Unique_Identification_No],[Is195PaymentToNonResidentRent], [IsModified],[ChallanNo],[BSRCode],[ChallanDate]";

                // For a converted CSV, the whole sheet is read with the wider column list and
                // passed to ConstructSchema before the main read, not just its first row as in the
                // 26Q import.
                if (_ExcelSheetName.EndsWith("#csv"))
                {
                    qry = "Select " + strColumnsConvertedCsv + "  from [" + _ExcelSheetName + "] WHERE ([DeducteeName*] <> ''  OR [PAN*] <> '' ) order by [Fyear*], [DocumentNo*]";
                    DataSet dst = GetDataSet_OLEDB(qry);
                    ConstructSchema(dst);
                }
                // Here qry holds the wider list and qryt the narrower one, the reverse of the 26Q
                // names. The wider list is still the one tried first.
                qry = "Select " + strColumnsConvertedCsv + "  from [" + _ExcelSheetName + "] WHERE ([DeducteeName*] <> ''  OR [PAN*] <> '' ) order by [Fyear*], [DocumentNo*]";
                qryt = "Select " + strColumnsExcel + "  from [" + _ExcelSheetName + "] WHERE ([DeducteeName*] <> ''  OR [PAN*] <> '' ) order by [Fyear*], [DocumentNo*]";
                ds = GetDataSet_OLEDB(qry);
                if (ds == null || (ds != null && ds.Tables.Count == 0))
                {
                    ds = GetDataSet_OLEDB(qryt);
                }
                // As in the 26Q import, stripping runs before the table check, so a sheet that
                // gives no table throws here and the method returns null.
                for (int iIndex = 0; iIndex < ds.Tables[0].Columns.Count; iIndex++)
                {
                    ds.Tables[0].Columns[iIndex].ColumnName = ds.Tables[0].Columns[iIndex].ColumnName.Replace("*", "");
                }
                if (ds.Tables.Count != 0)
                {
                    dsResult = ds.Clone();
                    for (int iIndex = 0; iIndex < dsResult.Tables[0].Columns.Count; iIndex++)
                    {
                        // Only the lower deduction flag is renamed, to Reason. Every other header,
                        // such as Nature_Of_Remittance, must already match a GST_Push27PartyMaster
                        // property, or the import returns null.
                        if (dsResult.Tables[0].Columns[iIndex].ColumnName.Trim().ToLower() == "lowerdeductionflag")
                        {
                            dsResult.Tables[0].Columns[iIndex].ColumnName = "Reason";
                        }
                        dsResult.Tables[0].Columns[iIndex].DataType = typeof(GST_Push27PartyMaster).GetProperty(dsResult.Tables[0].Columns[iIndex].ColumnName).PropertyType;
                    }
                    // Payment dates follow the 26Q rules: a Double column is kept, a DateTime
                    // column becomes yyyyMMdd integers with no blank allowed, and a text column
                    // goes through ConvertDate.
                    if (ds.Tables[0].Columns["PaymentDate"].DataType != typeof(Double))
                    {
                        if (ds.Tables[0].Columns["PaymentDate"].DataType == typeof(DateTime))
                        {
                            ds.Tables[0].Columns.Add("PaymentDateDummy", typeof(Int32));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Int32>("PaymentDateDummy", Convert.ToInt32(D.Field<DateTime>("PaymentDate").ToString("yyyyMMdd"))));
                            ds.Tables[0].Columns.Remove("PaymentDate");
                            ds.Tables[0].Columns["PaymentDateDummy"].ColumnName = "PaymentDate";
                        }
                        else
                        {
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("PaymentDate", ConvertDate(D.Field<String>("PaymentDate"))));
                        }
                    }
                    // Challan dates are optional per row here. Nulls are skipped in the DateTime
                    // branch and in the text branch alike.
                    if (ds.Tables[0].Columns.Contains("ChallanDate") && ds.Tables[0].Columns["ChallanDate"].DataType != typeof(Double))
                    {
                        if (ds.Tables[0].Columns["ChallanDate"].DataType == typeof(DateTime))
                        {
                            ds.Tables[0].Columns.Add("ChallanDateDummy", typeof(Int32));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D => { if (!D.IsNull("ChallanDate")) { D.SetField<Int32>("ChallanDateDummy", Convert.ToInt32(D.Field<DateTime>("ChallanDate").ToString("yyyyMMdd"))); } });
                            ds.Tables[0].Columns.Remove("ChallanDate");
                            ds.Tables[0].Columns["ChallanDateDummy"].ColumnName = "ChallanDate";
                        }
                        else
                        {
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D => { if (!D.IsNull("ChallanDate")) { D.SetField<String>("ChallanDate", ConvertDate(D.Field<String>("ChallanDate"))); } });
                        }
                    }

                    // Amounts typed Double pass through ConvertPositiveAmt. PaymentAmount, Rate
                    // and TDS are read without a null check, so a blank in a Double column of
                    // these throws.
                    if (ds.Tables[0].Columns["PaymentAmount"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("PaymentAmount", ConvertPositiveAmt(D.Field<Double>("PaymentAmount")))); }
                    if (ds.Tables[0].Columns["Rate"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("Rate", ConvertPositiveAmt(D.Field<Double>("Rate")))); }
                    if (ds.Tables[0].Columns["TDS"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("TDS", ConvertPositiveAmt(D.Field<Double>("TDS")))); }
                    // A blank Surcharge or Cess cell in a number column reads as 0, as a blank
                    // text cell does below.
                    if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("Surcharge", ConvertPositiveAmt(D.IsNull("Surcharge") ? 0 : D.Field<Double>("Surcharge")))); }
                    else if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(String))
                    {
                        ds.Tables[0].Columns.Add("SurchargeDummy", typeof(Double));
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("SurchargeDummy", Convert.ToDouble(string.IsNullOrEmpty(D.Field<String>("Surcharge")) ? "0" : D.Field<String>("Surcharge"))));
                        ds.Tables[0].Columns.Remove("Surcharge");
                        ds.Tables[0].Columns["SurchargeDummy"].ColumnName = "Surcharge";
                    }
                    if (ds.Tables[0].Columns["Cess"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("Cess", ConvertPositiveAmt(D.IsNull("Cess") ? 0 : D.Field<Double>("Cess")))); }
                    else if (ds.Tables[0].Columns["Cess"].DataType == typeof(String))
                    {
                        ds.Tables[0].Columns.Add("CessDummy", typeof(Double));
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("CessDummy", Convert.ToDouble(string.IsNullOrEmpty(D.Field<String>("Cess")) ? "0" : D.Field<String>("Cess"))));
                        ds.Tables[0].Columns.Remove("Cess");
                        ds.Tables[0].Columns["CessDummy"].ColumnName = "Cess";
                    }
                    // A blank total deducted becomes 0 first, as in the 26Q import.
                    if (ds.Tables[0].Columns["TotalDeductedAmt"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("TotalDeductedAmt", ConvertPositiveAmt(D.IsNull("TotalDeductedAmt") ? 0 : D.Field<Double>("TotalDeductedAmt")))); }
                    // Only Reason is added, because the copy renamed only the lower deduction
                    // flag. The other headers already carry the names the copy uses.
                    ds.Tables[0].Columns.Add("Reason", typeof(string));                    
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("Reason", D.Field<String>("lowerdeductionflag")));                    
                    // PAN is upper-cased, so abc12x becomes ABC12X. A missing PAN becomes an empty
                    // string, which can occur because rows only need a name or a PAN to be kept.
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("PAN", D.Field<String>("PAN")==null?"":D.Field<String>("PAN").ToUpper()));
                    // Rows load into the GST_Push27PartyMaster-typed copy by column name. A value
                    // its column type cannot take throws, and the import returns null.
                    dsResult.Tables[0].Load(ds.Tables[0].CreateDataReader());
                }
            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured GetDataPartylist_Excel() : " + Ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured GetDataPartylist_Excel() : " + Ex.Message);
                dsResult = null;
            }
            return dsResult;
        }
        #endregion

        #region 24Q
        /// <summary>
        /// Imports 24Q employee salary rows. Unlike the other party imports, there is no fallback
        /// list, no renaming and no property-based typing. The copy keeps the reader's column
        /// types, and only the joining and leaving dates are rewritten.
        /// </summary>
        public DataSet Get24PartyMaster_Excel()
        {
            DataSet ds = new DataSet();
            DataSet dsResult = null;
            try
            {
                string qry;
                // Each bracketed name must be spelled exactly as the sheet header, with its
                // spaces, slashes, parentheses and doubled spaces. For example, 'Other Deductions
                // under Chapter  VIA' has two spaces.
                string strColumnsExcel = " [Employee Name*], [PAN*], [Senior Citizen Status], [TAN*], [Fyear*],[Date of Joining],[Date of Leaving]" +
                ",[Salary received by current employer (Annual)*],[Salary received by previous employer],[Value of perquisites],[Profit in lieu of salary],[House rent allowance],[LTA],[Gratuity]" +
                ",[Pension],[Leave encashment],[Amount of any other exemption u/s 10],[Standard deduction],[Entertainment allowance],[Professional tax],[Income From House Property]" +
                ",[Income from Business & Profession],[Income From Capital Gain],[Income From other Sources],[Gross Deduction Amount(80C)],[Deductible Amount(80C)],[Gross Deduction Amount(80CCC)],[Deductible Amount(80CCC)]" +
                ",[Gross Deduction Amount(80CCD)],[Deductible Amount(80CCD)],[Gross Deduction Amount(80CCD 1B)],[Deductible Amount(80CCD 1B)],[Gross Deduction Amount(80CCD 2)],[Deductible Amount(80CCD 2)]" +
                ",[Gross Deduction Amount(80D)],[Deductible Amount(80D)],[Gross Deduction Amount(80E)],[Deductible Amount(80E)],[Gross Deduction Amount(80G)],[Qualifying Amount(80G)],[Deductible Amount(80G)]" +
                ",[Gross Deduction Amount(80TTA)],[Qualifying Amount(80TTA)],[Deductible Amount(80TTA)],[Other Deductions under Chapter  VIA],[Qualifying Other Deductions under Chapter  VIA],[Deductible Other Deductions under Chapter  VIA],[Total Taxable Income*]" +
                ",[Income Tax regime (Y/N)],[Income Tax],[Rebate 87A],[Surcharge],[Cess],[Relife U/S 89],[Net Income Tax],[TDS from prev employer],[Whether rent paid exceeds 1 lakhs(Y/N)]" +
                ",[Total no of PAN of Landlord],[Landlord 1],[Landlord PAN 1],[Landlord 2],[Landlord PAN 2],[Landlord 3],[Landlord PAN 3],[Landlord 4],[Landlord PAN 4],[Whether interest paid to lender(Y/N)],[Total no of PAN of Lender]" +
                ",[Lender 1],[Lender PAN 1],[Lender 2],[Lender PAN 2],[Lender 3],[Lender PAN 3],[Lender 4],[Lender PAN 4],[Whether contributions paid by the trustees(Y/N)],[Name of the superannuation fund],[From Date of contribution],[To Date of contribution]" +
                ",[Amount of contribution repaid],[Average rate of deduction of tax],[Amount of tax deducted on repayment],[Gross total income including contribution],[DocumentNo*],[IsModified]";

                // For a converted CSV, the first row of all columns, in year and document order,
                // is passed to ConstructSchema before the main read.
                if (_ExcelSheetName.EndsWith("#csv"))
                {
                    qry = "Select top 1 * from [" + _ExcelSheetName + "] order by [Fyear*],[DocumentNo*]";
                    DataSet dst = GetDataSet_OLEDB(qry);
                    ConstructSchema(dst);
                }
                // Keeps rows with an employee name or a PAN, sorted by year and then by document
                // number.
                qry = "Select " + strColumnsExcel + "  from [" + _ExcelSheetName + "] WHERE ([Employee Name*] <> ''  OR [PAN*] <> '' ) order by [Fyear*], [DocumentNo*]";
                ds = GetDataSet_OLEDB(qry);

                // Here the table check comes before the '*' stripping, so a DataSet with no tables
                // returns null without passing through the catch.
                if (ds.Tables.Count != 0)
                {
                    for (int iIndex = 0; iIndex < ds.Tables[0].Columns.Count; iIndex++)
                    {
                        ds.Tables[0].Columns[iIndex].ColumnName = ds.Tables[0].Columns[iIndex].ColumnName.Replace("*", "");
                    }
                    // The clone keeps the reader's type for every column. Only date columns that
                    // arrive as DateTime are retyped to Int32 below.
                    dsResult = ds.Clone();
                    // Lookup falls back to a case-insensitive match, so 'Date Of Joining' finds
                    // the sheet's 'Date of Joining'.
                    if (ds.Tables[0].Columns["Date Of Joining"].DataType == typeof(DateTime))
                    {
                        ds.Tables[0].Columns.Add("DOJDummy", typeof(Int32));
                        // Blank joining dates are skipped, which leaves the Int32 value null. For
                        // example, 1 June 2020 becomes 20200601.
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => { if (!D.IsNull("Date Of Joining")) { D.SetField<Int32>("DOJDummy", Convert.ToInt32(D.Field<DateTime>("Date Of Joining").ToString("yyyyMMdd"))); } });
                        ds.Tables[0].Columns.Remove("Date Of Joining");
                        ds.Tables[0].Columns["DOJDummy"].ColumnName = "Date Of Joining";
                        // The empty copy is retyped to Int32 so it accepts the new integer values
                        // instead of expecting DateTime.
                        dsResult.Tables[0].Columns["Date Of Joining"].DataType = typeof(Int32);
                    }
                    else
                    {
                        // Text joining dates go through ConvertDate, so a blank becomes an empty
                        // string rather than null, and an unreadable date fails the import.
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("Date Of Joining", ConvertDate(D.Field<String>("Date Of Joining"))));
                    }
                    // Leaving dates get the same two treatments as joining dates, with blanks
                    // allowed in the DateTime branch.
                    if (ds.Tables[0].Columns["Date Of Leaving"].DataType == typeof(DateTime))
                    {
                        ds.Tables[0].Columns.Add("DOLDummy", typeof(Int32));
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => { if (!D.IsNull("Date Of Leaving")) { D.SetField<Int32>("DOLDummy", Convert.ToInt32(D.Field<DateTime>("Date Of Leaving").ToString("yyyyMMdd"))); } });
                        ds.Tables[0].Columns.Remove("Date Of Leaving");
                        ds.Tables[0].Columns["DOLDummy"].ColumnName = "Date Of Leaving";
                        dsResult.Tables[0].Columns["Date Of Leaving"].DataType = typeof(Int32);
                    }
                    else
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("Date Of Leaving", ConvertDate(D.Field<String>("Date Of Leaving"))));
                    }
                    
                    // Rows load into the copy by column name. Amounts and every other column keep
                    // the types the reader gave them.
                    dsResult.Tables[0].Load(ds.Tables[0].CreateDataReader());
                }
            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured GetDataPartylist_Excel() : " + Ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured GetDataPartylist_Excel() : " + Ex.Message);
                dsResult = null;
            }
            return dsResult;
        }
        #endregion

        #region 24Q Deductee
        /// <summary>
        /// Imports 24Q deductee payment rows. Only Date of Payment is rewritten; all other column
        /// types follow the reader.
        /// </summary>
        public DataSet Get24QDeductee_Excel()
        {
            DataSet ds = new DataSet();
            DataSet dsResult = null;
            try
            {
                string qry;
                // These headers carry no '*', and the WHERE and ORDER BY clauses below use the
                // same unmarked names.
                string strColumnsExcel = " [Employee Name], [PAN],[TAN], [Fyear],[Date of Payment],[Gross Amount on which tax deducted],[TDS],[Surcharge],[Education Cess],[Total Tax Deducted],[DocumentNo],[IsModified]";
                
                    if (_ExcelSheetName.EndsWith("#csv"))
                    {
                        // For a converted CSV, the first row of all columns, ordered by Fyear and
                        // DocumentNo, is passed to ConstructSchema before the main read.
                        qry = "Select top 1 * from [" + _ExcelSheetName + "] order by Fyear,DocumentNo";
                        DataSet dst = GetDataSet_OLEDB(qry);
                        ConstructSchema(dst);
                    }
                    // Keeps rows with an employee name or a PAN, sorted by year and then by
                    // document number.
                    qry = "Select " + strColumnsExcel + "  from [" + _ExcelSheetName + "] WHERE ([Employee Name] <> ''  OR [PAN] <> '' ) order by [Fyear], [DocumentNo]";
                ds = GetDataSet_OLEDB(qry);

                if (ds.Tables.Count != 0)
                {
                    // No header in this list contains '*', so this loop leaves every name as it
                    // is.
                    for (int iIndex = 0; iIndex < ds.Tables[0].Columns.Count; iIndex++)
                    {
                        ds.Tables[0].Columns[iIndex].ColumnName = ds.Tables[0].Columns[iIndex].ColumnName.Replace("*", "");
                    }
                    dsResult = ds.Clone();
                    // A DateTime payment date becomes an Int32 in yyyyMMdd form, so 31 March 2024
                    // gives 20240331. There is no null check, so a blank date in a date-typed
                    // column fails the import.
                    if (ds.Tables[0].Columns["Date of Payment"].DataType == typeof(DateTime))
                    {
                        ds.Tables[0].Columns.Add("DOLDummy", typeof(Int32));
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Int32>("DOLDummy", Convert.ToInt32(D.Field<DateTime>("Date of Payment").ToString("yyyyMMdd"))));
                        ds.Tables[0].Columns.Remove("Date of Payment");
                        ds.Tables[0].Columns["DOLDummy"].ColumnName = "Date of Payment";
                        // The copy is retyped to Int32 while it is still empty, so the integer
                        // values load into it.
                        dsResult.Tables[0].Columns["Date of Payment"].DataType = typeof(Int32);
                    }
                    else
                    {
                        // Text payment dates go through ConvertDate, and blanks become empty
                        // strings.
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("Date of Payment", ConvertDate(D.Field<String>("Date of Payment"))));
                    }
                   

                    dsResult.Tables[0].Load(ds.Tables[0].CreateDataReader());
                }
            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured GetDataPartylist_Excel() : " + Ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured GetDataPartylist_Excel() : " + Ex.Message);
                dsResult = null;
            }
            return dsResult;
        }
        #endregion

        #region 28Q
        /// <summary>
        /// Imports 28Q collection rows into a table typed after GST_Push28PartyMaster. It uses the
        /// same wider-first read, header stripping, retype and date rewriting as the 26Q and 27Q
        /// imports, applied to CollectDate, CollectAmount and TCS.
        /// </summary>
        public DataSet Get28PartyMaster_Excel()
        {
            DataSet ds = new DataSet();
            DataSet dsResult = null;
            try
            {
                string qryt;
                string qry;
                string strColumnsExcel = " [CollecteeCode], [CollecteeName*], [VendorID], [Section*], [PAN*], [DocumentNo*], [LowerCollectionFlag], [CertificateNo], [Tan*], [Fyear*], [CollectAmount*], [CollectDate*], [Rate*], [TCS*], [Surcharge], [Cess], [TotalCollectedAmt],[GrossingUpIndicator*],[Is_Collectee_NonResident*],[Is_Permanent_Establishment_in_India*],[Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs],[Is_Services_for_which_cash_received_exceeds_2_lacs],[Is_Sale_of_Motor_vehicle_of_more_than_10_lacs],[Is_Tendu_leaves],[Is_Mining_and_Quarrying],[Is_Scrap],[Is_Parking_Lot],[Is_Toll_Plaza],[Is_Any_other_forest_product_not_being_timber_or_tendu_leave],[Is_Timber_obtained_under_any_mode_other_than_forest_lease],[Is_Timber_obtained_under_a_forest_lease],[Is_Alcoholic_liquor_for_human_consumption],[Is_Purchase_of_Coal_Lignite_or_Iron_Ore],[Is_Purchase_of_Bullion_or_Jewellery],[Is_Payment_for_Overseas_Tour_Package],[Is_Foreign_Remittance_under_LRS_for_education],[Is_Foreign_Remittance_under_LRS_in_other_cases],[Is_Receipt_on_Sale_of_other_goods], [IsModified]";
                
                string strColumnsConvertedCsv = " [CollecteeCode], [CollecteeName*], [VendorID], [Section*], [PAN*], [DocumentNo*], [LowerCollectionFlag], [CertificateNo], [Tan*], [Fyear*], [CollectAmount*], [CollectDate*], [Rate*], [TCS*], [Surcharge], [Cess], [TotalCollectedAmt],[GrossingUpIndicator*],[Is_Collectee_NonResident*],[Is_Permanent_Establishment_in_India*],[Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs],[Is_Services_for_which_cash_received_exceeds_2_lacs],[Is_Sale_of_Motor_vehicle_of_more_than_10_lacs],[Is_Tendu_leaves],[Is_Mining_and_Quarrying],[Is_Scrap],[Is_Parking_Lot],[Is_Toll_Plaza],[Is_Any_other_forest_product_not_being_timber_or_tendu_leave],[Is_Timber_obtained_under_any_mode_other_than_forest_lease],[Is_Timber_obtained_under_a_forest_lease],[Is_Alcoholic_liquor_for_human_consumption],[Is_Purchase_of_Coal_Lignite_or_Iron_Ore],[Is_Purchase_of_Bullion_or_Jewellery],[Is_Payment_for_Overseas_Tour_Package],[Is_Foreign_Remittance_under_LRS_for_education],[Is_Foreign_Remittance_under_LRS_in_other_cases],[Is_Receipt_on_Sale_of_other_goods], [IsModified],[ChallanNo],[BSRCode],[ChallanDate]";

                if (_ExcelSheetName.EndsWith("#csv"))
                {
                    // For a converted CSV, the whole sheet in the wider column list goes to
                    // ConstructSchema28 before the main read.
                    qry = "Select " + strColumnsConvertedCsv + "  from [" + _ExcelSheetName + "] WHERE ([CollecteeName*] <> '' OR [PAN*] <> '') order by [Fyear*], [DocumentNo*]";
                    DataSet dst = GetDataSet_OLEDB(qry);
                    ConstructSchema28(dst);
                }
                qryt = "Select " + strColumnsConvertedCsv + "  from [" + _ExcelSheetName + "] WHERE ([CollecteeName*] <> '' OR [PAN*] <> '') order by [Fyear*], [DocumentNo*]";
                qry = "Select " + strColumnsExcel + "  from [" + _ExcelSheetName + "] WHERE ([CollecteeName*] <> '' OR [PAN*] <> '') order by [Fyear*], [DocumentNo*]";
                // qryt, the list with challan columns, is tried first. qry is used only when that
                // read gives null or no table.
                ds = GetDataSet_OLEDB(qryt);
                if (ds == null || (ds != null && ds.Tables.Count == 0))
                {
                    ds = GetDataSet_OLEDB(qry);
                }
                // Stripping again comes before the table check, so a read with no table throws
                // here and the method returns null.
                for (int iIndex = 0; iIndex < ds.Tables[0].Columns.Count; iIndex++)
                {
                    ds.Tables[0].Columns[iIndex].ColumnName = ds.Tables[0].Columns[iIndex].ColumnName.Replace("*", "");
                }
                if (ds.Tables.Count != 0)
                {
                    dsResult = ds.Clone();
                    for (int iIndex = 0; iIndex < dsResult.Tables[0].Columns.Count; iIndex++)
                    {
                        // LowerCollectionFlag is compared with both sides lower-cased and is
                        // renamed to Reason. Every other header must match a GST_Push28PartyMaster
                        // property.
                        if (dsResult.Tables[0].Columns[iIndex].ColumnName.Trim().ToLower() == "LowerCollectionFlag".ToLower())
                        {
                            dsResult.Tables[0].Columns[iIndex].ColumnName = "Reason";
                        }
                        dsResult.Tables[0].Columns[iIndex].DataType = typeof(GST_Push28PartyMaster).GetProperty(dsResult.Tables[0].Columns[iIndex].ColumnName).PropertyType;
                    }
                    // Collect dates follow the same rules: a Double column is kept, a DateTime
                    // column becomes yyyyMMdd integers with no blank allowed, and a text column
                    // goes through ConvertDate.
                    if (ds.Tables[0].Columns["CollectDate"].DataType != typeof(Double))
                    {
                        if (ds.Tables[0].Columns["CollectDate"].DataType == typeof(DateTime))
                        {
                            ds.Tables[0].Columns.Add("CollectDateDummy", typeof(Int32));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Int32>("CollectDateDummy", Convert.ToInt32(D.Field<DateTime>("CollectDate").ToString("yyyyMMdd"))));
                            ds.Tables[0].Columns.Remove("CollectDate");
                            ds.Tables[0].Columns["CollectDateDummy"].ColumnName = "CollectDate";
                        }
                        else
                        {
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("CollectDate", ConvertDate(D.Field<String>("CollectDate"))));
                        }
                    }
                    // Challan dates are optional per row, and nulls are skipped in both branches.
                    if (ds.Tables[0].Columns.Contains("ChallanDate") && ds.Tables[0].Columns["ChallanDate"].DataType != typeof(Double))
                    {
                        if (ds.Tables[0].Columns["ChallanDate"].DataType == typeof(DateTime))
                        {
                            ds.Tables[0].Columns.Add("ChallanDateDummy", typeof(Int32));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D => { if (!D.IsNull("ChallanDate")) { D.SetField<Int32>("ChallanDateDummy", Convert.ToInt32(D.Field<DateTime>("ChallanDate").ToString("yyyyMMdd"))); } });
                            ds.Tables[0].Columns.Remove("ChallanDate");
                            ds.Tables[0].Columns["ChallanDateDummy"].ColumnName = "ChallanDate";
                        }
                        else
                        {
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D => { if (!D.IsNull("ChallanDate")) { D.SetField<String>("ChallanDate", ConvertDate(D.Field<String>("ChallanDate"))); } });
                        }
                    }
                    // CollectAmount, Rate and TCS in Double columns are read without a null check,
                    // so each row needs them. Surcharge, Cess and TotalCollectedAmt treat a blank
                    // as 0.
                    if (ds.Tables[0].Columns["CollectAmount"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("CollectAmount", ConvertPositiveAmt(D.Field<Double>("CollectAmount")))); }
                    if (ds.Tables[0].Columns["Rate"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("Rate", ConvertPositiveAmt(D.Field<Double>("Rate")))); }
                    if (ds.Tables[0].Columns["TCS"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("TCS", ConvertPositiveAmt(D.Field<Double>("TCS")))); }
                    if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("Surcharge", ConvertPositiveAmt(D.IsNull("Surcharge") ? 0 : D.Field<Double>("Surcharge")))); }
                    else if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(String))
                    {
                        ds.Tables[0].Columns.Add("SurchargeDummy", typeof(Double));
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("SurchargeDummy", Convert.ToDouble(string.IsNullOrEmpty(D.Field<String>("Surcharge")) ? "0" : D.Field<String>("Surcharge"))));
                        ds.Tables[0].Columns.Remove("Surcharge");
                        ds.Tables[0].Columns["SurchargeDummy"].ColumnName = "Surcharge";
                    }
                    if (ds.Tables[0].Columns["Cess"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("Cess", ConvertPositiveAmt(D.IsNull("Cess") ? 0 : D.Field<Double>("Cess")))); }
                    else if (ds.Tables[0].Columns["Cess"].DataType == typeof(String))
                    {
                        ds.Tables[0].Columns.Add("CessDummy", typeof(Double));
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("CessDummy", Convert.ToDouble(string.IsNullOrEmpty(D.Field<String>("Cess")) ? "0" : D.Field<String>("Cess"))));
                        ds.Tables[0].Columns.Remove("Cess");
                        ds.Tables[0].Columns["CessDummy"].ColumnName = "Cess";
                    }
                    if (ds.Tables[0].Columns["TotalCollectedAmt"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("TotalCollectedAmt", ConvertPositiveAmt(D.IsNull("TotalCollectedAmt") ? 0 : D.Field<Double>("TotalCollectedAmt")))); }
                    ds.Tables[0].Columns.Add("Reason", typeof(string));
                    // Copies the flag into Reason, the name the retyped copy uses. The lower-case
                    // name finds the header through the case-insensitive lookup.
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("Reason", D.Field<String>("lowercollectionflag")));
                    dsResult.Tables[0].Load(ds.Tables[0].CreateDataReader());
                }
            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured 28GetDataPartylist_Excel() : " + Ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured 28GetDataPartylist_Excel() : " + Ex.Message);
                dsResult = null;
            }
            return dsResult;
        }
        #endregion

        #region ChallanDetails
        /// <summary>
        /// Imports challan rows into a table typed after GST_PushChallanMaster. No header is
        /// renamed and there is no fallback list, so every stripped header must match a property
        /// exactly.
        /// </summary>
        public DataSet GetChallanList_Excel()
        {
            DataSet ds = new DataSet();
            DataSet dsResult = null;
            try
            {
                string qry;
                // Names must match the sheet headers as written, with '*' on required columns.
                // ChallanDate is required here, unlike in the party imports.
                string strColumnsExcel = "[Tan*],[Fyear*],[Section*], [TDS*],[Surcharge], [Cess],[Interest], [LateFee], [Others],[TotalChallanAmt], [Excess_Deposit],[TotalChallanAmt_IncludingExcess],[BSRCode*]," +
                    " [ChallanNo*], [ChallanDate*],[Quarter],[DocumentNo*],[Form], [IsModified]";
                if (_ExcelSheetName.EndsWith("#csv"))
                {
                    // A converted CSV passes its first row of all columns to ConstructSchema28
                    // before the main read.
                    qry = "Select top 1 * from [" + _ExcelSheetName + "] order by [Fyear*],[DocumentNo*]";
                    DataSet dst = GetDataSet_OLEDB(qry);
                    ConstructSchema28(dst);
                }
                // Keeps rows whose challan number, passed through str(), is not an empty string.
                // Rows are sorted by year and then by document number.
                qry = "Select " + strColumnsExcel + "  from [" + _ExcelSheetName + "] where str([ChallanNo*]) <>''  order by [Fyear*], [DocumentNo*]";

                ds = GetDataSet_OLEDB(qry);

                // Stripping comes before the table check, so a read with no table throws here and
                // the method returns null.
                for (int iIndex = 0; iIndex < ds.Tables[0].Columns.Count; iIndex++)
                {
                    ds.Tables[0].Columns[iIndex].ColumnName = ds.Tables[0].Columns[iIndex].ColumnName.Replace("*", "");
                }
                if (ds.Tables.Count != 0)
                {
                    dsResult = ds.Clone();
                    for (int iIndex = 0; iIndex < dsResult.Tables[0].Columns.Count; iIndex++)
                    {
                        // Each column takes the type of the same-named GST_PushChallanMaster
                        // property. A name with no matching property makes the import return null.
                        dsResult.Tables[0].Columns[iIndex].DataType = typeof(GST_PushChallanMaster).GetProperty(dsResult.Tables[0].Columns[iIndex].ColumnName).PropertyType;
                    }
                    // A number column of challan dates is kept as it is (yyyyMMdd), as in the party
                    // imports.
                    if (ds.Tables[0].Columns["ChallanDate"].DataType == typeof(DateTime))
                    {
                        // For example, 5 April 2023 becomes 20230405. There is no null check, so
                        // every challan row needs a date when the column is date-typed.
                        ds.Tables[0].Columns.Add("ChallanDateDummy", typeof(Int32));
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Int32>("ChallanDateDummy", Convert.ToInt32(D.Field<DateTime>("ChallanDate").ToString("yyyyMMdd"))));
                        ds.Tables[0].Columns.Remove("ChallanDate");
                        ds.Tables[0].Columns["ChallanDateDummy"].ColumnName = "ChallanDate";
                    }
                    else if (ds.Tables[0].Columns["ChallanDate"].DataType != typeof(Double))
                    {
                        // Text challan dates go through ConvertDate, and blanks become empty
                        // strings.
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<String>("ChallanDate", ConvertDate(D.Field<String>("ChallanDate"))));
                    }
                    // Blank totals, interest and late fees become 0. TDS below has no null check,
                    // so in a Double column each challan row needs a TDS value.
                    if (ds.Tables[0].Columns["TotalChallanAmt"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("TotalChallanAmt", ConvertPositiveAmt(D.IsNull("TotalChallanAmt") ? 0 : D.Field<Double>("TotalChallanAmt")))); }
                    if (ds.Tables[0].Columns["Interest"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("Interest", ConvertPositiveAmt(D.IsNull("Interest") ? 0 : D.Field<Double>("Interest")))); }
                    if (ds.Tables[0].Columns["LateFee"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("LateFee", ConvertPositiveAmt(D.IsNull("LateFee") ? 0 : D.Field<Double>("LateFee")))); }
                    if (ds.Tables[0].Columns["TDS"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("TDS", ConvertPositiveAmt(D.Field<Double>("TDS")))); }
                    if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("Surcharge", ConvertPositiveAmt(D.IsNull("Surcharge") ? 0 : D.Field<Double>("Surcharge")))); }
                    else if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(String))
                    {
                        ds.Tables[0].Columns.Add("SurchargeDummy", typeof(Double));
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("SurchargeDummy", Convert.ToDouble(string.IsNullOrEmpty(D.Field<String>("Surcharge")) ? "0" : D.Field<String>("Surcharge"))));
                        ds.Tables[0].Columns.Remove("Surcharge");
                        ds.Tables[0].Columns["SurchargeDummy"].ColumnName = "Surcharge";
                    }
                    if (ds.Tables[0].Columns["Cess"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("Cess", ConvertPositiveAmt(D.IsNull("Cess") ? 0 : D.Field<Double>("Cess")))); }
                    else if (ds.Tables[0].Columns["Cess"].DataType == typeof(String))
                    {
                        ds.Tables[0].Columns.Add("CessDummy", typeof(Double));
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("CessDummy", Convert.ToDouble(string.IsNullOrEmpty(D.Field<String>("Cess")) ? "0" : D.Field<String>("Cess"))));
                        ds.Tables[0].Columns.Remove("Cess");
                        ds.Tables[0].Columns["CessDummy"].ColumnName = "Cess";
                    }
                    if (ds.Tables[0].Columns["Others"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("Others", ConvertPositiveAmt(D.IsNull("Others") ? 0 : D.Field<Double>("Others")))); }
                    if (ds.Tables[0].Columns["Excess_Deposit"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("Excess_Deposit", ConvertPositiveAmt(D.IsNull("Excess_Deposit") ? 0 : D.Field<Double>("Excess_Deposit")))); }
                    if (ds.Tables[0].Columns["TotalChallanAmt_IncludingExcess"].DataType == typeof(Double)) { ds.Tables[0].AsEnumerable().ToList().ForEach(D => D.SetField<Double>("TotalChallanAmt_IncludingExcess", ConvertPositiveAmt(D.IsNull("TotalChallanAmt_IncludingExcess") ? 0 : D.Field<Double>("TotalChallanAmt_IncludingExcess")))); }
                
                    dsResult.Tables[0].Load(ds.Tables[0].CreateDataReader());
                }
            }
            catch (Exception Ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured GetChallanList_Excel() : " + Ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured GetChallanList_Excel() : " + Ex.Message);
                dsResult = null;
            }
            return dsResult;
        }
        #endregion
        /// <summary>
        /// Turns date text into yyyyMMdd text. Text already in that form is kept. Otherwise, with
        /// dateFormat empty, the text is read by fixed positions as day, month and year after dots
        /// become slashes.
        /// </summary>
        private string ConvertDate(String dateString)
        {
            try
            {
                // Null and empty text both give an empty string, which is why blank date cells end
                // up as '' in text columns. Text made only of spaces gets past this check and
                // throws at Substring below.
                if (string.IsNullOrEmpty(dateString)) return string.Empty;
                // An eight-character value that reads as yyyyMMdd is returned trimmed. Other
                // eight-character values, such as "5/4/2023", go through the reading below.
                DateTime ymd;
                if (dateString.Trim().Length == 8 && DateTime.TryParseExact(dateString.Trim(), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out ymd)) { return dateString.Trim();}
                if (string.IsNullOrEmpty(dateFormat))
                {
                    // Day, month and year are taken from positions 0-1, 3-4 and 6-9, so 05.04.2023
                    // becomes 05/04/2023 and then 20230405. The separators are never checked, so
                    // 05-04-2023 reads the same way, and 01/12/2023 is always 1 December.
                    dateString = dateString.Trim().Replace(".", "/");
                    // A one-digit day or month, as in 5/4/2023, runs the year substring past the
                    // end of the text and throws. An impossible date such as 31/02/2023 makes the
                    // DateTime constructor throw.
                    DateTime dat = new DateTime(Convert.ToInt32(dateString.Substring(6, 4)), Convert.ToInt32(dateString.Substring(3, 2)), Convert.ToInt32(dateString.Substring(0, 2)));
                    return dat.ToString("yyyyMMdd");
                }
                return DateTime.ParseExact(dateString.Replace(".", "/"), dateFormat, CultureInfo.InvariantCulture).ToString("yyyyMMdd");
            }
            catch (Exception Ex)
            {
                // Every failure is rethrown with the offending text in the message. The imports
                // call this inside ForEach, so their catch logs the message and returns null.
                throw new Exception("Error Occoured ConvertDate() : " + dateString +" : " + Ex.Message);
            }
        }
        /// <summary>
        /// Returns amt as it was passed, so the Double amount columns wrapped in these calls keep
        /// the values the reader gave them.
        /// </summary>
        private Double ConvertPositiveAmt(Double amt)
        {
            try
            {
                return amt;
            }
            catch (Exception Ex)
            {
                throw new Exception("Error Occoured ConvertPositiveAmt() : " + amt + " : " + Ex.Message);
            }
        }

        private string dateFormat = string.Empty;

        /// <summary>
        /// Runs InsertNew on a new Party_DALC rather than on this instance and returns its result.
        /// webexception is passed by reference, so whatever InsertNew sets there reaches the
        /// caller.
        /// </summary>
        public bool InsertPartyMaster_DALC(List<EntityPChild> Data, ref BrasatiaException.BrasatiaException webexception)
        {           

            Party_DALC p = new Party_DALC();
            return p.InsertNew(Data, ref webexception);

        }
        /// <summary>
        /// The prepared statement text in sb and statementHead are handed on as they are to
        /// InsertNew_Dhiru on a new instance.
        /// </summary>
        public bool InsertPartyMaster_DALC_Briradex(StringBuilder sb, string statementHead)
        {
            Party_DALC p = new Party_DALC();
            return p.InsertNew_Dhiru(sb, statementHead);
        }

        /// <summary>
        /// UpdateNew runs on a new Party_DALC and its result is returned. webexception is passed by
        /// reference, so whatever UpdateNew sets there reaches the caller.
        /// </summary>
        public bool UpdatePartyMaster_DALC(List<EntityPChild> Data, ref BrasatiaException.BrasatiaException webexception)
        {
            Party_DALC p = new Party_DALC();
            return p.UpdateNew(Data, ref webexception);
        }
    }
}
