// Stand-in for Microsoft.Office.Interop.Excel: a workbook of one sheet kept in NPOI, with the
// members that its callers use (cells, values, fill colours, borders, column widths, bold,
// hidden columns, SaveAs to .xlsx). No Excel process is started.
using System;
using System.Collections.Generic;
using System.IO;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using NPOI.XSSF.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlWBATemplate { xlWBATWorksheet = -4167 }
    public enum XlBorderWeight { xlHairline = 1, xlThin = 2, xlMedium = -4138, xlThick = 4 }
    public enum XlHAlign { xlHAlignCenter = -4108, xlHAlignLeft = -4131, xlHAlignRight = -4152 }
    public enum XlFileFormat { xlWorkbookDefault = 51 }
    public enum XlSaveAsAccessMode { xlNoChange = 1, xlShared = 2, xlExclusive = 3 }

    public class Application
    {
        public bool Visible { get; set; }
        public Workbooks Workbooks { get; } = new Workbooks();
        public void Quit() { }
    }

    public class Workbooks
    {
        public Workbook Add(object template) { return new Workbook(); }
    }

    public class Workbook
    {
        internal readonly XSSFWorkbook book = new XSSFWorkbook();
        readonly Worksheet sheet;

        public Workbook() { sheet = new Worksheet(this, book.CreateSheet("Sheet1")); }

        public object ActiveSheet { get { return sheet; } }

        /// <summary>Writes the workbook as .xlsx; the extension is added when the name has none.</summary>
        public void SaveAs(object Filename, object FileFormat, object Password, object WriteResPassword, object ReadOnlyRecommended, object CreateBackup,
            XlSaveAsAccessMode AccessMode, object ConflictResolution, object AddToMru, object TextCodepage, object TextVisualLayout, object Local)
        {
            string name = Filename.ToString();
            if (Path.GetExtension(name) == "") name += ".xlsx";
            sheet.Apply();
            using (FileStream file = File.Create(name)) book.Write(file, false);
        }

        public void Close(object SaveChanges, object Filename, object RouteWorkbook) { book.Close(); }
    }

    public class Worksheet
    {
        internal readonly Workbook owner;
        internal readonly ISheet sheet;
        internal readonly Dictionary<long, CellFormat> formats = new Dictionary<long, CellFormat>();

        internal Worksheet(Workbook owner, ISheet sheet) { this.owner = owner; this.sheet = sheet; }

        public string Name
        {
            get { return sheet.SheetName; }
            set { owner.book.SetSheetName(owner.book.GetSheetIndex(sheet), value); }
        }

        public CellIndexer Cells { get { return new CellIndexer(this); } }

        /// <summary>The cells from A1 to the last row and column that hold a value.</summary>
        public Range UsedRange
        {
            get
            {
                int lastRow = Math.Max(sheet.LastRowNum, 0), lastCol = 0;
                for (int r = 0; r <= lastRow; r++) { IRow row = sheet.GetRow(r); if (row != null) lastCol = Math.Max(lastCol, row.LastCellNum - 1); }
                return new Range(this, 0, 0, lastRow, Math.Max(lastCol, 0));
            }
        }

        /// <summary>Takes "A1", "A1","C1" or a column reference such as "A:A".</summary>
        public Range get_Range(object Cell1, object Cell2)
        {
            string first = Cell1.ToString().ToUpper();
            string last = (Cell2 == null || Cell2 == Type.Missing) ? first : Cell2.ToString().ToUpper();
            if (first.Contains(":"))
            {
                string[] parts = first.Split(':');
                first = parts[0]; last = parts[1];
            }
            CellReference a = new CellReference(first), b = new CellReference(last);
            return new Range(this, Math.Max(a.Row, 0), a.Col, b.Row < 0 ? 0 : b.Row, b.Col);
        }

        internal CellFormat Format(int row, int col)
        {
            long key = ((long)row << 16) | (uint)col;
            CellFormat format;
            if (!formats.TryGetValue(key, out format)) formats[key] = format = new CellFormat();
            return format;
        }

        internal ICell Cell(int row, int col)
        {
            IRow r = sheet.GetRow(row) ?? sheet.CreateRow(row);
            return r.GetCell(col) ?? r.CreateCell(col);
        }

        /// <summary>Turns the formats that were set into NPOI cell styles.</summary>
        internal void Apply()
        {
            foreach (KeyValuePair<long, CellFormat> pair in formats)
            {
                CellFormat f = pair.Value;
                XSSFCellStyle style = (XSSFCellStyle)owner.book.CreateCellStyle();
                if (f.Color.HasValue)
                {
                    int ole = f.Color.Value;
                    style.SetFillForegroundColor(new XSSFColor(new byte[] { (byte)(ole & 0xFF), (byte)((ole >> 8) & 0xFF), (byte)((ole >> 16) & 0xFF) }));
                    style.FillPattern = FillPattern.SolidForeground;
                }
                if (f.Thin) style.BorderTop = style.BorderBottom = style.BorderLeft = style.BorderRight = BorderStyle.Thin;
                if (f.Center) style.Alignment = HorizontalAlignment.Center;
                if (f.Bold) { IFont font = owner.book.CreateFont(); font.IsBold = true; style.SetFont(font); }
                Cell((int)(pair.Key >> 16), (int)(pair.Key & 0xFFFF)).CellStyle = style;
            }
        }
    }

    internal class CellFormat
    {
        public int? Color;
        public bool Thin, Center, Bold;
    }

    public class CellIndexer
    {
        readonly Worksheet sheet;
        internal CellIndexer(Worksheet sheet) { this.sheet = sheet; }
        public object this[object row, object column]
        {
            get { int r = Convert.ToInt32(row) - 1, c = Convert.ToInt32(column) - 1; return new Range(sheet, r, c, r, c); }
        }
    }

    public class Range
    {
        readonly Worksheet sheet;
        readonly int row1, col1, row2, col2;

        internal Range(Worksheet sheet, int row1, int col1, int row2, int col2)
        {
            this.sheet = sheet; this.row1 = row1; this.col1 = col1; this.row2 = row2; this.col2 = col2;
        }

        internal void Each(Action<CellFormat> change)
        {
            for (int r = row1; r <= row2; r++) for (int c = col1; c <= col2; c++) change(sheet.Format(r, c));
        }

        public object Value2
        {
            get { ICell cell = sheet.Cell(row1, col1); return cell.CellType == CellType.Numeric ? (object)cell.NumericCellValue : cell.StringCellValue; }
            set
            {
                ICell cell = sheet.Cell(row1, col1);
                if (value is double || value is int || value is decimal) cell.SetCellValue(Convert.ToDouble(value));
                else cell.SetCellValue(value == null ? "" : value.ToString());
            }
        }

        public Interior Interior { get { return new Interior(this); } }
        public Borders Borders { get { return new Borders(this); } }
        public Font Font { get { return new Font(this); } }

        public object HorizontalAlignment
        {
            set { bool center = Convert.ToInt32(value) == (int)XlHAlign.xlHAlignCenter; Each(f => f.Center = center); }
        }

        public Range EntireColumn { get { return new Range(sheet, 0, col1, 0, col2); } }

        /// <summary>Width in characters, as Excel counts it.</summary>
        public object ColumnWidth
        {
            set { for (int c = col1; c <= col2; c++) sheet.sheet.SetColumnWidth(c, (int)Math.Min(255, Convert.ToDouble(value)) * 256); }
        }

        public object Hidden
        {
            set { for (int c = col1; c <= col2; c++) sheet.sheet.SetColumnHidden(c, Convert.ToBoolean(value)); }
        }
    }

    public class Interior
    {
        readonly Range range;
        internal Interior(Range range) { this.range = range; }
        /// <summary>An OLE colour (0x00BBGGRR), as ColorTranslator.ToOle gives.</summary>
        public object Color { set { int ole = Convert.ToInt32(value); range.Each(f => f.Color = ole); } }
    }

    public class Borders
    {
        readonly Range range;
        internal Borders(Range range) { this.range = range; }
        public object Weight { set { bool thin = Convert.ToInt32(value) != 0; range.Each(f => f.Thin = thin); } }
    }

    public class Font
    {
        readonly Range range;
        internal Font(Range range) { this.range = range; }
        public object Bold { set { bool bold = Convert.ToBoolean(value); range.Each(f => f.Bold = bold); } }
    }
}
