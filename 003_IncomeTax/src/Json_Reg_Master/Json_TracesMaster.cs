/*
 * Json.NET models for seven code lists; each list class wraps a data array, and each Datum class
 * pairs an int code with a text name or description under snake_case JSON keys.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace Json_Reg_Master
{
    //Relation
    public class Datum_Relation
    {
        /// <summary>
        /// A null code fails deserialization and a missing one reads as 0, which looks the same as
        /// a real code 0.
        /// </summary>
        [JsonProperty(PropertyName = "relation_cd")]
        public int relation_cd { set; get; }

        [JsonProperty(PropertyName = "relation_desc")]
        public string relation_desc { set; get; }
    }
    /// <summary>
    /// data stays null when the JSON has no data key, so check for null before iterating.
    /// </summary>
    public class Relation
    {
        [JsonProperty(PropertyName = "data")]
        public List<Datum_Relation> data { set; get; }
    }

    //Country
    public class Datum_Country
    {
        [JsonProperty(PropertyName = "country_name")]
        public string country_name { set; get; }

        /// <summary>
        /// Country lists the name before the code, but key matching does not depend on property
        /// order.
        /// </summary>
        [JsonProperty(PropertyName = "country_cd")]
        public int country_cd { set; get; }
    }
    public class Country
    {
        [JsonProperty(PropertyName = "data")]
        public List<Datum_Country> data { set; get; }
    }

    //Post
    public class Datum_Post
    {
        [JsonProperty(PropertyName = "post_office_cd")]
        public int post_office_cd { set; get; }

        [JsonProperty(PropertyName = "post_office_name")]
        public string post_office_name { set; get; }
    }
    public class PostOffice
    {
        [JsonProperty(PropertyName = "data")]
        public List<Datum_Post> data { set; get; }
    }

    //Locality
    public class Datum_locality
    {
        [JsonProperty(PropertyName = "locality_cd")]
        public int locality_cd { set; get; }

        [JsonProperty(PropertyName = "locality_name")]
        public string locality_name { set; get; }
    }
    public class Locality
    {
        [JsonProperty(PropertyName = "data")]
        public List<Datum_locality> data { set; get; }
    }

    //District
    public class Datum_district
    {
        [JsonProperty(PropertyName = "district_cd")]
        public int district_cd { set; get; }

        [JsonProperty(PropertyName = "district_desc")]
        public string district_desc { set; get; }
    }
    public class District
    {
        [JsonProperty(PropertyName = "data")]
        public List<Datum_district> data { set; get; }
    }

    //State
    public class Datum_state
    {
        [JsonProperty(PropertyName = "state_cd")]
        public int state_cd { set; get; }

        [JsonProperty(PropertyName = "state_desc")]
        public string state_desc { set; get; }
    }
    public class State
    {
        [JsonProperty(PropertyName = "data")]
        public List<Datum_state> data { set; get; }
    }

    //AssYear
    public class Datum_AssYear
    {
        /// <summary>
        /// Keys keep the spelling assment_year_cd and assment_year_desc; editing that text changes
        /// which JSON keys are read and written.
        /// </summary>
        [JsonProperty(PropertyName = "assment_year_cd")]
        public int assment_year_cd { set; get; }

        [JsonProperty(PropertyName = "assment_year_desc")]
        public string assment_year_desc { set; get; }
    }
    /// <summary>
    /// The list classes differ only in their item type, so each kind of lookup needs its own class
    /// to deserialize into.
    /// </summary>
    public class AssYear
    {
        [JsonProperty(PropertyName = "data")]
        public List<Datum_AssYear> data { set; get; }
    }
}
