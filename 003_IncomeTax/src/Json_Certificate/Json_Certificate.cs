/*
 * Json.NET models for a paged certificate listing: Root holds page, totalpages, rowCount and the
 * rows list, and each Row maps one certificate entry whose every field, dates and downloadCert
 * included, is kept as a string.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Web.UI.WebControls;

namespace Json_Certificate
{
    public class Row
    {
        [JsonProperty(PropertyName = "reqNum")]
        public string reqNum { get; set; }

        [JsonProperty(PropertyName = "validTo")]
        public string validTo { get; set; }

        [JsonProperty(PropertyName = "secCode")]
        public string secCode { get; set; }

        [JsonProperty(PropertyName = "certNum")]
        public string certNum { get; set; }

        [JsonProperty(PropertyName = "validFrom")]
        public string validFrom { get; set; }

        [JsonProperty(PropertyName = "remarks")]
        public string remarks { get; set; }

        [JsonProperty(PropertyName = "downloadCert")]
        public string downloadCert { get; set; }

        [JsonProperty(PropertyName = "pan")]
        public string pan { get; set; }
    }

    public class Root
    {
        [JsonProperty(PropertyName = "page")]
        public string page { get; set; }

        /// <summary>
        /// totalpages and rowCount are int here, so a null value in the JSON stops deserialization
        /// and a missing key reads as 0; an empty rows array gives an empty list, while a missing
        /// rows key leaves rows null.
        /// </summary>
        [JsonProperty(PropertyName = "totalpages")]
        public int totalpages { get; set; }

        [JsonProperty(PropertyName = "rowCount")]
        public int rowCount { get; set; }

        [JsonProperty(PropertyName = "rows")]
        public List<Row> rows { get; set; }
    }
}
