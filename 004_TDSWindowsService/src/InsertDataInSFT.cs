/*
 * Moves pending records of several kinds from staging into the software's tables, then writes back
 * to staging which rows were taken and which failed. UploadData runs the kinds in a fixed order:
 * Party, 27Party, 28Party, Challan, 24Party, then 24Deductee. Each Upload_ method fetches a
 * DataSet through Party_BLL and passes it to a matching Upload...Data handler when the first table
 * has rows. Party, 28Party, 24Party and 24Deductee hand the DataSet to a DALC_mstParty insert that
 * returns an error table and fills an ID list. 27Party and Challan map rows to entity lists
 * through JSON and get back Push_ErrorList items. The Update...Set methods then mark IDs in
 * staging and the UpdateInvalid... wrappers record the errors, while the ds and upload28Failed
 * fields carry state between these steps.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Xml;
using Entity;
using DALC;
using Newtonsoft.Json;
namespace TDS_WindowsService
{
    /// <summary>
    /// Every upload method shares the ds and upload28Failed fields, so two uploads running at once
    /// on one instance would overwrite each other's state.
    /// </summary>
    class InsertDataInSFT
    {
        /// <summary>
        /// Holds the latest fetch, and every Upload_ method replaces it. The handlers take a
        /// parameter also named ds that hides this field, so their ds = null clears only the local
        /// copy.
        /// </summary>
        private DataSet ds = null;
        /// <summary>
        /// Set to true at the start of each Upload28PartyData_New call and back to false only after
        /// both staging updates for that batch return; Upload_28Party_New reads it to decide
        /// whether to fetch again.
        /// </summary>
        private bool upload28Failed = false;
        /// <summary>
        /// Defaults to 2000 and is replaced from ServerConfig/RecordCount in Config/ConfigFile.xml
        /// when the constructor finds a readable number there.
        /// </summary>
        private int RecordCount = 2000;
        public InsertDataInSFT()
        {
            // The config is read once per instance, so a changed RecordCount setting applies only
            // to instances created afterwards; the returned value is ignored because the method
            // sets the field itself.
            GetNoOfRecord();
        }

        #region "UPLOADING DATA"

        /// <summary>
        /// Runs every kind in sequence on the calling thread. Each handler catches and logs its own
        /// exceptions, so a failed insert or staging update for one kind does not stop the kinds
        /// after it.
        /// </summary>
        public void UploadData()
        {
            UtilityFunction.WriteErrorLog("UPLOAD DATA : CALLED");
            Upload_Party_New();
            Upload_27Party_New();
            Upload_28Party_New();
            Upload_Challan();

            Upload_24Party_New();
            Upload_24Deductee_New();
            UtilityFunction.WriteErrorLog("DATA UPLOADED : END");
        }

        /// <summary>
        /// Same flow as Upload_27Party_New, with the same handler, but fetches through
        /// GetData27Partylist; UploadData calls the _New variant instead.
        /// </summary>
        private void Upload_27Party()
        {
            UtilityFunction.WriteErrorLog("UPLOAD DATA 27Party : CALLED");
            ds = new DataSet();
            Party_BLL objBLL = new Party_BLL();
            ds = objBLL.GetData27Partylist();
            // The row check reads Tables[0], so it expects the fetch to return a DataSet with at
            // least one table; an empty table means nothing to upload and no handler runs.
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA 27Party TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
                Upload27PartyData(ds);
            }
        }

        /// <summary>
        /// Unlike the other kinds, this one loops and fetches batch after batch until a fetch
        /// returns no rows. The loop can end only if each batch is marked processed in staging
        /// before the next fetch. If marking fails (for example, the error is caught and logged in
        /// Upload28PartyData_New), the loop stops and those rows are fetched again on a later run.
        /// </summary>
        private void Upload_28Party_New()
        {
            UtilityFunction.WriteErrorLog("Generate DATA 28Party : CALLED");
            ds = new DataSet();
            Party_BLL objBLL = new Party_BLL();
            // Starting at 1 only forces the first pass. After that the loop continues while the
            // last batch had rows and its upload succeeded.
            int Count = 1;
            while (Count > 0)
            {
                UtilityFunction.WriteErrorLog_New("Start Getting Data");
                ds = objBLL.GetData28Partylist_Briradex();
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    UtilityFunction.WriteErrorLog_New("Finish Getting Data" + " " + " ds.Tables[0].Rows.Count=" + ds.Tables[0].Rows.Count);
                    UtilityFunction.WriteErrorLog("UPLOAD DATA 28Party TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
                    Upload28PartyData_New(ds);
                    // Any non-zero batch size keeps the loop going. A failed batch, or an empty or
                    // null result, sets Count to 0.
                    Count = upload28Failed ? 0 : ds.Tables[0].Rows.Count;
                    // Clears the shared field between batches; the handler's own ds = null reaches
                    // only its parameter, not this field.
                    ds = null;
                }
                else
                    Count = 0;
            }
            objBLL = null;

        }
        /// <summary>
        /// Runs last in UploadData, after 24Party, and sends rows fetched by
        /// GetData24Deducteelist_New to Upload24DeducteeData_New.
        /// </summary>
        private void Upload_24Deductee_New()
        {
            UtilityFunction.WriteErrorLog("UPLOAD DEDUCTEE DATA : CALLED");
            ds = new DataSet();
            Party_BLL objBLL = new Party_BLL();
            ds = objBLL.GetData24Deducteelist_New();
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA Deductee TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
                Upload24DeducteeData_New(ds);
            }
        }
        /// <summary>
        /// Its log lines match those of Upload_Party_New word for word, so in the log the two kinds
        /// can be told apart only by their place in the UploadData sequence.
        /// </summary>
        private void Upload_24Party_New()
        {
            UtilityFunction.WriteErrorLog("UPLOAD DATA Party : CALLED");
            ds = new DataSet();
            Party_BLL objBLL = new Party_BLL();
            ds = objBLL.GetData24Partylist_New();
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA Party TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
                Upload24PartyData_New(ds);
            }
        }

        /// <summary>
        /// Runs first in UploadData; its rows are inserted by InsertFromStagingByProc_New inside
        /// UploadPartyData_New.
        /// </summary>
        private void Upload_Party_New()
        {
            UtilityFunction.WriteErrorLog("UPLOAD DATA Party : CALLED");
            ds = new DataSet();
            Party_BLL objBLL = new Party_BLL();
            ds = objBLL.GetDataPartylist_New();
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA Party TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
                UploadPartyData_New(ds);
            }
        }
        /// <summary>
        /// Uses the same handler as Upload_27Party; only the fetch method differs.
        /// </summary>
        private void Upload_27Party_New()
        {
            UtilityFunction.WriteErrorLog("UPLOAD DATA 27Party : CALLED");
            ds = new DataSet();
            Party_BLL objBLL = new Party_BLL();
            ds = objBLL.GetData27Partylist_New();
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA 27Party TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
                Upload27PartyData(ds);
            }
        }

        /// <summary>
        /// Challan rows take the JSON-mapped path in UploadChallanData, not the DataTable path used
        /// by Party and 28Party.
        /// </summary>
        private void Upload_Challan()
        {
            UtilityFunction.WriteErrorLog("UPLOAD DATA Challan : CALLED");
            ds = new DataSet();
            Party_BLL objBLL = new Party_BLL();
            ds = objBLL.GetDataChallanlist();
            if (ds != null && ds.Tables[0].Rows.Count > 0)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA Challan TOTAL RECORD COUNT " + ds.Tables[0].Rows.Count + ": END");
                UploadChallanData(ds);
            }
        }

        #region "INSERT VALID RECORD"

        /// <summary>
        /// Returns the rows the insert rejected, so the caller can record their results in staging.
        /// </summary>
        public List<Push_ErrorList> Insert27Party(List<GST_Push27PartyMaster> parties)
        {
            UtilityFunction.WriteErrorLog("INSERT DATA IN MST_27PARTYMATER : START");
            // Serializing the list and reading it back as Entity.GST_Push27PartyMaster copies the
            // items property by property, whether or not the two type names refer to one type.
            var objErrorList = new DALC_mstParty().Insert27FromStagingByProc(JsonConvert.DeserializeObject<List<Entity.GST_Push27PartyMaster>>(JsonConvert.SerializeObject(parties))).ToList();
            UtilityFunction.WriteErrorLog("INSERT DATA IN MST_27PARTYMATER : END");
            if (objErrorList == null) objErrorList = new List<Entity.Push_ErrorList>();

            // The result is built fresh from JSON, so the returned objects are new instances,
            // separate from the ones the data layer returned.
            return JsonConvert.DeserializeObject<List<Push_ErrorList>>(JsonConvert.SerializeObject(objErrorList));
        }

        /// <summary>
        /// Unlike Insert27Party, the challan list is passed to InsertChallanFromStaging as it is;
        /// only the error list is copied through JSON.
        /// </summary>
        public List<Push_ErrorList> InsertChallanParty(List<Entity_PushChallanMaster> parties)
        {
            UtilityFunction.WriteErrorLog("INSERT DATA IN MST_28PARTYMATER : START");
            var objErrorList = new DALC_mstParty().InsertChallanFromStaging(parties).ToList();
            UtilityFunction.WriteErrorLog("INSERT DATA IN MST_28PARTYMATER : END");
            if (objErrorList == null) objErrorList = new List<Entity.Push_ErrorList>();

            return JsonConvert.DeserializeObject<List<Push_ErrorList>>(JsonConvert.SerializeObject(objErrorList));
        }

        #endregion

        #region "SAVING DATA IN SOFTWARE + UPDATE IN STAGING"

        /// <summary>
        /// Handles 27Party rows on the JSON path. After the insert, every fetched ID is marked in
        /// staging, valid or not, and only then are the failed rows given their error results.
        /// </summary>
        public void Upload27PartyData(DataSet ds)
        {
            try
            {
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    // Serializing the first table and reading it back maps each column to the
                    // property of the same name. Null cells are skipped, so those properties keep
                    // their defaults.
                    var json = JsonConvert.SerializeObject(ds.Tables[0], new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore });
                    List<GST_Push27PartyMaster> parties = JsonConvert.DeserializeObject<List<GST_Push27PartyMaster>>(json, new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore });
                    List<Push_ErrorList> objErrorList = Insert27Party(parties);
                    UtilityFunction.WriteErrorLog("INVALID PARTIES COUNT : " + objErrorList.Count);
                    // IDs are joined with commas, so IDs 4, 7 and 9 become "4,7,9". There is no
                    // trailing comma here, unlike the DALC-built lists, so no trim is needed.
                    Update27PartySet(string.Join(",", parties.Select(s => s.ID).ToList()));
                    if (objErrorList != null && objErrorList.Count > 0)
                    {
                        UpdateInvalid27Parties(objErrorList);
                    }
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DATA Party NO NEW DATA : END");
                }

            }
            catch (Exception ex)
            {
                // Any failure, including one from the staging updates, is logged and swallowed;
                // IDs not marked before the failure stay unmarked in staging.
                UtilityFunction.WriteErrorLog("UPLOAD DATA Party * ERROR * : END " + ex.Message);
            }
        }

        public void Upload28PartyData_New(DataSet ds)
        {
            // Marking the batch as failed first means any exception, or the no-rows branch below,
            // leaves the flag true and stops the fetch loop in Upload_28Party_New.
            upload28Failed = true;
            try
            {
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    UtilityFunction.WriteErrorLog_New("Sove To Software : Start : ds.Tables[0].Rows.Count=" + ds.Tables[0].Rows.Count);
                    DALC_mstParty objDALC = new DALC_mstParty();

                    StringBuilder AllIds = new StringBuilder();
                    // The insert returns the table of rows that failed and passes the IDs it took
                    // back through the ref StringBuilder.
                    DataTable objErrorList = objDALC.Insert28FromStagingByProc_New(ds, ref AllIds);
                    UtilityFunction.WriteErrorLog_New("Sove To Software  : END");

                    UtilityFunction.WriteErrorLog_New("Update To Staging  : Start");
                    // Drops the last character of the ID list, so a list built as "5,9,12,"
                    // reaches Update28PartySet as "5,9,12". An empty list makes Substring throw,
                    // which lands in the catch with the flag still true.
                    Update28PartySet(AllIds.ToString().Substring(0, AllIds.ToString().Length - 1));
                    UpdateInvalid28Parties(objErrorList);
                    // Reached only after the IDs are marked and the errors written, so the loop
                    // fetches again only after a batch is fully recorded in staging.
                    upload28Failed = false;
                    UtilityFunction.WriteErrorLog_New("Update To Staging  : END");

                    objDALC = null;
                    AllIds = null;
                    objErrorList = null;
                    ds = null;
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DATA Party NO NEW DATA : END");
                }

            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA Party * ERROR * : END " + ex.Message);
            }
        }

        /// <summary>
        /// Follows the same steps as Upload28PartyData_New but sets no failure flag, so the caller
        /// never learns whether staging was updated.
        /// </summary>
        public void UploadPartyData_New(DataSet ds)
        {
            try
            {
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    UtilityFunction.WriteErrorLog_New("Sove To Software : Start : ds.Tables[0].Rows.Count=" + ds.Tables[0].Rows.Count);
                    DALC_mstParty objDALC = new DALC_mstParty();
                    StringBuilder AllIds = new StringBuilder();
                    DataTable objErrorList = objDALC.InsertFromStagingByProc_New(ds, ref AllIds);
                    UtilityFunction.WriteErrorLog_New("Sove To Software  : END");

                    UtilityFunction.WriteErrorLog_New("Update To Staging  : Start");
                    // If the insert added no IDs, Substring(0, -1) throws, and neither the marking
                    // nor the invalid-row update runs.
                    UpdatePartySet(AllIds.ToString().Substring(0, AllIds.ToString().Length - 1));
                    // The error table is written after the IDs are marked, and only if marking did
                    // not throw.
                    UpdateInvalidParties(objErrorList);

                    UtilityFunction.WriteErrorLog_New("Update To Staging  : END");

                    objDALC = null;
                    AllIds = null;
                    objErrorList = null;
                    ds = null;
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DATA Party NO NEW DATA : END");
                }

            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA Party * ERROR * : END " + ex.Message);
            }
        }

        /// <summary>
        /// Deductee counterpart of Upload24PartyData_New. Its log texts say Party, so the log alone
        /// does not show which kind failed.
        /// </summary>
        public void Upload24DeducteeData_New(DataSet ds)
        {
            try
            {
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    UtilityFunction.WriteErrorLog_New("Sove To Software : Start : ds.Tables[0].Rows.Count=" + ds.Tables[0].Rows.Count);
                    DALC_mstParty objDALC = new DALC_mstParty();
                    StringBuilder AllIds = new StringBuilder();
                    DataTable objErrorList = objDALC.Insert24QDeducteeStagingByProc_New(ds, ref AllIds);
                    UtilityFunction.WriteErrorLog_New("Sove To Software  : END");

                    UtilityFunction.WriteErrorLog_New("Update To Staging  : Start");
                    // When the trimmed list has more than 10000 entries, Update24DeducteeSet sends
                    // it in chunks of 10000.
                    Update24DeducteeSet(AllIds.ToString().Substring(0, AllIds.ToString().Length - 1));
                    UpdateInvalid24Deductee(objErrorList);
                    UtilityFunction.WriteErrorLog_New("Update To Staging  : END");

                    objDALC = null;
                    AllIds = null;
                    objErrorList = null;
                    ds = null;
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DATA Party NO NEW DATA : END");
                }

            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA Party * ERROR * : END " + ex.Message);
            }
        }
        /// <summary>
        /// Inserts through Insert24FromStagingByProc_New, then trims, marks and records errors in
        /// the same order as the other DataTable handlers.
        /// </summary>
        public void Upload24PartyData_New(DataSet ds)
        {
            try
            {
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    UtilityFunction.WriteErrorLog_New("Sove To Software : Start : ds.Tables[0].Rows.Count=" + ds.Tables[0].Rows.Count);
                    DALC_mstParty objDALC = new DALC_mstParty();
                    StringBuilder AllIds = new StringBuilder();
                    DataTable objErrorList = objDALC.Insert24FromStagingByProc_New(ds, ref AllIds);
                    UtilityFunction.WriteErrorLog_New("Sove To Software  : END");

                    UtilityFunction.WriteErrorLog_New("Update To Staging  : Start");
                    Update24PartySet(AllIds.ToString().Substring(0, AllIds.ToString().Length - 1));
                    UpdateInvalid24Parties(objErrorList);
                    UtilityFunction.WriteErrorLog_New("Update To Staging  : END");

                    objDALC = null;
                    AllIds = null;
                    objErrorList = null;
                    ds = null;
                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DATA Party NO NEW DATA : END");
                }

            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA Party * ERROR * : END " + ex.Message);
            }
        }
        /// <summary>
        /// Always returns the single caret character.
        /// </summary>
        public string AddDelimiter()
        {
            return "^";
        }

        /// <summary>
        /// Maps rows to Entity_PushChallanMaster through JSON, as Upload27PartyData does, then
        /// marks every challan ID in one call before recording the failed ones.
        /// </summary>
        public void UploadChallanData(DataSet ds)
        {
            try
            {
                if (ds != null && ds.Tables[0].Rows.Count > 0)
                {
                    var json = JsonConvert.SerializeObject(ds.Tables[0], new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore });
                    List<Entity_PushChallanMaster> challans = JsonConvert.DeserializeObject<List<Entity_PushChallanMaster>>(json, new JsonSerializerSettings { NullValueHandling = NullValueHandling.Ignore });
                    List<Push_ErrorList> objErrorList = InsertChallanParty(challans);
                    UtilityFunction.WriteErrorLog("INVALID PARTIES COUNT : " + objErrorList.Count);
                    UpdateChallanSet(string.Join(",", challans.Select(s => s.ID).ToList()));
                    if (objErrorList != null && objErrorList.Count > 0)
                    {
                        UpdateInvalidChallan(objErrorList);
                    }

                }
                else
                {
                    UtilityFunction.WriteErrorLog("UPLOAD DATA Party NO NEW DATA : END");
                }

            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("UPLOAD DATA Party * ERROR * : END " + ex.Message);
            }
        }

        /// <summary>
        /// Each UpdateInvalid wrapper creates a new Party_BLL and passes the errors on unchanged.
        /// The List overloads match the JSON path and the DataTable overloads match the DALC path.
        /// </summary>
        private void UpdateInvalidParties(List<Push_ErrorList> objErrorList)
        {
            Party_BLL objBLL = new Party_BLL();
            objBLL.UpdatePartyResult(objErrorList);
        }

        private void UpdateInvalidParties(DataTable dt)
        {
            Party_BLL objBLL = new Party_BLL();
            objBLL.UpdatePartyResult(dt);
        }
        private void UpdateInvalid24Parties(DataTable dt)
        {
            Party_BLL objBLL = new Party_BLL();
            objBLL.Update24PartyResult(dt);
        }
        private void UpdateInvalid24Deductee(DataTable dt)
        {
            Party_BLL objBLL = new Party_BLL();
            objBLL.Update24DeducteeResult(dt);
        }
        private void UpdateInvalid27Parties(List<Push_ErrorList> objErrorList)
        {
            Party_BLL objBLL = new Party_BLL();
            objBLL.Update27PartyResult(objErrorList);
        }
        private void UpdateInvalid28Parties(List<Push_ErrorList> objErrorList)
        {
            Party_BLL objBLL = new Party_BLL();
            objBLL.Update28PartyResult(objErrorList);
        }
        /// <summary>
        /// Receives the error table from Insert28FromStagingByProc_New through
        /// Upload28PartyData_New.
        /// </summary>
        private void UpdateInvalid28Parties(DataTable dt)
        {
            Party_BLL objBLL = new Party_BLL();
            objBLL.Update28PartyResult(dt);
        }
        private void UpdateInvalidChallan(List<Push_ErrorList> objErrorList)
        {
            Party_BLL objBLL = new Party_BLL();
            objBLL.UpdateChallanResult(objErrorList);
        }



        /// <summary>
        /// Lists of up to 10000 entries go to Update24PartySet in one call, unchanged. Longer lists
        /// are sent 10000 entries at a time, so 25000 IDs become calls of 10000, 10000 and 5000.
        /// </summary>
        private void Update24PartySet(string AllIds)
        {
            Party_BLL objBLL = new Party_BLL();
            String[] PartyIds = AllIds.Split(',');
            string PassIds = "";
            if (PartyIds.Length > 10000)
            {
                int counter = 0;
                for (int i = 0; i < PartyIds.Length; i++)
                {
                    // Empty entries are skipped but still count toward the 10000, so a chunk can
                    // carry fewer IDs than that.
                    if (!string.IsNullOrEmpty(PartyIds[i]))
                    {
                        PassIds = PassIds + PartyIds[i] + ",";
                    }
                    counter++;
                    // Sends a full chunk. When the last index also completes a chunk, as with
                    // exactly 20000 entries, this branch sends it and the final-chunk branch does
                    // not run.
                    if (counter == 10000)
                    {
                        // Removes the comma appended after the chunk's last ID.
                        PassIds = PassIds.Substring(0, PassIds.Length - 1);
                        objBLL.Update24PartySet(PassIds);
                        PassIds = "";
                        counter = 0;
                    }
                    else if (i == (PartyIds.Length - 1))
                    {
                        // Sends the leftover partial chunk, such as the single last ID when there
                        // are 20001 entries.
                        PassIds = PassIds.Substring(0, PassIds.Length - 1);
                        objBLL.Update24PartySet(PassIds);
                        PassIds = "";
                        counter = 0;
                    }
                }
            }
            else
            {
                objBLL.Update24PartySet(AllIds);
            }
        }
        /// <summary>
        /// Same chunking as Update24PartySet, with each chunk sent to Update24DeducteeSet.
        /// </summary>
        private void Update24DeducteeSet(string AllIds)
        {
            Party_BLL objBLL = new Party_BLL();
            String[] PartyIds = AllIds.Split(',');
            string PassIds = "";
            if (PartyIds.Length > 10000)
            {
                int counter = 0;
                for (int i = 0; i < PartyIds.Length; i++)
                {
                    if (!string.IsNullOrEmpty(PartyIds[i]))
                    {
                        PassIds = PassIds + PartyIds[i] + ",";
                    }
                    counter++;
                    if (counter == 10000)
                    {
                        PassIds = PassIds.Substring(0, PassIds.Length - 1);
                        objBLL.Update24DeducteeSet(PassIds);
                        PassIds = "";
                        counter = 0;
                    }
                    else if (i == (PartyIds.Length - 1))
                    {
                        PassIds = PassIds.Substring(0, PassIds.Length - 1);
                        objBLL.Update24DeducteeSet(PassIds);
                        PassIds = "";
                        counter = 0;
                    }
                }
            }
            else
            {
                objBLL.Update24DeducteeSet(AllIds);
            }
        }
        /// <summary>
        /// Same chunking as Update24PartySet, with each chunk sent to UpdatePartySet.
        /// </summary>
        private void UpdatePartySet(string AllIds)
        {
            Party_BLL objBLL = new Party_BLL();
            String[] PartyIds = AllIds.Split(',');
            string PassIds = "";
            if (PartyIds.Length > 10000)
            {
                int counter = 0;
                for (int i = 0; i < PartyIds.Length; i++)
                {
                    if (!string.IsNullOrEmpty(PartyIds[i]))
                    {
                        PassIds = PassIds + PartyIds[i] + ",";
                    }
                    counter++;
                    if (counter == 10000)
                    {
                        PassIds = PassIds.Substring(0, PassIds.Length - 1);
                        objBLL.UpdatePartySet(PassIds);
                        PassIds = "";
                        counter = 0;
                    }
                    else if (i == (PartyIds.Length - 1))
                    {
                        PassIds = PassIds.Substring(0, PassIds.Length - 1);
                        objBLL.UpdatePartySet(PassIds);
                        PassIds = "";
                        counter = 0;
                    }
                }
            }
            else
            {
                objBLL.UpdatePartySet(AllIds);
            }
        }

        /// <summary>
        /// Same chunking as Update24PartySet, with each chunk sent to Update27PartySet.
        /// </summary>
        private void Update27PartySet(string AllIds)
        {
            Party_BLL objBLL = new Party_BLL();
            String[] PartyIds = AllIds.Split(',');
            string PassIds = "";
            if (PartyIds.Length > 10000)
            {
                int counter = 0;
                for (int i = 0; i < PartyIds.Length; i++)
                {
                    if (!string.IsNullOrEmpty(PartyIds[i]))
                    {
                        PassIds = PassIds + PartyIds[i] + ",";
                    }
                    counter++;
                    if (counter == 10000)
                    {
                        PassIds = PassIds.Substring(0, PassIds.Length - 1);
                        objBLL.Update27PartySet(PassIds);
                        PassIds = "";
                        counter = 0;
                    }
                    else if (i == (PartyIds.Length - 1))
                    {
                        PassIds = PassIds.Substring(0, PassIds.Length - 1);
                        objBLL.Update27PartySet(PassIds);
                        PassIds = "";
                        counter = 0;
                    }
                }
            }
            else
            {
                objBLL.Update27PartySet(AllIds);
            }
        }
        /// <summary>
        /// Same chunking as Update24PartySet, with each chunk sent to Update28PartySet. The order
        /// of resetting counter and PassIds makes no difference.
        /// </summary>
        private void Update28PartySet(string AllIds)
        {
            Party_BLL objBLL = new Party_BLL();
            String[] PartyIds = AllIds.Split(',');
            string PassIds = "";
            if (PartyIds.Length > 10000)
            {
                int counter = 0;
                for (int i = 0; i < PartyIds.Length; i++)
                {
                    if (!string.IsNullOrEmpty(PartyIds[i]))
                    {
                        PassIds = PassIds + PartyIds[i] + ",";
                    }
                    counter++;
                    if (counter == 10000)
                    {
                        PassIds = PassIds.Substring(0, PassIds.Length - 1);
                        objBLL.Update28PartySet(PassIds);
                        counter = 0;
                        PassIds = "";
                    }
                    else if (i == (PartyIds.Length - 1))
                    {
                        PassIds = PassIds.Substring(0, PassIds.Length - 1);
                        objBLL.Update28PartySet(PassIds);
                        counter = 0;
                        PassIds = "";
                    }
                }
            }
            else
            {
                objBLL.Update28PartySet(AllIds);
            }
        }
        /// <summary>
        /// Passes the whole list in one call, however long, with no 10000-entry chunking.
        /// </summary>
        private void UpdateChallanSet(string AllIds)
        {
            Party_BLL objBLL = new Party_BLL();
            objBLL.UpdateChallanSet(AllIds);
        }
        #endregion

        #endregion

        #region "METHODS"

        private int GetNoOfRecord()
        {
            // The path is the base directory with "/Config/ConfigFile.xml" appended. When the file
            // is absent, RecordCount keeps its current value, 2000 by default.
            if (File.Exists(AppDomain.CurrentDomain.BaseDirectory + "/Config/ConfigFile.xml"))
            {
                try
                {
                    XmlDocument xmlDoc = new XmlDocument();
                    xmlDoc.Load(AppDomain.CurrentDomain.BaseDirectory + "/Config/ConfigFile.xml");
                    XmlNode node = xmlDoc.SelectSingleNode("ServerConfig/RecordCount");
                    // An empty or missing node keeps the current value. Text such as "500" sets
                    // RecordCount to 500, while text such as "abc" makes Convert.ToInt32 throw
                    // into the empty catch, as does a file that XmlDocument cannot load.
                    if (node != null && node.InnerText != "")
                    {
                        RecordCount = Convert.ToInt32(node.InnerText);
                    }

                }
                catch (Exception ex)
                {

                }

            }

            return RecordCount;
        }

        #endregion
    }
}
