/*
 * Holds the outline, fill and transform settings shared by the shapes and turns them into Flash
 * style records and a placement matrix. The line, fill and fill-mode setters clear _defineWritten
 * when a value changes. The fill methods pick FillKind and store its data: a colour, a gradient
 * matrix and ramp, or an image. FillImage either reads a Bitmap as lossless pixels or re-encodes
 * the image as JPEG. Subclasses call WriteFillStyle before their start record, because it
 * registers the styles and sets the IDs that record carries.
 */
namespace C1.C1Flash
{
    using C1.C1Flash.Base;
    using System;
    using System.Drawing;
    using System.Drawing.Imaging;
    using System.IO;

    public abstract partial class FShape : FObject
    {
        /// <summary>
        /// Geometry fields are used this way by the shape classes: Left/Top are the left/top corner,
        /// and Width/Height are the width and height, as FOval shows. Right/Bottom are averaged with Left/Top to
        /// find the centre.
        /// </summary>
        internal ShapeGeometry Geometry;
        protected int _lineWidth;
        protected Color _lineColor;
        /// <summary>
        /// Style indices set by WriteFillStyle and passed by subclasses in their start record. Open
        /// outlines pass 0 in place of the fill IDs.
        /// </summary>
        protected uint _lineStyleID;
        protected uint _fillStyleID0;
        protected uint _fillStyleID1;
        /// <summary>
        /// Offsets are used as given in GetBaseCharacter, with no fixed-point conversion.
        /// </summary>
        protected int _translateX;
        protected int _translateY;
        /// <summary>
        /// Stored as value × 65536: Rotate(45) gives 2949120 and Scale(1, 1) gives 65536.
        /// </summary>
        protected int _rotation;
        protected int _scaleX;
        protected int _scaleY;
        protected System.Drawing.Drawing2D.FillMode _fillMode;
        /// <summary>
        /// Selects the branch of WriteFillStyle that builds the fill; None adds no fill style.
        /// </summary>
        internal FillStyleKind FillKind;
        protected Color _solidFillColor;
        /// <summary>
        /// Image fill data, read only when FillKind is Bitmap.
        /// </summary>
        internal FillRecord FillData;
        internal FImageFillType ImageFill;
        internal Matrix GradientMatrix;
        internal GradientRamp GradientRamp;
        protected ushort _tiledFillBitmapID;
        internal Matrix TiledFillMatrix;
        protected ushort _clippedFillBitmapID;
        internal Matrix ClippedFillMatrix;

        protected FShape(Rectangle rectangle) : this(rectangle.Left, rectangle.Top, rectangle.Right, rectangle.Bottom)
        {
        }

        public System.Drawing.Drawing2D.FillMode FillMode
        {
            get
            {
                return this._fillMode;
            }
            set
            {
                if (value != this._fillMode)
                {
                    this._fillMode = value;
                    this._defineWritten = false;
                }
            }
        }

        public FImageFillType ImageFillType
        {
            get
            {
                return this.ImageFill;
            }
            set
            {
                // Only fills set after this change use it, because SetJpegFill and SetLosslessFill
                // copy it into FillData.Tiled at call time.
                if (value != this.ImageFill)
                {
                    this.ImageFill = value;
                    this._defineWritten = false;
                }
            }
        }

        public Rectangle Bounds
        {
            get
            {
                return this.Geometry.ToRectangle();
            }
        }

        public Color LineColor
        {
            get
            {
                return this._lineColor;
            }
            set
            {
                if (value != this._lineColor)
                {
                    this._lineColor = value;
                    this._defineWritten = false;
                }
            }
        }

        public int LineWidth
        {
            get
            {
                return this._lineWidth;
            }
            set
            {
                // Negative widths are clamped to 0, and a width of 0 makes WriteFillStyle add no
                // line style.
                if (value < 0)
                {
                    value = 0;
                }
                if (value != this._lineWidth)
                {
                    this._lineWidth = value;
                    this._defineWritten = false;
                }
            }
        }

        public void Rotate(float degree)
        {
            // The transform setters do not clear _defineWritten; they only change what
            // NeedsDefinition and GetBaseCharacter read.
            this._rotation = (int) (degree * 65536f);
        }

        public void Scale(float scaleX, float scaleY)
        {
            this._scaleX = (int) (scaleX * 65536f);
            this._scaleY = (int) (scaleY * 65536f);
        }

        public void Translate(int offsetX, int offsetY)
        {
            this._translateX = offsetX;
            this._translateY = offsetY;
        }

        public void ClearFilling()
        {
            this.FillKind = FillStyleKind.None;
            this._defineWritten = false;
        }

        public void FillSolidColor(Color color)
        {
            this.FillKind = FillStyleKind.Solid;
            this._solidFillColor = color;
            this._defineWritten = false;
        }

        public void FillGradientColor(System.Drawing.Drawing2D.ColorBlend blend, bool linear)
        {
            // The virtual matrix step runs first, and FOval rescales radial matrices there. The
            // ramp is then cleared so stops from an earlier gradient do not carry over.
            this.SetGradientFillMatrix(linear);
            this.GradientRamp = null;
            for (int i = 0; i < blend.Colors.Length; i++)
            {
                // Positions run from 0 to 1 and become bytes by truncation, so 0.5 gives 127.
                // Positions needs at least as many entries as Colors.
                this.AddGradientFillColor((byte) (blend.Positions[i] * 255f), blend.Colors[i], linear);
            }
            this._defineWritten = false;
        }

        public void FillGradientColor(Color startColor, Color endColor, bool linear)
        {
            this.SetGradientFillMatrix(linear);
            this.GradientRamp = null;
            this.AddGradientFillColor(0, startColor, linear);
            this.AddGradientFillColor(255, endColor, linear);
            this._defineWritten = false;
        }

        protected virtual void SetGradientFillMatrix(bool linear)
        {
            this.FillKind = linear ? FillStyleKind.LinearGradient : FillStyleKind.RadialGradient;
            int centerX = (this.Geometry.Left + this.Geometry.Right) / 2;
            int centerY = (this.Geometry.Top + this.Geometry.Bottom) / 2;
            int scaleX;
            int scaleY;
            if (!linear)
            {
                // The radial scale uses the diagonal: a 300×400 geometry gives 500 / 32768 ≈
                // 0.0153 before fixed conversion. The linear scale uses width and height
                // separately.
                float scale = (float) Math.Sqrt((double) ((this.Geometry.Width * this.Geometry.Width) + (this.Geometry.Height * this.Geometry.Height))) / 32768f;
                scaleX = Constants.FloatToFixed(scale);
                scaleY = Constants.FloatToFixed(scale);
            }
            else
            {
                float horizontal = this.Geometry.Width / 32768f;
                float vertical = this.Geometry.Height / 32768f;
                scaleX = Constants.FloatToFixed(horizontal);
                scaleY = Constants.FloatToFixed(vertical);
            }
            // The gradient is centred on the geometry centre, with zero rotation terms.
            this.GradientMatrix = new Matrix(scaleX, scaleY, 0, 0, centerX, centerY);
            this._defineWritten = false;
        }

        protected void AddGradientFillColor(byte ratio, Color linearFillColor, bool linear)
        {
            this.FillKind = linear ? FillStyleKind.LinearGradient : FillStyleKind.RadialGradient;
            FColor color = new FColor(linearFillColor);
            if (this.GradientRamp == null)
            {
                // The ramp is created on the first stop after a reset, and every later stop is
                // appended to it.
                this.GradientRamp = new GradientRamp();
            }
            this.GradientRamp.AddStop(new GradientStop(ratio, color));
            this._defineWritten = false;
        }

        private void ReadBitmapData(Bitmap bitmap, ref byte[] pixels, ref byte[] palette, ref BitmapFormat format)
        {
            // Premultiplied pixels are read as plain ARGB: the lossless image multiplies by alpha itself.
            BitmapData data = bitmap.LockBits(new Rectangle(Point.Empty, bitmap.Size), ImageLockMode.ReadOnly, bitmap.PixelFormat == PixelFormat.Format32bppPArgb ? PixelFormat.Format32bppArgb : bitmap.PixelFormat);
            bool hasAlpha = Image.IsAlphaPixelFormat(bitmap.PixelFormat);
            palette = null;
            // Only 256-entry palettes are copied, as RGB triples or, for alpha pixel formats, as
            // RGBA with alpha fixed at 255.
            if ((bitmap.Palette != null) && (bitmap.Palette.Entries.Length == 256))
            {
                int entrySize = hasAlpha ? 4 : 3;
                palette = new byte[256 * entrySize];
                for (int i = 0; i < 256; i++)
                {
                    Color color = bitmap.Palette.Entries[i];
                    palette[i * entrySize] = color.R;
                    palette[(i * entrySize) + 1] = color.G;
                    palette[(i * entrySize) + 2] = color.B;
                    if (hasAlpha)
                    {
                        palette[(i * entrySize) + 3] = 255;
                    }
                }
            }
            pixels = null;
            // Formats not listed here leave format at the caller's value and pixels null.
            switch (bitmap.PixelFormat)
            {
                case PixelFormat.Format16bppRgb555:
                case PixelFormat.Format16bppRgb565:
                case PixelFormat.Format16bppArgb1555:
                    format = BitmapFormat.Rgb15;
                    break;

                case PixelFormat.Format24bppRgb:
                    format = BitmapFormat.Rgb24;
                    pixels = this.ReadColorPixels(data, 3, false);
                    break;

                case PixelFormat.Format32bppRgb:
                    format = BitmapFormat.Rgb24;
                    pixels = this.ReadColorPixels(data, 4, false);
                    break;

                case PixelFormat.Format32bppPArgb:
                case PixelFormat.Format32bppArgb:
                    format = BitmapFormat.Rgb24;
                    pixels = this.ReadColorPixels(data, 4, true);
                    break;

                case PixelFormat.Format8bppIndexed:
                    format = BitmapFormat.ColorMapped8;
                    pixels = this.CopyRawPixels(data);
                    break;
            }
            bitmap.UnlockBits(data);
        }

        private unsafe byte[] ReadColorPixels(BitmapData data, int bytesPerPixel, bool hasAlpha)
        {
            MemoryStream stream = new MemoryStream();
            byte* scan = (byte*) data.Scan0.ToPointer();
            for (int y = 0; y < data.Height; y++)
            {
                for (int x = 0; x < data.Width; x++)
                {
                    // Rows advance by Stride, so any padding at the end of a row is skipped. GDI+
                    // stores these pixels as B, G, R and optionally A, so they are reordered to R,
                    // G, B plus alpha or 0. Every pixel yields four bytes, so a 3×2 image gives
                    // 24.
                    int offset = (y * data.Stride) + (x * bytesPerPixel);
                    stream.WriteByte(scan[offset + 2]);
                    stream.WriteByte(scan[offset + 1]);
                    stream.WriteByte(scan[offset]);
                    if (hasAlpha)
                    {
                        stream.WriteByte(scan[offset + 3]);
                    }
                    else
                    {
                        stream.WriteByte(0);
                    }
                }
            }
            stream.Close();
            return stream.ToArray();
        }

        private unsafe byte[] CopyRawPixels(BitmapData data)
        {
            // Whole rows are copied including padding, Height × Stride bytes in all. A
            // 5-pixel-wide 8-bit image has an 8-byte stride, so 3 rows give 24 bytes.
            int length = data.Height * data.Stride;
            byte[] result = new byte[length];
            byte* scan = (byte*) data.Scan0.ToPointer();
            for (int i = 0; i < length; i++)
            {
                result[i] = scan[i];
            }
            return result;
        }

        public int FillImage(Image img)
        {
            // Returns the new image character's ID, or −1 when img is null or both the lossless
            // and JPEG paths fail.
            if (img == null)
            {
                return -1;
            }
            // Only BMP-sourced Bitmaps in the listed pixel formats try the lossless path. Any
            // exception there falls through to JPEG re-encoding, as do all other images.
            if (img.RawFormat.Equals(ImageFormat.Bmp) || img.RawFormat.Equals(ImageFormat.MemoryBmp))
            {
                Bitmap bitmap = img as Bitmap;
                if (bitmap != null)
                {
                    BitmapFormat format = BitmapFormat.Rgb24;
                    byte[] pixels = null;
                    byte[] palette = null;
                    bool supported;
                    switch (bitmap.PixelFormat)
                    {
                        case PixelFormat.Format16bppRgb555:
                        case PixelFormat.Format16bppRgb565:
                        case PixelFormat.Format24bppRgb:
                        case PixelFormat.Format32bppRgb:
                        case PixelFormat.Format8bppIndexed:
                        case PixelFormat.Format16bppArgb1555:
                        case PixelFormat.Format32bppPArgb:
                        case PixelFormat.Format32bppArgb:
                            supported = true;
                            break;

                        default:
                            supported = false;
                            break;
                    }
                    if (supported)
                    {
                        try
                        {
                            bool hasAlpha = Image.IsAlphaPixelFormat(bitmap.PixelFormat);
                            this.ReadBitmapData(bitmap, ref pixels, ref palette, ref format);
                            return this.SetLosslessFill(format, bitmap.Width, bitmap.Height, hasAlpha, pixels, palette);
                        }
                        catch (Exception)
                        {
                        }
                    }
                }
            }
            try
            {
                MemoryStream stream = new MemoryStream();
                img.Save(stream, ImageFormat.Jpeg);
                byte[] jpegData = stream.ToArray();
                stream.Close();
                return this.SetJpegFill(img.Width, img.Height, jpegData);
            }
            catch (Exception)
            {
                return -1;
            }
        }

        public int FillImage(string filename)
        {
            // The image is disposed after FillImage has copied its pixels or its JPEG bytes into
            // byte arrays.
            Image image = Image.FromFile(filename);
            int result = this.FillImage(image);
            image.Dispose();
            return result;
        }

        public int FillJpeg(int width, int height, string jpegFilename)
        {
            // The whole file is taken as JPEG data; width and height come from the caller, not
            // from the file.
            FileStream stream = File.Open(jpegFilename, FileMode.Open, FileAccess.Read, FileShare.Read);
            int length = (int) stream.Seek(0L, SeekOrigin.End);
            stream.Seek(0L, SeekOrigin.Begin);
            byte[] jpegData = new byte[length];
            stream.Read(jpegData, 0, length);
            stream.Close();
            return this.SetJpegFill(width, height, jpegData);
        }

        internal int SetJpegFill(int width, int height, byte[] jpegData)
        {
            // Both fill setters mark the definition stale, switch FillKind to Bitmap, replace
            // FillData and return the new image character's ID.
            this._defineWritten = false;
            this.FillKind = FillStyleKind.Bitmap;
            this.FillData.Kind = BitmapFillKind.Jpeg;
            this.FillData.Width = width;
            this.FillData.Height = height;
            this.FillData.DataLength = jpegData.Length;
            this.FillData.Tiled = this.ImageFill == FImageFillType.Tile;
            this.FillData.Image = new JpegImage(jpegData);
            return this.FillData.Image.ID;
        }

        internal int SetLosslessFill(BitmapFormat format, int width, int height, bool hasAlpha, byte[] pixels, byte[] palette)
        {
            this._defineWritten = false;
            this.FillKind = FillStyleKind.Bitmap;
            this.FillData.Kind = BitmapFillKind.Lossless;
            this.FillData.Width = width;
            this.FillData.Height = height;
            this.FillData.Tiled = this.ImageFill == FImageFillType.Tile;
            // Width and height are narrowed to ushort, so they must fit in 16 bits.
            this.FillData.Image = new LosslessImage(format, (ushort) width, (ushort) height, palette, pixels, hasAlpha);
            return this.FillData.Image.ID;
        }

        internal override bool NeedsDefinition()
        {
            // Identity means zero translation and rotation, with both scales at 65536, the value
            // Scale(1, 1) stores.
            if ((this._translateX != 0) || (this._translateY != 0) || (this._rotation != 0) || (this._scaleX != 65536) || (this._scaleY != 65536))
            {
                return true;
            }
            return false;
        }

        internal override Matrix GetBaseCharacter()
        {
            // Rotates and scales about the geometry centre by subtracting, from the translation,
            // the rotated centre minus the centre. For 90° about (100, 50), the centre moves to
            // (−50, 100) and the offset is (−150, 50). With scale 1 the translation therefore
            // gains (150, −50), which puts the centre back.
            int centerX = (this.Geometry.Left + this.Geometry.Right) / 2;
            int centerY = (this.Geometry.Top + this.Geometry.Bottom) / 2;
            float scaleX = Constants.FixedToFloat(this._scaleX);
            float scaleY = Constants.FixedToFloat(this._scaleY);
            float rotation = Constants.FixedToFloat(this._rotation);
            double angle = 0.017453292519943295 * rotation;
            float offsetX = (float) (((centerX * Math.Cos(angle)) - (centerY * Math.Sin(angle))) - centerX);
            float offsetY = (float) (((centerX * Math.Sin(angle)) + (centerY * Math.Cos(angle))) - centerY);
            float m11 = (float) Math.Cos(angle) * scaleX;
            float m12 = (float) Math.Sin(angle) * scaleX;
            float m21 = (float) (-Math.Sin(angle)) * scaleY;
            float m22 = (float) Math.Cos(angle) * scaleY;
            // The arguments go in the order scales, then rotate terms, then translation, and the
            // offsets are multiplied by the scales before they are subtracted.
            return new Matrix(Constants.FloatToFixed(m11), Constants.FloatToFixed(m22), Constants.FloatToFixed(m12), Constants.FloatToFixed(m21), this._translateX - ((int) (offsetX * scaleX)), this._translateY - ((int) (offsetY * scaleY)));
        }

        internal void WriteFillStyle(ShapeWriter writer, ShapeBuilder builder)
        {
            FillStyle fillStyle = null;
            switch (this.FillKind)
            {
                case FillStyleKind.Bitmap:
                {
                    // The image character is written before the shape so its ID exists when the
                    // fill style refers to it.
                    writer.WriteCharacter(this.FillData.Image);
                    Matrix matrix;
                    if (this.FillData.Tiled)
                    {
                        // Tiled fills use a fixed scale of 1310720 (20 × 65536). Stretched fills
                        // scale by geometry size over image size, so 2000 units over a 100-pixel
                        // image also gives 1310720.
                        matrix = new Matrix(1310720, 1310720, 0, 0, this.Geometry.Left - 20, this.Geometry.Top - 20);
                    }
                    else
                    {
                        matrix = new Matrix((65536 * this.Geometry.Width) / this.FillData.Width, (65536 * this.Geometry.Height) / this.FillData.Height, 0, 0, this.Geometry.Left - 20, this.Geometry.Top - 20);
                    }
                    fillStyle = new BitmapFillStyle(this.FillData.Tiled, true, this.FillData.Image.ID, matrix);
                    FillStyle placeholderStyle = new BitmapFillStyle(false, (ushort) 65535, matrix);
                    // The placeholder style is registered before the real one, so the index that
                    // _fillStyleID0 takes from AddFillStyle below follows it.
                    builder.Records.AddFillStyle(placeholderStyle);
                    break;
                }
                case FillStyleKind.Solid:
                    fillStyle = new SolidFillStyle(new FColor(this._solidFillColor));
                    break;

                case FillStyleKind.LinearGradient:
                    fillStyle = new GradientFillStyle(true, this.GradientMatrix, this.GradientRamp);
                    break;

                case FillStyleKind.RadialGradient:
                    fillStyle = new GradientFillStyle(false, this.GradientMatrix, this.GradientRamp);
                    break;
            }
            if (fillStyle != null)
            {
                this._fillStyleID0 = (uint) builder.Records.AddFillStyle(fillStyle);
                // Winding mode puts the same style on both fill sides; in any other mode
                // _fillStyleID1 is not assigned here.
                if (this._fillMode == System.Drawing.Drawing2D.FillMode.Winding)
                {
                    this._fillStyleID1 = this._fillStyleID0;
                }
            }
            // A line style is added only for a positive width.
            if (this._lineWidth > 0)
            {
                this._lineStyleID = (uint) builder.Records.AddLineStyle(this._lineWidth, new FColor(this._lineColor));
            }
        }
    }
}
