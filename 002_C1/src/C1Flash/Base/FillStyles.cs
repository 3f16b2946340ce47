namespace C1.C1Flash.Base
{
    using C1.Util.Localization;
    using System;
    using System.Collections.Generic;

    internal enum FillStyleKind
    {
        None,
        Solid,
        LinearGradient,
        RadialGradient,
        Bitmap
    }

    /// <summary>
    /// A SWF FILLSTYLE.
    /// </summary>
    internal abstract class FillStyle
    {
        internal abstract void Write(BitWriter writer);
    }

    internal class SolidFillStyle : FillStyle
    {
        private FColor _color;

        internal SolidFillStyle(FColor color)
        {
            this._color = color;
        }

        internal override void Write(BitWriter writer)
        {
            writer.WriteUI8(0x00);
            this._color.Write(writer);
        }
    }

    /// <summary>
    /// A linear (type 0x10) or radial (0x12) gradient. The matrix maps the gradient square,
    /// -16384 to 16384 twips on each axis, onto the shape.
    /// </summary>
    internal class GradientFillStyle : FillStyle
    {
        private bool _linear;
        private Matrix _matrix;
        private GradientRamp _ramp;

        internal GradientFillStyle(bool linear, Matrix matrix, GradientRamp ramp)
        {
            this._linear = linear;
            this._matrix = matrix;
            this._ramp = ramp;
        }

        internal override void Write(BitWriter writer)
        {
            writer.WriteUI8(this._linear ? 0x10 : 0x12);
            this._matrix.Write(writer);
            this._ramp.Write(writer);
        }
    }

    /// <summary>
    /// A SWF GRADIENT: up to 8 stops, pad spread, normal interpolation.
    /// </summary>
    internal class GradientRamp
    {
        private List<GradientStop> _stops = new List<GradientStop>();

        /// <summary>
        /// Appends a stop.
        /// </summary>
        internal void AddStop(GradientStop stop)
        {
            if (this._stops.Count == 8)
            {
                throw new ArgumentException(Localizer.GetString("No more gradient record could be added, limitation is 8."));
            }
            this._stops.Add(stop);
        }

        internal void Write(BitWriter writer)
        {
            writer.WriteBits(0, 2);
            writer.WriteBits(0, 2);
            writer.WriteBits(this._stops.Count, 4);
            foreach (GradientStop stop in this._stops)
            {
                writer.WriteUI8(stop.Ratio);
                stop.Color.Write(writer);
            }
        }
    }

    /// <summary>
    /// A GRADRECORD: the ratio (0 to 255) along the gradient and the colour there.
    /// </summary>
    internal class GradientStop
    {
        internal byte Ratio;
        internal FColor Color;

        internal GradientStop(byte ratio, FColor color)
        {
            this.Ratio = ratio;
            this.Color = color;
        }
    }

    /// <summary>
    /// A bitmap fill: repeating (0x40) or clipped (0x41), each also non-smoothed (0x42, 0x43).
    /// Bitmap id 65535 fills with no bitmap.
    /// </summary>
    internal class BitmapFillStyle : FillStyle
    {
        private bool _tiled;
        private bool _smoothed;
        private ushort _bitmapID;
        private Matrix _matrix;

        internal BitmapFillStyle(bool tiled, bool smoothed, ushort bitmapID, Matrix matrix)
        {
            this._tiled = tiled;
            this._smoothed = smoothed;
            this._bitmapID = bitmapID;
            this._matrix = matrix;
        }

        internal BitmapFillStyle(bool tiled, ushort bitmapID, Matrix matrix) : this(tiled, true, bitmapID, matrix)
        {
        }

        internal override void Write(BitWriter writer)
        {
            writer.WriteUI8(0x40 | (this._tiled ? 0 : 1) | (this._smoothed ? 0 : 2));
            writer.WriteUI16(this._bitmapID);
            this._matrix.Write(writer);
        }
    }
}
