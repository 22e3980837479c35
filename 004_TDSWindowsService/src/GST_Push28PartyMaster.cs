/*
 * Describes one row of the MySQL table tds_28partymaster: collectee identity, collected amounts,
 * tax parts and a long set of string flags named Is_*. Like the other entities here, it derives
 * from EntityBaseNew. CurrObjMySqlDbType maps property names to MySqlDbType values, and
 * GetTableName returns the fixed table name. Most properties carry [DataMember], but the three
 * challan properties at the end do not, so the data contract and the property set differ. The
 * switch must be updated by hand whenever a property is added or renamed.
 */
using System;
using System.Runtime.Serialization;
using MySql.Data.MySqlClient;

namespace TDS_WindowsService
{
    /// <summary>
    /// Under [DataContract], only [DataMember] properties are written by DataContractSerializer.
    /// [Serializable] formatter serialization still includes every backing field, including the
    /// challan ones without the attribute.
    /// </summary>
    [Serializable]
    [DataContractAttribute]
    public class GST_Push28PartyMaster : EntityBaseNew
    {
        /// <summary>
        /// ID is Int64 and pairs with MySqlDbType.Int64 in the switch; change both together.
        /// </summary>
        [DataMember]
        public Int64 ID { get; set; }
        [DataMember]
        public string CollecteeCode { get; set; }
        [DataMember]
        public string CollecteeName { get; set; }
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
        /// Fyear and CollectDate are plain Int32 values, not DateTime, and map to Int32. Any date
        /// encoding belongs to the code that sets them.
        /// </summary>
        [DataMember]
        public Int32 Fyear { get; set; }
        /// <summary>
        /// CollectAmount, Rate, Surcharge, Cess and TotalCollectedAmt are decimal and map to
        /// MySqlDbType.Decimal, keeping exact base-10 values.
        /// </summary>
        [DataMember]
        public decimal CollectAmount { get; set; }
        [DataMember]
        public Int32 CollectDate { get; set; }
        [DataMember]
        public decimal Rate { get; set; }
        [DataMember]
        public decimal TCS { get; set; }
        [DataMember]
        public decimal Surcharge { get; set; }
        [DataMember]
        public decimal Cess { get; set; }
        [DataMember]
        public decimal TotalCollectedAmt { get; set; }
        [DataMember]
        public string GrossingUpIndicator { get; set; }
        /// <summary>
        /// Each Is_* property is a string rather than bool and is typed as MySqlDbType.String.
        /// Renaming one means renaming its case label too, or it silently takes the default branch.
        /// </summary>
        [DataMember]
        public string Is_Collectee_NonResident { get; set; }
        [DataMember]
        public string Is_Permanent_Establishment_in_India { get; set; }
        [DataMember]
        public string Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs { get; set; }
        [DataMember]
        public string Is_Services_for_which_cash_received_exceeds_2_lacs { get; set; }
        [DataMember]
        public string Is_Sale_of_Motor_vehicle_of_more_than_10_lacs { get; set; }
        [DataMember]
        public string Is_Tendu_leaves { get; set; }
        [DataMember]
        public string Is_Mining_and_Quarrying { get; set; }
        [DataMember]
        public string Is_Scrap { get; set; }
        [DataMember]
        public string Is_Parking_Lot { get; set; }
        [DataMember]
        public string Is_Toll_Plaza { get; set; }
        [DataMember]
        public string Is_Any_other_forest_product_not_being_timber_or_tendu_leave { get; set; }
        [DataMember]
        public string Is_Timber_obtained_under_any_mode_other_than_forest_lease { get; set; }
        [DataMember]
        public string Is_Timber_obtained_under_a_forest_lease { get; set; }
        [DataMember]
        public string Is_Alcoholic_liquor_for_human_consumption { get; set; }
        [DataMember]
        public string Is_Purchase_of_Coal_Lignite_or_Iron_Ore { get; set; }
        [DataMember]
        public string Is_Purchase_of_Bullion_or_Jewellery { get; set; }
        [DataMember]
        public string Is_Payment_for_Overseas_Tour_Package { get; set; }
        [DataMember]
        public string Is_Foreign_Remittance_under_LRS_for_education { get; set; }
        [DataMember]
        public string Is_Foreign_Remittance_under_LRS_in_other_cases { get; set; }
        [DataMember]
        public string Is_Receipt_on_Sale_of_other_goods { get; set; }
        /// <summary>
        /// IsModified and VendorID are the last contract members and map to String.
        /// </summary>
        [DataMember]
        public string IsModified { get; set; }
        [DataMember]
        public string VendorID { get; set; }
        /// <summary>
        /// ChallanNo, BSRCode and ChallanDate have no [DataMember], so data-contract serialization
        /// omits them. None of the three is listed in the switch below.
        /// </summary>
        public string ChallanNo { get; set; }
        public string BSRCode { get; set; }
        public Int32 ChallanDate { get; set; }
        /// <summary>
        /// Returns the MySqlDbType for a property found by exact, case-sensitive name, so "pan"
        /// does not match "PAN". A null name matches no case and reaches the default.
        /// </summary>
        public override MySql.Data.MySqlClient.MySqlDbType CurrObjMySqlDbType(string PropertyName)
        {
            switch (PropertyName)
            {
                case "ID":
                    return MySqlDbType.Int64;
                // The identity and document columns up to DocumentNo use VarChar, while the
                // remaining text columns, including every Is_* flag, use String.
                case "CollecteeCode":
                    return MySqlDbType.VarChar;
                case "CollecteeName":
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
                case "CollectAmount":
                    return MySqlDbType.Decimal;
                case "CollectDate":
                    return MySqlDbType.Int32;
                case "Rate":
                    return MySqlDbType.Decimal;
                case "TDS":
                    return MySqlDbType.Decimal;
                case "Surcharge":
                    return MySqlDbType.Decimal;
                case "Cess":
                    return MySqlDbType.Decimal;
                case "TotalCollectedAmt":
                    return MySqlDbType.Decimal;
                case "GrossingUpIndicator":
                    return MySqlDbType.String;
                case "Is_Collectee_NonResident":
                    return MySqlDbType.String;
                case "Is_Permanent_Establishment_in_India":
                    return MySqlDbType.String;
                case "Is_Sale_of_other_goods_for_which_cash_received_exceeds_2_lacs":
                    return MySqlDbType.String;
                case "Is_Services_for_which_cash_received_exceeds_2_lacs":
                    return MySqlDbType.String;
                case "Is_Sale_of_Motor_vehicle_of_more_than_10_lacs":
                    return MySqlDbType.String;
                case "Is_Tendu_leaves":
                    return MySqlDbType.String;
                case "Is_Mining_and_Quarrying":
                    return MySqlDbType.String;
                case "Is_Scrap":
                    return MySqlDbType.String;
                case "Is_Parking_Lot":
                    return MySqlDbType.String;
                case "Is_Toll_Plaza":
                    return MySqlDbType.String;
                case "Is_Any_other_forest_product_not_being_timber_or_tendu_leave":
                    return MySqlDbType.String;
                case "Is_Timber_obtained_under_any_mode_other_than_forest_lease":
                    return MySqlDbType.String;
                case "Is_Timber_obtained_under_a_forest_lease":
                    return MySqlDbType.String;
                case "Is_Alcoholic_liquor_for_human_consumption":
                    return MySqlDbType.String;
                case "Is_Purchase_of_Coal_Lignite_or_Iron_Ore":
                    return MySqlDbType.String;
                case "Is_Purchase_of_Bullion_or_Jewellery":
                    return MySqlDbType.String;
                case "Is_Payment_for_Overseas_Tour_Package":
                    return MySqlDbType.String;
                case "Is_Foreign_Remittance_under_LRS_for_education":
                    return MySqlDbType.String;
                case "Is_Foreign_Remittance_under_LRS_in_other_cases":
                    return MySqlDbType.String;
                case "Is_Receipt_on_Sale_of_other_goods":
                    return MySqlDbType.String;
                case "IsModified":
                    return MySqlDbType.String;
                case "VendorID":
                    return MySqlDbType.String;
                // Any name without a case returns Decimal rather than throwing. For example, "TCS"
                // is not listed, so it comes back as Decimal, which agrees with its decimal
                // property type.
                default:
                    return MySqlDbType.Decimal;
            }
        }
        /// <summary>
        /// Always returns the literal tds_28partymaster, independent of property values.
        /// </summary>
        public override string GetTableName()
        {
            return "tds_28partymaster";
        }
    }
}
