// Stand-in for the C1Report report engine (C1.Win.C1Report), a licensed component that cannot be had
// here. frmReportPreview holds one C1Report per report, saves the chosen one with RenderToFile as
// HTML, PDF, Excel or RTF, and cancels a report without data from its no-data handler. Being
// a stand-in, it reads a plain XML report definition (ReportDefinition.cs tells the format), lays
// its fields out over the rows handed to DataSource.Recordset, and writes PDF through PDFsharp,
// Excel (.xls) through NPOI, HTML and RTF as text; Document prints or previews the pages.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing.Printing;

namespace C1.Win.C1Report
{
	public enum FileFormatEnum
	{
		Html,
		Pdf,
		Excel,
		Rtf
	}

	/// <summary>Where a report's rows come from: the definition's query, and the rows the caller
	/// fetched with it (a DataTable, DataView or DataSet, whose first table is taken).</summary>
	public class ReportDataSource
	{
		public string RecordSource { get; set; }
		public object Recordset { get; set; }
	}

	public class C1Report : Component
	{
		private ReportDefinition definition;
		private ReportPrintDocument document;

		public C1Report()
		{
			DataSource = new ReportDataSource();
		}

		/// <summary>Raised when a render finds no rows; a handler may set Cancel to stop the render.</summary>
		public event EventHandler NoData;

		public ReportDataSource DataSource { get; private set; }

		/// <summary>Set during a render (from NoData) to stop it: no file is written, nothing printed.</summary>
		public bool Cancel { get; set; }

		/// <summary>The report's pages for a print preview or a printer.</summary>
		public PrintDocument Document
		{
			get
			{
				if (document == null)
					document = new ReportPrintDocument(this);
				return document;
			}
		}

		/// <summary>Takes the report named reportName from a definition file; DataSource.RecordSource
		/// becomes the definition's query.</summary>
		public void Load(string fileName, string reportName)
		{
			definition = ReportDefinition.Load(fileName, reportName);
			DataSource.RecordSource = definition.RecordSource;
		}

		public void RenderToFile(string fileName, FileFormatEnum format)
		{
			List<ReportRecord> records = GetRecords();
			if (records == null)
				return;
			switch (format)
			{
				case FileFormatEnum.Html:
					ReportWriters.WriteHtml(fileName, definition, records);
					break;
				case FileFormatEnum.Rtf:
					ReportWriters.WriteRtf(fileName, definition, records);
					break;
				case FileFormatEnum.Excel:
					ReportWriters.WriteExcel(fileName, definition, records);
					break;
				default:
					ReportWriters.WritePdf(fileName, definition, ReportLayout.Layout(definition, records));
					break;
			}
		}

		internal ReportDefinition Definition
		{
			get { return definition; }
		}

		/// <summary>The fields' texts of every row, or null when a NoData handler cancelled.</summary>
		internal List<ReportRecord> GetRecords()
		{
			if (definition == null)
				throw new InvalidOperationException("No report definition is loaded.");
			Cancel = false;
			DataView rows = RowsOf(DataSource.Recordset);
			if (rows == null || rows.Count == 0)
			{
				if (NoData != null)
					NoData(this, EventArgs.Empty);
				if (Cancel)
					return null;
			}
			List<ReportRecord> records = new List<ReportRecord>();
			if (rows == null)
				return records;
			foreach (DataRowView row in rows)
			{
				Func<string, object> value = column =>
				{
					if (!rows.Table.Columns.Contains(column))
						throw new ArgumentException("The report '" + definition.Name + "' names a column that its rows lack: " + column + ".");
					return row[column];
				};
				ReportRecord record = new ReportRecord();
				record.Texts = new string[definition.Fields.Count];
				record.Values = new object[definition.Fields.Count];
				for (int i = 0; i < definition.Fields.Count; i++)
				{
					record.Texts[i] = definition.Fields[i].TextOf(value);
					record.Values[i] = definition.Fields[i].ValueOf(value);
				}
				records.Add(record);
			}
			return records;
		}

		private static DataView RowsOf(object recordset)
		{
			if (recordset == null)
				return null;
			if (recordset is DataView)
				return (DataView)recordset;
			if (recordset is DataTable)
				return ((DataTable)recordset).DefaultView;
			DataSet dataSet = recordset as DataSet;
			if (dataSet != null)
				return dataSet.Tables.Count == 0 ? null : dataSet.Tables[0].DefaultView;
			throw new ArgumentException("A report's Recordset must be a DataTable, DataView or DataSet.");
		}
	}

	internal class ReportRecord
	{
		public string[] Texts;
		public object[] Values;
	}
}
