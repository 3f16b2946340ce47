namespace C1.C1Flash
{
    using C1.C1Flash.Base;
    using System.Drawing;

    public abstract partial class FShape
    {
        /// <summary>
        /// The shape's box by its corners, in twips. A new shape is unscaled and drawn with a
        /// black line one pixel (20 twips) wide and no fill.
        /// </summary>
        protected FShape(int left, int top, int right, int bottom)
        {
            this.Geometry = new ShapeGeometry(left, top, right, bottom);
            this._scaleX = 65536;
            this._scaleY = 65536;
            this._lineWidth = 20;
            this._lineColor = Color.Black;
        }
    }
}
