using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using System.Runtime.Serialization;
using C1.C1Excel;
using Xunit;

namespace Enterprise.Tests
{
	/// <summary>
	/// Saves and loads workbooks through C1XLBook. The constructor's licence check always
	/// refuses, so each book is made without it and the constructor's own following steps run.
	/// </summary>
	public class XLBookTests : IDisposable
	{
		private readonly string dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());

		public XLBookTests()
		{
			Directory.CreateDirectory(dir);
		}

		public void Dispose()
		{
			Directory.Delete(dir, true);
		}

		private static C1XLBook NewBook()
		{
			C1XLBook book = (C1XLBook)FormatterServices.GetUninitializedObject(typeof(C1XLBook));
			book.Clear();
			book.KeepFormulas = true;
			return book;
		}

		private string FileName()
		{
			return Path.Combine(dir, Path.GetRandomFileName() + ".xls");
		}

		// A compound file whose Workbook stream holds the given bytes.
		private string WriteStorage(string streamName, byte[] data)
		{
			string file = FileName();
			using (C1OleStorage stg = C1OleStorage.Create(file))
			using (C1OleStream s = stg.CreateStream(streamName))
				s.Write(data, 0, data.Length);
			return file;
		}

		[Fact]
		public void LicenceCheckRefusesNewBook()
		{
			Assert.Throws<LicenseException>(() => new C1XLBook());
		}

		[Fact]
		public void SavedBookLoadsBackWithSheetsCellsAndStyles()
		{
			C1XLBook book = NewBook();
			book.DefaultFont = new Font("Courier New", 12);
			XLSheet prices = book.Sheets[0];
			prices.Name = "Prices";
			prices[0, 0].Value = "Item";
			prices[1, 0].Value = "Pear \u00E9";
			prices[1, 1].Value = 1.25;
			prices[2, 1].Value = 42;
			XLStyle bold = new XLStyle(book);
			bold.Font = new Font("Arial", 10, FontStyle.Bold);
			bold.Format = "0.000";
			XLStyle same = new XLStyle(book);
			same.Font = new Font("Arial", 10, FontStyle.Bold);
			same.Format = "0.000";
			prices[2, 1].Style = bold;
			prices[3, 1].Style = same;
			prices.Columns[0].Width = 1440;
			prices.Rows[1].Height = 500;
			XLSheet notes = book.Sheets.Add();
			notes[0, 0].Value = "Item";
			notes[4, 3].Value = -7.5;
			notes.Visible = false;
			string file = FileName();
			book.Save(file);

			C1XLBook loaded = NewBook();
			loaded.Load(file);
			Assert.Equal(2, loaded.Sheets.Count);
			XLSheet p = loaded.Sheets[0];
			Assert.Equal("Prices", p.Name);
			Assert.Equal("Item", p[0, 0].Value);
			Assert.Equal("Pear \u00E9", p[1, 0].Value);
			Assert.Equal(1.25, p[1, 1].Value);
			Assert.Equal(42.0, p[2, 1].Value);
			Assert.Null(p[1, 1].Style);
			Assert.True(p[2, 1].Style.Font.Bold);
			Assert.Equal(10, p[2, 1].Style.Font.SizeInPoints);
			Assert.Equal("0.000", p[2, 1].Style.Format);
			Assert.Null(p[3, 1].Value);
			Assert.Same(p[2, 1].Style, p[3, 1].Style);
			Assert.Equal(1440, p.Columns[0].Width);
			Assert.Equal(500, p.Rows[1].Height);
			Assert.Equal(-1, p.Rows[0].Height);
			XLSheet n = loaded.Sheets[1];
			Assert.Equal("Sheet2", n.Name);
			Assert.False(n.Visible);
			Assert.Equal("Item", n[0, 0].Value);
			Assert.Equal(-7.5, n[4, 3].Value);
			Assert.Equal(5, n.Rows.Count);
			Assert.Equal("Courier New", loaded.DefaultFont.OriginalFontName);
			Assert.Equal(12, loaded.DefaultFont.SizeInPoints);
		}

		[Fact]
		public void StringsLongerThanOneRecordGoOnInContinueRecords()
		{
			C1XLBook book = NewBook();
			string narrow = new string('x', 9000);
			// Two-byte characters that cross the end of the first CONTINUE record.
			string wide = new string('\u4E2D', 5000);
			book.Sheets[0][0, 0].Value = narrow;
			book.Sheets[0][1, 0].Value = wide;
			book.Sheets[0][2, 0].Value = "after";
			string file = FileName();
			book.Save(file);

			C1XLBook loaded = NewBook();
			loaded.Load(file);
			Assert.Equal(narrow, loaded.Sheets[0][0, 0].Value);
			Assert.Equal(wide, loaded.Sheets[0][1, 0].Value);
			Assert.Equal("after", loaded.Sheets[0][2, 0].Value);
		}

		[Fact]
		public void LoadWithoutFillSheetsReadsOnlySheetNames()
		{
			C1XLBook book = NewBook();
			book.Sheets[0][0, 0].Value = "a";
			book.Sheets.Add()[0, 0].Value = 1;
			string file = FileName();
			book.Save(file);

			C1XLBook loaded = NewBook();
			loaded.Load(file, false);
			Assert.Equal(2, loaded.Sheets.Count);
			Assert.Equal("Sheet1", loaded.Sheets[0].Name);
			Assert.Equal("Sheet2", loaded.Sheets[1].Name);
			Assert.Equal(0, loaded.Sheets[0].Rows.Count);
			Assert.Equal(0, loaded.Sheets[1].Rows.Count);
		}

		[Fact]
		public void SaveRefusesBookWithoutVisibleSheet()
		{
			C1XLBook book = NewBook();
			book.Sheets[0].Visible = false;
			ArgumentException e = Assert.Throws<ArgumentException>(() => book.Save(FileName()));
			Assert.Equal("Cannot save book without any visible sheets.", e.Message);
		}

		[Fact]
		public void LoadRefusesFilesThatAreNoBiff8Workbook()
		{
			// An Excel 95 (BIFF5) globals BOF.
			string biff5 = WriteStorage("Workbook", new byte[] { 0x09, 0x08, 0x08, 0x00, 0x00, 0x05, 0x05, 0x00, 0, 0, 0, 0 });
			Assert.Equal("Invalid File Format.", Assert.Throws<ApplicationException>(() => NewBook().Load(biff5)).Message);
			// A worksheet BOF where the globals should start.
			string sheet = WriteStorage("Workbook", new byte[] { 0x09, 0x08, 0x04, 0x00, 0x00, 0x06, 0x10, 0x00 });
			Assert.Equal("Invalid File Format.", Assert.Throws<ApplicationException>(() => NewBook().Load(sheet)).Message);
			// A compound file with no Workbook stream, as an Excel 95 file keeps its data in "Book".
			string book = WriteStorage("Book", new byte[] { 0x09, 0x08, 0x08, 0x00, 0x00, 0x05, 0x05, 0x00, 0, 0, 0, 0 });
			Assert.Equal("Invalid File Format.", Assert.Throws<ApplicationException>(() => NewBook().Load(book)).Message);
			// Other storage errors pass on: a file that is no compound file at all.
			string text = FileName();
			File.WriteAllText(text, new string('a', 1024));
			Assert.Throws<COMException>(() => NewBook().Load(text));
		}

		[Fact]
		public void PixelsAndTwipsConvertAtTheScreenResolution()
		{
			float dpi = C1XLBook.GetDpi().X;
			Assert.Equal(1440, C1XLBook.PixelsToTwips(dpi));
			Assert.Equal((int)dpi, C1XLBook.TwipsToPixels(1440));
		}
	}
}
