using System;
using System.Drawing;

namespace C1.C1Excel
{
	public partial class C1XLBook
	{
		/// <summary>
		/// Gets the screen resolution in dots per inch, measured once and kept.
		/// </summary>
		internal static PointF GetDpi()
		{
			if (_dpi.IsEmpty)
			{
				using (Graphics g = Graphics.FromHwnd(IntPtr.Zero))
					_dpi = new PointF(g.DpiX, g.DpiY);
			}
			return _dpi;
		}
	}
}
