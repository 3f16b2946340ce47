// Part of the stand-in for the C1Report report engine (see C1Report.cs): the report definition.
// Definitions are plain XML files; one file holds any number of reports, picked by name:
//
//   <Reports>
//     <Report Name="C1REPORT1" Title="Customer list" FontName="Arial" FontSize="9"
//             Landscape="false" Columns="1" DetailHeight="0">
//       <RecordSource>SELECT client_name, address_city, nTaxRate FROM tbClientInfo</RecordSource>
//       <Field Text="[client_name]" Caption="Customer" Left="0" Width="200" />
//       <Field Text="[address_city], [address_state]" Caption="City" Left="200" Width="150" />
//       <Field Text="[nTaxRate]" Format="0.00" Caption="Tax %" Left="350" Width="60" Align="Right" />
//     </Report>
//   </Reports>
//
// Report: Name (required), Title (printed once at the top), FontName (default Arial), FontSize in
// points (default 9), Landscape (default false: US Letter portrait), Columns (records side by side
// across the page, e.g. 3 for labels; default 1), DetailHeight (least height in points of one
// record; default 0). RecordSource: the query whose rows the caller hands to DataSource.Recordset.
// Field: Text with [column] for a column's value of the record (plain text as is), Format (a .NET
// format string applied to each value, e.g. "C2", "d", "0.00"), Caption (heading above the field on
// every page), Left, Top and Width in points within the record (the page has 36-point margins),
// Align (Left, Center or Right), Bold (true/false). A record is as high as its tallest field; text
// wraps at the field's width.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Xml;

namespace C1.Win.C1Report
{
	internal class ReportDefinition
	{
		public string Name;
		public string Title;
		public string RecordSource;
		public string FontName;
		public double FontSize;
		public bool Landscape;
		public int Columns;
		public double DetailHeight;
		public readonly List<ReportField> Fields = new List<ReportField>();

		/// <summary>Reads the report named reportName (case ignored) from the definition file.</summary>
		public static ReportDefinition Load(string fileName, string reportName)
		{
			XmlDocument xml = new XmlDocument();
			xml.Load(fileName);
			foreach (XmlElement report in xml.DocumentElement.GetElementsByTagName("Report"))
			{
				if (!string.Equals(report.GetAttribute("Name"), reportName, StringComparison.OrdinalIgnoreCase))
					continue;
				ReportDefinition definition = new ReportDefinition();
				definition.Name = report.GetAttribute("Name");
				definition.Title = report.GetAttribute("Title");
				definition.FontName = Attribute(report, "FontName", "Arial");
				definition.FontSize = Number(report, "FontSize", 9);
				definition.Landscape = Attribute(report, "Landscape", "false").Equals("true", StringComparison.OrdinalIgnoreCase);
				definition.Columns = Math.Max(1, (int)Number(report, "Columns", 1));
				definition.DetailHeight = Number(report, "DetailHeight", 0);
				XmlNode recordSource = report.SelectSingleNode("RecordSource");
				definition.RecordSource = recordSource == null ? "" : recordSource.InnerText.Trim();
				foreach (XmlElement field in report.SelectNodes("Field"))
				{
					ReportField reportField = new ReportField();
					reportField.Text = field.GetAttribute("Text");
					reportField.Format = field.GetAttribute("Format");
					reportField.Caption = field.GetAttribute("Caption");
					reportField.Left = Number(field, "Left", 0);
					reportField.Top = Number(field, "Top", 0);
					reportField.Width = Number(field, "Width", 100);
					reportField.Align = Attribute(field, "Align", "Left");
					reportField.Bold = Attribute(field, "Bold", "false").Equals("true", StringComparison.OrdinalIgnoreCase);
					definition.Fields.Add(reportField);
				}
				return definition;
			}
			throw new ArgumentException("The report '" + reportName + "' is not in " + fileName + ".");
		}

		private static string Attribute(XmlElement element, string name, string fallback)
		{
			string value = element.GetAttribute(name);
			return value.Length == 0 ? fallback : value;
		}

		private static double Number(XmlElement element, string name, double fallback)
		{
			string value = element.GetAttribute(name);
			return value.Length == 0 ? fallback : double.Parse(value, CultureInfo.InvariantCulture);
		}
	}

	internal class ReportField
	{
		private static readonly Regex columnToken = new Regex(@"\[([^\]]+)\]");

		public string Text;
		public string Format;
		public string Caption;
		public double Left;
		public double Top;
		public double Width;
		public string Align;
		public bool Bold;

		/// <summary>The field's text for one record: each [column] replaced by its formatted value.</summary>
		public string TextOf(Func<string, object> value)
		{
			return columnToken.Replace(Text, match => FormatValue(value(match.Groups[1].Value)));
		}

		/// <summary>The value when the field is one [column] alone, else null (the Excel sheet keeps
		/// such numbers as numbers).</summary>
		public object ValueOf(Func<string, object> value)
		{
			Match match = columnToken.Match(Text);
			return match.Success && match.Length == Text.Length ? value(match.Groups[1].Value) : null;
		}

		private string FormatValue(object value)
		{
			if (value == null || value is DBNull)
				return "";
			IFormattable formattable = value as IFormattable;
			if (formattable != null && Format.Length > 0)
				return formattable.ToString(Format, CultureInfo.CurrentCulture);
			return Convert.ToString(value, CultureInfo.CurrentCulture);
		}
	}
}
