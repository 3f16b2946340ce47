/*
 * Draws an ellipse inscribed in its rectangle as eight quadratic curves, each covering an eighth
 * of the outline. Radial gradient matrices are also scaled down by 0.7 after the base calculation.
 */
namespace C1.C1Flash
{
    using C1.C1Flash.Base;
    using System.Drawing;

    public class FOval : FShape
    {
        public FOval(Rectangle rect) : base(rect)
        {
        }

        protected override void SetGradientFillMatrix(bool linear)
        {
            base.SetGradientFillMatrix(linear);
            // The base call has already built GradientMatrix from the diagonal, so only the radial
            // case's scales are multiplied by 0.7 and truncated.
            if (!linear && (this.GradientMatrix != null))
            {
                this.GradientMatrix.ScaleX = (int) (this.GradientMatrix.ScaleX * 0.7);
                this.GradientMatrix.ScaleY = (int) (this.GradientMatrix.ScaleY * 0.7);
            }
        }

        internal override void WriteDefinition(ShapeWriter writer, C1FlashMovie movie)
        {
            if (!base.IsDefinedInMovie(movie))
            {
                ShapeBuilder builder = new ShapeBuilder(this.Geometry);
                base.SetID(builder.ID);
                base.WriteFillStyle(writer, builder);
                double near = 0.1465;
                double far = 0.207;
                int width = this.Geometry.Width;
                int height = this.Geometry.Height;
                double startRatio = 0.8535;
                // The outline starts at 0.8535 of the width and height from the top-left. The
                // first curve ends at 0.8535 − 0.1465 − 0.207 = 0.5 across and 0.8535 + 0.1465 =
                // 1.0 down, which is the bottom centre.
                int startX = (int) (this.Geometry.Left + (startRatio * width));
                int startY = (int) (this.Geometry.Top + (startRatio * height));
                // The oval is always closed, so the fill IDs are passed unconditionally.
                builder.Records.AddRecord(new StyleChangeRecord(false, true, true, false, true, startX, startY, this._fillStyleID0, this._fillStyleID1, this._lineStyleID, null, null));
                // Each term is truncated on its own, and each positive delta term has a matching
                // negative one among the eight curves. The outline therefore returns exactly to
                // its start point.
                builder.Records.AddRecord(new CurveRecord((int) (-near * width), (int) (near * height), (int) (-far * width), 0));
                builder.Records.AddRecord(new CurveRecord((int) (-far * width), 0, (int) (-near * width), (int) (-near * height)));
                builder.Records.AddRecord(new CurveRecord((int) (-near * width), (int) (-near * height), 0, (int) (-far * height)));
                builder.Records.AddRecord(new CurveRecord(0, (int) (-far * height), (int) (near * width), (int) (-near * height)));
                builder.Records.AddRecord(new CurveRecord((int) (near * width), (int) (-near * height), (int) (far * width), 0));
                builder.Records.AddRecord(new CurveRecord((int) (far * width), 0, (int) (near * width), (int) (near * height)));
                builder.Records.AddRecord(new CurveRecord((int) (near * width), (int) (near * height), 0, (int) (far * height)));
                builder.Records.AddRecord(new CurveRecord(0, (int) (far * height), (int) (-near * width), (int) (near * height)));
                builder.Records.AddRecord(new EndShapeRecord());
                writer.WriteCharacter(builder);
                base._defineWritten = true;
            }
            if (!base._embedded)
            {
                base.PlaceOnTimeline(writer, movie);
            }
        }
    }
}
