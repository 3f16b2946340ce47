namespace C1.C1Flash.Base
{
    using System.Drawing;

    /// <summary>
    /// A shape's box in twips: Left/Top the left/top corner, Right/Bottom the right/bottom corner, Width/Height
    /// the width and height.
    /// </summary>
    internal class ShapeGeometry
    {
        internal int Left;
        internal int Top;
        internal int Right;
        internal int Bottom;
        internal int Width;
        internal int Height;

        internal ShapeGeometry(int left, int top, int right, int bottom)
        {
            this.Left = left;
            this.Top = top;
            this.Right = right;
            this.Bottom = bottom;
            this.Width = right - left;
            this.Height = bottom - top;
        }

        internal Rectangle ToRectangle()
        {
            return new Rectangle(this.Left, this.Top, this.Width, this.Height);
        }

        /// <summary>
        /// Writes the box as a SWF RECT: Xmin, Xmax, Ymin, Ymax.
        /// </summary>
        internal void Write(BitWriter writer)
        {
            writer.Align();
            int bits = BitWriter.SignedBits(this.Left, this.Right, this.Top, this.Bottom);
            writer.WriteBits(bits, 5);
            writer.WriteBits(this.Left, bits);
            writer.WriteBits(this.Right, bits);
            writer.WriteBits(this.Top, bits);
            writer.WriteBits(this.Bottom, bits);
            writer.Align();
        }
    }
}
