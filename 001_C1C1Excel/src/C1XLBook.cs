using System;
using System.Collections;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Runtime.InteropServices;
using C1.Util.Localization;
using C1.Win;

namespace C1.C1Excel
{
	/// <summary>
	/// Provides an interface between data grid components based on the Windows Forms DataGrid,
	/// ADO.NET DataTables, or DataSets, and Microsoft's Excel.
	/// </summary>
	/// <remarks>
	/// The <see cref="C1XLBook"/> component provides the core functionality for the C1Excel library. Like 
	/// the <see cref="C1XLBook"/> object, the <see cref="C1XLBook"/> component contains a collection 
	/// of <see cref="XLSheet"/> objects. Each <see cref="XLSheet"/> contains a collection of 
	/// <see cref="XLCell"/> objects. The <see cref="XLCell"/> objects in the worksheet contain the data to be
	/// displayed.
	/// </remarks>
	[ToolboxBitmap(typeof(C1XLBook))]
	[LicenseProvider(typeof(LicenseProvider))]
	[Designer(typeof(C1.C1Excel.Design.C1XLBookDesigner))]
	public partial class C1XLBook : Component
	{
		#region Fields

		/// <summary>
		/// Longest record body written in one piece; longer data has to be split across
		/// continuation records.
		/// </summary>
		internal const int	MAXBIFFLEN = 8224;
		internal const bool	SAVESST = true;

		// Internal ----------------------------------------------------------------------------
		// Reference types:
		internal XLSheetCollection		_sheets;
		internal ListDictionary		_formats;
		internal SharedStringTable		_sst;
		internal ArrayList				_styles;
		internal ArrayList				_nStyles;
		internal ArrayList				_fonts;
		// Others:
		internal XLFont				_defaultFont;
		/// <summary>
		/// Column-width unit derived from DefaultFont; the setter overwrites it, so it always
		/// matches the current default font.
		/// </summary>
		internal int					_twipsPerChar;
		// Formulas support
		internal string _author;
		internal bool _keepFormulas;
		private XLLinkTable _linkTable;
		/// <summary>
		/// Raw SUPBOOK, EXTERNSHEET and NAME record bodies kept as loaded so they can be written
		/// back unchanged when KeepFormulas is set.
		/// </summary>
		private class XLLinkTable
		{
			internal byte[]			_supBook;
			internal byte[]			_externSheet;
			internal ArrayList		_names;
			internal XLLinkTable()
			{
				_names = new ArrayList();
			}
		}

		#endregion Fields

		#region Initialization

		// Public ------------------------------------------------------------------------------
		/// <summary>
		/// Initializes a new instance of the <see cref="C1XLBook"/> class.
		/// </summary>
		public C1XLBook()
			: base()
		{
			// Runs before Clear so validation happens ahead of any workbook state being built.
			C1.Win.ProviderInfo.Validate(typeof(C1XLBook), this);
			// Clear leaves the book with one sheet, so a new component can be saved straight away.
			this.Clear();
			// enable formulas by default
			_keepFormulas = true;
		}
		#endregion Initialization

		#region Properties

		// Public ------------------------------------------------------------------------------
		/// <summary>
		/// Gets the collection of worksheets in this workbook.
		/// </summary>
		[Browsable(false)]
		public XLSheetCollection Sheets
		{
			get { return _sheets; }
		}
		/// <summary>
		/// Gets or sets the default font for worksheet cells.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public Font DefaultFont
		{
			get { return _defaultFont.Font; }
			set
			{
				if (value == null)
					value = new Font("Arial", 10);
				_defaultFont = new XLFont(value, Color.Black);
				// Provisional estimate from the point size; replaced below by a measured value.
				_twipsPerChar = (int)(value.Size * 20 * .55f);
				using (Graphics g = Graphics.FromHwnd(IntPtr.Zero))
				{
					string test = "01213456789";
					float w = g.MeasureString(test, value, PointF.Empty, StringFormat.GenericTypographic).Width;
					// Measured width of the test string converted to twips and averaged per
					// character, minus one. For example, 77 pixels at 96 dpi is 1155 twips, which
					// over 11 characters gives 105 - 1 = 104.
					_twipsPerChar = C1XLBook.PixelsToTwips(w) / test.Length - 1;
				}
			}
		}
		/// <summary>
		/// Indicates whether cells with formulas should keep these formulas when saved to Excel format.
		/// </summary>
		[DefaultValue(true)]
		public bool KeepFormulas
		{
			get { return _keepFormulas; }
			set { _keepFormulas = value; }
		}

		#endregion Properties

		#region Methods

		// Public ------------------------------------------------------------------------------
		/// <summary>
		/// Clears this workbook, making it empty.
		/// </summary>
		public void Clear()
		{
			this.Reset();
			// Save refuses a book with no sheets, so a cleared book always keeps one.
			this.Sheets.Add();
		}
		/// <summary>
		/// Loads a workbook from a file.
		/// </summary>
		/// <param name="fileName">The name of the file to load.</param>
		public void Load(string fileName)
		{
			this.Load(fileName, true);
		}
		/// <summary>
		/// Loads a workbook from a file, optionally without the sheet data.
		/// </summary>
		/// <param name="fileName">The name of the file to load.</param>
		/// <param name="fillSheets">Whether to load the worksheet data (cells, columns, etc).</param>
		/// <remarks>
		/// Setting this parameter to false will just load the sheet names, leaving the sheets empty.
		/// This will allow your code to show the tabs at the bottom, but not waste time loading
		/// workbooks that are not visible (on the other hand, you'll have to take care of loading 
		/// each sheet when the user clicks on it).
		/// </remarks>
		public void Load(string fileName, bool fillSheets)
		{
			// Resets state and empties the font, string and style tables so the lists are filled
			// only from the file's records.
			this.StartLoad();
			try
			{
				using (C1OleStorage stg = C1OleStorage.Open(fileName))
				{
					using (C1OleStream s = stg.OpenStream("Workbook"))
					{
						this.Load(s, fillSheets);
					}
				}
			}
			catch (COMException e)
			{
				// Only a storage error on a file that exists is reported as a bad format; any
				// other COM error, or a missing file, is rethrown.
				if (e.ErrorCode != unchecked((int)0x80030002) || !File.Exists(fileName))
					throw e;

				throw new ApplicationException("Invalid File Format.");
			}
			// FinishLoad reads _styles[0], which is filled only when the globals records were
			// processed. With fillSheets false those records are skipped, so FinishLoad must not
			// run.
			if (fillSheets)
				this.FinishLoad();
		}
		/// <summary>
		/// Saves this workbook to a file.
		/// </summary>
		/// <param name="fileName">The name of the file to save.</param>
		public void Save(string fileName)
		{
			if (this.Sheets.Count == 0)
				this.Throw("Cannot save empty book (need at least one sheet).", true);

			// A book needs at least one visible sheet, because the WINDOW1 record marks a visible
			// sheet as selected.
			bool anyVisible = false;
			foreach (XLSheet sh in this.Sheets)
			{
				if (sh.Visible)
				{
					anyVisible = true;
					break;
				}
			}
			if (!anyVisible)
				this.Throw("Cannot save book without any visible sheets.", true);

			this.StartSave();

			// Creating the storage and the "Workbook" stream mirrors Load, which opens the same
			// names.
			using (C1OleStorage stg = C1OleStorage.Create(fileName))
			{
				using (C1OleStream s = stg.CreateStream("Workbook"))
				{
					this.Save(s);
				}
			}

			this.FinishSave();
		}
		/// <summary>
		/// Converts a measure in pixels to a measure in twips (Excel's measure unit).
		/// </summary>
		/// <param name="pix">The measure in pixels.</param>
		/// <returns>The measure converted to twips (1/1440 inch).</returns>
		public static int PixelsToTwips(double pix)
		{
			PointF dpi = GetDpi();
			// Relies on GetDpi. At 96 dpi, 48 pixels gives 720 twips.
			return (int)(pix * 1440 / dpi.X);
		}
		/// <summary>
		/// Converts a measure in twips (Excel's measure unit) to a measure in pixels.
		/// </summary>
		/// <param name="twip">The measure in twips (1/1440 inch).</param>
		/// <returns>The twips measure converted to pixels.</returns>
		public static int TwipsToPixels(double twip)
		{
			PointF dpi = GetDpi();
			// Integer truncation means a round trip through PixelsToTwips and TwipsToPixels can
			// lose up to one pixel.
			return (int)(twip / 1440 * dpi.X);
		}
		internal void Reset()
		{
			_sst = new SharedStringTable();
			_styles = new ArrayList();
			_nStyles = new ArrayList();
			_linkTable = null;
			_sheets = new XLSheetCollection(this);
			// Goes through the property setter so that _twipsPerChar is recalculated along with
			// the font.
			DefaultFont = new Font("Arial", 10);
			_formats = new ListDictionary();
			IDictionary fmts = BuiltInFormats.GetFormats();
			foreach (short e in fmts.Keys)
				_formats[e] = fmts[e];
			_fonts = new ArrayList();
			// The default font sits at index 0 until a load or save rebuilds the list.
			_fonts.Add(_defaultFont);
		}
		internal int TwipsPerChar
		{
			get { return _twipsPerChar; }
		}
		internal void Throw(string msg)
		{
			Throw(msg, false);
		}
		internal void Throw(string msg, bool badArgument)
		{
			msg = C1Localizer.GetString(msg);
			if (badArgument)
				throw new ArgumentException(msg);
			else
				throw new ApplicationException(msg);
		}
		#endregion Methods

		#region Implementation
		// --------------------------------------------------------------------------------
		// Private members ----------------------------------------------------------------
		private static PointF _dpi = Point.Empty;

		/// <summary>
		/// Reads the globals substream first, then each sheet's substream. When fillSheets is
		/// false, only BOUNDSHEET records are processed.
		/// </summary>
		private void Load(Stream stream, bool fillSheets)
		{
			BiffReader reader = new BiffReader(stream);
			reader.Read();
			if (reader.Code != BiffCode.BOF)
				this.Throw("Invalid File Format.");
			BiffRecordBOF recBOF = new BiffRecordBOF(reader);
			if (recBOF.StreamType != StreamType.GLOBALS || !recBOF.IsExcel97)
				this.Throw("Invalid File Format.");
			while (true)
			{
				reader.Read();
				if (reader.Code == BiffCode.EOF)
					break;
				// A sheet-names-only load skips every globals record except the sheet catalog.
				if (!fillSheets && reader.Code != BiffCode.BOUNDSHEET)
					continue;
				switch (reader.Code)
				{
					case BiffCode.WRITEACCESS:
						_author = reader.ReadString().TrimEnd(new char[0]);
						break;
					case BiffCode.FONT:
						XLFont f = new XLFont(reader);
						_fonts.Add(f);
						// A placeholder is added at position 4, so the list keeps the same indexes
						// as the saved file, where font index 4 is skipped.
						if (_fonts.Count == 5)
							_fonts.Add(f);
						break;
					case BiffCode.FORMAT:
						short id = reader.ReadInt16();
						string fmt = reader.ReadString();
						_formats[id] = fmt;
						break;
					case BiffCode.XF:
						XLStyle style = new XLStyle(this, reader);
						_styles.Add(style);
						break;
					case BiffCode.STYLE:
						BiffRecordStyle recStyle = new BiffRecordStyle(reader);
						_nStyles.Add(recStyle);
						break;
					case BiffCode.SST:
						_sst.Load(reader);
						break;
					case BiffCode.BOUNDSHEET:
						XLSheet xlSheet = new XLSheet(this, reader);
						// Only worksheets are kept; other sheet kinds in the catalog are dropped.
						if (xlSheet.IsWorkSheet)
							_sheets.Add(xlSheet);
						break;
					case BiffCode.BOF:
						// Skips an embedded substream up to its own EOF so that this EOF does not
						// end the globals loop.
						while (true)
						{
							reader.Read();
							if (reader.Code == BiffCode.EOF)
								break;
						} 
						break;
					case BiffCode.SUPBOOK:
						reader.ReadInt16();
						// Only this SUPBOOK kind, followed directly by EXTERNSHEET, starts the
						// link table; any other SUPBOOK is ignored.
						if (reader.ReadInt16() == (short)1025)
						{	// EXTERNREF record
							if (reader.PeekCode() == BiffCode.EXTERNSHEET)
							{
								_linkTable = new XLLinkTable();
								_linkTable._supBook = reader.CopyBuffer();
								reader.Read();
								_linkTable._externSheet = reader.CopyBuffer();
								// Every NAME record that immediately follows is collected until a
								// different record code appears.
								while (reader.PeekCode() == BiffCode.NAME)
								{
									reader.Read();
									_linkTable._names.Add(reader.CopyBuffer());
								}
							}
						}
						break;
				}
			}
			if (fillSheets)
			{
				foreach (XLSheet sh in _sheets)
					sh.Load(stream);
			}
		}
		private void StartLoad()
		{
			this.Reset();
			_fonts.Clear();
			_sst.Clear();
			_styles.Clear();
			_nStyles.Clear();
		}
		private void FinishLoad()
		{
			// set default font
			XLStyle fn = (XLStyle)_styles[0];
			this.DefaultFont = fn.Font;
			// clear load info
			_fonts.Clear();
			_formats.Clear();
			_sst.Clear();
			_styles.Clear();
			_nStyles.Clear();
		}
		private void Save(Stream stream)
		{
			if (this.Sheets.Count == 0)
				this.Throw("Cannot save empty book (need at least one sheet).", true);
			BiffWriter writer = new BiffWriter(stream);
			BiffRecordBOF recBOF = new BiffRecordBOF(StreamType.GLOBALS);
			recBOF.Save(writer);
			if (_author != null && _author.Length > 0)
			{
				writer.Open(BiffCode.WRITEACCESS);
				string author = _author;
				// Pads the author name with spaces to 109 characters.
				if (author.Length < 109)
					author = author + new string(' ', 109 - author.Length);
				writer.Write(author);
				writer.Close();
			}
			short selectedTab = 0;
			// Index of the first visible sheet, stopping at the last sheet if none before it is
			// visible.
			for (; selectedTab < this.Sheets.Count - 1 && !this.Sheets[selectedTab].Visible; selectedTab++) ;
			// The active tab is never placed before the first visible sheet.
			int active = Math.Max(selectedTab, this.Sheets.SelectedIndex);
			writer.Open(BiffCode.WINDOW1);
			writer.Write((short)100); // horizontal position
			writer.Write((short)100); // vertical position
			writer.Write((short)(9 * 1000)); // width (*1000)
			writer.Write((short)(8 * 1000)); // height (*1000)
			writer.Write((short)(14 + 2 + 8 + 32 + 0)); // options
			writer.Write((short)active);
			writer.Write(selectedTab);
			writer.Write((short)1); // number of selected tabs
			writer.Write((short)600); // width of tabs
			writer.Close();
			for (int i = 0; i < _fonts.Count; i++)
			{
				// Index 4 holds only a duplicate and is never written, matching the placeholder
				// added while loading.
				if (i != 4)
					((XLFont)_fonts[i]).Save(writer);
			}
			foreach (short id in _formats.Keys)
			{
				// IDs 0 to 163 are built-in formats and are not written out; only custom format
				// IDs are saved.
				if (id >= 164) // standard = 0-163
				{	// define number format
					writer.Open(BiffCode.FORMAT);
					writer.Write(id);
					writer.Write((string)_formats[id]);
					writer.Close();
				}
			}
			foreach (XLStyle st in _styles)
				st.Save(writer);
			foreach (BiffRecordStyle st in _nStyles)
				st.Save(writer);
			// Remembers where the sheet catalog begins. It is written once with provisional
			// values, then rewritten here after the sheets are saved, when their stream positions
			// are known.
			long sheetsPosition = stream.Position;
			foreach (XLSheet sh in _sheets)
				sh.SaveCatalog(writer);

			// save formulas
			if (this.KeepFormulas && _linkTable != null)
			{
				writer.Open(BiffCode.SUPBOOK);
				writer.Write(_linkTable._supBook);
				writer.Close();
				writer.Open(BiffCode.EXTERNSHEET);
				writer.Write(_linkTable._externSheet);
				writer.Close();
				foreach (byte[] name in _linkTable._names)
				{
					writer.Open(BiffCode.NAME);
					writer.Write(name);
					writer.Close();
				}
			}
			if (_sst.Count > 0)
				_sst.Save(writer);
			writer.Open(BiffCode.EOF);
			writer.Close();
			foreach (XLSheet sh in _sheets)
				sh.Save(stream);
			// Overwrites the provisional catalog in place, so the catalog's size must be the same
			// on both passes.
			stream.Position = sheetsPosition;
			foreach (XLSheet sh in _sheets)
				sh.SaveCatalog(writer);
		}
		private void StartSave()
		{
			_formats.Clear();
			IDictionary fmts = BuiltInFormats.GetFormats();
			foreach (short e in fmts.Keys)
				_formats[e] = fmts[e];

			_fonts.Clear();
			_fonts.Add(_defaultFont);
			// Five copies of the default font fill the fixed font slots; slot 4 is the one skipped
			// when saving.
			_fonts.Add(_defaultFont);
			_fonts.Add(_defaultFont);
			_fonts.Add(_defaultFont);
			_fonts.Add(_defaultFont);

			_nStyles.Clear();
			_nStyles.Add(new BiffRecordStyle(0xffff8010, 3, 255)); // comma
			_nStyles.Add(new BiffRecordStyle(0xffff8011, 6, 255)); // comma [0]
			_nStyles.Add(new BiffRecordStyle(0xffff8012, 4, 255)); // currency
			_nStyles.Add(new BiffRecordStyle(0xffff8013, 7, 255)); // currency [0]
			_nStyles.Add(new BiffRecordStyle(0xffff8000, 0, 255)); // normal
			_nStyles.Add(new BiffRecordStyle(0xffff8014, 5, 255)); // percent
			_styles.Clear();
			// The built-in style entries come first in this fixed order, so the style indexes
			// assigned by CreateBookStyles start after them.
			_styles.Add(new XLStyle(this, 0, 0, FontElement.Normal, 0x0FC)); // Normal
			_styles.Add(new XLStyle(this, 1, 0, FontElement.Normal, 8));
			_styles.Add(new XLStyle(this, 1, 0, FontElement.Normal, 8));
			_styles.Add(new XLStyle(this, 2, 0, FontElement.Normal, 8));
			_styles.Add(new XLStyle(this, 2, 0, FontElement.Normal, 8));
			for (int i = 0; i < 10; i++)
				_styles.Add(new XLStyle(this, 0, 0, FontElement.Normal, 8));
			_styles.Add(new XLStyle(this, 0, 0, FontElement.Link, 0)); 
			_styles.Add(new XLStyle(this, 1, 43, FontElement.Normal, 4));
			_styles.Add(new XLStyle(this, 1, 41, FontElement.Normal, 4));
			_styles.Add(new XLStyle(this, 1, 44, FontElement.Normal, 4));
			_styles.Add(new XLStyle(this, 1, 42, FontElement.Normal, 4));
			_styles.Add(new XLStyle(this, 1, 9, FontElement.Normal, 4));
			_sst.Clear();
			// Must run after the built-in styles are seeded and the string table is cleared, since
			// it appends cell, row and column styles and collects cell strings.
			this.CreateBookStyles();
			int sel = this.Sheets.SelectedIndex;
			// If the selected sheet is hidden, the selection moves to the first visible sheet;
			// Save has already ensured that one exists.
			if (sel > -1 && sel < Sheets.Count)
			{
				if (!this.Sheets[sel].Visible)
				{
					for (int i = 0; i < this.Sheets.Count; i++)
						if (this.Sheets[i].Visible)
						{
							this.Sheets.SelectedIndex = i;
							break;
						}
				}
			}
		}
		private void FinishSave()
		{
			_fonts.Clear();
			_formats.Clear();
			_sst.Clear();
			_styles.Clear();
			_nStyles.Clear();
		}
		private void CreateBookStyles()
		{
			foreach (XLSheet sheet in this.Sheets)
			{
				for (int c = 0; c < sheet.Columns.Count; c++)
				{
					XLColumn column = sheet.Columns[c];
					if (column != null)
						column._ixfe = this.GetStyleIndex(column.Style);
				}
				for (int r = 0; r < sheet.Rows.Count; r++)
				{
					XLRow row = sheet.Rows[r];
					if (row != null)
					{
						row._ixfe = this.GetStyleIndex(row.Style);
						if (row._cells != null)
						{
							for (int c = 0; c < row._cells.Count; c++)
							{
								XLCell cell = (XLCell)row._cells[c];
								if (cell != null)
								{
									cell._ixfe = this.GetStyleIndex(cell.Style);
									// Only non-empty strings go into the shared string table.
									if (cell.Value != null && cell.Value is string && ((string)cell.Value).Length > 0)
										_sst.Add((string)cell.Value);
								}
							}
						}
					}
				}
			}
		}
		private int GetStyleIndex(XLStyle style)
		{
			int i = this.GetExistingStyleIndex(style);
			if (i >= 0)
				return i;
			// New styles get their record data refreshed before they are appended; equal styles
			// reuse an existing index.
			style.UpdateBiff();
			this._styles.Add(style);
			return _styles.Count - 1;
		}
		private int GetExistingStyleIndex(XLStyle style)
		{
			// A null style maps to index 0, the Normal style.
			if (style == null)
				return 0;
			for (int i = 0; i < _styles.Count; i++)
			{
				if (style.Equals(_styles[i]))
					return i;
			}
			return -1;
		}

		#endregion Implementation
	}
}
