using System;
using System.Globalization;
using System.IO;

namespace C1.C1Excel
{
	/// <summary>
	/// A worksheet: its name, visibility, columns, rows and cells. Saved as its own substream
	/// of the Workbook stream, which the book's sheet catalog (BOUNDSHEET) points at.
	/// </summary>
	public class XLSheet
	{
		// Column width of a styled column that has no width of its own, in 1/256 of a character.
		private const int DEFAULTCOLWIDTH = 2340;

		private C1XLBook			_book;
		private string				_name;
		private int					_hidden;
		private int					_type;
		private long				_position;
		private XLColumnCollection	_columns;
		private XLRowCollection		_rows = new XLRowCollection();

		internal XLSheet(C1XLBook book, string name)
		{
			_book = book;
			_name = name;
			_columns = new XLColumnCollection(book);
		}
		/// <summary>
		/// Reads a sheet's catalog entry (BOUNDSHEET record); the sheet's data is read by Load.
		/// </summary>
		internal XLSheet(C1XLBook book, BiffReader reader)
		{
			_book = book;
			_columns = new XLColumnCollection(book);
			_position = reader.ReadInt32();
			_hidden = reader.ReadByte() & 3;
			_type = reader.ReadByte();
			_name = reader.ReadString(true);
		}
		/// <summary>
		/// Gets or sets the sheet's name, shown on its tab.
		/// </summary>
		public string Name
		{
			get { return _name; }
			set { _name = value; }
		}
		/// <summary>
		/// Gets or sets whether the sheet's tab is shown.
		/// </summary>
		public bool Visible
		{
			get { return _hidden == 0; }
			set { _hidden = value ? 0 : 1; }
		}
		internal bool IsWorkSheet
		{
			get { return _type == 0; }
		}
		/// <summary>
		/// Gets the sheet's columns.
		/// </summary>
		public XLColumnCollection Columns
		{
			get { return _columns; }
		}
		/// <summary>
		/// Gets the sheet's rows.
		/// </summary>
		public XLRowCollection Rows
		{
			get { return _rows; }
		}
		/// <summary>
		/// Gets the cell at the given row and column, creating it where there is none.
		/// </summary>
		public XLCell this[int rowIndex, int colIndex]
		{
			get { return _rows[rowIndex].GetCell(colIndex); }
		}
		internal void SaveCatalog(BiffWriter writer)
		{
			writer.Open(BiffCode.BOUNDSHEET);
			writer.Write((int)_position);
			writer.Write((byte)_hidden);
			writer.Write((byte)_type);
			writer.Write(_name, true);
			writer.Close();
		}
		/// <summary>
		/// Reads the sheet's substream, which starts where the catalog entry points.
		/// </summary>
		internal void Load(Stream stream)
		{
			stream.Position = _position;
			BiffReader reader = new BiffReader(stream);
			reader.Read();
			while (true)
			{
				reader.Read();
				int row, col, count;
				switch (reader.Code)
				{
					case BiffCode.EOF:
						return;
					case BiffCode.BOF:
						// An embedded substream (a chart) is skipped up to its own EOF.
						while (reader.Code != BiffCode.EOF)
							reader.Read();
						break;
					case BiffCode.COLINFO:
						int first = reader.ReadUInt16();
						int last = reader.ReadUInt16();
						int width = reader.ReadUInt16();
						XLStyle colStyle = this.GetStyle(reader.ReadUInt16());
						for (col = first; col <= last; col++)
						{
							_columns[col]._width = width;
							_columns[col].Style = colStyle;
						}
						break;
					case BiffCode.ROW:
						XLRow xlRow = _rows[reader.ReadUInt16()];
						reader.ReadUInt16(); // first column
						reader.ReadUInt16(); // last column + 1
						int height = reader.ReadUInt16() & 0x7FFF;
						reader.ReadInt32();
						int flags = reader.ReadUInt16();
						int ixfe = reader.ReadUInt16() & 0xFFF;
						if ((flags & 0x40) != 0)
							xlRow.Height = height;
						if ((flags & 0x80) != 0)
							xlRow.Style = this.GetStyle(ixfe);
						break;
					case BiffCode.LABELSST:
						row = reader.ReadUInt16();
						col = reader.ReadUInt16();
						this.SetCell(row, col, reader.ReadUInt16(), _book._sst[reader.ReadInt32()]);
						break;
					case BiffCode.NUMBER:
						row = reader.ReadUInt16();
						col = reader.ReadUInt16();
						this.SetCell(row, col, reader.ReadUInt16(), reader.ReadDouble());
						break;
					case BiffCode.RK:
						row = reader.ReadUInt16();
						col = reader.ReadUInt16();
						this.SetCell(row, col, reader.ReadUInt16(), DecodeRK(reader.ReadInt32()));
						break;
					case BiffCode.MULRK:
						row = reader.ReadUInt16();
						col = reader.ReadUInt16();
						count = (reader.Length - 6) / 6;
						for (int i = 0; i < count; i++)
							this.SetCell(row, col + i, reader.ReadUInt16(), DecodeRK(reader.ReadInt32()));
						break;
					case BiffCode.BLANK:
						row = reader.ReadUInt16();
						col = reader.ReadUInt16();
						this.SetCell(row, col, reader.ReadUInt16(), null);
						break;
					case BiffCode.MULBLANK:
						row = reader.ReadUInt16();
						col = reader.ReadUInt16();
						count = (reader.Length - 6) / 2;
						for (int i = 0; i < count; i++)
							this.SetCell(row, col + i, reader.ReadUInt16(), null);
						break;
				}
			}
		}
		private void SetCell(int row, int col, int ixfe, object value)
		{
			XLCell cell = this[row, col];
			cell.Value = value;
			cell.Style = this.GetStyle(ixfe);
		}
		// XF 0, the Normal style, is what a cell without a style is saved with.
		private XLStyle GetStyle(int ixfe)
		{
			return ixfe == 0 ? null : (XLStyle)_book._styles[ixfe];
		}
		/// <summary>
		/// A number packed in 30 bits: an integer, or the top bits of a double; either may be
		/// a hundredth of the value.
		/// </summary>
		private static double DecodeRK(int rk)
		{
			double value = (rk & 2) != 0 ? (double)(rk >> 2) : BitConverter.Int64BitsToDouble((long)(rk & ~3) << 32);
			return (rk & 1) != 0 ? value / 100 : value;
		}
		/// <summary>
		/// Writes the sheet's substream and remembers where it starts, for the catalog.
		/// </summary>
		internal void Save(Stream stream)
		{
			_position = stream.Position;
			BiffWriter writer = new BiffWriter(stream);
			new BiffRecordBOF(StreamType.WORKSHEET).Save(writer);

			int firstRow = 0, lastRow = -1, firstCol = int.MaxValue, lastCol = -1;
			for (int r = 0; r < _rows.Count; r++)
			{
				XLRow row = (XLRow)_rows._items[r];
				if (row == null || row._cells == null)
					continue;
				for (int c = 0; c < row._cells.Count; c++)
				{
					if (IsSaved((XLCell)row._cells[c]))
					{
						if (lastRow < 0)
							firstRow = r;
						lastRow = r;
						firstCol = Math.Min(firstCol, c);
						lastCol = Math.Max(lastCol, c);
					}
				}
			}
			writer.Open(BiffCode.DIMENSIONS);
			writer.Write(firstRow);
			writer.Write(lastRow + 1);
			writer.Write((short)(lastCol < 0 ? 0 : firstCol));
			writer.Write((short)(lastCol + 1));
			writer.Write((short)0);
			writer.Close();

			for (int c = 0; c < _columns.Count; c++)
			{
				XLColumn column = (XLColumn)_columns._items[c];
				if (column == null || (column._width < 0 && column.Style == null))
					continue;
				writer.Open(BiffCode.COLINFO);
				writer.Write((short)c);
				writer.Write((short)c);
				writer.Write((short)(column._width < 0 ? DEFAULTCOLWIDTH : column._width));
				writer.Write((short)column._ixfe);
				writer.Write((short)0);
				writer.Write((short)0);
				writer.Close();
			}

			// Rows go in blocks of 32: the ROW records of a block, then its cells.
			for (int block = 0; block < _rows.Count; block += 32)
			{
				int end = Math.Min(block + 32, _rows.Count);
				for (int r = block; r < end; r++)
					this.SaveRow(writer, r);
				for (int r = block; r < end; r++)
				{
					XLRow row = (XLRow)_rows._items[r];
					if (row == null || row._cells == null)
						continue;
					for (int c = 0; c < row._cells.Count; c++)
						this.SaveCell(writer, r, c, (XLCell)row._cells[c]);
				}
			}

			writer.Open(BiffCode.WINDOW2);
			bool selected = _book.Sheets.IndexOf(this) == _book.Sheets.SelectedIndex;
			// Grid lines, headers, zeros, outline symbols shown; the selected sheet is shown.
			writer.Write((short)(selected ? 0x06B6 : 0x00B6));
			writer.Write((short)0); // top row
			writer.Write((short)0); // left column
			writer.Write(64); // grid line colour: automatic
			writer.Write((short)0);
			writer.Write((short)0);
			writer.Write(0);
			writer.Close();

			writer.Open(BiffCode.EOF);
			writer.Close();
		}
		// A cell is saved when it has a value or a style.
		private static bool IsSaved(XLCell cell)
		{
			return cell != null && (cell.Style != null || (cell.Value != null && !"".Equals(cell.Value)));
		}
		private void SaveRow(BiffWriter writer, int r)
		{
			XLRow row = (XLRow)_rows._items[r];
			if (row == null)
				return;
			int first = -1, last = -1;
			if (row._cells != null)
			{
				for (int c = 0; c < row._cells.Count; c++)
				{
					if (IsSaved((XLCell)row._cells[c]))
					{
						if (first < 0)
							first = c;
						last = c;
					}
				}
			}
			if (first < 0 && row.Height < 0 && row.Style == null)
				return;
			writer.Open(BiffCode.ROW);
			writer.Write((short)r);
			writer.Write((short)(first < 0 ? 0 : first));
			writer.Write((short)(last + 1));
			writer.Write((short)(row.Height < 0 ? 255 : row.Height));
			writer.Write(0);
			// 0x40: the height is set; 0x80: the row has a style.
			writer.Write((short)(0x100 | (row.Height < 0 ? 0 : 0x40) | (row.Style == null ? 0 : 0x80)));
			writer.Write((short)row._ixfe);
			writer.Close();
		}
		private void SaveCell(BiffWriter writer, int r, int c, XLCell cell)
		{
			if (!IsSaved(cell))
				return;
			object value = cell.Value;
			if (value is string && ((string)value).Length > 0)
				writer.Open(BiffCode.LABELSST);
			else if (value == null || value is string)
				writer.Open(BiffCode.BLANK);
			else
				writer.Open(BiffCode.NUMBER);
			writer.Write((short)r);
			writer.Write((short)c);
			writer.Write((short)cell._ixfe);
			if (value is string && ((string)value).Length > 0)
				writer.Write(_book._sst.IndexOf((string)value));
			else if (value is DateTime)
				writer.Write(((DateTime)value).ToOADate());
			else if (value != null && !(value is string))
				writer.Write(Convert.ToDouble(value, CultureInfo.InvariantCulture));
			writer.Close();
		}
	}
}
