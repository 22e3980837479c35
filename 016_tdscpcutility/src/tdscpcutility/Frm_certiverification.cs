/*
 * Converts the service's text reply into a table, sends HTTP requests through the configured
 * proxy, and primes the form when it loads. On load the form fills the year list, reads the stored
 * credentials, replaces the cookie container, requests a start page and then the captcha image
 * with those same cookies, so the later login post in VerifyCertificates belongs to the session
 * whose captcha the user sees. GetWebResponseString wraps GetWebResponse, reads the whole body and
 * records the final URL in responseUrl. JsonStringToDataTable splits the text by hand on fixed
 * separator strings rather than with a JSON parser: a single record supplies the column names, and
 * later records become rows.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Drawing;
using System.Net;
using System.Net.Security;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using App.Resources;

namespace tdscpcutility {
public partial class Frm_certiverification : Form {
  /// <summary>
  /// Works in two passes over the same record array: it trims a looked-up span off the front,
  /// strips two strings, splits into records by regex, then splits each record into key/value
  /// pairs. The key is the text before the first occurrence of the same separator the proxy code
  /// puts before the port number, and the value is the text after it.
  /// </summary>
  public DataTable JsonStringToDataTable(string jsonString) {
    jsonString = jsonString.Remove(ResourceLoader.lt(6528), ResourceLoader.lt(6532));
    DataTable dataTable = new DataTable();
    string[] strArray1 = Regex.Split(jsonString.Replace(ResourceLoader2.oy(25513), "").Replace(ResourceLoader2.oy(25516), ""), ResourceLoader2.oy(25519));
    List<string> stringList = new List<string>();
    string[] strArray2 = strArray1;
    int index1 = ResourceLoader.lt(6536);
    while (index1 < strArray2.Length) {
      string[] strArray3 = Regex.Split(strArray2[index1].Replace(ResourceLoader2.oy(25526), "").Replace(ResourceLoader2.oy(25529), ""), ResourceLoader2.oy(25532));
      for (int index2 = ResourceLoader.lt(6540); index2 < strArray3.Length; index2 += ResourceLoader.lt(6552)) {
        string str = strArray3[index2];
        try {
          int startIndex = str.IndexOf(ResourceLoader2.oy(324));
          string stringToReplace = str.Substring(ResourceLoader.lt(6544), startIndex - ResourceLoader.lt(6548)).Replace(ResourceLoader2.oy(25535), "");
          if (!stringList.Contains(stringToReplace))
            stringList.Add(stringToReplace);
        }
        catch (Exception) {
          // Any exception while cutting a pair, such as Substring getting a negative length when
          // the separator is absent, becomes a new exception carrying the pair's text without the
          // original as inner exception.
          throw new Exception(string.Format(ResourceLoader2.oy(25538), str));
        }
      }
      // Only the record at the start index is read for column names, so keys that appear only in
      // later records never become columns.
      break;
    }
    // Uppercasing does not break the assignment in the second pass, because DataTable column
    // lookup by name falls back to a case-insensitive match.
    foreach (string columnName in stringList)
      dataTable.Columns.Add(columnName.ToUpper());
    string[] strArray4 = strArray1;
    int index3 = ResourceLoader.lt(6556);
    while (index3 < strArray4.Length) {
      DataRow row = dataTable.NewRow();
      string[] strArray3 = Regex.Split(strArray4[index3].Replace(ResourceLoader2.oy(25526), "").Replace(ResourceLoader2.oy(25529), ""), ResourceLoader2.oy(25532));
      for (int index2 = ResourceLoader.lt(6560); index2 < strArray3.Length; index2 += ResourceLoader.lt(6576)) {
        string str = strArray3[index2];
        try {
          int startIndex = str.IndexOf(ResourceLoader2.oy(324));
          string columnName = str.Substring(ResourceLoader.lt(6564), startIndex - ResourceLoader.lt(6568)).Replace(ResourceLoader2.oy(25535), "");
          string stringToReplace = str.Substring(startIndex + ResourceLoader.lt(6572)).Replace(ResourceLoader2.oy(25535), "");
          // A key that has no column throws here and the empty catch skips it, leaving that field
          // DBNull.
          row[columnName] = stringToReplace;
        }
        catch (Exception) {}
      }
      // The row is added even when every pair in the record was skipped.
      dataTable.Rows.Add(row);
      index3 += ResourceLoader.lt(6580);
    }
    return dataTable;
  }

  /// <summary>
  /// An empty or null ContentType is replaced by a default value before the call. responseUrl is
  /// cleared first, so after a failure it holds an empty string and not the previous request's URL.
  /// </summary>
  public string GetWebResponseString(string Url, string Referer, string Method, string Accept, CookieContainer ccCookie, string ContentType, string PostData) {
    string str1 = string.Empty;
    this.responseUrl = "";
    try {
      HttpWebResponse webResponse = this.GetWebResponse(Url, Referer, Method, Accept, ccCookie, string.IsNullOrEmpty(ContentType) ? ResourceLoader2.oy(25601) : ContentType, PostData, ResourceLoader.lt(6584) != 0);
      try {
        // A failure reading the response URI is ignored; the body is still read.
        this.responseUrl = webResponse.ResponseUri.AbsoluteUri;
      }
      catch {}
      string str2;
      using (webResponse)
      using (StreamReader streamReader = new StreamReader(webResponse.GetResponseStream()))
        str2 = streamReader.ReadToEnd();
      str1 = str2;
    }
    catch (Exception ex) {
      throw ex;
    }
    return str1;
  }

  /// <summary>
  /// Builds the proxy the same way as the other request methods: a scheme prefix is added unless
  /// the address already starts with one, the port is appended only above the looked-up threshold,
  /// and explicit credentials are used only when both user name and password are set.
  /// </summary>
  public HttpWebResponse GetWebResponse(string Url, string Referer, string Method, string Accept, CookieContainer ccCookie, string ContentType, string PostData, bool microsoftajaxDelta) {
    string address = "";
    int port = ResourceLoader.lt(6588);
    string userName = "";
    string password = "";
    string domain = "";
    WebProxy webProxy = null;
    OnlineChallan.getproxySetting(Application.StartupPath, ref address, ref port, ref userName, ref password);
    if (address.Trim().Length > ResourceLoader.lt(6592)) {
      webProxy = new WebProxy((address.ToLower().StartsWith(ResourceLoader2.oy(300)) ? "" : ResourceLoader2.oy(309)) +
                                    address + 
                                    (port > ResourceLoader.lt(6596) ? 
                                                           (ResourceLoader2.oy(324) + port.ToString()) : 
                                                           ""), ResourceLoader.lt(6600) != 0);
      if (userName != "" && password != "") {
        NetworkCredential networkCredential = new NetworkCredential(userName, password, domain);
        webProxy.UseDefaultCredentials = (ResourceLoader.lt(6604) != 0);
        webProxy.Credentials = networkCredential;
      } else
        webProxy.Credentials = CredentialCache.DefaultCredentials;
    }
    // These start from the form's fields, but reassigning the locals leaves this.request and
    // this.response untouched.
    HttpWebResponse httpWebResponse = this.response;
    HttpWebRequest httpWebRequest = this.request;
    try {
      httpWebRequest = (HttpWebRequest) WebRequest.Create(Url);
      if (address.Trim().Length > ResourceLoader.lt(6608))
        httpWebRequest.Proxy = webProxy;
      httpWebRequest.ServicePoint.Expect100Continue = (ResourceLoader.lt(6612) != 0);
      httpWebRequest.KeepAlive = (ResourceLoader.lt(6616) != 0);
      if (microsoftajaxDelta)
        httpWebRequest.Headers.Add(ResourceLoader2.oy(25634), ResourceLoader2.oy(25665));
      if (Referer != null && Referer != "")
        httpWebRequest.Referer = Referer;
      if (Method != null && Method != "")
        httpWebRequest.Method = Method;
      if (Accept != null && Accept != "")
        httpWebRequest.Accept = Accept;
      if (ContentType != null && ContentType != "")
        httpWebRequest.ContentType = ContentType;
      if (ccCookie != null)
        httpWebRequest.CookieContainer = ccCookie;
      httpWebRequest.Headers.Add(ResourceLoader2.oy(25686), ResourceLoader2.oy(25717));
      httpWebRequest.Headers.Add(ResourceLoader2.oy(25728), ResourceLoader2.oy(25755));
      httpWebRequest.UserAgent = ResourceLoader2.oy(25772);
      httpWebRequest.Timeout = ResourceLoader.lt(6620);
      if (PostData != null && PostData != "") {
        // Length in characters equals the byte count because ASCII encoding writes one byte per
        // character, unencodable ones included; "a=1&b=2" gives 7 for both.
        httpWebRequest.ContentLength = PostData.Length;
        using (Stream requestStream = httpWebRequest.GetRequestStream()) {
          byte[] bytes = Encoding.ASCII.GetBytes(PostData);
          requestStream.Write(bytes, ResourceLoader.lt(6624), bytes.Length);
          requestStream.Close();
        }
      }
      httpWebResponse = (HttpWebResponse) httpWebRequest.GetResponse();
    }
    catch (Exception ex) {
      // The message joins five pieces: fixed text, the URL, a line break, more text and the
      // original message; the original's inner exception is passed on.
      string[] strArray = new string[ResourceLoader.lt(6628)];
      strArray[ResourceLoader.lt(6632)] = ResourceLoader2.oy(26020);
      strArray[ResourceLoader.lt(6636)] = Url;
      strArray[ResourceLoader.lt(6640)] = Environment.NewLine;
      strArray[ResourceLoader.lt(6644)] = ResourceLoader2.oy(26093);
      strArray[ResourceLoader.lt(6648)] = ex.Message;
      throw new Exception(string.Concat(strArray), ex.InnerException);
    }
    return httpWebResponse;
  }

  /// <summary>
  /// Also called from VerifyCertificates with null EventArgs when the session has run out; a null
  /// argument leaves the year list's enabled state as it is.
  /// </summary>
  void Frm_certiverification_Load(object obj, EventArgs eventArgs) {
    string address = "";
    int port = ResourceLoader.lt(6652);
    string userName = "";
    string password = "";
    string domain = "";
    WebProxy webProxy = null;
    OnlineChallan.getproxySetting(Application.StartupPath, ref address, ref port, ref userName, ref password);
    if (address.Trim().Length > ResourceLoader.lt(6656)) {
      webProxy = new WebProxy((address.ToLower().StartsWith(ResourceLoader2.oy(300)) ? "" : ResourceLoader2.oy(309)) + address + (port > ResourceLoader.lt(6660) ? (ResourceLoader2.oy(324) + port.ToString()) : ""), ResourceLoader.lt(6664) != 0);
      if (userName != "" && password != "") {
        NetworkCredential networkCredential = new NetworkCredential(userName, password, domain);
        webProxy.UseDefaultCredentials = (ResourceLoader.lt(6668) != 0);
        webProxy.Credentials = networkCredential;
      } else
        webProxy.Credentials = CredentialCache.DefaultCredentials;
    }
    this.FillYears();
    this.LoadCredentials();
    // The preset text is the period code, which VerifyCertificates accepts even when no list item
    // is selected.
    this.yearComboBox.Text = AppSettings.periodCode;
    if (eventArgs != null)
      this.yearComboBox.Enabled = (ResourceLoader.lt(6672) != 0);
    // This callback is static on ServicePointManager, so it applies to every later HTTPS request
    // made in the process.
    ServicePointManager.ServerCertificateValidationCallback = (sender, certificate, chain, sslPolicyErrors) => sslPolicyErrors == SslPolicyErrors.None;
    // A fresh container drops any earlier session cookies, so the start page and captcha below
    // open a new session.
    this.cookies = new CookieContainer();
    // The start page is fetched first to obtain session cookies; VerifyCertificates treats a
    // redirect back to this same URL as an expired session.
    this.pageUrl = ResourceLoader2.oy(8099);
    this.request = (HttpWebRequest) WebRequest.Create(this.pageUrl);
    if (address.Trim().Length > ResourceLoader.lt(6676))
      this.request.Proxy = webProxy;
    this.request.Method = ResourceLoader2.oy(410);
    this.request.Accept = ResourceLoader2.oy(7525);
    this.request.UserAgent = this.userAgent;
    this.request.CookieContainer = this.cookies;
    this.response = (HttpWebResponse) this.request.GetResponse();
    this.pageHtml = new StreamReader(this.response.GetResponseStream()).ReadToEnd();
    this.response.Close();
    this.pageUrl = ResourceLoader2.oy(7876);
    this.request = (HttpWebRequest) WebRequest.Create(this.pageUrl);
    if (address.Trim().Length > ResourceLoader.lt(6680))
      this.request.Proxy = webProxy;
    this.request.Method = ResourceLoader2.oy(410);
    this.request.Accept = ResourceLoader2.oy(7525);
    this.request.UserAgent = this.userAgent;
    this.request.CookieContainer = this.cookies;
    this.response = (HttpWebResponse) this.request.GetResponse();
    Stream responseStream = this.response.GetResponseStream();
    // With no stream, no new captcha image is shown.
    if (responseStream == null)
      return;
    using (Image image = Image.FromStream(responseStream))
      this.captchaPictureBox.Image = new Bitmap(image);
    this.response.Close();
  }

  /// <summary>
  /// Doubles single quotes so the value can sit inside a quoted SQL literal; it's becomes it''s.
  /// DBNull fields give an empty string.
  /// </summary>
  static string SqlText(object value) {
    return value.ToString().Replace("'", "''");
  }
}
}
