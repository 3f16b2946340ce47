namespace C1.C1Flash.Base
{
    using System.Drawing;

    /// <summary>
    /// A shape's box in twips: wd/we the left/top corner, wf/wg the right/bottom corner, alf/alg
    /// the width and height.
    /// </summary>
    internal class ShapeGeometry
    {
        internal int wd;
        internal int we;
        internal int wf;
        internal int wg;
        internal int alf;
        internal int alg;

        internal ShapeGeometry(int left, int top, int right, int bottom)
        {
            this.wd = left;
            this.we = top;
            this.wf = right;
            this.wg = bottom;
            this.alf = right - left;
            this.alg = bottom - top;
        }

        internal Rectangle AP()
        {
            return new Rectangle(this.wd, this.we, this.alf, this.alg);
        }

        /// <summary>
        /// Writes the box as a SWF RECT: Xmin, Xmax, Ymin, Ymax.
        /// </summary>
        internal void Write(BitWriter writer)
        {
            writer.Align();
            int bits = BitWriter.SignedBits(this.wd, this.wf, this.we, this.wg);
            writer.WriteBits(bits, 5);
            writer.WriteBits(this.wd, bits);
            writer.WriteBits(this.wf, bits);
            writer.WriteBits(this.we, bits);
            writer.WriteBits(this.wg, bits);
            writer.Align();
        }
    }
}
