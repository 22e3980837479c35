/*
 * Json.NET model for one due-date entry: the date comes both as separate dueDay, dueMonth and
 * dueYear integers and as dueDate, with description, category and form code as strings.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace Json_DueDateCalender
{
    public class Header
    {
        [JsonProperty(PropertyName = "formName")]
        public object formName { get; set; }
    }

    public class Root
    {
        [JsonProperty(PropertyName = "header")]
        public Header header { get; set; }

        [JsonProperty(PropertyName = "messages")]
        public List<object> messages { get; set; }

        [JsonProperty(PropertyName = "errors")]
        public List<object> errors { get; set; }

        /// <summary>
        /// The int date parts read as 0 when their keys are absent, and a null in any of them fails
        /// deserialization.
        /// </summary>
        [JsonProperty(PropertyName = "dueDay")]
        public int dueDay { get; set; }

        [JsonProperty(PropertyName = "dueMonth")]
        public int dueMonth { get; set; }

        [JsonProperty(PropertyName = "dueYear")]
        public int dueYear { get; set; }

        /// <summary>
        /// dueDate is object, so under default Json.NET settings a date-shaped string may arrive as
        /// a DateTime rather than as text.
        /// </summary>
        [JsonProperty(PropertyName = "dueDate")]
        public object dueDate { get; set; }

        [JsonProperty(PropertyName = "dueDescription")]
        public string dueDescription { get; set; }

        [JsonProperty(PropertyName = "dueCategory")]
        public string dueCategory { get; set; }

        [JsonProperty(PropertyName = "formCd")]
        public string formCd { get; set; }

        [JsonProperty(PropertyName = "dueDateDesc")]
        public string dueDateDesc { get; set; }

        [JsonProperty(PropertyName = "isUserSpecific")]
        public string isUserSpecific { get; set; }
    }
}
