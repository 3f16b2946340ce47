using System;
using System.Collections;

namespace C1.C1Excel
{
	/// <summary>
	/// A column of a worksheet: its width and its style.
	/// </summary>
	public class XLColumn
	{
		private C1XLBook	_book;
		// Width as the file holds it, in 1/256 of the default font's character width; -1 where
		// none is set.
		internal int		_width = -1;
		private XLStyle		_style;
		internal int		_ixfe;

		internal XLColumn(C1XLBook book)
		{
			_book = book;
		}
		/// <summary>
		/// Gets or sets the column's width in twips, at the book's current default font; -1 for
		/// the default width.
		/// </summary>
		public int Width
		{
			get { return _width < 0 ? -1 : (_width * _book.TwipsPerChar + 128) / 256; }
			set { _width = value < 0 ? -1 : (value * 256 + _book.TwipsPerChar / 2) / _book.TwipsPerChar; }
		}
		/// <summary>
		/// Gets or sets the column's style; null for the Normal style.
		/// </summary>
		public XLStyle Style
		{
			get { return _style; }
			set { _style = value; }
		}
	}
	/// <summary>
	/// The columns of a worksheet.
	/// </summary>
	public class XLColumnCollection
	{
		private C1XLBook	_book;
		internal ArrayList	_items = new ArrayList();

		internal XLColumnCollection(C1XLBook book)
		{
			_book = book;
		}
		/// <summary>
		/// Gets the number of columns, up to the last one used.
		/// </summary>
		public int Count
		{
			get { return _items.Count; }
		}
		/// <summary>
		/// Gets the column at the given index, creating it (and the columns before it) where
		/// there is none.
		/// </summary>
		public XLColumn this[int index]
		{
			get
			{
				while (_items.Count <= index)
					_items.Add(null);
				if (_items[index] == null)
					_items[index] = new XLColumn(_book);
				return (XLColumn)_items[index];
			}
		}
	}
}
