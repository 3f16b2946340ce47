// Stand-in for ComponentOne's C1TrueDBGrid library, which cannot be had here: the column,
// split, row and style objects through which the program reads and lays out a grid or a
// drop-down. They are views over the columns and rows of the Windows Forms DataGridView
// that each grid is built on (see Grid.cs). Only the members that the program calls are here.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using C1.Win.C1TrueDBGrid.BaseGrid;

namespace C1.Win.C1TrueDBGrid
{
    /// <summary>Horizontal alignment of cells or headings.</summary>
    public enum AlignHorzEnum
    {
        General = 0,
        Near = 1,
        Center = 2,
        Far = 3,
        Justify = 4,
        Left = Near
    }

    /// <summary>How the current cell or row is marked.</summary>
    public enum MarqueeEnum
    {
        DottedCellBorder = 0,
        SolidCellBorder = 1,
        HighlightCell = 2,
        HighlightRow = 3,
        HighlightRowRaiseCell = 4,
        NoMarquee = 5,
        FloatingEditor = 6,
        DottedRowBorder = 7
    }

    /// <summary>The look of a column's cells, its heading or a tip; it writes through to the cell style it stands for.</summary>
    public class Style
    {
        private readonly DataGridViewCellStyle cellStyle;
        private AlignHorzEnum horizontalAlignment = AlignHorzEnum.General;

        internal Style(DataGridViewCellStyle cellStyle)
        {
            this.cellStyle = cellStyle;
        }

        public AlignHorzEnum HorizontalAlignment
        {
            get { return horizontalAlignment; }
            set
            {
                horizontalAlignment = value;
                switch (value)
                {
                    case AlignHorzEnum.Near: cellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft; break;
                    case AlignHorzEnum.Center: cellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter; break;
                    case AlignHorzEnum.Far: cellStyle.Alignment = DataGridViewContentAlignment.MiddleRight; break;
                    default: cellStyle.Alignment = DataGridViewContentAlignment.NotSet; break;
                }
            }
        }
    }

    /// <summary>Whether a column shows its values translated (through its drop-down).</summary>
    public class ValueItems
    {
        internal ValueItems()
        {
        }

        public bool Translate { get; set; }
    }

    /// <summary>A data column of a grid or drop-down: one field of its source.</summary>
    public class C1DataColumn
    {
        private C1TrueDBDropdown dropDown;

        internal C1DataColumn(GridBase grid, DataGridViewColumn column)
        {
            Grid = grid;
            GridColumn = column;
            Display = new C1DisplayColumn(this);
        }

        internal GridBase Grid { get; }

        internal DataGridViewColumn GridColumn { get; }

        internal C1DisplayColumn Display { get; }

        public string Caption
        {
            get { return GridColumn.HeaderText; }
            set { GridColumn.HeaderText = value; }
        }

        /// <summary>The field of the source that the column shows.</summary>
        public string DataField
        {
            get { return string.IsNullOrEmpty(GridColumn.DataPropertyName) ? GridColumn.Name : GridColumn.DataPropertyName; }
        }

        /// <summary>The drop-down that lists the values the user may pick for this column.</summary>
        public C1TrueDBDropdown DropDown
        {
            get { return dropDown; }
            set { dropDown = value; Grid.Invalidate(); }
        }

        public ValueItems ValueItems { get; } = new ValueItems();

        /// <summary>The text the user typed to filter the rows by this column; "" shows all rows.</summary>
        public string FilterText
        {
            get { return filterText; }
            set { filterText = value ?? ""; Grid.ApplyFilter(); }
        }

        private string filterText = "";

        /// <summary>The text in this column's footer.</summary>
        public string FooterText
        {
            get { return footerText; }
            set { footerText = value ?? ""; Grid.Invalidate(); }
        }

        private string footerText = "";

        /// <summary>The value in the given row.</summary>
        public object CellValue(int row)
        {
            return Grid.Rows[row].Cells[GridColumn.Index].Value;
        }

        /// <summary>The text the grid shows in the given row (translated through the drop-down where it is on).</summary>
        public string CellText(int row)
        {
            return Convert.ToString(Grid.Rows[row].Cells[GridColumn.Index].FormattedValue, CultureInfo.CurrentCulture);
        }

        /// <summary>The value in the current row. Text given to a numeric column is read as a number the way
        /// it is shown ("$1,080.00", "(3.50)"); empty text clears the value.</summary>
        public object Value
        {
            get { return CurrentCell().Value; }
            set { CurrentCell().Value = ValueOf(value); }
        }

        private object ValueOf(object value)
        {
            var text = value as string;
            var type = Nullable.GetUnderlyingType(GridColumn.ValueType ?? typeof(object)) ?? GridColumn.ValueType;
            if (text == null || type == null || !(type.IsPrimitive || type == typeof(decimal)) || type == typeof(bool) || type == typeof(char))
                return value;
            if (text.Trim().Length == 0)
                return DBNull.Value;
            return Convert.ChangeType(decimal.Parse(text, NumberStyles.Any, CultureInfo.CurrentCulture), type, CultureInfo.CurrentCulture);
        }

        /// <summary>The text shown in the current row.</summary>
        public string Text
        {
            get { return Convert.ToString(CurrentCell().FormattedValue, CultureInfo.CurrentCulture); }
        }

        private DataGridViewCell CurrentCell()
        {
            int row = Grid.CurrentCell == null ? 0 : Grid.CurrentCell.RowIndex;
            return Grid.Rows[row].Cells[GridColumn.Index];
        }

        /// <summary>Whether the cell value is to be shown as the drop-down's list text.</summary>
        internal bool Translates
        {
            get { return dropDown != null && (ValueItems.Translate || dropDown.ValueTranslate); }
        }
    }

    /// <summary>How a data column shows in a split.</summary>
    public class C1DisplayColumn
    {
        internal C1DisplayColumn(C1DataColumn dataColumn)
        {
            DataColumn = dataColumn;
            Style = new Style(dataColumn.GridColumn.DefaultCellStyle);
            HeadingStyle = new Style(dataColumn.GridColumn.HeaderCell.Style);
        }

        public C1DataColumn DataColumn { get; }

        public Style Style { get; }

        public Style HeadingStyle { get; }

        /// <summary>The column's heading.</summary>
        public string Name
        {
            get { return DataColumn.GridColumn.HeaderText; }
        }

        public bool Locked
        {
            get { return DataColumn.GridColumn.ReadOnly; }
            set { DataColumn.GridColumn.ReadOnly = value; }
        }

        public bool Visible
        {
            get { return DataColumn.GridColumn.Visible; }
            set { DataColumn.GridColumn.Visible = value; }
        }

        public int Width
        {
            get { return DataColumn.GridColumn.Width; }
            set { DataColumn.GridColumn.Width = value; }
        }

        /// <summary>Fits the width to the heading and the cells.</summary>
        public void AutoSize()
        {
            DataColumn.Grid.AutoResizeColumn(DataColumn.GridColumn.Index, DataGridViewAutoSizeColumnMode.AllCells);
        }
    }

    /// <summary>The data columns of a grid, in the order of the source's fields.</summary>
    public class C1DataColumnCollection : IEnumerable
    {
        private readonly GridBase grid;

        internal C1DataColumnCollection(GridBase grid)
        {
            this.grid = grid;
        }

        public int Count
        {
            get { return grid.DataColumns().Count; }
        }

        public C1DataColumn this[int index]
        {
            get { return grid.DataColumns()[index]; }
        }

        /// <summary>The column of the named field (or caption); Nothing if there is none.</summary>
        public C1DataColumn this[string name]
        {
            get
            {
                var columns = grid.DataColumns();
                return columns.FirstOrDefault(c => string.Equals(c.DataField, name, StringComparison.OrdinalIgnoreCase))
                    ?? columns.FirstOrDefault(c => string.Equals(c.Caption, name, StringComparison.OrdinalIgnoreCase));
            }
        }

        public IEnumerator GetEnumerator()
        {
            return grid.DataColumns().GetEnumerator();
        }
    }

    /// <summary>The display columns of a split, in the order they show.</summary>
    public class C1DisplayColumnCollection : IEnumerable
    {
        private readonly GridBase grid;

        internal C1DisplayColumnCollection(GridBase grid)
        {
            this.grid = grid;
        }

        private List<C1DisplayColumn> Shown()
        {
            return grid.DataColumns().OrderBy(c => c.GridColumn.DisplayIndex).Select(c => c.Display).ToList();
        }

        public int Count
        {
            get { return grid.DataColumns().Count; }
        }

        public C1DisplayColumn this[int index]
        {
            get { return Shown()[index]; }
        }

        public C1DisplayColumn this[string name]
        {
            get
            {
                var column = new C1DataColumnCollection(grid)[name];
                return column == null ? null : column.Display;
            }
        }

        public IEnumerator GetEnumerator()
        {
            return Shown().GetEnumerator();
        }
    }

    /// <summary>The rows a split shows.</summary>
    public class RowCollection : IEnumerable
    {
        private readonly GridBase grid;

        internal RowCollection(GridBase grid)
        {
            this.grid = grid;
        }

        /// <summary>The number of data rows (the row for a new record left out).</summary>
        public int Count
        {
            get { return grid.DataRowCount; }
        }

        public ViewRow this[int index]
        {
            get
            {
                if (index < 0 || index >= Count)
                    throw new ArgumentOutOfRangeException(nameof(index));
                return new ViewRow(grid.Rows[index]);
            }
        }

        public IEnumerator GetEnumerator()
        {
            for (int row = 0; row < Count; row++)
                yield return this[row];
        }
    }

    /// <summary>A view of the grid's columns and rows (a grid has one).</summary>
    public class C1Split
    {
        internal C1Split(GridBase grid)
        {
            DisplayColumns = new C1DisplayColumnCollection(grid);
            Rows = new RowCollection(grid);
        }

        public C1DisplayColumnCollection DisplayColumns { get; }

        public RowCollection Rows { get; }
    }

    /// <summary>The splits of a grid.</summary>
    public class SplitCollection
    {
        private readonly C1Split[] splits;

        internal SplitCollection(GridBase grid)
        {
            splits = new[] { new C1Split(grid) };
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

    /// <summary>The selected rows of a grid, as row indexes in ascending order.</summary>
    public class SelectedRowCollection : IEnumerable
    {
        private readonly List<int> rows;

        internal SelectedRowCollection(IEnumerable<int> rows)
        {
            this.rows = rows.OrderBy(r => r).ToList();
        }

        public int Count
        {
            get { return rows.Count; }
        }

        public int this[int index]
        {
            get { return rows[index]; }
        }

        public IEnumerator GetEnumerator()
        {
            return rows.GetEnumerator();
        }
    }

    /// <summary>Arguments of the events about one column.</summary>
    public class ColEventArgs : EventArgs
    {
        public ColEventArgs(C1DisplayColumn column)
        {
            Column = column;
        }

        public C1DisplayColumn Column { get; }
    }

    /// <summary>Arguments of <see cref="C1TrueDBGrid.RowColChange"/>: where the current cell was before.</summary>
    public class RowColChangeEventArgs : EventArgs
    {
        public RowColChangeEventArgs(int lastRow, int lastCol)
        {
            LastRow = lastRow;
            LastCol = lastCol;
        }

        public int LastRow { get; }

        public int LastCol { get; }
    }

    /// <summary>Arguments of <see cref="C1TrueDBGrid.FetchCellTips"/>: the cell under the mouse and the tip to show for it.</summary>
    public class FetchCellTipsEventArgs : EventArgs
    {
        public FetchCellTipsEventArgs(int row, C1DisplayColumn column, string cellTip)
        {
            Row = row;
            Column = column;
            CellTip = cellTip;
        }

        public int Row { get; }

        public C1DisplayColumn Column { get; }

        public string CellTip { get; set; }

        public Style TipStyle { get; } = new Style(new DataGridViewCellStyle());
    }

    public delegate void ColEventHandler(object sender, ColEventArgs e);

    public delegate void RowColChangeEventHandler(object sender, RowColChangeEventArgs e);

    public delegate void FetchCellTipsEventHandler(object sender, FetchCellTipsEventArgs e);
}

namespace C1.Win.C1TrueDBGrid.BaseGrid
{
    /// <summary>A row of a split.</summary>
    public class ViewRow
    {
        internal ViewRow(DataGridViewRow row)
        {
            Row = row;
        }

        internal DataGridViewRow Row { get; }
    }
}
