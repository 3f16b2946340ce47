/*
 * Draws a path of quadratic Bézier segments, given as a start point followed by control/anchor
 * pairs, and converts cubic point lists into that form. On the first write to a movie,
 * WriteDefinition sets the style IDs through WriteFillStyle. It then emits a start record at the
 * first point and one curve record per pair, and places the shape unless it is embedded.
 * ToQuadratic, with its Lerp and Midpoint helpers, splits each cubic segment into four quadratic
 * ones, producing a list the constructor accepts.
 */
namespace C1.C1Flash
{
    using C1.C1Flash.Base;
    using C1.Util.Localization;
    using System;
    using System.Drawing;

    public class FBeziers : FShape
    {
        private Point[] points = null;

        public FBeziers(Point[] points) : base(-1073741724, -1073741724, 1073741723, 1073741723)
        {
            // The count must be odd and at least 3, a start point plus whole control/anchor pairs:
            // 3, 5 and 7 pass, while 1 and 4 throw.
            if ((points.Length < 3) || ((points.Length - 1) % 2 != 0))
            {
                throw new ArgumentException(Localizer.GetString("Invalid number of Points"));
            }
            this.points = points;
        }

        internal static Point Lerp(Point from, Point to, float amount)
        {
            // The (int) casts truncate toward zero, so a result can land one unit short of the
            // exact interpolation.
            Point result = Point.Empty;
            result.X = (int) (from.X + ((to.X - from.X) * amount));
            result.Y = (int) (from.Y + ((to.Y - from.Y) * amount));
            return result;
        }

        internal static Point Midpoint(Point from, Point to)
        {
            return Lerp(from, to, 0.5f);
        }

        internal static Point[] ToQuadratic(Point[] cubic)
        {
            // A cubic path needs 1 + 3n points: 4, 7, 10 and so on.
            if ((cubic.Length < 4) || ((cubic.Length - 1) % 3 != 0))
            {
                throw new ArgumentException(Localizer.GetString("Invalid number of Points"));
            }
            int segmentCount = (cubic.Length - 1) / 3;
            // Each cubic becomes four quadratics spanning nine points, the last of which is shared
            // with the next segment. So n cubics yield 8n + 1 points; 4 input points give 9.
            Point[] pointArray = new Point[((segmentCount * 4) * 2) + 1];
            for (int i = 0; i < segmentCount; i++)
            {
                Point start = cubic[i * 3];
                Point startControl = cubic[(i * 3) + 1];
                Point endControl = cubic[(i * 3) + 2];
                Point end = cubic[(i * 3) + 3];
                // nearStart and nearEnd lie three quarters of the way from each end toward its
                // control, while the outer controls lie 0.375 of the way. The inner controls lie
                // 0.375 between nearStart and nearEnd, each nudged by a sixteenth of the chord in
                // opposite directions.
                Point nearStart = Lerp(start, startControl, 0.75f);
                Point nearEnd = Lerp(end, endControl, 0.75f);
                int offsetX = (end.X - start.X) / 0x10;
                int offsetY = (end.Y - start.Y) / 0x10;
                Point firstControl = Lerp(start, startControl, 0.375f);
                Point secondControl = Lerp(nearStart, nearEnd, 0.375f);
                secondControl.X -= offsetX;
                secondControl.Y -= offsetY;
                Point thirdControl = Lerp(nearEnd, nearStart, 0.375f);
                thirdControl.X += offsetX;
                thirdControl.Y += offsetY;
                Point fourthControl = Lerp(end, endControl, 0.375f);
                // Each anchor is the midpoint of its neighbouring controls, up to truncation, so
                // adjoining quadratics leave every joint in the same direction they enter it.
                Point firstAnchor = Midpoint(firstControl, secondControl);
                Point secondAnchor = Midpoint(nearStart, nearEnd);
                Point thirdAnchor = Midpoint(thirdControl, fourthControl);
                // Slot index + 8 of segment i is slot index of segment i + 1, and both hold the
                // same shared endpoint.
                int index = (i * 4) * 2;
                pointArray[index] = start;
                pointArray[index + 1] = firstControl;
                pointArray[index + 2] = firstAnchor;
                pointArray[index + 3] = secondControl;
                pointArray[index + 4] = secondAnchor;
                pointArray[index + 5] = thirdControl;
                pointArray[index + 6] = thirdAnchor;
                pointArray[index + 7] = fourthControl;
                pointArray[index + 8] = end;
            }
            return pointArray;
        }

        internal override void WriteDefinition(ShapeWriter writer, C1FlashMovie movie)
        {
            if (!base.IsDefinedInMovie(movie))
            {
                ShapeBuilder builder = new ShapeBuilder(this.Geometry);
                base.SetID(builder.ID);
                base.WriteFillStyle(writer, builder);
                // A path whose last point equals its first counts as closed and gets the fill IDs.
                // An open path passes 0 for both fills and is only stroked.
                if (this.points[0] == this.points[this.points.Length - 1])
                {
                    builder.Records.AddRecord(new StyleChangeRecord(false, true, true, false, true, this.points[0].X, this.points[0].Y, this._fillStyleID0, this._fillStyleID1, this._lineStyleID, null, null));
                }
                else
                {
                    builder.Records.AddRecord(new StyleChangeRecord(false, true, true, false, true, this.points[0].X, this.points[0].Y, 0u, 0u, this._lineStyleID, null, null));
                }
                Point point = this.points[0];
                int index = 1;
                // The constructor's odd-count rule keeps index + 1 inside the array on every step.
                while (index < this.points.Length)
                {
                    int controlDeltaX = this.points[index].X - point.X;
                    int controlDeltaY = this.points[index].Y - point.Y;
                    int anchorDeltaX = this.points[index + 1].X - this.points[index].X;
                    int anchorDeltaY = this.points[index + 1].Y - this.points[index].Y;
                    // A pair whose control and anchor both coincide with the current point adds no
                    // record.
                    if (((controlDeltaX != 0) || (controlDeltaY != 0)) || ((anchorDeltaX != 0) || (anchorDeltaY != 0)))
                    {
                        builder.Records.AddRecord(new CurveRecord(controlDeltaX, controlDeltaY, anchorDeltaX, anchorDeltaY));
                    }
                    point = this.points[index + 1];
                    index += 2;
                }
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
