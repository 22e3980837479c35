/*
 * Shared static helpers. It appends timestamped lines to log files arranged by month and day,
 * reads text from an XML settings file by XPath, and resets an object's simple properties by
 * reflection. It also turns null or DBNull database values into "" or 0, and decodes five XML
 * entities. The logging and config methods catch their own exceptions, so callers never see a
 * failure from them.
 */
using System;
using System.Xml;
using System.IO;
using System.Reflection;
using Microsoft.VisualBasic;
using System.Data;
namespace TDS_WindowsService
{
    public class UtilityFunction
    {
        /// <summary>
        /// Appends to LogFolder\&lt;full month name&gt;\&lt;yyyyMMdd&gt;\LogFile_yyyyMMdd.txt under
        /// the base directory, creating the folders as needed, so each day has its own file. Any
        /// failure is written to error.txt instead, and a failure there is swallowed.
        /// </summary>
        public static void WriteErrorLog(string ErrMsg)
        {
            try
            {
                string filepath = AppDomain.CurrentDomain.BaseDirectory + "\\LogFolder\\" + DateTime.Now.ToString("MMMM") + "\\" + DateTime.Now.ToString("yyyyMMdd") + "\\";

                // Determine whether the directory exists.
                if (!Directory.Exists(filepath))
                {
                    // Create the directory it does not exist.
                    Directory.CreateDirectory(filepath);
                }
                StreamWriter sw = new StreamWriter(filepath + "\\LogFile_" + DateTime.Now.ToString("yyyyMMdd") + ".txt", true);
                sw.Write(DateTime.Now.ToString() + " : " + ErrMsg + "\r\n");
                sw.Close();
                sw.Dispose();
                sw = null;
            }
            catch (Exception ex)
            {
                try
                {
                    File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory + "\\error.txt", "Exception = " + ex.Message);
                }
                catch { }
            }
        }

        /// <summary>
        /// tag is an XPath evaluated against settings/ConfigFile.xml. The result is "" when the
        /// file is missing, the node is absent, or loading fails.
        /// </summary>
        public static string GetTagTextFromConfigFile(string tag)
        {
            try
            {
                string filepath = AppDomain.CurrentDomain.BaseDirectory + "/settings/ConfigFile.xml";

                if (File.Exists(filepath))
                {
                    XmlDocument xdoc = new XmlDocument();
                    xdoc.Load(filepath);

                    return xdoc.SelectSingleNode(tag) == null ? string.Empty : xdoc.SelectSingleNode(tag).InnerText;
                }
            }
            catch (Exception)
            {

            }
            return string.Empty;
        }

        /// <summary>
        /// Same daily path and fallback as WriteErrorLog, but the file name ends in _New.txt.
        /// </summary>
        public static void WriteErrorLog_New(string ErrMsg)
        {
            try
            {
                string filepath = AppDomain.CurrentDomain.BaseDirectory + "\\LogFolder\\" + DateTime.Now.ToString("MMMM") + "\\" + DateTime.Now.ToString("yyyyMMdd") + "\\";

                // Determine whether the directory exists.
                if (!Directory.Exists(filepath))
                {
                    // Create the directory it does not exist.
                    Directory.CreateDirectory(filepath);
                }
                StreamWriter sw = new StreamWriter(filepath + "\\LogFile_" + DateTime.Now.ToString("yyyyMMdd") + "_New.txt", true);
                sw.Write(DateTime.Now.ToString() + " : " + ErrMsg + "\r\n");
                sw.Close();
                sw.Dispose();

                sw = null;
            }
            catch (Exception ex)
            {
                try
                {
                    File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory + "\\error.txt", "Exception = " + ex.Message);
                }
                catch { }
            }
        }

        /// <summary>
        /// Writes to the path in BaseDALC._ExcelErrorLogPath plus ".txt" and creates no folders, so
        /// the directory must already exist; failures go to error_excel.txt.
        /// </summary>
        public static void WriteErrorLog_Excel(string ErrMsg)
        {
            try
            {
                StreamWriter sw = new StreamWriter(BaseDALC._ExcelErrorLogPath + ".txt", true);

                sw.Write(DateTime.Now.ToString() + " : " + ErrMsg + "\r\n");
                sw.Close();

                sw.Dispose();

                sw = null;
            }
            catch (Exception ex)
            {
                try
                {
                    File.AppendAllText(AppDomain.CurrentDomain.BaseDirectory + "\\error_excel.txt", "Exception_Excel = " + ex.Message);
                }
                catch { }
            }
        }


        /// <summary>
        /// Sets every public property of type int, long or double to 0, string to "", and bool to
        /// false; properties of any other type keep their values.
        /// </summary>
        public static void InitializeObject(object InitObj)
        {
            int PropertyCnt;

            for (PropertyCnt = 0; PropertyCnt <= InitObj.GetType().GetProperties().Length - 1; PropertyCnt++)
            {
                switch (InitObj.GetType().GetProperties()[PropertyCnt].PropertyType.FullName)
                {
                    case "System.Int32":
                    case "System.Int64":
                    case "System.Double":
                        InitObj.GetType().GetProperties()[PropertyCnt].SetValue(InitObj, 0, null);
                        break;
                    case "System.String":
                        InitObj.GetType().GetProperties()[PropertyCnt].SetValue(InitObj, "", null);
                        break;
                    case "System.Boolean":
                        InitObj.GetType().GetProperties()[PropertyCnt].SetValue(InitObj, false, null);
                        break;
                }
            }
        }

        /// <summary>
        /// null and DBNull both give "", and any other value gives its trimmed string form.
        /// </summary>
        public static string DBNullToStr(object Value)
        {
            string returnString = string.Empty;
            if (Value == null)
                returnString = "";
            else if (Information.IsDBNull(Value))
                returnString = "";
            else
                returnString = Convert.ToString(Value).Trim();

            return returnString;
        }
        /// <summary>
        /// null and DBNull give 0. Otherwise the text is parsed with TryParse, which leaves 0 when
        /// parsing fails, so "abc" gives 0.
        /// </summary>
        public static Double DBNullTodouble(object Value)
        {
            Double returnDouble;
            if (Value == null)
                returnDouble = 0;
            else if (Information.IsDBNull(Value))
                returnDouble = 0;
            else
                Double.TryParse(Value.ToString(), out returnDouble);

            return returnDouble;
        }
        /// <summary>
        /// Null or empty input is returned as is; otherwise &amp;quot;, &amp;amp;, &amp;apos;,
        /// &amp;lt; and &amp;gt; are replaced, in that order.
        /// </summary>
        public static string XMLDecode(string xml)
        {
            if (!String.IsNullOrEmpty(xml))
            {
                xml = xml.Replace("&quot;", "\"");
                xml = xml.Replace("&amp;", "&");
                xml = xml.Replace("&apos;", "'");
                xml = xml.Replace("&lt;", "<");
                xml = xml.Replace("&gt;", ">");

            }
            return xml;
        }
    }
}
