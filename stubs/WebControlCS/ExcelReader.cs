// Stand-in for the maker's ExcelReader: reads an .xls (BIFF in an OLE2 compound file) through the
// served NPOI package and hands out its cells in the shape the callers walk.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using NPOI.HSSF.UserModel;
using NPOI.POIFS.FileSystem;
using NPOI.SS.UserModel;
using WebControlCS.ExcelReader.ExcelMain;
using WebControlCS.ExcelReader.SpreadSheet;

namespace WebControlCS.ExcelReader.ExcelMain
{
    public class PairMy<TLeft, TRight>
    {
        public PairMy(TLeft left, TRight right) { Left = left; Right = right; }
        public TLeft Left { get; set; }
        public TRight Right { get; set; }
    }
}

namespace WebControlCS.ExcelReader.DocumentFormat
{
    public class ExlCompoundDocument
    {
        private readonly POIFSFileSystem fs;
        private ExlCompoundDocument(POIFSFileSystem fs) { this.fs = fs; }

        public static ExlCompoundDocument Open(string path)
        {
            using (var s = File.OpenRead(path))
                return new ExlCompoundDocument(new POIFSFileSystem(s));
        }

        /// <summary>The bytes of the named stream, or null when the file has none.</summary>
        public byte[] GetStreamData(string name)
        {
            if (!fs.Root.HasEntry(name)) return null;
            using (var ds = fs.CreateDocumentInputStream(name))
            using (var ms = new MemoryStream())
            {
                ds.CopyTo(ms);
                return ms.ToArray();
            }
        }
    }
}

namespace WebControlCS.ExcelReader.FileFormat
{
    public class ExlWorkbook
    {
        public List<ExlWorksheet> Worksheets { get; } = new List<ExlWorksheet>();
    }

    public static class ExlWorkbookDecoder
    {
        /// <summary>Decodes a "Workbook" stream into its worksheets.</summary>
        public static ExlWorkbook Decode(Stream workbookStream)
        {
            var fs = new POIFSFileSystem();
            fs.CreateDocument(workbookStream, "Workbook");
            var wb = new HSSFWorkbook(fs);
            var result = new ExlWorkbook();
            for (int i = 0; i < wb.NumberOfSheets; i++)
                result.Worksheets.Add(new ExlWorksheet(wb.GetSheetAt(i)));
            return result;
        }
    }
}

namespace WebControlCS.ExcelReader.SpreadSheet
{
    public enum CellFormatType { General, Number, Text, Date, Time, Datetime, Custome }

    public class ExcelCellFormat
    {
        public CellFormatType FormatType { get; set; }
    }

    public class ExcelCell
    {
        public object Value { get; set; }
        public string FormatString { get; set; } = "";
        public ExcelCellFormat ExlFORMAT { get; set; } = new ExcelCellFormat();
        public DateTime DateTimeValue => Value is double d ? DateTime.FromOADate(d) : Convert.ToDateTime(Value);
    }

    public class CellCollection : IEnumerable<PairMy<PairMy<int, int>, ExcelCell>>
    {
        private readonly List<PairMy<PairMy<int, int>, ExcelCell>> cells = new List<PairMy<PairMy<int, int>, ExcelCell>>();
        public int LastRowIndex { get; private set; } = -1;
        public int LastColIndex { get; private set; } = -1;

        internal void Add(int row, int col, ExcelCell cell)
        {
            cells.Add(new PairMy<PairMy<int, int>, ExcelCell>(new PairMy<int, int>(row, col), cell));
            LastRowIndex = Math.Max(LastRowIndex, row);
            LastColIndex = Math.Max(LastColIndex, col);
        }

        public IEnumerator<PairMy<PairMy<int, int>, ExcelCell>> GetEnumerator() => cells.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => cells.GetEnumerator();
    }

    public class ExlWorksheet
    {
        public string Name { get; }
        public CellCollection Cells { get; } = new CellCollection();

        internal ExlWorksheet(ISheet sheet)
        {
            Name = sheet.SheetName;
            for (int r = sheet.FirstRowNum; r <= sheet.LastRowNum; r++)
            {
                IRow row = sheet.GetRow(r);
                if (row == null) continue;
                foreach (ICell c in row)
                {
                    var type = c.CellType == NPOI.SS.UserModel.CellType.Formula ? c.CachedFormulaResultType : c.CellType;
                    var cell = new ExcelCell { FormatString = c.CellStyle?.GetDataFormatString() ?? "" };
                    switch (type)
                    {
                        case NPOI.SS.UserModel.CellType.Numeric:
                            cell.Value = c.NumericCellValue;
                            cell.ExlFORMAT.FormatType = Kind(c, cell.FormatString);
                            break;
                        case NPOI.SS.UserModel.CellType.Boolean:
                            cell.Value = c.BooleanCellValue; break;
                        case NPOI.SS.UserModel.CellType.Blank:
                            continue;
                        case NPOI.SS.UserModel.CellType.Error:
                            cell.Value = ""; break;
                        default:
                            cell.Value = c.StringCellValue;
                            cell.ExlFORMAT.FormatType = CellFormatType.Text; break;
                    }
                    Cells.Add(r, c.ColumnIndex, cell);
                }
            }
        }

        private static CellFormatType Kind(ICell c, string fmt)
        {
            if (!DateUtil.IsCellDateFormatted(c))
                return fmt == "General" || fmt == "" ? CellFormatType.General : CellFormatType.Number;
            // Formats beyond the built-in table (index 164 on) are the workbook's own.
            if (c.CellStyle.DataFormat >= 164) return CellFormatType.Custome;
            string f = fmt.ToLowerInvariant();
            bool hasDate = f.Contains("d") || f.Contains("y");
            bool hasTime = f.Contains("h") || f.Contains("s");
            return hasDate && hasTime ? CellFormatType.Datetime : hasTime ? CellFormatType.Time : CellFormatType.Date;
        }
    }
}
