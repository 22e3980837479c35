/*
 * Json.NET model holding the single formName value from a response header.
 */
using Newtonsoft.Json;
using System.Web.UI.WebControls;

namespace JsonUploadOTP
{
    public class Header
    {
        [JsonProperty(PropertyName = "formName")]
        public string formName { get; set; }
    }
}
