namespace C1.C1Flash.Base
{
    using System.Collections.Generic;

    /// <summary>
    /// A DefineShape3 tag: the shape's id, its bounds and its styles and edges.
    /// </summary>
    internal class ShapeBuilder : FlashCharacter
    {
        internal ShapeRecordList Records = new ShapeRecordList();
        private ShapeGeometry _geometry;

        internal ShapeBuilder(ShapeGeometry geometry)
        {
            this._geometry = geometry;
        }

        internal override int TagCode
        {
            get
            {
                return 32;
            }
        }

        internal override void WriteBody(BitWriter writer)
        {
            writer.WriteUI16(this.ID);
            this._geometry.Write(writer);
            this.Records.Write(writer);
        }
    }

    /// <summary>
    /// A SWF LINESTYLE: width in twips and colour.
    /// </summary>
    internal class LineStyle
    {
        private int _width;
        private FColor _color;

        internal LineStyle(int width, FColor color)
        {
            this._width = width;
            this._color = color;
        }

        internal void Write(BitWriter writer)
        {
            writer.WriteUI16(this._width);
            this._color.Write(writer);
        }
    }

    /// <summary>
    /// A SHAPEWITHSTYLE: the fill and line styles, then the shape records. Style indexes start
    /// at 1; 0 means none.
    /// </summary>
    internal class ShapeRecordList
    {
        private List<FillStyle> _fillStyles = new List<FillStyle>();
        private List<LineStyle> _lineStyles = new List<LineStyle>();
        private List<ShapeRecord> _records = new List<ShapeRecord>();

        /// <summary>
        /// Adds a fill style and returns its index.
        /// </summary>
        internal int AddFillStyle(FillStyle style)
        {
            this._fillStyles.Add(style);
            return this._fillStyles.Count;
        }

        /// <summary>
        /// Adds a line style and returns its index.
        /// </summary>
        internal int AddLineStyle(int width, FColor color)
        {
            this._lineStyles.Add(new LineStyle(width, color));
            return this._lineStyles.Count;
        }

        /// <summary>
        /// Appends a shape record.
        /// </summary>
        internal void AddRecord(ShapeRecord record)
        {
            this._records.Add(record);
        }

        internal void Write(BitWriter writer)
        {
            int fillBits;
            int lineBits;
            WriteStyles(writer, this._fillStyles, this._lineStyles, out fillBits, out lineBits);
            foreach (ShapeRecord record in this._records)
            {
                record.Write(writer, ref fillBits, ref lineBits);
            }
            writer.Align();
        }

        /// <summary>
        /// Writes a FILLSTYLEARRAY, a LINESTYLEARRAY and the bit counts of the style indexes that
        /// follow in the records.
        /// </summary>
        internal static void WriteStyles(BitWriter writer, List<FillStyle> fillStyles, List<LineStyle> lineStyles, out int fillBits, out int lineBits)
        {
            WriteCount(writer, fillStyles.Count);
            foreach (FillStyle style in fillStyles)
            {
                style.Write(writer);
            }
            WriteCount(writer, lineStyles.Count);
            foreach (LineStyle style in lineStyles)
            {
                style.Write(writer);
            }
            fillBits = BitWriter.UnsignedBits((uint) fillStyles.Count);
            lineBits = BitWriter.UnsignedBits((uint) lineStyles.Count);
            writer.WriteBits(fillBits, 4);
            writer.WriteBits(lineBits, 4);
        }

        private static void WriteCount(BitWriter writer, int count)
        {
            if (count < 0xff)
            {
                writer.WriteUI8(count);
            }
            else
            {
                writer.WriteUI8(0xff);
                writer.WriteUI16(count);
            }
        }
    }
}
