/*
 * Reads an XML mapping file kept beside an Excel or CSV source and builds an OLE DB SELECT that
 * renames source columns to target names, adds default values and sign or ABS expressions, and
 * appends WHERE tests. It then runs the query and reshapes the rows into a DataSet for each kind
 * of list. Every public List method first calls BuildDataQuery, which also sets the instance
 * fields (option flags, DateFormat, Data and DefaultData nodes) that the rest of that method
 * reads. Each method then rewrites mapped values, fixes FYear, date and amount columns, and loads
 * the rows into an empty clone of the result. Any exception is logged and turns the result into
 * null.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.IO;
using System.Globalization;
using System.Xml;

namespace TDS_WindowsService
{
    /// <summary>
    /// Relies on members inherited from BaseDALC: _ExcelSheetName and _ExcelApplicationString name
    /// the source, GetDataSet_OLEDB runs a query, and ConstructSchema receives a sample table. The
    /// fields below carry state from BuildDataQuery to the List method that called it. They are not
    /// cleared between calls, so one instance reused for a second file keeps any setting that the
    /// second mapping file does not set again.
    /// </summary>
    class DALC_ColMapping : BaseDALC
    {
        /// <summary>
        /// One-row sample of the source table that CheckColumnExistence fills on first use. It is
        /// then kept for the life of the instance, so later checks on the same instance compare
        /// against that first sample. The local variable of the same name in BuildDataQuery is
        /// separate and does not fill this field.
        /// </summary>
        System.Data.DataSet top1ds;

        #region Variable

        /// <summary>
        /// Holds the query text BuildDataQuery builds. On the CSV path it briefly holds the "Select
        /// top 1" sample query before the real SELECT overwrites it.
        /// </summary>
        string strselect = String.Empty;
        /// <summary>
        /// Comma-separated select list built from the col elements, such as "[Pan No] as [PAN],
        /// [Amt] as [PaymentAmount]", with the last comma cut off. It is also handed to
        /// ConstructSchema on the CSV path.
        /// </summary>
        string dataColumns = String.Empty;
        /// <summary>
        /// True when the mapping file's ConvertDate element is exactly "1". The List methods use it
        /// to choose between date-conversion branches.
        /// </summary>
        bool convertDate = false;
        bool convertState = false;
        /// <summary>
        /// Set from CustomCondition. When true, CustomConditionValue is used instead of the
        /// Conditions elements, either as a WHERE clause or, together with completeQuery, as the
        /// whole query.
        /// </summary>
        bool customCondition = false;
        /// <summary>
        /// Set from CompleteQuery. It only has an effect together with customCondition, in which
        /// case the column mapping is skipped entirely.
        /// </summary>
        bool completeQuery = false;
        /// <summary>
        /// Set from PickYMFromDate. When true, each List method replaces the FYear column with the
        /// year read by GetyearMonth.
        /// </summary>
        bool pickYMFromDate = false;
        /// <summary>
        /// Format string from the DateFormat element, used by ConvertDate and GetyearMonth. When it
        /// is empty, ConvertDate falls back to day-first parsing, and GetyearMonth fails on any
        /// value that is not already a DateTime and returns "0".
        /// </summary>
        string dateFormat = String.Empty;

        /// <summary>
        /// First Data element of the mapping file. Each child element is named after a result
        /// column and holds key/value pairs, where a cell equal to value is replaced by key.
        /// </summary>
        XmlNode data = null;
        /// <summary>
        /// First DefaultData element. Its children give target columns a fixed value or an
        /// expression instead of a source column.
        /// </summary>
        XmlNode defaultData = null;

        #endregion Variable

        #region Constructor

        /// <summary>
        /// Does no setup; all fields get their values in BuildDataQuery, which each List method
        /// calls first.
        /// </summary>
        public DALC_ColMapping()
        {

        }

        #endregion Constructor
        /// <summary>
        /// Turns one date value into yyyyMMdd text. Values already in that form pass through. Other
        /// values are read with DateFormat, day-first rules or the current culture, and a
        /// fixed-width exact parse is the last resort. Any failure surfaces as an exception
        /// carrying the value, which the calling List method catches.
        /// </summary>
        string ConvertDate(string dateString)
        {
            try
            {
                // A null or empty cell becomes an empty string, so empty text date cells come back
                // empty rather than failing.
                if (String.IsNullOrEmpty(dateString))
                    return String.Empty;

                // An eight-character value that reads as yyyyMMdd is returned trimmed. Other
                // eight-character values, such as "5/3/2023", go through the parsing below.
                DateTime ymd;
                if (dateString.Trim().Length == 8 && DateTime.TryParseExact(dateString.Trim(), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out ymd))
                {
                    return dateString.Trim();
                }
                try
                {
                    // Every value that is not already yyyyMMdd is written to the error log before
                    // parsing, so large files produce one log line per such cell.
                    UtilityFunction.WriteErrorLog("ConvertDate() dateString = " + dateString);
                    // This pre-pass reads the value with DateFormat, or day first when it has
                    // dots and no DateFormat is set. Otherwise it uses the current culture to turn
                    // whatever the driver gave, for example a DateTime.ToString() with a time
                    // part, into dd/MM/yyyy. If it succeeds, that date is returned as yyyyMMdd. If
                    // it fails, only a log entry is written and the original string goes on to
                    // ParseExact below.
                    DateTime dt;
                    // Example: "05.03.2023" with no DateFormat gives the formats d/M/yyyy and
                    // d/M/yy. The dots become slashes, "05/03/2023" parses as 5 March 2023, and
                    // the result is "20230305". With DateFormat "dd-MM-yyyy", "05-03-2023" parses
                    // with that format alone and gives the same result.
                    string[] exactFormats = !String.IsNullOrEmpty(dateFormat) ? new[] { dateFormat } : (dateString.Contains(".") ? new[] { "d/M/yyyy", "d/M/yy" } : null);
                    // When no exact format applies, or the exact parse fails, Convert.ToDateTime
                    // reads the text with the current culture, so the same text can give a
                    // different day and month on machines with different regional settings.
                    if (exactFormats == null || !DateTime.TryParseExact(dateString.Replace(".", "/").Trim(), exactFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out dt))
                        dt = Convert.ToDateTime(dateString.Replace(".", "/"));
                    dateString = dt.Day.ToString("D2") + "/" + dt.Month.ToString("D2") + "/" + dt.Year.ToString("D4");

                    // The log shows the dd/MM/yyyy form of the parsed date, while the value
                    // returned is built from the same DateTime in yyyyMMdd form.
                    UtilityFunction.WriteErrorLog("ConvertDate()  after dateString = " + dateString);
                    // Example: a DateTime cell whose ToString() gives "05/03/2023 00:00:00" in a
                    // day-first culture has no dots and no DateFormat. Convert.ToDateTime reads it
                    // back as 5 March 2023, and "20230305" is returned.
                    return dt.ToString("yyyyMMdd");

                }
                catch (Exception exdt)
                {
                    UtilityFunction.WriteErrorLog("ConvertDate()  Exception = " + exdt.Message);
                }

                // Reached only when the parse above threw; dateString still holds the original
                // text here. Dots become slashes and only the first ten characters are parsed, so
                // "05.03.2023 10:15" is read as "05/03/2023" and gives "20230305". Text shorter
                // than ten characters makes Substring throw.
                if (String.IsNullOrEmpty(dateFormat))
                {
                    return DateTime.ParseExact(dateString.Replace(".", "/").Substring(0, 10), "dd/MM/yyyy", CultureInfo.InvariantCulture).ToString("yyyyMMdd");
                }
                else
                {
                    return DateTime.ParseExact(dateString.Replace(".", "/").Substring(0, 10), dateFormat, CultureInfo.InvariantCulture).ToString("yyyyMMdd");
                }
            }
            catch (Exception ex)
            {
                // The wrapped exception keeps the failing value in its message. The List methods
                // catch it, log it and return null, so one unreadable date fails the whole list.
                throw new Exception("Error Occoured ConvertDate() : " + dateString + " : " + ex.Message);
            }
        }
        /// <summary>
        /// Returns the year, or the month when getMonth is true, of a cell value as text, and "0"
        /// when the value cannot be read. All callers here pass false and so get the year.
        /// </summary>
        string GetyearMonth(object date, bool getMonth = false)
        {
            string returnValue = String.Empty;
            DateTime? dt = null;
            try
            {
                // A DateTime cell is used as it is. A null cell makes GetType throw; that is
                // caught below and the result becomes "0".
                if (date.GetType() == typeof(System.DateTime))
                    dt = (System.DateTime)date;
                else
                    dt = DateTime.ParseExact(date.ToString().Replace(".", "/"), dateFormat, System.Globalization.CultureInfo.InvariantCulture);
            }
            catch (Exception exdt)
            {
                UtilityFunction.WriteErrorLog(String.Format("Error Occoured GetyearMonth() : {0} : {1}", date, exdt.Message));
            }
            if (dt != null)
            {
                if (getMonth)
                    returnValue = dt.Value.Month.ToString();
                else
                    returnValue = dt.Value.Year.ToString();
            }
            else
            {
                // An unreadable year is reported as the text "0" instead of failing the list.
                returnValue = "0";
            }
            return returnValue;
        }
        /// <summary>
        /// Picks the mapping file name, without its folder, from the folder that holds the data
        /// source. The data source is the text after '=' in the second ';'-separated part of the
        /// connection string; for example "Provider=x;Data Source=C:\in\P1_Q1.xlsx" gives
        /// "C:\in\P1_Q1.xlsx".
        /// </summary>
        string GetConfigurationFile()
        {
            string returnValue = string.Empty; string path = string.Empty;
            // For CSV input the data source is itself the folder; for a workbook the folder is the
            // one containing the file.
            if (_ExcelSheetName.EndsWith("#csv"))
                path = _ExcelApplicationString.Split(';')[1].Split('=')[1];
            else
                path = System.IO.Path.GetDirectoryName(_ExcelApplicationString.Split(';')[1].Split('=')[1]);
            // Only names ending in lower-case ".xml" count, because EndsWith here is
            // case-sensitive.
            FileInfo[] files = ((new DirectoryInfo(path)).GetFiles()).Where(t => t.FullName.EndsWith(".xml")).ToArray();
            // A single XML file in the folder is used whatever its name. With none or with
            // several, the choice falls to the name prefix below.
            if (files.Count() == 1)
            {
                returnValue = files[0].Name;
            }
            else
            {
                // The prefix is the data source's file or folder name up to the first underscore;
                // "C:\in\P1_Q1.xlsx" gives "P1", and the first XML file whose name starts with
                // "P1" is chosen.
                string preFix = System.IO.Path.GetFileName(_ExcelApplicationString.Split(';')[1].Split('=')[1]).Split('_')[0];
                FileInfo fi = files.Where(s => s.Name.StartsWith(preFix)).FirstOrDefault();
                // No match, including the case of an empty folder, throws, and the calling List
                // method returns null.
                if (fi != null)
                    returnValue = fi.Name;
                else
                    throw new Exception(String.Format("No mapping file found with prefix '{0}'.", preFix));
            }

            return returnValue;
        }
        /// <summary>
        /// Loads the mapping file, stores its options in the instance fields and returns the query
        /// text to run. With CustomCondition and CompleteQuery both "1" the query comes verbatim
        /// from the file. Otherwise it is built from the col, ReverseValue, DefaultData and
        /// Conditions elements, and every mapped source column is checked against a sample row.
        /// </summary>
        string BuildDataQuery()
        {
            string returnValue = string.Empty;
            string configFile = GetConfigurationFile();

            // For CSV input a backslash is added so that Path.GetDirectoryName below returns the
            // folder itself rather than its parent.
            if (_ExcelSheetName.EndsWith("#csv"))
                returnValue = _ExcelApplicationString.Split(';')[1].Split('=')[1] + "\\";
            else
                returnValue = _ExcelApplicationString.Split(';')[1].Split('=')[1];

            XmlDocument setDoc = new XmlDocument();
            // Example: "C:\in\" and "C:\in\book.xlsx" both give "C:\in", so the mapping file is
            // always read from the data source's folder.
            setDoc.Load(Path.GetDirectoryName(returnValue) + "\\" + configFile);

            // Tags are looked up anywhere in the document, so col elements are collected wherever
            // they are nested.
            XmlNodeList setList = setDoc.GetElementsByTagName("col");
            if (setDoc.GetElementsByTagName("Data").Count > 0)
            {
                data = setDoc.GetElementsByTagName("Data")[0];
            }
            if (setDoc.GetElementsByTagName("DefaultData").Count > 0)
            {
                defaultData = setDoc.GetElementsByTagName("DefaultData")[0];
            }

            // Once OtherConfiguration is present, all six option elements must exist, because each
            // InnerText is read without a null check and an absent one throws. Each flag is true
            // only for the exact text "1".
            if (setDoc.GetElementsByTagName("OtherConfiguration").Count > 0)
            {
                convertDate = setDoc.GetElementsByTagName("ConvertDate")[0].InnerText == "1";
                convertState = setDoc.GetElementsByTagName("ConvertState")[0].InnerText == "1";
                customCondition = setDoc.GetElementsByTagName("CustomCondition")[0].InnerText == "1";
                completeQuery = setDoc.GetElementsByTagName("CompleteQuery")[0].InnerText == "1";
                dateFormat = setDoc.GetElementsByTagName("DateFormat")[0].InnerText;
                pickYMFromDate = setDoc.GetElementsByTagName("PickYMFromDate")[0].InnerText == "1";
            }

            // Names of fields from the DecimalFieldsForSchema elements, passed to ConstructSchema
            // on the CSV path. Each such element must have a Field child.
            List<string> decimalColumns = new List<string>();
            if (setDoc.GetElementsByTagName("DecimalFieldsForSchema").Count > 0)
            {
                XmlNodeList xmlNodeList = setDoc.GetElementsByTagName("DecimalFieldsForSchema");

                foreach (XmlNode node in xmlNodeList)
                {
                    decimalColumns.Add(node["Field"].InnerText);
                }
            }

            // The whole-query path skips the column mapping, the ReverseValue and DefaultData
            // handling, the conditions and CheckColumnExistence, and leaves dataColumns as it was.
            if (customCondition && completeQuery)
            {
                // InnerText already decodes one level of XML entities, so the two entity
                // replacements only act on text written as "&amp;lt;" or "&amp;gt;". Example:
                // "Select * from [$tablename] where Amt != 0" with sheet "Sheet1$" becomes "Select
                // * from [Sheet1$] where Amt <> 0".
                strselect = setDoc.GetElementsByTagName("CustomConditionValue")[0].InnerText
                            .Replace("!=", "<>").Replace("$tablename", _ExcelSheetName)
                            .Replace("&lt;", "<").Replace("&gt;", ">");
                // For CSV input, any Schema.ini in the data folder is deleted and a one-row sample
                // is read. The sample and the full query text are then handed to ConstructSchema
                // before the query runs.
                if (_ExcelSheetName.EndsWith("#csv"))
                {
                    if (File.Exists(returnValue + "\\" + "Schema.ini"))
                        File.Delete(returnValue + "\\" + "Schema.ini");
                    var strselectcsv = "Select top 1 * from [" + _ExcelSheetName + "] ";
                    var top1dscsv = GetDataSet_OLEDB(strselectcsv);
                    ConstructSchema(top1dscsv, strselect, decimalColumns);
                }
                return strselect;
            }
            else
            {
                // Builds an expression for each ReverseValue element, keyed by source column name.
                // Example: Field "Amt" with Abs "1" and Reverse "1" gives "ABS([Amt]) *-1"; Abs
                // and Reverse default to "0" when absent.
                List<KeyValuePair<string, string>> reverseList = new List<KeyValuePair<string, string>>();
                if (setDoc.GetElementsByTagName("ReverseValue").Count > 0)
                {
                    XmlNodeList reverseValue = setDoc.GetElementsByTagName("ReverseValue");
                    foreach (XmlNode node in reverseValue)
                    {
                        string field = node["Field"].InnerText;
                        string abs = node["Abs"] == null ? "0" : node["Abs"].InnerText;
                        string reverse = node["Reverse"] == null ? "0" : node["Reverse"].InnerText;
                        string val = string.Format("[{0}]", field);
                        if (abs == "1") val = string.Format("ABS({0})", val);
                        if (reverse == "1") val = string.Format("{0} *-1", val);
                        reverseList.Add(new KeyValuePair<string, string>(field, val));
                    }
                }

                // Turns each DefaultData child into a value for a target column. With useformula
                // absent or "0" the value is quoted as a literal, so key "Section" with value
                // "194C" later gives "'194C' as [Section]". Any other useformula inserts the value
                // as a raw SQL expression.
                List<KeyValuePair<string, string>> defaultValueList = new List<KeyValuePair<string, string>>();
                if (defaultData != null)
                {
                    foreach (XmlNode node in defaultData.ChildNodes)
                    {
                        string brasatiaValue = node["key"].InnerText;
                        string companyValue = node["value"].InnerText;
                        string useFormula = node["useformula"] == null ? "0" : node["useformula"].InnerText;
                        string val = string.Empty;
                        if (useFormula == "0")
                            val = string.Format("'{0}'", companyValue);
                        else
                            val = string.Format("{0}", companyValue);

                        // An entry whose value equals its own key name is dropped, so that column
                        // falls back to its normal col mapping.
                        if (brasatiaValue != companyValue)
                            defaultValueList.Add(new KeyValuePair<string, string>(brasatiaValue, val));
                    }
                }

                StringBuilder sbuilder = new StringBuilder();

                // Each col element maps a source column (value) to a target name (key), and the
                // target names become the result's column names in the order of the col elements.
                foreach (XmlNode node in setList)
                {
                    string brasatiaCol = node["key"].InnerText;
                    string companyCol = node["value"].InnerText;
                    // A default value takes precedence over the source column, and such columns
                    // skip CheckColumnExistence, so their source column need not exist.
                    if (defaultValueList.Exists(s => s.Key == brasatiaCol))
                    {
                        KeyValuePair<string, string> kvp = defaultValueList.Where(s => s.Key == brasatiaCol).FirstOrDefault();
                        sbuilder.AppendFormat("{0} as [{1}], ", kvp.Value, brasatiaCol);
                    }
                    else
                    {
                        // A ReverseValue entry is matched on the source column name, not the
                        // target name, and replaces the plain column reference with its
                        // expression.
                        if (reverseList.Exists(s => s.Key == companyCol))
                        {
                            KeyValuePair<string, string> kvp = reverseList.Where(s => s.Key == companyCol).FirstOrDefault();
                            sbuilder.AppendFormat("{0} as [{1}], ", kvp.Value, brasatiaCol);
                        }
                        else
                        {
                            // Example: key "PAN" and value "Pan No" give "[Pan No] as [PAN], ".
                            sbuilder.AppendFormat("[{0}] as [{1}], ", companyCol, brasatiaCol);
                        }
                        // Throws when the source column is not in the sample, comparing names
                        // without regard to case. The List method then logs the message and
                        // returns null.
                        CheckColumnExistence(companyCol);
                    }
                }
                // Trim drops the trailing space and Remove drops the final comma. At least one col
                // element must exist; with none, Remove gets index -1 and throws.
                dataColumns = sbuilder.ToString().Trim();
                dataColumns = dataColumns.Remove(dataColumns.Length - 1, 1);

                // Same Schema.ini handling as on the whole-query path, but ConstructSchema
                // receives the select list instead of a full query.
                if (_ExcelSheetName.EndsWith("#csv"))
                {
                    if (File.Exists(returnValue + "\\" + "Schema.ini"))
                        File.Delete(returnValue + "\\" + "Schema.ini");
                    strselect = "Select top 1 * from [" + _ExcelSheetName + "] ";
                    // The sample is read again after Schema.ini is removed, so that column types
                    // are inferred from the data rather than from a schema for an earlier file.
                    var top1ds = GetDataSet_OLEDB(strselect);
                    ConstructSchema(top1ds, dataColumns, decimalColumns);
                }

                // Example: "Select [Pan No] as [PAN], [Amt] as [PaymentAmount]  from [Sheet1$]",
                // before any WHERE clause is added.
                strselect = "Select " + dataColumns + "  from [" + _ExcelSheetName + "]";

                string condition = string.Empty;
                // An empty CustomConditionValue adds no WHERE clause at all, and the Conditions
                // elements are ignored while CustomCondition is "1".
                if (customCondition)
                {
                    string customConditionValue = setDoc.GetElementsByTagName("CustomConditionValue")[0].InnerText
                        .Replace("&lt;", "<").Replace("&gt;", ">");
                    if (!String.IsNullOrEmpty(customConditionValue))
                    {
                        condition = " WHERE " + customConditionValue;
                    }
                }
                else
                {

                    // Each Conditions element holds Field, Op, Value and, after the first, ConOp.
                    // Tests are joined with AND, except that a ConOp of "OR" on the next element
                    // groups the current test and that next one in brackets.
                    if (setDoc.GetElementsByTagName("Conditions").Count > 0)
                    {
                        XmlNodeList conditions = setDoc.GetElementsByTagName("Conditions");
                        condition += " WHERE ";
                        for (int i = 0; i < conditions.Count; i++)
                        {
                            string connOp = string.Empty;
                            if (i != (conditions.Count - 1))
                            {
                                // The next element's ConOp is read without a null check, so every
                                // condition after the first needs a ConOp child.
                                connOp = conditions[i + 1]["ConOp"].InnerText;
                            }
                            string field = conditions[i]["Field"].InnerText;
                            // Op is a format string for Value: "#" becomes ">" and "*" becomes
                            // "<". So Op "# {0}" with Value "100" gives "> 100", and Op "= '{0}'"
                            // with Value "A" gives "= 'A'".
                            string condOp = conditions[i]["Op"].InnerText
                                .Replace("#", ">").Replace("*", "<").Replace("!=", "<>");
                            string cond = conditions[i]["Value"].InnerText;

                            if (String.IsNullOrEmpty(cond))
                            {
                                // An empty Value tests for null when Op is an equality and for
                                // not null otherwise, joined like any other test.
                                string nullTest = condOp.Trim().StartsWith("=") ? "Is null" : "Is not null";
                                if (connOp.Equals("OR"))
                                    condition += String.Format(" ([{0}] {1} OR ", field, nullTest);
                                else if (conditions[i]["ConOp"] != null && conditions[i]["ConOp"].InnerText == "OR")
                                    condition += String.Format(" [{0}] {1}) AND ", field, nullTest);
                                else
                                    condition += String.Format(" ([{0}] {1}) AND ", field, nullTest);
                            }
                            else
                            {
                                // Trace for tests A, B (ConOp OR) and C (ConOp AND): A gives "
                                // ([A] … OR ", B gives " [B] …) AND " and C gives " ([C] …) AND ".
                                // Cutting the last "AND " leaves "( A OR B ) AND ( C )".
                                if (connOp.Equals("OR"))
                                {
                                    condition += String.Format(" ([{0}] {1} OR ", field, String.Format(condOp, cond));
                                }
                                else
                                {
                                    if (conditions[i]["ConOp"] != null && conditions[i]["ConOp"].InnerText == "OR")
                                    {
                                        condition += String.Format(" [{0}] {1}) AND ", field, String.Format(condOp, cond));
                                    }
                                    else
                                    {
                                        condition += String.Format(" ([{0}] {1}) AND ", field, String.Format(condOp, cond));
                                    }
                                }
                            }

                        }
                        // condition always ends in "AND " (four characters) after the last test,
                        // and those four characters are cut off here.
                        if (!String.IsNullOrEmpty(condition))
                            condition = condition.Remove(condition.Length - 4);

                    }
                }
                // Both replacements apply to the Conditions text and the CustomConditionValue text
                // as well as the select list.
                return (strselect + condition).Replace("!=", "<>").Replace("$tablename", _ExcelSheetName);
            }
        }

        /// <summary>
        /// Throws when companyColumn is not among the sample's column names, ignoring case. When
        /// the sample query returns no table the check is skipped.
        /// </summary>
        private void CheckColumnExistence(string companyColumn)
        {
            // The sample is read once per instance and reused for every later column and every
            // later call.
            if (top1ds == null)
                top1ds = GetDataSet_OLEDB("Select top 1 * from [" + _ExcelSheetName + "] ");
            if (top1ds != null && top1ds.Tables.Count > 0)
            {
                List<string> columns = top1ds.Tables[0].Columns.Cast<DataColumn>().Select(x => x.ColumnName).ToList();
                if (!columns.Contains(companyColumn, StringComparer.CurrentCultureIgnoreCase))
                {
                    throw new Exception(string.Format("Mapped column '{0}' does not exist in given data file.", companyColumn));
                }
            }
        }

        /// <summary>
        /// Returns the amount unchanged. The amount passes in the List methods call it, so their
        /// visible effect is to turn null cells into 0 where they test IsNull first.
        /// </summary>
        double ConvertPositiveAmt(double amt)
        {
            try
            {
                return amt;
            }
            catch (Exception ex)
            {
                throw new Exception("Error Occoured ConvertPositiveAmt() : " + amt + " : " + ex.Message);
            }
        }
        /// <summary>
        /// Runs the mapped query and shapes the rows for GST_PushPartyMaster: it maps values, fixes
        /// FYear and PaymentDate, copies four flag columns into new names, converts amounts, and
        /// loads everything into a typed clone. Any exception, including a result with no table, is
        /// logged and gives null.
        /// </summary>
        public DataSet List24Party()
        {
            DataSet ds = new DataSet();
            DataSet dsNew = null;
            try
            {
                string query = BuildDataQuery();
                ds = GetDataSet_OLEDB(query);
                if (ds.Tables.Count != 0)
                {
                    // Clone copies the columns but no rows, which is what lets the loop below
                    // change the clone's column types.
                    dsNew = ds.Clone();
                    if (data != null)
                    {
                        // Example: a child <Sec194C><key>Y</key><value>Yes</value></Sec194C> sets
                        // every Sec194C cell reading "yes", "YES" or "Yes" to "Y". Only the
                        // configured value is trimmed, so a cell with surrounding spaces is not
                        // matched.
                        foreach (XmlNode node in data.ChildNodes)
                        {
                            string field = node.Name;
                            string obtevanValue = node["key"].InnerText;
                            string companyValue = node["value"].InnerText;
                            // Pairs whose key equals their value are skipped, since the rewrite
                            // would change nothing. A child named after a column that is absent
                            // makes the row lookup throw.
                            if (obtevanValue != companyValue)
                                ds.Tables[0].AsEnumerable().Where(s => Convert.ToString(s[field]).ToLower().Equals(companyValue.ToLower().Trim()))
                                    .ToList().ForEach(D =>
                                    {
                                        D.SetField<string>(field, obtevanValue);
                                    });
                        }
                    }
                    // FYear is rebuilt as a string column holding the year text, or "0" when
                    // unreadable; the column then moves to the end of the table.
                    if (pickYMFromDate)
                    {
                        // A column's DataType cannot change once it holds data, so the new values
                        // go into a dummy column that replaces the original and takes its name.
                        ds.Tables[0].Columns.Add("FYearDummy", typeof(string));
                        ds.Tables[0].AsEnumerable().ToList()
                            .ForEach(t =>
                            {
                                t.SetField<string>("FYearDummy", GetyearMonth(t.Field<object>("FYear"), false));
                            });
                        ds.Tables[0].Columns.Remove("FYear");
                        ds.Tables[0].Columns["FYearDummy"].ColumnName = "FYear";
                    }
                    UtilityFunction.WriteErrorLog("Error Occoured ListParty() convertDate = : " + convertDate.ToString());
                    if (convertDate)
                    {
                        // A DateTime column is converted through its text form: each value's
                        // ToString() goes through ConvertDate, and a null cell stays null.
                        if (ds.Tables[0].Columns["PaymentDate"].DataType == typeof(System.DateTime))
                        {
                            // The column is int but is filled through SetField<string>, so DataRow
                            // converts "20230305" to 20230305. A null cell stays null.
                            ds.Tables[0].Columns.Add("PaymentDateDummy", typeof(int));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<string>("PaymentDateDummy", D.Field<DateTime?>("PaymentDate") == null ? null : ConvertDate(D.Field<DateTime?>("PaymentDate").ToString()));
                            });
                            ds.Tables[0].Columns.Remove("PaymentDate");
                            ds.Tables[0].Columns["PaymentDateDummy"].ColumnName = "PaymentDate";
                        }
                        else
                        {
                            // Text dates are rewritten in place; null or empty cells become empty
                            // strings through ConvertDate.
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<string>("PaymentDate", ConvertDate(D.Field<string>("PaymentDate")));
                            });
                        }
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["PaymentDate"].DataType == typeof(System.DateTime))
                        {
                            ds.Tables[0].Columns.Add("PaymentDateDummy", typeof(int));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<string>("PaymentDateDummy", D.Field<DateTime?>("PaymentDate") == null ? null : ConvertDate(D.Field<DateTime?>("PaymentDate").ToString()));
                            });
                            ds.Tables[0].Columns.Remove("PaymentDate");
                            ds.Tables[0].Columns["PaymentDateDummy"].ColumnName = "PaymentDate";
                        }
                        else
                        {
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<string>("PaymentDate", ConvertDate(D.Field<string>("PaymentDate")));
                            });
                        }
                    }
                    // Renames four flag columns in the typed clone to the names of properties in
                    // GST_PushPartyMaster. The names are compared after trimming and lower-casing,
                    // so any capitalisation of the source names matches.
                    for (int i = 0; i < dsNew.Tables[0].Columns.Count; i++)
                    {
                        if (dsNew.Tables[0].Columns[i].ColumnName.Trim().ToLower() == "istransporter(incase194c)")
                        {
                            dsNew.Tables[0].Columns[i].ColumnName = "Sec194C";
                        }
                        else if (dsNew.Tables[0].Columns[i].ColumnName.Trim().ToLower() == "isrentonmachinery(incase194i)")
                        {
                            dsNew.Tables[0].Columns[i].ColumnName = "Sec194I";
                        }
                        else if (dsNew.Tables[0].Columns[i].ColumnName.Trim().ToLower() == "isfeefortechnicalservices(incase194j)")
                        {
                            dsNew.Tables[0].Columns[i].ColumnName = "Sec194J";
                        }
                        else if (dsNew.Tables[0].Columns[i].ColumnName.Trim().ToLower() == "lowerdeductionflag")
                        {
                            dsNew.Tables[0].Columns[i].ColumnName = "Reason";
                        }

                        // Each clone column takes the type of the property with the same name.
                        // GetProperty is case-sensitive and returns null when there is no such
                        // property, so any result column without a matching property throws and
                        // the method returns null.
                        dsNew.Tables[0].Columns[i].DataType = typeof(GST_PushPartyMaster).GetProperty(dsNew.Tables[0].Columns[i].ColumnName).PropertyType;
                    }

                    // The source table keeps its original flag columns and gains copies under the
                    // new names. When the rows are loaded into the clone, these copies fill the
                    // renamed columns.
                    ds.Tables[0].Columns.Add("Reason", typeof(string));
                    ds.Tables[0].Columns.Add("Sec194J", typeof(string));
                    ds.Tables[0].Columns.Add("Sec194I", typeof(string));
                    ds.Tables[0].Columns.Add("Sec194C", typeof(string));

                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                    {
                        // DataTable column lookup falls back to a case-insensitive match, so
                        // "lowerdeductionflag" finds a column named "LowerDeductionFlag". An
                        // absent column throws.
                        D.SetField<string>("Reason", D.Field<string>("lowerdeductionflag"));
                    });
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                    {
                        D.SetField<string>("Sec194J", D.Field<string>("isfeefortechnicalservices(incase194j)"));
                    });
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                    {
                        D.SetField<string>("Sec194I", D.Field<string>("isrentonmachinery(incase194i)"));
                    });
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                    {
                        D.SetField<string>("Sec194C", D.Field<string>("istransporter(incase194c)"));
                    });

                    // PaymentAmount, Rate and TDS are read with Field<double> without a null test,
                    // so a null cell in a double column throws and the whole list comes back null.
                    if (ds.Tables[0].Columns["PaymentAmount"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("PaymentAmount", ConvertPositiveAmt(D.Field<double>("PaymentAmount")));
                        });
                    }

                    if (ds.Tables[0].Columns["Rate"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Rate", ConvertPositiveAmt(D.Field<double>("Rate")));
                        });
                    }
                    if (ds.Tables[0].Columns["TDS"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("TDS", ConvertPositiveAmt(D.Field<double>("TDS")));
                        });
                    }
                    if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            // Null Surcharge cells become 0 in a double column.
                            D.SetField<double>("Surcharge", ConvertPositiveAmt(D.IsNull("Surcharge") ? 0 : D.Field<double>("Surcharge")));
                        });
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(string))
                        {
                            ds.Tables[0].Columns.Add("SurchargeDummy", typeof(double));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<double>("SurchargeDummy", Convert.ToDouble(String.IsNullOrEmpty(D.Field<string>("Surcharge")) ? "0" : D.Field<string>("Surcharge")));
                            });
                            ds.Tables[0].Columns.Remove("Surcharge");
                            ds.Tables[0].Columns["SurchargeDummy"].ColumnName = "Surcharge";
                        }
                    }

                    if (ds.Tables[0].Columns["Cess"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Cess", ConvertPositiveAmt(D.IsNull("Cess") ? 0 : D.Field<double>("Cess")));
                        });
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["Cess"].DataType == typeof(string))
                        {
                            ds.Tables[0].Columns.Add("CessDummy", typeof(double));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<double>("CessDummy", Convert.ToDouble(String.IsNullOrEmpty(D.Field<string>("Cess")) ? "0" : D.Field<string>("Cess")));
                            });
                            ds.Tables[0].Columns.Remove("Cess");
                            ds.Tables[0].Columns["CessDummy"].ColumnName = "Cess";
                        }
                    }
                    if (ds.Tables[0].Columns["TotalDeductedAmt"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("TotalDeductedAmt", ConvertPositiveAmt(D.IsNull("TotalDeductedAmt") ? 0 : D.Field<double>("TotalDeductedAmt")));
                        });
                    }


                    // Load copies the rows into the typed clone, matching columns by name and
                    // converting each value to the clone's column type. A value that cannot be
                    // converted throws, and the method returns null.
                    dsNew.Tables[0].Load(ds.Tables[0].CreateDataReader());
                }
            }
            catch (Exception ex)
            {
                // Each failure goes to both logs with the message only, and the caller gets null
                // instead of a partial result.
                UtilityFunction.WriteErrorLog("Error Occoured ListParty() : " + ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured ListParty() : " + ex.Message);
                dsNew = null;
            }
            return dsNew;
        }

        /// <summary>
        /// Same flow as List24Party for a deductee list, but with the "Date of Payment" column. No
        /// flag renames, amount handling or reflection are applied, so the clone keeps the source
        /// column types except for that date.
        /// </summary>
        public DataSet List24Deductee()
        {
            DataSet ds = new DataSet();
            DataSet dsNew = null;
            try
            {
                string query = BuildDataQuery();
                ds = GetDataSet_OLEDB(query);
                if (ds.Tables.Count != 0)
                {
                    dsNew = ds.Clone();
                    if (data != null)
                    {
                        foreach (XmlNode node in data.ChildNodes)
                        {
                            string field = node.Name;
                            string obtevanValue = node["key"].InnerText;
                            string companyValue = node["value"].InnerText;
                            if (obtevanValue != companyValue)
                                ds.Tables[0].AsEnumerable().Where(s => Convert.ToString(s[field]).ToLower().Equals(companyValue.ToLower().Trim()))
                                    .ToList().ForEach(D =>
                                    {
                                        D.SetField<string>(field, obtevanValue);
                                    });
                        }
                    }
                    if (pickYMFromDate)
                    {
                        ds.Tables[0].Columns.Add("FYearDummy", typeof(string));
                        ds.Tables[0].AsEnumerable().ToList()
                            .ForEach(t =>
                            {
                                t.SetField<string>("FYearDummy", GetyearMonth(t.Field<object>("FYear"), false));
                            });
                        ds.Tables[0].Columns.Remove("FYear");
                        ds.Tables[0].Columns["FYearDummy"].ColumnName = "FYear";
                    }
                    UtilityFunction.WriteErrorLog("Error Occoured ListParty() convertDate = : " + convertDate.ToString());
                    if (convertDate)
                    {
                        if (ds.Tables[0].Columns["Date of Payment"].DataType == typeof(System.DateTime))
                        {
                            // A DateTime column is converted directly to an int in yyyyMMdd form
                            // without going through ConvertDate; 5 March 2023 becomes 20230305,
                            // and a null cell stays null.
                            ds.Tables[0].Columns.Add("DOLDummy", typeof(int));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<int?>("DOLDummy", D.Field<DateTime?>("Date of Payment") == null ? (int?)null : Convert.ToInt32(D.Field<DateTime>("Date of Payment").ToString("yyyyMMdd")));
                            });
                            ds.Tables[0].Columns.Remove("Date of Payment");
                            ds.Tables[0].Columns["DOLDummy"].ColumnName = "Date of Payment";
                            // The clone was made before this conversion and still types the column
                            // as DateTime. Its type is set to int so that Load can accept the new
                            // numbers.
                            dsNew.Tables[0].Columns["Date of Payment"].DataType = typeof(int);
                        }
                        else
                        {
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<string>("Date of Payment", ConvertDate(D.Field<string>("Date of Payment")));
                            });
                        }
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["Date of Payment"].DataType == typeof(System.DateTime))
                        {
                            ds.Tables[0].Columns.Add("DOLDummy", typeof(int));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<int?>("DOLDummy", D.Field<DateTime?>("Date of Payment") == null ? (int?)null : Convert.ToInt32(D.Field<DateTime>("Date of Payment").ToString("yyyyMMdd")));
                            });
                            ds.Tables[0].Columns.Remove("Date of Payment");
                            ds.Tables[0].Columns["DOLDummy"].ColumnName = "Date of Payment";
                            dsNew.Tables[0].Columns["Date of Payment"].DataType = typeof(int);
                        }
                        else
                        {
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<string>("Date of Payment", ConvertDate(D.Field<string>("Date of Payment")));
                            });
                        }
                    }

                    // Rows load into the clone with the source column types, apart from "Date of
                    // Payment" when it was converted above.
                    dsNew.Tables[0].Load(ds.Tables[0].CreateDataReader());
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured ListParty() : " + ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured ListParty() : " + ex.Message);
                dsNew = null;
            }
            return dsNew;
        }

        /// <summary>
        /// Party list for GST_PushPartyMaster. It follows List24Party and adds: stripping "*" from
        /// column names, leaving a numeric PaymentDate untouched when ConvertDate is off, an
        /// optional ChallanDate column, and removing apostrophes from DocumentNo.
        /// </summary>
        public DataSet ListParty()
        {
            DataSet ds = new DataSet();
            DataSet dsNew = null;
            try
            {
                string query = BuildDataQuery();
                ds = GetDataSet_OLEDB(query);
                // Removes asterisks from the result's column names before anything else reads
                // them, so "PAN*" becomes "PAN". This loop reads Tables[0], so a result with no
                // table throws here and the method returns null.
                for (int i = 0; i < ds.Tables[0].Columns.Count; i++)
                {
                    ds.Tables[0].Columns[i].ColumnName = ds.Tables[0].Columns[i].ColumnName.Replace("*", "");
                }

                if (ds.Tables.Count != 0)
                {
                    dsNew = ds.Clone();
                    if (data != null)
                    {
                        foreach (XmlNode node in data.ChildNodes)
                        {
                            string field = node.Name;
                            string obtevanValue = node["key"].InnerText;
                            string companyValue = node["value"].InnerText;
                            if (obtevanValue != companyValue)
                                ds.Tables[0].AsEnumerable().Where(s => Convert.ToString(s[field]).ToLower().Equals(companyValue.ToLower().Trim()))
                                    .ToList().ForEach(D =>
                                    {
                                        D.SetField<string>(field, obtevanValue);
                                    });
                        }
                    }
                    if (pickYMFromDate)
                    {
                        ds.Tables[0].Columns.Add("FYearDummy", typeof(string));
                        ds.Tables[0].AsEnumerable().ToList()
                            .ForEach(t =>
                            {
                                t.SetField<string>("FYearDummy", GetyearMonth(t.Field<object>("FYear"), false));
                            });
                        ds.Tables[0].Columns.Remove("FYear");
                        ds.Tables[0].Columns["FYearDummy"].ColumnName = "FYear";
                    }
                    UtilityFunction.WriteErrorLog("Error Occoured ListParty() convertDate = : " + convertDate.ToString());
                    if (convertDate)
                    {
                        if (ds.Tables[0].Columns["PaymentDate"].DataType == typeof(System.DateTime))
                        {
                            ds.Tables[0].Columns.Add("PaymentDateDummy", typeof(int));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<string>("PaymentDateDummy", D.Field<DateTime?>("PaymentDate") == null ? null : ConvertDate(D.Field<DateTime?>("PaymentDate").ToString()));
                            });
                            ds.Tables[0].Columns.Remove("PaymentDate");
                            ds.Tables[0].Columns["PaymentDateDummy"].ColumnName = "PaymentDate";
                        }
                        else
                        {
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<string>("PaymentDate", ConvertDate(D.Field<string>("PaymentDate")));
                            });
                        }
                    }
                    else
                    {
                        // With ConvertDate off, a numeric PaymentDate keeps its number; DateTime
                        // and text columns are still brought to yyyyMMdd.
                        if (ds.Tables[0].Columns["PaymentDate"].DataType != typeof(double))
                        {
                            if (ds.Tables[0].Columns["PaymentDate"].DataType == typeof(System.DateTime))
                            {
                                ds.Tables[0].Columns.Add("PaymentDateDummy", typeof(int));
                                ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                {
                                    D.SetField<string>("PaymentDateDummy", D.Field<DateTime?>("PaymentDate") == null ? null : ConvertDate(D.Field<DateTime?>("PaymentDate").ToString()));
                                });
                                ds.Tables[0].Columns.Remove("PaymentDate");
                                ds.Tables[0].Columns["PaymentDateDummy"].ColumnName = "PaymentDate";
                            }
                            else
                            {
                                ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                {
                                    D.SetField<string>("PaymentDate", ConvertDate(D.Field<string>("PaymentDate")));
                                });
                            }
                        }
                    }

                    // ChallanDate is optional here and gets the same treatment as PaymentDate when
                    // present.
                    if (ds.Tables[0].Columns.Contains("ChallanDate"))
                    {
                        if (convertDate)
                        {
                            if (ds.Tables[0].Columns["ChallanDate"].DataType == typeof(System.DateTime))
                            {
                                ds.Tables[0].Columns.Add("ChallanDateDummy", typeof(int));
                                ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                {
                                    D.SetField<string>("ChallanDateDummy", D.Field<DateTime?>("ChallanDate") == null ? null : ConvertDate(D.Field<DateTime?>("ChallanDate").ToString()));
                                });
                                ds.Tables[0].Columns.Remove("ChallanDate");
                                ds.Tables[0].Columns["ChallanDateDummy"].ColumnName = "ChallanDate";
                            }
                            else
                            {
                                ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                {
                                    D.SetField<string>("ChallanDate", ConvertDate(D.Field<string>("ChallanDate")));
                                });
                            }
                        }
                        else
                        {
                            if (ds.Tables[0].Columns["ChallanDate"].DataType != typeof(double))
                            {
                                if (ds.Tables[0].Columns["ChallanDate"].DataType == typeof(System.DateTime))
                                {
                                    ds.Tables[0].Columns.Add("ChallanDateDummy", typeof(int));
                                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                    {
                                        D.SetField<string>("ChallanDateDummy", D.Field<DateTime?>("ChallanDate") == null ? null : ConvertDate(D.Field<DateTime?>("ChallanDate").ToString()));
                                    });
                                    ds.Tables[0].Columns.Remove("ChallanDate");
                                    ds.Tables[0].Columns["ChallanDateDummy"].ColumnName = "ChallanDate";
                                }
                                else
                                {
                                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                    {
                                        D.SetField<string>("ChallanDate", ConvertDate(D.Field<string>("ChallanDate")));
                                    });
                                }
                            }
                        }
                    }

                    for (int i = 0; i < dsNew.Tables[0].Columns.Count; i++)
                    {
                        if (dsNew.Tables[0].Columns[i].ColumnName.Trim().ToLower() == "istransporter(incase194c)")
                        {
                            dsNew.Tables[0].Columns[i].ColumnName = "Sec194C";
                        }
                        else if (dsNew.Tables[0].Columns[i].ColumnName.Trim().ToLower() == "isrentonmachinery(incase194i)")
                        {
                            dsNew.Tables[0].Columns[i].ColumnName = "Sec194I";
                        }
                        else if (dsNew.Tables[0].Columns[i].ColumnName.Trim().ToLower() == "isfeefortechnicalservices(incase194j)")
                        {
                            dsNew.Tables[0].Columns[i].ColumnName = "Sec194J";
                        }
                        else if (dsNew.Tables[0].Columns[i].ColumnName.Trim().ToLower() == "lowerdeductionflag")
                        {
                            dsNew.Tables[0].Columns[i].ColumnName = "Reason";
                        }

                        // Types come from GST_PushPartyMaster after the renames, so every result
                        // column, including ChallanDate when present, needs a property with
                        // exactly that name.
                        dsNew.Tables[0].Columns[i].DataType = typeof(GST_PushPartyMaster).GetProperty(dsNew.Tables[0].Columns[i].ColumnName).PropertyType;
                    }

                    ds.Tables[0].Columns.Add("Reason", typeof(string));
                    ds.Tables[0].Columns.Add("Sec194J", typeof(string));
                    ds.Tables[0].Columns.Add("Sec194I", typeof(string));
                    ds.Tables[0].Columns.Add("Sec194C", typeof(string));

                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                    {
                        D.SetField<string>("Reason", D.Field<string>("lowerdeductionflag"));
                    });
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                    {
                        D.SetField<string>("Sec194J", D.Field<string>("isfeefortechnicalservices(incase194j)"));
                    });
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                    {
                        D.SetField<string>("Sec194I", D.Field<string>("isrentonmachinery(incase194i)"));
                    });
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                    {
                        D.SetField<string>("Sec194C", D.Field<string>("istransporter(incase194c)"));
                    });

                    if (ds.Tables[0].Columns["PaymentAmount"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("PaymentAmount", ConvertPositiveAmt(D.Field<double>("PaymentAmount")));
                        });
                    }

                    if (ds.Tables[0].Columns["Rate"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Rate", ConvertPositiveAmt(D.Field<double>("Rate")));
                        });
                    }
                    if (ds.Tables[0].Columns["TDS"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("TDS", ConvertPositiveAmt(D.Field<double>("TDS")));
                        });
                    }
                    if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Surcharge", ConvertPositiveAmt(D.IsNull("Surcharge") ? 0 : D.Field<double>("Surcharge")));
                        });
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(string))
                        {
                            ds.Tables[0].Columns.Add("SurchargeDummy", typeof(double));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<double>("SurchargeDummy", Convert.ToDouble(String.IsNullOrEmpty(D.Field<string>("Surcharge")) ? "0" : D.Field<string>("Surcharge")));
                            });
                            ds.Tables[0].Columns.Remove("Surcharge");
                            ds.Tables[0].Columns["SurchargeDummy"].ColumnName = "Surcharge";
                        }
                    }

                    if (ds.Tables[0].Columns["Cess"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Cess", ConvertPositiveAmt(D.IsNull("Cess") ? 0 : D.Field<double>("Cess")));
                        });
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["Cess"].DataType == typeof(string))
                        {
                            ds.Tables[0].Columns.Add("CessDummy", typeof(double));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<double>("CessDummy", Convert.ToDouble(String.IsNullOrEmpty(D.Field<string>("Cess")) ? "0" : D.Field<string>("Cess")));
                            });
                            ds.Tables[0].Columns.Remove("Cess");
                            ds.Tables[0].Columns["CessDummy"].ColumnName = "Cess";
                        }
                    }
                    if (ds.Tables[0].Columns["TotalDeductedAmt"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("TotalDeductedAmt", ConvertPositiveAmt(D.IsNull("TotalDeductedAmt") ? 0 : D.Field<double>("TotalDeductedAmt")));
                        });
                    }
                    // Apostrophes are stripped from non-null DocumentNo values, so "'00123"
                    // becomes "00123". The column must exist, or the row lookup throws.
                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                    {
                        if (D["DocumentNo"] != DBNull.Value)
                        {
                            D.SetField<string>("DocumentNo", D["DocumentNo"].ToString().Replace("'", ""));
                        }
                    });
                    if (ds != null && ds.Tables.Count > 0)
                    {
                        if (dsNew == null)
                            dsNew = new DataSet();
                        if (dsNew.Tables.Count == 0)
                            dsNew.Tables.Add(ds.Tables[0].Clone());

                        dsNew.Tables[0].Load(ds.Tables[0].CreateDataReader());
                    }
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured ListParty() : " + ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured ListParty() : " + ex.Message);
                dsNew = null;
            }
            return dsNew;
        }
        /// <summary>
        /// Party list for GST_Push27PartyMaster. It strips "*" from column names, handles FYear,
        /// PaymentDate and an optional ChallanDate, renames only lowerdeductionflag to Reason, and
        /// converts the same amount columns as ListParty.
        /// </summary>
        public DataSet List27Party()
        {
            DataSet ds = new DataSet();
            DataSet dsNew = null;
            try
            {
                string query = BuildDataQuery();
                ds = GetDataSet_OLEDB(query);
                for (int i = 0; i < ds.Tables[0].Columns.Count; i++)
                {
                    ds.Tables[0].Columns[i].ColumnName = ds.Tables[0].Columns[i].ColumnName.Replace("*", "");
                }

                if (ds.Tables.Count != 0)
                {
                    dsNew = ds.Clone();
                    if (data != null)
                    {
                        foreach (XmlNode node in data.ChildNodes)
                        {
                            string field = node.Name;
                            string obtevanValue = node["key"].InnerText;
                            string companyValue = node["value"].InnerText;
                            if (obtevanValue != companyValue)
                                ds.Tables[0].AsEnumerable().Where(s => Convert.ToString(s[field]).ToLower().Equals(companyValue.ToLower().Trim()))
                                    .ToList().ForEach(D =>
                                    {
                                        D.SetField<string>(field, obtevanValue);
                                    });
                        }
                    }
                    if (pickYMFromDate)
                    {
                        ds.Tables[0].Columns.Add("FYearDummy", typeof(string));
                        ds.Tables[0].AsEnumerable().ToList()
                            .ForEach(t =>
                            {
                                t.SetField<string>("FYearDummy", GetyearMonth(t.Field<object>("FYear"), false));
                            });
                        ds.Tables[0].Columns.Remove("FYear");
                        ds.Tables[0].Columns["FYearDummy"].ColumnName = "FYear";
                    }
                    if (convertDate)
                    {
                        if (ds.Tables[0].Columns["PaymentDate"].DataType == typeof(System.DateTime))
                        {
                            ds.Tables[0].Columns.Add("PaymentDateDummy", typeof(int));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                // DateTime payment dates become yyyyMMdd integers directly, as in
                                // List24Deductee. Text dates still go through ConvertDate.
                                D.SetField<int?>("PaymentDateDummy", D.Field<DateTime?>("PaymentDate") == null ? (int?)null : Convert.ToInt32(D.Field<DateTime>("PaymentDate").ToString("yyyyMMdd")));
                            });
                            ds.Tables[0].Columns.Remove("PaymentDate");
                            ds.Tables[0].Columns["PaymentDateDummy"].ColumnName = "PaymentDate";
                        }
                        else
                        {
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<string>("PaymentDate", ConvertDate(D.Field<string>("PaymentDate")));
                            });
                        }
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["PaymentDate"].DataType != typeof(double))
                        {
                            if (ds.Tables[0].Columns["PaymentDate"].DataType == typeof(System.DateTime))
                            {
                                ds.Tables[0].Columns.Add("PaymentDateDummy", typeof(int));
                                ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                {
                                    D.SetField<int?>("PaymentDateDummy", D.Field<DateTime?>("PaymentDate") == null ? (int?)null : Convert.ToInt32(D.Field<DateTime>("PaymentDate").ToString("yyyyMMdd")));
                                });
                                ds.Tables[0].Columns.Remove("PaymentDate");
                                ds.Tables[0].Columns["PaymentDateDummy"].ColumnName = "PaymentDate";
                            }
                            else
                            {
                                ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                {
                                    D.SetField<string>("PaymentDate", ConvertDate(D.Field<string>("PaymentDate")));
                                });
                            }
                        }
                    }

                    if (ds.Tables[0].Columns.Contains("ChallanDate"))
                    {
                        if (convertDate)
                        {
                            if (ds.Tables[0].Columns["ChallanDate"].DataType == typeof(System.DateTime))
                            {
                                ds.Tables[0].Columns.Add("ChallanDateDummy", typeof(int));
                                ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                {
                                    D.SetField<int?>("ChallanDateDummy", D.Field<DateTime?>("ChallanDate") == null ? (int?)null : Convert.ToInt32(D.Field<DateTime>("ChallanDate").ToString("yyyyMMdd")));
                                });
                                ds.Tables[0].Columns.Remove("ChallanDate");
                                ds.Tables[0].Columns["ChallanDateDummy"].ColumnName = "ChallanDate";
                            }
                            else
                            {
                                ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                {
                                    // Null text ChallanDate cells are left null here instead of
                                    // becoming empty strings.
                                    if (!D.IsNull("ChallanDate")) D.SetField<string>("ChallanDate", ConvertDate(D.Field<string>("ChallanDate")));
                                });
                            }
                        }
                        else
                        {
                            if (ds.Tables[0].Columns["ChallanDate"].DataType != typeof(double))
                            {
                                if (ds.Tables[0].Columns["ChallanDate"].DataType == typeof(System.DateTime))
                                {
                                    ds.Tables[0].Columns.Add("ChallanDateDummy", typeof(int));
                                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                    {
                                        D.SetField<int?>("ChallanDateDummy", D.Field<DateTime?>("ChallanDate") == null ? (int?)null : Convert.ToInt32(D.Field<DateTime>("ChallanDate").ToString("yyyyMMdd")));
                                    });
                                    ds.Tables[0].Columns.Remove("ChallanDate");
                                    ds.Tables[0].Columns["ChallanDateDummy"].ColumnName = "ChallanDate";
                                }
                                else
                                {
                                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                    {
                                        if (!D.IsNull("ChallanDate")) D.SetField<string>("ChallanDate", ConvertDate(D.Field<string>("ChallanDate")));
                                    });
                                }
                            }

                        }

                    }
                    // Only lowerdeductionflag is renamed in this list. Every other column name,
                    // after the "*" stripping, must match a GST_Push27PartyMaster property
                    // exactly.
                    for (int i = 0; i < dsNew.Tables[0].Columns.Count; i++)
                    {
                        if (dsNew.Tables[0].Columns[i].ColumnName.Trim().ToLower() == "lowerdeductionflag")
                        {
                            dsNew.Tables[0].Columns[i].ColumnName = "Reason";
                        }

                        dsNew.Tables[0].Columns[i].DataType = typeof(GST_Push27PartyMaster).GetProperty(dsNew.Tables[0].Columns[i].ColumnName).PropertyType;
                    }
                    ds.Tables[0].Columns.Add("Reason", typeof(string));

                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                    {
                        D.SetField<string>("Reason", D.Field<string>("lowerdeductionflag"));
                    });

                    if (ds.Tables[0].Columns["PaymentAmount"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("PaymentAmount", ConvertPositiveAmt(D.Field<double>("PaymentAmount")));
                        });
                    }

                    if (ds.Tables[0].Columns["Rate"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Rate", ConvertPositiveAmt(D.Field<double>("Rate")));
                        });
                    }
                    if (ds.Tables[0].Columns["TDS"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("TDS", ConvertPositiveAmt(D.Field<double>("TDS")));
                        });
                    }
                    if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Surcharge", ConvertPositiveAmt(D.IsNull("Surcharge") ? 0 : D.Field<double>("Surcharge")));
                        });
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(string))
                        {
                            ds.Tables[0].Columns.Add("SurchargeDummy", typeof(double));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<double>("SurchargeDummy", Convert.ToDouble(String.IsNullOrEmpty(D.Field<string>("Surcharge")) ? "0" : D.Field<string>("Surcharge")));
                            });
                            ds.Tables[0].Columns.Remove("Surcharge");
                            ds.Tables[0].Columns["SurchargeDummy"].ColumnName = "Surcharge";
                        }
                    }

                    if (ds.Tables[0].Columns["Cess"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Cess", ConvertPositiveAmt(D.IsNull("Cess") ? 0 : D.Field<double>("Cess")));
                        });
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["Cess"].DataType == typeof(string))
                        {
                            ds.Tables[0].Columns.Add("CessDummy", typeof(double));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<double>("CessDummy", Convert.ToDouble(String.IsNullOrEmpty(D.Field<string>("Cess")) ? "0" : D.Field<string>("Cess")));
                            });
                            ds.Tables[0].Columns.Remove("Cess");
                            ds.Tables[0].Columns["CessDummy"].ColumnName = "Cess";
                        }
                    }
                    if (ds.Tables[0].Columns["TotalDeductedAmt"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("TotalDeductedAmt", ConvertPositiveAmt(D.IsNull("TotalDeductedAmt") ? 0 : D.Field<double>("TotalDeductedAmt")));
                        });
                    }

                    dsNew.Tables[0].Load(ds.Tables[0].CreateDataReader());
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured List27Party() : " + ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured List27Party() : " + ex.Message);
                dsNew = null;
            }
            return dsNew;
        }

        /// <summary>
        /// Collection list for GST_Push28PartyMaster. Its date column is CollectDate, its flag
        /// column is LowerCollectionFlag (copied to Reason), and its amounts are CollectAmount,
        /// Rate, TCS, Surcharge, Cess and TotalCollectedAmt.
        /// </summary>
        public DataSet List28Party()
        {
            DataSet ds = new DataSet();
            DataSet dsNew = null;
            try
            {
                string query = BuildDataQuery();
                ds = GetDataSet_OLEDB(query);
                for (int i = 0; i < ds.Tables[0].Columns.Count; i++)
                {
                    ds.Tables[0].Columns[i].ColumnName = ds.Tables[0].Columns[i].ColumnName.Replace("*", "");
                }

                if (ds.Tables.Count != 0)
                {
                    dsNew = ds.Clone();
                    if (data != null)
                    {
                        foreach (XmlNode node in data.ChildNodes)
                        {
                            string field = node.Name;
                            string obtevanValue = node["key"].InnerText;
                            string companyValue = node["value"].InnerText;
                            if (obtevanValue != companyValue)
                                ds.Tables[0].AsEnumerable().Where(s => Convert.ToString(s[field]).ToLower().Equals(companyValue.ToLower().Trim()))
                                    .ToList().ForEach(D =>
                                    {
                                        D.SetField<string>(field, obtevanValue);
                                    });
                        }
                    }
                    if (pickYMFromDate)
                    {
                        ds.Tables[0].Columns.Add("FYearDummy", typeof(string));
                        ds.Tables[0].AsEnumerable().ToList()
                            .ForEach(t =>
                            {
                                t.SetField<string>("FYearDummy", GetyearMonth(t.Field<object>("FYear"), false));
                            });
                        ds.Tables[0].Columns.Remove("FYear");
                        ds.Tables[0].Columns["FYearDummy"].ColumnName = "FYear";
                    }
                    if (convertDate)
                    {
                        if (ds.Tables[0].Columns["CollectDate"].DataType == typeof(System.DateTime))
                        {
                            ds.Tables[0].Columns.Add("CollectDateDummy", typeof(int));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<int?>("CollectDateDummy", D.Field<DateTime?>("CollectDate") == null ? (int?)null : Convert.ToInt32(D.Field<DateTime>("CollectDate").ToString("yyyyMMdd")));
                            });
                            ds.Tables[0].Columns.Remove("CollectDate");
                            ds.Tables[0].Columns["CollectDateDummy"].ColumnName = "CollectDate";
                        }
                        else if (ds.Tables[0].Columns["CollectDate"].DataType == typeof(Double))
                        {
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<double>("CollectDate", D.Field<double>("CollectDate"));
                            });

                        }
                        else
                        {
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<string>("CollectDate", ConvertDate(D.Field<string>("CollectDate")));
                            });
                        }
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["CollectDate"].DataType != typeof(double))
                        {
                            if (ds.Tables[0].Columns["CollectDate"].DataType == typeof(System.DateTime))
                            {
                                ds.Tables[0].Columns.Add("CollectDateDummy", typeof(int));
                                ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                {
                                    D.SetField<int?>("CollectDateDummy", D.Field<DateTime?>("CollectDate") == null ? (int?)null : Convert.ToInt32(D.Field<DateTime>("CollectDate").ToString("yyyyMMdd")));
                                });
                                ds.Tables[0].Columns.Remove("CollectDate");
                                ds.Tables[0].Columns["CollectDateDummy"].ColumnName = "CollectDate";
                            }
                            else if (ds.Tables[0].Columns["CollectDate"].DataType == typeof(Double))
                            {
                                ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                {
                                    D.SetField<double>("CollectDate", D.Field<double>("CollectDate"));
                                });

                            }
                        }
                    }

                    if (ds.Tables[0].Columns.Contains("ChallanDate"))
                    {
                        if (convertDate)
                        {
                            if (ds.Tables[0].Columns["ChallanDate"].DataType == typeof(System.DateTime))
                            {
                                ds.Tables[0].Columns.Add("ChallanDateDummy", typeof(int));
                                ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                {
                                    D.SetField<int?>("ChallanDateDummy", D.Field<DateTime?>("ChallanDate") == null ? (int?)null : Convert.ToInt32(D.Field<DateTime>("ChallanDate").ToString("yyyyMMdd")));
                                });
                                ds.Tables[0].Columns.Remove("ChallanDate");
                                ds.Tables[0].Columns["ChallanDateDummy"].ColumnName = "ChallanDate";
                            }
                            else if (ds.Tables[0].Columns["ChallanDate"].DataType == typeof(Double))
                            {
                                ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                {
                                    if (!D.IsNull("ChallanDate")) D.SetField<double>("ChallanDate", D.Field<double>("ChallanDate"));
                                });

                            }
                            else
                            {
                                ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                {
                                    if (!D.IsNull("ChallanDate")) D.SetField<string>("ChallanDate", ConvertDate(D.Field<string>("ChallanDate")));
                                });
                            }
                        }
                        else
                        {
                            if (ds.Tables[0].Columns["ChallanDate"].DataType != typeof(double))
                            {
                                if (ds.Tables[0].Columns["ChallanDate"].DataType == typeof(System.DateTime))
                                {
                                    ds.Tables[0].Columns.Add("ChallanDateDummy", typeof(int));
                                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                    {
                                        D.SetField<int?>("ChallanDateDummy", D.Field<DateTime?>("ChallanDate") == null ? (int?)null : Convert.ToInt32(D.Field<DateTime>("ChallanDate").ToString("yyyyMMdd")));
                                    });
                                    ds.Tables[0].Columns.Remove("ChallanDate");
                                    ds.Tables[0].Columns["ChallanDateDummy"].ColumnName = "ChallanDate";
                                }
                                else if (ds.Tables[0].Columns["ChallanDate"].DataType == typeof(Double))
                                {
                                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                                    {
                                        D.SetField<double>("ChallanDate", D.Field<double>("ChallanDate"));
                                    });

                                }
                            }
                        }
                    }

                    for (int i = 0; i < dsNew.Tables[0].Columns.Count; i++)
                    {
                        // The comparison lower-cases both sides, so any capitalisation of
                        // LowerCollectionFlag becomes Reason in the clone.
                        if (dsNew.Tables[0].Columns[i].ColumnName.Trim().ToLower() == "LowerCollectionFlag".ToLower())
                        {
                            dsNew.Tables[0].Columns[i].ColumnName = "Reason";
                        }

                        dsNew.Tables[0].Columns[i].DataType = typeof(GST_Push28PartyMaster).GetProperty(dsNew.Tables[0].Columns[i].ColumnName).PropertyType;
                    }
                    ds.Tables[0].Columns.Add("Reason", typeof(string));

                    ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                    {
                        // The copy reads the column case-insensitively, and an absent
                        // LowerCollectionFlag column throws.
                        D.SetField<string>("Reason", D.Field<string>("lowercollectionflag"));
                    });



                    // As with PaymentAmount elsewhere, a null cell in a double CollectAmount, Rate
                    // or TCS column throws and empties the result.
                    if (ds.Tables[0].Columns["CollectAmount"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("CollectAmount", ConvertPositiveAmt(D.Field<double>("CollectAmount")));
                        });
                    }

                    if (ds.Tables[0].Columns["Rate"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Rate", ConvertPositiveAmt(D.Field<double>("Rate")));
                        });
                    }
                    if (ds.Tables[0].Columns["TCS"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("TCS", ConvertPositiveAmt(D.Field<double>("TCS")));
                        });
                    }
                    if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Surcharge", ConvertPositiveAmt(D.IsNull("Surcharge") ? 0 : D.Field<double>("Surcharge")));
                        });
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(string))
                        {
                            ds.Tables[0].Columns.Add("SurchargeDummy", typeof(double));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<double>("SurchargeDummy", Convert.ToDouble(String.IsNullOrEmpty(D.Field<string>("Surcharge")) ? "0" : D.Field<string>("Surcharge")));
                            });
                            ds.Tables[0].Columns.Remove("Surcharge");
                            ds.Tables[0].Columns["SurchargeDummy"].ColumnName = "Surcharge";
                        }
                    }

                    if (ds.Tables[0].Columns["Cess"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Cess", ConvertPositiveAmt(D.IsNull("Cess") ? 0 : D.Field<double>("Cess")));
                        });
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["Cess"].DataType == typeof(string))
                        {
                            ds.Tables[0].Columns.Add("CessDummy", typeof(double));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<double>("CessDummy", Convert.ToDouble(String.IsNullOrEmpty(D.Field<string>("Cess")) ? "0" : D.Field<string>("Cess")));
                            });
                            ds.Tables[0].Columns.Remove("Cess");
                            ds.Tables[0].Columns["CessDummy"].ColumnName = "Cess";
                        }
                    }
                    if (ds.Tables[0].Columns["TotalCollectedAmt"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("TotalCollectedAmt", ConvertPositiveAmt(D.IsNull("TotalCollectedAmt") ? 0 : D.Field<double>("TotalCollectedAmt")));
                        });
                    }

                    dsNew.Tables[0].Load(ds.Tables[0].CreateDataReader());
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured List28Party() : " + ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured List28Party() : " + ex.Message);
                dsNew = null;
            }
            return dsNew;
        }
        /// <summary>
        /// Challan list for GST_PushChallanMaster. It maps values, handles FYear and ChallanDate,
        /// converts the challan amount columns and loads the rows into a clone typed by reflection.
        /// Unlike the party lists, it strips no "*" from names and renames no columns.
        /// </summary>
        public DataSet ListChallan()
        {
            DataSet ds = new DataSet();
            DataSet dsNew = null;
            try
            {
                string query = BuildDataQuery();
                ds = GetDataSet_OLEDB(query);
                if (ds.Tables.Count != 0)
                {
                    dsNew = ds.Clone();
                    if (data != null)
                    {
                        foreach (XmlNode node in data.ChildNodes)
                        {
                            string field = node.Name;
                            string obtevanValue = node["key"].InnerText;
                            string companyValue = node["value"].InnerText;
                            if (obtevanValue != companyValue)
                                ds.Tables[0].AsEnumerable().Where(s => Convert.ToString(s[field]).ToLower().Equals(companyValue.ToLower().Trim()))
                                    .ToList().ForEach(D =>
                                    {
                                        D.SetField<string>(field, obtevanValue);
                                    });
                        }
                    }
                    if (pickYMFromDate)
                    {
                        ds.Tables[0].Columns.Add("FYearDummy", typeof(string));
                        ds.Tables[0].AsEnumerable().ToList()
                            .ForEach(t =>
                            {
                                t.SetField<string>("FYearDummy", GetyearMonth(t.Field<object>("FYear"), false));
                            });
                        ds.Tables[0].Columns.Remove("FYear");
                        ds.Tables[0].Columns["FYearDummy"].ColumnName = "FYear";
                    }
                    // A DateTime ChallanDate is converted to a yyyyMMdd integer whether or not
                    // ConvertDate is set. A numeric column is kept, and a text column goes through
                    // ConvertDate.
                    if (convertDate || ds.Tables[0].Columns["ChallanDate"].DataType == typeof(System.DateTime))
                    {
                        if (ds.Tables[0].Columns["ChallanDate"].DataType == typeof(System.DateTime))
                        {
                            ds.Tables[0].Columns.Add("ChallanDateDummy", typeof(int));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<int?>("ChallanDateDummy", D.Field<DateTime?>("ChallanDate") == null ? (int?)null : Convert.ToInt32(D.Field<DateTime>("ChallanDate").ToString("yyyyMMdd")));
                            });
                            ds.Tables[0].Columns.Remove("ChallanDate");
                            ds.Tables[0].Columns["ChallanDateDummy"].ColumnName = "ChallanDate";
                        }
                        else if (ds.Tables[0].Columns["ChallanDate"].DataType != typeof(double))
                        {
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<string>("ChallanDate", ConvertDate(D.Field<string>("ChallanDate")));
                            });
                        }
                    }
                    else if (ds.Tables[0].Columns["ChallanDate"].DataType != typeof(double))
                    {
                        // Without ConvertDate, a date cell is read as above and a number is kept as
                        // it is, as in the other List methods; text goes through ConvertDate.
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<string>("ChallanDate", ConvertDate(D.Field<string>("ChallanDate")));
                        });
                    }
                    // Every result column must have a GST_PushChallanMaster property of the same
                    // name, or GetProperty returns null and the list fails.
                    for (int i = 0; i < dsNew.Tables[0].Columns.Count; i++)
                    {
                        dsNew.Tables[0].Columns[i].DataType = typeof(GST_PushChallanMaster).GetProperty(dsNew.Tables[0].Columns[i].ColumnName).PropertyType;
                    }

                    // Null cells become 0 in TotalChallanAmt, Interest, LateFee, Surcharge, Cess,
                    // Others, Excess_Deposit and TotalChallanAmt_IncludingExcess when they are
                    // double columns. Each of these columns must exist, since its DataType is read
                    // without a Contains check.
                    if (ds.Tables[0].Columns["TotalChallanAmt"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("TotalChallanAmt", ConvertPositiveAmt(D.IsNull("TotalChallanAmt") ? 0 : D.Field<double>("TotalChallanAmt")));
                        });
                    }
                    if (ds.Tables[0].Columns["Interest"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Interest", ConvertPositiveAmt(D.IsNull("Interest") ? 0 : D.Field<double>("Interest")));
                        });
                    }
                    if (ds.Tables[0].Columns["LateFee"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("LateFee", ConvertPositiveAmt(D.IsNull("LateFee") ? 0 : D.Field<double>("LateFee")));
                        });
                    }
                    if (ds.Tables[0].Columns["TDS"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            // TDS is read without a null test, so a null TDS cell in a double
                            // column throws and the method returns null.
                            D.SetField<double>("TDS", ConvertPositiveAmt(D.Field<double>("TDS")));
                        });
                    }
                    if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Surcharge", ConvertPositiveAmt(D.IsNull("Surcharge") ? 0 : D.Field<double>("Surcharge")));
                        });
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["Surcharge"].DataType == typeof(string))
                        {
                            ds.Tables[0].Columns.Add("SurchargeDummy", typeof(double));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<double>("SurchargeDummy", Convert.ToDouble(String.IsNullOrEmpty(D.Field<string>("Surcharge")) ? "0" : D.Field<string>("Surcharge")));
                            });
                            ds.Tables[0].Columns.Remove("Surcharge");
                            ds.Tables[0].Columns["SurchargeDummy"].ColumnName = "Surcharge";
                        }
                    }

                    if (ds.Tables[0].Columns["Cess"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Cess", ConvertPositiveAmt(D.IsNull("Cess") ? 0 : D.Field<double>("Cess")));
                        });
                    }
                    else
                    {
                        if (ds.Tables[0].Columns["Cess"].DataType == typeof(string))
                        {
                            ds.Tables[0].Columns.Add("CessDummy", typeof(double));
                            ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                            {
                                D.SetField<double>("CessDummy", Convert.ToDouble(String.IsNullOrEmpty(D.Field<string>("Cess")) ? "0" : D.Field<string>("Cess")));
                            });
                            ds.Tables[0].Columns.Remove("Cess");
                            ds.Tables[0].Columns["CessDummy"].ColumnName = "Cess";
                        }
                    }
                    if (ds.Tables[0].Columns["Others"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Others", ConvertPositiveAmt(D.IsNull("Others") ? 0 : D.Field<double>("Others")));
                        });
                    }
                    if (ds.Tables[0].Columns["Excess_Deposit"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("Excess_Deposit", ConvertPositiveAmt(D.IsNull("Excess_Deposit") ? 0 : D.Field<double>("Excess_Deposit")));
                        });
                    }
                    if (ds.Tables[0].Columns["TotalChallanAmt_IncludingExcess"].DataType == typeof(double))
                    {
                        ds.Tables[0].AsEnumerable().ToList().ForEach(D =>
                        {
                            D.SetField<double>("TotalChallanAmt_IncludingExcess", ConvertPositiveAmt(D.IsNull("TotalChallanAmt_IncludingExcess") ? 0 : D.Field<double>("TotalChallanAmt_IncludingExcess")));
                        });
                    }
                    // Rows load into the typed clone by column name, and the clone's types decide
                    // the final value types of every challan column.
                    dsNew.Tables[0].Load(ds.Tables[0].CreateDataReader());
                }
            }
            catch (Exception ex)
            {
                UtilityFunction.WriteErrorLog("Error Occoured ListChallan() : " + ex.Message);
                UtilityFunction.WriteErrorLog_Excel("Error Occoured ListChallan() : " + ex.Message);
                dsNew = null;
            }
            return dsNew;
        }
    }
}
