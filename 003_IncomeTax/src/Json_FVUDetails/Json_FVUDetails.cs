/*
 * Json.NET model for a response with an allOk flag and a data payload, plus an AttachmentDocument
 * type describing one file by id, content type, name, size and hash.
 */
using Newtonsoft.Json;

namespace Json_FVUDetails
{
    public class AttachmentDocument
    {
        [JsonProperty(PropertyName = "docId")]
        public int docId { set; get; }

        [JsonProperty(PropertyName = "contentType")]
        public string contentType { set; get; }

        [JsonProperty(PropertyName = "docName")]
        public string docName { set; get; }

        /// <summary>
        /// docSize is int, so a size above int.MaxValue cannot be held.
        /// </summary>
        [JsonProperty(PropertyName = "docSize")]
        public int docSize { set; get; }

        [JsonProperty(PropertyName = "docHash")]
        public string docHash { set; get; }
    }

    public class Root
    {
        [JsonProperty(PropertyName = "allOk")]
        public bool allOk { set; get; }

        [JsonProperty(PropertyName = "data")]
        public Data data { set; get; }
    }
}
