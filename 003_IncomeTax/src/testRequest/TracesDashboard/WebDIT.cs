/*
 * Drives a logged-in session on the TRACES and income-tax e-filing sites by fetching and posting
 * pages and scraping the returned HTML. DITOperation holds the caller-facing API: it signs in,
 * checks the session, fetches captchas, downloads the Form 26AS PDF and forwards certificate and
 * TAN calls to httputility. Return-related queries are delegated to a ReturnStatus object that
 * starts from a copy of the current cookies, request, response and last page. After each query the
 * updated state is copied back into DITOperation, so every call continues from the page the
 * previous one left in str_pageoutput.
 */
using System;
using System.IO;
using System.Net;
using System.Data;
using HtmlAgilityPack;
using System.Drawing;

namespace testRequest.TracesDashboard
{
public class DITOperation : httputility
{
    /// <summary>
    /// One TINNSDL instance per DITOperation, so the NSDL captcha fetch and the refund status query
    /// both go through the same object.
    /// </summary>
    TINNSDL objTINNSDL = new TINNSDL();

    /// <summary>
    /// This PAN hides the inherited httputility.PAN, so the two fields can hold different values;
    /// SignIn sets both.
    /// </summary>
    public string PAN = string.Empty;
    public string Password = string.Empty;
    public string Dob = string.Empty;
    public string Tan = string.Empty;

    /// <summary>
    /// Stores the credentials and hands the login to SignIn_Traces, whose boolean and Status
    /// message are returned unchanged. Pwd, dob and tan are kept in fields, but only tan is passed
    /// on with the user id and captcha text.
    /// </summary>
    public bool SignIn(string UserId, string Pwd,string tan, string dob, string Captcha, out string Status)
    {
        // base.PAN must be set here because ReturnStatus copies PAN through an httputility
        // reference, which reads the base field and not the hiding field on this class.
        base.PAN = UserId;
        this.PAN = UserId;
        Password = Pwd;
        Dob = dob;
        Tan = tan;

        return SignIn_Traces(UserId, Pwd, tan, Captcha, out Status);
    }
    /// <summary>
    /// Reverse of the ReturnStatus constructor. It pulls the cookies, page text, request id,
    /// captcha stream and link style back from a helper so this object continues from the helper's
    /// last page. Only base.PAN is copied; this.PAN keeps the value SignIn set.
    /// </summary>
    void CopyConstructor(httputility _httputility)
    {
        cookies = _httputility.cookies;
        request = _httputility.request;
        response = _httputility.response;
        str_pageoutput = _httputility.str_pageoutput;
        RequestId = _httputility.RequestId;
        CaptchaStream = _httputility.CaptchaStream;
        base.PAN = _httputility.PAN;
        IsWWWLink = _httputility.IsWWWLink;
    }
    /// <summary>
    /// Forwards to the inherited captcha fetch; this method hides the httputility version with the
    /// same signature.
    /// </summary>
    public System.Drawing.Image Getcaptcha()
    {
        return base.Getcaptcha();
    }

    public string ssss()
    {
        return string.Empty;
    }

    /// <summary>
    /// Loads the TRACES login page and decides from its markup whether the session is still signed
    /// in. If any submit inputs exist, the result is true unless one has the value "login". If
    /// there are none, the result is true only when a link titled Logout has the text "logout". Any
    /// exception, including a network failure, gives false.
    /// </summary>
    public bool AllreadyLogedIN()
    {
        bool result = true;
        try
        {
            string URL = "https://www.tdscpc.gov.in/app/login.xhtml";
            webresponse(URL, "GET", true, prevurl, cookies, Accept, UserAgent, ContentType, null);
            HtmlAgilityPack.HtmlDocument _htmldoc = new HtmlAgilityPack.HtmlDocument();
            _htmldoc.LoadHtml(str_pageoutput);

            HtmlNodeCollection hdnNodes = _htmldoc.DocumentNode.SelectNodes("//input[contains(@type,'submit')]");

            if (hdnNodes != null)
            {
                foreach (HtmlNode item in hdnNodes)
                {

                    // A submit input with no value attribute throws here, and the catch turns that
                    // into false.
                    if (item.Attributes["value"].Value.Trim().ToLower() == "login")
                    {
                        result = false;
                        break;
                    }
                }
                // Returns straight from the submit-button branch, so the Logout-link check runs
                // only when the page has no submit inputs.
                return result;
            }
            else {
                result = false;
                 hdnNodes = _htmldoc.DocumentNode.SelectNodes("//a[contains(@title,'Logout')]");
                 if (hdnNodes != null)
                 {
                     foreach (HtmlNode item in hdnNodes)
                     {
                         if (item.InnerText.Trim().ToLower() == "logout")
                         {
                             result = true;
                             break;
                         }
                     }
                 }
            
            }
        }
        catch (Exception ex)
        {
            result = false;
        }
        return result;
    }

    public string WebResponse(string strUrl, string Postdata)
    {
        string _result = "";
        try
        {
            string URL = string.Empty;
            if (IsWWWLink)
                URL = "https://www." + strUrl;
            else
                URL = "https://" + strUrl;
             _result = webresponse(URL, "Post", true, prevurl, cookies, Accept, UserAgent, ContentType, Postdata);
        }
        catch { }
        return _result;
    }

    /// <summary>
    /// ASYear is passed on, but the HTML or message comes entirely from
    /// ReturnStatus.GetReturnStatus. Errors also arrive as plain message text, not as a flag.
    /// </summary>
    public string Get_EFiling_Status(int ASYear)
    {
        string Status = string.Empty;
        ReturnStatus returnstatus = new ReturnStatus(this);
        string _result = returnstatus.GetReturnStatus(PAN, ASYear);
        // Copying the helper's state back is required: without it this object would keep the older
        // cookies and page, and later calls would scrape stale HTML.
        CopyConstructor(returnstatus);
        return _result;
    }

    public bool TaxCreditMissMatch(string ASYear, out string _Result)
    {
        ReturnStatus returnstatus = new ReturnStatus(this);
        bool result = returnstatus.TaxCreditMissMatch(PAN, ASYear, out _Result);
        CopyConstructor(returnstatus);
        return result;
    }

    public bool Intimation_143_154(string AsYear, string Category, string SubCategory, string CPCValue, out string _htmlReturn)
    {
        ReturnStatus returnstatus = new ReturnStatus(this);
        bool result = returnstatus.Intimation_143_154(PAN, AsYear, Category, SubCategory, CPCValue, out _htmlReturn);
        CopyConstructor(returnstatus);
        return result;

    }

    public bool RactificationStatus(out string _Result)
    {
        ReturnStatus returnstatus = new ReturnStatus(this);
        bool result = returnstatus.RactificationStatus(PAN, out _Result);
        CopyConstructor(returnstatus);
        return result;

    }

    /// <summary>
    /// Unlike the other return queries, no PAN is passed; the helper finds the return by matching
    /// Fyear against table rows.
    /// </summary>
    public bool Get_EVerify_Aadhaar_Status(string Fyear, out string _Status)
    {
        ReturnStatus returnstatus = new ReturnStatus(this);
        bool result = returnstatus.EVerify_Aadhaar_Status(Fyear, out _Status);
        CopyConstructor(returnstatus);
        return result;
    }

    /// <summary>
    /// The captcha comes from objTINNSDL and not from this object's TRACES session or cookies.
    /// </summary>
    public System.Drawing.Image GetTIN_NSDL_Captcha()
    {
        Image img= objTINNSDL.GetTIN_NSDL_Captcha();
        return img;
    }

    /// <summary>
    /// The financial year is shifted by one before the NSDL query, so Fyear 2019 is sent as "2020".
    /// The out values are cleared first and then overwritten by the TINNSDL call.
    /// </summary>
    public bool GetRefundDStatus(string PAN, int Fyear, out string _htmlReturn, out string msg)
    {
        _htmlReturn = "";
        msg = "";
      return  objTINNSDL.GetRefundStatus(PAN,(Fyear + 1).ToString(), out _htmlReturn, out msg);
      
    }

    /// <summary>
    /// Downloads the 26AS PDF through a fixed chain of requests that must run in order. It reads
    /// the View26AS ID from the current page and fetches that page. It then reposts its hidden
    /// requestId, data and signature to TRACES, opens the tapn view page, asks the servlet for a
    /// timestamp, and finally requests the PDF. The response stream is returned open, and the
    /// caller must read and close it.
    /// </summary>
    public Stream Download26AS_PdfStream(string _Fyear)
    {
        string _result = string.Empty;
        string responce = string.Empty;

        // Expects the current page to be the e-filing account page containing the View26AS link;
        // the ID runs from after the link prefix to the closing quote and bracket.
        int startIndex = str_pageoutput.IndexOf("<a href=\"/e-Filing/MyAccount/View26AS.html?ID=") + "<a href=\"/e-Filing/MyAccount/View26AS.html?ID=".Length;
        int endIndex = str_pageoutput.IndexOf("\">", startIndex);

        string ID = str_pageoutput.Substring(startIndex, endIndex - startIndex);


        if (IsWWWLink)
            responce = "https://portal." + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/View26AS.html?ID=" + ID;
        else
            responce = "https://" + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/View26AS.html?ID=" + ID;

        // The page text returned here is kept in _result and put back into str_pageoutput at the
        // end, so the caller is left with the View26AS page rather than the timestamp or tapn
        // pages.
        _result = webresponse(responce, "get", false, prevurl, cookies, "image/jpeg, application/x-ms-application, image/gif, application/xaml+xml, image/pjpeg, application/x-ms-xbap, application/vnd.ms-excel, application/vnd.ms-powerpoint, application/msword, */*", "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; Trident/4.0; SLCC2; .NET CLR 2.0.50727; .NET CLR 3.5.30729; .NET CLR 3.0.30729; Media Center PC 6.0; InfoPath.2)", "application/x-www-form-urlencoded", "");



        // The three hidden fields are read from the View26AS page just fetched, by taking the text
        // between each value=" marker and the next quote.
        string tag = "<input type=\"hidden\" name=\"requestId\" value=\"";
        int statindex = str_pageoutput.IndexOf(tag) + tag.Length;
        int endindex = str_pageoutput.IndexOf("\"", statindex);
        string _requestid = str_pageoutput.Substring(statindex, endindex - statindex);

        tag = "<input type=\"hidden\" name=\"data\" value=\"";
        statindex = endindex = 0;
        statindex = str_pageoutput.IndexOf(tag) + tag.Length;
        endindex = str_pageoutput.IndexOf("\"", statindex);
        string data = str_pageoutput.Substring(statindex, endindex - statindex);

        tag = "<input type=\"hidden\" name=\"signature\" value=\"";
        statindex = endindex = 0;
        statindex = str_pageoutput.IndexOf(tag) + tag.Length;
        endindex = str_pageoutput.IndexOf("\"", statindex);
        string signature = str_pageoutput.Substring(statindex, endindex - statindex);

        CookieContainer cookiescontainer = new CookieContainer();
        try
        {
            if (IsWWWLink)
                request = (HttpWebRequest)System.Net.WebRequest.Create("https://www." + "www.tdscpc.gov.in/images/bluelogospriten.png");
            else
                request = (HttpWebRequest)System.Net.WebRequest.Create("https://" + "www.tdscpc.gov.in/images/bluelogospriten.png");

            request.KeepAlive = true;
            request.Method = "GET";
            request.Accept = "*/*";
            request.UserAgent = "";

            request.Headers.Add("Accept-Language", "en-us");
            request.Headers.Add("Cache-Control", "no-cache");
            request.Timeout = 50000;
        }
        catch { }


        // data and signature are percent-encoded because characters such as '+', '/' and '=' would
        // otherwise be misread in a form-encoded body; requestId is sent as read.
        string _postdata = "requestId=" + _requestid + "&data=" + Uri.EscapeDataString(data) + "&signature=" + Uri.EscapeDataString(signature) + "&submitType=Confirm";

        if (IsWWWLink)
            responce = "https://www." + "services.tdscpc.gov.in/serv/view26AS.xhtml";
        else
            responce = "https://" + "services.tdscpc.gov.in/serv/view26AS.xhtml";

        webresponse(responce, "POST", true, prevurl, cookies, "image/jpeg, application/x-ms-application, image/gif, application/xaml+xml, image/pjpeg, application/x-ms-xbap, application/vnd.ms-excel, application/vnd.ms-powerpoint, application/msword, */*", "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; Trident/4.0; SLCC2; .NET CLR 2.0.50727; .NET CLR 3.5.30729; .NET CLR 3.0.30729; Media Center PC 6.0; InfoPath.2)", "application/x-www-form-urlencoded", _postdata);

        if (IsWWWLink)
            responce = "https://www." + "services.tdscpc.gov.in/serv/tapn/view26AS.xhtml";
        else
            responce = "https://" + "services.tdscpc.gov.in/serv/tapn/view26AS.xhtml";

        webresponse(responce, "GET", true, prevurl, cookies, "image/jpeg, application/x-ms-application, image/gif, application/xaml+xml, image/pjpeg, application/x-ms-xbap, application/vnd.ms-excel, application/vnd.ms-powerpoint, application/msword, */*", "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; Trident/4.0; SLCC2; .NET CLR 2.0.50727; .NET CLR 3.5.30729; .NET CLR 3.0.30729; Media Center PC 6.0; InfoPath.2)", "application/x-www-form-urlencoded", "");

        // Saves the tapn page, because the timestamp call below overwrites str_pageoutput with the
        // servlet reply.
        string tempData = str_pageoutput;

        if (IsWWWLink)
            responce = "https://www." + "services.tdscpc.gov.in/serv/tapn/srv/TDS26ASServlet?reqtype=getTimeStamp&_=" + _requestid;
        else
            responce = "https://" + "services.tdscpc.gov.in/serv/tapn/srv/TDS26ASServlet?reqtype=getTimeStamp&_=" + _requestid;

        webresponse(responce, "GET", true, prevurl, cookies, "image/jpeg, application/x-ms-application, image/gif, application/xaml+xml, image/pjpeg, application/x-ms-xbap, application/vnd.ms-excel, application/vnd.ms-powerpoint, application/msword, */*", "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; Trident/4.0; SLCC2; .NET CLR 2.0.50727; .NET CLR 3.5.30729; .NET CLR 3.0.30729; Media Center PC 6.0; InfoPath.2)", "application/x-www-form-urlencoded", "");

        // The timestamp is taken as the text after the first colon, with "}]" and quotes removed.
        // For example, a reply of [{"t":"123"}] splits into [{"t" and "123"}], which gives 123. A
        // value that itself contains a colon keeps only the part before its second colon.
        string[] str = str_pageoutput.Split(':');
        str_pageoutput = tempData;

        string time = "";
        // If the reply has no colon, time stays empty and the PDF request is sent with an empty
        // reqTime.
        if (str.Length > 1)
        {
            time = Uri.EscapeDataString(str[1].Replace("}]", "").Replace("\"", ""));
        }

        if (IsWWWLink)
            responce = "https://www." + "services.tdscpc.gov.in/serv/tapn/srv/TDS26ASServlet?reqtype=GetTaxPayer&assessYear=" + _Fyear + "&viewType=PDF&reqTime=" + time;
        else
            responce = "https://" + "services.tdscpc.gov.in/serv/tapn/srv/TDS26ASServlet?reqtype=GetTaxPayer&assessYear=" + _Fyear + "&viewType=PDF&reqTime=" + time;

        // The PDF request is built by hand instead of through webresponse so that the raw response
        // stream can be returned instead of being read into page text.
        request = (HttpWebRequest)System.Net.WebRequest.Create(responce);
        request.KeepAlive = true;
        request.Method = "GET";
        request.Accept = "image/jpeg, application/x-ms-application, image/gif, application/xaml+xml, image/pjpeg, application/x-ms-xbap, application/vnd.ms-excel, application/vnd.ms-powerpoint, application/msword, */*";
        request.UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.1; Trident/4.0; SLCC2; .NET CLR 2.0.50727; .NET CLR 3.5.30729; .NET CLR 3.0.30729; Media Center PC 6.0; InfoPath.2)";
        request.CookieContainer = cookies;
        request.Referer = prevurl;
        request.ContentType = "application/x-www-form-urlencoded";
        request.Timeout = 50000;


        // GetResponse throws WebException for HTTP error statuses. Nothing in this method catches
        // it, so that error and any failed index lookup above reach the caller.
        response = (HttpWebResponse)request.GetResponse();
        Stream pdfstram = response.GetResponseStream();

        str_pageoutput = _result;

        return pdfstram;
    }

    public bool TAN_Validate_Traces(string TAn, out string msg)
    {
        return base.TAN_Validate_Traces(TAn, out msg);
    }



    /// <summary>
    /// The certificate methods and TAN_Validate_Traces only forward to httputility, so results and
    /// statuses are exactly those of the base methods.
    /// </summary>
    public bool Get_CertificateList(string FYear, out DataTable tester2, out string cstatus)
    {
        return base.Get_CertificateList(FYear, out tester2, out cstatus);
    }

    public bool Get_CertificateListByCertNo(string FYear,DataTable dtlist, out DataTable tester2, out string cstatus)
    {
        return base.Get_CertificateListByCertNo(FYear,dtlist, out tester2, out cstatus);
    }

    public bool Get_CertificateDetail(string FYear, string panNo, string certificateno, out DataTable tester2, out string cstatus)
    {
        return base.Get_CertificateDetail(FYear, panNo, certificateno, out tester2, out cstatus);
    }
    
}
/// <summary>
/// Works on a copy of a DITOperation session, so it can run one e-filing query and then have its
/// state copied back. Each public method starts from the page held in str_pageoutput when it was
/// constructed.
/// </summary>
class ReturnStatus : httputility
{

    /// <summary>
    /// Copies the session fields by reference assignment, so the cookie container object is shared
    /// with the source session.
    /// </summary>
    public ReturnStatus(httputility _httputility)
    {
        cookies = _httputility.cookies;
        request = _httputility.request;
        response = _httputility.response;
        str_pageoutput = _httputility.str_pageoutput;
        RequestId = _httputility.RequestId;
        CaptchaStream = _httputility.CaptchaStream;
        PAN = _httputility.PAN;
        IsWWWLink = _httputility.IsWWWLink;
    }
    /// <summary>
    /// Runs getitrdetail and then takes the first table whose class contains "grid" from the
    /// resulting page. The table is wrapped in a standalone HTML page with inline CSS, and its
    /// javascript void hrefs and onclick= text are stripped out. The PAN and ASYear arguments do
    /// not affect the result.
    /// </summary>
    public string GetReturnStatus(string PAN, int ASYear)
    {
        string _Result = string.Empty;

        try
        {
            getitrdetail();

            HtmlDocument _htmldoc = new HtmlDocument();
            _htmldoc.LoadHtml(str_pageoutput);

            HtmlNodeCollection _dataNode = _htmldoc.DocumentNode.SelectNodes("//table[contains(@class,'grid')]");

            // The "No e-Filing records found" text wins even when a grid table is present.
            if (_dataNode != null && _dataNode.Count > 0 && !_htmldoc.DocumentNode.OuterHtml.Contains("No e-Filing records found"))
            {
                _Result = "<html><head>" + GetCssCode() + "</head><body>";
                _Result += _dataNode[0].OuterHtml.Replace("href=\"javascript:void(0)\"", "").Replace("onclick=", "");
                _Result += "</body></html>";
                return _Result;
            }
            else
            {
                _Result = "No e-Filing records found";
            }

        }
        catch (Exception ex)
        {
            // Exception messages are returned in place of HTML, so callers cannot tell an error
            // from content by the return value alone.
            _Result = ex.Message;
        }
        return _Result;
    }


    /// <summary>
    /// Inline stylesheet for the extracted grid, so the returned page renders without the portal's
    /// own style files.
    /// </summary>
    string GetCssCode()
    {
        string cssstyle = "<style type='text/css'>body {margin: 0px;font-family: Arial,Verdana,Helvetica,sans-serif;}.grid {background: #dbdcde;border: 1px solid #ccc;width: 100%;font-size: 10pt;color: #333;}.grid tr:nth-child(2n+1) {background: #fafafa;}.al-c, .footerlinks {text-align: center;}table th {border: none;}h3, table caption, table th {background-color: #edeef0;color: #333;padding: 5px;text-align: left;font-weight: 700;font-size: 1.1em;border: 1px solid #ccc;white-space: nowrap;}.grid tr:nth-child(2n) td, .grid tr:nth-child(2n+1) td {border-top: 1px solid #fff;border-bottom: 1px solid #dadada;}.grid td {padding: 5px;}.grid img, .grid td {vertical-align: middle;}</style>";
        return cssstyle;
    }

    /// <summary>
    /// Opens the e-sign return list and picks the row for Fyear. It then opens either the Aadhaar
    /// OTP page or the upload pop-up, depending on the return's aadhaarFlag. True is returned only
    /// when the page confirms an Aadhaar OTP request was sent. Error, success, PAN-not-linked and
    /// unverified-mobile messages all come back in status with false.
    /// </summary>
    public bool EVerify_Aadhaar_Status(string Fyear, out string status)
    {
        bool result = false;
        status = string.Empty;
        try
        {

            string RequestURL = string.Empty;
            string _postdata = string.Empty;
            string tempreq = string.Empty;
            string _result = string.Empty;

            // The ID that follows the MyAccountHome link on the current page keys the
            // ESignReturnLink URL, so this method needs to start on the account home page.
            string val = getstringvalue("/e-Filing/MyAccount/MyAccountHome.html?ID=", "\"", str_pageoutput);

            if (IsWWWLink)
                RequestURL = "https://portal." + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/ESignReturnLink.html?ID=" + val;
            else
                RequestURL = "https://" + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/ESignReturnLink.html?ID=" + val;

            webresponse(RequestURL, "GET", true, prevurl, cookies, Accept, UserAgent, ContentType, null);

            // A page without a requestId field is fetched once more before parsing; the second
            // result is used whatever it contains.
            if (!str_pageoutput.Contains("requestId"))
            {
                webresponse(RequestURL, "GET", true, prevurl, cookies, Accept, UserAgent, ContentType, null);
            }

            HtmlAgilityPack.HtmlDocument _htmldoc = new HtmlAgilityPack.HtmlDocument();
            _htmldoc.LoadHtml(str_pageoutput);
            HtmlNodeCollection _errorNodes = _htmldoc.DocumentNode.SelectNodes("//*[@class=\"error\"]");
            // Every error element's text is collected, one per line, and the method stops with
            // false.
            if (_errorNodes != null && _errorNodes.Count > 0)
            {
                foreach (HtmlNode item in _errorNodes)
                {
                    status = status + item.InnerText.Trim() + Environment.NewLine;
                }
                return result;
            }

            _errorNodes = _htmldoc.DocumentNode.SelectNodes("//*[@class=\"success\"]");
            if (_errorNodes != null && _errorNodes.Count > 0)
            {
                // A success banner also ends the method with false; only its first element is
                // kept, with tabs and line breaks removed.
                status = _errorNodes[0].InnerText.Replace("\t", "").Replace("\r", "").Replace("\n", "").Trim();
                return result;
            }

            HtmlNodeCollection _NodeForms = _htmldoc.DocumentNode.SelectNodes("//tr");
            string status_text = string.Empty;
            // If the page has no tr elements, SelectNodes gives null, this loop throws, and the
            // catch puts the exception message in status.
            foreach (HtmlNode item in _NodeForms)
            {
                // Only the first row whose text contains Fyear is used. Within it, the first cell
                // whose first child has an href supplies the link to the return.
                if (item.InnerText.Contains(Fyear))
                {
                    foreach (HtmlNode child in item.ChildNodes)
                    {
                        if (child.FirstChild != null)
                        {
                            HtmlNode _firstNode = child.FirstChild;
                            if (_firstNode.Attributes["href"] != null)
                            {
                                status_text = _firstNode.Attributes["href"].Value.Trim();
                                break;
                            }
                        }
                    }
                }
                if (status_text.Length > 0)
                    break;
            }


            if (status_text != "")
            {
                if (IsWWWLink)
                    RequestURL = "https://portal." + "incometaxindiaefiling.gov.in" + status_text;
                else
                    RequestURL = "https://" + "incometaxindiaefiling.gov.in" + status_text;

                webresponse(RequestURL, "GET", true, prevurl, cookies, Accept, UserAgent, ContentType, null);
                // Keeps this return page so str_pageoutput can be put back after the pop-up
                // request below replaces it.
                tempreq = str_pageoutput;
                _htmldoc.LoadHtml(str_pageoutput);

                // sessionId from the return page is sent as the ID in either follow-up URL.
                string requestid = _htmldoc.GetElementbyId("sessionId").Attributes["value"].Value;

                // aadhaarFlag "Y" leads to the Aadhaar OTP generation page; any other value leads
                // to the upload return pop-up.
                if (_htmldoc.GetElementbyId("aadhaarFlag").Attributes["value"].Value == "Y")
                {
                    if (IsWWWLink)
                        RequestURL = "https://portal." + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/GenerateAadhaarOTPEverifyReturn.html?ID=" + requestid;
                    else
                        RequestURL = "https://" + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/GenerateAadhaarOTPEverifyReturn.html?ID=" + requestid;


                }
                else
                {
                    if (IsWWWLink)
                        RequestURL = "https://portal." + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/UploadReturnPopUp.html?ID=" + requestid;
                    else
                        RequestURL = "https://" + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/UploadReturnPopUp.html?ID=" + requestid;


                }

                webresponse(RequestURL, "GET", true, prevurl, cookies, Accept, UserAgent, ContentType, null);
                if (str_pageoutput.Contains("Your PAN is not linked to your Aadhaar."))
                {
                    status = ("Your PAN is not linked to your Aadhaar." + "\n" + "Kindly use link Aadhaar option to Link Aadhaar.");
                }
                else
                {
                    _htmldoc.LoadHtml(str_pageoutput);
                    if (_htmldoc.DocumentNode.InnerText.Contains("Mobile not verified with UIDAI."))
                    {
                        status = ("Mobile not verified with UIDAI. Please update Mobile number with UIDAI.");
                    }
                    else if (_htmldoc.DocumentNode.InnerText.Contains("Aadhaar OTP request sent to UIDAI. You will be receiving OTP from UIDAI shortly to the mobile number registered with Aadhaar"))
                    {

                        status = "Aadhaar OTP has been generated successfully and sent to your Mobile Number registered with Aadhaar.";
                        result = true;
                    }

                }
                // Restores the return page, so later calls and the copy back into DITOperation see
                // that page instead of the pop-up or OTP reply.
                str_pageoutput = tempreq;
            }
            else
            {
                // No row matching Fyear yields this message with false.
                status = "Return not Filed for A.Y. " + Fyear;
            }

        }
        catch (Exception ex)
        {
            status = ex.Message;
        }
        return result;
    }

    /// <summary>
    /// Follows the first TaxMismatchLink on the current page and checks that the listed assessment
    /// years include ASYear. It then posts the detail request and returns the staticContentsUrl
    /// content, without script and input tags, with true. A missing link makes _aNodes null and the
    /// Count check throws into the catch, giving false with the exception message.
    /// </summary>
    public bool TaxCreditMissMatch(string PAN, string ASYear, out string _Result)
    {
        bool result = false;
        string RequestURL = string.Empty;
        string postdata = string.Empty;
        string requestID = string.Empty;
        _Result = string.Empty;
        try
        {
            HtmlDocument _htmldoc = new HtmlDocument();
            _htmldoc.LoadHtml(str_pageoutput);

            HtmlNodeCollection _aNodes = _htmldoc.DocumentNode.SelectNodes("//a[contains(@href,'/e-Filing/MyAccount/TaxMismatchLink.html?ID=')]");

            if (_aNodes.Count > 0)
            {
                if (IsWWWLink)
                    RequestURL = "https://portal." + "incometaxindiaefiling.gov.in" + _aNodes[0].Attributes["href"].Value;
                else
                    RequestURL = "https://" + "incometaxindiaefiling.gov.in" + _aNodes[0].Attributes["href"].Value;

                webresponse(RequestURL, "GET", true, prevurl, cookies, Accept, UserAgent, ContentType, null);

                //Tax Credit Mismatch Detail page
                _Result = getTagValueByID("TaxMismatchDtls_asYear", TagType.Tags);

                // A substring test, so an ASYear of "2019" also matches a listing that contains
                // "20190" or "2019-20".
                if (_Result.Contains(ASYear))
                {
                    _Result = string.Empty;

                    int i = 1;
                    // The POST is tried up to three times, with a one-second pause after each
                    // of the first two failed attempts. After the third failure the error is
                    // rethrown and its message becomes _Result.
                    do
                    {
                        try
                        {
                            // requestId is read again on every attempt from the page in
                            // str_pageoutput, which is the mismatch page unless a failed attempt
                            // changed it.
                            requestID = getTagValueByID("TaxMismatchDtls_requestId", TagType.Controls);
                            if (IsWWWLink)
                                RequestURL = "https://portal." + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/TaxMismatchDtls.html";
                            else
                                RequestURL = "https://" + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/TaxMismatchDtls.html";

                            postdata = "requestId=" + requestID + "&panNo=" + PAN + "&asYear=" + ASYear + "&captchaCode=123456";
                            webresponse(RequestURL, "POST", true, prevurl, cookies, Accept, UserAgent, ContentType, postdata);
                            break;

                        }
                        catch
                        {
                            if (i >= 3)
                                throw;
                            System.Threading.Thread.Sleep(1000);
                        }
                        i++;
                    }

                    while (i <= 3);

                    //Tax Credit Mismatch Result
                    _Result = getTagValueByID("staticContentsUrl", TagType.Tags);
                    RemoveTag("script", ref _Result);
                    RemoveTag("input", ref _Result);


                    // Reached only after a POST completes, because the third failure rethrows to
                    // the outer catch.
                    result = true;
                }
                else
                {
                    // Builds the year range by adding one. For example, "2019" gives "A.Y.
                    // 2019-2020". A non-numeric ASYear makes int.Parse throw, and the catch
                    // returns its message instead.
                    _Result = "There is not found any Tax Credit Mismatch Detail for A.Y. " + ASYear + "-" + (int.Parse(ASYear) + 1);
                }

            }


        }
        catch (Exception ex)
        {
            _Result = ex.Message;
        }
        return result;
    }

    /// <summary>
    /// Opens the first ViewReturnsForms link, reads its requestId and posts a rectification status
    /// view for PAN. The bodyContent section comes back with true unless the reply says no
    /// rectification records exist, which gives false with a fixed message.
    /// </summary>
    public bool RactificationStatus(string PAN, out string Status)
    {
        bool result = false;
        string RequestURL = string.Empty;
        string postdata = string.Empty;
        string requestID = string.Empty;
        Status = string.Empty;
        try
        {
            HtmlDocument _htmldoc = new HtmlDocument();
            _htmldoc.LoadHtml(str_pageoutput);

            HtmlNodeCollection _aNodes = _htmldoc.DocumentNode.SelectNodes("//a[contains(@href,'/e-Filing/MyAccount/ViewReturnsFormsLink.html?ID=')]");

            // SelectNodes returns null when there is no link. The Count access then throws, and
            // the catch below returns false with the exception message as Status.
            if (_aNodes.Count > 0)
            {
                if (IsWWWLink)
                    RequestURL = "https://portal." + "incometaxindiaefiling.gov.in" + _aNodes[0].Attributes["href"].Value;
                else
                    RequestURL = "https://" + "incometaxindiaefiling.gov.in" + _aNodes[0].Attributes["href"].Value;

                webresponse(RequestURL, "GET", true, prevurl, cookies, Accept, UserAgent, ContentType, null);

                // The requestId must come from the page loaded by the GET just above; posting
                // without that fetch would send a stale or empty id.
                requestID = getTagValueByID("requestId", TagType.Controls);
                if (IsWWWLink)
                    RequestURL = "https://portal." + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/ViewReturnsFormsPage.html";
                else
                    RequestURL = "https://" + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/ViewReturnsFormsPage.html";

                postdata = "requestId=" + requestID + "&panNo=" + PAN + "&dropkey=RectificationStatusVR";
                webresponse(RequestURL, "POST", true, prevurl, cookies, Accept, UserAgent, ContentType, postdata);

                if (str_pageoutput.Contains("No Rectification records found"))
                {
                    Status = "No Rectification records found.";
                }
                else
                {
                    Status = getTagValueByID("bodyContent", TagType.Tags);
                    result = true;
                }
            }

        }
        catch (Exception ex)
        {
            Status = ex.Message;
        }
        return result;
    }

    /// <summary>
    /// Requests an intimation order in three steps, each using the requestId from the page returned
    /// by the step before. It opens the service request link, posts a service request for PAN, then
    /// posts the intimation request with year, category, sub-category and CPC reference. True with
    /// the bodyContent section is returned on a success or no-order-exists reply.
    /// </summary>
    public bool Intimation_143_154(string PAN, string AsYear, string Category, string SubCategory, string CPCValue, out string Status)
    {
        bool result = false;
        string RequestURL = string.Empty;
        string postdata = string.Empty;
        string requestID = string.Empty;
        Status = string.Empty;
        try
        {
            HtmlDocument _htmldoc = new HtmlDocument();
            _htmldoc.LoadHtml(str_pageoutput);

            HtmlNodeCollection _aNodes = _htmldoc.DocumentNode.SelectNodes("//a[contains(@href,'/e-Filing/MyAccount/ServiceRequestTypeLink.html?ID=')]");

            // When no ServiceRequestType link exists, _aNodes is null and this Count access
            // throws; the catch returns false with the exception message.
            if (_aNodes.Count > 0)
            {
                if (IsWWWLink)
                    RequestURL = "https://portal." + "incometaxindiaefiling.gov.in" + _aNodes[0].Attributes["href"].Value;
                else
                    RequestURL = "https://" + "incometaxindiaefiling.gov.in" + _aNodes[0].Attributes["href"].Value;

                webresponse(RequestURL, "GET", true, prevurl, cookies, Accept, UserAgent, ContentType, null);

                // As in EVerify_Aadhaar_Status, a page without requestId is fetched once more
                // before the id is read.
                if (!str_pageoutput.Contains("requestId"))
                {
                    webresponse(RequestURL, "GET", true, prevurl, cookies, Accept, UserAgent, ContentType, null);
                }

                requestID = getTagValueByID("requestId", TagType.Controls);
                if (IsWWWLink)
                    RequestURL = "https://portal." + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/ServiceRequestHomePage.html";
                else
                    RequestURL = "https://" + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/ServiceRequestHomePage.html";

                postdata = "requestId=" + requestID + "&requestType=NR&serviceCategory1=2&serviceCategory=-1&panNo=" + PAN;
                webresponse(RequestURL, "POST", true, prevurl, cookies, Accept, UserAgent, ContentType, postdata);

                // This id comes from the service request reply and differs from the one read
                // before the previous POST; reusing the earlier id would break the order the pages
                // require.
                requestID = getTagValueByID("IntimationRequest_requestId", TagType.Controls);

                if (IsWWWLink)
                    RequestURL = "https://portal." + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/IntimationRequest.html";
                else
                    RequestURL = "https://" + "incometaxindiaefiling.gov.in/e-Filing/MyAccount/IntimationRequest.html";

                postdata = "requestId=" + requestID + "&panNo=" + PAN + "&intimationRequestType=1&assessmentYear=" + AsYear + "&category=" + Category + "&subCategory=" + SubCategory + "&cpcRefNum=" + CPCValue;
                webresponse(RequestURL, "POST", true, prevurl, cookies, Accept, UserAgent, ContentType, postdata);

                // "No Intimation order exists for the Assessment Year" counts as a successful
                // answer, so true means the portal answered, not that an order was found.
                if (str_pageoutput.Contains("Success") || str_pageoutput.Contains("No Intimation order exists for the Assessment Year"))
                {
                    Status = getTagValueByID("bodyContent", TagType.Tags);
                    result = true;
                }
                else
                {
                    // Any other reply is reduced to this generic message and false; the page text
                    // is not returned.
                    Status = "There is some error occurred.";
                }
            }


        }
        catch (Exception ex)
        {
            Status = ex.Message;
        }
        return result;
    }




}
}
