// Part of the stand-in for the C1Report report engine (see C1Report.cs): lays a definition's fields
// over the records onto pages (title, captions on each page, records top to bottom and, with
// Columns, side by side), measuring text with PDFsharp; the pages are drawn into a PDF or onto a
// printer's or preview's Graphics.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using PdfSharp.Drawing;
using PdfSharpFonts;

namespace C1.Win.C1Report
{
	internal class ReportPage
	{
		public double Width;
		public double Height;
		public readonly List<ReportItem> Items = new List<ReportItem>();
	}

	/// <summary>Lines of text in a box at X, Y of Width, or, with Rule, a line from X to X + Width.</summary>
	internal class ReportItem
	{
		public double X;
		public double Y;
		public double Width;
		public string[] Lines;
		public bool Bold;
		public double FontSize;
		public string Align;
		public bool Rule;
	}

	internal static class ReportLayout
	{
		private const double Margin = 36;
		private const double LetterShort = 612;
		private const double LetterLong = 792;

		public static List<ReportPage> Layout(ReportDefinition definition, List<ReportRecord> records)
		{
			SystemFontResolver.Install();
			// Pages here are always US Letter, turned for Landscape, whatever paper the printer or
			// the definition might name; C1Report takes its page size from the report's own layout
			// settings.
			double pageWidth = definition.Landscape ? LetterLong : LetterShort;
			double pageHeight = definition.Landscape ? LetterShort : LetterLong;
			double bottom = pageHeight - Margin;
			double columnWidth = (pageWidth - 2 * Margin) / definition.Columns;
			XGraphics measure = XGraphics.CreateMeasureContext(new XSize(pageWidth, pageHeight), XGraphicsUnit.Point, XPageDirection.Downwards);
			XFont regular = new XFont(definition.FontName, definition.FontSize, XFontStyle.Regular);
			XFont bold = new XFont(definition.FontName, definition.FontSize, XFontStyle.Bold);
			double lineHeight = regular.GetHeight();

			List<ReportPage> pages = new List<ReportPage>();
			ReportPage page = null;
			double y = 0;
			bool pageHasRecords = false;
			Action newPage = () =>
			{
				page = new ReportPage { Width = pageWidth, Height = pageHeight };
				pages.Add(page);
				y = Margin;
				pageHasRecords = false;
				if (pages.Count == 1 && !string.IsNullOrEmpty(definition.Title))
				{
					XFont titleFont = new XFont(definition.FontName, definition.FontSize + 4, XFontStyle.Bold);
					page.Items.Add(new ReportItem { X = Margin, Y = y, Width = pageWidth - 2 * Margin, Lines = Wrap(definition.Title, titleFont, pageWidth - 2 * Margin, measure), Bold = true, FontSize = definition.FontSize + 4, Align = "Left" });
					y += titleFont.GetHeight() * 1.5;
				}
				if (definition.Fields.Exists(field => !string.IsNullOrEmpty(field.Caption)))
				{
					double captionHeight = 0;
					for (int column = 0; column < definition.Columns; column++)
					{
						foreach (ReportField field in definition.Fields)
						{
							string[] lines = Wrap(field.Caption, bold, field.Width, measure);
							page.Items.Add(new ReportItem { X = Margin + column * columnWidth + field.Left, Y = y, Width = field.Width, Lines = lines, Bold = true, FontSize = definition.FontSize, Align = field.Align });
							captionHeight = Math.Max(captionHeight, lines.Length * lineHeight);
						}
					}
					y += captionHeight + 2;
					page.Items.Add(new ReportItem { X = Margin, Y = y, Width = pageWidth - 2 * Margin, Rule = true });
					y += 4;
				}
			};
			newPage();

			for (int first = 0; first < records.Count; first += definition.Columns)
			{
				List<ReportItem> band = new List<ReportItem>();
				double bandHeight = definition.DetailHeight;
				for (int column = 0; column < definition.Columns && first + column < records.Count; column++)
				{
					ReportRecord record = records[first + column];
					for (int i = 0; i < definition.Fields.Count; i++)
					{
						ReportField field = definition.Fields[i];
						string[] lines = Wrap(record.Texts[i], field.Bold ? bold : regular, field.Width, measure);
						band.Add(new ReportItem { X = Margin + column * columnWidth + field.Left, Y = field.Top, Width = field.Width, Lines = lines, Bold = field.Bold, FontSize = definition.FontSize, Align = field.Align });
						bandHeight = Math.Max(bandHeight, field.Top + lines.Length * lineHeight);
					}
				}
				if (y + bandHeight > bottom && pageHasRecords)
					newPage();
				foreach (ReportItem item in band)
				{
					item.Y += y;
					page.Items.Add(item);
				}
				y += bandHeight;
				pageHasRecords = true;
			}
			return pages;
		}

		/// <summary>Breaks text into lines no wider than width, at spaces and line breaks.</summary>
		private static string[] Wrap(string text, XFont font, double width, XGraphics measure)
		{
			List<string> lines = new List<string>();
			foreach (string paragraph in (text ?? "").Replace("\r\n", "\n").Split('\n'))
			{
				string line = "";
				foreach (string word in paragraph.Split(' '))
				{
					string longer = line.Length == 0 ? word : line + " " + word;
					if (line.Length > 0 && measure.MeasureString(longer, font).Width > width)
					{
						lines.Add(line);
						line = word;
					}
					else
						line = longer;
				}
				lines.Add(line);
			}
			return lines.ToArray();
		}

		/// <summary>Offset from the box's left edge of a line as wide as lineWidth.</summary>
		private static double AlignOffset(ReportItem item, double lineWidth)
		{
			if (string.Equals(item.Align, "Right", StringComparison.OrdinalIgnoreCase))
				return item.Width - lineWidth;
			if (string.Equals(item.Align, "Center", StringComparison.OrdinalIgnoreCase))
				return (item.Width - lineWidth) / 2;
			return 0;
		}

		public static void Draw(ReportPage page, XGraphics graphics, string fontName)
		{
			foreach (ReportItem item in page.Items)
			{
				if (item.Rule)
				{
					graphics.DrawLine(XPens.Black, item.X, item.Y, item.X + item.Width, item.Y);
					continue;
				}
				XFont font = new XFont(fontName, item.FontSize, item.Bold ? XFontStyle.Bold : XFontStyle.Regular);
				double lineHeight = font.GetHeight();
				for (int i = 0; i < item.Lines.Length; i++)
				{
					double width = graphics.MeasureString(item.Lines[i], font).Width;
					graphics.DrawString(item.Lines[i], font, XBrushes.Black, new XPoint(item.X + AlignOffset(item, width), item.Y + i * lineHeight), XStringFormats.TopLeft);
				}
			}
		}

		public static void Draw(ReportPage page, Graphics graphics, string fontName)
		{
			// Drawn in points through a transform: libgdiplus places text wrongly with PageUnit Point.
			graphics.PageUnit = GraphicsUnit.Pixel;
			graphics.ScaleTransform(graphics.DpiX / 72f, graphics.DpiY / 72f);
			foreach (ReportItem item in page.Items)
			{
				if (item.Rule)
				{
					graphics.DrawLine(Pens.Black, (float)item.X, (float)item.Y, (float)(item.X + item.Width), (float)item.Y);
					continue;
				}
				using (Font font = new Font(fontName, (float)item.FontSize, item.Bold ? FontStyle.Bold : FontStyle.Regular, GraphicsUnit.Pixel))
				{
					float lineHeight = font.GetHeight(graphics);
					for (int i = 0; i < item.Lines.Length; i++)
					{
						double width = graphics.MeasureString(item.Lines[i], font).Width;
						graphics.DrawString(item.Lines[i], font, Brushes.Black, (float)(item.X + AlignOffset(item, width)), (float)item.Y + i * lineHeight);
					}
				}
			}
		}
	}

	/// <summary>Prints a report's pages: a printer or the print preview runs it.</summary>
	internal class ReportPrintDocument : PrintDocument
	{
		private readonly C1Report report;
		private List<ReportPage> pages;
		private int nextPage;

		public ReportPrintDocument(C1Report report)
		{
			this.report = report;
		}

		protected override void OnBeginPrint(PrintEventArgs e)
		{
			base.OnBeginPrint(e);
			List<ReportRecord> records = report.GetRecords();
			if (records == null)
			{
				e.Cancel = true;
				return;
			}
			DocumentName = report.Definition.Title ?? report.Definition.Name;
			DefaultPageSettings.Landscape = report.Definition.Landscape;
			pages = ReportLayout.Layout(report.Definition, records);
			nextPage = 0;
		}

		protected override void OnPrintPage(PrintPageEventArgs e)
		{
			base.OnPrintPage(e);
			ReportLayout.Draw(pages[nextPage], e.Graphics, report.Definition.FontName);
			nextPage++;
			e.HasMorePages = nextPage < pages.Count;
		}
	}
}
