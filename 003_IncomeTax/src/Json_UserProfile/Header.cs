/*
 * Json.NET model with one object-typed formName, so any JSON value deserializes into it.
 */
using Newtonsoft.Json;
using System.Web.UI.WebControls;

namespace Json_UserProfile
{
    public class Header
    {
        [JsonProperty(PropertyName = "formName")]
        public object formName { get; set; }
    }
}
