namespace tdscpcutility
{
    using System;
    using System.Linq;
    using System.Text;
    using System.Windows.Forms;
    using System.Net;
    using System.IO;
    using System.Data;
    using HtmlAgilityPack;
    using System.Data.OleDb;
    using System.Data.Odbc;
    using App.Resources;

    public class frm_ITDcaptchaforReceipt : Form
    {
        private CookieContainer cookies;
        private HttpWebRequest req;
        private HttpWebResponse hwrResponse;
        string ViewState;
        string sourcepage;
        StreamReader sr;
        string eventvalidation;
        string eventvalidationpost;
        string rofpost;
        string viewstatedecodedpost;
        string viewstate;
        byte[] viewstatedecoded;
        string vsgpost;
        public Stream CaptchaStream;
        Stream objCaptchaStream = null;
        string str_uid;
        string str_pwd;
        private System.ComponentModel.IContainer components = null;
        internal System.Windows.Forms.Label lblHeader;
        internal System.Windows.Forms.PictureBox picHeaderImage;
        internal System.Windows.Forms.Label lblSecondHeader;
        internal System.Windows.Forms.PictureBox picSecondImage;
        internal System.Windows.Forms.Label lblInputLabel;
        internal System.Windows.Forms.TextBox txtUserId;
        internal System.Windows.Forms.Button btnClear;
        internal System.Windows.Forms.Button btnClose;
        internal System.Windows.Forms.GroupBox grpLogin;
        private System.Windows.Forms.GroupBox grpCaptcha;
        internal System.Windows.Forms.Button btnLogin;
        internal System.Windows.Forms.TextBox txtCaptcha;
        internal System.Windows.Forms.Label lblCaptchaCaption;
        internal System.Windows.Forms.Label lblCaptchaLabel;
        private System.Windows.Forms.PictureBox pic_captcha;
        string useragent = "Mozilla/5.0 (Windows NT 6.1; WOW64; rv:45.0) Gecko/20100101 Firefox/45.0";
        string strFile = "";
        string referer = "";
        string strhtml = "";
        public DataTable TdsRecords=new DataTable();
        DataSet ds = new DataSet();
        bool blnOdbc = AppSettings.odbcEnabled;
        public frm_ITDcaptchaforReceipt()
        {
            InitializeComponent();
        }
        public System.Drawing.Image Getcaptcha()
        {
            System.Drawing.Image img = null;
            string str_proxy = "";        //Proxy Management System Proxy Server
            int int_proxyport = 8080;      //Proxy Port number
            string proxy_userid = "";          //Proxy Management System Proxy User Name
            string proxy_password = "";      //Proxy Management System Proxy Password
            string domain = "";   //Proxy Management System Domain Name
            WebProxy proxyObject = null;
            OnlineChallan.getproxySetting(Application.StartupPath, ref str_proxy, ref int_proxyport, ref proxy_userid, ref proxy_password);
            if (str_proxy.Trim().Length > 0)
            {
                proxyObject = new WebProxy((str_proxy.ToLower().StartsWith("http://") ? "" : "http://") + str_proxy + (int_proxyport > 0 ? ":" + int_proxyport.ToString() : ""), true);
                if (proxy_userid != "")
                {
                    if (proxy_password != "")
                    {
                        ICredentials credentials = new NetworkCredential(proxy_userid, proxy_password, domain);
                        proxyObject.UseDefaultCredentials = false;
                        proxyObject.Credentials = credentials;
                    }
                    else
                    {
                        proxyObject.Credentials = CredentialCache.DefaultCredentials;
                    }
                }
                else
                {
                    proxyObject.Credentials = CredentialCache.DefaultCredentials;
                }
            }
            try
            
            {
                cookies = new CookieContainer();
                req = (HttpWebRequest)HttpWebRequest.Create("https://tin.tin.nsdl.com/tds-tracesportal/CaptchaforTracesWebsite.do");
                if (str_proxy.Trim().Length > 0)
                {
                    req.Proxy = proxyObject;
                }
                req.AllowAutoRedirect = false;
                req.Timeout = 50000;
                req.CookieContainer = cookies;
                hwrResponse = (HttpWebResponse)req.GetResponse();
                StreamReader sr = new StreamReader(hwrResponse.GetResponseStream(), System.Text.Encoding.UTF8);
                ViewState = sr.ReadToEnd();
                sr.Close();
                req = (HttpWebRequest)WebRequest.Create("https://tin.tin.nsdl.com/tds-tracesportal/simpleCaptchaForTracesImage.jpg");
                if (str_proxy.Trim().Length > 0)
                {
                    req.Proxy = proxyObject;
                }
                req.AllowAutoRedirect = false;
                req.Timeout = 50000;
                req.CookieContainer = cookies;
                hwrResponse = (HttpWebResponse)req.GetResponse();

                img = System.Drawing.Image.FromStream(hwrResponse.GetResponseStream());
                pic_captcha.Image = img;

                return img;
            }
            catch (Exception ex)
            {
                MessageBox.Show("Unable to Load Captcha Image Correctly. Please Click Button Retry TAN Captcha \n" + ex.Message, "Communication Error");
            }
            return img;
        }
        private void frm_ITDcaptchaforReceipt_Load(object sender, EventArgs e)
        {
            Getcaptcha();
        }

        public bool SignIn(string UserID, string Password,string dob, string captcha, out string sStatus)
        {
            dob = dob.Replace("/", "-");
            string hidden_postdata = null;
            string postdata = null;
            string sourcepage="";
            int retry = 0;
            sStatus = "";
            bool BReturn = false;
            if (string.IsNullOrEmpty(UserID))
            {
                sStatus = "UserID is not provided";
                return false;
            }

            if (string.IsNullOrEmpty(Password))
            {
                sStatus = "Password is not provided";
                return false;
            }
            while (true)
            {
                string str_pageddd = ViewState;
                try
                {
                    
                    
                    string gdgg = hiddefield(str_pageddd);
                    postdata = "__EVENTTARGET=&__EVENTARGUMENT=&" + gdgg + 
                        "&userId=" + UserID + 
                        "&pass=" + (Uri.EscapeDataString(Password))  + 
                    "&dob=" + dob + "&" + gdgg +"&captchaValue=" +captcha;        //Create post data as shown in the header above.
                    if (hwrResponse.Cookies.Count > 0)
                    {
                        sourcepage = hwrResponse.Cookies[0].ToString(); // important for scraping data from below page.
                        sourcepage = "?JSESSIONID=" + sourcepage;
                    }
                    else
                    {
                        sourcepage = "?JSESSIONID=";
                    }
                   
                    str_pageddd = webresponse(sourcepage, "POST", true, ("https://tin.tin.nsdl.com/tds-tracesportal/CaptchaforTracesWebsite.do"), cookies, ResourceLoader2.oy(20320), useragent, "application/x-www-form-urlencoded", postdata);
                    if (str_pageddd.Contains("authenticationFailForm"))
                    {
                        HtmlAgilityPack.HtmlDocument dv = new HtmlAgilityPack.HtmlDocument();
                        dv.LoadHtml(str_pageddd);
                        
                        string jhjb = dv.GetElementbyId("cption").Attributes[ResourceLoader.lt(5348)].Value;
                        postdata = hiddefield(str_pageddd) + "&captcha=";
                        sourcepage = "https://tin.tin.nsdl.com/tds-tracesportal/authenticationFailTraces.do";
                        str_pageddd = webresponse(sourcepage, "POST", true, referer, cookies, "*/*", null, "application/x-www-form-urlencoded", postdata);
                    }
                    
                    geterror(str_pageddd,out sStatus);
                    if (sStatus.Contains("Please Enter Correct Text present on Captcha Image."))
                    {
                        return false;
                    }
                    if (sStatus.Contains("Password does not match. Please Enter Correct Password."))
                    {
                        return false;
                    }
                    if(str_pageddd.IndexOf("TDS24QPendingSearch")!=-1 )
                    {
                        sStatus = "You have logged in Successfully";
                        return false;
                    }
                    if (str_pageddd.IndexOf("viewTaxChallanPan") != -1)
                    {
                        sStatus = "Your Password Has Expired. Please Change Your Password";
                        return false;
                    }
                    HtmlAgilityPack.HtmlDocument d = new HtmlAgilityPack.HtmlDocument();
                    d.LoadHtml(str_pageddd);
                    HtmlAgilityPack.HtmlNode di = d.GetElementbyId("errorForLogin");
                    if (di.InnerText.Contains("Please Enter Correct Password"))
                    {
                        sStatus = "Please Enter Correct Password";
                        return false;
                    }
                    if (di.InnerText.Contains("Password does not match"))
                    {
                        sStatus = "Password does not match. Please Enter Correct Password.";
                        return false;
                    }
                    HtmlAgilityPack.HtmlNodeCollection dkd = d.DocumentNode.SelectNodes("//div[@class='recstatus']"); //<div class="recstatus"
                    if (dkd != null)
                    { 
                   if (dkd.Count > 0){

                        foreach (HtmlAgilityPack.HtmlNode node in dkd)
                       {
                          sStatus = sStatus + node.InnerText.Trim() + System.Environment.NewLine;
                       }
                            return false;
                         }
                    }

                    BReturn = true;
                    break;
                 


                }
                catch
                {
                    if (retry < 2)
                        retry += 1;
                    else
                        break;
                }
            }
            return BReturn;
        }
        public string webresponse(string URL, string Method, bool KeepAlive, string Referer, CookieContainer CC, string Accept, string UserAgent, string ContentType, string PostData, params string[] Header)
        {
           
            string str_proxy = "";        //Proxy Management System Proxy Server
            int int_proxyport = 8080;      //Proxy Port number
            string proxy_userid = "";          //Proxy Management System Proxy User Name
            string proxy_password = "";      //Proxy Management System Proxy Password
            string domain = "";   //Proxy Management System Domain Name
            WebProxy proxyObject = null;
            OnlineChallan.getproxySetting(Application.StartupPath, ref str_proxy, ref int_proxyport, ref proxy_userid, ref proxy_password);
            if (str_proxy.Trim().Length > 0)
            {
                proxyObject = new WebProxy((str_proxy.ToLower().StartsWith("http://") ? "" : "http://") + str_proxy + (int_proxyport > 0 ? ":" + int_proxyport.ToString() : ""), true);
                if (proxy_userid != "")
                {
                    if (proxy_password != "")
                    {
                        ICredentials credentials = new NetworkCredential(proxy_userid, proxy_password, domain);
                        proxyObject.UseDefaultCredentials = false;
                        proxyObject.Credentials = credentials;
                    }
                    else
                    {
                        proxyObject.Credentials = CredentialCache.DefaultCredentials;
                    }
                }
                else
                {
                    proxyObject.Credentials = CredentialCache.DefaultCredentials;
                }
            }
           
            req = (HttpWebRequest)WebRequest.Create(URL);
            if (str_proxy.Trim().Length > 0)
            {
                req.Proxy = proxyObject;
            }
            req.KeepAlive = KeepAlive;
            if (!string.IsNullOrEmpty(Method)) req.Method = Method;
            if (!string.IsNullOrEmpty(Referer)) req.Referer = Referer;
            if (CC != null) req.CookieContainer = CC;
            if (!string.IsNullOrEmpty(Accept)) req.Accept = Accept;
            if (!string.IsNullOrEmpty(UserAgent)) req.UserAgent = UserAgent;
            if (!string.IsNullOrEmpty(ContentType)) req.ContentType = ContentType;
            for (int i = 0; i < Header.Length; i += 2)
            {
                req.Headers.Add(Header[i], Header[i + 1]);
            }
            if (!string.IsNullOrEmpty(PostData))
            {
                using (Stream PostStream = req.GetRequestStream())
                {
                    byte[] byteArray = Encoding.ASCII.GetBytes(PostData);
                    PostStream.Write(byteArray, 0, byteArray.Length);
                    PostStream.Close();
                }
            }
            hwrResponse = (HttpWebResponse)req.GetResponse();
            string strReturn = null;
            referer = hwrResponse.ResponseUri.ToString();
            if (objCaptchaStream != null)
                objCaptchaStream.Close();
            objCaptchaStream = hwrResponse.GetResponseStream();
            using (StreamReader sr = new StreamReader(objCaptchaStream))
            {
                strReturn = sr.ReadToEnd();
                sr.Close();
                sr.Dispose();
            }
            referer = hwrResponse.ResponseUri.AbsoluteUri;
            strhtml = strReturn;
            return strReturn;
        }
        private string hiddefield(string responseHtml)
        {
            HtmlAgilityPack.HtmlDocument d = new HtmlAgilityPack.HtmlDocument();
            d.LoadHtml(responseHtml);
            return d.GetElementbyId("DDSDataForm").Attributes["value"].Value;
        }
        private DataTable htmltable(string strhtml)
        {
            DataTable dt1 = new DataTable();
            strhtml = strhtml.Replace("<DIV","<tr").Replace("</DIV>","</tr>");

            HtmlAgilityPack.HtmlDocument dd = new HtmlAgilityPack.HtmlDocument();
            dd.LoadHtml(strhtml);
            
            int col = 0;
            DataRow row=null;
            foreach(HtmlAgilityPack.HtmlNode rows in dd.DocumentNode.SelectNodes("//tr"))
            {
                if (rows.InnerText.Trim() != "")
                {
                    int j = 0;
                    row = dt1.NewRow();
                    if (rows.SelectNodes("//div") != null)
                    {
                        foreach (HtmlAgilityPack.HtmlNode node in rows.SelectNodes("//div"))
                        {
                            if (col == 0)
                            {
                                DataColumn dc = dt1.Columns.Add(node.InnerText.Trim(), typeof(System.String));
                            }
                            else
                            {
                                if (j < ResourceLoader.lt(5460))
                                {
                                    row[j] = node.InnerText.Trim().Replace("&nbsp;", "");
                                    j = j + 1;
                                }
                            }
                        }
                        if (col > 0)
                        {
                            dt1.Rows.Add(row);
                        }
                        col = col + 1;
                     }   
                }
            }
            return dt1; 
        }
        public string DownloadTds()
        {
            try
            {
                DataColumn deductorTAN = new DataColumn("deductorTAN", System.Type.GetType("System.String"));
                DataColumn deductorname = new DataColumn("deductorname", System.Type.GetType("System.String"));
                DataColumn dOC = new DataColumn("DOC", System.Type.GetType("System.String"));
                DataColumn exists = new DataColumn("exists", System.Type.GetType("System.String"));
                DataColumn registered = new DataColumn("registered", System.Type.GetType("System.String"));

                TdsRecords.Columns.Add(deductorTAN);
                TdsRecords.Columns.Add(deductorname);
                TdsRecords.Columns.Add(dOC);
                TdsRecords.Columns.Add(exists);
                TdsRecords.Columns.Add(registered);
               

                HtmlAgilityPack.HtmlDocument d = new HtmlAgilityPack.HtmlDocument();

                d.LoadHtml(strhtml);
               
                 string Accept = "*/*";
                try
                {
                    if (hwrResponse.ResponseUri.ToString().Contains("captcha"))
                    {
                        sourcepage = ResourceLoader2.oy(22162);

                        webresponse(sourcepage, "GET", true, referer, cookies, Accept, useragent, "application/x-www-form-urlencoded", "");

                    }
                    string sdgfd = d.GetElementbyId("tokenForRestrictAction").Attributes["value"].Value;
                    if (sdgfd != null)
                    {
                        sourcepage = "https://tin.tin.nsdl.com/tds-tracesportal/tokenrestrictaction.do" + sdgfd;

                        webresponse(sourcepage, "GET", true, referer, cookies, Accept, useragent, "application/x-www-form-urlencoded", "");
                    }

                }
                catch (Exception de)
                {

                }
                vsgpost = getbetween(strhtml, ResourceLoader2.oy(22526), ResourceLoader2.oy(22627));
                sourcepage = ResourceLoader2.oy(22632) + vsgpost;
                webresponse(sourcepage, "GET", true, referer, cookies, Accept, useragent, "application/x-www-form-urlencoded", "");
                vsgpost = getbetween(strhtml, ResourceLoader2.oy(22526), ResourceLoader2.oy(22627));

                for (int i = ResourceLoader.lt(5500); i <= ResourceLoader.lt(5800); i += ResourceLoader.lt(5796))
                {
                    
                    string occurrence = "";
                    string quarter = get(i);
                    if (AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22804))
                    {
                        string[] period = AppSettings.periodCode.Split("/".ToCharArray());
                        occurrence = (Convert.ToInt32(period[ResourceLoader.lt(5504)]) - ResourceLoader.lt(5508)).ToString()
                            + (Convert.ToInt32(period[ResourceLoader.lt(5512)]) - ResourceLoader.lt(5516)).ToString().Substring(ResourceLoader.lt(5520));
                    }
                    else if (AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22809))
                    {
                        string[] period = AppSettings.periodCode.Split("/".ToCharArray());
                        if (i >= ResourceLoader.lt(5524))
                            occurrence = (Convert.ToInt32(period[ResourceLoader.lt(5528)]) - ResourceLoader.lt(5532)).ToString()
                                + (Convert.ToInt32(period[ResourceLoader.lt(5536)]) - ResourceLoader.lt(5540)).ToString().Substring(ResourceLoader.lt(5544));
                        else
                            occurrence = period[ResourceLoader.lt(5548)] + period[ResourceLoader.lt(5552)].Substring(ResourceLoader.lt(5556));
                    }
                    else if (AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22814))
                    {
                        string[] period = AppSettings.periodCode.Split("/".ToCharArray());
                        if (i >= ResourceLoader.lt(5560))
                            occurrence = (Convert.ToInt32(period[ResourceLoader.lt(5564)]) - ResourceLoader.lt(5568)).ToString()
                                + (Convert.ToInt32(period[ResourceLoader.lt(5572)]) - ResourceLoader.lt(5576)).ToString().Substring(ResourceLoader.lt(5580));
                        else
                            occurrence = period[ResourceLoader.lt(5584)] + period[ResourceLoader.lt(5588)].Substring(ResourceLoader.lt(5592));
                    }
                    else if (AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22819))
                    {
                        string[] period = AppSettings.periodCode.Split("/".ToCharArray());
                        if (i >= ResourceLoader.lt(5596))
                            occurrence = (Convert.ToInt32(period[ResourceLoader.lt(5600)]) - ResourceLoader.lt(5604)).ToString()
                                + (Convert.ToInt32(period[ResourceLoader.lt(5608)]) - ResourceLoader.lt(5612)).ToString().Substring(ResourceLoader.lt(5616));
                        else
                            occurrence = period[ResourceLoader.lt(5620)] + period[ResourceLoader.lt(5624)].Substring(ResourceLoader.lt(5628));
                    }

                    sourcepage = ResourceLoader2.oy(22824);
                    string str_postdata = ResourceLoader2.oy(22980) + vsgpost + ResourceLoader2.oy(22987) + str_uid
                        + ResourceLoader2.oy(23008) + occurrence + ResourceLoader2.oy(23053) + AppSettings.selectedRegion
                        + ResourceLoader2.oy(23104) + quarter.ToUpper() + ResourceLoader2.oy(23151);

                    webresponse(sourcepage, "POST", true, referer, cookies, Accept, useragent, "application/x-www-form-urlencoded", str_postdata);
                    d.LoadHtml(strhtml);

                    HtmlAgilityPack.HtmlNodeCollection requestnodes = d.GetElementbyId("errorForLogin").SelectNodes(ResourceLoader2.oy(23377));
                    string requestid = "";
                    foreach (HtmlAgilityPack.HtmlNode node in requestnodes)
                    {
                        if (node.Attributes[ResourceLoader2.oy(5190)] != null)
                        {
                            if (node.Attributes[ResourceLoader2.oy(5190)].Value.StartsWith(ResourceLoader2.oy(23384)))
                            {
                                requestid = node.InnerText;
                            }
                        }
                    }
                    vsgpost = getbetween(strhtml, ResourceLoader2.oy(22526), ResourceLoader2.oy(22627));
                    sourcepage = ResourceLoader2.oy(23433) + vsgpost + ResourceLoader2.oy(23611) + requestid;
                    webresponse(sourcepage, "GET", true, referer, cookies, Accept, useragent, "application/x-www-form-urlencoded", "");
                    d.LoadHtml(strhtml);

                    HtmlAgilityPack.HtmlNodeCollection gfhggg = d.DocumentNode.SelectNodes("//div[@class='recstatus']");
                    DataSet dsReport = new DataSet();
                    foreach (HtmlAgilityPack.HtmlNode node in gfhggg)
                    {
                        DataTable ghj = htmltable(node.OuterHtml);
                        dsReport.Tables.Add(ghj);
  
                    }
                   
                    if(dsReport.Tables.Count >0){
/*** Stored the Output XML Values in a File Location**/
                            if (!System.IO.Directory.Exists(System.Windows.Forms.Application.StartupPath + "\\OutputXML"))
                            {
                                DirectoryInfo di = System.IO.Directory.CreateDirectory(System.Windows.Forms.Application.StartupPath + "\\OutputXML");
                            }
                            if (AppSettings.selectedRegion.ToUpper() == "27Q")
                            {
                                if (File.Exists(Application.StartupPath + "\\OutputXML\\CPC_ITD_27Q_Receipt_Details.xml"))
                                {
                                    System.IO.File.Delete(Application.StartupPath + "\\OutputXML\\CPC_ITD_27Q_Receipt_Details.xml");
                                    StreamWriter sw = new StreamWriter(Application.StartupPath + "\\OutputXML\\CPC_ITD_27Q_Receipt_Details.xml", true);
                                    sw.Write(dsReport.Tables[1].Rows[1]["XML"].ToString());
                                    sw.Close();
                                    sw.Dispose();
                                }
                                else
                                {
                                    StreamWriter sw = new StreamWriter(Application.StartupPath + "\\OutputXML\\CPC_ITD_27Q_Receipt_Details.xml", false);
                                    sw.Write(dsReport.Tables[1].Rows[1]["XML"].ToString());
                                    sw.Close();
                                    sw.Dispose();
                                }
                            }
                            if (AppSettings.selectedRegion.ToUpper() == "24Q")
                            {
                                if (File.Exists(Application.StartupPath + "\\OutputXML\\CPC_ITD_24Q_Receipt_Details.xml"))
                                {
                                    System.IO.File.Delete(Application.StartupPath + "\\OutputXML\\CPC_ITD_24Q_Receipt_Details.xml");
                                    StreamWriter sw = new StreamWriter(Application.StartupPath + "\\OutputXML\\CPC_ITD_24Q_Receipt_Details.xml", true);
                                    sw.Write(dsReport.Tables[1].Rows[1]["XML"].ToString());
                                    sw.Close();
                                    sw.Dispose();
                                }
                                else
                                {
                                    StreamWriter sw = new StreamWriter(Application.StartupPath + "\\OutputXML\\CPC_ITD_24Q_Receipt_Details.xml", false);
                                    sw.Write(dsReport.Tables[1].Rows[1]["XML"].ToString());
                                    sw.Close();
                                    sw.Dispose();
                                }
                            }
                            if (AppSettings.selectedRegion.ToUpper() == "26Q")
                            {
                                if (File.Exists(Application.StartupPath + "\\OutputXML\\CPC_ITD_26Q_Receipt_Details.xml"))
                                {
                                    System.IO.File.Delete(Application.StartupPath + "\\OutputXML\\CPC_ITD_26Q_Receipt_Details.xml");
                                    StreamWriter sw = new StreamWriter(Application.StartupPath + "\\OutputXML\\CPC_ITD_26Q_Receipt_Details.xml", true);
                                    sw.Write(dsReport.Tables[1].Rows[1]["XML"].ToString());
                                    sw.Close();
                                    sw.Dispose();
                                }
                                else
                                {
                                    StreamWriter sw = new StreamWriter(Application.StartupPath + "\\OutputXML\\CPC_ITD_26Q_Receipt_Details.xml", false);
                                    sw.Write(dsReport.Tables[1].Rows[1]["XML"].ToString());
                                    sw.Close();
                                    sw.Dispose();
                                }
                            }
                            if (AppSettings.selectedRegion.ToUpper() == "27EQ")
                            {
                                if (File.Exists(Application.StartupPath + "\\OutputXML\\CPC_ITD_27EQ_Receipt_Details.xml"))
                                {
                                    System.IO.File.Delete(Application.StartupPath + "\\OutputXML\\CPC_ITD_27EQ_Receipt_Details.xml");
                                    StreamWriter sw = new StreamWriter(Application.StartupPath + "\\OutputXML\\CPC_ITD_27EQ_Receipt_Details.xml", true);
                                    sw.Write(dsReport.Tables[1].Rows[1]["XML"].ToString());
                                    sw.Close();
                                    sw.Dispose();
                                }
                                else
                                {
                                    StreamWriter sw = new StreamWriter(Application.StartupPath + "\\OutputXML\\CPC_ITD_27EQ_Receipt_Details.xml", false);
                                    sw.Write(dsReport.Tables[1].Rows[1]["XML"].ToString());
                                    sw.Close();
                                    sw.Dispose();
                                }
                            }
                            break;
                    }
                }
                sourcepage = "";
            }
            catch (Exception ex)
            {
            }
            return "";
        }

        private string get(int queryvalue)
        {
            string strqueryvalue = "";
            if (queryvalue == ResourceLoader.lt(5804) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22804))
                strqueryvalue = ResourceLoader2.oy(22819);
            else if (queryvalue == ResourceLoader.lt(5808) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22809))
                strqueryvalue = ResourceLoader2.oy(22804);
            else if (queryvalue == ResourceLoader.lt(5812) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22814))
                strqueryvalue = ResourceLoader2.oy(22809);
            else if (queryvalue == ResourceLoader.lt(5816) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22819))
                strqueryvalue = ResourceLoader2.oy(22814);

            if (queryvalue == ResourceLoader.lt(5820) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22804))
                strqueryvalue = ResourceLoader2.oy(22814);
            else if (queryvalue == ResourceLoader.lt(5824) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22809))
                strqueryvalue = ResourceLoader2.oy(22819);
            else if (queryvalue == ResourceLoader.lt(5828) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22814))
                strqueryvalue = ResourceLoader2.oy(22804);
            else if (queryvalue == ResourceLoader.lt(5832) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22819))
                strqueryvalue = ResourceLoader2.oy(22809);

            if (queryvalue == ResourceLoader.lt(5836) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22804))
                strqueryvalue = ResourceLoader2.oy(22809);
            else if (queryvalue == ResourceLoader.lt(5840) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22809))
                strqueryvalue = ResourceLoader2.oy(22814);
            else if (queryvalue == ResourceLoader.lt(5844) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22814))
                strqueryvalue = ResourceLoader2.oy(22819);
            else if (queryvalue == ResourceLoader.lt(5848) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22819))
                strqueryvalue = ResourceLoader2.oy(22804);

            if (queryvalue == ResourceLoader.lt(5852) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22804))
                strqueryvalue = ResourceLoader2.oy(22804);
            else if (queryvalue == ResourceLoader.lt(5856) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22809))
                strqueryvalue = ResourceLoader2.oy(22809);
            else if (queryvalue == ResourceLoader.lt(5860) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22814))
                strqueryvalue = ResourceLoader2.oy(22814);
            else if (queryvalue == ResourceLoader.lt(5864) && AppSettings.selectedYear.ToLower() == ResourceLoader2.oy(22819))
                strqueryvalue = ResourceLoader2.oy(22819);

            return strqueryvalue;
        }

        private string getbetween(string source, string startmarker, string endmarker)
        {
            string strvalue = "";
            try
            {
                int startindex = source.IndexOf(startmarker) + startmarker.Length;
                int endindex = source.IndexOf(endmarker, startindex);
                strvalue = source.Substring(startindex, endindex - startindex);
            }
            catch { }
            return strvalue;
        }

        public void geterror(string str_pageoutput, out string sStatusMessage)
        {
            string checktext1 = "Please Enter Correct Text present on Captcha Image.";
            sStatusMessage = "";
            string checktext = "Password does not match. Please Enter Correct Password.";
            try
            {
                if (str_pageoutput.IndexOf(checktext1) > -1)
                {
                    sStatusMessage = "Please Enter Correct Text present on Captcha Image.";
                }
            }
            catch { }
            try
            {
                if (str_pageoutput.IndexOf(checktext) > -1)
                {
                    sStatusMessage = "Password does not match. Please Enter Correct Password.";
                }
            }
            catch { }
        }
        public void LoadCredentials()
        {
            string payqueryString = Application.StartupPath + "\\Login_CPC\\" + AppSettings.dataFolder + ResourceLoader2.oy(11620);
            string strqry = "SELECT " + AppSettings.databaseServer + "," + AppSettings.databasePath + " From " + AppSettings.dataFolder + ResourceLoader2.oy(11756);
            string CONNECTION_STRING = "Provider=Microsoft.JET.OLEDB.4.0; Data Source=" + payqueryString + "";
            string strApp = "";

            #region QUERY BUILDER
            strApp = ResourceLoader2.oy(24269) + AppSettings.periodNumber;
            #endregion
            if (blnOdbc != true)
            {
                OleDbConnection cn = new OleDbConnection(CONNECTION_STRING);
                OleDbDataAdapter da = new OleDbDataAdapter(new OleDbCommand(strApp, cn));
                ds = new DataSet();
                int x = da.Fill(ds);
            }
            else
            {
                OdbcConnection Destination = new OdbcConnection(strqry);
                OdbcDataAdapter da = new OdbcDataAdapter(new OdbcCommand(strApp, Destination));
                ds = new DataSet();
                int x = da.Fill(ds);

            }

            if (ds.Tables[0].Rows.Count > 0)
            {
                str_uid = ds.Tables[0].Rows[0]["User Name"].ToString();
                str_pwd = ds.Tables[0].Rows[0]["Password"].ToString();
            }
            else
            {
                MessageBox.Show("No Data found for Login Details. Kindly Check Logon_Master and Setting Tab ");
            }
        }

        private void cmd_GetResponse_Click(object sender, EventArgs e)
        {
            btnLogin.Enabled = false;
            LoadCredentials();
            string statussss="";
            bool iii=SignIn(str_uid, str_pwd,"", txtCaptcha.Text, out statussss);
            if (statussss.Trim() == "")
            {
                string jghj=DownloadTds();
                Logout();
                System.Windows.Forms.Application.Exit();
            }
            else
            {
                MessageBox.Show(statussss);
                System.Windows.Forms.Application.Exit();
            }
        }
        public void Logout()
        {
           
            string strurl = hwrResponse.ResponseUri.ToString();
            string mgkh = ResourceLoader2.oy(24525) + strurl;
            strhtml = webresponse(mgkh, "GET", true, referer, cookies, ResourceLoader2.oy(24659), useragent, "application/x-www-form-urlencoded", null);
            referer = null;
            cookies = null;
            req = null;
            hwrResponse = null;
            strhtml = "";
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.lblHeader = new System.Windows.Forms.Label();
            this.picHeaderImage = new System.Windows.Forms.PictureBox();
            this.lblSecondHeader = new System.Windows.Forms.Label();
            this.picSecondImage = new System.Windows.Forms.PictureBox();
            this.lblInputLabel = new System.Windows.Forms.Label();
            this.txtUserId = new System.Windows.Forms.TextBox();
            this.btnClear = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.grpLogin = new System.Windows.Forms.GroupBox();
            this.grpCaptcha = new System.Windows.Forms.GroupBox();
            this.pic_captcha = new System.Windows.Forms.PictureBox();
            this.btnLogin = new System.Windows.Forms.Button();
            this.txtCaptcha = new System.Windows.Forms.TextBox();
            this.lblCaptchaCaption = new System.Windows.Forms.Label();
            this.lblCaptchaLabel = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.picHeaderImage)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picSecondImage)).BeginInit();
            this.grpLogin.SuspendLayout();
            this.grpCaptcha.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pic_captcha)).BeginInit();
            this.SuspendLayout();
            // 
            // lblHeader
            // 
            this.lblHeader.AutoSize = ResourceLoader.lt(5944) != 0;
            this.lblHeader.Font = new System.Drawing.Font(ResourceLoader2.oy(28), ResourceLoader.zp(5948), System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(ResourceLoader.lt(5960))));
            this.lblHeader.Location = new System.Drawing.Point(ResourceLoader.lt(5964), ResourceLoader.lt(5968));
            this.lblHeader.Name = ResourceLoader2.oy(25105);
            this.lblHeader.Size = new System.Drawing.Size(ResourceLoader.lt(5972), ResourceLoader.lt(5976));
            this.lblHeader.TabIndex = ResourceLoader.lt(5980);
            this.lblHeader.Text = ResourceLoader2.oy(25118);
            // 
            // picHeaderImage
            // 
            this.picHeaderImage.Location = new System.Drawing.Point(ResourceLoader.lt(5984), ResourceLoader.lt(5988));
            this.picHeaderImage.Name = ResourceLoader2.oy(25149);
            this.picHeaderImage.Size = new System.Drawing.Size(ResourceLoader.lt(5992), ResourceLoader.lt(5996));
            this.picHeaderImage.TabIndex = ResourceLoader.lt(6000);
            this.picHeaderImage.TabStop = ResourceLoader.lt(6004) != 0;
            // 
            // lblSecondHeader
            // 
            this.lblSecondHeader.AutoSize = ResourceLoader.lt(6008) != 0;
            this.lblSecondHeader.Font = new System.Drawing.Font(ResourceLoader2.oy(28), ResourceLoader.zp(6012), System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(ResourceLoader.lt(6024))));
            this.lblSecondHeader.Location = new System.Drawing.Point(ResourceLoader.lt(6028), ResourceLoader.lt(6032));
            this.lblSecondHeader.Name = ResourceLoader2.oy(25172);
            this.lblSecondHeader.Size = new System.Drawing.Size(ResourceLoader.lt(6036), ResourceLoader.lt(6040));
            this.lblSecondHeader.TabIndex = ResourceLoader.lt(6044);
            this.lblSecondHeader.Text = ResourceLoader2.oy(25185);
            // 
            // picSecondImage
            // 
            this.picSecondImage.Location = new System.Drawing.Point(ResourceLoader.lt(6048), ResourceLoader.lt(6052));
            this.picSecondImage.Name = ResourceLoader2.oy(25214);
            this.picSecondImage.Size = new System.Drawing.Size(ResourceLoader.lt(6056), ResourceLoader.lt(6060));
            this.picSecondImage.TabIndex = ResourceLoader.lt(6064);
            this.picSecondImage.TabStop = ResourceLoader.lt(6068) != 0;
            // 
            // lblInputLabel
            // 
            this.lblInputLabel.AutoSize = ResourceLoader.lt(6072) != 0;
            this.lblInputLabel.Font = new System.Drawing.Font(ResourceLoader2.oy(28), ResourceLoader.zp(6076), System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(ResourceLoader.lt(6088))));
            this.lblInputLabel.Location = new System.Drawing.Point(ResourceLoader.lt(6092), ResourceLoader.lt(6096));
            this.lblInputLabel.Name = ResourceLoader2.oy(25237);
            this.lblInputLabel.Size = new System.Drawing.Size(ResourceLoader.lt(6100), ResourceLoader.lt(6104));
            this.lblInputLabel.TabIndex = ResourceLoader.lt(6108);
            this.lblInputLabel.Text = ResourceLoader2.oy(25250);
            // 
            // txtUserId
            // 
            this.txtUserId.Location = new System.Drawing.Point(ResourceLoader.lt(6112), ResourceLoader.lt(6116));
            this.txtUserId.Name = ResourceLoader2.oy(25277);
            this.txtUserId.Size = new System.Drawing.Size(ResourceLoader.lt(6120), ResourceLoader.lt(6124));
            this.txtUserId.TabIndex = ResourceLoader.lt(6128);
            // 
            // btnClear
            // 
            this.btnClear.Location = new System.Drawing.Point(ResourceLoader.lt(6132), ResourceLoader.lt(6136));
            this.btnClear.Name = ResourceLoader2.oy(25294);
            this.btnClear.Size = new System.Drawing.Size(ResourceLoader.lt(6140), ResourceLoader.lt(6144));
            this.btnClear.TabIndex = ResourceLoader.lt(6148);
            this.btnClear.Text = ResourceLoader2.oy(25309);
            this.btnClear.UseVisualStyleBackColor = ResourceLoader.lt(6152) != 0;
            // 
            // btnClose
            // 
            this.btnClose.Font = new System.Drawing.Font(ResourceLoader2.oy(28), ResourceLoader.zp(6156), System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(ResourceLoader.lt(6168))));
            this.btnClose.Location = new System.Drawing.Point(ResourceLoader.lt(6172), ResourceLoader.lt(6176));
            this.btnClose.Name = ResourceLoader2.oy(25320);
            this.btnClose.Size = new System.Drawing.Size(ResourceLoader.lt(6180), ResourceLoader.lt(6184));
            this.btnClose.TabIndex = ResourceLoader.lt(6188);
            this.btnClose.Text = ResourceLoader2.oy(2954);
            this.btnClose.UseVisualStyleBackColor = ResourceLoader.lt(6192) != 0;
            // 
            // grpLogin
            // 
            this.grpLogin.Controls.Add(this.grpCaptcha);
            this.grpLogin.Controls.Add(this.btnClose);
            this.grpLogin.Controls.Add(this.btnClear);
            this.grpLogin.Controls.Add(this.txtUserId);
            this.grpLogin.Controls.Add(this.lblInputLabel);
            this.grpLogin.Controls.Add(this.picSecondImage);
            this.grpLogin.Controls.Add(this.lblSecondHeader);
            this.grpLogin.Controls.Add(this.picHeaderImage);
            this.grpLogin.Controls.Add(this.lblHeader);
            this.grpLogin.Location = new System.Drawing.Point(ResourceLoader.lt(6196), ResourceLoader.lt(6200));
            this.grpLogin.Name = ResourceLoader2.oy(25335);
            this.grpLogin.Size = new System.Drawing.Size(ResourceLoader.lt(6204), ResourceLoader.lt(6208));
            this.grpLogin.TabIndex = ResourceLoader.lt(6212);
            this.grpLogin.TabStop = ResourceLoader.lt(6216) != 0;
            // 
            // grpCaptcha
            // 
            this.grpCaptcha.Controls.Add(this.pic_captcha);
            this.grpCaptcha.Controls.Add(this.btnLogin);
            this.grpCaptcha.Controls.Add(this.txtCaptcha);
            this.grpCaptcha.Controls.Add(this.lblCaptchaCaption);
            this.grpCaptcha.Controls.Add(this.lblCaptchaLabel);
            this.grpCaptcha.Location = new System.Drawing.Point(ResourceLoader.lt(6220), ResourceLoader.lt(6224));
            this.grpCaptcha.Name = ResourceLoader2.oy(18611);
            this.grpCaptcha.Size = new System.Drawing.Size(ResourceLoader.lt(6228), ResourceLoader.lt(6232));
            this.grpCaptcha.TabIndex = ResourceLoader.lt(6236);
            this.grpCaptcha.TabStop = ResourceLoader.lt(6240) != 0;
            // 
            // pic_captcha
            // 
            this.pic_captcha.Location = new System.Drawing.Point(ResourceLoader.lt(6244), ResourceLoader.lt(6248));
            this.pic_captcha.Name = ResourceLoader2.oy(25354);
            this.pic_captcha.Size = new System.Drawing.Size(ResourceLoader.lt(6252), ResourceLoader.lt(6256));
            this.pic_captcha.TabIndex = ResourceLoader.lt(6260);
            this.pic_captcha.TabStop = ResourceLoader.lt(6264) != 0;
            // 
            // btnLogin
            // 
            this.btnLogin.Location = new System.Drawing.Point(ResourceLoader.lt(6268), ResourceLoader.lt(6272));
            this.btnLogin.Name = ResourceLoader2.oy(18233);
            this.btnLogin.Size = new System.Drawing.Size(ResourceLoader.lt(6276), ResourceLoader.lt(6280));
            this.btnLogin.TabIndex = ResourceLoader.lt(6284);
            this.btnLogin.Text = ResourceLoader2.oy(25309);
            this.btnLogin.UseVisualStyleBackColor = ResourceLoader.lt(6288) != 0;
            this.btnLogin.Click += new System.EventHandler(this.cmd_GetResponse_Click);
            // 
            // txtCaptcha
            // 
            this.txtCaptcha.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper;
            this.txtCaptcha.Location = new System.Drawing.Point(ResourceLoader.lt(6296), ResourceLoader.lt(6300));
            this.txtCaptcha.Name = ResourceLoader2.oy(25377);
            this.txtCaptcha.Size = new System.Drawing.Size(ResourceLoader.lt(6304), ResourceLoader.lt(6308));
            this.txtCaptcha.TabIndex = ResourceLoader.lt(6312);
            // 
            // lblCaptchaCaption
            // 
            this.lblCaptchaCaption.AutoSize = ResourceLoader.lt(6316) != 0;
            this.lblCaptchaCaption.Font = new System.Drawing.Font(ResourceLoader2.oy(28), ResourceLoader.zp(6320), System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(ResourceLoader.lt(6332))));
            this.lblCaptchaCaption.Location = new System.Drawing.Point(ResourceLoader.lt(6336), ResourceLoader.lt(6340));
            this.lblCaptchaCaption.Name = ResourceLoader2.oy(18392);
            this.lblCaptchaCaption.Size = new System.Drawing.Size(ResourceLoader.lt(6344), ResourceLoader.lt(6348));
            this.lblCaptchaCaption.TabIndex = ResourceLoader.lt(6352);
            this.lblCaptchaCaption.Text = ResourceLoader2.oy(25250);
            // 
            // lblCaptchaLabel
            // 
            this.lblCaptchaLabel.AutoSize = ResourceLoader.lt(6356) != 0;
            this.lblCaptchaLabel.Font = new System.Drawing.Font(ResourceLoader2.oy(28), ResourceLoader.zp(6360), System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(ResourceLoader.lt(6372))));
            this.lblCaptchaLabel.Location = new System.Drawing.Point(ResourceLoader.lt(6376), ResourceLoader.lt(6380));
            this.lblCaptchaLabel.Name = ResourceLoader2.oy(18176);
            this.lblCaptchaLabel.Size = new System.Drawing.Size(ResourceLoader.lt(6384), ResourceLoader.lt(6388));
            this.lblCaptchaLabel.TabIndex = ResourceLoader.lt(6392);
            this.lblCaptchaLabel.Text = ResourceLoader2.oy(25185);
            // 
            // frm_ITDcaptchaforReceipt
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(ResourceLoader.zp(6396), ResourceLoader.zp(6400));
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(ResourceLoader.lt(6408), ResourceLoader.lt(6412));
            this.Controls.Add(this.grpLogin);
            this.Name = ResourceLoader2.oy(25394);
            this.Text = ResourceLoader2.oy(25443);
            this.Load += new System.EventHandler(this.frm_ITDcaptchaforReceipt_Load);
            ((System.ComponentModel.ISupportInitialize)(this.picHeaderImage)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picSecondImage)).EndInit();
            this.grpLogin.ResumeLayout(ResourceLoader.lt(6416) != 0);
            this.grpLogin.PerformLayout();
            this.grpCaptcha.ResumeLayout(ResourceLoader.lt(6420) != 0);
            this.grpCaptcha.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pic_captcha)).EndInit();
            this.ResumeLayout(ResourceLoader.lt(6424) != 0);
        }
  
    }
}
