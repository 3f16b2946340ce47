namespace C1.C1Flash.SlideDesigner
{
    using System.Windows.Forms;

    /// <summary>
    /// The slide designer's view: it hosts its vertical scroll bar at its right edge and passes
    /// the bar's scrolling on through its Scroll event.
    /// </summary>
    public class SlideView : ScrollableControl
    {
        private VBar _vBar;

        public SlideView()
        {
            this._vBar = new VBar(this);
            this._vBar.ScrollBarControl.Dock = DockStyle.Right;
            this.Controls.Add(this._vBar.ScrollBarControl);
        }

        internal void OnVScroll(ScrollEventArgs se)
        {
            this.OnScroll(se);
            this.Invalidate();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                this._vBar.Dispose(true);
            }
            base.Dispose(disposing);
        }
    }
}
