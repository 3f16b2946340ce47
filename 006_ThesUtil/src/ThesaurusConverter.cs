/*
 * Converts in both directions between a comma-separated synonym text file and a binary thesaurus
 * file, reporting progress through StatusChanged. BuildDictionary reads each line into two lists
 * kept sorted by the culture's comparer through FindWordIndex: one entry for every distinct word,
 * and one per headword holding its line's words. It then writes a fixed header, the
 * zero-terminated word strings, and a table of signed offsets into those strings. DumpDictionary
 * reads the header with a DictReader, walks that table and writes one line per headword. Both use
 * the culture's ANSI code page for text.
 */
using System;
using System.Text;
using System.IO;
using System.Collections;
using System.Collections.Specialized;
using System.Globalization;
using System.Windows.Forms;

namespace ThesUtil
{
	class ThesaurusConverter
	{
		#region dictionary consts

		/// <summary>
		/// The compress flag picks which banner starts a built file; DumpDictionary never reads it
		/// and jumps straight to offset 118.
		/// </summary>
		private const string PlainHeader  = "VelteNor Thesaurus File \r\nPortions Copyright 2001, VelteNor LLC\r\n\x1A";
		private const string CompressedHeader = "VelteNor Compressed Thesaurus File \r\nPortions Copyright 2001, VelteNor LLC\r\n\x1A";

		#endregion

		/// <summary>
		/// Backing delegate for StatusChanged; it stays null until someone subscribes, which is why
		/// RaiseStatus checks it.
		/// </summary>
		private Utils.StatusHandler statusHandler;
		private bool canDump;
		private int langIdx;

		private string dictFile = string.Empty;
		private string textFile = string.Empty;
		private CultureInfo culture = null;
		private bool compress = false;

		public ThesaurusConverter( string dict, string text, CultureInfo ci, int langIdx, bool compress, bool canDump )
		{
			dictFile = dict;
			textFile = text;
			culture = ci;
			this.langIdx = langIdx;
			this.compress = compress;
			this.canDump = canDump;
		}

		public event Utils.StatusHandler StatusChanged
		{
			add
			{
				statusHandler += value;
			}
			remove
			{
				statusHandler -= value;
			}
		}

		/// <summary>
		/// Handlers run on the calling thread, which is the converter's worker thread, so UI
		/// subscribers must marshal themselves.
		/// </summary>
		private void RaiseStatus( Utils.StatusEventArgs e )
		{
			if( statusHandler != null ) {
				statusHandler.Invoke( this, e );
			}
		}
	
		public void BuildDictionary()
		{
			// With an empty path or a missing text file the method returns without raising any
			// status.
			if( dictFile.Length > 0 && textFile.Length > 0 &&
				File.Exists( textFile ) ) {
					DialogResult dlgResult = DialogResult.Yes;

					if( File.Exists( dictFile ) ) {
						dlgResult = MessageBox.Show( "Replace existing file \"" + dictFile + "\" ?", "Warning", MessageBoxButtons.YesNo );
					}

					if( dlgResult == DialogResult.Yes ) {
						RaiseStatus( new Utils.StatusEventArgs( "Initialize...", Utils.StatusKind.Start ) );

						FileInfo fi = null;
						StreamReader sr = null;
						FileStream fs = null;
						BinaryWriter bw = null;

						Encoding e;

						// If any open fails, whatever was already opened is closed and an Error
						// status ends the run; FileMode.Create means an existing dictionary is
						// truncated as soon as fs opens.
						try {
							fi = new FileInfo( textFile );
							e = Encoding.GetEncoding( culture.TextInfo.ANSICodePage );
							sr = new StreamReader( textFile, e );
							fs = new FileStream( dictFile, FileMode.Create, FileAccess.Write, FileShare.Write );
							bw = new BinaryWriter( fs, e );
						}
						catch( Exception ex ) {
							if( sr != null ) {
								sr.Close();
							}
							if( bw != null ) {
								bw.Close();
							}
							if( fs != null ) {
								fs.Close();
							}
						
							RaiseStatus( new Utils.StatusEventArgs( "Error: " + ex.Message, Utils.StatusKind.Error ) );

							return;
						}

						RaiseStatus( new Utils.StatusEventArgs( "Loading word list...", Utils.StatusKind.Progress ) );

						Utils.CultureComparer comparer = new Utils.CultureComparer( this.culture );
						ArrayList mainTable = new ArrayList();
						ArrayList auxTable = new ArrayList();

						long counter = 0;
						byte step = 0;
						// percent is one per cent of the text file's byte size. Each line adds its
						// length plus 2 for the line break; for example, a 10000-byte file gives
						// percent 100, and 2500 counted characters report 25%.
						double percent = (double)fi.Length / 100d;

						while( sr.Peek() != -1 ) {
							// Lowercasing makes the stored words and all later comparisons
							// lowercase.
							string s = sr.ReadLine().ToLower();
							string[] parts = s.Split( new char[] { ',' } );

							int partCount = parts.Length;

							// Lines without a comma are skipped entirely and are not counted
							// toward progress.
							if( partCount > 1 ) {
								parts[0] = parts[0].Trim();
								int mainIdx;
								// A blank headword, or one already in mainTable, skips the whole
								// line, so the first line for a headword wins; mainIdx is the
								// sorted insert point when the headword is absent.
								if( parts[0].Length > 0 && !FindWordIndex( mainTable, parts[0], comparer, out mainIdx ) ) {
									StringCollection synonyms = new StringCollection();

									// insert into main table
									for( int i = 0; i < partCount; i++ ) {
										parts[i] = parts[i].Trim();
										if( parts[i].Length > 0 ) {
											int auxIdx;

											// insert into aux table
											if( !FindWordIndex( auxTable, parts[i], comparer, out auxIdx ) ) {
												// auxTable holds each distinct word once, whether it
												// is a headword or a synonym; its Position is filled
												// in when the strings are written.
												auxTable.Insert( auxIdx, new WordData( parts[i], 0, null ) );
											}

											// The headword lands at index 0 of synonyms because
											// parts[0] was already checked as non-blank; the
											// writer later skips that index.
											synonyms.Add( parts[i] );
										}
									}

									if( synonyms.Count > 0 ) {
										mainTable.Insert( mainIdx, new WordData( parts[0], 0, synonyms ) );
									}
								}

								counter += s.Length + 2;
								byte val = (byte)( counter / percent );
								if( step != val ) {
									step = val;
									RaiseStatus( new Utils.StatusEventArgs( "Loading word list: " + val.ToString() + "%", Utils.StatusKind.Progress ) );
								}
							}
						} // words reading

						sr.Close();

						RaiseStatus( new Utils.StatusEventArgs( "Loading word list: 100%", Utils.StatusKind.Progress ) );
					
						// writing header							
						string format = ( compress ) ? CompressedHeader : PlainHeader;						
						// Header layout after the 118 padded characters, assuming each encodes to
						// one byte: offset 118 holds the LCID int, 122 the dump flag (255 allowed,
						// 32 not), 123 the language index, 124 the data-start int, 128 the version
						// short (2 compressed, 1 plain) and 130 the short 132, which equals the
						// header's total length.
						format = format.PadRight( 118, ' ' );

						bw.Write( format.ToCharArray() );						
						bw.Write( culture.LCID);
						bw.Write( ( canDump ) ? (byte)255 : (byte)32 );
						bw.Write( (byte)langIdx );
						// Placeholder for the data start; it is overwritten once the word strings
						// have been written.
						bw.Write( 0 );
						bw.Write( ( compress ) ? (short)2 : (short)1 );
						bw.Write( (short)132 );

						for( int j = 0; j < auxTable.Count; j++ ) {
							WordData dw = auxTable[j] as WordData;
							// Each word's Position is the offset of its first byte; the table
							// below refers to words by this offset plus one.
							dw.Position = (int)bw.BaseStream.Position;
							bw.Write( dw.Word.ToCharArray() );
							bw.Write( (byte)0 );
						}

						// mark
						int boundary = (int)bw.BaseStream.Position;
						int wordPos, synPos;

						// write file pos
						bw.Seek( 124, SeekOrigin.Begin );
						// The stored value is boundary + 1; DumpDictionary seeks to it minus one.
						bw.Write( boundary + 1 );

						bw.Seek( boundary, SeekOrigin.Begin );

						percent = (double)mainTable.Count / 100d;
						step = 0;
						int count = 0;

						for( int j = 0; j < mainTable.Count; j++ ) {
							WordData dw = mainTable[j] as WordData;
							int i;
							
							// A headword entry is the negative of its offset plus one, so a word
							// at 132 is written as -133; the negative sign tells DumpDictionary to
							// start a new line.
							if( FindWordIndex( auxTable, dw.Word, comparer, out i ) ) {
								wordPos = ( (WordData)auxTable[i] ).Position + 1;
								wordPos *= -1;
								bw.Write( wordPos );
							}
							// k starts at 1 to skip the headword in Col[0]; each synonym is
							// written as its offset plus one, as a positive value.
							for( int k = 1; k < dw.Col.Count; k++ ) {
								if( FindWordIndex( auxTable, dw.Col[k], comparer, out i ) ) {
									synPos = ( (WordData)auxTable[i] ).Position + 1;
									count++;
									bw.Write( synPos );
								}
							}
							// Progress here counts entries rather than bytes: percent is
							// mainTable.Count / 100.
							byte val = (byte)(j / percent);
							if( step != val ) {
								step = val;
								RaiseStatus( new Utils.StatusEventArgs( "Writing words: " + val.ToString() + "%", Utils.StatusKind.Progress ) );
							}
						}

						bw.Close();
						fs.Close();
						RaiseStatus( new Utils.StatusEventArgs( "Complete, words: " + mainTable.Count.ToString() + ", synonyms: " + count.ToString(), Utils.StatusKind.Complete ) );
					}
			}
		}

		/// <summary>
		/// Refuses to dump unless the byte at offset 122 is 0xFF, and supports only versions 1 and
		/// 2; it walks the offset table from its start to end of file.
		/// </summary>
		public void DumpDictionary()
		{
			if( dictFile.Length > 0 && textFile.Length > 0 &&
				File.Exists( dictFile ) ) {
				DialogResult dlgResult = DialogResult.Yes;

				if( File.Exists( textFile ) ) {
					dlgResult = MessageBox.Show( "Replace existing file \"" + textFile + "\" ?", "Warning", MessageBoxButtons.YesNo );
				}

				if( dlgResult == DialogResult.Yes ) {
					RaiseStatus( new Utils.StatusEventArgs( "Initialize...", Utils.StatusKind.Start ) );

					Encoding e =  Encoding.GetEncoding( culture.TextInfo.ANSICodePage );
					FileInfo fi = null;
					DictReader sd= new DictReader();
					StreamWriter sw = null;

					try {
						fi = new FileInfo( dictFile );						
						sd.OpenDict( dictFile, e );
						sw = new StreamWriter( textFile, false, e );
					}
					catch( Exception ex ) {
						if( sd != null ) {
							sd.CloseDict();
						}
						if( sw != null ) {
							sw.Close();
						}

						RaiseStatus( new Utils.StatusEventArgs( "Error: " + ex.Message, Utils.StatusKind.Complete ) );
						return;
					}

					// check header
					sd.GoToPos( 118 );
					// Seeking past the banner puts the reader at the LCID, which is read and
					// ignored.
					sd.GetInt();	// LCID

					if( sd.GetByte() == 0xff ) {
						sd.GetByte();	// language index

						int dataStart = sd.GetInt();
						int version = sd.GetShort();
						sd.GetShort();

						int wordCount = 0;
						int synCount = 0;
						byte step = 0;
						// Progress is measured over the bytes from the table start to the end of
						// the file.
						double percent = ( (double)fi.Length - dataStart) /100;

						if( version>0 && version<3 ) { // 1, 2
							// The table starts at dataStart - 1. Its first entry is a headword
							// such as -133, and Abs(-133 + 1) = 132 gives the string's offset.
							sd.GoToPos( dataStart - 1 );
							int first = sd.GetInt();
							// p tracks the read cursor inside the table; each string read moves
							// the reader elsewhere, so the loop seeks back to p before reading the
							// next int.
							long p = sd.Position;
							
							sd.GoToPos( System.Math.Abs(first+1) );
							
							// write first
							sw.Write( sd.GetString().ToCharArray( ) );
							wordCount ++;
							
							// write next
							while( !sd.IsEnd ) {
								sd.GoToPos( (int)p );
								// This check, made after seeking back into the table, is the one
								// that ends the dump when p reaches end of file.
								if( sd.IsEnd )
									break;
								
								int i = sd.GetInt();
								p = sd.Position;

								// Abs(i) - 1 gives the string offset for either sign: both -133
								// and 133 map to 132.
								sd.GoToPos( System.Math.Abs(i) - 1 );

								string s = sd.GetString();

								// A negative entry begins a new output line with the headword; a
								// positive one adds ",synonym" to the current line.
								if( i<0 ) {
									sw.WriteLine( "" );
									sw.Write( s.ToCharArray() );
									wordCount ++;
								}
								else {
									sw.Write( ("," + s).ToCharArray() );
									synCount ++;
								}

                                byte val = (byte)((p - dataStart) / percent);
								if( step != val ) {
									step = val;
									RaiseStatus( new Utils.StatusEventArgs( "Writing words: " + val.ToString() + "%", Utils.StatusKind.Progress ) );
								}
							}
							
							RaiseStatus( new Utils.StatusEventArgs( "Complete, words: " + wordCount.ToString() + ", synonyms: " + synCount.ToString(), Utils.StatusKind.Complete ) );
						}
						else {
							RaiseStatus( new Utils.StatusEventArgs( "Unsupported dictionary version", Utils.StatusKind.Complete ) );
						}
					}
					else {
						RaiseStatus( new Utils.StatusEventArgs( "Can't dump this dictionary because it is protected", Utils.StatusKind.Complete ) );
					}

					sd.CloseDict();
					sw.Close();
				}
			}
		}

		// find word assuming that the set is sorted
		public static bool FindWordIndex(ArrayList list, string word, Utils.CultureComparer comparer, out int idx )
		{
			bool found = false;

			int lo = 0, hi = list.Count - 1;

			while( lo<=hi ) {
				int i = (lo+hi)>>1;
				int c = comparer.Compare( word, ( list[i] as WordData ).Word ); 

				if( c<0 ) {
					hi = i-1;
				}
				else if( c>0 ) {
					lo =i+1;
				}
				else {
					found = true;
					lo = i;
					break;
				}
			}

			idx = lo;

			return found;
		}
	}
}
