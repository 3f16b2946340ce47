/*
 * Holds the number formats that BIFF8 workbooks define by id without a FORMAT record, and formats
 * dates that use Japanese era codes. The static constructor builds the format table and the era
 * name arrays once. GetFormats hands out that single shared table. FormatJapaneseDateTime creates
 * one JapaneseCalendar on first use, finds the value's era, replaces the era and era-year tokens
 * outside quoted text, and passes the rest of the pattern to DateTime.ToString.
 */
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
		/// <summary>
		/// Null until FormatJapaneseDateTime first needs it, then reused by every later call.
		/// </summary>
		private static Calendar _jpCalendar;//for compare Era

		#endregion Fields

		#region Initialization

		static BuiltInFormats()
		{
			// Number formats that every BIFF8 book has without a FORMAT record, by id.
			Hashtable formats = new Hashtable();
			// Keys are boxed shorts, and Hashtable matches boxed values by type as well as value,
			// so a lookup with an int such as 0 will not find (short)0.
			formats[(short)0] = "General";
			formats[(short)1] = "0";
			formats[(short)2] = "0.00";
			formats[(short)3] = "#,##0";
			formats[(short)4] = "#,##0.00";
			formats[(short)5] = "\"$\"#,##0_);(\"$\"#,##0)";
			formats[(short)6] = "\"$\"#,##0_);[Red](\"$\"#,##0)";
			formats[(short)7] = "\"$\"#,##0.00_);(\"$\"#,##0.00)";
			formats[(short)8] = "\"$\"#,##0.00_);[Red](\"$\"#,##0.00)";
			formats[(short)9] = "0%";
			formats[(short)10] = "0.00%";
			formats[(short)11] = "0.00E+00";
			formats[(short)12] = "# ?/?";
			formats[(short)13] = "# ??/??";
			formats[(short)14] = "m/d/yy";
			formats[(short)15] = "d-mmm-yy";
			formats[(short)16] = "d-mmm";
			formats[(short)17] = "mmm-yy";
			formats[(short)18] = "h:mm AM/PM";
			formats[(short)19] = "h:mm:ss AM/PM";
			formats[(short)20] = "h:mm";
			formats[(short)21] = "h:mm:ss";
			formats[(short)22] = "m/d/yy h:mm";
			formats[(short)37] = "#,##0_);(#,##0)";
			formats[(short)38] = "#,##0_);[Red](#,##0)";
			formats[(short)39] = "#,##0.00_);(#,##0.00)";
			formats[(short)40] = "#,##0.00_);[Red](#,##0.00)";
			formats[(short)41] = "_(* #,##0_);_(* (#,##0);_(* \"-\"_);_(@_)";
			formats[(short)42] = "_(\"$\"* #,##0_);_(\"$\"* (#,##0);_(\"$\"* \"-\"_);_(@_)";
			formats[(short)43] = "_(* #,##0.00_);_(* (#,##0.00);_(* \"-\"??_);_(@_)";
			formats[(short)44] = "_(\"$\"* #,##0.00_);_(\"$\"* (#,##0.00);_(\"$\"* \"-\"??_);_(@_)";
			formats[(short)45] = "mm:ss";
			formats[(short)46] = "[h]:mm:ss";
			formats[(short)47] = "mm:ss.0";
			formats[(short)48] = "##0.0E+0";
			formats[(short)49] = "@";
			_formats = formats;
			// Japanese eras from Meiji on, in the order of JapaneseCalendar's era numbers: full
			// name (ggg), first character (gg) and initial (g).
			_htEraGgg = new string[] { "\u660E\u6CBB", "\u5927\u6B63", "\u662D\u548C", "\u5E73\u6210", "\u4EE4\u548C" };
			_htEraGg = new string[] { "\u660E", "\u5927", "\u662D", "\u5E73", "\u4EE4" };
			_htEraG = new string[] { "M", "T", "S", "H", "R" };
			// First day of the Meiji era, the first that the Japanese calendar knows.
			_minJpDate = new DateTime(1868, 9, 8);
		}
		#endregion Initialization

		#region Methods

		// --------------------------------------------------------------------------------
		// Internal members ---------------------------------------------------------------
		internal static IDictionary GetFormats()
		{
			// Returns the shared instance itself, so any change a caller makes is seen by every
			// book; C1XLBook's Reset and StartSave copy its entries into their own table.
			return _formats;
		}
		#endregion Methods

		#region Implementation

		// --------------------------------------------------------------------------------
		// Private members ----------------------------------------------------------------
		internal static string FormatJapaneseDateTime(string fmt, DateTime value)
		{
			// JapaneseCalendar supports no dates before Meiji, so GetEra would fail for them;
			// older dates take the fallback branch.
			if(value >= _minJpDate)
			{
				if(_jpCalendar == null)
				{
					_jpCalendar = new JapaneseCalendar();
				}
				// Era numbers start at 1 for Meiji, hence id-1 as the array index. For example,
				// 2000-01-01 is Heisei, era 4, which gives index 3.
				int id = _jpCalendar.GetEra(value);
				// Longer tokens go first: replacing "g" before "ggg" would turn one full era name
				// into three initials.
				fmt = XLStyle.ReplaceUnquoted(fmt,"ggg",_htEraGgg[id-1]);
				fmt = XLStyle.ReplaceUnquoted(fmt,"gg",_htEraGg[id-1]);
				fmt = XLStyle.ReplaceUnquoted(fmt,"g",_htEraG[id-1]);
				// "ee" is replaced before "e" for the same reason. For 2000-01-01 the era year 12
				// prints as "12", and era year 2 would print as "02".
				fmt = XLStyle.ReplaceUnquoted(fmt,"ee",_jpCalendar.GetYear(value).ToString("00"));
				fmt = XLStyle.ReplaceUnquoted(fmt,"e",_jpCalendar.GetYear(value).ToString());
				return value.ToString(fmt);
			}
			else
			{
				// "ee" is replaced first so that it becomes one "yyyy" rather than two.
				fmt = fmt.Replace("ee","yyyy");
				fmt = fmt.Replace("e","yyyy");
				return value.ToString(fmt);
			}
		}
		#endregion Implementation
	}
}
