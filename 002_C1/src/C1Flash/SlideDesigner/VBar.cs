using System;
using System.Drawing;
using System.ComponentModel;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Security.Permissions;
using C1.C1Flash;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;

namespace C1.C1Flash.SlideDesigner
{
	[Serializable]
	[TypeConverter(typeof(GenericTypeConverter))]
	public class VBar : IDisposable
	{
		private SlideView		_owner = null;
		private bool			_scrollBarVisible = false;
		private bool			_disposed = false;
		private VScrollBar		_scrollBar = null;

		#region ** ctor
		// contructor
		internal VBar(SlideView owner)
		{
			// save pointer to owner control
			_owner = owner;

			// create scroll bar
			_scrollBar = new VScrollBar();
			_scrollBar.Cursor = Cursors.Default;
			// Starts with an empty 0..0 range so nothing scrolls until the owner sets a real
			// range.
			_scrollBar.Maximum = _scrollBar.Minimum = 0;

			// listen to scroll events
			_scrollBar.Scroll += new ScrollEventHandler(_HandleScroll);
		}

		// dispose of the object
		void IDisposable.Dispose()
		{
			Dispose(true);
		}

		// dispose of the object
		public virtual void Dispose(bool disposing)
		{
			// make sure we only do this once
			if (!_disposed)
			{
				// if called by user code, clean up scroll bar
				if (disposing)
				{
					// Unhook before disposing so no late scroll event reaches the owner.
					_scrollBar.Scroll -= new ScrollEventHandler(_HandleScroll);
					_scrollBar.Dispose();
				}

				// done
				_disposed = true;
			}
		}

		// scroll bar changed its value
		private void _HandleScroll(object sender, ScrollEventArgs se)
		{
			// The owner may be null, in which case scroll events are dropped.
			if (_owner != null)
			{
				_owner.OnVScroll(se);
			}
		}
		#endregion

		#region ** internal (for the owner control)

		// access to the actual scroll bar
		internal VScrollBar ScrollBarControl
		{
			// The owner hosts this control directly; changes made through it bypass the clamping
			// above.
			get { return _scrollBar; }
		}
		#endregion

		#region ** properties (everything else)

		/// <summary>
		/// Gets or sets the width of the scroll bar.
		/// </summary>
		public int Width 
		{
			get { return _scrollBar.Width; }
			set { _scrollBar.Width = value; }
		}

		/// <summary>
		/// Gets or sets the height of the scroll bar.
		/// </summary>
		internal int Height 
		{
			get { return _scrollBar.Height; }
			set { _scrollBar.Height = value; }
		}


		/// <summary>
		/// Gets or sets a value indicating whether the scroll bar should be shown.
		/// </summary>
		internal bool Visible 
		{
			// The control's Visible reads false while its parent is hidden, so the requested state
			// is also kept in VisibilityFlag.
			get { return _scrollBar.Visible; }
			set 
            { _scrollBar.Visible = _scrollBarVisible = value; }
		}

        /// <summary>
        /// Gets bool value indicating if scrollbar should be shown.
        /// </summary>
        internal bool VisibilityFlag
        {
            // Holds the requested visibility without showing or hiding the control. It can differ
            // from Visible when the parent is not shown.
            get { return _scrollBarVisible; }
            set { _scrollBarVisible = value; }
        }

		/// <summary>
		/// Gets or sets the location of the scroll bar.
		/// </summary>
        internal Point Location
		{
			get { return _scrollBar.Location; }
			set { _scrollBar.Location = value; }
		}

		/// <summary>
		/// Gets or sets the upper limit of the scroll bar's range.
		/// </summary>
        internal int Maximum
		{
			get { return _scrollBar.Maximum; }
			set { _scrollBar.Maximum = value; }
		}

		/// <summary>
		/// Gets or sets the lower limit of the scroll bar's range.
		/// </summary>
        internal int Minimum
		{
			get { return _scrollBar.Minimum; }
			set { _scrollBar.Minimum = value; }
		}


		/// <summary>
		/// Gets or sets a value which represents how much the thumb moves when the user clicks the bar.
		/// </summary>
        internal int LargeChange
		{
			get { return _scrollBar.LargeChange; }
			// A negative LargeChange would make the scroll bar throw, so negative values are
			// ignored and the old step is kept.
			set { if (value >= 0) _scrollBar.LargeChange = value; }
		}

		/// <summary>
		/// Gets or sets a value which represents how much the thumb moves when the user presses an arrow key.
		/// </summary>
        internal int SmallChange
		{
			get { return _scrollBar.SmallChange; }
			// Negative values are ignored for the same reason as LargeChange.
			set { if (value >= 0) _scrollBar.SmallChange = value; }
		}

		/// <summary>
		/// Gets or sets the position of the scroll bar's thumb.
		/// </summary>
        internal int Value
		{
			get { return _scrollBar.Value; }
			set
			{
				// ScrollBar.Value throws when set outside Minimum..Maximum, so out-of-range
				// requests are clamped instead. Note the thumb can only be dragged to Maximum -
				// LargeChange + 1, but this setter allows anything up to Maximum.
				if (value < _scrollBar.Minimum) value = _scrollBar.Minimum;
				if (value > _scrollBar.Maximum) value = _scrollBar.Maximum;
				_scrollBar.Value = value;
			}
		}
		#endregion

		#region ** Overrides
		/// <summary>
		/// Overrides <see cref="Object.ToString"/>.
		/// </summary>
		/// <returns>A <see cref="string"/> corresponding to the current object.</returns>
		public override string ToString()
		{
			return "Vertical ScrollBar";
		}
		#endregion
	}
}
