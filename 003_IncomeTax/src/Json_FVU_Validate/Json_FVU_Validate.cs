/*
 * Json.NET model for a validation response: Root carries an allOk flag and a Data block naming the
 * entity, form, filing type, reference year and quarter, with the form body itself held as a
 * single formData string.
 */
using Newtonsoft.Json;

namespace Json_FVU_Validate
{
    public class Data
    {
        [JsonProperty(PropertyName = "entityNum")]
        public string entityNum { set; get; }

        [JsonProperty(PropertyName = "formName")]
        public string formName { set; get; }

        [JsonProperty(PropertyName = "entityType")]
        public string entityType { set; get; }

        [JsonProperty(PropertyName = "filingType")]
        public string filingType { set; get; }

        /// <summary>
        /// refYear and financialQtr are int here, whereas the PostData Metadata keeps them as
        /// strings; a null in either fails deserialization.
        /// </summary>
        [JsonProperty(PropertyName = "refYear")]
        public int refYear { set; get; }

        [JsonProperty(PropertyName = "refYearType")]
        public string refYearType { set; get; }

        [JsonProperty(PropertyName = "financialQtr")]
        public int financialQtr { set; get; }

        [JsonProperty(PropertyName = "formData")]
        public string formData { set; get; }

        [JsonProperty(PropertyName = "ackId")]
        public string ackId { set; get; }

        [JsonProperty(PropertyName = "operation")]
        public string operation { set; get; }

        [JsonProperty(PropertyName = "sn")]
        public string sn { set; get; }

        [JsonProperty(PropertyName = "preview")]
        public string preview { set; get; }

        [JsonProperty(PropertyName = "returnUrl")]
        public string returnUrl { set; get; }

        [JsonProperty(PropertyName = "workList")]
        public string workList { set; get; }
    }

    public class Root
    {
        /// <summary>
        /// allOk is false when the key is absent, so a missing flag reads the same as a failed
        /// check.
        /// </summary>
        [JsonProperty(PropertyName = "allOk")]
        public bool allOk { set; get; }

        [JsonProperty(PropertyName = "data")]
        public Data data { set; get; }
    }
}
