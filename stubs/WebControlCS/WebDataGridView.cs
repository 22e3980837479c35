// Stand-in for the maker's WebDataGridView control: a plain DataGridView with the members that the
// designers set, and a date column that holds dates as cell values.
using System.ComponentModel;
using System.Windows.Forms;

namespace WebControlCS.WebDataGridView
{
    public class WebDataGridView : DataGridView
    {
        public WebDataGridView() { }

        public WebDataGridView(IContainer container)
        {
            container?.Add(this);
        }

        /// <summary>Escape leaves the edited cell when true.</summary>
        public bool ChangeEscape { get; set; }
        public object DataColumns { get; set; }
        public object DataColumnsTable { get; set; }
        public object DataConnection { get; set; }

        protected override bool ProcessDialogKey(Keys keyData)
        {
            if (ChangeEscape && keyData == Keys.Escape && IsCurrentCellInEditMode)
            {
                EndEdit();
                return true;
            }
            return base.ProcessDialogKey(keyData);
        }

        /// <summary>A column of dates, shown as dd/MM/yyyy; a new row takes today's date when ShowDefaultDate is set.</summary>
        public class WebDatagridviewCalendarColumn : DataGridViewColumn
        {
            public WebDatagridviewCalendarColumn() : base(new DataGridViewTextBoxCell())
            {
                ValueType = typeof(System.DateTime);
                DefaultCellStyle.Format = "dd/MM/yyyy";
            }

            public bool IsChecked { get; set; }
            public bool ShowCheckBox { get; set; }
            public bool ShowDefaultDate { get; set; }

            protected override void OnDataGridViewChanged()
            {
                base.OnDataGridViewChanged();
                if (DataGridView != null)
                    DataGridView.DefaultValuesNeeded += (s, e) =>
                    {
                        if (ShowDefaultDate) e.Row.Cells[Index].Value = System.DateTime.Today;
                    };
            }

            public override object Clone()
            {
                var c = (WebDatagridviewCalendarColumn)base.Clone();
                c.IsChecked = IsChecked; c.ShowCheckBox = ShowCheckBox; c.ShowDefaultDate = ShowDefaultDate;
                return c;
            }
        }
    }
}
