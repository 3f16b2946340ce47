// Stand-in for the HTML2PDFAddOn converter, a licensed COM add-on of PDFCreatorPilot2 that cannot be
// had here. The quote forms (frmQuote as HTML2PDFClass, frmBrowser as HTML2PDF) connect it to a
// begun piPDFDocument, load the quote's HTML file and convert it: its text, tables and images become
// pages of that document. It hands on to HtmlRenderer.PdfSharp. The licence name and key given to
// StartHTMLEngine are neither checked nor read.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using PDFCreatorPilot2;
using PdfSharp.Drawing;
using TheArtOfDev.HtmlRenderer.Core.Entities;
using TheArtOfDev.HtmlRenderer.PdfSharp;

namespace HTML2PDFAddOn
{
	public class HTML2PDF
	{
		private piPDFDocument pdfDocument;
		private string html;
		private string htmlFolder;

		/// <summary>Page margins in points.</summary>
		public int MarginLeft { get; set; }
		public int MarginRight { get; set; }
		public int MarginTop { get; set; }
		public int MarginBottom { get; set; }

		/// <summary>Takes the licensee and key the caller was given; nothing is checked.</summary>
		public void StartHTMLEngine(string licenseName, string licenseKey)
		{
		}

		public void ConnectToPDFLibrary(piPDFDocument document)
		{
			pdfDocument = document;
		}

		public void DisconnectFromPDFLibrary()
		{
			pdfDocument = null;
		}

		/// <summary>Reads the HTML page; its relative image paths are taken from its folder.</summary>
		public void LoadFromFile(string fileName)
		{
			html = File.ReadAllText(fileName);
			htmlFolder = Path.GetDirectoryName(Path.GetFullPath(fileName));
		}

		/// <summary>Lays the loaded page out on pages of the connected document (its page width, the
		/// margins, its active font for text that names none).</summary>
		public void ConvertAll()
		{
			if (pdfDocument == null || pdfDocument.Document == null)
				throw new InvalidOperationException("No begun PDF document is connected.");
			if (html == null)
				throw new InvalidOperationException("No HTML file is loaded.");

			PdfGenerateConfig config = new PdfGenerateConfig();
			config.ManualPageSize = new XSize(pdfDocument.PDFPAGE_Width, pdfDocument.PageHeight);
			config.MarginLeft = MarginLeft;
			config.MarginRight = MarginRight;
			config.MarginTop = MarginTop;
			config.MarginBottom = MarginBottom;

			string decoration = pdfDocument.ActiveFontUnderline ? "underline" : pdfDocument.ActiveFontStrikeOut ? "line-through" : "none";
			string css = "body { font-family: '" + pdfDocument.ActiveFontName + "'; font-size: " + pdfDocument.ActiveFontSize + "pt;"
				+ " font-weight: " + (pdfDocument.ActiveFontBold ? "bold" : "normal") + ";"
				+ " font-style: " + (pdfDocument.ActiveFontItalic ? "italic" : "normal") + ";"
				+ " text-decoration: " + decoration + "; }";
			PdfGenerator.AddPdfPages(pdfDocument.Document, html, config, PdfGenerator.ParseStyleSheet(css, true), null, LoadImage);
		}

		/// <summary>Finds an image's file: absolute, file: URL, or relative to the page (backslashes
		/// taken as folder separators). Images that are not local files (cid:, http:) are left out;
		/// data: images are read by the renderer itself.</summary>
		private void LoadImage(object sender, HtmlImageLoadEventArgs e)
		{
			string src = e.Src ?? "";
			if (src.StartsWith("data:", StringComparison.OrdinalIgnoreCase))
				return;
			string path = null;
			if (!src.StartsWith("cid:", StringComparison.OrdinalIgnoreCase) && !src.StartsWith("http:", StringComparison.OrdinalIgnoreCase) && !src.StartsWith("https:", StringComparison.OrdinalIgnoreCase))
			{
				string local = src.StartsWith("file:", StringComparison.OrdinalIgnoreCase) ? Uri.UnescapeDataString(src.Substring(5).TrimStart('/')) : src;
				local = local.Replace('\\', '/');
				if (src.StartsWith("file:", StringComparison.OrdinalIgnoreCase) && Path.DirectorySeparatorChar == '/')
					local = "/" + local;
				local = local.Replace('/', Path.DirectorySeparatorChar);
				foreach (string candidate in new[] { local, Path.Combine(htmlFolder, local), Path.Combine(htmlFolder, Path.GetFileName(local)) })
				{
					if (File.Exists(candidate))
					{
						path = candidate;
						break;
					}
				}
			}
			if (path == null)
			{
				e.Callback();
				return;
			}
			// PDFsharp reads JPEG files itself but not palette images (GIF, many PNGs): those are
			// handed over redrawn as 32-bit PNG.
			MemoryStream png = new MemoryStream();
			Image source;
			try
			{
				source = Image.FromFile(path);
			}
			catch (Exception)
			{
				// Not an image that can be read: the page goes on without it.
				e.Callback();
				return;
			}
			using (source)
			{
				if (source.RawFormat.Equals(ImageFormat.Jpeg))
				{
					e.Callback(path);
					return;
				}
				using (Bitmap bitmap = new Bitmap(source.Width, source.Height, PixelFormat.Format32bppArgb))
				{
					using (Graphics graphics = Graphics.FromImage(bitmap))
						graphics.DrawImage(source, 0, 0, source.Width, source.Height);
					bitmap.Save(png, ImageFormat.Png);
				}
			}
			png.Position = 0;
			e.Callback(XImage.FromStream(png));
		}
	}

	/// <summary>The same converter under its class name (frmQuote creates it so).</summary>
	public class HTML2PDFClass : HTML2PDF
	{
	}
}
