/*
 * Json.NET model holding a header formName that accepts any JSON value.
 */
using Newtonsoft.Json;

namespace Json_ProfileDetail
{
    public class Header
    {
        [JsonProperty(PropertyName = "formName")]
        public object formName { get; set; }
    }
}
