/*
 * Json.NET model whose C# names differ from its keys: PANNo maps panno, Name maps nameAsPerTraces,
 * and Status maps panValidCod as a double.
 */
using Newtonsoft.Json;

namespace TracesRequest.Json_Class
{
    public class PANValidate
    {
        [JsonProperty(PropertyName = "panno")]
        public string PANNo { get; set; }

        [JsonProperty(PropertyName = "nameAsPerTraces")]
        public string Name { get; set; }

        [JsonProperty(PropertyName = "panValidCod")]
        public double Status { get; set; }

    }
}
