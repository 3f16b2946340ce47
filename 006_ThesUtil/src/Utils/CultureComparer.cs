/*
 * Compares strings by the given culture's rules with StringSort, giving the single sort order that
 * both the binary search and the inserts rely on.
 */
using System.Collections;
using System.Globalization;

namespace ThesUtil.Utils
{
	class CultureComparer : IComparer
	{
		private CultureInfo culture = null;

		public CultureComparer( CultureInfo ci )
		{
			culture = ci;
		}

		public int Compare( object a, object b )
		{
			return culture.CompareInfo.Compare( (string)a, (string)b, CompareOptions.StringSort );
		}
	}
}
