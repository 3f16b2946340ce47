using System;
using System.Collections;
using System.Globalization;

namespace C1.C1Excel
{
	internal class BuiltInFormats
	{
		#region Fields

		// --------------------------------------------------------------------------------
		// Private members ----------------------------------------------------------------
		private static IDictionary _formats;
		//initialize Arrays for ggg, gg and g
		private static string[] _htEraGgg;
		private static string[] _htEraGg;
		private static string[] _htEraG;
		//Minium date for Japanese calendar
		private static DateTime _minJpDate;
		private static Calendar _jpCalendar;//for compare Era

		#endregion Fields

		#region Methods

		// --------------------------------------------------------------------------------
		// Internal members ---------------------------------------------------------------
		internal static IDictionary GetFormats()
		{
			return _formats;
		}
		#endregion Methods

		#region Implementation

		// --------------------------------------------------------------------------------
		// Private members ----------------------------------------------------------------
		internal static string FormatJapaneseDateTime(string fmt, DateTime value)
		{
			// Dates before _minJpDate use Gregorian years, since the era tables cover only eras
			// from that date on.
			if(value >= _minJpDate)
			{
				if(_jpCalendar == null)
				{
					_jpCalendar = new JapaneseCalendar();
				}
				// Eras are numbered from 1, so id-1 indexes the era-name arrays.
				int id = _jpCalendar.GetEra(value);
				// Longer tokens are replaced first, so "ggg" is not eaten by the "gg" and "g"
				// replacements.
				fmt = XLStyle.ReplaceUnquoted(fmt,"ggg",_htEraGgg[id-1]);
				fmt = XLStyle.ReplaceUnquoted(fmt,"gg",_htEraGg[id-1]);
				fmt = XLStyle.ReplaceUnquoted(fmt,"g",_htEraG[id-1]);
				// "ee" pads the era year to two digits, so era year 5 becomes "05".
				fmt = XLStyle.ReplaceUnquoted(fmt,"ee",_jpCalendar.GetYear(value).ToString("00"));
				fmt = XLStyle.ReplaceUnquoted(fmt,"e",_jpCalendar.GetYear(value).ToString());
				return value.ToString(fmt);
			}
			else
			{
				// Before the minimum date, era-year tokens fall back to the four-digit Gregorian
				// year.
				fmt = fmt.Replace("ee","yyyy");
				fmt = fmt.Replace("e","yyyy");
				return value.ToString(fmt);
			}
		}
		#endregion Implementation
	}
}
