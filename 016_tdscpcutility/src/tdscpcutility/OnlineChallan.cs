/*
 * Fetches a captcha image and then a CSI text file for a TAN and payment date range from a web
 * portal, keeping the session in one shared cookie container. LoadCaptcha must run first, because
 * each of its attempts creates the CookieContainer that Downloadcsi attaches to its POST requests.
 * Both methods read proxy settings from Proxy.xml in the startup folder through getproxySetting.
 * After Downloadcsi saves the response, CheckValidCSIFile1 treats a body containing "alert(" as a
 * failed download and anything else as good. It keeps a per-TAN copy under the csv folder, and
 * after repeated failures the user may fall back to that copy.
 */
using System;
using System.Linq;
using System.Text;
using System.Net;
using System.IO;
using System.Windows.Forms;
using System.Drawing;
using System.Data;
using System.Threading;
using System.Xml;
using App.Resources;

namespace tdscpcutility
{
    /// <summary>
    /// State lives in instance fields shared by both public calls; request and response are
    /// overwritten at every step, and Downloadcsi's catch aborts whichever request the field holds.
    /// </summary>
    public class OnlineChallan
    {
        /// <summary>
        /// Receives the body of Downloadcsi's optional first POST; LoadCaptcha clears it on each
        /// attempt.
        /// </summary>
        string htmlresult = "";
        /// <summary>
        /// Form body of the current POST; it is logged to RECORD.txt for the first request and sent
        /// as ASCII bytes.
        /// </summary>
        string postData = "";
        HttpWebRequest request;
        
        HttpWebResponse response;
        /// <summary>
        /// Image from the latest successful LoadCaptcha attempt, cleared before each try.
        /// </summary>
        System.Drawing.Image captchaImage;
        byte[] byteArray;
        private StreamReader reader;
        /// <summary>
        /// Created anew by each LoadCaptcha attempt and attached to every Downloadcsi POST, so the
        /// captcha session's cookies go with the answer; before any LoadCaptcha call it is null and
        /// the POSTs carry no container.
        /// </summary>
        private CookieContainer myCookieContainer;
        /// <summary>
        /// Attempt counter for LoadCaptcha's retry loop.
        /// </summary>
        private int iLoop;
        
        /// <summary>
        /// Download result returned by Downloadcsi; only CheckValidCSIFile1 sets it to true.
        /// </summary>
        bool csiDownloaded;

        #region Constructor

        /// <summary>
        /// Does no setup; every field gets its value from LoadCaptcha or Downloadcsi.
        /// </summary>
        public OnlineChallan()
        {
        }
        #endregion

        /// <summary>
        ///  This method merely calls the homesite and downloads the captch image
        ///  Use file download utility/stream to read the response stream
        ///  Set this applicaiton to a proxy server if the application get timeout
        /// </summary>
        /// <returns></returns>
        
        public System.Drawing.Image LoadCaptcha(out string status)
        {
            // Retries on any exception; the attempt count lives in a field and is reset at the
            // start of each call, so each call gets about six attempts before it returns null.
            iLoop = 0;
            // A continue jumps to the while test: attempt n sets iLoop to n, so after the sixth
            // failure 6 <= 5 is false and the method returns null.
            do
            {

                try
                {
                    // Defaults before reading Proxy.xml: a missing file resets the port to 0,
                    // while a file that fails to load leaves it at 8080 with the name still empty,
                    // so no proxy is used.
                    string proxyName = "";
                    int proxyPort = 8080;
                    string userName = "";
                    string pwd = "";
                    string domain = "";
                    WebProxy myProxy = null;

                    getproxySetting(Application.StartupPath, ref proxyName, ref proxyPort, ref userName, ref pwd);
                    // Only a non-blank proxy name builds a WebProxy; otherwise request.Proxy keeps
                    // its default.
                    if (proxyName.Trim().Length > 0)
                    {
                        string strhttp= (proxyName.ToLower().StartsWith("http://")) ? "" : "http://";
                        string strport = "";
                        if (proxyPort > 0)
                        {
                            strport = ":" + proxyPort.ToString();
                        }
                        // The true argument makes local addresses bypass the proxy.
                        myProxy = new WebProxy(strhttp + proxyName  + strport, true);

                        // Explicit credentials need both a user name and a password, with an
                        // always empty domain; any other mix falls back to the current Windows
                        // user's default credentials.
                        if (userName != "" && pwd !="" )
                        {
                            NetworkCredential myCred = new NetworkCredential(userName, pwd, domain);
                            myProxy.UseDefaultCredentials = false;
                            myProxy.Credentials = myCred;
                        }
                        else
                        {
                            myProxy.Credentials = System.Net.CredentialCache.DefaultCredentials;
                        }

                    }

                    // Sets the protocols allowed process-wide for later HTTPS connections, so it
                    // must come before the requests below.
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12 | SecurityProtocolType.Tls11 | SecurityProtocolType.Tls;
                    // A fresh container per attempt means a retry starts a new server session
                    // rather than reusing cookies from a failed one.
                    myCookieContainer = new CookieContainer();
                    System.GC.Collect();
                    captchaImage = null;
                    htmlresult = "";
                    postData = "";
                    System.GC.WaitForPendingFinalizers();
                    iLoop = iLoop + 1;
                    // The first GET's body is closed unread; only what it leaves in the cookie
                    // container reaches the next request.
                    String sURL = AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/tapsn/tancaptchaimg.xhtml");
                    request = (HttpWebRequest)HttpWebRequest.Create(sURL);
                    if (proxyName.Trim().Length > 0)
                    {
                        request.Proxy = myProxy;
                    }
                    request.Method = "GET";
                    request.CookieContainer = myCookieContainer;
                    request.KeepAlive = true;
                    response = (HttpWebResponse)request.GetResponse();
                    response.Close();
                    // The second GET reuses those cookies and follows redirects, and its body is
                    // decoded as the captcha image.
                    sURL = AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/tapsn/NSDL_TAN_Correction_Intermediatory1.xhtml");
                    request = (HttpWebRequest)HttpWebRequest.Create(sURL);
                    if (proxyName.Trim().Length > 0)
                    {
                        request.Proxy = myProxy;
                    }
                    request.AllowAutoRedirect = true;
                    request.CookieContainer = myCookieContainer;
                    response = (HttpWebResponse)request.GetResponse();
                    // Buffers the whole body in memory; this stream is not disposed, because GDI+
                    // needs the source stream alive while the returned Image is in use.
                    MemoryStream imageStream = new MemoryStream();
                    using (response)
                    {
                        CopyStream(response.GetResponseStream(), imageStream);
                    }
                    // CopyStream leaves the position at the end, so without this rewind
                    // Image.FromStream would find no data and fail.
                    imageStream.Position = 0;
                    captchaImage = Image.FromStream(imageStream);
                    status = "";
                    return captchaImage;
                }
                catch (Exception ex)
                {
                    // After the final failed attempt the caller gets null, with the latest
                    // exception message in status.
                    status = ex.Message;
                    continue;
                }

            } while (iLoop <= 5);
            return null;
        }

        /// <summary>
        /// Reads Proxy/Name, Proxy/Port, Proxy/Uname and Proxy/Pwd from Proxy.xml under path into
        /// the ref arguments. A missing element makes SelectSingleNode return null, and the
        /// resulting exception sets just that value to its default. A missing file resets all four,
        /// while a file that fails to load leaves them exactly as the caller passed them.
        /// </summary>
        public static void getproxySetting(string path, ref string name, ref int port, ref string uname, ref string pwd)
        {
            string strFilePath = path + string.Format("\\Proxy.xml");

            try
            {
                if (System.IO.File.Exists(strFilePath))
                {
                    XmlDocument XMLDoc = new XmlDocument();
                    XMLDoc.Load(strFilePath);
                    try
                    {
                        // InnerXml returns markup, so an escaped character such as &amp; comes
                        // back as those five characters rather than as &.
                        name = XMLDoc.SelectSingleNode("Proxy/Name").InnerXml;
                    }
                    catch (Exception)
                    {
                        name = "";
                    }
                    try
                    {
                        // A value that does not parse leaves the port at 0.
                        port = System.Convert.ToInt32(XMLDoc.SelectSingleNode("Proxy/Port").InnerXml);
                    }
                    catch (Exception)
                    {
                        port = 0;
                    }
                    try
                    {
                        uname = XMLDoc.SelectSingleNode("Proxy/Uname").InnerXml;
                    }
                    catch (Exception)
                    {
                        uname = "";
                    }
                    try
                    {
                        pwd = XMLDoc.SelectSingleNode("Proxy/Pwd").InnerXml;
                    }
                    catch (Exception)
                    {
                        pwd = "";
                    }
                }
                else
                {
                    name = "";
                    port = 0;
                    uname = "";
                    pwd = "";
                    return;
                }
            }
            catch (Exception)
            {
            }                      
        }

        /// <summary>
        /// Posts the TAN and payment period to the server and saves the response to a local CSI text file
        /// Set this applicaiton to a proxy server if the application get timeout
        /// </summary>
        /// <param name="TANNo"></param>
        /// <param name="Path"></param>
        /// <param name="pDateFrom"></param>
        /// <param name="pDateTo"></param>
        /// <param name="CSICaptcha"></param>
        /// <returns></returns>

        public bool Downloadcsi( string TANNo, string Path, string pDateFrom, string pDateTo , string CSICaptcha)
        {        
          
                // Returns false after showing the exception message if any request or file step
                // inside the try throws; otherwise it returns the csiDownloaded value left by
                // CheckValidCSIFile1. The logging and date splitting below run outside the try, so
                // their exceptions reach the caller instead.
                string sTAN = TANNo;
                string URLAuthentication=string.Empty;
                // Progress notes and the first POST body are appended to RECORD.txt in the startup
                // folder on every call.
                File.AppendAllText(Application.StartupPath + "\\RECORD.txt", "----------------------------------------\r\nStart CSI download");
                // Each date must split on dots into at least three parts, read as day, month and
                // year in that order; with fewer parts the indexing throws
                // IndexOutOfRangeException.
                string[] PaymentDateFrom = pDateFrom.Split(".".ToCharArray());
                String PaymentFromDay = PaymentDateFrom[0];
                String PaymentFromMonth = PaymentDateFrom[1];
                String PaymentFromYear = PaymentDateFrom[2];

                string[] PaymentDateTo = pDateTo.Split(".".ToCharArray());
                String PaymentToDay = PaymentDateTo[0];
                String PaymentToMonth = PaymentDateTo[1];
                String PaymentToYear = PaymentDateTo[2];
            File.AppendAllText(Application.StartupPath + "\\RECORD.txt", "\r\n Start1 CSI download");
          
            try
                {
                    // Only logged; the file actually written is built again from Path further
                    // down.
                    String sFilePath = Path + ".txt";
                File.AppendAllText(Application.StartupPath + "\\RECORD.txt", "\r\nDownload file path: " + sFilePath + "\r\n");
                string proxyName = "";
                    int proxyPort = 8080;
                    string userName = "";
                    string pwd = "";
                    string domain = "";
                    WebProxy myProxy = null;

                    // Proxy setup follows the same rules as in LoadCaptcha.
                    getproxySetting(Application.StartupPath, ref proxyName, ref proxyPort, ref userName, ref pwd);
                    if (proxyName.Trim().Length > 0)
                    {
                        string strhttp = (proxyName.ToLower().StartsWith("http://")) ? "" : "http://";
                        string strport = "";
                        if (proxyPort > 0)
                        {
                            strport = ":" + proxyPort.ToString();
                        }
                        myProxy = new WebProxy(strhttp + proxyName + strport, true);

                        if (userName != "" && pwd !="" )
                        {
                        NetworkCredential myCred = new NetworkCredential(userName, pwd, domain);
                            myProxy.UseDefaultCredentials = false;
                            myProxy.Credentials = myCred;
                        }
                        else
                        {
                            myProxy.Credentials = System.Net.CredentialCache.DefaultCredentials;
                        }

                    }

                    // The value is set to "1" after this block on every call that gets that far,
                    // so a call that finds it empty skips this preliminary POST and later calls
                    // send it.
                    if (AppSettings.lastBookEntry == "1")
                    {
                        //for first URLauthentication
                        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12 | SecurityProtocolType.Tls11 | SecurityProtocolType.Tls;
                        URLAuthentication = AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/tapsn/NSDL_TAN_Correction_Intermediatory1.xhtml");
                        request = (HttpWebRequest)WebRequest.Create(URLAuthentication);
                        if (proxyName.Trim().Length > 0)
                        {
                            request.Proxy = myProxy;
                        }

                        request.Method = "POST";
                        request.ContentType = "application/x-www-form-urlencoded";
                        request.CookieContainer = myCookieContainer;
                        request.KeepAlive = true;
                        // Inside this branch the value is already "1", and both arms keep it so,
                        // making the form name in postData end in 1.
                        if (AppSettings.lastBookEntry == "") { AppSettings.lastBookEntry = "1"; } else { AppSettings.lastBookEntry = "1"; }
                        postData = "AJAXREQUEST=_viewRoot&NSDL_TAN_Correction_Intermediatory_Form=NSDL_TAN_Correction_Intermediatory_Form" + AppSettings.lastBookEntry + "&javax.faces.ViewState=j_id16895&j_idt244_SUBMIT=1&javax.faces.ViewState=j_id1" ;

                        // Encoding.ASCII turns any non-ASCII character into a question mark before
                        // it is written.
                        using (Stream s = request.GetRequestStream())
                        {
                            File.AppendAllText(Application.StartupPath + "\\RECORD.txt", "\r\nFIRST POSTDATA: " + postData + "\r\n");
                            byteArray = System.Text.Encoding.ASCII.GetBytes(postData);
                            s.Write(byteArray, 0, byteArray.Length);
                            s.Close();
                        }

                        // The reply is read to the end into htmlresult, and the response is
                        // disposed before the next request reuses the field.
                        response = (HttpWebResponse)request.GetResponse();

                        using (response)
                        using (StreamReader firstReader = new StreamReader(response.GetResponseStream()))
                        {
                            htmlresult = firstReader.ReadToEnd();
                        }

                        // Clears any custom certificate check for the whole process, so later
                        // HTTPS calls use default validation.
                        ServicePointManager.ServerCertificateValidationCallback = null;
                    }
                    AppSettings.lastBookEntry = "1";
                    //for IntermediaryAuthentication 
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12 | SecurityProtocolType.Tls11 | SecurityProtocolType.Tls;

                    // The second POST carries the captcha answer, the TAN and both dates, and its
                    // body becomes the CSI file.
                    String sIntermediaryAuthentication = AppSettings.PortalUrl("https://www.tdscpc.gov.in/app/tapsn/NSDL_TAN_Correction_Intermediatory1.xhtml");
                    request  = (HttpWebRequest)WebRequest.Create(sIntermediaryAuthentication);
                    if (proxyName.Trim().Length > 0)
                    {
                        request.Proxy = myProxy;
                    }

                    request.Method = "POST";
                    request.ContentType = "application/x-www-form-urlencoded";
                    
                    request.CookieContainer = myCookieContainer;
                    request.KeepAlive = true;
                    // Captcha, TAN and date parts are joined in as given, without URL encoding, so
                    // they reach the form fields as raw text.
                    postData = "AJAXREQUEST=_viewRoot&captcha=" + CSICaptcha + "&NSDL_TAN_Correction_Intermediatory_Form=NSDL_TAN_Correction_Intermediatory_Form2" +
                    "&NSDL_TAN_Correction_Intermediatory_Form%3Atan=" + sTAN +
                    "&NSDL_TAN_Correction_Intermediatory_Form%3ActpanDropdown_input=&NSDL_TAN_Correction_Intermediatory_Form%3AselectOptionsStateCode_input=&NSDL_TAN_Correction_Intermediatory_Form%3ActpanDropdown_input=Select+CtPan+Code" +
                    "&NSDL_TAN_Correction_Intermediatory_Form%3AfromMonth_input=" + PaymentFromMonth +
                    "&NSDL_TAN_Correction_Intermediatory_Form%3AfromYear_input=" + PaymentFromYear +
                    "&NSDL_TAN_Correction_Intermediatory_Form%3AfromDay_input=" + PaymentFromDay +

                    "&NSDL_TAN_Correction_Intermediatory_Form%3AtoYear_input=" + PaymentToYear +
                    "&NSDL_TAN_Correction_Intermediatory_Form%3AtoMonth_input=" + PaymentToMonth +
                    "&NSDL_TAN_Correction_Intermediatory_Form%3AtoDay_input=" + PaymentToDay +

                    "&NSDL_TAN_Correction_Intermediatory_Form%3AfromMonth_focus=" + PaymentFromMonth +
                    "&NSDL_TAN_Correction_Intermediatory_Form%3AfromYear_focus=" + PaymentFromYear +
                    "&NSDL_TAN_Correction_Intermediatory_Form%3AtoYear_focus=" + PaymentToYear +
                    "&NSDL_TAN_Correction_Intermediatory_Form%3AtoMonth_focus=" + PaymentToMonth + "&javax.faces.ViewState=j_id16895&j_idt244_SUBMIT=1&javax.faces.ViewState=j_id";

                    using (Stream s = request.GetRequestStream())
                    {
                    byteArray = System.Text.Encoding.ASCII.GetBytes(postData);
                        
                        s.Write(byteArray, 0, byteArray.Length);
                        s.Close();
                    }

                    response = (HttpWebResponse)request.GetResponse();
                    var responseStream = response.GetResponseStream();
                    string strFilePath="";
                    strFilePath = Path + ".txt";

                // File.Create truncates any older file, so no leftover bytes remain after the new
                // content.
                using (response)
                using (responseStream)
                using (Stream fileStream = File.Create(strFilePath))
                {
                    CopyStream(responseStream, fileStream);
                }

                // Sets csiDownloaded only on success; it is cleared first, so a failed check
                // leaves it false.
                csiDownloaded = false;
                // May show message boxes, and when the body is an error page it deletes the saved
                // file.
                CheckValidCSIFile1(strFilePath, Path, sTAN);
                
                    // On success the finished request is aborted and the field cleared, so no
                    // request stays tied to this instance.
                    request.Abort();
                request = null;
                    Application.DoEvents();
                    System.GC.Collect();
                }
                catch (Exception ex)
                {
                // Any network or file failure ends here: an in-flight request is aborted, the
                // message is shown, and false is returned whatever csiDownloaded holds.
                if (request != null)
                {
                    request.Abort();
                }
                request = null;
                MessageBox.Show(ex.Message);
                return false;
                }

            return csiDownloaded;
        }

        /// <summary>
        /// Copies in 1024-byte chunks until Read returns 0; it neither flushes nor rewinds output,
        /// and empty input writes nothing.
        /// </summary>
        public static void CopyStream(Stream input, Stream output)
        {
            byte[] buffer = new byte[1024];

            int read;
            while ((read = input.Read(buffer, 0, buffer.Length)) > 0)
            {
                output.Write(buffer, 0, read);

            }
        }

        /// <summary>
        /// Judges the saved response. A body containing alert( is treated as an error page:
        /// retryCount grows, an empty ErrorText.txt marker is made, isDebug is set, the file is
        /// deleted and the local copy may be offered. Any other body clears the marker, becomes the
        /// TAN's local copy and sets csiDownloaded. A missing file changes nothing.
        /// </summary>
        public void CheckValidCSIFile1(string str_filepath, string Path, string strtan)
        {
            if (System.IO.File.Exists(str_filepath))
            {
                string content = System.IO.File.ReadAllText(str_filepath);

                if (content.Contains("alert("))
                {
                    AppSettings.retryCount++;
                    // Here Path is used as a folder, while Downloadcsi used it as the stem of the
                    // .txt file; if that folder does not exist, File.Create throws and Downloadcsi
                    // reports the failure.
                    if (System.IO.File.Exists(Path + "\\ErrorText.txt"))
                    {
                        System.IO.File.Delete(Path + "\\ErrorText.txt");

                    }

                    // Dispose closes the handle at once, so the empty marker is not left open.
                    System.IO.File.Create(Path + "\\ErrorText.txt").Dispose();

                    AppSettings.isDebug = true;


                    if (System.IO.File.Exists(str_filepath))
                    {
                        try
                        {
                            // A failed delete, such as one on a file still in use, is retried once
                            // after two seconds; a second failure is ignored and the file remains.
                            System.IO.File.Delete(str_filepath);
                        }
                        catch (Exception)
                        {
                            Thread.Sleep(2000);
                            try
                            {
                                System.IO.File.Delete(str_filepath);
                            }
                            catch (Exception)
                            {
                            }
                        }
                    }


                        // The fallback is offered only when a valid local copy exists and
                        // retryCount has reached 5; if the count starts at 0, the fifth failed
                        // download is the first to ask. Otherwise the user sees the error and
                        // csiDownloaded stays false.
                        if (IsLocalCSIExist(strtan) == false || AppSettings.retryCount < 5)
                        {
                            MessageBox.Show("Application failed to download CSI file , \r\n Please try again. If problem persist please check \r\n below to identify the problem", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            return;
                        }
                        
                        // Answering No copies the saved csv\TAN.txt over the deleted download path
                        // and counts as success; answering Yes falls through with csiDownloaded
                        // still false.
                        if (MessageBox.Show("Application failed to download CSI file , \r\n Please try again. If problem persist please check below to identify the problem!"  + System.Environment.NewLine + "Do want to use existing CSI? If yes click No or else Yes", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                        {
                            CopyCSI(Application.StartupPath + "\\csv\\" + strtan + ".txt", str_filepath);

                            if (System.IO.File.Exists(Path + "\\ErrorText.txt"))
                            {
                                System.IO.File.Delete(Path + "\\ErrorText.txt");
                            }
                            
                       
                        csiDownloaded = true;
                         return;

                        }
                  

                }
                else
                {

                    // Success clears any marker left by an earlier failure.
                    if (System.IO.File.Exists(Path + "\\ErrorText.txt"))
                    {
                        System.IO.File.Delete(Path + "\\ErrorText.txt");
                    }

                    SaveCSI(strtan, str_filepath);
                    
                    csiDownloaded = true;
                }


            }
        }

        /// <summary>
        /// Copies the CSI file to csv\TAN.txt in the startup folder, overwriting any older copy. It
        /// also creates an empty csv\TAN folder beside that file, which IsLocalCSIExist requires
        /// before it looks at the file.
        /// </summary>
        public void SaveCSI(string strTAN, string strCSIfile)
        {

            // Create Directory
            if (!System.IO.Directory.Exists(Application.StartupPath + "\\csv"))
            {
                System.IO.Directory.CreateDirectory(Application.StartupPath + "\\csv");
            }


            // Sub Directory for each TAN
            if (System.IO.Directory.Exists(Application.StartupPath + "\\csv"))
            {
                if (!System.IO.Directory.Exists(Application.StartupPath + "\\csv\\" + strTAN))
                {
                    System.IO.Directory.CreateDirectory(Application.StartupPath + "\\csv\\" + strTAN);
                }

                // Check whether TAN folder exist in csv
                if (System.IO.Directory.Exists(Application.StartupPath + "\\csv\\" + strTAN))
                {
                    // Overwrite the CSI file with new file
                    System.IO.File.Copy(strCSIfile, Application.StartupPath + "\\csv\\" + strTAN + ".txt", true);
                }
            }

        }

        /// <summary>
        /// Overwrites destination only when source exists; a missing source copies nothing and
        /// reports nothing.
        /// </summary>
        public void CopyCSI(string source, string destination)
        {
            if (System.IO.File.Exists(source))
            {
                System.IO.File.Copy(source, destination, true);

            }
        }

        /// <summary>
        /// True only when the csv folder, the csv\TAN folder and csv\TAN.txt all exist and the text
        /// contains both TAN/PAN and the TAN itself, matched case-sensitively; for a TAN of ABC, a
        /// copy whose text lacks ABC is rejected.
        /// </summary>
        public bool IsLocalCSIExist(string strTAN)
        {
            bool blnFound = false;
            if (System.IO.Directory.Exists(Application.StartupPath + "\\csv"))
            {
                if (System.IO.Directory.Exists(Application.StartupPath + "\\csv\\" + strTAN))
                {
                   
                    if (System.IO.File.Exists(Application.StartupPath + "\\csv\\" + strTAN + ".txt"))
                    {
                        string strtext=string.Empty;
                        strtext=System.IO.File.ReadAllText(Application.StartupPath + "\\csv\\" + strTAN + ".txt");
                        if (strtext.Contains("TAN/PAN"))
                        {
                            if (strtext.Contains(strTAN))
                            {
                                blnFound = true;
                            }
                        }
                    }
                }
            }
            return blnFound;
        }

       
    }
}
