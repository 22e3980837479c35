/*
 * Json.NET models for a paged list of certificate rows: Root carries the paging counters and a
 * list of Row, and each Row maps one record by explicit JSON keys. Every numeric field is a
 * double, so whole and fractional numbers both deserialize. A JSON null in any of them makes
 * deserialization fail, while a missing key leaves 0.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace Json_CerificateDetail
{
    /// <summary>
    /// One record; the date fields validfrm, validto, issuedate and cncldate stay as raw strings,
    /// so any parsing or comparison is left to the caller.
    /// </summary>
    public class Row
    {
        [JsonProperty(PropertyName = "serialno")]
        public double serialno { get; set; }

        [JsonProperty(PropertyName = "certino")]
        public string certino { get; set; }

        [JsonProperty(PropertyName = "finyear")]
        public string finyear { get; set; }

        [JsonProperty(PropertyName = "deducteepan")]
        public string deducteepan { get; set; }

        [JsonProperty(PropertyName = "dedname")]
        public string dedname { get; set; }

        [JsonProperty(PropertyName = "validfrm")]
        public string validfrm { get; set; }

        [JsonProperty(PropertyName = "validto")]
        public string validto { get; set; }

        [JsonProperty(PropertyName = "seccode")]
        public string seccode { get; set; }

        [JsonProperty(PropertyName = "natofpayment")]
        public string natofpayment { get; set; }

        [JsonProperty(PropertyName = "rateoftds")]
        public double rateoftds { get; set; }

        [JsonProperty(PropertyName = "certilimit")]
        public double certilimit { get; set; }

        [JsonProperty(PropertyName = "amtconsume")]
        public double amtconsume { get; set; }

        [JsonProperty(PropertyName = "issuedate")]
        public string issuedate { get; set; }

        [JsonProperty(PropertyName = "cncldate")]
        public string cncldate { get; set; }

        [JsonProperty(PropertyName = "certid")]
        public double certid { get; set; }
    }

    public class Root
    {
        [JsonProperty(PropertyName = "totalpages")]
        public double totalpages { get; set; }

        /// <summary>
        /// page is text while totalpages and rowCount are numbers, so compare them only after
        /// converting one side.
        /// </summary>
        [JsonProperty(PropertyName = "page")]
        public string page { get; set; }

        [JsonProperty(PropertyName = "rowCount")]
        public double rowCount { get; set; }

        [JsonProperty(PropertyName = "rows")]
        public List<Row> rows { get; set; }
    }
}
