/*
 * Signs with a hardware-token certificate and then files form data on the income tax portal
 * through a chain of requests. The portal's saveEntity call builds a signing request, a local
 * signing service on localhost signs it, and the signed data goes back to the portal to be
 * verified. A verifyDsc call then returns an acknowledgement number, which is sent with
 * FVUJsonData to the form-invoke endpoint. Every step shares the instance fields postdata,
 * str_pageoutput, content and the cookie container ck, so the calls must run in this order.
 */
using HtmlAgilityPack;


using Microsoft.CSharp.RuntimeBinder;

using Newtonsoft.Json;
using Newtonsoft.Json.Linq;


using System;
using System.Drawing.Imaging;
using System.Linq;
using System.Net;
using System.Runtime.CompilerServices;
using System.Security.Cryptography.X509Certificates;
using System.Web;

using TracesRequest;


using BrasatiaDownload;

namespace IncomeTax
{
    public partial class IncomeTaxNewSite
    {
		/// <summary>
		/// Returns true only when the final invoke reports allOk. In every other case it returns
		/// false, with msg holding the portal's messages, an error message or an exception text.
		/// </summary>
		private bool SignDSCForJson_PVT(string tokenName, string tokenpwd, dynamic certificatetag, int certificateindex, string username, string fullName, string dscId, string formName, string entityType, string filingtype, string IncomeTaxSecCode, string rollcode, string UserPAN, string AYear, string submittedby, out string msg)
		{
			msg = "";
			try
			{
				// The certificate id, common name and class are read from the chosen entry of
				// certificatetag.certificateList. An index outside that list throws, and the catch
				// below handles it.
				this.postdata = "{\"header\":{\"formName\":\"FO-052-RDSCT\"},\"tokenName\":\"" + HttpUtility.JavaScriptStringEncode(tokenName) + "\",\"tokenPass\":\"" + HttpUtility.JavaScriptStringEncode(tokenpwd) + "\",\"certificateId\":\"" + HttpUtility.JavaScriptStringEncode(Convert.ToString(certificatetag.certificateList[certificateindex].certificateId)) + "\",\"userInfo\":\"" + HttpUtility.JavaScriptStringEncode(UserPAN) + "\",\"loggedInUserInfo\":\"\",\"commonName\":\"" + HttpUtility.JavaScriptStringEncode(Convert.ToString(certificatetag.certificateList[certificateindex].commonName)) + "\",\"certClass\":\"" + HttpUtility.JavaScriptStringEncode(Convert.ToString(certificatetag.certificateList[certificateindex].certClass)) + "\",\"serviceName\":\"pkcsSignService\"}";
				this.str_pageoutput = this.webresponse("https://eportal.incometax.gov.in/iec/dscservices/auth/saveEntity", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", this.ck, this.accept, this.useragent, this.contenttype, this.postdata, new string[0]);
				if (this.response.StatusCode == HttpStatusCode.OK)
				{
					// The portal's first reply is forwarded unchanged as the request body to the
					// local signer.
					this.postdata = this.str_pageoutput;
					this.str_pageoutput = this.webresponse("https://localhost.emudhra.com:26769/DSC/PKCSSign", "POST", true, "https://eportal.incometax.gov.in/", this.ck, this.accept, this.useragent, this.contenttype, this.postdata, new string[0]);
					if (this.response.StatusCode == HttpStatusCode.OK)
					{
						this.content = global::Newtonsoft.Json.JsonConvert.DeserializeObject(this.str_pageoutput);
						bool flag3;
						// This counts as an error only when status is 0 and errorMessage is not
						// empty. A status of 0 with an empty errorMessage, or any other status,
						// carries on to the next step.
						if (flag3 = (content.status == 0))
						{
							flag3 = content.errorMessage != "";
						}
						if (flag3)
						{
							msg = (string)content.errorMessage;
						}
						else
						{
							// This step sends responseData from the signer back with requestType
							// "verify". MobNo and EmailId are inserted without JSON encoding.
							this.requesttype = "verify";
							this.postdata = string.Concat(new object[]
							{
								"{\"header\":{\"formName\":\"FO-052-RDSCT\"},\"responseData\":\"" + content.responseData + "\",\"tokenName\":\"",
								HttpUtility.JavaScriptStringEncode(tokenName),
								"\",\"certificateId\":\"",
								HttpUtility.JavaScriptStringEncode(Convert.ToString(certificatetag.certificateList[certificateindex].certificateId)),
								"\",\"userInfo\":\"",
								HttpUtility.JavaScriptStringEncode(UserPAN),
								"\",\"foreignEmailId\":\"\",\"IpAddress\":\"\",\"commonName\":\"",
								HttpUtility.JavaScriptStringEncode(Convert.ToString(certificatetag.certificateList[certificateindex].commonName)),
								"\",\"certClass\":\"",
								HttpUtility.JavaScriptStringEncode(Convert.ToString(certificatetag.certificateList[certificateindex].certClass)),
								"\",\"mobNo\":\"",
								MobNo,
								"\",\"emailId\":\"",
								EmailId,
								"\",\"dscId\":",
								dscId,
								",\"requestType\":\"",
								requesttype,
								"\",\"rolecode\":\"TDS\",\"loggedInPan\":\"",
								username,
								"\",\"loggedInUserInfo\":\"\",\"userName\":\"\",\"serviceName\":\"pkcsSignService\"}"
							});
							this.str_pageoutput = this.webresponse("https://eportal.incometax.gov.in/iec/dscservices/auth/saveEntity", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", this.ck, this.accept, this.useragent, this.contenttype, this.postdata, new string[0]);
							content = global::Newtonsoft.Json.JsonConvert.DeserializeObject(this.str_pageoutput);
							bool flag4;
							// This uses the same status and errorMessage test as the signer reply
							// above.
							if (flag4 = (content.status == 0))
							{
								flag4 = content.errorMessage != "";
							}
							if (flag4)
							{
								msg = (string)content.errorMessage;
							}
							else
							{
								// The assessment year sent here is one less than AYear. For
								// example, an AYear of "10" is sent as 9. A non-numeric AYear
								// makes Convert.ToInt32 throw, which ends in the catch below.
								this.postdata = string.Concat(new object[]
								{
									"{\"serviceName\":\"verifyDsc\",\"dscId\":\"",
									dscId,
									"\",\"selectionFlag\":\"N\",\"moduleCode\":\"NON-ITR\",\"delayCd\":\"\",\"delayOthTxt\":\"\",\"assessmntYr\":\"",
									Convert.ToInt32(AYear) - 1,
									"\",\"preLoginFlag\":\"N\",\"header\":{\"formName\":\"FO-091-EVERI\"}}"
								});
								this.str_pageoutput = this.webresponse("https://eportal.incometax.gov.in/iec/verificationservices/auth/saveEntity", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", this.ck, this.accept, this.useragent, this.contenttype, this.postdata, new string[0]);
								content = global::Newtonsoft.Json.JsonConvert.DeserializeObject(this.str_pageoutput);
								// dscId is reused to hold the acknowledgement number. If ackNum is
								// absent, calling ToString on the null dynamic value throws, and
								// the catch below handles it.
								dscId = (string)content.ackNum.ToString();
								if (dscId.Length > 0)
								{
									this.postdata = string.Concat(new object[]
									{
										"{\"metadata\":{\"filingType\":\"O\",\"refYearType\":\"NA\",\"financialQtr\":\"0\",\"refYear\":",
										AYear,
										",\"operation\":\"submit\",\"subMode\":\"\",\"formName\":\"FTDS\",\"sn\":\"manageForm\",\"preview\":\"N\",\"returnUrl\":\"dashboard/fileIncomeTaxForm/FTDS\",\"ackId\":\"",
										dscId,
										"\",\"workList\":\"N\",\"hash\":\"AL+fXehzdOa/E/wYZdqxG9J5PAATGJHZl8YJk+CqzfU=\",\"refMonth\":0,\"formPresubmitDetlId\":\"\"},\"data\":" + FVUJsonData + "}"
									});
									this.str_pageoutput = this.webresponse("https://eportal.incometax.gov.in/iec/itfweb/auth/invoke", "POST", true, "https://eportal.incometax.gov.in/iec/foservices/", this.ck, this.accept, this.useragent, this.contenttype, this.postdata, new string[0]);
									content = global::Newtonsoft.Json.JsonConvert.DeserializeObject(this.str_pageoutput);
									// allOk must be exactly true for the submission to count as
									// successful.
									bool flag7 = content.allOk == true;
									if (flag7)
									{
										msg = "Data Uploaded Successfully";
										return true;
									}
									// Each message desc is added to msg on its own line. If the
									// list is empty, msg stays empty and the method returns false.
									foreach (dynamic message in content.messages)
									{
										msg = msg + message.desc + " " + System.Environment.NewLine;
									}
								}
							}
						}
					}
				}
				// This is reached when either of the first two calls returns a status other than
				// OK, or after any failure reported in the JSON.
				return false;
			}
			catch (System.Exception ex)
			{
				// Any exception along the chain, such as a network, parsing or binding error, is
				// turned into msg with a false result.
				msg = ex.Message;
				return false;
			}
		}
	}
}
