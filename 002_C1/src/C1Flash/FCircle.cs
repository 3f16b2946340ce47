/*
 * Defines an oval whose bounding square is centred on the given point, with sides twice the
 * radius.
 */
namespace C1.C1Flash
{
    using System.Drawing;

    public class FCircle : FOval
    {
        public FCircle(int centerX, int centeryY, int radius) : base(new Rectangle(centerX - radius, centeryY - radius, radius * 2, radius * 2))
        {
        }

        public FCircle(Point center, int radius) : this(center.X, center.Y, radius)
        {
        }
    }
}
