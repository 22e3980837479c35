/*
 * Registers a signing certificate from a token with the income tax portal through three requests.
 * The portal first receives the token and certificate details, and its reply is forwarded
 * unchanged to a signing service on the local machine. The signed result, with contact and request
 * details added, is then posted back to the same portal endpoint. The requests reuse the shared
 * postdata, str_pageoutput and content fields. The outcome comes back through msg as a server
 * reply, an error message or an empty string.
 */
using System;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Web;
using System.Windows.Forms;
using HtmlAgilityPack;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using OpenQA.Selenium;
using OpenQA.Selenium.Chrome;
using OpenQA.Selenium.Interactions;
using WebtelDownload;
using WebtelDownload.Models;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography;
namespace IncomeTax
{
    public partial class IncomeTaxNewSite
    {
		
		
		/// <summary>
		/// certificateindex selects the entry in certificatetag.certificateList whose id, common
		/// name and class go into both portal requests; msg stays empty if either of the first two
		/// requests ends with a status other than OK.
		/// </summary>
		private void RegisterDSC_PVT(string tokenName, string tokenpwd, dynamic certificatetag, int certificateindex, string username, string fullName, out string msg)
        {
            msg = "";
            try
            {
                // Values are escaped as JSON string content before being concatenated into the
                // JSON text.
                postdata = "{\"header\":{\"formName\":\"FO-052-RDSCT\"},\"tokenName\":\"" + HttpUtility.JavaScriptStringEncode(tokenName) + "\",\"tokenPass\":\"" + HttpUtility.JavaScriptStringEncode(tokenpwd) + "\",\"certificateId\":\"" + HttpUtility.JavaScriptStringEncode(Convert.ToString(certificatetag.certificateList[certificateindex].certificateId)) + "\",\"userInfo\":\"" + HttpUtility.JavaScriptStringEncode(username) + "\",\"loggedInUserInfo\":\"\",\"commonName\":\"" + HttpUtility.JavaScriptStringEncode(Convert.ToString(certificatetag.certificateList[certificateindex].commonName)) + "\",\"certClass\":\"" + HttpUtility.JavaScriptStringEncode(Convert.ToString(certificatetag.certificateList[certificateindex].certClass)) + "\",\"serviceName\":\"pkcsSignService\"}";
                str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/dscservices/auth/saveEntity", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);
                if (response.StatusCode == System.Net.HttpStatusCode.OK)
                {
                    // The portal's reply body becomes the body sent to the local signing service,
                    // so the local call only runs after the first call succeeds.
                    postdata = str_pageoutput;
                    str_pageoutput = webresponse("https://localhost.emudhra.com:26769/DSC/PKCSSign", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);
                    if (response.StatusCode == System.Net.HttpStatusCode.OK)
                    {
                        content = JsonConvert.DeserializeObject(str_pageoutput);
                        // Only a status of 0 with a non-empty errorMessage counts as failure;
                        // status 0 with an empty message still goes on to the final request.
                        if (content.status == 0 && content.errorMessage != "")
                        {
                            msg = content.errorMessage;

                        }
                        else
                        {
                            // Unlike the first body, this one adds the signed responseData,
                            // loggedInPan set to username, and the mobile, email, request type and
                            // full name values.
                            postdata = "{\"header\":{\"formName\":\"FO-052-RDSCT\"},\"responseData\":\"" + content.responseData + "\"" + ",\"tokenName\":\"" + HttpUtility.JavaScriptStringEncode(tokenName) + "\",\"certificateId\":\"" + HttpUtility.JavaScriptStringEncode(Convert.ToString(certificatetag.certificateList[certificateindex].certificateId)) + "\",\"userInfo\":\"" + HttpUtility.JavaScriptStringEncode(username) + "\",\"loggedInPan\":\"" + HttpUtility.JavaScriptStringEncode(username) + "\",\"loggedInUserInfo\":\"\",\"commonName\":\"" + HttpUtility.JavaScriptStringEncode(Convert.ToString(certificatetag.certificateList[certificateindex].commonName)) + "\",\"certClass\":\"" + HttpUtility.JavaScriptStringEncode(Convert.ToString(certificatetag.certificateList[certificateindex].certClass)) + "\",\"mobNo\":\"" + MobNo + "\",\"emailId\":\"" + EmailId + "\",\"requestType\":\"" + requesttype + "\",\"IpAddress\":\"\"" + ",\"rolecode\":\"IND\",\"userName\":\"" + fullName + "\"" + ",\"serviceName\":\"pkcsSignService\"" + "}";
                            str_pageoutput = webresponse("https://eportal.incometax.gov.in/iec/dscservices/auth/saveEntity", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", ck, accept, useragent, contenttype, postdata);
                            // The final reply is returned as it is, without a status check.
                            msg = str_pageoutput;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception, such as an index outside certificateList, ends the exchange and
                // its message becomes msg.
                msg = ex.Message;
            }
        }
		
    }
}
