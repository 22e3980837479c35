/*
 * Json.NET model of one flat record with short JSON keys; id and size are int, the rest strings,
 * and each property name equals its JSON key.
 */
using Newtonsoft.Json;

namespace Json_FVU_Doc
{
    public class Root
    {
        [JsonProperty(PropertyName = "id")]
        public int id { set; get; }

        [JsonProperty(PropertyName = "ty")]
        public string ty { set; get; }

        [JsonProperty(PropertyName = "ct")]
        public string ct { set; get; }

        [JsonProperty(PropertyName = "nm")]
        public string nm { set; get; }

        [JsonProperty(PropertyName = "size")]
        public int size { set; get; }

        [JsonProperty(PropertyName = "hash")]
        public string hash { set; get; }
    }
}
