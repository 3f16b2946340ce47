// Part of the stand-in for the C1Report report engine (see C1Report.cs): writes a rendered report
// to a file. PDF holds the laid-out pages (PDFsharp); HTML, RTF and the Excel sheet (.xls through
// NPOI) hold the title, the captions as a heading row and one row per record, a cell per field.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using PdfSharp.Drawing;
using PdfSharp.Pdf;

namespace C1.Win.C1Report
{
	internal static class ReportWriters
	{
		public static void WritePdf(string fileName, ReportDefinition definition, List<ReportPage> pages)
		{
			using (PdfDocument document = new PdfDocument())
			{
				document.Info.Title = definition.Title ?? "";
				foreach (ReportPage page in pages)
				{
					PdfPage pdfPage = document.AddPage();
					pdfPage.Width = page.Width;
					pdfPage.Height = page.Height;
					using (XGraphics graphics = XGraphics.FromPdfPage(pdfPage))
						ReportLayout.Draw(page, graphics, definition.FontName);
				}
				document.Save(fileName);
			}
		}

		private static bool HasCaptions(ReportDefinition definition)
		{
			return definition.Fields.Exists(field => !string.IsNullOrEmpty(field.Caption));
		}

		public static void WriteHtml(string fileName, ReportDefinition definition, List<ReportRecord> records)
		{
			StringBuilder html = new StringBuilder();
			string title = WebUtility.HtmlEncode(definition.Title ?? "");
			html.Append("<html>\r\n<head>\r\n<meta http-equiv=\"Content-Type\" content=\"text/html; charset=utf-8\">\r\n<title>").Append(title).Append("</title>\r\n</head>\r\n");
			html.Append("<body style=\"font-family: '").Append(WebUtility.HtmlEncode(definition.FontName)).Append("'; font-size: ").Append(definition.FontSize.ToString(System.Globalization.CultureInfo.InvariantCulture)).Append("pt\">\r\n");
			if (title.Length > 0)
				html.Append("<h2>").Append(title).Append("</h2>\r\n");
			html.Append("<table border=\"1\" cellspacing=\"0\" cellpadding=\"3\">\r\n");
			if (HasCaptions(definition))
			{
				html.Append("<tr>");
				foreach (ReportField field in definition.Fields)
					html.Append("<th align=\"").Append(field.Align.ToLowerInvariant()).Append("\">").Append(HtmlText(field.Caption)).Append("</th>");
				html.Append("</tr>\r\n");
			}
			foreach (ReportRecord record in records)
			{
				html.Append("<tr>");
				for (int i = 0; i < definition.Fields.Count; i++)
				{
					string text = HtmlText(record.Texts[i]);
					if (definition.Fields[i].Bold)
						text = "<b>" + text + "</b>";
					html.Append("<td align=\"").Append(definition.Fields[i].Align.ToLowerInvariant()).Append("\">").Append(text.Length == 0 ? "&nbsp;" : text).Append("</td>");
				}
				html.Append("</tr>\r\n");
			}
			html.Append("</table>\r\n</body>\r\n</html>\r\n");
			File.WriteAllText(fileName, html.ToString(), new UTF8Encoding(false));
		}

		private static string HtmlText(string text)
		{
			return WebUtility.HtmlEncode(text ?? "").Replace("\r\n", "\n").Replace("\n", "<br>");
		}

		public static void WriteRtf(string fileName, ReportDefinition definition, List<ReportRecord> records)
		{
			StringBuilder rtf = new StringBuilder();
			int halfPoints = (int)Math.Round(definition.FontSize * 2);
			rtf.Append(@"{\rtf1\ansi\deff0{\fonttbl{\f0 ").Append(RtfText(definition.FontName)).Append(";}}");
			if (definition.Landscape)
				rtf.Append(@"\paperw15840\paperh12240\landscape");
			rtf.Append(@"\f0\fs").Append(halfPoints).Append("\r\n");
			if (!string.IsNullOrEmpty(definition.Title))
				rtf.Append(@"{\pard\b\fs").Append(halfPoints + 8).Append(" ").Append(RtfText(definition.Title)).Append(@"\par}").Append("\r\n");
			if (HasCaptions(definition))
			{
				string[] captions = definition.Fields.ConvertAll(field => field.Caption).ToArray();
				RtfRow(rtf, definition, captions, true);
			}
			foreach (ReportRecord record in records)
				RtfRow(rtf, definition, record.Texts, false);
			rtf.Append(@"\pard\par}");
			File.WriteAllText(fileName, rtf.ToString(), Encoding.ASCII);
		}

		private static void RtfRow(StringBuilder rtf, ReportDefinition definition, string[] texts, bool heading)
		{
			rtf.Append(@"\trowd\trgaph60");
			int right = 0;
			foreach (ReportField field in definition.Fields)
			{
				right += (int)Math.Round(field.Width * 20);
				rtf.Append(@"\cellx").Append(right);
			}
			for (int i = 0; i < texts.Length; i++)
			{
				string align = string.Equals(definition.Fields[i].Align, "Right", StringComparison.OrdinalIgnoreCase) ? @"\qr" : string.Equals(definition.Fields[i].Align, "Center", StringComparison.OrdinalIgnoreCase) ? @"\qc" : @"\ql";
				bool bold = heading || definition.Fields[i].Bold;
				rtf.Append(@"\pard\intbl").Append(align).Append(bold ? @"\b " : " ").Append(RtfText(texts[i])).Append(bold ? @"\b0" : "").Append(@"\cell");
			}
			rtf.Append(@"\row").Append("\r\n");
		}

		/// <summary>Escapes RTF's special characters; characters past ASCII become \uN.</summary>
		private static string RtfText(string text)
		{
			StringBuilder escaped = new StringBuilder();
			foreach (char c in (text ?? "").Replace("\r\n", "\n"))
			{
				if (c == '\\' || c == '{' || c == '}')
					escaped.Append('\\').Append(c);
				else if (c == '\n')
					escaped.Append(@"\line ");
				else if (c > 127)
					escaped.Append(@"\u").Append((int)(short)c).Append('?');
				else
					escaped.Append(c);
			}
			return escaped.ToString();
		}

		public static void WriteExcel(string fileName, ReportDefinition definition, List<ReportRecord> records)
		{
			HSSFWorkbook workbook = new HSSFWorkbook();
			ISheet sheet = workbook.CreateSheet(SheetName(definition));
			int rowIndex = 0;
			ICellStyle boldStyle = workbook.CreateCellStyle();
			IFont boldFont = workbook.CreateFont();
			boldFont.Boldweight = (short)FontBoldWeight.Bold;
			boldStyle.SetFont(boldFont);
			if (!string.IsNullOrEmpty(definition.Title))
			{
				ICell title = sheet.CreateRow(rowIndex++).CreateCell(0);
				title.SetCellValue(definition.Title);
				title.CellStyle = boldStyle;
			}
			if (HasCaptions(definition))
			{
				IRow captions = sheet.CreateRow(rowIndex++);
				for (int i = 0; i < definition.Fields.Count; i++)
				{
					ICell cell = captions.CreateCell(i);
					cell.SetCellValue(definition.Fields[i].Caption);
					cell.CellStyle = boldStyle;
				}
			}
			foreach (ReportRecord record in records)
			{
				IRow row = sheet.CreateRow(rowIndex++);
				for (int i = 0; i < definition.Fields.Count; i++)
				{
					object value = record.Values[i];
					ICell cell = row.CreateCell(i);
					if (value is byte || value is short || value is int || value is long || value is float || value is double || value is decimal)
						cell.SetCellValue(Convert.ToDouble(value));
					else
						cell.SetCellValue(record.Texts[i]);
				}
			}
			for (int i = 0; i < definition.Fields.Count; i++)
				sheet.SetColumnWidth(i, Math.Min(255 * 256, (int)(definition.Fields[i].Width / 5.25 * 256)));
			using (FileStream file = File.Create(fileName))
				workbook.Write(file);
		}

		/// <summary>The report's name as a sheet name: at most 31 characters, none of : \ / ? * [ ].</summary>
		private static string SheetName(ReportDefinition definition)
		{
			StringBuilder name = new StringBuilder();
			foreach (char c in definition.Name)
				name.Append(":\\/?*[]".IndexOf(c) >= 0 ? '_' : c);
			string sheet = name.Length == 0 ? "Report" : name.ToString();
			return sheet.Length > 31 ? sheet.Substring(0, 31) : sheet;
		}
	}
}
