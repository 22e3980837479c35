// Stand-in for DevExpress.XtraSpreadsheet's SpreadsheetControl (commercial, not served): the
// first worksheet of a Workbook shown in a Windows Forms DataGridView, with the edit events, the
// cell pop-up menu and the command service that 022 calls. Formulas, pictures and hyperlinks are
// not rebuilt: their commands show disabled.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Spreadsheet;
using DevExpress.Utils.Menu;
using DevExpress.XtraSpreadsheet.Commands;
using DevExpress.XtraSpreadsheet.Menu;
using DevExpress.XtraSpreadsheet.Services;

namespace DevExpress.XtraSpreadsheet
{
    public enum SpreadsheetMenuType { Cell }

    public class SpreadsheetCellEventArgs : EventArgs
    {
        public SpreadsheetCellEventArgs(int rowIndex, int columnIndex) { RowIndex = rowIndex; ColumnIndex = columnIndex; }
        public int RowIndex { get; private set; }
        public int ColumnIndex { get; private set; }
    }

    public class SpreadsheetCellCancelEventArgs : SpreadsheetCellEventArgs
    {
        public SpreadsheetCellCancelEventArgs(int rowIndex, int columnIndex) : base(rowIndex, columnIndex) { }
        public bool Cancel { get; set; }
    }

    public class SpreadsheetCellValidatingEventArgs : SpreadsheetCellCancelEventArgs
    {
        public SpreadsheetCellValidatingEventArgs(int rowIndex, int columnIndex, string editorText) : base(rowIndex, columnIndex) { EditorText = editorText; }
        public string EditorText { get; private set; }
    }

    public class PopupMenuShowingEventArgs : EventArgs
    {
        public PopupMenuShowingEventArgs(SpreadsheetMenuType menuType, SpreadsheetPopupMenu menu) { MenuType = menuType; Menu = menu; }
        public SpreadsheetMenuType MenuType { get; private set; }
        public SpreadsheetPopupMenu Menu { get; private set; }
    }

    public delegate void SpreadsheetCellCancelEventHandler(object sender, SpreadsheetCellCancelEventArgs e);
    public delegate void SpreadsheetCellValidatingEventHandler(object sender, SpreadsheetCellValidatingEventArgs e);
    public delegate void SpreadsheetCellEventHandler(object sender, SpreadsheetCellEventArgs e);
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);

    public class SpreadsheetControl : UserControl, ISpreadsheetCommandFactoryService
    {
        const int BlankRows = 20, BlankColumns = 5;
        readonly Workbook book = new Workbook();
        readonly DataGridView grid = new SheetGrid();
        bool refreshing, editing;

        public SpreadsheetControl()
        {
            grid.Dock = DockStyle.Fill;
            grid.VirtualMode = true;
            grid.AllowUserToAddRows = false;
            grid.AllowUserToDeleteRows = false;
            grid.AllowUserToResizeRows = false;
            grid.RowHeadersWidth = 60;
            grid.SelectionMode = DataGridViewSelectionMode.CellSelect;
            grid.BackgroundColor = SystemColors.Window;
            grid.CellValueNeeded += (s, e) => e.Value = book.Worksheets[0].GetValue(e.RowIndex, e.ColumnIndex);
            grid.CellValuePushed += Grid_CellValuePushed;
            grid.CellFormatting += Grid_CellFormatting;
            grid.CellBeginEdit += (s, e) =>
            {
                var args = new SpreadsheetCellCancelEventArgs(e.RowIndex, e.ColumnIndex);
                if (CellBeginEdit != null) CellBeginEdit(this, args);
                e.Cancel = args.Cancel;
                editing = !args.Cancel;
            };
            grid.CellEndEdit += (s, e) => editing = false;
            grid.CellValidating += (s, e) =>
            {
                if (!editing) return;
                var args = new SpreadsheetCellValidatingEventArgs(e.RowIndex, e.ColumnIndex, Convert.ToString(e.FormattedValue));
                if (CellEndEdit != null) CellEndEdit(this, args);
                if (args.Cancel) grid.CancelEdit();
            };
            grid.DataError += (s, e) => e.ThrowException = false;
            grid.CellMouseClick += Grid_CellMouseClick;
            grid.RowPostPaint += (s, e) => TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), grid.Font,
                new Rectangle(e.RowBounds.Left, e.RowBounds.Top, grid.RowHeadersWidth - 4, e.RowBounds.Height), SystemColors.ControlText,
                TextFormatFlags.Right | TextFormatFlags.VerticalCenter);
            Controls.Add(grid);
            book.Changed += (s, e) =>
            {
                // Changes come in bursts (a whole page is written cell by cell): the grid is redrawn once afterwards.
                if (refreshing || !IsHandleCreated) return;
                refreshing = true;
                BeginInvoke(new Action(RefreshGrid));
            };
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            RefreshGrid();
        }

        public IWorkbook Document { get { return book; } }

        public event SpreadsheetCellCancelEventHandler CellBeginEdit;
        public event SpreadsheetCellValidatingEventHandler CellEndEdit;
        public event SpreadsheetCellEventHandler CellValueChanged;
        public event PopupMenuShowingEventHandler PopupMenuShowing;

        public new object GetService(Type serviceType)
        {
            // Only the command factory is served here, and every other service type goes to the
            // base Control lookup, whereas DevExpress's control answers for its other services
            // itself.
            return serviceType == typeof(ISpreadsheetCommandFactoryService) ? this : base.GetService(serviceType);
        }

        SpreadsheetCommand ISpreadsheetCommandFactoryService.CreateCommand(SpreadsheetCommandId id)
        {
            return new SpreadsheetCommand(this, id);
        }

        internal void ClearSelectedContents()
        {
            Worksheet sheet = book.Worksheets[0];
            foreach (DataGridViewCell c in grid.SelectedCells.Cast<DataGridViewCell>().ToList())
            {
                sheet.Cells[c.RowIndex, c.ColumnIndex].SetValue(null);
                if (CellValueChanged != null) CellValueChanged(this, new SpreadsheetCellEventArgs(c.RowIndex, c.ColumnIndex));
            }
        }

        void Grid_CellValuePushed(object sender, DataGridViewCellValueEventArgs e)
        {
            string text = Convert.ToString(e.Value);
            decimal number;
            // Typed text is stored as a decimal when the current culture reads it as one and as a
            // string otherwise, so dates, percentages and text starting with '=' stay plain
            // strings, while DevExpress's control recognises dates, percentages and formulas on
            // entry.
            object value = decimal.TryParse(text, NumberStyles.Number, CultureInfo.CurrentCulture, out number) ? (object)number : text;
            try
            {
                book.Worksheets[0].Cells[e.RowIndex, e.ColumnIndex].SetValue(value);
            }
            catch (Exception ex) when (ex is FormatException || ex is InvalidCastException || ex is OverflowException || ex is ArgumentException)
            {
                MessageBox.Show("The value \"" + text + "\" does not fit this column.");
                return;
            }
            if (CellValueChanged != null) CellValueChanged(this, new SpreadsheetCellEventArgs(e.RowIndex, e.ColumnIndex));
        }

        void Grid_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            Worksheet sheet = book.Worksheets[0];
            Cell cell;
            if (sheet.CellMap.TryGetValue(((long)e.RowIndex << 16) | (uint)e.ColumnIndex, out cell))
            {
                // Only a cell's fill colour and bold font, plus right alignment set on its column,
                // reach the grid; DevExpress's control draws every cell format, such as number
                // formats, borders and font faces.
                if (!cell.FillColor.IsEmpty) e.CellStyle.BackColor = cell.FillColor;
                if (cell.Font.Bold) e.CellStyle.Font = new Font(grid.Font, FontStyle.Bold);
            }
            Column col;
            if (sheet.ColumnMap.TryGetValue(e.ColumnIndex, out col) && col.Alignment.Horizontal == SpreadsheetHorizontalAlignment.Right)
                e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
        }

        void Grid_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.Button != MouseButtons.Right || e.RowIndex < 0 || e.ColumnIndex < 0) return;
            if (!grid[e.ColumnIndex, e.RowIndex].Selected)
            {
                grid.ClearSelection();
                grid.CurrentCell = grid[e.ColumnIndex, e.RowIndex];
            }
            var menu = new SpreadsheetPopupMenu();
            menu.Items.Add(new SpreadsheetCommand(this, SpreadsheetCommandId.FormatClearContentsContextMenuItem).CreateMenuItem());
            menu.Items.Add(new SpreadsheetCommand(this, SpreadsheetCommandId.InsertHyperlinkContextMenuItem).CreateMenuItem());
            if (PopupMenuShowing != null) PopupMenuShowing(this, new PopupMenuShowingEventArgs(SpreadsheetMenuType.Cell, menu));
            var strip = new ContextMenuStrip();
            foreach (DXMenuItem item in menu.Items)
            {
                if (item.BeginGroup && strip.Items.Count > 0) strip.Items.Add(new ToolStripSeparator());
                DXMenuItem current = item;
                var tsi = new ToolStripMenuItem(item.Caption) { Enabled = item.Enabled };
                tsi.Click += (s, a) => current.OnClick();
                strip.Items.Add(tsi);
            }
            strip.Show(grid, grid.PointToClient(Cursor.Position));
        }

        void RefreshGrid()
        {
            try
            {
                Worksheet sheet = book.Worksheets[0];
                Range used = sheet.GetUsedRange();
                // Only the used columns plus five blank ones are offered, while DevExpress's
                // control shows the sheet's full width.
                int columns = used.RightColumnIndex + 1 + BlankColumns;
                if (grid.ColumnCount != columns)
                {
                    grid.Columns.Clear();
                    for (int c = 0; c < columns; c++)
                        grid.Columns.Add(new DataGridViewTextBoxColumn { HeaderText = ColumnName(c), SortMode = DataGridViewColumnSortMode.NotSortable });
                }
                for (int c = 0; c < columns; c++)
                {
                    Column col = sheet.Columns[c];
                    grid.Columns[c].Visible = col.Visible;
                    grid.Columns[c].Width = Math.Max(20, (int)(col.Width * 96F / 300F));
                }
                // Only the used rows plus twenty blank ones are offered, while DevExpress's
                // control scrolls over every row of the sheet.
                grid.RowCount = used.BottomRowIndex + 1 + BlankRows;
                for (int r = 0; r <= sheet.FrozenRows && r < grid.RowCount; r++)
                    grid.Rows[r].Frozen = true;
                grid.Invalidate();
            }
            finally
            {
                refreshing = false;
            }
        }

        /// <summary>Escape outside an edit is left to the form (the grid would swallow it).</summary>
        class SheetGrid : DataGridView
        {
            protected override bool ProcessDialogKey(Keys keyData)
            {
                return keyData == Keys.Escape && !IsCurrentCellInEditMode ? false : base.ProcessDialogKey(keyData);
            }
        }

        static string ColumnName(int index)
        {
            string name = "";
            for (index++; index > 0; index = (index - 1) / 26)
                name = (char)('A' + (index - 1) % 26) + name;
            return name;
        }
    }
}

namespace DevExpress.XtraSpreadsheet.Commands
{
    /// <summary>
    /// Just three command ids exist here, while DevExpress's enum holds the ids of all its
    /// commands.
    /// </summary>
    public enum SpreadsheetCommandId { FormatClearContentsContextMenuItem, InsertHyperlinkContextMenuItem, InsertPicture }

    public class SpreadsheetCommand
    {
        readonly SpreadsheetControl control;

        internal SpreadsheetCommand(SpreadsheetControl control, SpreadsheetCommandId id) { this.control = control; Id = id; }

        public SpreadsheetCommandId Id { get; private set; }

        public string MenuCaption
        {
            get { return Id == SpreadsheetCommandId.FormatClearContentsContextMenuItem ? "Clear Contents" : Id == SpreadsheetCommandId.InsertHyperlinkContextMenuItem ? "Hyperlink..." : "Picture..."; }
        }

        /// <summary>Only Clear Contents runs in this stand-in.</summary>
        public bool CanExecute() { return Id == SpreadsheetCommandId.FormatClearContentsContextMenuItem; }

        public void Execute()
        {
            if (CanExecute()) control.ClearSelectedContents();
        }

        internal SpreadsheetMenuItem CreateMenuItem()
        {
            return new SpreadsheetMenuItem(MenuCaption, (s, e) => Execute()) { Enabled = CanExecute(), CommandId = Id };
        }
    }
}

namespace DevExpress.XtraSpreadsheet.Services
{
    public interface ISpreadsheetCommandFactoryService
    {
        SpreadsheetCommand CreateCommand(SpreadsheetCommandId id);
    }
}

namespace DevExpress.XtraSpreadsheet.Menu
{
    public class SpreadsheetMenuItem : DXMenuItem
    {
        internal SpreadsheetCommandId? CommandId;

        public SpreadsheetMenuItem(string caption, EventHandler click) : base(caption, click) { }
    }

    public class SpreadsheetPopupMenu
    {
        public SpreadsheetPopupMenu() { Items = new DXMenuItemCollection(); }

        public DXMenuItemCollection Items { get; private set; }

        public void RemoveMenuItem(SpreadsheetCommandId id)
        {
            Items.RemoveAll(i => i is SpreadsheetMenuItem && ((SpreadsheetMenuItem)i).CommandId == id);
        }

        public void DisableMenuItem(SpreadsheetCommandId id)
        {
            foreach (DXMenuItem i in Items)
                if (i is SpreadsheetMenuItem && ((SpreadsheetMenuItem)i).CommandId == id) i.Enabled = false;
        }
    }

    public class SpreadsheetMenuItemCommandWinAdapter
    {
        readonly SpreadsheetCommand command;

        public SpreadsheetMenuItemCommandWinAdapter(SpreadsheetCommand command) { this.command = command; }

        public DXMenuItem CreateMenuItem(DXMenuItemPriority priority) { return command.CreateMenuItem(); }
    }
}

namespace DevExpress.Utils.Menu
{
    public enum DXMenuItemPriority { Normal }

    public class DXMenuItem
    {
        readonly EventHandler click;

        public DXMenuItem(string caption, EventHandler click) { Caption = caption; this.click = click; Enabled = true; }

        public string Caption { get; set; }
        public bool Enabled { get; set; }
        public bool BeginGroup { get; set; }

        internal void OnClick() { if (click != null) click(this, EventArgs.Empty); }
    }

    public class DXMenuItemCollection : System.Collections.Generic.List<DXMenuItem> { }
}
