using System;
using System.Collections;

namespace C1.C1Excel
{
	/// <summary>
	/// The worksheets of a workbook, in tab order.
	/// </summary>
	public class XLSheetCollection : IEnumerable
	{
		private C1XLBook	_book;
		private ArrayList	_list = new ArrayList();
		private int			_selectedIndex;

		internal XLSheetCollection(C1XLBook book)
		{
			_book = book;
		}
		/// <summary>
		/// Gets the number of sheets.
		/// </summary>
		public int Count
		{
			get { return _list.Count; }
		}
		/// <summary>
		/// Gets the sheet at the given index.
		/// </summary>
		public XLSheet this[int index]
		{
			get { return (XLSheet)_list[index]; }
		}
		/// <summary>
		/// Gets or sets the index of the selected sheet, the one shown when the book is opened.
		/// </summary>
		public int SelectedIndex
		{
			get { return _selectedIndex; }
			set { _selectedIndex = value; }
		}
		/// <summary>
		/// Adds an empty sheet named "SheetN" with the first N that no sheet has.
		/// </summary>
		public XLSheet Add()
		{
			string name;
			int n = _list.Count + 1;
			while (this.IndexOf(name = "Sheet" + n) >= 0)
				n++;
			return this.Add(new XLSheet(_book, name));
		}
		internal XLSheet Add(XLSheet sheet)
		{
			_list.Add(sheet);
			return sheet;
		}
		internal int IndexOf(XLSheet sheet)
		{
			return _list.IndexOf(sheet);
		}
		private int IndexOf(string name)
		{
			for (int i = 0; i < _list.Count; i++)
			{
				if (string.Compare(this[i].Name, name, StringComparison.OrdinalIgnoreCase) == 0)
					return i;
			}
			return -1;
		}
		public IEnumerator GetEnumerator()
		{
			return _list.GetEnumerator();
		}
	}
}
