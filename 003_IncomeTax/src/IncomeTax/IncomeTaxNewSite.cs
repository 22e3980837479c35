/*
 * Drives a filing of the FTDS form on the income tax e-filing portal through its JSON endpoints,
 * reusing the session cookies, headers and request buffers held in fields of this partial class.
 * ValidateFVU uploads the prepared file, reads the stored entity profile back, and saves a preview
 * of the form, keeping the serialized form body in FVUJsonData. UploadJsonOTP must run after it in
 * the same session: it requests an Aadhaar OTP, asks the user for the code in a modal dialog,
 * validates it, and then submits that same FVUJsonData with the acknowledgement number the
 * validation returns. Both methods catch exceptions inside their try blocks and report them
 * through msg, returning tables through an out DataSet, and LoadTocken_DSC forwards to a private
 * loader.
 */
using System;
using System.CodeDom;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.Text;
using System.Data;
using Newtonsoft.Json;
using testRequest;
using Newtonsoft.Json.Linq;
using OpenQA.Selenium;
using OpenQA.Selenium.Chrome;
using OpenQA.Selenium.Interactions;
using OpenQA.Selenium.Remote;
using BrasatiaDownload.Ext;
namespace IncomeTax
{
    public partial class IncomeTaxNewSite
    {
        /// <summary>
        /// Uploads the file at JsonPath, builds the form body from the portal's stored profile plus
        /// the caller's year, quarter, form type and version, and posts it as a preview save. Each
        /// step runs only if the previous reply is non-null, has a positive document id, has
        /// non-empty text or reports allOk. success starts true and is set false only in the catch,
        /// so a reply that stops the chain still returns true with ds left empty; ds holding one
        /// table is what shows the save was accepted.
        /// </summary>
        public bool ValidateFVU(string UserID,string JsonPath, string formName, string entityType, string ay, string filingTypeCd, string FormType, string fvuVersion, string fyQtr,out System.Data.DataSet ds, out string msg,string FilingType,string OrgRRRNo,string PreRRRNo)
        {
            ds = new DataSet();
             msg = "";
             bool success = true;
             // This check runs before the try block, so a null FilingType throws to the caller. A
             // revised filing replaces the caller's filingTypeCd with "C", and that code then goes
             // into both the profile request and the saved form body.
             if (FilingType.ToLower()=="revised")
             {
                 filingTypeCd = "C";
             }
            try
            {
                // Asks the master service for the document-type rules; the same postdata string is
                // then reused as the body of the file upload below.
                postdata = "{\"tokenName\":\"form_doc_type\",\"requiredColumns\":[\"doc_type_cd\",\"doc_allowed_content\",\"max_doc_size\",\"min_doc_size\",\"doc_allowed_content_in_zip\",\"no_of_docs_allowed_in_zip\"]}";
                str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/master/getDetails", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);
                var pagestatus = str_pageoutput.Length;
                // The upload sends the file at JsonPath with an explicit Accept-Encoding header,
                // and its JSON reply supplies the document id, name, hash and size that the
                // attachment entry copies.
                var result = JsonConvert.DeserializeObject<Json_FVU_Doc.Root>(TaxHttpwebrequest.InsightREST.webresponse("https://eportal.incometax.gov.in/iec/document/", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, "", postdata, JsonPath, "Accept-Encoding", "gzip, deflate, br"));

                if (result != null)
                {
                    // A non-positive id means the upload was not registered, and nothing further
                    // is sent.
                    if (result.id>0)
                    {
                        // Fetches the saved form profile for UserID, which serves as both entity
                        // number and logged-in user here and later as the tan field.
                        postdata = "{\"metadata\":{\"entityType\":\"" + entityType + "\",\"filingType\":\"" + filingTypeCd + "\",\"refYearType\":\"NA\",\"financialQtr\":\"0\",\"refYear\":\"" + ay + "\",\"operation\":\"get\",\"formName\":\"" + formName + "\",\"sn\":\"manageForm\",\"loggedInUserId\":\"" + UserID + "\"},\"data\":{\"entityNumber\":\"" + UserID + "\"}}";

                        str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/itfweb/auth/invoke", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);
                        if (str_pageoutput.Length > 0)
                        {
                            var result_FVUDetails = JsonConvert.DeserializeObject<Json_FVUDetails.Root>(str_pageoutput);
                            // allOk must be true before the data object is read; otherwise the
                            // method ends here with no message and no table.
                            if (result_FVUDetails.allOk == true)
                            {
                                // Copies the profile fields the portal returned and leaves the
                                // middle and last names, locality, district and post office codes,
                                // designations and representative fields empty.
                                Json_FVU_PostData.Data obj_data = new Json_FVU_PostData.Data();

                                obj_data.entityNumber = result_FVUDetails.data.entityNumber;
                                obj_data.entityMidName = "";
                                obj_data.entityLastName = "";
                                obj_data.entityFirstName = result_FVUDetails.data.entityFirstName;
                                obj_data.entityAddrLine1Txt = result_FVUDetails.data.entityAddrLine1Txt;
                                obj_data.entityAddrLine2Txt = result_FVUDetails.data.entityAddrLine2Txt;
                                obj_data.entityPinCd = result_FVUDetails.data.entityPinCd;
                                obj_data.entityLocalityCd = "";
                                obj_data.entityLocalityDesc = result_FVUDetails.data.entityLocalityDesc;
                                obj_data.entityStateCd = result_FVUDetails.data.entityStateCd;
                                obj_data.entityStateDesc = result_FVUDetails.data.entityStateDesc;
                                obj_data.entityCountryCd = result_FVUDetails.data.entityCountryCd;
                                obj_data.entityCountryName = result_FVUDetails.data.entityCountryName;
                                obj_data.entityDistrictCd = "";
                                obj_data.entityDistrictDesc = result_FVUDetails.data.entityDistrictDesc;
                                obj_data.entityPostOfficeCd = "";
                                obj_data.entityPostofficeDesc = result_FVUDetails.data.entityPostofficeDesc;
                                obj_data.entityTaxPayerCatgCd = result_FVUDetails.data.entityTaxPayerCatgCd;
                                obj_data.entityTaxPayerCatgDesc = result_FVUDetails.data.entityTaxPayerCatgDesc;
                                obj_data.entityJursdAreaCode = result_FVUDetails.data.entityJursdAreaCode;
                                obj_data.entityJursdAoTypeCode = result_FVUDetails.data.entityJursdAoTypeCode;
                                obj_data.entityJursdRangeCode = result_FVUDetails.data.entityJursdRangeCode;
                                obj_data.entityJursdAoNbr = result_FVUDetails.data.entityJursdAoNbr;
                                obj_data.entityPrimaryEmail = result_FVUDetails.data.entityPrimaryEmail;
                                obj_data.entitySecondaryEmail = result_FVUDetails.data.entitySecondaryEmail;
                                obj_data.entityPrimaryMobile = result_FVUDetails.data.entityPrimaryMobile;
                                obj_data.entitySecondaryMobile = result_FVUDetails.data.entitySecondaryMobile;
                                obj_data.entityDesig = "";
                                obj_data.pcFirstName = result_FVUDetails.data.pcFirstName;
                                obj_data.pcMidName = "";
                                obj_data.pcLastName = result_FVUDetails.data.pcLastName;
                                obj_data.pcDesig = "";
                                obj_data.arn = "";
                                obj_data.citId = result_FVUDetails.data.citId;
                                obj_data.pcPan = result_FVUDetails.data.pcPan;
                                obj_data.formVersion = result_FVUDetails.data.formVersion;
                                obj_data.schemaVersion = result_FVUDetails.data.schemaVersion;
                                obj_data.foreignEmail = "";
                                obj_data.userId = result_FVUDetails.data.userId;
                                obj_data.userFirstName = result_FVUDetails.data.userFirstName;
                                obj_data.userMidName = "";
                                obj_data.userLastName = "";
                                obj_data.userRoleCd = result_FVUDetails.data.userRoleCd;
                                obj_data.userPan = result_FVUDetails.data.userPan;
                                obj_data.userEmail = result_FVUDetails.data.userEmail;
                                obj_data.userMobile = result_FVUDetails.data.userMobile;
                                obj_data.repPan = "";
                                obj_data.repMobile = "";
                                obj_data.repEmail = "";
                                obj_data.repRole = "";
                                obj_data.repName = "";
                                obj_data.payeePan = "";
                                obj_data.entityZipCd = "";
                                obj_data.formtdsDetPK = "";
                                obj_data.tan = UserID;
                                // The financial year is one before the assessment year: ay "2024"
                                // gives 2023. A non-numeric ay, or one outside the Int16 range,
                                // throws and lands in the catch with success false.
                                obj_data.financialYear = Convert.ToInt16(ay) - 1;
                                obj_data.financialQrtr = fyQtr;
                                obj_data.formTypeCode = FormType;
                                obj_data.fvuVersion = fvuVersion;
                                obj_data.filingTypeCode = filingTypeCd;
                                // Original and previous receipt numbers are sent empty unless the
                                // filing is revised, in which case OrgRRRNo and PreRRRNo are used
                                // as given.
                                obj_data.origRrrNo = "";
                                obj_data.prevRrrNo = "";
                                if (FilingType.ToLower() == "revised")
                                {
                                    obj_data.origRrrNo = OrgRRRNo;
                                    obj_data.prevRrrNo = PreRRRNo;
                                }
                                obj_data.docId = result.id;
                                // The form carries exactly one attachment, the uploaded file,
                                // declared with a zip content type whatever the file actually
                                // holds.
                                List<Json_FVU_PostData.AttachmentDocument> lst_attach = new List<Json_FVU_PostData.AttachmentDocument>();
                                Json_FVU_PostData.AttachmentDocument objatc = new Json_FVU_PostData.AttachmentDocument();
                                objatc.docId = result.id;
                                objatc.docName = result.nm;
                                objatc.docHash = result.hash;
                                objatc.docSize = result.size;
                                objatc.contentType = "application/x-zip-compressed";
                                objatc.docId = result.id;
                                lst_attach.Add(objatc);
                                obj_data.attachmentDocument = lst_attach;
                                // FVUJsonData is kept in a field because UploadJsonOTP posts this
                                // same body on final submit; calling that method without a
                                // successful pass through here sends whatever the field last held.
                                FVUJsonData = JsonConvert.SerializeObject(obj_data);
                                // The save is a preview (preview Y), and its metadata fixes
                                // filingType to O and the form name to FTDS regardless of the
                                // filing type code carried in the data.
                                postdata = "{\"metadata\":{\"ackId\":\"\",\"filingType\":\"O\",\"operation\":\"save\",\"refYearType\":\"NA\",\"financialQtr\":\"0\",\"formName\":\"FTDS\",\"refYear\":\"" + ay + "\",\"sn\":\"manageForm\",\"hash\":\"\",\"preview\":\"Y\",\"returnUrl\":\"dashboard/fileIncomeTaxForm/FTDS\",\"subMode\":\"\",\"workList\":\"N\"},\"data\":" + FVUJsonData + "}";

                                str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/itfweb/auth/invoke", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);
                                var result_FVUValidate = JsonConvert.DeserializeObject<Json_FVU_Validate.Root>(str_pageoutput);
                                if (result_FVUValidate.allOk==true)
                                {
                                    // On an accepted save, the echoed metadata and formData are
                                    // returned as a single-row table with these twelve columns, in
                                    // the same order as the row values that follow.
                                    DataTable dt = new DataTable();
                                    dt.Columns.Add("entityType");
                                    dt.Columns.Add("filingType");
                                    dt.Columns.Add("refYear");
                                    dt.Columns.Add("refYearType");
                                    dt.Columns.Add("financialQtr");
                                    dt.Columns.Add("formData");
                                    dt.Columns.Add("ackId");
                                    dt.Columns.Add("operation");
                                    dt.Columns.Add("sn");
                                    dt.Columns.Add("preview");
                                    dt.Columns.Add("returnUrl");
                                    dt.Columns.Add("workList");
                                    dt.Rows.Add(new Object[] {
                                    result_FVUValidate.data.entityType,
                                    result_FVUValidate.data.filingType,
                                    result_FVUValidate.data.refYear,
                                    result_FVUValidate.data.refYearType,
                                    result_FVUValidate.data.financialQtr,
                                    result_FVUValidate.data.formData,
                                    result_FVUValidate.data.ackId,
                                    result_FVUValidate.data.operation,
                                    result_FVUValidate.data.sn,
                                    result_FVUValidate.data.preview,
                                    result_FVUValidate.data.returnUrl,
                                    result_FVUValidate.data.workList
                                }
                                );
                                    ds.Tables.Add(dt);
                                    success = true;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                success = false;
                msg = ex.Message;
            }
            return success;
        }



        /// <summary>
        /// Completes the filing begun by ValidateFVU: gets an OTP transaction, collects the code
        /// from the user, validates it against ARNNo, and on success submits FVUJsonData for
        /// formCd's assessment year. Returns true only when the final submit reports allOk; msg
        /// carries portal messages, and ds gets one table of the OTP validation messages when there
        /// are any.
        /// </summary>
        public bool UploadJsonOTP(string UserID, string ARNNo,string ay,string formCd, out System.Data.DataSet ds, out string msg)
        {
            ds = new DataSet();
            msg = "";
            bool success = false;
            try
            {
                // Requests the OTP; only the transaction id from the reply is used later, and
                // nothing else happens if the reply deserializes to null.
                postdata = "{\"serviceName\":\"verifyOtpUsingAadhar\",\"header\":{\"formName\":\"FO-091-EVERI\"}}";
                str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/verificationservices/auth/saveEntity", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);
                var result_AadhaarOTP = JsonConvert.DeserializeObject<Json_FVU_Otp.Root>(str_pageoutput);
                if (result_AadhaarOTP != null)
                {
                    string otp_value="";
                    // OTP Form
                    Frm_OTP objOTP = new Frm_OTP();
                    // Blocks until the user closes the dialog; the entered code is read from the
                    // form before it is disposed.
                    objOTP.ShowDialog();
                    otp_value = objOTP.otp_value;
                    objOTP.Dispose();
                    // assessmntYr receives ay minus one, so ay "2024" is sent as "2023"; the
                    // transaction id from the request above ties this validation to that OTP.
                    postdata = "{\"serviceName\":\"verifyOtpUsingAadhar\",\"verifPan\":\"\",\"otp\":\"" + otp_value + "\",\"assessmntYr\":\"" + (Convert.ToInt32(ay) - 1) + "\",\"ackNum\":\"" + ARNNo + "\",\"moduleCode\":\"ITR\",\"selectionFlag\":\"N\",\"formCd\":\"" + formCd + "\",\"aadhaarTxnId\":\"" + result_AadhaarOTP.aadhaarTxnId + "\",\"header\":{\"formName\":\"FO-091-EVERI\"}}";

                    str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/verificationservices/auth/validateOTP", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);
                    if (str_pageoutput.Length > 0)
                    {
                        var result_uploadOTP = JsonConvert.DeserializeObject<JsonUploadOTP.Root>(str_pageoutput);
                        // Each validation message becomes a row; msg keeps only the last
                        // description, which stays at the front of the final text unless the
                        // submit reports allOk. A reply with no messages list throws into the
                        // catch.
                        if (result_uploadOTP.messages.Count > 0)
                        {
                            DataTable dt = new DataTable();
                            dt.Columns.Add("code");
                            dt.Columns.Add("desc");
                            dt.Columns.Add("fieldName");
                            dt.Columns.Add("type");

                            foreach (var item in result_uploadOTP.messages)
                            {
                                dt.Rows.Add(new Object[] {
                                    item.code,
                                    item.desc,
                                    item.fieldName,
                                    item.type}
                                );
                                msg = item.desc;
                            }
                            ds.Tables.Add(dt);
                        }
                        // Compared upper-cased, so any casing of success proceeds; any other
                        // status returns false with msg taken from the messages above.
                        if (result_uploadOTP.status.ToUpper() == "SUCCESS")
                        {
                            // Final submit: preview N, ackId from the OTP validation reply, a
                            // fixed hash value, and the body saved by ValidateFVU. refYear is
                            // written unquoted here, so ay must be numeric text for the JSON to
                            // stay valid.
                            postdata = "{\"metadata\":{\"filingType\":\"O\",\"refYearType\":\"NA\",\"financialQtr\":\"0\",\"refYear\":" + ay + ",\"operation\":\"submit\",\"subMode\":\"\",\"formName\":\"FTDS\",\"sn\":\"manageForm\",\"preview\":\"N\",\"returnUrl\":\"dashboard/fileIncomeTaxForm/FTDS\",\"ackId\":\"" + result_uploadOTP.ackNum + "\",\"workList\":\"N\",\"hash\":\"AL+fXehzdOa/E/wYZdqxG9J5PAATGJHZl8YJk+CqzfU=\",\"refMonth\":0,\"formPresubmitDetlId\":\"\"},\"data\":" + FVUJsonData + "}";
                            str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/itfweb/auth/invoke", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);
                            // content is used through dynamic member access, so allOk and messages
                            // are resolved only at run time against the parsed reply.
                            content = JsonConvert.DeserializeObject(str_pageoutput);
                            if (content.allOk == true)
                            {
                                msg = "Data Uploaded Sucessfully";
                                success = true;
                            }
                            // Each portal message is appended directly, then a space and a line
                            // break: after a success with one message "Saved", msg becomes "Data
                            // Uploaded SucessfullySaved " followed by a line break.
                            foreach (var item in content.messages)
                            {
                                msg = msg + item.desc + " ".ToString()+Environment.NewLine;
                            }
                                
                            
                        }
                    }
                    
                }
                
            }
            catch (Exception ex)
            {
                // Any failure leaves success false and msg holding only the exception text, dropping any
                // portal messages gathered before it.
                msg = ex.Message;
            }
            return success;          
        }

        /// <summary>
        /// Public entry point that forwards to the private loader with the same arguments, passing
        /// its TokenJson, DSCDetail and msg outputs straight back through the out parameters.
        /// </summary>
        public void LoadTocken_DSC(out string TokenJson, out string DSCDetail, out string msg, string UserID)
        {
            LoadTocken_DSC_Pvt(out TokenJson, out DSCDetail, out msg, UserID);
        }

    }
}
