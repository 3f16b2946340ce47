// Stand-in for the C1PrintDocument component (C1.C1PrintDocument), a licensed library that cannot be
// had here. Only frmBrowser's designer sets one up (page settings, column spacing, unit, name); no
// code prints with it. It is a System.Drawing.Printing.PrintDocument whose page settings follow the
// designer's settings string.
using System;
using System.Drawing.Printing;
using System.Globalization;

namespace C1.C1PrintDocument
{
	public enum UnitTypeEnum
	{
		Inch
	}

	/// <summary>A length such as "0.5in".</summary>
	public class Unit
	{
		public bool DefaultType { get; set; }
		public string UnitValue { get; set; }
	}

	public class C1PrintDocument : PrintDocument
	{
		private string pageSettings = "";

		public C1PrintDocument()
		{
			ColumnSpacingUnit = new Unit();
		}

		public Unit ColumnSpacingUnit { get; private set; }
		public UnitTypeEnum DefaultUnit { get; set; }

		/// <summary>Space between columns, as ColumnSpacingUnit's value.</summary>
		public string ColumnSpacingStr
		{
			get { return ColumnSpacingUnit.UnitValue; }
			set { ColumnSpacingUnit.UnitValue = value; }
		}

		/// <summary>"color:False;landscape:False;margins:L,R,T,B;papersize:W,H,name" (hundredths of an
		/// inch); sets DefaultPageSettings.</summary>
		public string C1DPageSettings
		{
			get { return pageSettings; }
			set
			{
				pageSettings = value ?? "";
				foreach (string setting in pageSettings.Split(';'))
				{
					int colon = setting.IndexOf(':');
					if (colon < 0)
						continue;
					string name = setting.Substring(0, colon).Trim().ToLowerInvariant();
					string[] values = setting.Substring(colon + 1).Split(',');
					if (name == "color")
						DefaultPageSettings.Color = bool.Parse(values[0]);
					else if (name == "landscape")
						DefaultPageSettings.Landscape = bool.Parse(values[0]);
					else if (name == "margins" && values.Length >= 4)
						DefaultPageSettings.Margins = new Margins(Hundredths(values[0]), Hundredths(values[1]), Hundredths(values[2]), Hundredths(values[3]));
					else if (name == "papersize" && values.Length >= 2)
						DefaultPageSettings.PaperSize = new PaperSize("Custom", Hundredths(values[0]), Hundredths(values[1]));
				}
			}
		}

		private static int Hundredths(string value)
		{
			return int.Parse(value.Trim(), CultureInfo.InvariantCulture);
		}
	}
}
