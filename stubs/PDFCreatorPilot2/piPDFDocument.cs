// Stand-in for the PDFCreatorPilot2 PDF engine, a licensed COM library that cannot be had here.
// The quote forms (frmQuote, frmBrowser) start it, set the document's file, page width, font and
// information, let HTML2PDFAddOn convert an HTML page into it, and end it, which writes the file.
// It hands on to PDFsharp. The licence name and key given to StartEngine are neither checked nor
// read.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using PdfSharp.Pdf;
using PdfSharpFonts;

namespace PDFCreatorPilot2
{
	/// <summary>How fonts go into the PDF. PDFsharp always embeds the font it draws with (off Windows a
	/// substitute for the named font, which a reader may not have), so the choice is only kept.</summary>
	public enum TxFontEmbeddingType
	{
		fetAutomaticAll,
		teNotEmbedded
	}

	public class piPDFDocument
	{
		/// <summary>US Letter height in points; pages are this high, and as wide as PDFPAGE_Width.</summary>
		private const int PageHeightPoints = 792;

		private readonly List<string> nonEmbeddedFonts = new List<string>();

		public bool AutoLaunch { get; set; }
		public string FileName { get; set; }
		/// <summary>Width in points of the pages added from now on.</summary>
		public int PDFPAGE_Width { get; set; }
		public string DocumentInfo_Title { get; set; }
		public string DocumentInfo_Author { get; set; }
		public bool ViewerPreferences_vpFitWindow { get; set; }
		public TxFontEmbeddingType FontEmbedStyle { get; set; }

		/// <summary>The document between BeginDoc and EndDoc; HTML2PDF adds its pages to it.</summary>
		internal PdfDocument Document { get; private set; }
		internal string ActiveFontName { get; private set; }
		internal int ActiveFontSize { get; private set; }
		internal bool ActiveFontBold { get; private set; }
		internal bool ActiveFontItalic { get; private set; }
		internal bool ActiveFontUnderline { get; private set; }
		internal bool ActiveFontStrikeOut { get; private set; }
		internal int PageHeight { get { return PageHeightPoints; } }

		public piPDFDocument()
		{
			PDFPAGE_Width = 612;
			ActiveFontName = "Arial";
			ActiveFontSize = 10;
		}

		/// <summary>Takes the licensee and key the caller was given; nothing is checked.</summary>
		public void StartEngine(string licenseName, string licenseKey)
		{
		}

		public void NonEmbeddedFonts_Add(string fontName)
		{
			nonEmbeddedFonts.Add(fontName);
		}

		/// <summary>The font that text without a font of its own is written in.</summary>
		public void PDFPAGE_SetActiveFont(string fontName, bool bold, bool italic, bool underline = false, bool strikeOut = false, int size = 10)
		{
			ActiveFontName = fontName;
			ActiveFontBold = bold;
			ActiveFontItalic = italic;
			ActiveFontUnderline = underline;
			ActiveFontStrikeOut = strikeOut;
			ActiveFontSize = size;
		}

		public void BeginDoc()
		{
			SystemFontResolver.Install();
			Document = new PdfDocument();
		}

		/// <summary>Writes the document to FileName (a blank page if nothing was added) and opens it
		/// in the desktop's viewer when AutoLaunch is set.</summary>
		public void EndDoc()
		{
			if (Document == null)
				throw new InvalidOperationException("BeginDoc was not called.");
			if (string.IsNullOrEmpty(FileName))
				throw new InvalidOperationException("No file name is set for the PDF document.");
			Document.Info.Title = DocumentInfo_Title ?? "";
			Document.Info.Author = DocumentInfo_Author ?? "";
			Document.ViewerPreferences.FitWindow = ViewerPreferences_vpFitWindow;
			if (Document.PageCount == 0)
			{
				PdfPage page = Document.AddPage();
				page.Width = PDFPAGE_Width;
				page.Height = PageHeight;
			}
			Document.Save(FileName);
			Document.Close();
			Document = null;
			if (AutoLaunch)
				Process.Start(new ProcessStartInfo(FileName) { UseShellExecute = true });
		}
	}
}
