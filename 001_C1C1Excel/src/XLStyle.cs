using System;
using System.Collections;
using System.Drawing;
using System.Text;

namespace C1.C1Excel
{
	/// <summary>
	/// Role of one of the book's fixed XF records.
	/// </summary>
	internal enum FontElement
	{
		/// <summary>A style XF: the base of the built-in styles.</summary>
		Normal,
		/// <summary>A cell XF linked to the Normal style, taking every attribute from it.</summary>
		Link,
	}
	/// <summary>
	/// Formatting of a cell, row or column: font and number format. Each distinct style is saved
	/// as one XF record.
	/// </summary>
	public class XLStyle
	{
		private C1XLBook	_book;
		private Font		_font;
		private string		_format;
		// XF record data: set when loading, by the built-in constructor and by UpdateBiff.
		private bool		_isStyle;
		private int			_flags;
		private int			_fontIndex;
		private int			_formatId;

		/// <summary>
		/// Initializes a new style for cells of the given book, with the book's default font and
		/// the General number format.
		/// </summary>
		public XLStyle(C1XLBook book)
		{
			_book = book;
		}
		/// <summary>
		/// One of the fixed XF records that every saved book starts with; flags tell which
		/// attributes (0x04 number format, 0x08 font, up to 0x80 protection) the XF sets.
		/// </summary>
		internal XLStyle(C1XLBook book, int font, int formatId, FontElement element, int flags)
		{
			_book = book;
			_fontIndex = font;
			_formatId = formatId;
			_font = ((XLFont)book._fonts[font]).Font;
			_format = (string)book._formats[(short)formatId];
			_isStyle = element == FontElement.Normal;
			_flags = flags;
		}
		/// <summary>
		/// Reads an XF record; the book's fonts and formats are loaded before it.
		/// </summary>
		internal XLStyle(C1XLBook book, BiffReader reader)
		{
			_book = book;
			_fontIndex = reader.ReadUInt16();
			_formatId = reader.ReadUInt16();
			_isStyle = (reader.ReadUInt16() & 4) != 0;
			reader.ReadByte(); // alignment
			reader.ReadByte(); // rotation
			reader.ReadByte(); // indent
			int used = reader.ReadByte() & 0xFC;
			// A style XF marks the attributes it leaves out, a cell XF the ones it sets.
			_flags = _isStyle ? ~used & 0xFC : used;
			_font = ((XLFont)book._fonts[_fontIndex]).Font;
			_format = (string)book._formats[(short)_formatId];
		}
		/// <summary>
		/// Gets or sets the font of the style; the book's default font where none is set.
		/// </summary>
		public Font Font
		{
			get { return _font != null ? _font : _book.DefaultFont; }
			set { _font = value; }
		}
		/// <summary>
		/// Gets or sets the number format, such as "0.00" or "#,##0"; "General" where none is
		/// set.
		/// </summary>
		public string Format
		{
			get { return _format != null && _format.Length > 0 ? _format : "General"; }
			set { _format = value; }
		}
		/// <summary>
		/// Finds or adds this style's font and number format in the book's tables, making it a
		/// cell XF of the Normal style.
		/// </summary>
		internal void UpdateBiff()
		{
			XLFont font = new XLFont(this.Font, Color.Black);
			_fontIndex = _book._fonts.IndexOf(font);
			if (_fontIndex < 0)
				_fontIndex = _book._fonts.Add(font);
			_formatId = -1;
			int nextId = 164;
			foreach (DictionaryEntry e in _book._formats)
			{
				short id = (short)e.Key;
				if (this.Format == (string)e.Value)
					_formatId = id;
				if (id >= nextId)
					nextId = id + 1;
			}
			if (_formatId < 0)
			{
				_formatId = nextId;
				_book._formats[(short)nextId] = this.Format;
			}
			_isStyle = false;
			_flags = 0x04 | 0x08;
		}
		internal void Save(BiffWriter writer)
		{
			writer.Open(BiffCode.XF);
			writer.Write((short)_fontIndex);
			writer.Write((short)_formatId);
			// Locked; a style XF has no parent (0xFFF), a cell XF has the Normal style (0).
			writer.Write(_isStyle ? unchecked((short)0xFFF5) : (short)0x0001);
			writer.Write((byte)0x20); // bottom aligned
			writer.Write((byte)0); // rotation
			writer.Write((byte)0); // indent
			writer.Write((byte)(_isStyle ? ~_flags & 0xFC : _flags));
			writer.Write(0); // borders
			writer.Write(0); // border colours
			writer.Write((short)0x20C0); // no fill, automatic colours
			writer.Close();
		}
		/// <summary>
		/// Two styles are equal when they format cells alike and are of the same XF kind.
		/// </summary>
		public override bool Equals(object obj)
		{
			XLStyle s = obj as XLStyle;
			return s != null && s._isStyle == _isStyle && s.Format == this.Format
				&& new XLFont(s.Font, Color.Black).Equals(new XLFont(this.Font, Color.Black));
		}
		public override int GetHashCode()
		{
			return this.Format.GetHashCode();
		}
		/// <summary>
		/// Replaces a token of a number format where it is not inside double quotes; the
		/// replacement is put in quotes, so that it is shown as it is.
		/// </summary>
		internal static string ReplaceUnquoted(string fmt, string token, string repl)
		{
			StringBuilder sb = new StringBuilder();
			bool quoted = false;
			for (int i = 0; i < fmt.Length; i++)
			{
				if (fmt[i] == '"')
					quoted = !quoted;
				if (!quoted && string.CompareOrdinal(fmt, i, token, 0, token.Length) == 0)
				{
					sb.Append('"').Append(repl).Append('"');
					i += token.Length - 1;
				}
				else
					sb.Append(fmt[i]);
			}
			return sb.ToString();
		}
	}
}
