/*
 * FColor writes a colour as four bytes, R, G, B then A, while ColorTransform packs a
 * CXFORMWITHALPHA into the caller's BitWriter as two flag bits, a 4-bit width and then the flagged
 * term groups, all at one shared width.
 */
namespace C1.C1Flash.Base
{
    using System.Drawing;

    /// <summary>
    /// A colour with alpha, written as SWF RGBA.
    /// </summary>
    internal class FColor
    {
        internal Color Color;

        internal FColor(Color color)
        {
            this.Color = color;
        }

        internal void Write(BitWriter writer)
        {
            writer.WriteUI8(this.Color.R);
            writer.WriteUI8(this.Color.G);
            writer.WriteUI8(this.Color.B);
            writer.WriteUI8(this.Color.A);
        }
    }

    /// <summary>
    /// A SWF CXFORMWITHALPHA: multiply terms (8.8 fixed point) and add terms for red, green,
    /// blue and alpha; each group is written only when its flag is set.
    /// </summary>
    internal class ColorTransform
    {
        private bool _hasAddTerms;
        private bool _hasMultTerms;
        private int[] _multTerms;
        private int[] _addTerms;

        internal ColorTransform(bool hasAddTerms, bool hasMultTerms, int redMult, int greenMult, int blueMult, int alphaMult, int redAdd, int greenAdd, int blueAdd, int alphaAdd)
        {
            this._hasAddTerms = hasAddTerms;
            this._hasMultTerms = hasMultTerms;
            this._multTerms = new int[] { redMult, greenMult, blueMult, alphaMult };
            this._addTerms = new int[] { redAdd, greenAdd, blueAdd, alphaAdd };
        }

        internal void Write(BitWriter writer)
        {
            // The flags are bit fields, so the transform must start on a byte boundary even after
            // other bit-packed data.
            writer.Align();
            writer.WriteBit(this._hasAddTerms);
            writer.WriteBit(this._hasMultTerms);
            // The width is the largest that any flagged group needs; for example, multiply terms
            // of 256 need 10 bits and add terms of 0 need 1, so each term takes 10.
            int bits = 0;
            if (this._hasMultTerms)
            {
                bits = BitWriter.SignedBits(this._multTerms);
            }
            if (this._hasAddTerms && (BitWriter.SignedBits(this._addTerms) > bits))
            {
                bits = BitWriter.SignedBits(this._addTerms);
            }
            // When neither flag is set, the width stays 0 and no terms follow.
            writer.WriteBits(bits, 4);
            if (this._hasMultTerms)
            {
                foreach (int term in this._multTerms)
                {
                    writer.WriteBits(term, bits);
                }
            }
            if (this._hasAddTerms)
            {
                foreach (int term in this._addTerms)
                {
                    writer.WriteBits(term, bits);
                }
            }
            // Zero bits pad the last byte, so the next field begins on a byte boundary.
            writer.Align();
        }
    }
}
