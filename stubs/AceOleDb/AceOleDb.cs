// Stand-in for the Microsoft ACE OLE DB 12.0 provider (a Windows-only native engine), as
// 004_TDSWindowsService's BaseDALC drives it through System.Data.OleDb: a connection string naming
// an .xls/.xlsx workbook ("Excel 12.0;HDR=Yes") or a folder of .csv files ("Text"), the sheet list
// of GetOleDbSchemaTable, and the Access-SQL SELECTs the import builds (TOP n, [column] lists with
// AS aliases, ABS and STR, WHERE with AND/OR/NOT, comparisons, IS NULL and LIKE, ORDER BY).
// The sheets are read with ExcelDataReader; a folder's Schema.ini gives CSV columns their names and
// types as the Text driver does. The file is compiled into the part that uses it, so its types take
// the place of System.Data's OleDb classes without a change to the callers.
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using ExcelDataReader;

namespace System.Data.OleDb
{
    public sealed class OleDbSchemaGuid
    {
        public static readonly Guid Tables = new Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d");
    }

    public class OleDbException : Exception
    {
        public OleDbException(string message) : base(message) { }
    }

    public class OleDbConnection : IDisposable
    {
        public OleDbConnection(string connectionString)
        {
            ConnectionString = connectionString;
        }

        public string ConnectionString { get; set; }
        public ConnectionState State { get; private set; }
        internal string DataSource { get; private set; }
        internal bool IsText { get; private set; }
        internal bool HasHeader { get; private set; }

        public void Open()
        {
            var settings = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (Match m in Regex.Matches(ConnectionString ?? "", "\\s*([^=;]+?)\\s*=\\s*(\"[^\"]*\"|[^;]*)"))
                settings[m.Groups[1].Value] = m.Groups[2].Value.Trim().Trim('"');
            string properties;
            settings.TryGetValue("Extended Properties", out properties);
            properties = properties ?? "";
            string dataSource;
            settings.TryGetValue("Data Source", out dataSource);
            DataSource = (dataSource ?? "").Trim();
            IsText = properties.StartsWith("Text", StringComparison.OrdinalIgnoreCase);
            HasHeader = !Regex.IsMatch(properties, "HDR\\s*=\\s*No", RegexOptions.IgnoreCase);
            if (IsText ? !Directory.Exists(DataSource) : !File.Exists(DataSource))
                throw new OleDbException("'" + DataSource + "' is not a valid path.");
            // Opening twice just reopens here; OleDbConnection throws InvalidOperationException
            // when Open is called on a connection that is already open.
            State = ConnectionState.Open;
        }

        public void Close()
        {
            State = ConnectionState.Closed;
        }

        public void Dispose()
        {
            Close();
        }

        /// <summary>
        /// The sheets of the workbook as "Name$" (or the .csv files of the folder as "name#csv"),
        /// in name order, as the provider lists them.
        /// </summary>
        public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions)
        {
            // The schema Guid and restrictions are ignored, and only four columns are built. The
            // provider uses the Guid to choose the rowset, and its tables rowset also has
            // TABLE_GUID, DESCRIPTION, TABLE_PROPID, DATE_CREATED and DATE_MODIFIED.
            var table = new DataTable("Tables");
            foreach (string column in new[] { "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE" })
                table.Columns.Add(column, typeof(string));
            IEnumerable<string> names;
            if (IsText)
                names = Directory.GetFiles(DataSource, "*.csv").Select(f => Path.GetFileName(f).Replace('.', '#'));
            else
                names = SheetReader.SheetNames(DataSource).Select(n => n.IndexOfAny(" -'()".ToCharArray()) >= 0 ? "'" + n + "$'" : n + "$");
            foreach (string name in names.OrderBy(n => n, StringComparer.OrdinalIgnoreCase))
                table.Rows.Add(null, null, name, "TABLE");
            return table;
        }
    }

    public class OleDbCommand
    {
        public OleDbCommand(string commandText, OleDbConnection connection)
        {
            CommandText = commandText;
            Connection = connection;
        }

        public string CommandText { get; set; }
        public OleDbConnection Connection { get; set; }
        /// <summary>
        /// CommandType is left at 0 here, which is no named CommandType value; OleDbCommand
        /// defaults it to CommandType.Text.
        /// </summary>
        public CommandType CommandType { get; set; }
        /// <summary>
        /// CommandTimeout starts at 0 and is never read here; OleDbCommand starts it at 30 seconds.
        /// </summary>
        public int CommandTimeout { get; set; }
    }

    public class OleDbDataAdapter
    {
        private readonly OleDbCommand command;

        public OleDbDataAdapter(OleDbCommand selectCommand)
        {
            command = selectCommand;
        }

        public int Fill(DataSet dataSet)
        {
            OleDbConnection conn = command.Connection;
            // A connection that is not open makes Fill throw here; DbDataAdapter.Fill opens a
            // closed connection itself and closes it again afterwards.
            if (conn == null || conn.State != ConnectionState.Open)
                throw new InvalidOperationException("Fill: SelectCommand.Connection property has not been initialized or is not open.");
            DataTable result = new AccessQuery(command.CommandText).Run(conn);
            result.TableName = "Table";
            // A second Fill into the same DataSet throws here, because a table named Table already
            // exists; DbDataAdapter.Fill would load the rows into that existing table.
            dataSet.Tables.Add(result);
            return result.Rows.Count;
        }
    }

    /// <summary>
    /// Reads one sheet or CSV file into a typed DataTable.
    /// </summary>
    internal static class SheetReader
    {
        public static List<string> SheetNames(string file)
        {
            var names = new List<string>();
            using (var stream = new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (IExcelDataReader reader = ExcelReaderFactory.CreateReader(stream))
            {
                do { names.Add(reader.Name); } while (reader.NextResult());
            }
            return names;
        }

        public static DataTable Load(OleDbConnection conn, string tableName)
        {
            string name = tableName.Trim().TrimStart('[').TrimEnd(']').Trim('\'');
            var rows = new List<object[]>();
            using (var stream = OpenSource(conn, name))
            using (IExcelDataReader reader = conn.IsText ? ExcelReaderFactory.CreateCsvReader(stream) : ExcelReaderFactory.CreateReader(stream))
            {
                string sheet = name.TrimEnd('$');
                while (!conn.IsText && !string.Equals(reader.Name, sheet, StringComparison.OrdinalIgnoreCase))
                {
                    if (!reader.NextResult())
                        throw new OleDbException("The Microsoft Office Access database engine could not find the object '" + name + "'.");
                }
                while (reader.Read())
                {
                    var values = new object[reader.FieldCount];
                    for (int i = 0; i < values.Length; i++)
                    {
                        object value = reader.GetValue(i);
                        values[i] = value is string && ((string)value).Length == 0 ? null : value;
                    }
                    rows.Add(values);
                }
            }
            int width = rows.Count == 0 ? 0 : rows.Max(r => r.Length);
            var columns = new List<KeyValuePair<string, string>>();
            if (conn.HasHeader && rows.Count > 0)
            {
                for (int i = 0; i < width; i++)
                {
                    object header = i < rows[0].Length ? rows[0][i] : null;
                    columns.Add(new KeyValuePair<string, string>(header == null ? "F" + (i + 1) : Convert.ToString(header, CultureInfo.InvariantCulture).Trim(), null));
                }
                rows.RemoveAt(0);
            }
            else
            {
                for (int i = 0; i < width; i++)
                    columns.Add(new KeyValuePair<string, string>("F" + (i + 1), null));
            }
            if (conn.IsText)
                ApplySchemaIni(conn.DataSource, name.Replace('#', '.'), columns);
            rows.RemoveAll(r => r.All(v => v == null));

            var table = new DataTable();
            for (int i = 0; i < columns.Count; i++)
            {
                List<object> values = rows.Select(r => i < r.Length ? r[i] : null).ToList();
                Type type = ColumnType(columns[i].Value, values, conn.IsText);
                table.Columns.Add(UniqueName(table, columns[i].Key), type);
            }
            foreach (object[] row in rows)
            {
                DataRow dataRow = table.NewRow();
                for (int i = 0; i < columns.Count; i++)
                    dataRow[i] = ConvertValue(i < row.Length ? row[i] : null, table.Columns[i].DataType);
                table.Rows.Add(dataRow);
            }
            return table;
        }

        private static Stream OpenSource(OleDbConnection conn, string name)
        {
            string path = conn.DataSource;
            if (conn.IsText)
            {
                path = Path.Combine(conn.DataSource, name.Replace('#', '.'));
                if (!File.Exists(path))
                    path = Directory.GetFiles(conn.DataSource).FirstOrDefault(f => string.Equals(Path.GetFileName(f), name.Replace('#', '.'), StringComparison.OrdinalIgnoreCase));
                if (path == null)
                    throw new OleDbException("The Microsoft Office Access database engine could not find the object '" + name + "'.");
            }
            return new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
        }

        /// <summary>
        /// The section of Schema.ini named after the file gives "colN=Name Type" entries, as the
        /// Text driver reads them.
        /// </summary>
        private static void ApplySchemaIni(string folder, string fileName, List<KeyValuePair<string, string>> columns)
        {
            string ini = Path.Combine(folder, "Schema.ini");
            if (!File.Exists(ini))
                return;
            bool inSection = false;
            foreach (string raw in File.ReadAllLines(ini))
            {
                string line = raw.Trim();
                if (line.StartsWith("["))
                {
                    inSection = string.Equals(line.Trim('[', ']'), fileName, StringComparison.OrdinalIgnoreCase);
                    continue;
                }
                if (!inSection || line.IndexOf('=') < 0)
                    continue;
                string key = line.Substring(0, line.IndexOf('=')).Trim();
                string value = line.Substring(line.IndexOf('=') + 1).Trim();
                Match col = Regex.Match(key, "^col(\\d+)$", RegexOptions.IgnoreCase);
                if (col.Success)
                {
                    int index = int.Parse(col.Groups[1].Value) - 1;
                    Match entry = Regex.Match(value, "^(\"[^\"]*\"|.*?)\\s+(\\w+)(\\s+Width\\s+\\d+)?$");
                    string columnName = entry.Success ? entry.Groups[1].Value.Trim('"') : value.Trim('"');
                    string columnType = entry.Success ? entry.Groups[2].Value : "Text";
                    while (columns.Count <= index)
                        columns.Add(new KeyValuePair<string, string>("F" + (columns.Count + 1), null));
                    columns[index] = new KeyValuePair<string, string>(columnName, columnType);
                }
            }
        }

        /// <summary>
        /// A Schema.ini type wins; else a column of numbers (in a CSV, text that reads as one) is
        /// Double, of dates DateTime, of booleans Boolean, and anything mixed or empty is text.
        /// </summary>
        private static Type ColumnType(string declared, List<object> values, bool text)
        {
            if (declared != null)
            {
                switch (declared.ToLowerInvariant())
                {
                    case "double": case "float": case "single": case "currency": case "decimal": return typeof(double);
                    // All four names become int here; in the Text driver's Schema.ini types, Short
                    // and Integer are 16-bit, Long is 32-bit and Byte is 8-bit.
                    case "integer": case "short": case "long": case "byte": return typeof(int);
                    case "date": case "datetime": return typeof(DateTime);
                    default: return typeof(string);
                }
            }
            // Every value of the column is scanned, and any mix gives text. The ACE Excel driver
            // guesses from the first rows only (TypeGuessRows, 8 by default) and takes the
            // majority type, reading other cells as null unless IMEX=1.
            List<object> present = values.Where(v => v != null).ToList();
            if (present.Count == 0)
                return typeof(string);
            if (present.All(v => v is DateTime))
                return typeof(DateTime);
            if (present.All(v => v is bool))
                return typeof(bool);
            double number;
            if (present.All(v => v is double || v is int || (text && v is string && double.TryParse((string)v, NumberStyles.Float, CultureInfo.InvariantCulture, out number))))
                return typeof(double);
            return typeof(string);
        }

        private static object ConvertValue(object value, Type type)
        {
            if (value == null)
                return DBNull.Value;
            if (type == typeof(string))
                return value is double ? ((double)value).ToString(CultureInfo.InvariantCulture) : Convert.ToString(value, CultureInfo.InvariantCulture);
            if (value is string)
            {
                string text = ((string)value).Trim();
                if (type == typeof(DateTime))
                {
                    DateTime date;
                    return DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, out date) ? (object)date : DBNull.Value;
                }
                double number;
                if (!double.TryParse(text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out number))
                    return DBNull.Value;
                return type == typeof(int) ? (object)(int)Math.Round(number) : number;
            }
            return Convert.ChangeType(value, type, CultureInfo.InvariantCulture);
        }

        internal static string UniqueName(DataTable table, string name)
        {
            string unique = name;
            for (int i = 1; table.Columns.Contains(unique); i++)
                unique = name + i;
            return unique;
        }
    }

    /// <summary>
    /// One Access-SQL SELECT over a sheet: parsed into closures over the sheet's rows.
    /// </summary>
    internal class AccessQuery
    {
        private readonly List<string> tokens = new List<string>();
        private int pos;
        private DataTable source;

        public AccessQuery(string sql)
        {
            foreach (Match m in Regex.Matches(sql, "\\[[^\\]]*\\]|'(?:[^']|'')*'|\\d+(?:\\.\\d+)?|<>|<=|>=|!=|[A-Za-z_$#][\\w$#]*|\\S"))
                tokens.Add(m.Value);
        }

        public DataTable Run(OleDbConnection conn)
        {
            Expect("SELECT");
            int top = -1;
            if (Accept("TOP"))
                top = int.Parse(Next());
            var items = new List<KeyValuePair<string, Func<DataRow, object>>>();
            var sourceNames = new List<string>();
            int itemsStart = pos;
            // The FROM clause names the sheet, which must be loaded before the column names of
            // the select list can be resolved.
            int depth = 0;
            while (pos < tokens.Count && !(depth == 0 && Is("FROM")))
            {
                if (Peek() == "(") depth++;
                if (Peek() == ")") depth--;
                pos++;
            }
            Expect("FROM");
            source = SheetReader.Load(conn, Next());
            int afterFrom = pos;
            pos = itemsStart;
            do
            {
                if (Accept("*"))
                {
                    foreach (DataColumn column in source.Columns)
                    {
                        DataColumn c = column;
                        items.Add(new KeyValuePair<string, Func<DataRow, object>>(c.ColumnName, r => r[c]));
                        sourceNames.Add(c.ColumnName);
                    }
                    continue;
                }
                int start = pos;
                Func<DataRow, object> expr = Expression();
                string single = pos == start + 1 ? tokens[start] : null;
                string name = single != null && (single.StartsWith("[") || char.IsLetter(single[0])) ? Unquote(single) : null;
                if (Accept("AS"))
                    name = Unquote(Next());
                items.Add(new KeyValuePair<string, Func<DataRow, object>>(name ?? "Expr100" + items.Count, expr));
                sourceNames.Add(single != null ? Unquote(single) : null);
            } while (Accept(","));
            pos = afterFrom;

            IEnumerable<DataRow> rows = source.Rows.Cast<DataRow>();
            if (Accept("WHERE"))
            {
                Func<DataRow, object> where = Expression();
                rows = rows.Where(r => Truth(where(r)) == true).ToList();
            }
            if (Accept("ORDER"))
            {
                Expect("BY");
                IOrderedEnumerable<DataRow> ordered = null;
                do
                {
                    Func<DataRow, object> key = Expression();
                    bool descending = Accept("DESC");
                    if (!descending) Accept("ASC");
                    var comparer = Comparer<object>.Create((a, b) => CompareValues(a, b) ?? (a == null ? (b == null ? 0 : -1) : 1));
                    ordered = ordered == null
                        ? (descending ? rows.OrderByDescending(key, comparer) : rows.OrderBy(key, comparer))
                        : (descending ? ordered.ThenByDescending(key, comparer) : ordered.ThenBy(key, comparer));
                } while (Accept(","));
                rows = ordered.ToList();
            }
            if (pos < tokens.Count && Peek() != ";")
                throw new OleDbException("Syntax error in query expression near '" + Peek() + "'.");
            if (top >= 0)
                rows = rows.Take(top);
            List<DataRow> selected = rows.ToList();

            var result = new DataTable();
            var values = selected.Select(r => items.Select(i => i.Value(r)).ToArray()).ToList();
            for (int i = 0; i < items.Count; i++)
            {
                Type type = sourceNames[i] != null && source.Columns.Contains(sourceNames[i]) ? source.Columns[sourceNames[i]].DataType
                    : values.Select(v => v[i]).Where(v => v != null && v != DBNull.Value).Select(v => v.GetType()).Distinct().Count() == 1
                        ? values.Select(v => v[i]).First(v => v != null && v != DBNull.Value).GetType() : typeof(string);
                result.Columns.Add(SheetReader.UniqueName(result, items[i].Key), type);
            }
            foreach (object[] row in values)
                result.Rows.Add(row.Select((v, i) => v == null ? DBNull.Value : (result.Columns[i].DataType == typeof(string) ? Convert.ToString(v, CultureInfo.InvariantCulture) : v)).ToArray());
            return result;
        }

        private string Peek() { return pos < tokens.Count ? tokens[pos] : ""; }
        private bool Is(string word) { return string.Equals(Peek(), word, StringComparison.OrdinalIgnoreCase); }
        private string Next()
        {
            if (pos >= tokens.Count) throw new OleDbException("Syntax error in query. Incomplete query clause.");
            return tokens[pos++];
        }
        private bool Accept(string word)
        {
            if (!Is(word)) return false;
            pos++;
            return true;
        }
        private void Expect(string word)
        {
            if (!Accept(word)) throw new OleDbException("Syntax error in query expression near '" + Peek() + "'.");
        }
        private static string Unquote(string name)
        {
            return name.StartsWith("[") ? name.Substring(1, name.Length - 2) : name;
        }

        private Func<DataRow, object> Expression()
        {
            Func<DataRow, object> left = AndExpression();
            while (Accept("OR"))
            {
                Func<DataRow, object> l = left, r = AndExpression();
                left = row =>
                {
                    bool? a = Truth(l(row)), b = Truth(r(row));
                    return a == true || b == true ? true : (a == null || b == null ? (object)null : false);
                };
            }
            return left;
        }

        private Func<DataRow, object> AndExpression()
        {
            Func<DataRow, object> left = NotExpression();
            while (Accept("AND"))
            {
                Func<DataRow, object> l = left, r = NotExpression();
                left = row =>
                {
                    bool? a = Truth(l(row)), b = Truth(r(row));
                    return a == false || b == false ? false : (a == null || b == null ? (object)null : true);
                };
            }
            return left;
        }

        private Func<DataRow, object> NotExpression()
        {
            if (Accept("NOT"))
            {
                Func<DataRow, object> inner = NotExpression();
                return row => { bool? a = Truth(inner(row)); return a == null ? null : (object)!a.Value; };
            }
            return Comparison();
        }

        private Func<DataRow, object> Comparison()
        {
            Func<DataRow, object> left = Additive();
            if (Accept("IS"))
            {
                bool negate = Accept("NOT");
                Expect("NULL");
                return row => (left(row) == null) != negate;
            }
            bool not = Accept("NOT");
            if (Accept("LIKE"))
            {
                Func<DataRow, object> pattern = Additive();
                return row =>
                {
                    object value = left(row), like = pattern(row);
                    if (value == null || like == null) return null;
                    string regex = "^" + Regex.Escape(Convert.ToString(like)).Replace("\\*", ".*").Replace("%", ".*").Replace("\\?", ".").Replace("_", ".") + "$";
                    return Regex.IsMatch(Convert.ToString(value, CultureInfo.InvariantCulture), regex, RegexOptions.IgnoreCase) != not;
                };
            }
            string op = Peek();
            if (op == "=" || op == "<>" || op == "!=" || op == "<" || op == ">" || op == "<=" || op == ">=")
            {
                pos++;
                Func<DataRow, object> right = Additive();
                return row =>
                {
                    int? c = CompareValues(left(row), right(row));
                    if (c == null) return null;
                    switch (op)
                    {
                        case "=": return c == 0;
                        case "<": return c < 0;
                        case ">": return c > 0;
                        case "<=": return c <= 0;
                        case ">=": return c >= 0;
                        default: return c != 0;
                    }
                };
            }
            return left;
        }

        private Func<DataRow, object> Additive()
        {
            Func<DataRow, object> left = Multiplicative();
            while (Peek() == "+" || Peek() == "-" || Peek() == "&")
            {
                string op = Next();
                Func<DataRow, object> l = left, r = Multiplicative();
                if (op == "&")
                    left = row => Convert.ToString(l(row), CultureInfo.InvariantCulture) + Convert.ToString(r(row), CultureInfo.InvariantCulture);
                else
                    left = row => Arithmetic(l(row), r(row), op);
            }
            return left;
        }

        private Func<DataRow, object> Multiplicative()
        {
            Func<DataRow, object> left = Unary();
            while (Peek() == "*" || Peek() == "/")
            {
                string op = Next();
                Func<DataRow, object> l = left, r = Unary();
                left = row => Arithmetic(l(row), r(row), op);
            }
            return left;
        }

        private Func<DataRow, object> Unary()
        {
            if (Accept("-"))
            {
                Func<DataRow, object> inner = Unary();
                return row => Arithmetic(0d, inner(row), "-");
            }
            return Primary();
        }

        private Func<DataRow, object> Primary()
        {
            string token = Next();
            if (token == "(")
            {
                Func<DataRow, object> inner = Expression();
                Expect(")");
                return inner;
            }
            if (token.StartsWith("'"))
            {
                string text = token.Substring(1, token.Length - 2).Replace("''", "'");
                return row => text;
            }
            if (char.IsDigit(token[0]))
            {
                double number = double.Parse(token, CultureInfo.InvariantCulture);
                return row => number;
            }
            if (token.Equals("NULL", StringComparison.OrdinalIgnoreCase))
                return row => null;
            if (!token.StartsWith("[") && Peek() == "(")
            {
                pos++;
                Func<DataRow, object> argument = Expression();
                Expect(")");
                switch (token.ToUpperInvariant())
                {
                    case "ABS":
                        return row => { object v = argument(row); return v == null ? null : (object)Math.Abs(Number(v)); };
                    case "STR":
                        return row =>
                        {
                            object v = argument(row);
                            if (v == null) return null;
                            double n = Number(v);
                            return (n >= 0 ? " " : "") + n.ToString(CultureInfo.InvariantCulture);
                        };
                    default:
                        throw new OleDbException("Undefined function '" + token + "' in expression.");
                }
            }
            string name = Unquote(token);
            if (!source.Columns.Contains(name))
                throw new OleDbException("No value given for one or more required parameters.");
            DataColumn column = source.Columns[name];
            return row => row[column] == DBNull.Value ? null : row[column];
        }

        private static double Number(object value)
        {
            if (value is string)
            {
                double parsed;
                if (!double.TryParse(((string)value).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out parsed))
                    throw new OleDbException("Data type mismatch in criteria expression.");
                return parsed;
            }
            if (value is DateTime)
                return ((DateTime)value).ToOADate();
            return Convert.ToDouble(value, CultureInfo.InvariantCulture);
        }

        private static object Arithmetic(object a, object b, string op)
        {
            if (a == null || b == null) return null;
            double x = Number(a), y = Number(b);
            switch (op)
            {
                case "+": return x + y;
                case "-": return x - y;
                case "*": return x * y;
                default: return x / y;
            }
        }

        private static bool? Truth(object value)
        {
            if (value == null) return null;
            if (value is bool) return (bool)value;
            return Number(value) != 0;
        }

        /// <summary>
        /// Text compares without regard to case; a number and a text compare as numbers, and
        /// a text that is no number makes the query fail, as the provider's criteria do.
        /// </summary>
        private static int? CompareValues(object a, object b)
        {
            if (a == null || b == null) return null;
            if (a is string && b is string)
                return string.Compare((string)a, (string)b, StringComparison.OrdinalIgnoreCase);
            if (a is DateTime && b is DateTime)
                return ((DateTime)a).CompareTo((DateTime)b);
            if (a is bool || b is bool)
                return (Truth(a) == true).CompareTo(Truth(b) == true);
            return Number(a).CompareTo(Number(b));
        }
    }
}
