// Stand-in for DevExpress.Spreadsheet (commercial, not served): a worksheet of cells, its columns
// and its data bindings, with only the members that 022's StagingReportDetails calls. A bound
// DataTable is read and written in place, so edits in the sheet land in the table.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;

namespace DevExpress.Spreadsheet
{
    /// <summary>
    /// Keeps a sheet in dictionaries keyed by the row shifted left 16 bits OR'd with the column. A
    /// cell's value comes from a data binding covering it, or else from the stored values. Every
    /// edit raises the workbook's Changed event. SaveDocument writes the values out through NPOI.
    /// </summary>
    public enum SpreadsheetHorizontalAlignment { General, Right }

    public interface IWorkbook
    {
        WorksheetCollection Worksheets { get; }
        void SaveDocument(string fileName);
    }

    public class Workbook : IWorkbook
    {
        public Workbook() { Worksheets = new WorksheetCollection(this); }

        public WorksheetCollection Worksheets { get; private set; }

        internal event EventHandler Changed;

        internal void OnChanged() { if (Changed != null) Changed(this, EventArgs.Empty); }

        /// <summary>Saves the cell values of every sheet as an Excel 97-2003 (.xls) workbook.</summary>
        public void SaveDocument(string fileName)
        {
            // The file is always Excel 97-2003 whatever its extension, unlike DevExpress, which
            // picks the format from the extension. Fonts, fills, alignment, widths and frozen rows
            // set here are not written; only values and hidden columns are.
            var book = new NPOI.HSSF.UserModel.HSSFWorkbook();
            foreach (Worksheet ws in Worksheets.Items)
            {
                var sheet = book.CreateSheet(ws.Name);
                Range used = ws.GetUsedRange();
                for (int r = 0; r <= used.BottomRowIndex; r++)
                {
                    var row = sheet.CreateRow(r);
                    for (int c = 0; c <= used.RightColumnIndex; c++)
                    {
                        object v = ws.GetValue(r, c);
                        if (v == null) continue;
                        var cell = row.CreateCell(c);
                        if (v is string) cell.SetCellValue((string)v);
                        else if (v is DateTime) cell.SetCellValue((DateTime)v);
                        else cell.SetCellValue(Convert.ToDouble(v, CultureInfo.InvariantCulture));
                    }
                }
                for (int c = 0; c <= used.RightColumnIndex; c++)
                    if (!ws.Columns[c].Visible) sheet.SetColumnHidden(c, true);
            }
            using (var fs = new FileStream(fileName, FileMode.Create, FileAccess.Write))
                book.Write(fs);
        }
    }

    public class WorksheetCollection
    {
        internal readonly List<Worksheet> Items = new List<Worksheet>();

        /// <summary>
        /// The book only ever holds this one sheet, since there is no Add here, unlike DevExpress.
        /// </summary>
        internal WorksheetCollection(Workbook book) { Items.Add(new Worksheet(book, "Sheet1")); }

        public Worksheet this[int index] { get { return Items[index]; } }
    }

    public class Worksheet
    {
        internal readonly Workbook Book;
        internal readonly Dictionary<long, Cell> CellMap = new Dictionary<long, Cell>();
        internal readonly Dictionary<long, object> Values = new Dictionary<long, object>();
        internal readonly Dictionary<int, Column> ColumnMap = new Dictionary<int, Column>();
        internal int FrozenRows = -1;

        internal Worksheet(Workbook book, string name)
        {
            Book = book;
            Name = name;
            Cells = new CellCollection(this);
            Columns = new ColumnCollection(this);
            DataBindings = new WorksheetDataBindingCollection(this);
        }

        public string Name { get; private set; }
        public CellCollection Cells { get; private set; }
        public ColumnCollection Columns { get; private set; }
        public WorksheetDataBindingCollection DataBindings { get; private set; }

        /// <summary>Keeps rows 0..rowOffset in view while the rest scrolls.</summary>
        public void FreezeRows(int rowOffset)
        {
            FrozenRows = rowOffset;
            Book.OnChanged();
        }

        /// <summary>A reference such as "A2:AZ571" or "B3".</summary>
        public Range this[string reference]
        {
            get
            {
                // Only A1-style cells and two-corner ranges parse here. Anything else, such as a
                // whole column like "A:A", throws ArgumentException in ParseCell, where DevExpress
                // accepts it.
                string[] parts = reference.Split(':');
                int[] a = ParseCell(parts[0]);
                int[] b = parts.Length > 1 ? ParseCell(parts[1]) : a;
                return new Range(this, Math.Min(a[0], b[0]), Math.Min(a[1], b[1]), Math.Max(a[0], b[0]), Math.Max(a[1], b[1]));
            }
        }

        static int[] ParseCell(string reference)
        {
            Match m = Regex.Match(reference.Trim().ToUpperInvariant(), "^([A-Z]+)([0-9]+)$");
            if (!m.Success) throw new ArgumentException("Invalid cell reference: " + reference);
            int col = 0;
            foreach (char ch in m.Groups[1].Value) col = col * 26 + (ch - 'A' + 1);
            return new[] { int.Parse(m.Groups[2].Value) - 1, col - 1 };
        }

        /// <summary>The range from A1 to the last row and column that hold a value.</summary>
        public Range GetUsedRange()
        {
            int bottom = 0, right = 0;
            foreach (var pair in Values)
            {
                bottom = Math.Max(bottom, (int)(pair.Key >> 16));
                right = Math.Max(right, (int)(pair.Key & 0xFFFF));
            }
            foreach (WorksheetDataBinding b in DataBindings.Items)
            {
                bottom = Math.Max(bottom, b.TopRow + b.Table.Rows.Count - 1);
                right = Math.Max(right, b.LeftColumn + b.Table.Columns.Count - 1);
            }
            return new Range(this, 0, 0, bottom, right);
        }

        /// <summary>Clears the values and formats of the cells in range.</summary>
        public void Clear(Range range)
        {
            foreach (long key in CellMap.Keys.Concat(Values.Keys).ToList())
            {
                int r = (int)(key >> 16), c = (int)(key & 0xFFFF);
                if (r >= range.TopRowIndex && r <= range.BottomRowIndex && c >= range.LeftColumnIndex && c <= range.RightColumnIndex)
                {
                    CellMap.Remove(key);
                    Values.Remove(key);
                }
            }
            Book.OnChanged();
        }

        internal Cell GetCell(int row, int column)
        {
            long key = ((long)row << 16) | (uint)column;
            Cell cell;
            if (!CellMap.TryGetValue(key, out cell))
            {
                cell = new Cell(this, row, column);
                CellMap[key] = cell;
            }
            return cell;
        }

        internal WorksheetDataBinding BindingAt(int row, int column)
        {
            foreach (WorksheetDataBinding b in DataBindings.Items)
                if (row >= b.TopRow && row < b.TopRow + b.Table.Rows.Count && column >= b.LeftColumn && column < b.LeftColumn + b.Table.Columns.Count)
                    return b;
            return null;
        }

        /// <summary>The raw value of a cell (null when empty): from the bound table or from the cell itself.</summary>
        internal object GetValue(int row, int column)
        {
            WorksheetDataBinding b = BindingAt(row, column);
            if (b != null)
            {
                object v = b.Table.Rows[row - b.TopRow][column - b.LeftColumn];
                return v == DBNull.Value ? null : v;
            }
            object stored;
            return Values.TryGetValue(((long)row << 16) | (uint)column, out stored) ? stored : null;
        }
    }

    public class CellCollection
    {
        readonly Worksheet sheet;

        internal CellCollection(Worksheet sheet) { this.sheet = sheet; }

        public Cell this[int rowIndex, int columnIndex] { get { return sheet.GetCell(rowIndex, columnIndex); } }

        /// <summary>Clears every value and format of the sheet, bound rows included.</summary>
        public void Clear()
        {
            sheet.CellMap.Clear();
            sheet.Values.Clear();
            sheet.DataBindings.Items.Clear();
            sheet.Book.OnChanged();
        }
    }

    public class SpreadsheetFont
    {
        internal Action Changed;
        bool bold;

        public bool Bold { get { return bold; } set { bold = value; Changed(); } }
    }

    public class Cell
    {
        readonly Worksheet sheet;
        Color fillColor = Color.Empty;

        internal Cell(Worksheet sheet, int row, int column)
        {
            this.sheet = sheet;
            RowIndex = row;
            ColumnIndex = column;
            Font = new SpreadsheetFont { Changed = sheet.Book.OnChanged };
        }

        public int RowIndex { get; private set; }
        public int ColumnIndex { get; private set; }
        public SpreadsheetFont Font { get; private set; }

        public Color FillColor { get { return fillColor; } set { fillColor = value; sheet.Book.OnChanged(); } }

        public CellValue Value
        {
            get { return new CellValue(sheet.GetValue(RowIndex, ColumnIndex)); }
            set { SetValue(value == null ? null : value.Raw); }
        }

        /// <summary>Sets the cell; in a bound range the value is converted to the column's type and written to the row.</summary>
        public void SetValue(object value)
        {
            if (value is CellValue) value = ((CellValue)value).Raw;
            if (value is string && ((string)value).Length == 0) value = null;
            WorksheetDataBinding b = sheet.BindingAt(RowIndex, ColumnIndex);
            if (b != null)
            {
                DataColumn col = b.Table.Columns[ColumnIndex - b.LeftColumn];
                b.Table.Rows[RowIndex - b.TopRow][col] = value == null ? DBNull.Value : Convert.ChangeType(value, col.DataType, CultureInfo.CurrentCulture);
            }
            else if (value == null)
                sheet.Values.Remove(((long)RowIndex << 16) | (uint)ColumnIndex);
            else
                sheet.Values[((long)RowIndex << 16) | (uint)ColumnIndex] = value;
            sheet.Book.OnChanged();
        }
    }

    /// <summary>A cell's value; empty cells give an empty text.</summary>
    public class CellValue
    {
        internal readonly object Raw;

        internal CellValue(object raw) { Raw = raw; }

        public bool IsEmpty { get { return Raw == null; } }

        public static implicit operator CellValue(string value) { return new CellValue(value); }
        public static implicit operator CellValue(decimal value) { return new CellValue(value); }
        public static implicit operator CellValue(double value) { return new CellValue(value); }
        public static implicit operator CellValue(int value) { return new CellValue(value); }
        public static implicit operator CellValue(long value) { return new CellValue(value); }
        public static implicit operator CellValue(DateTime value) { return new CellValue(value); }

        public override string ToString() { return Raw == null ? "" : Convert.ToString(Raw, CultureInfo.CurrentCulture); }
    }

    public class Range
    {
        readonly Worksheet sheet;

        internal Range(Worksheet sheet, int top, int left, int bottom, int right)
        {
            this.sheet = sheet;
            TopRowIndex = top;
            LeftColumnIndex = left;
            BottomRowIndex = bottom;
            RightColumnIndex = right;
        }

        public int TopRowIndex { get; private set; }
        public int LeftColumnIndex { get; private set; }
        public int BottomRowIndex { get; private set; }
        public int RightColumnIndex { get; private set; }

        /// <summary>The filled block around this range; here the sheet's used range.</summary>
        public Range CurrentRegion { get { return sheet.GetUsedRange(); } }
    }

    public class Alignment
    {
        internal Action Changed;
        SpreadsheetHorizontalAlignment horizontal;

        public SpreadsheetHorizontalAlignment Horizontal { get { return horizontal; } set { horizontal = value; Changed(); } }
    }

    public class Column
    {
        readonly Worksheet sheet;
        float width = 300F;
        bool visible = true;

        internal Column(Worksheet sheet, int index)
        {
            this.sheet = sheet;
            Index = index;
            Alignment = new Alignment { Changed = sheet.Book.OnChanged };
        }

        public int Index { get; private set; }
        public Alignment Alignment { get; private set; }

        /// <summary>Width in document units (1/300 inch).</summary>
        public float Width { get { return width; } set { width = value; sheet.Book.OnChanged(); } }

        public bool Visible { get { return visible; } set { visible = value; sheet.Book.OnChanged(); } }
    }

    public class ColumnCollection
    {
        readonly Worksheet sheet;

        internal ColumnCollection(Worksheet sheet) { this.sheet = sheet; }

        public Column this[int index]
        {
            get
            {
                Column col;
                if (!sheet.ColumnMap.TryGetValue(index, out col))
                    sheet.ColumnMap[index] = col = new Column(sheet, index);
                return col;
            }
        }

        /// <summary>Sets columns first..last to the width of their widest text (header and first 200 rows).</summary>
        public void AutoFit(int first, int last)
        {
            Range used = sheet.GetUsedRange();
            // Every cell is measured in the bold default system font, whatever its own font,
            // unlike DevExpress, which fits to each cell's formatting.
            using (Font bold = new Font(SystemFonts.DefaultFont, FontStyle.Bold))
            {
                for (int c = first; c <= last; c++)
                {
                    int widest = 0;
                    for (int r = 0; r <= Math.Min(used.BottomRowIndex, 200); r++)
                    {
                        object v = sheet.GetValue(r, c);
                        if (v != null)
                            widest = Math.Max(widest, System.Windows.Forms.TextRenderer.MeasureText(Convert.ToString(v), bold).Width);
                    }
                    if (widest > 0)
                        this[c].Width = (widest + 12) * 300F / 96F;
                }
            }
        }
    }

    public class WorksheetDataBinding
    {
        internal DataTable Table;
        internal int TopRow;
        internal int LeftColumn;
    }

    public class WorksheetDataBindingCollection
    {
        readonly Worksheet sheet;
        internal readonly List<WorksheetDataBinding> Items = new List<WorksheetDataBinding>();

        internal WorksheetDataBindingCollection(Worksheet sheet) { this.sheet = sheet; }

        /// <summary>Shows the rows of a DataTable (or DataView) from rowIndex, columnIndex down, one column per table column; no header row is added.</summary>
        public WorksheetDataBinding BindToDataSource(object dataSource, int rowIndex, int columnIndex)
        {
            DataTable table = dataSource is DataView ? ((DataView)dataSource).ToTable() : (DataTable)dataSource;
            Items.RemoveAll(b => b.TopRow == rowIndex && b.LeftColumn == columnIndex);
            var binding = new WorksheetDataBinding { Table = table, TopRow = rowIndex, LeftColumn = columnIndex };
            Items.Add(binding);
            sheet.Book.OnChanged();
            return binding;
        }

        /// <summary>Ends the bindings; the rows shown stay in the cells as plain values.</summary>
        public void Clear()
        {
            foreach (WorksheetDataBinding b in Items)
                for (int r = 0; r < b.Table.Rows.Count; r++)
                    for (int c = 0; c < b.Table.Columns.Count; c++)
                        if (b.Table.Rows[r][c] != DBNull.Value)
                            sheet.Values[((long)(b.TopRow + r) << 16) | (uint)(b.LeftColumn + c)] = b.Table.Rows[r][c];
            Items.Clear();
            sheet.Book.OnChanged();
        }
    }
}
