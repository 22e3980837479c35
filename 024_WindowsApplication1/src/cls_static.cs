using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;
using MySql.Data.MySqlClient;

namespace WindowsApplication1
{
    /// <summary>
    /// The program's shared state (statement path, licence key and years, PAN-check session) and
    /// its helpers: log, licence files, licence service, encryption and web requests.
    /// </summary>
    public static class cls_static
    {
        public static string filePath = "";
        public static string cdkey = "";
        public static string cdkeyFull = "";
        public static string regid = "";
        public static string captcha = "";
        public static string Global_TAN = "";
        public static bool reg2014, reg2015, reg2016, reg2017, reg2018, reg2019, reg2020;
        public static bool reg2021, reg2022, reg2023, reg2024, reg2025, reg2026;
        public static bool IsStartFromPayroll = false;
        /// <summary>PANs are checked through the ITR-V status web service (else the e-filing page with a captcha).</summary>
        public static bool websrv = true;
        public static bool PanCheck = false;
        public static bool IsRoundOff = false;
        /// <summary>Minutes run without reaching the licence service (settings\ADP_F.dll).</summary>
        public static double tm = 0;
        public static CookieContainer cookies = new CookieContainer();

        private static readonly string[] regFiles = { "RegDefault.ini", "RegDefault2015.ini", "RegDefault2016.ini", "RegDefault2017.ini", "RegDefault2018.ini" };

        public static void WriteLog(string msg)
        {
            try
            {
                File.AppendAllText(Application.StartupPath + "\\logADP.txt", DateTime.Now.ToString("dd-MM-yyyy HH:mm:ss") + " " + msg + Environment.NewLine);
            }
            catch
            {
            }
        }

        /// <summary>Lines of the first licence file (key, filler, registration id) that satisfies match.</summary>
        private static string[] ReadRegFile(Func<string[], bool> match)
        {
            foreach (string f in regFiles)
            {
                string path = Application.StartupPath + "\\Settings\\" + f;
                if (File.Exists(path))
                {
                    string[] lines = File.ReadAllLines(path);
                    if (lines.Length > 0 && match(lines)) return lines;
                }
            }
            return null;
        }

        /// <summary>Takes the full key and registration id of the given CD key from its licence file.</summary>
        public static void GetRegistrationDetail(string key)
        {
            string[] lines = ReadRegFile(l => l[0].Trim().StartsWith(key.Trim()));
            if (lines != null)
            {
                cdkeyFull = lines[0].Trim();
                regid = lines.Length > 2 ? lines[2].Trim() : "";
            }
        }

        /// <summary>
        /// Reads the licence file. It is registered when the registration id written at activation is
        /// this machine's; otherwise the key is kept for online activation.
        /// </summary>
        public static bool CheckRegistration()
        {
            string[] lines = ReadRegFile(l => true);
            if (lines == null) return false;
            cdkey = cdkeyFull = lines[0].Trim();
            string saved = lines.Length > 2 ? lines[2].Trim() : "";
            try
            {
                regid = new WebExpress.BasicAuth(new string[] { "<HASH_KEY>" }).getHashType();
            }
            catch (Exception ex)
            {
                WriteLog("CheckRegistration : " + ex.Message);
                regid = saved;
                return false;
            }
            return saved.Length > 0 && saved == regid;
        }

        /// <summary>The financial year the licence service reports for the key, 0 when it can't be had.</summary>
        public static double GetYear(string key, string id)
        {
            try
            {
                brasatia.Service1 s = new brasatia.Service1();
                s.AuthHeaderValue = new brasatia.AuthHeader { UserName = "<SERVICE_USER>", Password = "<SERVICE_PASSWORD>" };
                double year;
                double.TryParse(Decrypt(s.GetActiveYear(Encrypt(key + "@" + id, "<ENCRYPTION_KEY>")), "<ENCRYPTION_KEY>"), out year);
                return year;
            }
            catch (Exception ex)
            {
                WriteLog("GetYear : " + ex.Message);
                return 0;
            }
        }

        private static ICryptoTransform Cipher(string key, bool encrypt)
        {
            TripleDESCryptoServiceProvider des = new TripleDESCryptoServiceProvider();
            des.Key = new MD5CryptoServiceProvider().ComputeHash(Encoding.UTF8.GetBytes(key));
            des.Mode = CipherMode.ECB;
            return encrypt ? des.CreateEncryptor() : des.CreateDecryptor();
        }

        public static string Encrypt(string text, string key)
        {
            byte[] data = Encoding.UTF8.GetBytes(text);
            return Convert.ToBase64String(Cipher(key, true).TransformFinalBlock(data, 0, data.Length));
        }

        /// <summary>Decrypts what Encrypt made; "" for anything else (an empty or refused reply).</summary>
        public static string Decrypt(string text, string key)
        {
            try
            {
                byte[] data = Convert.FromBase64String(text);
                return Encoding.UTF8.GetString(Cipher(key, false).TransformFinalBlock(data, 0, data.Length));
            }
            catch
            {
                return "";
            }
        }

        /// <summary>Adds the default-ADP column to the active-user table of the TDS server's database.</summary>
        public static bool UpdateTableActivUser(string serverName)
        {
            try
            {
                using (MySqlConnection con = new MySqlConnection("Data Source=" + serverName + ";User ID=root;Password=YOUR_DB_PASSWORD;database=tdsmain"))
                {
                    con.Open();
                    return new MySqlCommand("alter table activeuser add column IsDefaultActive Int NOT NULL DEFAULT 0", con).ExecuteNonQuery() >= 0;
                }
            }
            catch (Exception ex)
            {
                WriteLog("UpdateTableActivUser : " + ex.Message);
                return false;
            }
        }

        /// <summary>True when the multi-user TDS server runs on this machine.</summary>
        public static bool IsTdsServerRunning()
        {
            bool running = Process.GetProcessesByName("Web-E-TDSServer").Length > 0 || Process.GetProcessesByName("TDSServer.NET").Length > 0;
            WriteLog("TDS server running = " + running);
            return running;
        }

        public static void closeadp()
        {
            Environment.Exit(0);
        }

        /// <summary>True when the PAN status service answers a connection within 3 seconds.</summary>
        public static bool IsInternetAvailable()
        {
            try
            {
                Uri uri = new Uri(Properties.Settings.Default.WindowsApplication1_incometaxindiaefiling_itrvstatusService);
                using (TcpClient client = new TcpClient())
                {
                    return client.ConnectAsync(uri.Host, uri.Port).Wait(3000) && client.Connected;
                }
            }
            catch
            {
                return false;
            }
        }

        /// <summary>One web request with the session's cookies; the page text, or "" when it fails.</summary>
        public static string GetResponse(string url, string method, bool keepAlive, string referer, CookieContainer cookie, string accept, string agent, string contentType, string post)
        {
            try
            {
                HttpWebRequest req = (HttpWebRequest)WebRequest.Create(url);
                req.Method = method.ToUpper();
                req.KeepAlive = keepAlive;
                req.Referer = referer;
                req.CookieContainer = cookie;
                req.Accept = accept;
                req.UserAgent = agent;
                if (req.Method == "POST")
                {
                    byte[] data = Encoding.UTF8.GetBytes(post);
                    req.ContentType = contentType;
                    req.ContentLength = data.Length;
                    using (Stream s = req.GetRequestStream()) s.Write(data, 0, data.Length);
                }
                using (WebResponse res = req.GetResponse())
                using (StreamReader sr = new StreamReader(res.GetResponseStream()))
                    return sr.ReadToEnd();
            }
            catch (Exception ex)
            {
                WriteLog("GetResponse " + url + " : " + ex.Message);
                return "";
            }
        }
    }
}
