/*
 * Describes one row of the MySQL table tds_27partymaster: deductee identity, tax amounts,
 * remittance details and a postal address, keyed by ID. The class derives from EntityBaseNew and
 * fills in two overrides. CurrObjMySqlDbType pairs each property name with a MySqlDbType, and
 * GetTableName names the table. Every property is a public auto-property marked [DataMember], so
 * the whole row takes part in data-contract serialization. The property list and the switch are
 * kept in step only by hand.
 */
using System;
using System.Runtime.Serialization;
using MySql.Data.MySqlClient;

namespace TDS_WindowsService
{
    /// <summary>
    /// With [DataContract], DataContractSerializer writes only members marked [DataMember]. Here
    /// that is every property, so a new property without the attribute would drop out of the
    /// contract with no error. [Serializable] formatter serialization instead carries every backing
    /// field.
    /// </summary>
    [Serializable]
    [DataContractAttribute]
    public class GST_Push27PartyMaster : EntityBaseNew
    {
        /// <summary>
        /// ID is Int64 and maps to MySqlDbType.Int64 below; the property type and the switch case
        /// must change together.
        /// </summary>
        [DataMember]
        public Int64 ID { get; set; }
        [DataMember]
        public string DeducteeCode { get; set; }
        [DataMember]
        public string DeducteeName { get; set; }
        [DataMember]
        public string Section { get; set; }
        [DataMember]
        public string PAN { get; set; }
        [DataMember]
        public string DocumentNo { get; set; }
        [DataMember]
        public string Reason { get; set; }
        [DataMember]
        public string CertificateNo { get; set; }
        [DataMember]
        public string Tan { get; set; }
        [DataMember]
        public Int32 Fyear { get; set; }
        /// <summary>
        /// Money amounts and Rate are decimal and map to MySqlDbType.Decimal, so exact base-10
        /// values pass between object and column without floating-point rounding.
        /// </summary>
        [DataMember]
        public decimal PaymentAmount { get; set; }
        /// <summary>
        /// PaymentDate, like ChallanDate and Fyear, is a plain Int32 rather than DateTime, and the
        /// switch maps it to Int32. Any date encoding is left to the code that fills it.
        /// </summary>
        [DataMember]
        public Int32 PaymentDate { get; set; }
        [DataMember]
        public decimal Rate { get; set; }
        [DataMember]
        public decimal TDS { get; set; }
        [DataMember]
        public decimal Surcharge { get; set; }
        [DataMember]
        public decimal Cess { get; set; }
        [DataMember]
        public decimal TotalDeductedAmt { get; set; }
        /// <summary>
        /// GrossingUpIndicator and the other indicator properties such as
        /// Is195PaymentToNonResidentRent and IsModified are strings, not bool, and are typed as
        /// MySqlDbType.String.
        /// </summary>
        [DataMember]
        public string GrossingUpIndicator { get; set; }
        [DataMember]
        public string TDS_as_per_IT_Act_and_DTAA { get; set; }
        [DataMember]
        public string Nature_Of_Remittance { get; set; }
        [DataMember]
        public string Unique_ackno_of_the_form_15CA { get; set; }
        [DataMember]
        public string Country_to_which_remittance_is_made { get; set; }
        [DataMember]
        public string Flat_Door_Block_No { get; set; }
        [DataMember]
        public string Name_of_Premises { get; set; }
        [DataMember]
        public string Road_Street_Lane { get; set; }
        [DataMember]
        public string Area_Locality { get; set; }
        [DataMember]
        public string Town_District_City { get; set; }
        [DataMember]
        public string State { get; set; }
        [DataMember]
        public string PIN { get; set; }
        [DataMember]
        public string EmailId { get; set; }
        [DataMember]
        public string Contact_No { get; set; }
        [DataMember]
        public string Tax_Identification_No_Unique_Identification_No { get; set; }
        [DataMember]
        public string Is195PaymentToNonResidentRent { get; set; }
        [DataMember]
        public string IsModified { get; set; }
        [DataMember]
        public string VendorID { get; set; }
        [DataMember]
        public string ChallanNo { get; set; }
        [DataMember]
        public string BSRCode { get; set; }
        [DataMember]
        public Int32 ChallanDate { get; set; }
        /// <summary>
        /// Looks up the type by exact property name. The string switch compares case-sensitively,
        /// so "Pan" or "pan" does not match "PAN" and falls through to the default. A null name
        /// also matches no case.
        /// </summary>
        public override MySql.Data.MySqlClient.MySqlDbType CurrObjMySqlDbType(string PropertyName)
        {
            switch (PropertyName)
            {
                case "ID":
                    return MySqlDbType.Int64;
                // The identity and document columns up to DocumentNo use VarChar, while the later
                // text columns use String. A new text property should copy the type of the column
                // it is bound to.
                case "DeducteeCode":
                    return MySqlDbType.VarChar;
                case "DeducteeName":
                    return MySqlDbType.VarChar;
                case "Section":
                    return MySqlDbType.VarChar;
                case "PAN":
                    return MySqlDbType.VarChar;
                case "DocumentNo":
                    return MySqlDbType.VarChar;
                case "Reason":
                    return MySqlDbType.String;
                case "CertificateNo":
                    return MySqlDbType.String;
                case "Tan":
                    return MySqlDbType.String;
                case "Fyear":
                    return MySqlDbType.Int32;
                case "PaymentAmount":
                    return MySqlDbType.Decimal;
                case "PaymentDate":
                    return MySqlDbType.Int32;
                case "Rate":
                    return MySqlDbType.Decimal;
                case "TDS":
                    return MySqlDbType.Decimal;
                case "Surcharge":
                    return MySqlDbType.Decimal;
                case "Cess":
                    return MySqlDbType.Decimal;
                case "TotalDeductedAmt":
                    return MySqlDbType.Decimal;
                case "GrossingUpIndicator":
                    return MySqlDbType.String;
                case "TDS_as_per_IT_Act_and_DTAA":
                    return MySqlDbType.String;
                case "Nature_Of_Remittance":
                    return MySqlDbType.String;
                case "Unique_ackno_of_the_form_15CA":
                    return MySqlDbType.String;
                case "Country_to_which_remittance_is_made":
                    return MySqlDbType.String;
                case "Flat_Door_Block_No":
                    return MySqlDbType.String;
                case "Name_of_Premises":
                    return MySqlDbType.String;
                case "Road_Street_Lane":
                    return MySqlDbType.String;
                case "Area_Locality":
                    return MySqlDbType.String;
                case "Town_District_City":
                    return MySqlDbType.String;
                case "State":
                    return MySqlDbType.String;
                case "PIN":
                    return MySqlDbType.String;
                case "EmailId":
                    return MySqlDbType.String;
                case "Contact_No":
                    return MySqlDbType.String;
                case "Tax_Identification_No_Unique_Identification_No":
                    return MySqlDbType.String;
                case "Is195PaymentToNonResidentRent":
                    return MySqlDbType.String;
                case "IsModified":
                    return MySqlDbType.String;
                case "VendorID":
                    return MySqlDbType.String;
                case "ChallanNo":
                    return MySqlDbType.String;
                case "BSRCode":
                    return MySqlDbType.String;
                case "ChallanDate":
                    return MySqlDbType.Int32;
                // Any unlisted name, such as a renamed property whose case was not updated,
                // returns Decimal instead of throwing, so a missed case is not reported here.
                default:
                    return MySqlDbType.Decimal;
            }
        }
        /// <summary>
        /// Always returns the literal tds_27partymaster, whatever the property values, so every
        /// instance names the same table.
        /// </summary>
        public override string GetTableName()
        {
            return "tds_27partymaster";
        }
    }
}
