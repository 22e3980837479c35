/*
 * Fetches the user's profile from the income tax portal, fills the name, email and mobile fields,
 * and picks a DSC request type of "verifyNew" or "register". If the profile has no "Y" DSC flag, a
 * contact-details call supplies the flag and the edited profile becomes DSCDetail. Token listing
 * then takes three steps: the portal issues a request, a local signer service on localhost answers
 * it, and that answer goes back to the portal, whose reply becomes TokenJson. Every call reuses
 * the shared postdata and str_pageoutput fields, so each response overwrites the last.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Data.SqlClient;
using System.IO.Compression;
using System.Data.OleDb;
using System.Data.Odbc;
using System.Net.Http;
using System.Windows.Forms;
using WebtelDownload;
using HtmlAgilityPack;
using System.Security.Cryptography;
using System.Net.Mail;
using System.Net.Security;
using System.Net.Http.Headers;
using WebtelDownload.Services;

namespace IncomeTax
{
    public partial class IncomeTaxNewSite
    {
        private void LoadTocken_DSC_Pvt(out string TokenJson, out string DSCDetail, out string msg, string UserID)
        {
            // The outs start empty, so an early return leaves only msg set.
            TokenJson = "";
            DSCDetail = "";
            msg = "";

            try
            {

                postdata = "{\"serviceName\":\"userProfileService\",\"userId\":\"" + UserID + "\"}";

                str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/servicesapi/auth/saveEntity", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);

            }
            catch (Exception ex)
            {
                // Only the message is kept and nothing further is read.
                msg = ex.Message;
                return;
            }

            // The profile stays in the shared content field, and the else branch edits it in place
            // before serializing it.
            content = JsonConvert.DeserializeObject(str_pageoutput);

            FullName = content.orgName;
            EmailId = content.priEmailId.ToString();
            MobNo = content.priMobileNum.ToString();
            requesttype = "";

            bool flag = false;

            DSCDetail = str_pageoutput;

            // A missing dscFlag is compared as an empty string, so null and any value other than
            // "Y" both go to the contact-details lookup.
            if ((content.dscFlag == null ? "" : content.dscFlag) == "Y")
            {
                flag = (content.dscFlag.ToString() == "Y") ? true : false;
                long dscexpdate = content.dscExpDt == null ? 0 : content.dscExpDt;
            }
            else
            {

                try
                {
                    postdata = "{\"serviceName\":\"principalContactDetailService\",\"userId\":\"" + UserID + "\"}";

                    str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/servicesapi/auth/getEntity", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);

                }
                catch (Exception ex)
                {
                    msg = ex.Message;
                    return;
                }

                dynamic responsedata = JsonConvert.DeserializeObject(str_pageoutput);


                // Only the first element of the reply array is read. Without a flag there, flag
                // stays false and the profile is saved unchanged.
                if (responsedata[0].dscFlag != null)
                {
                    flag = responsedata[0].dscFlag.ToString() == "Y" ? true : false;
                    content.dscFlag = responsedata[0].dscFlag;
                    try
                    {
                        string dscexpdt = (responsedata[0].dscExpDate == null ? "" : responsedata[0].dscExpDate);

                        // The expiry is stored as a yyyyMMdd number. Blank or unparseable text
                        // throws, and the catch leaves dscExpDt as it was.
                        content.dscExpDt = Convert.ToInt64(Convert.ToDateTime(dscexpdt).ToString("yyyyMMdd"));

                    }
                    catch (Exception)
                    {
                    }
                }


                DSCDetail = JsonConvert.SerializeObject(content);
            }

            if (flag == true)
            {
                requesttype = "verifyNew";
            }
            else
            {
                requesttype = "register";
            }

            postdata = "{\"header\":{\"formName\":\"FO-052-RDSCT\"},\"serviceName\":\"listingTokens\",\"isPreLogin\":false}";

            str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/dscservices/auth/saveEntity", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);

            // An empty reply at any of the three steps ends the chain with TokenJson still empty.
            if (str_pageoutput.Length > 0)
            {
                postdata = str_pageoutput;

                // The portal's reply is forwarded unchanged as the body sent to the local signer
                // service.
                str_pageoutput = webresponse("https://localhost.emudhra.com:26769/DSC/ListToken", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);

                if (str_pageoutput.Length > 0)
                {

                    content = JsonConvert.DeserializeObject(str_pageoutput);

                    // Only responseData from the local reply is returned to the portal, inside the
                    // same listingTokens request shape.
                    postdata = "{\"header\":{\"formName\":\"FO-052-RDSCT\"},\"responseData\":\"" + content.responseData + "\",\"serviceName\":\"listingTokens\",\"isPreLogin\":false}";

                    str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/dscservices/auth/saveEntity", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);

                    if (str_pageoutput.Length > 0)
                    {
                        TokenJson = str_pageoutput;

                    }
                }
            }
        }
    }
}
