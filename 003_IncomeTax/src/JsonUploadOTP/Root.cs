using Newtonsoft.Json;
using System.Collections.Generic;

namespace JsonUploadOTP
{
    /// <summary>
    /// One message of a portal reply: a code, its text, the field it concerns and its type.
    /// </summary>
    public class Message
    {
        [JsonProperty(PropertyName = "code")]
        public string code { get; set; }

        [JsonProperty(PropertyName = "desc")]
        public string desc { get; set; }

        [JsonProperty(PropertyName = "fieldName")]
        public string fieldName { get; set; }

        [JsonProperty(PropertyName = "type")]
        public string type { get; set; }
    }

    /// <summary>
    /// Reply to the OTP check: status "SUCCESS" and the acknowledgement number when the code is
    /// accepted, with the portal's messages.
    /// </summary>
    public class Root
    {
        [JsonProperty(PropertyName = "header")]
        public Header header { get; set; }

        [JsonProperty(PropertyName = "messages")]
        public List<Message> messages { get; set; }

        [JsonProperty(PropertyName = "status")]
        public string status { get; set; }

        [JsonProperty(PropertyName = "ackNum")]
        public string ackNum { get; set; }
    }
}
