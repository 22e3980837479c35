// Stand-in for Excel automation (Microsoft.Office.Interop.Excel, ProgId Excel.Application) and the
// Office Web Components spreadsheet, used by 013_Ret15GH (exports to .xls) and 016_tdscpcutility
// (PAN validation export to .xlsx): no Excel here, so the application, workbooks, sheets and ranges
// that the callers drive are kept in an NPOI workbook (.xls through HSSF, .xlsx through XSSF).
// Only the members the callers use are here; members of branches that lean on Excel's own UI
// (data validation lists) are plain objects that record nothing.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using NPOI.XSSF.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlSheetVisibility { xlSheetVisible = -1, xlSheetHidden = 0, xlSheetVeryHidden = 2 }
    public enum XlDVType { xlValidateInputOnly, xlValidateWholeNumber, xlValidateDecimal, xlValidateList, xlValidateDate, xlValidateTime, xlValidateTextLength, xlValidateCustom }
    public enum XlDVAlertStyle { xlValidAlertStop = 1, xlValidAlertWarning = 2, xlValidAlertInformation = 3 }
    public enum XlFormatConditionOperator { xlBetween = 1 }
    public enum XlHAlign { xlHAlignCenter = -4108, xlHAlignLeft = -4131, xlHAlignRight = -4152, xlHAlignGeneral = 1 }
    public enum XlVAlign { xlVAlignCenter = -4108, xlVAlignTop = -4160, xlVAlignBottom = -4107 }
    public enum XlWBATemplate { xlWBATWorksheet = -4167 }
    public enum XlBorderWeight { xlHairline = 1, xlThin = 2, xlMedium = -4138, xlThick = 4 }
    public enum XlFileFormat { xlWorkbookDefault = 51 }
    public enum XlSaveAsAccessMode { xlNoChange = 1, xlShared = 2, xlExclusive = 3 }

    /// <summary>The Excel application; ApplicationClass carries the ProgId for CreateObject.</summary>
    public class Application
    {
        public Application() { Workbooks = new Workbooks(this); }
        public int SheetsInNewWorkbook { get; set; } = 1;
        public bool Visible { get; set; }
        public bool DisplayAlerts { get; set; }
        public Workbooks Workbooks { get; }
        public Workbook ActiveWorkbook { get; internal set; }
        public Sheets Worksheets => ActiveWorkbook?.Worksheets;
        public Worksheet ActiveSheet => ActiveWorkbook?.ActiveSheet;
        /// <summary>Cells and Columns of the active sheet.</summary>
        public Range Cells => ActiveSheet.Cells;
        public Range Columns => ActiveSheet.Columns;
        public Range Range(string address) => ActiveSheet.Range(address);
        /// <summary>
        /// Drops only the active workbook and keeps the Workbooks list, whereas Excel's Quit ends
        /// the application.
        /// </summary>
        public void Quit() { ActiveWorkbook = null; }
    }

    [ComVisible(true), ProgId("Excel.Application")]
    public class ApplicationClass : Application { }

    public class Workbooks : IEnumerable
    {
        private readonly Application app;
        private readonly List<Workbook> books = new List<Workbook>();
        internal Workbooks(Application app) { this.app = app; }
        public int Count => books.Count;

        /// <summary>A new workbook is in Excel's default format, .xlsx; an opened one keeps its own.</summary>
        public Workbook Add(object template = null)
        {
            var wb = new Workbook(app, new XSSFWorkbook(), null);
            for (int i = 1; i <= Math.Max(1, app.SheetsInNewWorkbook); i++) wb.NPOI.CreateSheet("Sheet" + i);
            return Opened(wb);
        }

        public Workbook Open(string filename)
        {
            IWorkbook w;
            using (var s = File.OpenRead(filename))
                w = WorkbookFactory.Create(s);
            return Opened(new Workbook(app, w, filename));
        }

        private Workbook Opened(Workbook wb) { books.Add(wb); app.ActiveWorkbook = wb; return wb; }
        public IEnumerator GetEnumerator() => books.GetEnumerator();
    }

    public class Workbook
    {
        internal readonly IWorkbook NPOI;
        private readonly Application app;
        private readonly Dictionary<ISheet, Worksheet> sheets = new Dictionary<ISheet, Worksheet>();
        public string FullName { get; private set; }

        internal Workbook(Application app, IWorkbook w, string path) { this.app = app; NPOI = w; FullName = path; }

        internal Worksheet Wrap(ISheet s)
        {
            if (!sheets.TryGetValue(s, out var ws)) sheets[s] = ws = new Worksheet(this, s);
            return ws;
        }

        public Sheets Worksheets => new Sheets(this);
        public Sheets Sheets => new Sheets(this);
        public Worksheet ActiveSheet => Wrap(NPOI.GetSheetAt(NPOI.ActiveSheetIndex));

        /// <summary>Writes the workbook in its own format; a name without extension gets that format's.</summary>
        public void SaveAs(object filename, object fileFormat = null, object password = null, object writeResPassword = null,
            object readOnlyRecommended = null, object createBackup = null, XlSaveAsAccessMode accessMode = XlSaveAsAccessMode.xlNoChange,
            object conflictResolution = null, object addToMru = null, object textCodepage = null, object textVisualLayout = null, object local = null)
        {
            // fileFormat is ignored and an existing file is overwritten without asking; Excel
            // saves in the format it is given and converts an .xls workbook to .xlsx, a case this
            // throws on.
            string path = Convert.ToString(filename);
            if (Path.GetExtension(path) == "") path += NPOI is XSSFWorkbook ? ".xlsx" : ".xls";
            IWorkbook target = NPOI;
            if (path.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) && NPOI is HSSFWorkbook)
                throw new NotSupportedException("An .xls workbook is saved as .xls: " + path);
            using (var s = File.Create(path)) target.Write(s, true);
            FullName = path;
        }

        public void Save() { if (FullName != null) SaveAs(FullName); }

        public void Close(object saveChanges = null, object filename = null, object routeWorkbook = null)
        {
            // Only an explicit true saves, and the workbook stays listed and active; Excel removes
            // a closed workbook from Workbooks.
            if (saveChanges is bool b && b) Save();
        }
    }

    public class Sheets : IEnumerable
    {
        private readonly Workbook wb;
        internal Sheets(Workbook wb) { this.wb = wb; }
        public int Count => wb.NPOI.NumberOfSheets;

        /// <summary>A sheet by 1-based index or by name.</summary>
        [System.Runtime.CompilerServices.IndexerName("Item")]
        public Worksheet this[object index]
        {
            get
            {
                ISheet s = index is string name ? wb.NPOI.GetSheet(name) : wb.NPOI.GetSheetAt(Convert.ToInt32(index) - 1);
                if (s == null) throw new COMException("No sheet " + index);
                return wb.Wrap(s);
            }
        }

        public Worksheet Add()
        {
            var s = wb.NPOI.CreateSheet("Sheet" + (wb.NPOI.NumberOfSheets + 1));
            wb.NPOI.SetActiveSheet(wb.NPOI.GetSheetIndex(s));
            return wb.Wrap(s);
        }

        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < wb.NPOI.NumberOfSheets; i++) yield return wb.Wrap(wb.NPOI.GetSheetAt(i));
        }
    }

    public class Worksheet
    {
        internal readonly ISheet Sheet;
        internal readonly Workbook Book;
        private int selRow, selCol;

        internal Worksheet(Workbook wb, ISheet s) { Book = wb; Sheet = s; }

        public string Name { get => Sheet.SheetName; set => Book.NPOI.SetSheetName(Book.NPOI.GetSheetIndex(Sheet), value); }

        public XlSheetVisibility Visible
        {
            get => Book.NPOI.IsSheetHidden(Book.NPOI.GetSheetIndex(Sheet)) ? XlSheetVisibility.xlSheetHidden : XlSheetVisibility.xlSheetVisible;
            // xlSheetVeryHidden becomes plain hidden here and is never read back, while Excel
            // keeps such a sheet very hidden.
            set => Book.NPOI.SetSheetHidden(Book.NPOI.GetSheetIndex(Sheet), value == XlSheetVisibility.xlSheetVisible ? SheetState.Visible : SheetState.Hidden);
        }

        public Range Cells => new Range(this, 0, 0, 1048575, 16383);
        public Range Columns => new Range(this, 0, 0, 1048575, 16383, true);
        public Range Range(string address) => Excel.Range.Parse(this, address);
        public Range get_Range(object cell1, object cell2) =>
            Excel.Range.Parse(this, cell2 == null || cell2 == Type.Missing ? Convert.ToString(cell1) : cell1 + ":" + cell2);

        /// <summary>The cells from A1 to the last row and column that hold a value.</summary>
        public Range UsedRange
        {
            get
            {
                int lastRow = Math.Max(Sheet.LastRowNum, 0), lastCol = 0;
                for (int r = 0; r <= lastRow; r++) { IRow row = Sheet.GetRow(r); if (row != null) lastCol = Math.Max(lastCol, row.LastCellNum - 1); }
                return new Range(this, 0, 0, lastRow, lastCol);
            }
        }

        public void Select() => Activate();
        public void Activate() => Book.NPOI.SetActiveSheet(Book.NPOI.GetSheetIndex(Sheet));

        internal void SelectCell(int row, int col) { selRow = row; selCol = col; }

        /// <summary>Pastes the clipboard's text at the selected cell: one row a line, one cell a tab.</summary>
        public void Paste()
        {
            string text = System.Windows.Forms.Clipboard.GetText();
            var lines = text.Replace("\r\n", "\n").Split('\n');
            int n = lines.Length;
            if (n > 0 && lines[n - 1] == "") n--;
            for (int i = 0; i < n; i++)
            {
                var fields = lines[i].Split('\t');
                for (int j = 0; j < fields.Length; j++)
                    if (fields[j] != "") Excel.Range.Put(Cell(selRow + i, selCol + j), fields[j]);
            }
        }

        internal ICell Cell(int row, int col)
        {
            IRow r = Sheet.GetRow(row) ?? Sheet.CreateRow(row);
            return r.GetCell(col) ?? r.CreateCell(col);
        }
    }

    public class Range
    {
        internal readonly Worksheet ws;
        private readonly int r1, c1, r2, c2;
        private readonly bool columns;

        internal Range(Worksheet ws, int r1, int c1, int r2, int c2, bool columns = false)
        { this.ws = ws; this.r1 = r1; this.c1 = c1; this.r2 = r2; this.c2 = c2; this.columns = columns; }

        /// <summary>A1-style address: "A3", "B1:B3", "A:A" or "D".</summary>
        internal static Range Parse(Worksheet ws, string address)
        {
            var parts = address.Replace("$", "").Split(':');
            var a = Ref(parts[0]); var b = parts.Length > 1 ? Ref(parts[1]) : a;
            bool whole = a.row < 0;
            return new Range(ws, whole ? 0 : a.row, a.col, whole ? 1048575 : b.row, b.col, whole);
        }

        private static (int row, int col) Ref(string s)
        {
            int i = 0, col = 0;
            while (i < s.Length && char.IsLetter(s[i])) col = col * 26 + (char.ToUpperInvariant(s[i++]) - 'A' + 1);
            int row = i < s.Length ? int.Parse(s.Substring(i)) - 1 : -1;
            return (row, col - 1);
        }

        /// <summary>Cells(row, column), 1-based, inside this range.</summary>
        [System.Runtime.CompilerServices.IndexerName("Item")]
        public Range this[object row, object column]
        {
            get
            {
                int r = r1 + Convert.ToInt32(row) - 1;
                int c = column is string s ? Ref(s).col : c1 + Convert.ToInt32(column) - 1;
                return new Range(ws, r, c, r, c);
            }
        }

        /// <summary>Columns("A:A") or Columns("B"): whole columns.</summary>
        [System.Runtime.CompilerServices.IndexerName("Item")]
        public Range this[object address]
        {
            get
            {
                if (address is string s) return Parse(ws, s.Contains(":") || !columns ? s : s + ":" + s);
                int c = c1 + Convert.ToInt32(address) - 1;
                return new Range(ws, 0, c, 1048575, c, true);
            }
        }

        private IEnumerable<ICell> Each()
        {
            // A whole-column range stops at the sheet's last row, so Value set on Columns("A:A")
            // fills only the rows in use, not every row as in Excel.
            int last = columns ? Math.Max(ws.Sheet.LastRowNum, 0) : r2;
            for (int r = r1; r <= last; r++)
                for (int c = c1; c <= c2; c++) yield return ws.Cell(r, c);
        }

        internal ICell First => ws.Cell(r1, c1);

        public object Value
        {
            get
            {
                var c = First;
                // A formula cell gives its formula text and a date its serial number as a double;
                // Excel's Value gives the formula's result and a DateTime.
                switch (c.CellType)
                {
                    case CellType.Numeric: return c.NumericCellValue;
                    case CellType.Boolean: return c.BooleanCellValue;
                    case CellType.Blank: return null;
                    case CellType.Formula: return c.CellFormula;
                    default: return c.StringCellValue;
                }
            }
            set { foreach (var c in Each()) Put(c, value); }
        }

        public object Value2 { get => Value; set => Value = value; }
        /// <summary>
        /// The raw value as a string, with no number format applied, unlike Excel's Text, which is
        /// what the cell displays.
        /// </summary>
        public string Text => Convert.ToString(Value);
        public object Formula { get => Value; set => Value = value; }

        /// <summary>Numbers are stored as numbers, like Excel's own typing.</summary>
        internal static void Put(ICell c, object value)
        {
            if (value == null || value is DBNull) { c.SetBlank(); return; }
            if (value is double || value is int || value is long || value is decimal || value is float || value is short)
            { c.SetCellValue(Convert.ToDouble(value)); return; }
            if (value is DateTime d) { c.SetCellValue(d); return; }
            if (value is bool b) { c.SetCellValue(b); return; }
            string s = value.ToString();
            if (s.StartsWith("=")) { c.SetCellFormula(s.Substring(1)); return; }
            // Parsing uses the invariant culture, recognises no dates, and keeps text starting
            // with '0' other than "0" as text, so "0.5" is stored as a string; Excel parses a set
            // string as if typed, dates included.
            if (double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out double n) && !s.StartsWith("0") || s == "0")
                c.SetCellValue(n);
            else
                c.SetCellValue(s);
        }

        internal void Style(Action<ICellStyle, IFont> change)
        {
            var book = ws.Book.NPOI;
            // A whole-column range styles no cell here, so formats set through Columns or
            // EntireColumn are lost; Excel formats the whole column.
            foreach (var c in columns ? new ICell[0] : Each())
            {
                var st = book.CreateCellStyle();
                st.CloneStyleFrom(c.CellStyle);
                var f = book.CreateFont();
                var old = c.CellStyle.GetFont(book);
                f.IsBold = old.IsBold; f.Color = old.Color; f.FontName = old.FontName; f.FontHeightInPoints = old.FontHeightInPoints;
                change(st, f);
                st.SetFont(f);
                c.CellStyle = st;
            }
        }

        internal static short Palette(object rgb)
        {
            // Only 255 (red), blue-only values and 0 (black) map as such; any other value, green
            // 0x00FF00 included, becomes dark blue, where Excel keeps the colour or, in .xls,
            // takes the nearest palette entry.
            int v = Convert.ToInt32(rgb);
            if (v == 255) return NPOI.HSSF.Util.HSSFColor.Red.Index;
            if ((v & 0xFF0000) != 0 && (v & 0xFFFF) == 0) return NPOI.HSSF.Util.HSSFColor.Blue.Index;
            return v == 0 ? NPOI.HSSF.Util.HSSFColor.Black.Index : NPOI.HSSF.Util.HSSFColor.DarkBlue.Index;
        }

        public Font Font => new Font(this);
        public Interior Interior => new Interior(this);
        public Borders Borders => new Borders(this);

        public object HorizontalAlignment
        {
            get => null;
            // The getter gives null, and left or right set General; Excel reports the alignment
            // and keeps left and right.
            set => Style((s, f) => s.Alignment = Convert.ToInt32(value) == (int)XlHAlign.xlHAlignCenter ? NPOI.SS.UserModel.HorizontalAlignment.Center : NPOI.SS.UserModel.HorizontalAlignment.General);
        }

        public object VerticalAlignment
        {
            get => null;
            set => Style((s, f) => s.VerticalAlignment = Convert.ToInt32(value) == (int)XlVAlign.xlVAlignCenter ? NPOI.SS.UserModel.VerticalAlignment.Center : NPOI.SS.UserModel.VerticalAlignment.Bottom);
        }

        public object WrapText { get => null; set => Style((s, f) => s.WrapText = Convert.ToBoolean(value)); }

        public object NumberFormat
        {
            get => First.CellStyle.GetDataFormatString();
            set { var fmt = ws.Book.NPOI.CreateDataFormat().GetFormat(Convert.ToString(value)); Style((s, f) => s.DataFormat = fmt); }
        }

        public object ColumnWidth
        {
            get => ws.Sheet.GetColumnWidth(c1) / 256.0;
            set { for (int c = c1; c <= c2; c++) ws.Sheet.SetColumnWidth(c, (int)(Convert.ToDouble(value) * 256)); }
        }

        public Range EntireColumn => new Range(ws, 0, c1, 1048575, c2, true);
        public object Hidden { set { for (int c = c1; c <= c2; c++) ws.Sheet.SetColumnHidden(c, Convert.ToBoolean(value)); } }
        public Range Cells => this;
        /// <summary>Data-validation lists need Excel's own UI; the calls are taken and nothing is kept.</summary>
        public object Validation => new object();

        public void Select() => ws.SelectCell(r1, c1);
        public void Activate() => Select();
        public void Merge() { if (r1 != r2 || c1 != c2) ws.Sheet.AddMergedRegion(new CellRangeAddress(r1, r2, c1, c2)); }
    }

    public class Font
    {
        private readonly Range r;
        internal Font(Range r) { this.r = r; }
        public object Bold { get => r.First.CellStyle.GetFont(r.ws.Book.NPOI).IsBold; set => r.Style((s, f) => f.IsBold = Convert.ToBoolean(value)); }
        public object Color { get => null; set => r.Style((s, f) => f.Color = Range.Palette(value)); }
    }

    public class Interior
    {
        private readonly Range r;
        internal Interior(Range r) { this.r = r; }
        public object Color
        {
            get => null;
            set => r.Style((s, f) =>
            {
                // An .xlsx cell takes the exact OLE colour (0x00BBGGRR); an .xls one the nearest palette entry.
                int ole = Convert.ToInt32(value);
                if (s is XSSFCellStyle x) x.SetFillForegroundColor(new XSSFColor(new byte[] { (byte)ole, (byte)(ole >> 8), (byte)(ole >> 16) }));
                else s.FillForegroundColor = Range.Palette(value);
                s.FillPattern = FillPattern.SolidForeground;
            });
        }
    }

    public class Borders
    {
        private readonly Range r;
        internal Borders(Range r) { this.r = r; }
        public object Weight
        {
            get => null;
            set
            {
                int w = Convert.ToInt32(value);
                var b = w == (int)XlBorderWeight.xlMedium ? BorderStyle.Medium : w == (int)XlBorderWeight.xlThick ? BorderStyle.Thick : w == (int)XlBorderWeight.xlHairline ? BorderStyle.Hair : BorderStyle.Thin;
                r.Style((s, f) => s.BorderTop = s.BorderBottom = s.BorderLeft = s.BorderRight = b);
            }
        }
    }
}

namespace AxOWC
{
    /// <summary>Stand-in for the Office Web Components spreadsheet control; no such control runs here.</summary>
    public class AxSpreadsheet : System.Windows.Forms.Control
    {
        /// <summary>
        /// Always null, while the real control gives its active worksheet.
        /// </summary>
        public object ActiveSheet => null;
    }
}
