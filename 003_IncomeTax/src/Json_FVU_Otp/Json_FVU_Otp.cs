/*
 * Json.NET model for a response that pairs a header and error and message lists with panNumber,
 * userid, aadhaarTxnId, a status string and an int delay.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace Json_FVU_Otp
{
    public class Header
    {
        [JsonProperty(PropertyName = "formName")]
        public string formName { set; get; }
    }

    public class Root
    {
        [JsonProperty(PropertyName = "header")]
        public Header header { set; get; }

        [JsonProperty(PropertyName = "errors")]
        public List<object> errors { set; get; }

        [JsonProperty(PropertyName = "panNumber")]
        public string panNumber { set; get; }

        [JsonProperty(PropertyName = "userid")]
        public string userid { set; get; }

        [JsonProperty(PropertyName = "aadhaarTxnId")]
        public string aadhaarTxnId { set; get; }

        [JsonProperty(PropertyName = "status")]
        public string status { set; get; }

        /// <summary>
        /// delay is int, so it reads as 0 when absent and a null value fails deserialization; its
        /// unit is not fixed by this model.
        /// </summary>
        [JsonProperty(PropertyName = "delay")]
        public int delay { set; get; }

        [JsonProperty(PropertyName = "messages")]
        public List<Message> messages { set; get; }
    }
}
