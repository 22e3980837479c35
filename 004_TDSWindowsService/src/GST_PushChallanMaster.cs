/*
 * Describes one challan row of the MySQL table tds_challanmaster: Tan, Fyear, BSRCode, ChallanDate
 * and ChallanNo, followed by amount parts, Form, Quarter and DocumentNo. It derives from
 * EntityBaseNew, maps property names to MySqlDbType values in CurrObjMySqlDbType, and names its
 * table in GetTableName. Every property carries [DataMember].
 */
using System;
using System.Runtime.Serialization;
using MySql.Data.MySqlClient;

namespace TDS_WindowsService
{
    /// <summary>
    /// Only [DataMember] properties enter the data contract; here that is all of them.
    /// </summary>
    [Serializable]
    [DataContractAttribute]
    public class GST_PushChallanMaster : EntityBaseNew
    {
        [DataMember]
        public Int64 ID { get; set; }
        [DataMember]
        public string Tan { get; set; }
        [DataMember]
        public Int32 Fyear { get; set; }
        [DataMember]
        public string BSRCode { get; set; }
        /// <summary>
        /// ChallanDate and Fyear are Int32, not DateTime, and map to Int32.
        /// </summary>
        [DataMember]
        public Int32 ChallanDate { get; set; }
        [DataMember]
        public string ChallanNo { get; set; }
        [DataMember]
        public string Section { get; set; }
        /// <summary>
        /// The amount properties from TotalChallanAmt to TotalChallanAmt_IncludingExcess are
        /// decimal and map to MySqlDbType.Decimal. Nothing here computes one from the others; each
        /// is stored as set.
        /// </summary>
        [DataMember]
        public decimal TotalChallanAmt { get; set; }
        [DataMember]
        public decimal Interest { get; set; }
        [DataMember]
        public decimal LateFee { get; set; }
        [DataMember]
        public decimal TDS { get; set; }
        [DataMember]
        public decimal Surcharge { get; set; }
        [DataMember]
        public decimal Cess { get; set; }
        [DataMember]
        public decimal Others { get; set; }
        [DataMember]
        public decimal Excess_Deposit { get; set; }
        [DataMember]
        public decimal Previous_Excess { get; set; }
        [DataMember]
        public decimal TotalChallanAmt_IncludingExcess { get; set; }
        /// <summary>
        /// Form and Quarter are free strings mapped to MySqlDbType.String; no range is checked
        /// here.
        /// </summary>
        [DataMember]
        public string Form { get; set; }
        [DataMember]
        public string Quarter { get; set; }
        [DataMember]
        public string DocumentNo { get; set; }
        [DataMember]       
        public string IsModified { get; set; }
        /// <summary>
        /// Matches the exact, case-sensitive property name. Unlike the party masters, Tan uses
        /// String while BSRCode, ChallanNo and Section use VarChar.
        /// </summary>
        public override MySql.Data.MySqlClient.MySqlDbType CurrObjMySqlDbType(string PropertyName)
        {
            switch (PropertyName)
            {
                case "ID":
                    return MySqlDbType.Int64;
                case "Tan":
                    return MySqlDbType.String;
                case "Fyear":
                    return MySqlDbType.Int32;
                case "BSRCode":
                    return MySqlDbType.VarChar;
                case "ChallanDate":
                    return MySqlDbType.Int32;
                case "ChallanNo":
                    return MySqlDbType.VarChar;
                case "Section":
                    return MySqlDbType.VarChar;
                case "TotalChallanAmt":
                    return MySqlDbType.Decimal;
                case "Interest":
                    return MySqlDbType.Decimal;
                case "LateFee":
                    return MySqlDbType.Decimal;
                case "TDS":
                    return MySqlDbType.Decimal;
                case "Surcharge":
                    return MySqlDbType.Decimal;
                case "Cess":
                    return MySqlDbType.Decimal;
                case "Others":
                    return MySqlDbType.Decimal;
                case "Excess_Deposit":
                    return MySqlDbType.Decimal;
                case "Previous_Excess":
                    return MySqlDbType.Decimal;
                case "TotalChallanAmt_IncludingExcess":
                    return MySqlDbType.Decimal;
                case "Form":
                    return MySqlDbType.String;
                case "Quarter":
                    return MySqlDbType.String;
                case "DocumentNo":
                    return MySqlDbType.String;
                case "IsModified":
                    return MySqlDbType.String;
                // Unlisted or null names fall back to Decimal instead of throwing.
                default:
                    return MySqlDbType.Decimal;
            }
        }
        /// <summary>
        /// Always returns the literal tds_challanmaster.
        /// </summary>
        public override string GetTableName()
        {
            return "tds_challanmaster";
        }
    }
}
