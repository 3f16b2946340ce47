using System;

namespace C1.C1Excel
{
	/// <summary>
	/// A cell of a worksheet: its value (a string, a number or nothing) and its style.
	/// </summary>
	public class XLCell
	{
		private object	_value;
		private XLStyle	_style;
		internal int	_ixfe;

		internal XLCell()
		{
		}
		/// <summary>
		/// Gets or sets the cell's value: a string, a number (a date is saved as its number), or
		/// null.
		/// </summary>
		public object Value
		{
			get { return _value; }
			set { _value = value; }
		}
		/// <summary>
		/// Gets or sets the cell's style; null for the Normal style.
		/// </summary>
		public XLStyle Style
		{
			get { return _style; }
			set { _style = value; }
		}
	}
}
