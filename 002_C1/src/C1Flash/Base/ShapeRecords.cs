namespace C1.C1Flash.Base
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// A SHAPERECORD. fillBits and lineBits are the widths of style indexes at this point; a
    /// record that brings new styles changes them for the records after it.
    /// </summary>
    internal abstract class ShapeRecord
    {
        internal abstract void Write(BitWriter writer, ref int fillBits, ref int lineBits);
    }

    /// <summary>
    /// Moves the pen to (moveX, moveY), relative to the shape's origin, and picks the fill and
    /// line styles of the edges that follow. Only the parts whose flag is set are written.
    /// </summary>
    internal class StyleChangeRecord : ShapeRecord
    {
        private bool _newStyles;
        private bool _hasLineStyle;
        private bool _hasFillStyle0;
        private bool _hasFillStyle1;
        private bool _moveTo;
        private int _moveX;
        private int _moveY;
        private uint _fillStyle0;
        private uint _fillStyle1;
        private uint _lineStyle;
        private List<FillStyle> _fillStyles;
        private List<LineStyle> _lineStyles;

        internal StyleChangeRecord(bool newStyles, bool hasLineStyle, bool hasFillStyle0, bool hasFillStyle1, bool moveTo, int moveX, int moveY, uint fillStyle0, uint fillStyle1, uint lineStyle, List<FillStyle> fillStyles, List<LineStyle> lineStyles)
        {
            this._newStyles = newStyles;
            this._hasLineStyle = hasLineStyle;
            this._hasFillStyle0 = hasFillStyle0;
            this._hasFillStyle1 = hasFillStyle1;
            this._moveTo = moveTo;
            this._moveX = moveX;
            this._moveY = moveY;
            this._fillStyle0 = fillStyle0;
            this._fillStyle1 = fillStyle1;
            this._lineStyle = lineStyle;
            this._fillStyles = fillStyles;
            this._lineStyles = lineStyles;
        }

        internal override void Write(BitWriter writer, ref int fillBits, ref int lineBits)
        {
            writer.WriteBit(false);
            writer.WriteBit(this._newStyles);
            writer.WriteBit(this._hasLineStyle);
            writer.WriteBit(this._hasFillStyle1);
            writer.WriteBit(this._hasFillStyle0);
            writer.WriteBit(this._moveTo);
            if (this._moveTo)
            {
                int bits = BitWriter.SignedBits(this._moveX, this._moveY);
                writer.WriteBits(bits, 5);
                writer.WriteBits(this._moveX, bits);
                writer.WriteBits(this._moveY, bits);
            }
            if (this._hasFillStyle0)
            {
                writer.WriteBits(this._fillStyle0, fillBits);
            }
            if (this._hasFillStyle1)
            {
                writer.WriteBits(this._fillStyle1, fillBits);
            }
            if (this._hasLineStyle)
            {
                writer.WriteBits(this._lineStyle, lineBits);
            }
            if (this._newStyles)
            {
                ShapeRecordList.WriteStyles(writer, this._fillStyles, this._lineStyles, out fillBits, out lineBits);
            }
        }
    }

    /// <summary>
    /// A quadratic Bezier edge: control point relative to the pen, anchor relative to the control
    /// point.
    /// </summary>
    internal class CurveRecord : ShapeRecord
    {
        private int _controlDeltaX;
        private int _controlDeltaY;
        private int _anchorDeltaX;
        private int _anchorDeltaY;

        internal CurveRecord(int controlDeltaX, int controlDeltaY, int anchorDeltaX, int anchorDeltaY)
        {
            this._controlDeltaX = controlDeltaX;
            this._controlDeltaY = controlDeltaY;
            this._anchorDeltaX = anchorDeltaX;
            this._anchorDeltaY = anchorDeltaY;
        }

        internal override void Write(BitWriter writer, ref int fillBits, ref int lineBits)
        {
            WriteCurve(writer, this._controlDeltaX, this._controlDeltaY, this._anchorDeltaX, this._anchorDeltaY);
        }

        /// <summary>
        /// An edge's deltas hold at most 17 bits; a longer curve is split in two halves at its
        /// middle (de Casteljau), which draw the same curve.
        /// </summary>
        private static void WriteCurve(BitWriter writer, int controlDeltaX, int controlDeltaY, int anchorDeltaX, int anchorDeltaY)
        {
            int bits = Math.Max(2, BitWriter.SignedBits(controlDeltaX, controlDeltaY, anchorDeltaX, anchorDeltaY));
            if (bits > 17)
            {
                long endX = (long) controlDeltaX + anchorDeltaX;
                long endY = (long) controlDeltaY + anchorDeltaY;
                int firstControlX = controlDeltaX / 2;
                int firstControlY = controlDeltaY / 2;
                int middleX = (int) (((2L * controlDeltaX) + endX) / 4);
                int middleY = (int) (((2L * controlDeltaY) + endY) / 4);
                int secondControlX = (int) ((controlDeltaX + endX) / 2);
                int secondControlY = (int) ((controlDeltaY + endY) / 2);
                WriteCurve(writer, firstControlX, firstControlY, middleX - firstControlX, middleY - firstControlY);
                WriteCurve(writer, secondControlX - middleX, secondControlY - middleY, (int) (endX - secondControlX), (int) (endY - secondControlY));
                return;
            }
            writer.WriteBit(true);
            writer.WriteBit(false);
            writer.WriteBits(bits - 2, 4);
            writer.WriteBits(controlDeltaX, bits);
            writer.WriteBits(controlDeltaY, bits);
            writer.WriteBits(anchorDeltaX, bits);
            writer.WriteBits(anchorDeltaY, bits);
        }
    }

    /// <summary>
    /// A straight edge from the pen by (deltaX, deltaY).
    /// </summary>
    internal class LineRecord : ShapeRecord
    {
        private int _deltaX;
        private int _deltaY;

        internal LineRecord(int deltaX, int deltaY)
        {
            this._deltaX = deltaX;
            this._deltaY = deltaY;
        }

        internal override void Write(BitWriter writer, ref int fillBits, ref int lineBits)
        {
            WriteLine(writer, this._deltaX, this._deltaY);
        }

        /// <summary>
        /// Written as a general line; one longer than 17 bits allow goes out as two halves.
        /// </summary>
        private static void WriteLine(BitWriter writer, int deltaX, int deltaY)
        {
            int bits = Math.Max(2, BitWriter.SignedBits(deltaX, deltaY));
            if (bits > 17)
            {
                WriteLine(writer, deltaX / 2, deltaY / 2);
                WriteLine(writer, deltaX - (deltaX / 2), deltaY - (deltaY / 2));
                return;
            }
            writer.WriteBit(true);
            writer.WriteBit(true);
            writer.WriteBits(bits - 2, 4);
            writer.WriteBit(true);
            writer.WriteBits(deltaX, bits);
            writer.WriteBits(deltaY, bits);
        }
    }

    internal class EndShapeRecord : ShapeRecord
    {
        internal override void Write(BitWriter writer, ref int fillBits, ref int lineBits)
        {
            writer.WriteBits(0, 6);
        }
    }
}
