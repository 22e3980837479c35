/*
 * Json.NET models for a paged list of challan rows; Root carries totalpages, page, rowCount and
 * rows, and each Row maps one challan entry.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace Json_UnconsumedChallan
{
    public class Row
    {
        [JsonProperty(PropertyName = "chlnbsrcode")]
        public string chlnbsrcode { set; get; }

        [JsonProperty(PropertyName = "dateofdep")]
        public string dateofdep { set; get; }

        [JsonProperty(PropertyName = "chlnsrno")]
        public string chlnsrno { set; get; }

        /// <summary>
        /// The amounts chlnamt and unconschlnamt and their hid-prefixed twins are strings, so
        /// arithmetic needs parsing first; only recptNo is numeric.
        /// </summary>
        [JsonProperty(PropertyName = "chlnamt")]
        public string chlnamt { set; get; }

        /// <summary>
        /// recptNo is int, so a null in the JSON fails deserialization and a missing key reads as
        /// 0.
        /// </summary>
        [JsonProperty(PropertyName = "recptNo")]
        public int recptNo { set; get; }

        [JsonProperty(PropertyName = "hidchlnamt")]
        public string hidchlnamt { set; get; }

        [JsonProperty(PropertyName = "unconschlnamt")]
        public string unconschlnamt { set; get; }

        [JsonProperty(PropertyName = "hidunconschlnamt")]
        public string hidunconschlnamt { set; get; }
    }

    public class Root
    {
        [JsonProperty(PropertyName = "totalpages")]
        public int totalpages { set; get; }

        [JsonProperty(PropertyName = "page")]
        public string page { set; get; }

        [JsonProperty(PropertyName = "rowCount")]
        public int rowCount { set; get; }

        [JsonProperty(PropertyName = "rows")]
        public List<Row> rows { set; get; }
    }
}
