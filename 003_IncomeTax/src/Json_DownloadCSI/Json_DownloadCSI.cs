/*
 * Json.NET model for a response carrying a header, messages, errors and the csiResponse payload
 * kept as a single string.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace Json_DownloadCSI
{
    public class Header
    {
        [JsonProperty(PropertyName = "formName")]
        public object formName { set; get; }
    }

    public class Root
    {
        [JsonProperty(PropertyName = "header")]
        public Header header { set; get; }

        [JsonProperty(PropertyName = "messages")]
        public List<Message> messages { set; get; }

        /// <summary>
        /// errors is List&lt;object&gt;, so each entry arrives as whatever Json.NET makes of that
        /// JSON value.
        /// </summary>
        [JsonProperty(PropertyName = "errors")]
        public List<object> errors { set; get; }

        [JsonProperty(PropertyName = "csiResponse")]
        public string csiResponse { set; get; }
    }
}
