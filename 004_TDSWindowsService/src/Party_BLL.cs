/*
 * Serves as the business layer over the data-access classes for party, deductee and challan
 * records in 24, 27 and 28 sets, and for the Excel or CSV export those records can come from.
 * Almost every method builds a fresh Party_DALC, BaseDALC or DALC_ColMapping on each call,
 * forwards to it, and turns a failure into an empty DataSet, a count of 0 or false instead of
 * throwing. The Excel readers choose between a column-mapping reader and a plain reader by looking
 * for an .xml file beside the export named in BaseDALC._ExcelApplicationString. Two adjustment
 * methods net negative TDS rows against positive rows of the same PAN, Section and Rate inside the
 * caller's DataSet. Shared fields build up a list of records, and the calls must come in order:
 * fill a DataGST_* object, call the matching AddGST_* method, then AddPartyRecordRecord, and
 * finally InsertPartyMaster to send the list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BrasatiaException;
using System.Data;
using System.Net.Sockets;
using System.Security.Principal;
using System.IO;

namespace TDS_WindowsService
{
    /// <summary>
    /// Keeps per-instance state only in the record-building fields; the retrieval, update and
    /// staging methods read and write no fields, so one instance can serve them in any order.
    /// </summary>
    class Party_BLL
    {
        #region Signing In
        
        /// <summary>
        /// Every retrieval method below declares its own local ds, which hides this field inside
        /// that method, so their results are never stored here.
        /// </summary>
        private DataSet ds = new DataSet();

        #endregion
        /* Checks whether the folder of the export file holds a form field mapping (.xml) */
        private Boolean IsMappingExist()
        {
            // Takes the second ';'-separated segment of BaseDALC._ExcelApplicationString and keeps
            // the text after its first '='; for example 'A=x;B=C:\data\tds.xlsx;C=y' yields
            // C:\data\tds.xlsx. A string with fewer than two segments, or a second segment without
            // '=', throws IndexOutOfRangeException here.
            string DirPath = string.Empty;
            // When the sheet name ends in '#csv', that value is used as the folder itself;
            // otherwise it is a file path and only its directory part is kept, so C:\data\tds.xlsx
            // gives C:\data.
            if (BaseDALC._ExcelSheetName.EndsWith("#csv"))
                DirPath = BaseDALC._ExcelApplicationString.Split(';')[1].Split('=')[1];
            else
                DirPath = System.IO.Path.GetDirectoryName(BaseDALC._ExcelApplicationString.Split(';')[1].Split('=')[1]);

            // Lists only files directly in that folder, not in subfolders, and keeps those whose
            // full name ends with '.xml'; the match is case-sensitive, so a file ending '.XML' is
            // not counted. A folder that does not exist makes GetFiles throw, and the Excel reader
            // methods catch and log that exception.
            FileInfo[] xmlFiles = new DirectoryInfo(DirPath).GetFiles().Where(t => t.FullName.EndsWith(".xml")).ToArray<FileInfo>();
            // One .xml file of any content is enough; the file is neither opened nor checked here.
            if (xmlFiles.Count() > 0)
                return true;
            else
                return false;
        }
        //To Write Party Master Part Of A Challan
        private List<EntityPChild> PartyMasterList;
        /// <summary>
        /// Holds the record currently being built. AddGST_* methods set its Parents, and
        /// AddPartyRecordRecord moves it into PartyMasterList, the list declared just above, which
        /// is the list InsertPartyMaster sends.
        /// </summary>
        private EntityPChild PartyMasters;

        /// <summary>
        /// Method To Get Party List
        /// </summary>
        public DataSet GetDataPartylist()
        {
            // This is the shape of every retrieval method in this block: a new Party_DALC on each
            // call, with any exception caught and not logged. A caller therefore receives an empty
            // DataSet with no tables instead of an error, and should check Tables.Count before
            // reading Tables[0].
            DataSet ds = new DataSet();
            try
            {
                // The DALC result replaces this object on success; if the DALC call throws, this
                // empty DataSet is what the method returns.
                ds = new DataSet();
                Party_DALC objParty_DALC = new Party_DALC();
                ds = objParty_DALC.GetPartylist();
            }
            catch(Exception)
            {
            }

            return ds;
        }

        /// <summary>
        /// Method To Get Party List For 27Q Return
        /// </summary>
        public DataSet GetData27Partylist()
        {
            // Forwards to Get27Partylist; on failure the method returns the empty DataSet created
            // just inside the try.
            DataSet ds = new DataSet();
            try
            {
                ds = new DataSet();
                Party_DALC objParty_DALC = new Party_DALC();
                ds = objParty_DALC.Get27Partylist();
            }
            catch (Exception)
            {
            }
            return ds;
        }

        /// <summary>
        /// Method To Get Party List For 28Q Return
        /// </summary>
        public DataSet GetData28Partylist()
        {
            // Forwards to Get28Partylist and returns an empty DataSet on failure, as the other
            // readers do.
            DataSet ds = new DataSet();
            try
            {
                ds = new DataSet();
                Party_DALC objParty_DALC = new Party_DALC();
                ds = objParty_DALC.Get28Partylist();
            }
            catch (Exception)
            {
            }
            return ds;
        }

        /// <summary>
        /// Method To Get Party List For 28Q Return
        /// </summary>
        public DataSet GetData28Partylist_Briradex()
        {
            // Differs from GetData28Partylist only in the DALC method it calls,
            // Get28Partylist_Briradex.
            DataSet ds = new DataSet();
            try
            {
                ds = new DataSet();
                Party_DALC objParty_DALC = new Party_DALC();
                ds = objParty_DALC.Get28Partylist_Briradex();
            }
            catch (Exception)
            {
            }
            return ds;
        }

        /// <summary>
        /// Method To Get Deductee List For 24Q Return
        /// </summary>
        public DataSet GetData24DeducteeList_Empty()
        {
            // Forwards to Get24DeducteeEmpty; any exception leaves the caller with an empty
            // DataSet.
            DataSet ds = new DataSet();
            try
            {
                ds = new DataSet();
                Party_DALC objParty_DALC = new Party_DALC();
                ds = objParty_DALC.Get24DeducteeEmpty();
            }
            catch (Exception)
            {
            }
            return ds;
        }

        /// <summary>
        /// Party counterpart of GetData24DeducteeList_Empty, forwarding to Get24PartyEmpty.
        /// </summary>
        public DataSet GetData24PartyList_Empty()
        {
            DataSet ds = new DataSet();
            try
            {
                ds = new DataSet();
                Party_DALC objParty_DALC = new Party_DALC();
                ds = objParty_DALC.Get24PartyEmpty();
            }
            catch (Exception)
            {
            }
            return ds;
        }

        /// <summary>
        /// The _New readers here differ from the readers above only in which DALC method they call.
        /// </summary>
        public DataSet GetDataPartylist_New()
        {
            DataSet ds = new DataSet();
            try
            {
                ds = new DataSet();
                Party_DALC objParty_DALC = new Party_DALC();
                ds = objParty_DALC.GetPartylist_New();
            }
            catch (Exception)
            {
            }
            return ds;
        }
        public DataSet GetData24Deducteelist_New()
        {
            DataSet ds = new DataSet();
            try
            {
                ds = new DataSet();
                Party_DALC objParty_DALC = new Party_DALC();
                ds = objParty_DALC.Get24Deducteelist_New();
            }
            catch (Exception)
            {
            }
            return ds;
        }
        public DataSet GetData24Partylist_New()
        {
            DataSet ds = new DataSet();
            try
            {
                ds = new DataSet();
                Party_DALC objParty_DALC = new Party_DALC();
                ds = objParty_DALC.Get24Partylist_New();
            }
            catch (Exception)
            {
            }
            return ds;
        }

        public DataSet GetData27Partylist_New()
        {
            DataSet ds = new DataSet();
            try
            {
                ds = new DataSet();
                Party_DALC objParty_DALC = new Party_DALC();
                ds = objParty_DALC.Get27Partylist_New();
            }
            catch (Exception)
            {
            }
            return ds;
        }

        /// <summary>
        /// Takes no arguments and forwards to Get28PartyDistinctDatelist; Get28DistinctParty below
        /// passes a TAN and FYear instead.
        /// </summary>
        public DataSet Get28PartyDistinctDatelist()
        {
            DataSet ds = new DataSet();
            try
            {
                ds = new DataSet();
                Party_DALC objParty_DALC = new Party_DALC();
                ds = objParty_DALC.Get28PartyDistinctDatelist();
            }
            catch (Exception)
            {
            }
            return ds;
        }

        /// <summary>
        /// Tan and FYear go unchanged to Get28DistinctPartyDatelist; nothing here checks for an
        /// empty Tan or a zero year.
        /// </summary>
        public DataSet Get28DistinctParty(string Tan, int FYear)
        {
            DataSet ds = new DataSet();
            try
            {
                ds = new DataSet();
                Party_DALC objParty_DALC = new Party_DALC();
                ds = objParty_DALC.Get28DistinctPartyDatelist(Tan, FYear);
            }
            catch (Exception)
            {
            }
            return ds;
        }


        /// <summary>
        /// Method To Get Challan List
        /// </summary>
        public DataSet GetDataChallanlist()
        {
            // Challan counterpart of GetDataPartylist: it forwards to GetChallanlist and returns
            // an empty DataSet on failure.
            DataSet ds = new DataSet();
            try
            {
                ds = new DataSet();
                Party_DALC objParty_DALC = new Party_DALC();
                ds = objParty_DALC.GetChallanlist();
            }
            catch (Exception)
            {
            }
            return ds;
        }



        #region Adjustment Part
        /// <summary>
        /// Method is used to return dataset to show negative transactions value properly in file
        /// </summary>
        public DataSet GetDrCrAdjusted_Data(DataSet dsOriginalData)
        {
            // Adds six working columns to the caller's first table, so the DataSet passed in is
            // changed in place and is also the one returned. If the table already holds a column
            // with one of these names, Add throws DuplicateNameException before any row is
            // touched.
            dsOriginalData.Tables[0].Columns.Add("PMonth", System.Type.GetType("System.Int32"));
            dsOriginalData.Tables[0].Columns.Add("AdjAmount", System.Type.GetType("System.Double"));
            dsOriginalData.Tables[0].Columns.Add("TAdjAmount", System.Type.GetType("System.Double"));
            dsOriginalData.Tables[0].Columns.Add("PAdjAmount", System.Type.GetType("System.Double"));
            // DelFlag marks a row whose amounts the netting has fully used up. It is typed Double,
            // so the code later compares it through its text form "1".
            dsOriginalData.Tables[0].Columns.Add("DelFlag", System.Type.GetType("System.Double"));
            dsOriginalData.Tables[0].Columns.Add("AdjDoc", System.Type.GetType("System.String"));

            for (int i = 0; i < dsOriginalData.Tables[0].Rows.Count; i++)
            {
                DataRow dr = dsOriginalData.Tables[0].Rows[i];
                // Reads the month from characters 5 and 6 of PaymentDate's text, so a value
                // written as 20230415 gives PMonth 4. This runs before the try block, so a shorter
                // or non-numeric date throws without the error-log entry written below.
                dr["PMonth"] = Convert.ToInt32(dr["PaymentDate"].ToString().Substring(4, 2));
                // The Adj columns start as copies of TDS, TotalDeductedAmt, PaymentAmount and
                // DocumentNo. All netting works on these copies, and the real columns are
                // overwritten only at the end.
                dr["AdjAmount"] = dr["TDS"];
                dr["TAdjAmount"] = dr["TotalDeductedAmt"];
                dr["PAdjAmount"] = dr["PaymentAmount"];
                dr["AdjDoc"] = dr["DocumentNo"];
                dr["DelFlag"] = 0;
            }
            // Commits the setup values as the rows' current and original versions before netting
            // begins.
            dsOriginalData.Tables[0].AcceptChanges();

            try
            {
                // Picks every negative-TDS row, here called a debit, ordered by PAN and then
                // PaymentDate, so each PAN's earliest debit is netted first and gets first claim
                // on the positive rows.
                DataRow[] drr = dsOriginalData.Tables[0].Select("TDS<0", "PAN, PaymentDate ASC");

                // These are running totals. The _d set holds the debit row's remaining TDS, total
                // deducted and payment amount; the _c set holds the current candidate positive
                // row's adjusted amounts.
                double tds_d = 0, tds_tds_d = 0, tds_pay_d = 0;
                double tds_c = 0, tds_tds_c = 0, tds_pay_c = 0;
                DataRow dr = null, dr2 = null;
                for (int i = 0; i < drr.Length; i++)
                {
                    bool FlagCheck = false;
                    dr = drr[i];
                    // The debit starts from its own AdjAmount. Only rows with TDS>0 ever become
                    // candidates, so a debit row changes only while it is itself being processed,
                    // and this value still equals its original TDS.
                    tds_d = Convert.ToDouble(dr["AdjAmount"]);
                    tds_tds_d = Convert.ToDouble(dr["TAdjAmount"]);
                    tds_pay_d = Convert.ToDouble(dr["PAdjAmount"]);

                    // First pass: looks for a positive row of the same PAN, Section, Rate and
                    // month, not yet used up, whose TDS alone covers the debit; for a debit of
                    // -300 the filter asks TDS>=300. The filter checks the original TDS column,
                    // not AdjAmount, so a row already cut down by an earlier debit can still match
                    // and then fall into the first branch below.
                    DataRow[] drs = dsOriginalData.Tables[0].Select("PAN='" + dr["PAN"].ToString() + "' AND Section='" + dr["Section"].ToString() + "' AND Rate='" + dr["Rate"].ToString() + "' AND DelFlag <> 1 AND TDS>0 AND TDS>=" + (tds_d) * -1 + " AND PMonth = " + dr["PMonth"].ToString(), "PaymentDate");
                    if (drs.Length > 0)
                    {
                        for (int j = 0; j < drs.Length; j++)
                        {
                            dr2 = drs[j];
                            tds_c = Convert.ToDouble(dr2["AdjAmount"]);
                            tds_tds_c = Convert.ToDouble(dr2["TAdjAmount"]);
                            tds_pay_c = Convert.ToDouble(dr2["PAdjAmount"]);

                            // There are three outcomes, each comparing the debit's size with the
                            // candidate's current adjusted TDS: the candidate is used up and the
                            // debit shrinks, the debit is used up and the candidate keeps the
                            // rest, or the two are equal. Only TDS decides the branch; the total
                            // and payment amounts are added along in step.
                            if (tds_d * -1 > tds_c)
                            {
                                // Candidate used up: it is flagged and zeroed, and its AdjDoc
                                // gains the debit's DocumentNo. Example: a debit of -300 and a
                                // candidate of 100 give tds_d of -200, which is written back to
                                // the debit row, and the loop moves to the next candidate.
                                dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr2["AdjAmount"] = 0; dr2["TAdjAmount"] = 0; dr2["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr["AdjAmount"] = tds_d; dr["TAdjAmount"] = tds_tds_d; dr["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                            }
                            else if (tds_d * -1 < tds_c)
                            {
                                // Debit used up: the debit row is flagged and zeroed, and the
                                // candidate keeps the sum. Example: a debit of -300 and a
                                // candidate of 500 leave the candidate at 200. Each row's AdjDoc
                                // records the other row's DocumentNo.
                                dr["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                // Setting FlagCheck ends work on this debit, so the later passes
                                // are skipped for it.
                                FlagCheck = true;
                                break;
                            }
                            else if (tds_d * -1 == tds_c)
                            {
                                // Exact match: both rows are flagged. The candidate's TDS becomes
                                // the sum, which is 0, while its total and payment amounts take
                                // the combined sums, which need not be zero.
                                dr["DelFlag"] = 1; dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                FlagCheck = true;
                                break;
                            }
                        }
                        // If a debit is only partly netted in this pass, FlagCheck stays false and
                        // the remaining negative amount carries into the next pass.
                        if (FlagCheck)
                            continue;
                    }

                    //Curr Month Find
                    drs = dsOriginalData.Tables[0].Select("PAN='" + dr["PAN"].ToString() + "' AND Section='" + dr["Section"].ToString() + "' AND Rate='" + dr["Rate"].ToString() + "' AND DelFlag <> 1 AND TDS>0 AND PMonth = " + dr["PMonth"].ToString(), "PaymentDate");
                    // Second pass: takes every unused positive row of the same PAN, Section, Rate
                    // and month, oldest PaymentDate first, whatever its size. Example: a debit of
                    // -300 with candidates of 100 and 150 uses up both, giving -200 and then -50,
                    // and carries -50 into the earlier-month pass.
                    if (drs.Length > 0)
                    {
                        for (int j = 0; j < drs.Length; j++)
                        {
                            dr2 = drs[j];
                            tds_c = Convert.ToDouble(dr2["AdjAmount"]);
                            tds_tds_c = Convert.ToDouble(dr2["TAdjAmount"]);
                            tds_pay_c = Convert.ToDouble(dr2["PAdjAmount"]);
                            if (tds_d * -1 > tds_c)
                            {
                                dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr2["AdjAmount"] = 0; dr2["TAdjAmount"] = 0; dr2["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr["AdjAmount"] = tds_d; dr["TAdjAmount"] = tds_tds_d; dr["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                            }
                            else if (tds_d * -1 < tds_c)
                            {
                                dr["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                FlagCheck = true;
                                break;
                            }
                            else if (tds_d * -1 == tds_c)
                            {
                                dr["DelFlag"] = 1; dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                FlagCheck = true;
                                break;
                            }
                        }
                        if (FlagCheck)
                            continue;
                    }

                    //Prev Month Find
                    drs = dsOriginalData.Tables[0].Select("PAN='" + dr["PAN"].ToString() + "' AND Section='" + dr["Section"].ToString() + "' AND Rate='" + dr["Rate"].ToString() + "' AND DelFlag <> 1 AND TDS>0 AND PMonth < " + dr["PMonth"].ToString(), "PaymentDate");
                    // Third pass: takes rows of the same PAN, Section and Rate from months with a
                    // smaller PMonth. PMonth holds only the month number, so for a debit in month
                    // 1 a row dated in month 12 counts as a later month, not an earlier one.
                    if (drs.Length > 0)
                    {
                        for (int j = 0; j < drs.Length; j++)
                        {
                            dr2 = drs[j];
                            tds_c = Convert.ToDouble(dr2["AdjAmount"]);
                            tds_tds_c = Convert.ToDouble(dr2["TAdjAmount"]);
                            tds_pay_c = Convert.ToDouble(dr2["PAdjAmount"]);
                            if (tds_d * -1 > tds_c)
                            {
                                dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr2["AdjAmount"] = 0; dr2["TAdjAmount"] = 0; dr2["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr["AdjAmount"] = tds_d; dr["TAdjAmount"] = tds_tds_d; dr["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                            }
                            else if (tds_d * -1 < tds_c)
                            {
                                dr["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                FlagCheck = true;
                                break;
                            }
                            else if (tds_d * -1 == tds_c)
                            {
                                dr["DelFlag"] = 1; dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                FlagCheck = true;
                                break;
                            }
                        }
                        if (FlagCheck)
                            continue;
                    }

                    //Next Month Find
                    drs = dsOriginalData.Tables[0].Select("PAN='" + dr["PAN"].ToString() + "' AND Section='" + dr["Section"].ToString() + "' AND Rate='" + dr["Rate"].ToString() + "' AND DelFlag <> 1 AND TDS>0 AND PMonth > " + dr["PMonth"].ToString(), "PaymentDate");
                    // Last pass: takes rows from later months. A debit still negative after this
                    // pass stays in the table with its reduced negative amount.
                    if (drs.Length > 0)
                    {
                        for (int j = 0; j < drs.Length; j++)
                        {
                            dr2 = drs[j];
                            tds_c = Convert.ToDouble(dr2["AdjAmount"]);
                            tds_tds_c = Convert.ToDouble(dr2["TAdjAmount"]);
                            tds_pay_c = Convert.ToDouble(dr2["PAdjAmount"]);
                            if (tds_d * -1 > tds_c)
                            {
                                dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr2["AdjAmount"] = 0; dr2["TAdjAmount"] = 0; dr2["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr["AdjAmount"] = tds_d; dr["TAdjAmount"] = tds_tds_d; dr["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                            }
                            else if (tds_d * -1 < tds_c)
                            {
                                dr["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                FlagCheck = true;
                                break;
                            }
                            else if (tds_d * -1 == tds_c)
                            {
                                dr["DelFlag"] = 1; dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                FlagCheck = true;
                                break;
                            }
                        }
                        if (FlagCheck)
                            continue;
                    }
                }

                // Writes the netted amounts back over the real columns for every row, including
                // flagged rows, which therefore end with TDS 0. No row is removed from the table.
                for (int i = 0; i < dsOriginalData.Tables[0].Rows.Count; i++)
                {
                    DataRow row = dsOriginalData.Tables[0].Rows[i];
                    row["TDS"] = row["AdjAmount"];
                    row["TotalDeductedAmt"] = row["TAdjAmount"];
                    row["PaymentAmount"] = row["PAdjAmount"];
                    // Only rows that are not flagged take the joined document list, for example
                    // '101,205' for a row netted against document 205; flagged rows keep their own
                    // DocumentNo. DelFlag is a Double, and its value 1 prints as "1".
                    if (row["DelFlag"].ToString() != "1")
                        row["DocumentNo"] = row["AdjDoc"];
                }

                // Dropping the working columns gives the caller back the table's original column
                // set.
                dsOriginalData.Tables[0].Columns.Remove("PMonth");
                dsOriginalData.Tables[0].Columns.Remove("AdjAmount");
                dsOriginalData.Tables[0].Columns.Remove("TAdjAmount");
                dsOriginalData.Tables[0].Columns.Remove("PAdjAmount");
                dsOriginalData.Tables[0].Columns.Remove("DelFlag");
                dsOriginalData.Tables[0].Columns.Remove("AdjDoc");

                // Commits the write-back and the column removal, leaving every row in the
                // Unchanged state.
                dsOriginalData.Tables[0].AcceptChanges();
            }
            catch (Exception ex)
            {
                // Logs and rethrows; at that point the DataSet may already be partly netted and
                // may still carry the working columns.
                UtilityFunction.WriteErrorLog("Error Occoured at BLL GetDrCrAdjusted_Data() : " + ex.Message);
                throw;
            }
            // Returns the same DataSet object that was passed in.
            return dsOriginalData;
        }


        /// <summary>
        /// Nets the same way as GetDrCrAdjusted_Data, with two differences. It has no first pass
        /// for a single row that covers the whole debit, so netting starts with the same-month rows
        /// in date order. At the end every row, flagged or not, takes its joined document list.
        /// </summary>
        public DataSet GetDrCrAdjusted_Data_Syrodex(DataSet dsOriginalData)
        {
            dsOriginalData.Tables[0].Columns.Add("PMonth", System.Type.GetType("System.Int32"));
            dsOriginalData.Tables[0].Columns.Add("AdjAmount", System.Type.GetType("System.Double"));
            dsOriginalData.Tables[0].Columns.Add("TAdjAmount", System.Type.GetType("System.Double"));
            dsOriginalData.Tables[0].Columns.Add("PAdjAmount", System.Type.GetType("System.Double"));
            dsOriginalData.Tables[0].Columns.Add("DelFlag", System.Type.GetType("System.Double"));
            dsOriginalData.Tables[0].Columns.Add("AdjDoc", System.Type.GetType("System.String"));

            for (int i = 0; i < dsOriginalData.Tables[0].Rows.Count; i++)
            {
                DataRow dr = dsOriginalData.Tables[0].Rows[i];
                dr["PMonth"] = Convert.ToInt32(dr["PaymentDate"].ToString().Substring(4, 2));
                dr["AdjAmount"] = dr["TDS"];
                dr["TAdjAmount"] = dr["TotalDeductedAmt"];
                dr["PAdjAmount"] = dr["PaymentAmount"];
                dr["AdjDoc"] = dr["DocumentNo"];
                dr["DelFlag"] = 0;
            }
            dsOriginalData.Tables[0].AcceptChanges();

            try
            {
                DataRow[] drr = dsOriginalData.Tables[0].Select("TDS<0", "PAN, PaymentDate ASC");

                double tds_d = 0, tds_tds_d = 0, tds_pay_d = 0;
                double tds_c = 0, tds_tds_c = 0, tds_pay_c = 0;
                DataRow dr = null, dr2 = null;
                for (int i = 0; i < drr.Length; i++)
                {
                    bool FlagCheck = false;
                    dr = drr[i];
                    tds_d = Convert.ToDouble(dr["AdjAmount"]);
                    tds_tds_d = Convert.ToDouble(dr["TAdjAmount"]);
                    tds_pay_d = Convert.ToDouble(dr["PAdjAmount"]);

                    //Curr Month Find
                    DataRow[] drs = dsOriginalData.Tables[0].Select("PAN='" + dr["PAN"].ToString() + "' AND Section='" + dr["Section"].ToString() + "' AND Rate='" + dr["Rate"].ToString() + "' AND DelFlag <> 1 AND TDS>0 AND PMonth = " + dr["PMonth"].ToString(), "PaymentDate");
                    // Without the covering-row pass, a debit of -300 against same-month rows of
                    // 100 and then 500 by date uses up the 100 first and leaves 300 on the 500
                    // row. GetDrCrAdjusted_Data would instead take the 500 row alone, leave 200 on
                    // it and keep the 100 row.
                    if (drs.Length > 0)
                    {
                        for (int j = 0; j < drs.Length; j++)
                        {
                            dr2 = drs[j];
                            tds_c = Convert.ToDouble(dr2["AdjAmount"]);
                            tds_tds_c = Convert.ToDouble(dr2["TAdjAmount"]);
                            tds_pay_c = Convert.ToDouble(dr2["PAdjAmount"]);
                            if (tds_d * -1 > tds_c)
                            {
                                dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr2["AdjAmount"] = 0; dr2["TAdjAmount"] = 0; dr2["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr["AdjAmount"] = tds_d; dr["TAdjAmount"] = tds_tds_d; dr["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                            }
                            else if (tds_d * -1 < tds_c)
                            {
                                dr["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                FlagCheck = true;
                                break;
                            }
                            else if (tds_d * -1 == tds_c)
                            {
                                dr["DelFlag"] = 1; dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                FlagCheck = true;
                                break;
                            }
                        }
                        if (FlagCheck)
                            continue;
                    }

                    //Prev Month Find
                    drs = dsOriginalData.Tables[0].Select("PAN='" + dr["PAN"].ToString() + "' AND Section='" + dr["Section"].ToString() + "' AND Rate='" + dr["Rate"].ToString() + "' AND DelFlag <> 1 AND TDS>0 AND PMonth < " + dr["PMonth"].ToString(), "PaymentDate");
                    if (drs.Length > 0)
                    {
                        for (int j = 0; j < drs.Length; j++)
                        {
                            dr2 = drs[j];
                            tds_c = Convert.ToDouble(dr2["AdjAmount"]);
                            tds_tds_c = Convert.ToDouble(dr2["TAdjAmount"]);
                            tds_pay_c = Convert.ToDouble(dr2["PAdjAmount"]);
                            if (tds_d * -1 > tds_c)
                            {
                                dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr2["AdjAmount"] = 0; dr2["TAdjAmount"] = 0; dr2["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr["AdjAmount"] = tds_d; dr["TAdjAmount"] = tds_tds_d; dr["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                            }
                            else if (tds_d * -1 < tds_c)
                            {
                                dr["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                FlagCheck = true;
                                break;
                            }
                            else if (tds_d * -1 == tds_c)
                            {
                                dr["DelFlag"] = 1; dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                FlagCheck = true;
                                break;
                            }
                        }
                        if (FlagCheck)
                            continue;
                    }

                    //Next Month Find
                    drs = dsOriginalData.Tables[0].Select("PAN='" + dr["PAN"].ToString() + "' AND Section='" + dr["Section"].ToString() + "' AND Rate='" + dr["Rate"].ToString() + "' AND DelFlag <> 1 AND TDS>0 AND PMonth > " + dr["PMonth"].ToString(), "PaymentDate");
                    if (drs.Length > 0)
                    {
                        for (int j = 0; j < drs.Length; j++)
                        {
                            dr2 = drs[j];
                            tds_c = Convert.ToDouble(dr2["AdjAmount"]);
                            tds_tds_c = Convert.ToDouble(dr2["TAdjAmount"]);
                            tds_pay_c = Convert.ToDouble(dr2["PAdjAmount"]);
                            if (tds_d * -1 > tds_c)
                            {
                                dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr2["AdjAmount"] = 0; dr2["TAdjAmount"] = 0; dr2["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr["AdjAmount"] = tds_d; dr["TAdjAmount"] = tds_tds_d; dr["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                            }
                            else if (tds_d * -1 < tds_c)
                            {
                                dr["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                FlagCheck = true;
                                break;
                            }
                            else if (tds_d * -1 == tds_c)
                            {
                                dr["DelFlag"] = 1; dr2["DelFlag"] = 1; dr2["AdjDoc"] = dr2["AdjDoc"] + "," + dr["DocumentNo"];
                                dr["AdjAmount"] = 0; dr["TAdjAmount"] = 0; dr["PAdjAmount"] = 0;
                                tds_d = tds_d + tds_c; tds_tds_d = tds_tds_d + tds_tds_c; tds_pay_d = tds_pay_d + tds_pay_c;
                                dr2["AdjAmount"] = tds_d; dr2["TAdjAmount"] = tds_tds_d; dr2["PAdjAmount"] = tds_pay_d;
                                dr["AdjDoc"] = dr["AdjDoc"] + "," + dr2["DocumentNo"];
                                FlagCheck = true;
                                break;
                            }
                        }
                        if (FlagCheck)
                            continue;
                    }
                }

                // Writes the netted amounts back just as the sibling method does; flagged rows end
                // with TDS 0 and stay in the table.
                for (int i = 0; i < dsOriginalData.Tables[0].Rows.Count; i++)
                {
                    DataRow row = dsOriginalData.Tables[0].Rows[i];
                    row["TDS"] = row["AdjAmount"];
                    row["TotalDeductedAmt"] = row["TAdjAmount"];
                    row["PaymentAmount"] = row["PAdjAmount"];
                    // Flagged rows also receive the joined list here, so a used-up row shows, for
                    // example, '101,205' instead of '101'.
                    row["DocumentNo"] = row["AdjDoc"];
                }

                dsOriginalData.Tables[0].Columns.Remove("PMonth");
                dsOriginalData.Tables[0].Columns.Remove("AdjAmount");
                dsOriginalData.Tables[0].Columns.Remove("TAdjAmount");
                dsOriginalData.Tables[0].Columns.Remove("PAdjAmount");
                dsOriginalData.Tables[0].Columns.Remove("DelFlag");
                dsOriginalData.Tables[0].Columns.Remove("AdjDoc");

                dsOriginalData.Tables[0].AcceptChanges();
            }
            catch (Exception ex)
            {
                // Logs under this method's own name and rethrows, leaving the DataSet in the same
                // partly netted state as the sibling method would on failure.
                UtilityFunction.WriteErrorLog("Error Occoured at BLL GetDrCrAdjusted_Data_Syrodex() : " + ex.Message);
                throw;
            }
            return dsOriginalData;
        }
        /// <summary>
        /// Joins the items with a leading comma and splits the result again, so the output always
        /// starts with an empty string and any item that holds a comma is split into pieces.
        /// Example: {"A","B","A"} becomes ",A,B,A" and then {"","A","B"}.
        /// </summary>
        private string[] DistinctArray(string[] str)
        {
            string st = "";
            foreach(string s in str)
            {
                st = st + "," + s;
            }

            return st.Split(',').Distinct().ToArray();
        }
        /// <summary>
        /// Returns the magnitude: -250.5 gives 250.5, and 250.5 is returned as is. NaN fails the
        /// &lt; 0 test and comes back unchanged.
        /// </summary>
        private double ConvertNegativeToPositiveAmt(double amt)
        {
            try
            {
                if (amt < 0)
                {
                    return amt * -1;
                }
                else
                {
                    return amt;
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Error Occoured ConvertNegativeToPositiveAmt() : " + amt + " : " + ex.Message);
            }
        }
        #endregion


        #region Excel Data
        /// <summary>
        /// Method To Get Party List
        /// </summary>
        public DataSet GetDataPartylist_Excel()
        {
            // Excel counterpart of GetDataPartylist; the DALC it uses depends on whether
            // IsMappingExist finds an .xml file beside the export.
            DataSet ds = new DataSet();
            try
            {
                // IsMappingExist runs inside the try, so a bad connection string or a missing
                // folder is logged here and the caller gets an empty DataSet, not an exception.
                if (IsMappingExist())
                {
                    DALC_ColMapping dalc_mapping = new DALC_ColMapping();
                    ds = dalc_mapping.ListParty();
                }
                else
                {
                    Party_DALC objParty_DALC = new Party_DALC();
                    ds = objParty_DALC.GetPartyMaster_Excel();
                }
            }
            catch (Exception ex)
            {
                // Writes the same message to both the general error log and the Excel log.
                UtilityFunction.WriteErrorLog("Error Occoured at BLL GetDataPartylist_Excel() : " + ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured at BLL GetDataPartylist_Excel() : " + ex.Message);
            }
            return ds;
        }

        /// <summary>
        /// Method To Get Party List For 27Q Return
        /// </summary>
        public DataSet GetData27Partylist_Excel()
        {
            DataSet ds = new DataSet();
            try
            {
                // Makes the same choice as GetDataPartylist_Excel, using List27Party or
                // Get27PartyMaster_Excel.
                if (IsMappingExist())
                {
                    DALC_ColMapping dalc_mapping = new DALC_ColMapping();
                    ds = dalc_mapping.List27Party();
                }
                else
                {
                    Party_DALC objParty_DALC = new Party_DALC();
                    ds = objParty_DALC.Get27PartyMaster_Excel();
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured at BLL 27 GetDataPartylist_Excel() : " + ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured at BLL 27 GetDataPartylist_Excel() : " + ex.Message);
            }
            return ds;
        }



        /// <summary>
        /// Method To Get Deductee List For 24Q Return
        /// </summary>
        public DataSet GetData24Deducteelist_Excel()
        {
            DataSet ds = new DataSet();
            try
            {
                // Deductee variant. Its log text reads 'BLL 24 GetDataPartylist_Excel', the same
                // wording GetData24Partylist_Excel writes, so the log lines alone do not show
                // which of the two failed.
                if (IsMappingExist())
                {
                    DALC_ColMapping dalc_mapping = new DALC_ColMapping();
                    ds = dalc_mapping.List24Deductee();
                }
                else
                {
                    Party_DALC objParty_DALC = new Party_DALC();
                    ds = objParty_DALC.Get24QDeductee_Excel();
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured at BLL 24 GetDataPartylist_Excel() : " + ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured at BLL 24 GetDataPartylist_Excel() : " + ex.Message);
            }
            return ds;
        }

        public DataSet GetData24Partylist_Excel()
        {
            DataSet ds = new DataSet();
            try
            {
                // Uses List24Party or Get24PartyMaster_Excel, chosen by the same .xml test.
                if (IsMappingExist())
                {
                    DALC_ColMapping dalc_mapping = new DALC_ColMapping();
                    ds = dalc_mapping.List24Party();
                }
                else
                {
                    Party_DALC objParty_DALC = new Party_DALC();
                    ds = objParty_DALC.Get24PartyMaster_Excel();
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured at BLL 24 GetDataPartylist_Excel() : " + ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured at BLL 24 GetDataPartylist_Excel() : " + ex.Message);
            }
            return ds;
        }


        /// <summary>
        /// Method To Get Party List For 28Q Return
        /// </summary>
        public DataSet GetData28Partylist_Excel()
        {
            DataSet ds = new DataSet();
            try
            {
                // Follows the same pattern, using List28Party or Get28PartyMaster_Excel.
                if (IsMappingExist())
                {
                    DALC_ColMapping dalc_mapping = new DALC_ColMapping();
                    ds = dalc_mapping.List28Party();
                }
                else
                {
                    Party_DALC objParty_DALC = new Party_DALC();
                    ds = objParty_DALC.Get28PartyMaster_Excel();
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured at BLL 28 GetDataPartylist_Excel() : " + ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured at BLL 28 GetDataPartylist_Excel() : " + ex.Message);
            }
            return ds;
        }

        public DataSet GetDataChallanlist_Excel()
        {
            DataSet ds = new DataSet();
            try
            {
                // Challan reader: chooses ListChallan or GetChallanList_Excel by the same .xml
                // test.
                if (IsMappingExist())
                {
                    DALC_ColMapping dalc_mapping = new DALC_ColMapping();
                    ds = dalc_mapping.ListChallan();
                }
                else
                {
                    Party_DALC objParty_DALC = new Party_DALC();
                    ds = objParty_DALC.GetChallanList_Excel();
                }
            }
            catch (Exception ex)
            {
                // The logged text is the one GetData28Partylist_Excel also writes.
                UtilityFunction.WriteErrorLog("Error Occoured at BLL 28 GetDataPartylist_Excel() : " + ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured at BLL 28 GetDataPartylist_Excel() : " + ex.Message);
            }
            return ds;
        }
        #endregion



        /// <summary>
        /// Method To Update Party List As Push Successfull
        /// </summary>
        public int UpdatePartyResult(List<Push_ErrorList> objErrorList)
        {
            // The count comes from BaseDALC.UpdatePartyResult. Any exception is logged and
            // reported as 0, so a 0 result may mean a failure rather than zero rows.
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.UpdatePartyResult(objErrorList);
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UpdatePartyResult BLL Exception = " + ex.Message);
                count = 0;
            }
            return count;
        }

        /// <summary>
        /// Overload that takes a DataTable; it logs and returns 0 on failure, as the list version
        /// above does.
        /// </summary>
        public int UpdatePartyResult(DataTable dt)
        {
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.UpdatePartyResult(dt);
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UpdatePartyResult BLL Exception = " + ex.Message);
                count = 0;
            }
            return count;
        }


        /// <summary>
        /// Method To Update 24Q Party As Push Successfull
        /// </summary>
        public int Update24PartyResult(DataTable dt)
        {
            // Unlike the two UpdatePartyResult overloads, this method and every update method
            // after it catch without logging, so a failure leaves only the 0 result and no log
            // entry.
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.Update24PartyResult(dt);
            }
            catch (Exception)
            {
                count = 0;
            }
            return count;
        }
        /// <summary>
        /// Method To Update 24Q Deductee As Push Successfull
        /// </summary>
        public int Update24DeducteeResult(DataTable dt)
        {
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.Update24DeducteeResult(dt);
            }
            catch (Exception)
            {
                count = 0;
            }
            return count;
        }

        /// <summary>
        /// Method To Update 27Q Party As Push Successfull
        /// </summary>
        public int Update27PartyResult(List<Push_ErrorList> objErrorList)
        {
            // Forwards the error list unchanged to BaseDALC.Update27PartyResult.
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.Update27PartyResult(objErrorList);
            }
            catch (Exception)
            {
                count = 0;
            }
            return count;
        }

        /// <summary>
        /// Method To Update 28Q Party As Push Successfull
        /// </summary>
        public int Update28PartyResult(List<Push_ErrorList> objErrorList)
        {
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.Update28PartyResult(objErrorList);
            }
            catch (Exception)
            {
                count = 0;
            }
            return count;
        }

        /// <summary>
        /// DataTable overload of Update28PartyResult, with the same 0-on-failure result.
        /// </summary>
        public int Update28PartyResult(DataTable dt)
        {
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.Update28PartyResult(dt);
            }
            catch (Exception)
            {
                count = 0;
            }
            return count;
        }


        /// <summary>
        /// Method To Update Challan As Push Successfull
        /// </summary>
        public int UpdateChallanResult(List<Push_ErrorList> objErrorList)
        {
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.UpdateChallanResult(objErrorList);
            }
            catch (Exception)
            {
                count = 0;
            }
            return count;
        }


        /// <summary>
        /// Method To Update 24Q Deductee Set
        /// </summary>
        public int Update24DeducteeSet(string allIds)
        {
            // allIds is passed through as one string; its format and any splitting are left to
            // BaseDALC.Update24DeducteeSet.
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.Update24DeducteeSet(allIds);
            }
            catch (Exception)
            {
                count = 0;
            }
            return count;
        }
        public int Update24PartySet(string allIds)
        {
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.Update24PartySet(allIds);
            }
            catch (Exception)
            {
                count = 0;
            }
            return count;
        }
        public int UpdatePartySet(string allIds)
        {
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.UpdatePartySet(allIds);
            }
            catch (Exception)
            {
                count = 0;
            }
            return count;
        }

        /// <summary>
        /// Method To Update 27Q Party Set
        /// </summary>
        public int Update27PartySet(string allIds)
        {
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.Update27PartySet(allIds);
            }
            catch (Exception)
            {
                count = 0;
            }
            return count;
        }

        /// <summary>
        /// Method To Update 28Q Party Set
        /// </summary>
        public int Update28PartySet(string allIds)
        {
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.Update28PartySet(allIds);
            }
            catch (Exception)
            {
                count = 0;
            }
            return count;
        }


        /// <summary>
        /// Method To Update Challan Set
        /// </summary>
        public int UpdateChallanSet(string allIds)
        {
            int count = 0;
            try
            {
                BaseDALC objBaseDALC = new BaseDALC();
                count = objBaseDALC.UpdateChallanSet(allIds);
            }
            catch (Exception)
            {
                count = 0;
            }
            return count;
        }


        // this method will call the database layer's InsertPartyMaster Method

        public bool InsertPartyMaster(out BrasatiaException.BrasatiaException webexception)
        {
            // status stays false unless the DALC call returns true.
            bool status = false;
            // The out parameter is filled before the try, so it is always assigned even when the
            // DALC call throws.
            webexception = BrasatiaException.BrasatiaException.getNewObject();
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                // Sends every record added through AddPartyRecordRecord since this object was
                // created. This method does not clear the list, so a second call passes the same
                // records again.
                status = objpartyDalc.InsertPartyMaster_DALC(PartyMasterList, ref webexception);

            }
            catch (SocketException ex)
            {
                // Only SocketException is caught and stored in DatabaseError; any other exception
                // leaves this method and reaches the caller.
                webexception.DatabaseError = ex.Message;
            }
            return status;
        }



        /// <summary>
        /// Method To Create 24Q Staging Table
        /// </summary>
        public bool Create24StagingTable()
        {
            // Returns false on any exception, which is logged; the text 'CreateStagingTable' in
            // the log is shared with the next two methods.
            bool status = false;
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                status = objpartyDalc.Create24StagingTable();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("CreateStagingTable BLL Exception = " + ex.Message);
            }
            return status;
        }
        /// <summary>
        /// Method To Create 24Q Deductee Staging Table
        /// </summary>
        public bool Create24DeducteeStagingTable()
        {
            bool status = false;
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                status = objpartyDalc.Create24DeducteeStagingTable();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("CreateStagingTable BLL Exception = " + ex.Message);
            }
            return status;
        }
        /// <summary>
        /// Method To Create Staging Table
        /// </summary>
        public bool CreateStagingTable()
        {
            bool status = false;
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                status = objpartyDalc.CreateStagingTable();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("CreateStagingTable BLL Exception = " + ex.Message);
            }
            return status;
        }

        /// <summary>
        /// Method To Create 27Q Staging Table
        /// </summary>
        public bool Create27StagingTable()
        {
            bool status = false;
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                status = objpartyDalc.Create27StagingTable();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Create27StagingTable BLL Exception = " + ex.Message);
            }
            return status;
        }

        /// <summary>
        /// Method To Create 28Q Staging Table
        /// </summary>
        public bool Create28StagingTable()
        {
            // Returns false when the DALC returns false or throws; only a thrown exception is
            // logged.
            bool status = false;
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                status = objpartyDalc.Create28StagingTable();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Create28StagingTable BLL Exception = " + ex.Message);
            }
            return status;
        }

        /// <summary>
        /// Method To Update 28Q Staging Table
        /// </summary>
        public bool Update28StagingTable()
        {
            bool status = false;
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                status = objpartyDalc.Update28StagingTable();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Update28StagingTable BLL Exception = " + ex.Message);
            }
            return status;
        }


        /// <summary>
        /// Method To Create Challan Staging Table
        /// </summary>
        public bool CreateChallanStagingTable()
        {
            bool status = false;
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                status = objpartyDalc.CreateChallanStagingTable();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("CreateChallanStagingTable BLL Exception = " + ex.Message);
            }
            return status;
        }



        /// <summary>
        /// Method To Delete Staging Procedure
        /// </summary>
        public bool DeleteStagingProceedure()
        {
            // Returns the DALC result, or false with a log entry if the call throws.
            bool status = false;
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                status = objpartyDalc.DeleteStagingProceedure();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("DeleteStagingProceedure BLL Exception = " + ex.Message);
            }
            return status;
        }

        /// <summary>
        /// Method To Create 24Q Staging Procedure
        /// </summary>
        public bool Create24StagingProceedure()
        {
            bool status = false;
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                status = objpartyDalc.Create24StagingProceedure();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Create24StagingProceedure BLL Exception = " + ex.Message);
            }
            return status;
        }

        /// <summary>
        /// Method To Create Staging Procedure
        /// </summary>
        public bool CreateStagingProceedure()
        {
            bool status = false;
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                status = objpartyDalc.CreateStagingProceedure();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("CreateStagingProceedure BLL Exception = " + ex.Message);
            }
            return status;
        }

        /// <summary>
        /// Method To Create 27Q Staging Procedure
        /// </summary>
        public bool Create27StagingProceedure()
        {
            bool status = false;
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                status = objpartyDalc.Create27StagingProceedure();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Create27StagingProceedure BLL Exception = " + ex.Message);
            }
            return status;
        }

        /// <summary>
        /// Method To Create 28Q Staging Procedure
        /// </summary>
        public bool Create28StagingProceedure()
        {
            bool status = false;
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                status = objpartyDalc.Create28StagingProceedure();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Create28StagingProceedure BLL Exception = " + ex.Message);
            }
            return status;
        }

        /// <summary>
        /// Method To Create Staging Database
        /// </summary>
        public bool CreateStagingDatabase()
        {
            // As with the staging methods above, false means either that the DALC returned false
            // or that it threw and the message was logged.
            bool status = false;
            try
            {
                Party_DALC objpartyDalc = new Party_DALC();
                status = objpartyDalc.CreateStagingDatabase();
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("CreateStagingDatabase BLL Exception = " + ex.Message);
            }
            return status;
        }

        /// <summary>
        /// Attaches the current party object to the record being built, then starts a fresh one, so
        /// later edits through DataGST_Party do not reach the attached object. Call it before
        /// AddPartyRecordRecord, because after that call PartyMasters is a new empty record.
        /// </summary>
        public void AddGST_Party()
        {
            PartyMasters.Parents = DataGST_Party;
            DataGST_Party = new GST_PushPartyMaster();
        }

        public void AddGST_27Party()
        {
            // 27 variant of AddGST_Party: it attaches DataGST_27Party and starts a new one.
            PartyMasters.Parents = DataGST_27Party;
            DataGST_27Party = new GST_Push27PartyMaster();
        }


        public void AddGST_28Party()
        {
            // DataGST_28Party is not set in the constructor, so calling this before a caller
            // assigns it stores null as Parents; the field holds a new object afterwards.
            PartyMasters.Parents = DataGST_28Party;
            DataGST_28Party = new GST_Push28PartyMaster();
        }


        public void AddGST_Challan()
        {
            // DataGST_Challan also starts as null, so the same rule applies here as in
            // AddGST_28Party.
            PartyMasters.Parents = DataGST_Challan;
            DataGST_Challan = new GST_PushChallanMaster();
        }

        public void AddPartyRecordRecord()
        {
            // Stores the reference, not a copy, then replaces PartyMasters so the next record
            // starts empty.
            PartyMasterList.Add(PartyMasters);
            PartyMasters = new EntityPChild();
        }

        /// <summary>
        /// These fields are public so callers can fill them before calling the matching AddGST_*
        /// method. Parents accepts each of these four types, since each AddGST_* method assigns one
        /// of them.
        /// </summary>
        public GST_PushPartyMaster DataGST_Party;
        public GST_Push27PartyMaster DataGST_27Party;
        public GST_Push28PartyMaster DataGST_28Party;
        public GST_PushChallanMaster DataGST_Challan;


        /// <summary>
        /// Prepares the record-building state; DataGST_28Party and DataGST_Challan are left null
        /// here.
        /// </summary>
        public Party_BLL()
        {
            PartyMasters = new EntityPChild();
            DataGST_Party = new GST_PushPartyMaster();
            DataGST_27Party = new GST_Push27PartyMaster();
            PartyMasterList = new List<EntityPChild>();
        }
    }
}
