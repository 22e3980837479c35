/*
 * Downloads the acknowledgement receipt for an already filed income tax form from the e-filing
 * portal and saves it beside the application as "<ackNum>.pdf". A first POST fetches the filed
 * form's details, which are parsed into the shared dynamic content field. Those details are then
 * reshaped into a request for the portal's PDF endpoint, and the returned stream is written to
 * disk. Both calls go through the class's webresponse helpers, share its cookie and header fields,
 * and are judged by the shared response field after each call, so the two calls must run in this
 * order.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Cache;
using System.Net.Security;
using System.Web;
using OpenQA.Selenium;
using OpenQA.Selenium.Firefox;
using HtmlAgilityPack;
using System.IO.Compression;

namespace IncomeTax {
    public partial class IncomeTaxNewSite {
        //-------------------------------------------------------------------------------
        public bool DownloadFVUReceipt(string FormType, string ackNum, string FilingDate, string FilingType, string RRRNO, out string msg)
        {
            // On success, or on a non-OK status, msg stays empty; only a caught exception fills
            // it, and the method then returns false.
            msg = "";
            bool isSubmitted = false;
            try {

                #region downloadReceipt section
                postdata = "{\"metadata\":{\"sn\":\"viewFiledFormService\",\"formName\":\"" + FormType + "\",\"submitedBy\":\"\"},\"data\":{\"ackNum\":\"" + ackNum + "\"}}";
                str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/itfweb/auth/invoke", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);
                if ((response.StatusCode == System.Net.HttpStatusCode.OK)) {
                    // The parsed result is dynamic, so missing fields surface only as exceptions
                    // when the payloads below read them.
                    content = Newtonsoft.Json.JsonConvert.DeserializeObject(str_pageoutput);
                    string formdescription = "";
                    // Only these four codes are translated; any other form type is passed on
                    // unchanged with an empty description.
                    if (FormType == "F24Q") {
                        FormType = "Form 24Q";
                        formdescription = "Quarterly statement of deduction of tax under sub-section (3) of section 200 of the Income-tax Act, 1961 in respect of salary for the quarter ended June/September/December/March (Financial year)";
                    }
                    if (FormType == "F26Q") {
                        FormType = "Form 26Q";
                        formdescription = "Quarterly statement of deduction of tax under sub-section (3) of section 200 of the Income-tax Act, 1961 in respect of payments other than salary for the quarter ended June/September/December/March.(Financial year)";
                    }
                    if (FormType == "F27Q") {
                        FormType = "Form 27Q";
                        formdescription = "Quarterly statement of deduction of tax under sub-section (3) of section 200 of Income-tax Act, 1961 in respect of payments other than salary made to non-residents for the quarter ended June/ September/ December/March _(Financial year)";
                    }
                    if (FormType == "F27EQ") {
                        FormType = "Form 27EQ";
                        formdescription = "Quarterly statement of collection of tax at source under section 206C of Income-tax Act, 1961 for the quarter ended June/September/ December/ March (Financial year)";
                    }
                    // Acknowledgement numbers longer than ten characters go to the "arn" receipt
                    // template; shorter ones use the "receiptpy" template built from the portal's
                    // own fields.
                    if (ackNum.Length > 10) {
                        // The financial year is sent as a span, so a returned "2023" becomes
                        // "2023-2024"; a non-numeric value throws here and ends in msg.
                        postdata = "{\"formName\":\"arn\",\"attachmentAry\":[],\"data\":{\"dateOfEfiling\":\"" + FilingDate + "\",\"arn\":\"" + ackNum + "\",\"name\":\"" + content.data.entityFirstName + "\",\"nameSignatory\":\"" + content.data.pcFirstName + "\",\"entityNum\":\"" + content.data.entityNumber + "\",\"address\":\"" + content.data.entityAddrLine1Txt + "," + content.data.entityAddrLine2Txt + "," + content.data.entityLocalityDesc + "," + content.data.entityPostofficeDesc + "," + content.data.entityDistrictDesc + "," + content.data.entityStateDesc + "," + content.data.entityCountryName + "," + content.data.entityPinCd + "\",\"formNo\":\"" + FormType + "\",\"formdescription\":\"" + formdescription + "\",\"assessmentYear\":\" - \",\"financialYear\":\"" + content.data.financialYear + "-" + (Convert.ToInt32(content.data.financialYear) + 1) + "\",\"financialQtr\":\"" + content.data.financialQrtr + "\",\"filingType\":\"" + FilingType + "\",\"verifiedBy\":\"" + content.data.pcPan + "\",\"rrrNumber\":\"" + RRRNO + "\",\"financialMonth\":\"\"}}";
                    } else {
                        postdata = "{\"formName\":\"receiptpy\",\"attachmentAry\":[],\"data\":{\"filedDt\":\"" + content.data.filedDt + "\",\"formName\":\"" + content.data.formName + "\",\"asstYear\":" + content.data.asstYear + ",\"fullName\":\"" + content.data.fullName + "\",\"userType\":\"" + content.data.userType + "\",\"userId\":\"" + content.data.userId + "\",\"ackNo\":\"" + content.data.ackNo + "\"}}";
                    }
                    System.IO.Stream respstream = null;
                    respstream = webresponse_Stream("https://eportal.incometax.gov.in/iec/pdfweb/pdf", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);
                    if ((response.StatusCode == System.Net.HttpStatusCode.OK)) {
                        // Either a zip or pdf file name in Content-Disposition or a matching
                        // content type is enough to accept the body as a receipt.
                        if (((response.Headers["Content-Disposition"] != null && (response.Headers["Content-Disposition"].Contains(".zip") || response.Headers["Content-Disposition"].Contains(".pdf"))) || (response.ContentType.Equals("application/pdf") || response.ContentType.Equals("application/zip")))) {
                            // File.OpenWrite does not truncate, so the old file is removed first
                            // to avoid trailing bytes from a longer earlier receipt; a failed
                            // delete is ignored.
                            if (System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory + ackNum + ".pdf")) {
                                try {
                                    System.IO.File.Delete(AppDomain.CurrentDomain.BaseDirectory + ackNum + ".pdf");
                                } catch (Exception) { }
                            }
                            // The body is saved under a .pdf name even when the headers indicate a
                            // zip.
                            using (FileStream output = System.IO.File.OpenWrite(AppDomain.CurrentDomain.BaseDirectory + ackNum + ".pdf")) {
                                CopyStream(respstream, output);
                                output.Flush();
                            }
                            // Success is decided only by the file existing after the write, not by
                            // its size or contents.
                            if (System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory + ackNum + ".pdf")) {
                                isSubmitted = true;
                            }
                        }
                    }

                }
                #endregion

            } catch(Exception ex) { msg = ex.Message; }
            return isSubmitted;
        }
        //-------------------------------------------------------------------------------



    }
}
