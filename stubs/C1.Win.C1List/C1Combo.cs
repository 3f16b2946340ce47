// Stand-in for ComponentOne's C1List library (the multi-column combo box), which cannot be had
// here. C1Combo is a Windows Forms ComboBox bound through DataSource/DisplayMember/ValueMember
// (member names may be written "table.column" for a DataTable source) whose drop-down draws
// the visible columns of its source side by side, as laid out through Columns and
// Splits(0).DisplayColumns. A change of the source or of its members chooses no row: the
// selection changes are raised only when a row is chosen (SelectedIndex/SelectedValue, the user's
// pick), so the list may be filled again any number of times; the text in the box stays. Only the
// members that the program calls are here.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace C1.Win.C1List
{
    /// <summary>Horizontal alignment of a column's cells.</summary>
    public enum AlignHorzEnum
    {
        General = 0,
        Near = 1,
        Center = 2,
        Far = 3,
        Justify = 4
    }

    /// <summary>The look of a display column's cells.</summary>
    public class Style
    {
        internal Style()
        {
        }

        public AlignHorzEnum HorizontalAlignment { get; set; } = AlignHorzEnum.General;
    }

    /// <summary>A column of the combo's data source.</summary>
    public class C1DataColumn
    {
        private readonly C1Combo owner;

        internal C1DataColumn(C1Combo owner, PropertyDescriptor property)
        {
            this.owner = owner;
            Property = property;
            Caption = property.DisplayName;
        }

        internal PropertyDescriptor Property { get; }

        public string Caption { get; set; }

        /// <summary>The value of this column in the given row of the list.</summary>
        public object CellValue(int row)
        {
            return Property.GetValue(owner.RowAt(row));
        }
    }

    /// <summary>The columns of the combo's data source, in their order.</summary>
    public class C1DataColumnCollection : IEnumerable
    {
        private readonly List<C1DataColumn> columns = new List<C1DataColumn>();

        internal C1DataColumnCollection()
        {
        }

        internal List<C1DataColumn> List
        {
            get { return columns; }
        }

        public int Count
        {
            get { return columns.Count; }
        }

        public C1DataColumn this[int index]
        {
            get { return columns[index]; }
        }

        public C1DataColumn this[string name]
        {
            get { return columns.Find(c => string.Equals(c.Property.Name, name, StringComparison.OrdinalIgnoreCase)); }
        }

        public IEnumerator GetEnumerator()
        {
            return columns.GetEnumerator();
        }
    }

    /// <summary>How a data column shows in the drop-down.</summary>
    public class C1DisplayColumn
    {
        private readonly C1Combo owner;

        internal C1DisplayColumn(C1Combo owner, C1DataColumn dataColumn)
        {
            this.owner = owner;
            DataColumn = dataColumn;
        }

        public C1DataColumn DataColumn { get; }

        public Style Style { get; } = new Style();

        public bool Visible { get; set; } = true;

        public int Width { get; set; } = 100;

        /// <summary>Fits the width to the caption and the widest value of the column.</summary>
        public void AutoSize()
        {
            float widest = TextRenderer.MeasureText(DataColumn.Caption ?? "", owner.Font).Width;
            for (int row = 0; row < owner.RowCount; row++)
                widest = Math.Max(widest, TextRenderer.MeasureText(Convert.ToString(DataColumn.CellValue(row), CultureInfo.CurrentCulture), owner.Font).Width);
            Width = (int)Math.Ceiling(widest) + 8;
        }
    }

    /// <summary>The display columns of a split, in the order of the data columns.</summary>
    public class C1DisplayColumnCollection : IEnumerable
    {
        private readonly List<C1DisplayColumn> columns = new List<C1DisplayColumn>();

        internal C1DisplayColumnCollection()
        {
        }

        internal List<C1DisplayColumn> List
        {
            get { return columns; }
        }

        public int Count
        {
            get { return columns.Count; }
        }

        public C1DisplayColumn this[int index]
        {
            get { return columns[index]; }
        }

        public C1DisplayColumn this[string name]
        {
            get { return columns.Find(c => string.Equals(c.DataColumn.Property.Name, name, StringComparison.OrdinalIgnoreCase)); }
        }

        public IEnumerator GetEnumerator()
        {
            return columns.GetEnumerator();
        }
    }

    /// <summary>A view of the drop-down's columns (the combo has one).</summary>
    public class C1Split
    {
        internal C1Split()
        {
        }

        public C1DisplayColumnCollection DisplayColumns { get; } = new C1DisplayColumnCollection();
    }

    /// <summary>The splits of the drop-down.</summary>
    public class SplitCollection
    {
        private readonly C1Split[] splits = { new C1Split() };

        internal SplitCollection()
        {
        }

        public int Count
        {
            get { return splits.Length; }
        }

        public C1Split this[int index]
        {
            get { return splits[index]; }
        }
    }

    /// <summary>A combo box whose drop-down lists the rows of its data source in columns.</summary>
    public class C1Combo : ComboBox
    {
        private string displayMember = "";
        private string valueMember = "";
        private bool binding;
        private bool choosingNone;

        public C1Combo()
        {
            DrawMode = DrawMode.OwnerDrawFixed;
        }

        public C1DataColumnCollection Columns { get; } = new C1DataColumnCollection();

        public SplitCollection Splits { get; } = new SplitCollection();

        /// <summary>
        /// The rows of the list; a new source leaves no row chosen. The list has a currency of its
        /// own (a BindingSource over the source), so two lists of one table keep their own choice.
        /// </summary>
        public new object DataSource
        {
            get { return (base.DataSource as BindingSource)?.DataSource; }
            set { Bind(() => base.DataSource = value == null ? null : new BindingSource(value, ""), true); }
        }

        /// <summary>The column shown in the box; "table.column" names the column of a DataTable source.</summary>
        public new string DisplayMember
        {
            get { return displayMember; }
            set
            {
                displayMember = value ?? "";
                Bind(() => base.DisplayMember = MemberOf(displayMember), false);
            }
        }

        /// <summary>The column that SelectedValue returns; "table.column" names the column of a DataTable source.</summary>
        public new string ValueMember
        {
            get { return valueMember; }
            set
            {
                valueMember = value ?? "";
                Bind(() => base.ValueMember = MemberOf(valueMember), false);
            }
        }

        /// <summary>
        /// Makes a change of the binding that raises no selection change (Mono's ComboBox selects
        /// the source's current row as it binds); the row chosen before stays chosen, none after a
        /// new source, whose box keeps its text (a value typed before the list is filled again).
        /// </summary>
        private void Bind(Action change, bool newSource)
        {
            int row = newSource ? -1 : SelectedIndex;
            string text = Text;
            binding = true;
            try
            {
                change();
                if (SelectedIndex != row)
                    SelectedIndex = row;
                // Put in the edit box: the Text setter would choose a row of that text.
                if (newSource && Text.Length == 0 && !string.IsNullOrEmpty(text))
                    SelectedText = text;
            }
            finally
            {
                binding = false;
            }
        }

        /// <summary>
        /// The chosen row; choosing it again shows its text in a box emptied meanwhile (Text = "").
        /// -1 (also a SelectedValue that no row has) chooses no row.
        /// </summary>
        public override int SelectedIndex
        {
            get { return base.SelectedIndex; }
            set
            {
                // Mono's bound list, told of -1, moves its currency to the first row and chooses it.
                if (choosingNone)
                    return;
                if (value >= 0 && value == base.SelectedIndex)
                    base.Text = GetItemText(SelectedItem);
                choosingNone = value < 0;
                try
                {
                    base.SelectedIndex = value;
                }
                finally
                {
                    choosingNone = false;
                }
            }
        }

        /// <summary>The user's pick of the chosen row, too, shows its text in a box emptied meanwhile.</summary>
        protected override void OnSelectionChangeCommitted(EventArgs e)
        {
            if (SelectedIndex >= 0 && Text != GetItemText(SelectedItem))
                base.Text = GetItemText(SelectedItem);
            base.OnSelectionChangeCommitted(e);
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            if (!binding)
                base.OnSelectedIndexChanged(e);
        }

        protected override void OnSelectedValueChanged(EventArgs e)
        {
            if (!binding)
                base.OnSelectedValueChanged(e);
        }

        internal int RowCount
        {
            get { return DataManager == null ? Items.Count : DataManager.Count; }
        }

        internal object RowAt(int row)
        {
            return DataManager == null ? Items[row] : DataManager.List[row];
        }

        /// <summary>A member name as the binding of this source takes it: the table name before the column (whatever table it names) is dropped.</summary>
        private string MemberOf(string member)
        {
            var table = DataSource as DataTable ?? (DataSource as DataView)?.Table;
            int dot = member.IndexOf('.');
            if (table != null && dot > 0)
                return member.Substring(dot + 1);
            return member;
        }

        protected override void OnDataSourceChanged(EventArgs e)
        {
            // The members are set once the list holds the new rows: Mono's ComboBox selects its
            // current row when the display member changes, which fails on the rows of the old source.
            base.OnDataSourceChanged(e);
            if (DataSource != null)
            {
                base.DisplayMember = MemberOf(displayMember);
                base.ValueMember = MemberOf(valueMember);
            }
            BuildColumns();
        }

        /// <summary>Makes one data column and one display column per field of the source.</summary>
        private void BuildColumns()
        {
            Columns.List.Clear();
            var display = Splits[0].DisplayColumns.List;
            display.Clear();
            if (DataManager == null)
                return;
            foreach (PropertyDescriptor property in DataManager.GetItemProperties())
            {
                var column = new C1DataColumn(this, property);
                Columns.List.Add(column);
                display.Add(new C1DisplayColumn(this, column));
            }
        }

        /// <summary>Empties the list: unbinds a bound combo, else removes its items.</summary>
        public void ClearItems()
        {
            if (DataSource != null)
                DataSource = null;
            else
                Items.Clear();
        }

        /// <summary>Leaves no row selected.</summary>
        public void ClearSelected()
        {
            SelectedIndex = -1;
        }

        /// <summary>The first row from <paramref name="start"/> on whose value in the named column begins with the text; -1 if none.</summary>
        public int FindString(string text, int start, string columnName)
        {
            var column = Columns[columnName];
            if (column == null)
                return -1;
            return Find(row => Convert.ToString(column.CellValue(row), CultureInfo.CurrentCulture).StartsWith(text ?? "", StringComparison.CurrentCultureIgnoreCase), start);
        }

        /// <summary>The first row from <paramref name="start"/> on whose value in the column at the index equals the text; -1 if none.</summary>
        public int FindStringExact(string text, int start, int columnIndex)
        {
            var column = Columns[columnIndex];
            return Find(row => string.Equals(Convert.ToString(column.CellValue(row), CultureInfo.CurrentCulture), text ?? "", StringComparison.CurrentCultureIgnoreCase), start);
        }

        private int Find(Predicate<int> matches, int start)
        {
            for (int row = Math.Max(start, 0); row < RowCount; row++)
            {
                if (matches(row))
                    return row;
            }
            return -1;
        }

        protected override void OnDropDown(EventArgs e)
        {
            int width = 0;
            foreach (C1DisplayColumn column in Splits[0].DisplayColumns)
            {
                if (column.Visible)
                    width += column.Width;
            }
            DropDownWidth = Math.Max(Width, width + SystemInformation.VerticalScrollBarWidth);
            base.OnDropDown(e);
        }

        /// <summary>Draws a row: its visible columns side by side in the drop-down, its display text in the box.</summary>
        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index >= 0 && e.Index < RowCount)
            {
                var columns = Splits[0].DisplayColumns;
                bool inList = (e.State & DrawItemState.ComboBoxEdit) == 0 && columns.Count > 0;
                if (!inList)
                {
                    TextRenderer.DrawText(e.Graphics, GetItemText(RowAt(e.Index)), e.Font, e.Bounds, e.ForeColor, TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.NoPrefix);
                }
                else
                {
                    int x = e.Bounds.Left;
                    foreach (C1DisplayColumn column in columns)
                    {
                        if (!column.Visible)
                            continue;
                        var cell = new Rectangle(x, e.Bounds.Top, column.Width, e.Bounds.Height);
                        var text = Convert.ToString(column.DataColumn.CellValue(e.Index), CultureInfo.CurrentCulture);
                        TextRenderer.DrawText(e.Graphics, text, e.Font, cell, e.ForeColor, AlignmentOf(column.Style.HorizontalAlignment) | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
                        x += column.Width;
                    }
                }
            }
            e.DrawFocusRectangle();
            base.OnDrawItem(e);
        }

        private static TextFormatFlags AlignmentOf(AlignHorzEnum alignment)
        {
            switch (alignment)
            {
                case AlignHorzEnum.Center: return TextFormatFlags.HorizontalCenter;
                case AlignHorzEnum.Far: return TextFormatFlags.Right;
                default: return TextFormatFlags.Left;
            }
        }
    }
}
