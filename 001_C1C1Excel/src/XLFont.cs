using System;
using System.Drawing;

namespace C1.C1Excel
{
	/// <summary>
	/// A font of the workbook's font table (FONT record).
	/// </summary>
	internal class XLFont
	{
		// Colours 8 to 15 of the default palette; any other colour is written as automatic.
		private static readonly Color[] _palette = new Color[]
		{
			Color.Black, Color.White, Color.Red, Color.Lime, Color.Blue, Color.Yellow, Color.Magenta, Color.Cyan
		};
		private const int AUTOMATIC = 0x7FFF;

		private Font	_font;
		private Color	_color;

		internal XLFont(Font font, Color color)
		{
			_font = font;
			_color = color;
		}
		internal XLFont(BiffReader reader)
		{
			float size = reader.ReadUInt16() / 20f;
			int flags = reader.ReadUInt16();
			int color = reader.ReadUInt16();
			int weight = reader.ReadUInt16();
			reader.ReadUInt16(); // superscript, subscript
			int underline = reader.ReadByte();
			reader.ReadByte(); // family
			reader.ReadByte(); // character set
			reader.ReadByte();
			string name = reader.ReadString(true);

			FontStyle style = FontStyle.Regular;
			if (weight >= 700)
				style |= FontStyle.Bold;
			if ((flags & 2) != 0)
				style |= FontStyle.Italic;
			if ((flags & 8) != 0)
				style |= FontStyle.Strikeout;
			if (underline != 0)
				style |= FontStyle.Underline;
			_font = new Font(name, size, style);
			_color = color >= 8 && color < 8 + _palette.Length ? _palette[color - 8] : Color.Black;
		}
		internal Font Font
		{
			get { return _font; }
		}
		/// <summary>
		/// The name the font was asked for; where that font is not installed, Font.Name tells
		/// the one that stands in for it.
		/// </summary>
		internal static string GetName(Font font)
		{
			return font.OriginalFontName != null ? font.OriginalFontName : font.Name;
		}
		internal void Save(BiffWriter writer)
		{
			int color = -1;
			for (int i = 0; i < _palette.Length; i++)
			{
				if (_palette[i].ToArgb() == _color.ToArgb())
					color = i;
			}
			writer.Open(BiffCode.FONT);
			writer.Write((short)Math.Round(_font.SizeInPoints * 20));
			writer.Write((short)((_font.Italic ? 2 : 0) | (_font.Strikeout ? 8 : 0)));
			writer.Write((short)(color > 0 ? 8 + color : AUTOMATIC));
			writer.Write((short)(_font.Bold ? 700 : 400));
			writer.Write((short)0);
			writer.Write((byte)(_font.Underline ? 1 : 0));
			writer.Write((byte)0);
			writer.Write((byte)0);
			writer.Write((byte)0);
			writer.Write(GetName(_font), true);
			writer.Close();
		}
		public override bool Equals(object obj)
		{
			XLFont f = obj as XLFont;
			return f != null && GetName(f._font) == GetName(_font) && f._font.SizeInPoints == _font.SizeInPoints
				&& f._font.Style == _font.Style && f._color.ToArgb() == _color.ToArgb();
		}
		public override int GetHashCode()
		{
			return GetName(_font).GetHashCode() ^ _font.Style.GetHashCode();
		}
	}
}
