namespace C1.C1Flash.Base
{
    using System.IO;

    /// <summary>
    /// Collects the bytes of one SWF record: integers little-endian, bit fields packed from the
    /// most significant bit of each byte. Whole-byte values first finish the byte in progress.
    /// </summary>
    internal class BitWriter
    {
        private MemoryStream _stream = new MemoryStream();
        private int _bitBuffer;
        private int _bitCount;

        /// <summary>
        /// Writes the low <paramref name="bits"/> bits of the value, highest first; signed values
        /// come out in two's complement.
        /// </summary>
        internal void WriteBits(long value, int bits)
        {
            for (int i = bits - 1; i >= 0; i--)
            {
                this._bitBuffer = (this._bitBuffer << 1) | (int) ((value >> i) & 1);
                if (++this._bitCount == 8)
                {
                    this._stream.WriteByte((byte) this._bitBuffer);
                    this._bitBuffer = 0;
                    this._bitCount = 0;
                }
            }
        }

        internal void WriteBit(bool value)
        {
            this.WriteBits(value ? 1 : 0, 1);
        }

        internal void Align()
        {
            if (this._bitCount > 0)
            {
                this.WriteBits(0, 8 - this._bitCount);
            }
        }

        internal void WriteUI8(int value)
        {
            this.Align();
            this._stream.WriteByte((byte) value);
        }

        internal void WriteUI16(int value)
        {
            this.WriteUI8(value);
            this.WriteUI8(value >> 8);
        }

        internal void WriteUI32(int value)
        {
            this.WriteUI16(value);
            this.WriteUI16(value >> 16);
        }

        internal void WriteBytes(byte[] data)
        {
            this.Align();
            this._stream.Write(data, 0, data.Length);
        }

        internal byte[] ToArray()
        {
            this.Align();
            return this._stream.ToArray();
        }

        /// <summary>
        /// Bits a signed field needs to hold every value given (at least 1).
        /// </summary>
        internal static int SignedBits(params int[] values)
        {
            int bits = 1;
            foreach (int value in values)
            {
                long magnitude = value < 0 ? ~(long) value : value;
                int needed = 1;
                while (magnitude != 0)
                {
                    needed++;
                    magnitude >>= 1;
                }
                if (needed > bits)
                {
                    bits = needed;
                }
            }
            return bits;
        }

        /// <summary>
        /// Bits an unsigned field needs to hold the value (0 for 0).
        /// </summary>
        internal static int UnsignedBits(uint value)
        {
            int bits = 0;
            while (value != 0)
            {
                bits++;
                value >>= 1;
            }
            return bits;
        }
    }
}
