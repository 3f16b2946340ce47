/*
 * Draws an elliptical arc, a pie slice or a chord inside a rectangle as quadratic curve records.
 * On the first write to a movie, WriteDefinition normalises the stored degree angles and converts
 * them to radians. It then passes the ellipse centre and radii to WriteArc, which fills the
 * ShapeBuilder with a start record, the curves and any closing lines. WriteFillStyle runs first
 * because it sets the style IDs that the start record carries.
 */
namespace C1.C1Flash
{
    using C1.C1Flash.Base;
    using System;
    using System.Drawing;
    using System.Drawing.Drawing2D;

    public class FArc : FShape
    {
        /// <summary>
        /// Degrees. The first write reduces this modulo 360 in place, and a negative value keeps
        /// its sign under C#'s %.
        /// </summary>
        private float startAngle;
        private float sweepAngle;
        private bool isPie = false;
        private bool isChord = false;

        public FArc(Rectangle rectangle, float startAngle, float sweepAngle) : base(rectangle)
        {
            this.startAngle = startAngle;
            this.sweepAngle = sweepAngle;
        }

        public FArc(Rectangle rectangle, float startAngle, float sweepAngle, bool pie, bool chord) : this(rectangle, startAngle, sweepAngle)
        {
            // Pie and chord close the outline in different ways, so asking for both at once is
            // rejected before either flag is stored.
            if (pie && chord)
            {
                throw new ArgumentException(global::C1.Util.Localization.Localizer.GetString("At most only one can be True among the parameters pie and chord."));
            }
            this.isPie = pie;
            this.isChord = chord;
        }

        internal override void WriteDefinition(ShapeWriter writer, C1FlashMovie movie)
        {
            if (!base.IsDefinedInMovie(movie))
            {
                ShapeBuilder builder = new ShapeBuilder(this.Geometry);
                base.SetID(builder.ID);
                base.WriteFillStyle(writer, builder);
                // Integer division is used here: a rectangle at (10, 20) sized 101×50 gives centre
                // (60, 45) and radii 50 and 25.
                int centerX = this.Geometry.Left + (this.Geometry.Width / 2);
                int centerY = this.Geometry.Top + (this.Geometry.Height / 2);
                this.startAngle %= 360f;
                // A nonzero multiple of 360 would reduce to 0 and draw nothing, so it becomes a
                // full turn of the same sign (720 → 360, −360 → −360). A zero sweep stays zero.
                if (this.sweepAngle > 0f)
                {
                    this.sweepAngle %= 360f;
                    if (this.sweepAngle == 0f)
                    {
                        this.sweepAngle = 360f;
                    }
                }
                else if (this.sweepAngle < 0f)
                {
                    this.sweepAngle %= 360f;
                    if (this.sweepAngle == 0f)
                    {
                        this.sweepAngle = -360f;
                    }
                }
                // Degrees to radians (π/180).
                float start = (float) (this.startAngle * 0.017453292519943295);
                float sweep = (float) (this.sweepAngle * 0.017453292519943295);
                this.WriteArc(writer, builder, centerX, centerY, this.Geometry.Width / 2, this.Geometry.Height / 2, start, sweep);
                writer.WriteCharacter(builder);
                base._defineWritten = true;
            }
            if (!base._embedded)
            {
                base.PlaceOnTimeline(writer, movie);
            }
        }

        private void WriteArc(ShapeWriter writer, ShapeBuilder builder, int centerX, int centerY, int radiusX, int radiusY, float start, float sweep)
        {
            // One curve per started seventh of a turn: 90° gives floor(1.75) + 1 = 2 segments of
            // 45°, and 360° gives 7 + 1 = 8 segments.
            int segments = (int) (1.0 + Math.Floor((7f * Math.Abs(sweep)) / 6.2831853071795862));
            float step = sweep / ((float) segments);
            float angle = start;
            int startX = (int) (centerX + (radiusX * Math.Cos((double) angle)));
            int startY = (int) (centerY + (radiusY * Math.Sin((double) angle)));
            // Pies, chords and full turns are closed, so they get the fill IDs. An open arc passes
            // 0 for both fills and is drawn with its line style only.
            if (this.isPie || this.isChord || (Math.Abs(sweep) >= 6.2831853071795862))
            {
                builder.Records.AddRecord(new StyleChangeRecord(false, true, true, false, true, startX, startY, this._fillStyleID0, this._fillStyleID1, this._lineStyleID, null, null));
            }
            else
            {
                builder.Records.AddRecord(new StyleChangeRecord(false, true, true, false, true, startX, startY, 0u, 0u, this._lineStyleID, null, null));
            }
            int lastX = startX;
            int lastY = startY;
            for (int i = 0; i < segments; i++)
            {
                // The control point sits at the mid-angle, pushed out by 1/cos(step/2) to where
                // the end tangents meet. For a 45° step that is about 1.082 times the radius.
                angle += step / 2f;
                int controlX = (int) (centerX + ((radiusX * Math.Cos((double) angle)) / Math.Cos((double) (step / 2f))));
                int controlY = (int) (centerY + ((radiusY * Math.Sin((double) angle)) / Math.Cos((double) (step / 2f))));
                angle += step / 2f;
                int anchorX = (int) (centerX + (radiusX * Math.Cos((double) angle)));
                int anchorY = (int) (centerY + (radiusY * Math.Sin((double) angle)));
                builder.Records.AddRecord(new CurveRecord(controlX - lastX, controlY - lastY, anchorX - controlX, anchorY - controlY));
                lastX = anchorX;
                lastY = anchorY;
            }
            // A pie adds a line from the arc's end to the centre and then one back to the start. A
            // chord adds a single line back to the start.
            if (this.isPie)
            {
                builder.Records.AddRecord(new LineRecord(centerX - lastX, centerY - lastY));
                builder.Records.AddRecord(new LineRecord(startX - centerX, startY - centerY));
            }
            else if (this.isChord)
            {
                builder.Records.AddRecord(new LineRecord(startX - lastX, startY - lastY));
            }
            builder.Records.AddRecord(new EndShapeRecord());
        }
    }
}
