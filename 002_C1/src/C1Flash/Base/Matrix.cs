namespace C1.C1Flash.Base
{
    using System;

    /// <summary>
    /// A SWF MATRIX: x' = x * ScaleX + y * RotateSkew1 + TranslateX and
    /// y' = x * RotateSkew0 + y * ScaleY + TranslateY. Scale and rotate are 16.16 fixed point,
    /// translation is in twips. ScaleX and ScaleY are the scale on X and Y.
    /// </summary>
    internal class Matrix
    {
        internal int ScaleX;
        internal int ScaleY;
        internal int RotateSkew0;
        internal int RotateSkew1;
        internal int TranslateX;
        internal int TranslateY;

        internal Matrix() : this(65536, 65536, 0, 0, 0, 0)
        {
        }

        internal Matrix(int scaleX, int scaleY, int rotateSkew0, int rotateSkew1, int translateX, int translateY)
        {
            this.ScaleX = scaleX;
            this.ScaleY = scaleY;
            this.RotateSkew0 = rotateSkew0;
            this.RotateSkew1 = rotateSkew1;
            this.TranslateX = translateX;
            this.TranslateY = translateY;
        }

        internal bool Identity
        {
            get
            {
                return (this.ScaleX == 65536) && (this.ScaleY == 65536) && (this.RotateSkew0 == 0) && (this.RotateSkew1 == 0) && (this.TranslateX == 0) && (this.TranslateY == 0);
            }
        }

        /// <summary>
        /// Appends the given transform: afterwards this matrix maps a point as this one did and
        /// then the given one.
        /// </summary>
        internal void SetMatrixWithRebuild(Matrix matrix)
        {
            double a = this.ScaleX / 65536.0, b = this.RotateSkew0 / 65536.0, c = this.RotateSkew1 / 65536.0, d = this.ScaleY / 65536.0;
            double oa = matrix.ScaleX / 65536.0, ob = matrix.RotateSkew0 / 65536.0, oc = matrix.RotateSkew1 / 65536.0, od = matrix.ScaleY / 65536.0;
            int tx = this.TranslateX;
            int ty = this.TranslateY;
            this.ScaleX = (int) Math.Round(((oa * a) + (oc * b)) * 65536.0);
            this.RotateSkew0 = (int) Math.Round(((ob * a) + (od * b)) * 65536.0);
            this.RotateSkew1 = (int) Math.Round(((oa * c) + (oc * d)) * 65536.0);
            this.ScaleY = (int) Math.Round(((ob * c) + (od * d)) * 65536.0);
            this.TranslateX = (int) Math.Round((oa * tx) + (oc * ty)) + matrix.TranslateX;
            this.TranslateY = (int) Math.Round((ob * tx) + (od * ty)) + matrix.TranslateY;
        }

        /// <summary>
        /// The scale and rotate parts are written only when they differ from identity.
        /// </summary>
        internal void Write(BitWriter writer)
        {
            writer.Align();
            bool hasScale = (this.ScaleX != 65536) || (this.ScaleY != 65536);
            writer.WriteBit(hasScale);
            if (hasScale)
            {
                int bits = BitWriter.SignedBits(this.ScaleX, this.ScaleY);
                writer.WriteBits(bits, 5);
                writer.WriteBits(this.ScaleX, bits);
                writer.WriteBits(this.ScaleY, bits);
            }
            bool hasRotate = (this.RotateSkew0 != 0) || (this.RotateSkew1 != 0);
            writer.WriteBit(hasRotate);
            if (hasRotate)
            {
                int bits = BitWriter.SignedBits(this.RotateSkew0, this.RotateSkew1);
                writer.WriteBits(bits, 5);
                writer.WriteBits(this.RotateSkew0, bits);
                writer.WriteBits(this.RotateSkew1, bits);
            }
            int translateBits = BitWriter.SignedBits(this.TranslateX, this.TranslateY);
            writer.WriteBits(translateBits, 5);
            writer.WriteBits(this.TranslateX, translateBits);
            writer.WriteBits(this.TranslateY, translateBits);
            writer.Align();
        }
    }
}
