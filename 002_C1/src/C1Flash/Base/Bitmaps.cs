namespace C1.C1Flash.Base
{
    using System;
    using System.IO;
    using System.IO.Compression;

    internal enum BitmapFillKind
    {
        Jpeg,
        Lossless
    }

    /// <summary>
    /// The lossless bitmap formats as SWF numbers them: ColorMapped8 8-bit colour-mapped, Rgb15 15-bit RGB,
    /// Rgb24 24-bit RGB or 32-bit ARGB.
    /// </summary>
    internal enum BitmapFormat
    {
        ColorMapped8 = 3,
        Rgb15 = 4,
        Rgb24 = 5
    }

    /// <summary>
    /// A shape's image fill: Kind the kind, Width/Height the image's width and height in pixels, DataLength the
    /// JPEG data length, Tiled whether it tiles, Image the bitmap definition.
    /// </summary>
    internal struct FillRecord
    {
        internal BitmapFillKind Kind;
        internal int Width;
        internal int Height;
        internal int DataLength;
        internal bool Tiled;
        internal BitmapImage Image;
    }

    /// <summary>
    /// A bitmap definition tag.
    /// </summary>
    internal abstract class BitmapImage : FlashCharacter
    {
        internal override bool LongHeader
        {
            get
            {
                return true;
            }
        }
    }

    /// <summary>
    /// DefineBitsJPEG2: the id and the JPEG file's bytes.
    /// </summary>
    internal class JpegImage : BitmapImage
    {
        private byte[] _data;

        internal JpegImage(byte[] data)
        {
            this._data = data;
        }

        internal override int TagCode
        {
            get
            {
                return 21;
            }
        }

        internal override void WriteBody(BitWriter writer)
        {
            writer.WriteUI16(this.ID);
            writer.WriteBytes(this._data);
        }
    }

    /// <summary>
    /// DefineBitsLossless, or DefineBitsLossless2 when the image has alpha. Pixels come as
    /// R, G, B, A (or 0) per pixel for Rgb24 and as palette indexes in rows padded to 4 bytes for
    /// ColorMapped8, whose palette holds R, G, B (and A) per entry. The image data is zlib-compressed.
    /// </summary>
    internal class LosslessImage : BitmapImage
    {
        private BitmapFormat _format;
        private ushort _width;
        private ushort _height;
        private byte[] _palette;
        private byte[] _pixels;
        private bool _hasAlpha;

        /// <summary>
        /// Throws when the pixels, or a ColorMapped8 image's palette, are missing; FShape.FillImage then
        /// stores the image as JPEG.
        /// </summary>
        internal LosslessImage(BitmapFormat format, ushort width, ushort height, byte[] palette, byte[] pixels, bool hasAlpha)
        {
            if ((pixels == null) || ((format == BitmapFormat.ColorMapped8) && (palette == null)))
            {
                throw new ArgumentException("The lossless bitmap has no pixel data or palette.");
            }
            this._format = format;
            this._width = width;
            this._height = height;
            this._palette = palette;
            this._pixels = pixels;
            this._hasAlpha = hasAlpha;
        }

        internal override int TagCode
        {
            get
            {
                return this._hasAlpha ? 36 : 20;
            }
        }

        internal override void WriteBody(BitWriter writer)
        {
            writer.WriteUI16(this.ID);
            writer.WriteUI8((int) this._format);
            writer.WriteUI16(this._width);
            writer.WriteUI16(this._height);
            MemoryStream data = new MemoryStream();
            if (this._format == BitmapFormat.ColorMapped8)
            {
                writer.WriteUI8((this._palette.Length / (this._hasAlpha ? 4 : 3)) - 1);
                data.Write(this._palette, 0, this._palette.Length);
                data.Write(this._pixels, 0, this._pixels.Length);
            }
            else
            {
                // SWF keeps each pixel as A (or a reserved 0), R, G, B, with colours
                // premultiplied by alpha.
                for (int i = 0; i + 3 < this._pixels.Length; i += 4)
                {
                    int alpha = this._hasAlpha ? this._pixels[i + 3] : 255;
                    data.WriteByte(this._hasAlpha ? (byte) alpha : (byte) 0);
                    data.WriteByte((byte) ((this._pixels[i] * alpha) / 255));
                    data.WriteByte((byte) ((this._pixels[i + 1] * alpha) / 255));
                    data.WriteByte((byte) ((this._pixels[i + 2] * alpha) / 255));
                }
            }
            writer.WriteBytes(Compress(data.ToArray()));
        }

        /// <summary>
        /// zlib format: a header, the deflated data and the Adler-32 checksum.
        /// </summary>
        private static byte[] Compress(byte[] data)
        {
            MemoryStream output = new MemoryStream();
            output.WriteByte(0x78);
            output.WriteByte(0x9c);
            using (DeflateStream deflate = new DeflateStream(output, CompressionMode.Compress, true))
            {
                deflate.Write(data, 0, data.Length);
            }
            uint a = 1;
            uint b = 0;
            foreach (byte value in data)
            {
                a = (a + value) % 65521;
                b = (b + a) % 65521;
            }
            uint checksum = (b << 16) | a;
            output.WriteByte((byte) (checksum >> 24));
            output.WriteByte((byte) (checksum >> 16));
            output.WriteByte((byte) (checksum >> 8));
            output.WriteByte((byte) checksum);
            return output.ToArray();
        }
    }
}
