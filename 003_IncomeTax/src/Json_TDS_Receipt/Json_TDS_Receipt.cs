/*
 * Json.NET models for a filed-form listing: Root wraps a list of Form entries plus counts, and
 * each Form nests its own list of Activity records. Many fields are typed object, so they accept
 * null, strings, numbers or nested JSON alike; under default settings a date-shaped string in such
 * a field may arrive as a DateTime, and nested objects arrive as Json.NET tokens. The int and bool
 * fields are strict: a null there fails deserialization and an absent key reads as 0 or false.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace Json_TDS_Receipt
{
    /// <summary>
    /// One activity step of a form; every field is a string except aadhaarNum, which is object.
    /// </summary>
    public class Activity
    {
        [JsonProperty(PropertyName = "entityNum")]
        public string entityNum { set; get; }

        [JsonProperty(PropertyName = "entityType")]
        public string entityType { set; get; }

        [JsonProperty(PropertyName = "ackNum")]
        public string ackNum { set; get; }

        [JsonProperty(PropertyName = "formActivityCd")]
        public string formActivityCd { set; get; }

        [JsonProperty(PropertyName = "formActivitySubCd")]
        public string formActivitySubCd { set; get; }

        /// <summary>
        /// activityDt is a string property, so the date is kept as text and any parsing is left to
        /// the caller.
        /// </summary>
        [JsonProperty(PropertyName = "activityDt")]
        public string activityDt { set; get; }

        [JsonProperty(PropertyName = "isMigrated")]
        public string isMigrated { set; get; }

        [JsonProperty(PropertyName = "entityLastChar")]
        public string entityLastChar { set; get; }

        [JsonProperty(PropertyName = "aadhaarNum")]
        public object aadhaarNum { set; get; }

        /// <summary>
        /// formVersion and schemaVersion are strings here but object in Form, so code reading both
        /// must handle the two types.
        /// </summary>
        [JsonProperty(PropertyName = "formVersion")]
        public string formVersion { set; get; }

        [JsonProperty(PropertyName = "schemaVersion")]
        public string schemaVersion { set; get; }

        [JsonProperty(PropertyName = "activityTxt")]
        public string activityTxt { set; get; }
    }

    /// <summary>
    /// One filed form: identity and status fields such as ackNum, formStatus and verStatus are
    /// strings, while most optional fields are object and must be null-checked and cast or
    /// converted before use.
    /// </summary>
    public class Form
    {
        [JsonProperty(PropertyName = "formPanId")]
        public object formPanId { set; get; }

        [JsonProperty(PropertyName = "entityNum")]
        public string entityNum { set; get; }

        [JsonProperty(PropertyName = "fillingMode")]
        public string fillingMode { set; get; }

        [JsonProperty(PropertyName = "reportingPan")]
        public string reportingPan { set; get; }

        [JsonProperty(PropertyName = "entityType")]
        public string entityType { set; get; }

        /// <summary>
        /// refYear is int, so a null value in the JSON fails deserialization of the whole response.
        /// </summary>
        [JsonProperty(PropertyName = "refYear")]
        public int refYear { set; get; }

        [JsonProperty(PropertyName = "rejectionReason")]
        public object rejectionReason { set; get; }

        [JsonProperty(PropertyName = "refYearType")]
        public string refYearType { set; get; }

        [JsonProperty(PropertyName = "formTypeCd")]
        public string formTypeCd { set; get; }

        [JsonProperty(PropertyName = "filingTypeCd")]
        public string filingTypeCd { set; get; }

        [JsonProperty(PropertyName = "submitUserId")]
        public string submitUserId { set; get; }

        [JsonProperty(PropertyName = "ackNum")]
        public string ackNum { set; get; }

        /// <summary>
        /// ackDt is a string property, unlike the object-typed timestamps below, so its text is
        /// kept as received.
        /// </summary>
        [JsonProperty(PropertyName = "ackDt")]
        public string ackDt { set; get; }

        [JsonProperty(PropertyName = "formStatus")]
        public string formStatus { set; get; }

        [JsonProperty(PropertyName = "origAckNum")]
        public object origAckNum { set; get; }

        [JsonProperty(PropertyName = "verStatus")]
        public string verStatus { set; get; }

        [JsonProperty(PropertyName = "isMigrated")]
        public string isMigrated { set; get; }

        /// <summary>
        /// entityLastChar is object here but string in Activity.
        /// </summary>
        [JsonProperty(PropertyName = "entityLastChar")]
        public object entityLastChar { set; get; }

        [JsonProperty(PropertyName = "aadhaarNum")]
        public object aadhaarNum { set; get; }

        [JsonProperty(PropertyName = "formVersion")]
        public object formVersion { set; get; }

        [JsonProperty(PropertyName = "schemaVersion")]
        public object schemaVersion { set; get; }

        [JsonProperty(PropertyName = "submitBy")]
        public string submitBy { set; get; }

        /// <summary>
        /// financialQrtr is a string here while refYear is int.
        /// </summary>
        [JsonProperty(PropertyName = "financialQrtr")]
        public string financialQrtr { set; get; }

        [JsonProperty(PropertyName = "mode")]
        public string mode { set; get; }

        [JsonProperty(PropertyName = "remitteeName")]
        public object remitteeName { set; get; }

        [JsonProperty(PropertyName = "remitteePan")]
        public object remitteePan { set; get; }

        [JsonProperty(PropertyName = "payeeName")]
        public object payeeName { set; get; }

        [JsonProperty(PropertyName = "payeePan")]
        public object payeePan { set; get; }

        [JsonProperty(PropertyName = "caMembershipNo")]
        public object caMembershipNo { set; get; }

        [JsonProperty(PropertyName = "caName")]
        public object caName { set; get; }

        [JsonProperty(PropertyName = "transactionNo")]
        public string transactionNo { set; get; }

        /// <summary>
        /// activities stays null when the key is absent and is empty for an empty array, so both
        /// cases need handling.
        /// </summary>
        [JsonProperty(PropertyName = "activities")]
        public List<Activity> activities { set; get; }

        [JsonProperty(PropertyName = "submitAuthPan")]
        public object submitAuthPan { set; get; }

        [JsonProperty(PropertyName = "tempAckNo")]
        public string tempAckNo { set; get; }

        [JsonProperty(PropertyName = "processingStatus")]
        public object processingStatus { set; get; }

        [JsonProperty(PropertyName = "remarks")]
        public object remarks { set; get; }

        [JsonProperty(PropertyName = "rejectStatus")]
        public object rejectStatus { set; get; }

        [JsonProperty(PropertyName = "reasonFlags")]
        public object reasonFlags { set; get; }

        [JsonProperty(PropertyName = "reasonDesc")]
        public object reasonDesc { set; get; }

        [JsonProperty(PropertyName = "form5AllowFlag")]
        public object form5AllowFlag { set; get; }

        [JsonProperty(PropertyName = "formPath")]
        public object formPath { set; get; }

        /// <summary>
        /// submitTmStamp and updatedTmStamp are object, so a timestamp string may come back as a
        /// DateTime under default date parsing.
        /// </summary>
        [JsonProperty(PropertyName = "submitTmStamp")]
        public object submitTmStamp { set; get; }

        [JsonProperty(PropertyName = "vsvId")]
        public object vsvId { set; get; }

        [JsonProperty(PropertyName = "docId")]
        public object docId { set; get; }

        [JsonProperty(PropertyName = "updatedTmStamp")]
        public object updatedTmStamp { set; get; }

        /// <summary>
        /// enableWithdrawFlag is bool; an absent key reads as false.
        /// </summary>
        [JsonProperty(PropertyName = "enableWithdrawFlag")]
        public bool enableWithdrawFlag { set; get; }

        [JsonProperty(PropertyName = "countryOfRemittance")]
        public object countryOfRemittance { set; get; }

        [JsonProperty(PropertyName = "formPart")]
        public object formPart { set; get; }

        /// <summary>
        /// refMonth is int and reads as 0 when the key is absent.
        /// </summary>
        [JsonProperty(PropertyName = "refMonth")]
        public int refMonth { set; get; }

        [JsonProperty(PropertyName = "f10beRegenFlag")]
        public bool f10beRegenFlag { set; get; }

        [JsonProperty(PropertyName = "udinNum")]
        public object udinNum { set; get; }

        [JsonProperty(PropertyName = "form2AllowFlag")]
        public object form2AllowFlag { set; get; }
    }

    /// <summary>
    /// Top level: submitUserId, entityNum, entityType and formTypeCd are object here, even though
    /// Form holds its own typed copies; forms carries the entries.
    /// </summary>
    public class Root
    {
        [JsonProperty(PropertyName = "submitUserId")]
        public object submitUserId { set; get; }

        [JsonProperty(PropertyName = "entityNum")]
        public object entityNum { set; get; }

        [JsonProperty(PropertyName = "entityType")]
        public object entityType { set; get; }

        [JsonProperty(PropertyName = "formTypeCd")]
        public object formTypeCd { set; get; }

        [JsonProperty(PropertyName = "forms")]
        public List<Form> forms { set; get; }

        /// <summary>
        /// tokens, tokensDetails and dtvsvDetails are object, so their shape is not fixed by this
        /// model.
        /// </summary>
        [JsonProperty(PropertyName = "tokens")]
        public object tokens { set; get; }

        [JsonProperty(PropertyName = "tokensDetails")]
        public object tokensDetails { set; get; }

        [JsonProperty(PropertyName = "dtvsvDetails")]
        public object dtvsvDetails { set; get; }

        /// <summary>
        /// responseCount and tokenCount are ints that read as 0 when absent; nothing here checks
        /// responseCount against the number of forms.
        /// </summary>
        [JsonProperty(PropertyName = "responseCount")]
        public int responseCount { set; get; }

        [JsonProperty(PropertyName = "tokenCount")]
        public int tokenCount { set; get; }
    }
}
