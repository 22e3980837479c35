/*
 * Json.NET models for a paged certificate listing: Root carries the paging values and the rows
 * list, and each Row maps one certificate by explicit JSON keys, adding tanCode to the same keys
 * used by the Json_CerificateDetail row. Numeric fields use int, long or double by kind, so a null
 * in any of them stops deserialization and an absent key reads as zero.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace Json_CertificateNew
{
    public class Root
    {
        [JsonProperty(PropertyName = "totalpages")]
        public int totalpages { get; set; }

        [JsonProperty(PropertyName = "page")]
        public string page { get; set; }

        [JsonProperty(PropertyName = "rowCount")]
        public int rowCount { get; set; }

        [JsonProperty(PropertyName = "rows")]
        public List<Row> rows { get; set; }
    }

    public class Row
    {
        [JsonProperty(PropertyName = "tanCode")]
        public string tanCode { get; set; }

        [JsonProperty(PropertyName = "serialno")]
        public int serialno { get; set; }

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

        /// <summary>
        /// certilimit and amtconsume are long, giving room for amounts beyond the int range, while
        /// rateoftds stays double to keep fractional rates.
        /// </summary>
        [JsonProperty(PropertyName = "certilimit")]
        public long certilimit { get; set; }

        [JsonProperty(PropertyName = "amtconsume")]
        public long amtconsume { get; set; }

        [JsonProperty(PropertyName = "issuedate")]
        public string issuedate { get; set; }

        [JsonProperty(PropertyName = "cncldate")]
        public string cncldate { get; set; }

        /// <summary>
        /// certid is int here, unlike the double used for the same key in the Json_CerificateDetail
        /// row.
        /// </summary>
        [JsonProperty(PropertyName = "certid")]
        public int certid { get; set; }
    }
}
