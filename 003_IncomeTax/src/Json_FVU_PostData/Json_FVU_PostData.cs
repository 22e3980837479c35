/*
 * Json.NET model for a form-submission payload: Root pairs a Metadata block describing the filing
 * operation with a Data block holding entity, pc-prefixed, user and representative details, the
 * filing period and a list of AttachmentDocument entries. The explicit JsonProperty names fix the
 * key written for each property, so a C# property can be renamed freely, while changing a
 * PropertyName string changes the JSON itself. Under default settings Json.NET writes every
 * property, so unset strings go out as null and unset ints as 0.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace Json_FVU_PostData
{
    /// <summary>
    /// One attached file, identified by docId and described by docType, contentType, docName,
    /// docSize and docHash; unlike the AttachmentDocument in Json_FVUDetails it carries docType.
    /// </summary>
    public class AttachmentDocument
    {
        [JsonProperty(PropertyName = "docId")]
        public int docId { set; get; }

        [JsonProperty(PropertyName = "docType")]
        public string docType { set; get; }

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

    /// <summary>
    /// Fields group by prefix: entity* for the entity's name, address codes, jurisdiction and
    /// contacts, pc* for a name and designation, user* for the acting user, rep* for a
    /// representative, then the filing keys from tan to prevRrrNo.
    /// </summary>
    public class Data
    {
        [JsonProperty(PropertyName = "entityNumber")]
        public string entityNumber { set; get; }

        [JsonProperty(PropertyName = "entityFirstName")]
        public string entityFirstName { set; get; }

        [JsonProperty(PropertyName = "entityMidName")]
        public string entityMidName { set; get; }

        [JsonProperty(PropertyName = "entityLastName")]
        public string entityLastName { set; get; }

        [JsonProperty(PropertyName = "entityAddrLine1Txt")]
        public string entityAddrLine1Txt { set; get; }

        [JsonProperty(PropertyName = "entityAddrLine2Txt")]
        public string entityAddrLine2Txt { set; get; }

        [JsonProperty(PropertyName = "entityPinCd")]
        public string entityPinCd { set; get; }

        [JsonProperty(PropertyName = "entityLocalityCd")]
        public string entityLocalityCd { set; get; }

        [JsonProperty(PropertyName = "entityLocalityDesc")]
        public string entityLocalityDesc { set; get; }

        /// <summary>
        /// entityStateCd is the only address code typed int; entityPinCd, entityDistrictCd,
        /// entityCountryCd and the other codes are strings, so leading zeros survive in those but
        /// cannot be represented here.
        /// </summary>
        [JsonProperty(PropertyName = "entityStateCd")]
        public int entityStateCd { set; get; }

        [JsonProperty(PropertyName = "entityStateDesc")]
        public string entityStateDesc { set; get; }

        [JsonProperty(PropertyName = "entityCountryCd")]
        public string entityCountryCd { set; get; }

        [JsonProperty(PropertyName = "entityCountryName")]
        public string entityCountryName { set; get; }

        [JsonProperty(PropertyName = "entityDistrictCd")]
        public string entityDistrictCd { set; get; }

        [JsonProperty(PropertyName = "entityDistrictDesc")]
        public string entityDistrictDesc { set; get; }

        [JsonProperty(PropertyName = "entityPostOfficeCd")]
        public string entityPostOfficeCd { set; get; }

        [JsonProperty(PropertyName = "entityPostofficeDesc")]
        public string entityPostofficeDesc { set; get; }

        [JsonProperty(PropertyName = "entityTaxPayerCatgCd")]
        public string entityTaxPayerCatgCd { set; get; }

        [JsonProperty(PropertyName = "entityTaxPayerCatgDesc")]
        public string entityTaxPayerCatgDesc { set; get; }

        [JsonProperty(PropertyName = "entityJursdAreaCode")]
        public string entityJursdAreaCode { set; get; }

        [JsonProperty(PropertyName = "entityJursdAoTypeCode")]
        public string entityJursdAoTypeCode { set; get; }

        [JsonProperty(PropertyName = "entityJursdRangeCode")]
        public string entityJursdRangeCode { set; get; }

        [JsonProperty(PropertyName = "entityJursdAoNbr")]
        public string entityJursdAoNbr { set; get; }

        [JsonProperty(PropertyName = "entityPrimaryEmail")]
        public string entityPrimaryEmail { set; get; }

        [JsonProperty(PropertyName = "entitySecondaryEmail")]
        public string entitySecondaryEmail { set; get; }

        [JsonProperty(PropertyName = "entityPrimaryMobile")]
        public string entityPrimaryMobile { set; get; }

        [JsonProperty(PropertyName = "entitySecondaryMobile")]
        public string entitySecondaryMobile { set; get; }

        [JsonProperty(PropertyName = "entityDesig")]
        public string entityDesig { set; get; }

        [JsonProperty(PropertyName = "pcFirstName")]
        public string pcFirstName { set; get; }

        [JsonProperty(PropertyName = "pcMidName")]
        public string pcMidName { set; get; }

        [JsonProperty(PropertyName = "pcLastName")]
        public string pcLastName { set; get; }

        [JsonProperty(PropertyName = "pcDesig")]
        public string pcDesig { set; get; }

        /// <summary>
        /// The C# names arn and citId differ in case from the JSON keys ARN and CITId; the
        /// attribute, not the property name, decides the key that is written.
        /// </summary>
        [JsonProperty(PropertyName = "ARN")]
        public string arn { set; get; }

        /// <summary>
        /// citId is int, so under default settings an unset value is written as 0 rather than left
        /// out.
        /// </summary>
        [JsonProperty(PropertyName = "CITId")]
        public int citId { set; get; }

        [JsonProperty(PropertyName = "pcPan")]
        public string pcPan { set; get; }

        /// <summary>
        /// formVersion and schemaVersion are ints here, but fvuVersion below is a string.
        /// </summary>
        [JsonProperty(PropertyName = "formVersion")]
        public int formVersion { set; get; }

        [JsonProperty(PropertyName = "schemaVersion")]
        public int schemaVersion { set; get; }

        [JsonProperty(PropertyName = "foreignEmail")]
        public string foreignEmail { set; get; }

        [JsonProperty(PropertyName = "userId")]
        public string userId { set; get; }

        [JsonProperty(PropertyName = "userFirstName")]
        public string userFirstName { set; get; }

        [JsonProperty(PropertyName = "userMidName")]
        public string userMidName { set; get; }

        [JsonProperty(PropertyName = "userLastName")]
        public string userLastName { set; get; }

        [JsonProperty(PropertyName = "userRoleCd")]
        public string userRoleCd { set; get; }

        [JsonProperty(PropertyName = "userPan")]
        public string userPan { set; get; }

        [JsonProperty(PropertyName = "userEmail")]
        public string userEmail { set; get; }

        [JsonProperty(PropertyName = "userMobile")]
        public string userMobile { set; get; }

        [JsonProperty(PropertyName = "repPan")]
        public string repPan { set; get; }

        [JsonProperty(PropertyName = "repMobile")]
        public string repMobile { set; get; }

        [JsonProperty(PropertyName = "repEmail")]
        public string repEmail { set; get; }

        [JsonProperty(PropertyName = "repRole")]
        public string repRole { set; get; }

        [JsonProperty(PropertyName = "repName")]
        public string repName { set; get; }

        [JsonProperty(PropertyName = "payeePan")]
        public string payeePan { set; get; }

        [JsonProperty(PropertyName = "entityZipCd")]
        public string entityZipCd { set; get; }

        [JsonProperty(PropertyName = "formtdsDetPK")]
        public string formtdsDetPK { set; get; }

        [JsonProperty(PropertyName = "tan")]
        public string tan { set; get; }

        /// <summary>
        /// financialYear is int while financialQrtr is a string; the Metadata block spells the
        /// quarter financialQtr and keeps both refYear and financialQtr as strings, so values
        /// copied between the two blocks need conversion.
        /// </summary>
        [JsonProperty(PropertyName = "financialYear")]
        public int financialYear { set; get; }

        [JsonProperty(PropertyName = "financialQrtr")]
        public string financialQrtr { set; get; }

        [JsonProperty(PropertyName = "formTypeCode")]
        public string formTypeCode { set; get; }

        [JsonProperty(PropertyName = "fvuVersion")]
        public string fvuVersion { set; get; }

        [JsonProperty(PropertyName = "filingTypeCode")]
        public string filingTypeCode { set; get; }

        /// <summary>
        /// origRrrNo and prevRrrNo are kept as strings, and when unset they are written as null
        /// under default settings.
        /// </summary>
        [JsonProperty(PropertyName = "origRrrNo")]
        public string origRrrNo { set; get; }

        [JsonProperty(PropertyName = "prevRrrNo")]
        public string prevRrrNo { set; get; }

        /// <summary>
        /// Data has its own docId alongside the docId of each attachment entry; nothing in this
        /// model ties the two together.
        /// </summary>
        [JsonProperty(PropertyName = "docId")]
        public int docId { set; get; }

        /// <summary>
        /// When attachmentDocument is left null it is written as null rather than as an empty array
        /// under default settings.
        /// </summary>
        [JsonProperty(PropertyName = "attachmentDocument")]
        public List<AttachmentDocument> attachmentDocument { set; get; }
    }

    /// <summary>
    /// Every Metadata field is a string, including refYear and financialQtr, so numeric values must
    /// be formatted as text before assignment.
    /// </summary>
    public class Metadata
    {
        [JsonProperty(PropertyName = "ackId")]
        public string ackId { set; get; }

        [JsonProperty(PropertyName = "filingType")]
        public string filingType { set; get; }

        /// <summary>
        /// operation, filingType and subMode are free strings; the model enforces no set of allowed
        /// values.
        /// </summary>
        [JsonProperty(PropertyName = "operation")]
        public string operation { set; get; }

        [JsonProperty(PropertyName = "refYearType")]
        public string refYearType { set; get; }

        [JsonProperty(PropertyName = "financialQtr")]
        public string financialQtr { set; get; }

        [JsonProperty(PropertyName = "formName")]
        public string formName { set; get; }

        [JsonProperty(PropertyName = "refYear")]
        public string refYear { set; get; }

        [JsonProperty(PropertyName = "sn")]
        public string sn { set; get; }

        [JsonProperty(PropertyName = "hash")]
        public string hash { set; get; }

        [JsonProperty(PropertyName = "preview")]
        public string preview { set; get; }

        [JsonProperty(PropertyName = "returnUrl")]
        public string returnUrl { set; get; }

        [JsonProperty(PropertyName = "subMode")]
        public string subMode { set; get; }

        [JsonProperty(PropertyName = "workList")]
        public string workList { set; get; }
    }

    /// <summary>
    /// Top-level object: metadata and data stay null until assigned, and an unassigned block is
    /// written as null.
    /// </summary>
    public class Root
    {
        [JsonProperty(PropertyName = "metadata")]
        public Metadata metadata { set; get; }

        [JsonProperty(PropertyName = "data")]
        public Data data { set; get; }
    }
}
