using System;
using System.Drawing;
using System.IO;
using System.Net;
using HtmlAgilityPack;

namespace testRequest
{
    /// <summary>
    /// The refund status service of the TIN site: its captcha and the refund status of a PAN for
    /// an assessment year.
    /// </summary>
    public class TINNSDL : httputility
    {
        public Image GetTIN_NSDL_Captcha()
        {
            return Captcha("https://tin.tin.nsdl.com/oltas/refund-status-pan.html", "https://tin.tin.nsdl.com/oltas/captcha.jpg");
        }

        /// <summary>
        /// True with the status table in html when the site has a refund record; otherwise msg
        /// holds the site's message.
        /// </summary>
        public bool GetRefundStatus(string PAN, string AssessmentYear, out string html, out string msg)
        {
            html = string.Empty;
            msg = string.Empty;
            try
            {
                webresponse("https://tin.tin.nsdl.com/oltas/servlet/RefundStatusTrack", "POST", true, prevurl, cookies, Accept, UserAgent, ContentType, "pandtls.panno=" + PAN + "&pandtls.assessmentYear=" + AssessmentYear);
                HtmlDocument doc = new HtmlDocument();
                doc.LoadHtml(str_pageoutput);
                HtmlNode table = doc.DocumentNode.SelectSingleNode("//table");
                if (table != null)
                {
                    html = table.OuterHtml;
                    return true;
                }
                msg = doc.DocumentNode.InnerText.Trim();
            }
            catch (Exception ex)
            {
                msg = ex.Message;
            }
            return false;
        }
    }
}
