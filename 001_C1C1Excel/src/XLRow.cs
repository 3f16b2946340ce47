using System;
using System.Collections;

namespace C1.C1Excel
{
	/// <summary>
	/// A row of a worksheet: its height, its style and its cells.
	/// </summary>
	public class XLRow
	{
		private int		_height = -1;
		private XLStyle	_style;
		internal int	_ixfe;
		// Cells by column index; null where a column has no cell.
		internal ArrayList _cells;

		internal XLRow()
		{
		}
		/// <summary>
		/// Gets or sets the row's height in twips; -1 for the default height.
		/// </summary>
		public int Height
		{
			get { return _height; }
			set { _height = value; }
		}
		/// <summary>
		/// Gets or sets the row's style; null for the Normal style.
		/// </summary>
		public XLStyle Style
		{
			get { return _style; }
			set { _style = value; }
		}
		/// <summary>
		/// Returns the cell in the given column, creating it where there is none.
		/// </summary>
		internal XLCell GetCell(int col)
		{
			if (_cells == null)
				_cells = new ArrayList();
			while (_cells.Count <= col)
				_cells.Add(null);
			if (_cells[col] == null)
				_cells[col] = new XLCell();
			return (XLCell)_cells[col];
		}
	}
	/// <summary>
	/// The rows of a worksheet.
	/// </summary>
	public class XLRowCollection
	{
		internal ArrayList _items = new ArrayList();

		internal XLRowCollection()
		{
		}
		/// <summary>
		/// Gets the number of rows, up to the last one used.
		/// </summary>
		public int Count
		{
			get { return _items.Count; }
		}
		/// <summary>
		/// Gets the row at the given index, creating it (and the rows before it) where there is
		/// none.
		/// </summary>
		public XLRow this[int index]
		{
			get
			{
				while (_items.Count <= index)
					_items.Add(null);
				if (_items[index] == null)
					_items[index] = new XLRow();
				return (XLRow)_items[index];
			}
		}
	}
}
