/*
 * Json.NET models for a payment-list response: Root wraps a Header, a list of messages, a
 * successFlag and the paymentList of PaymentList entries, one per payment. formName and the
 * messages are typed object, so any JSON value is accepted there and nested objects arrive as
 * Json.NET token objects.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace Json_Challan
{
    public class Header
    {
        [JsonProperty(PropertyName = "formName")]
        public object formName { get; set; }
    }

    public class PaymentList
    {
        [JsonProperty(PropertyName = "cin")]
        public string cin { get; set; }

        [JsonProperty(PropertyName = "brnNum")]
        public string brnNum { get; set; }

        [JsonProperty(PropertyName = "assessmentYear")]
        public string assessmentYear { get; set; }

        [JsonProperty(PropertyName = "paymentType")]
        public string paymentType { get; set; }

        [JsonProperty(PropertyName = "minorDesc")]
        public string minorDesc { get; set; }

        [JsonProperty(PropertyName = "minorHead")]
        public string minorHead { get; set; }

        /// <summary>
        /// amount is int, so a null amount fails deserialization and a missing one reads as 0;
        /// paymentTime stays a raw string.
        /// </summary>
        [JsonProperty(PropertyName = "amount")]
        public int amount { get; set; }

        [JsonProperty(PropertyName = "paymentTime")]
        public string paymentTime { get; set; }

        [JsonProperty(PropertyName = "crn")]
        public string crn { get; set; }

        [JsonProperty(PropertyName = "tileId")]
        public string tileId { get; set; }
    }

    public class Root
    {
        [JsonProperty(PropertyName = "header")]
        public Header header { get; set; }

        [JsonProperty(PropertyName = "messages")]
        public List<object> messages { get; set; }

        /// <summary>
        /// successFlag is false when the key is absent, the same as an explicit false.
        /// </summary>
        [JsonProperty(PropertyName = "successFlag")]
        public bool successFlag { get; set; }

        [JsonProperty(PropertyName = "paymentList")]
        public List<PaymentList> paymentList { get; set; }
    }
}
