/*
 * Describes one row of the MySQL table tds_partymaster: deductee identity, payment amounts and tax
 * parts, plus Sec194C, Sec194I and Sec194J string flags. It derives from EntityBaseNew, maps
 * property names to MySqlDbType values in CurrObjMySqlDbType, and names its table in GetTableName.
 * The last three challan properties sit outside the data contract.
 */
using System;
using System.Runtime.Serialization;
using MySql.Data.MySqlClient;

namespace TDS_WindowsService
{
    [Serializable]
    [DataContractAttribute]
    public class GST_PushPartyMaster : EntityBaseNew
    {
        /// <summary>
        /// ID pairs with MySqlDbType.Int64 in the switch; change both together.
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
        /// <summary>
        /// Fyear and PaymentDate are Int32 values mapped to Int32, not DateTime.
        /// </summary>
        [DataMember]
        public Int32 Fyear { get; set; }
        [DataMember]
        public decimal PaymentAmount { get; set; }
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
        /// Sec194C, Sec194I and Sec194J are strings, not bool, and map to MySqlDbType.String.
        /// </summary>
        [DataMember]
        public string Sec194C { get; set; }
        [DataMember]
        public string Sec194I { get; set; }
        [DataMember]
        public string Sec194J { get; set; }
        [DataMember]
        public string IsModified { get; set; }
        [DataMember]
        public string VendorID { get; set; }
        /// <summary>
        /// ChallanNo, BSRCode and ChallanDate lack [DataMember], so data-contract serialization
        /// omits them. Here ChallanDate is a string, and none of the three has a case in the
        /// switch.
        /// </summary>
        public string ChallanNo { get; set; }
        public string BSRCode { get; set; }
        public string ChallanDate { get; set; }
        /// <summary>
        /// Looks up the type by exact, case-sensitive name. The columns up to DocumentNo use
        /// VarChar, and the later text columns use String.
        /// </summary>
        public override MySql.Data.MySqlClient.MySqlDbType CurrObjMySqlDbType(string PropertyName)
        {
            switch (PropertyName)
            {
                case "ID":
                    return MySqlDbType.Int64;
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
                case "Sec194C":
                    return MySqlDbType.String;
                case "Sec194I":
                    return MySqlDbType.String;
                case "Sec194J":
                    return MySqlDbType.String;
                case "IsModified":
                    return MySqlDbType.String;
                case "VendorID":
                    return MySqlDbType.String;
                // Any unlisted or null name returns Decimal rather than throwing.
                default:
                    return MySqlDbType.Decimal;
            }
        }
        /// <summary>
        /// Always returns the literal tds_partymaster.
        /// </summary>
        public override string GetTableName()
        {
            return "tds_partymaster";
        }
    }
}
