/*
 * Shows a small dialog that fetches the e-filing page into a new cookie container, downloads the
 * captcha image that page links to with the same cookies, and on OK stores the trimmed typed text
 * in cls_static.captcha. The container stays in cls_static.cookies, so later requests made with it
 * share the session the captcha belongs to. If the page has no captcha image or the download fails
 * (logged), the picture stays empty and the dialog still accepts input.
 */
using System;
using System.Drawing;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace WindowsApplication1
{
    /// <summary>
    /// Opens the e-filing PAN page in the session's cookies, shows its captcha image and keeps
    /// what the user types in cls_static.captcha for the PAN lookups. The page is on the e-filing
    /// host that the PAN status service setting names.
    /// </summary>
    public class Frm_Captcha : Form
    {
        /// <summary>
        /// Only the scheme, host and port of the service setting are kept, since the absolute path
        /// given here replaces its path.
        /// </summary>
        private static readonly string PageUrl = new Uri(new Uri(Properties.Settings.Default.WindowsApplication1_incometaxindiaefiling_itrvstatusService), "/e-Filing/Services/KnowYourJurisdiction.html").ToString();
        private readonly PictureBox pic_Captcha = new PictureBox();
        private readonly TextBox txt_Captcha = new TextBox();

        public Frm_Captcha()
        {
            pic_Captcha.SetBounds(12, 12, 200, 60);
            pic_Captcha.SizeMode = PictureBoxSizeMode.Zoom;
            txt_Captcha.SetBounds(12, 80, 200, 20);
            Button btn_OK = new Button();
            btn_OK.Text = "OK";
            btn_OK.SetBounds(137, 108, 75, 25);
            // OK, or Enter through AcceptButton, is the only place the answer is saved; closing
            // the window any other way leaves cls_static.captcha as it was.
            btn_OK.Click += (s, e) => { cls_static.captcha = txt_Captcha.Text.Trim(); Close(); };
            Controls.AddRange(new Control[] { pic_Captcha, txt_Captcha, btn_OK });
            AcceptButton = btn_OK;
            ClientSize = new Size(224, 145);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Enter Captcha";
            Load += Frm_Captcha_Load;
        }

        private void Frm_Captcha_Load(object sender, EventArgs e)
        {
            // A fresh container on each load starts a new session shared by the page and the image
            // request.
            cls_static.cookies = new CookieContainer();
            string page = cls_static.GetResponse(PageUrl, "get", true, PageUrl, cls_static.cookies, "*/*", "Mozilla/4.0", "", "");
            // Takes the first img tag whose src contains captcha in any case; a relative src is
            // resolved against the page URL below.
            Match m = Regex.Match(page, "<img[^>]+src=\"([^\"]*captcha[^\"]*)\"", RegexOptions.IgnoreCase);
            if (!m.Success)
            {
                return;
            }
            try
            {
                HttpWebRequest req = (HttpWebRequest)WebRequest.Create(new Uri(new Uri(PageUrl), m.Groups[1].Value));
                req.CookieContainer = cls_static.cookies;
                using (WebResponse res = req.GetResponse())
                using (Stream s = res.GetResponseStream())
                {
                    // The image is built from an in-memory copy because the response stream closes
                    // when these using blocks end.
                    MemoryStream ms = new MemoryStream();
                    s.CopyTo(ms);
                    pic_Captcha.Image = Image.FromStream(ms);
                }
            }
            catch (Exception ex)
            {
                cls_static.WriteLog("Captcha : " + ex.Message);
            }
        }
    }
}
