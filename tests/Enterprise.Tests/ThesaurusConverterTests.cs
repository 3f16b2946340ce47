using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using ThesUtil;
using Xunit;

namespace Enterprise.Tests
{
	/// <summary>
	/// Drives ThesaurusConverter as Form1's Build and Dump buttons do, with culture 1033.
	/// </summary>
	public class ThesaurusConverterTests
	{
		// Every file gets a fresh name: an existing one makes the converter ask with a MessageBox.
		private static readonly Encoding Ansi = Encoding.GetEncoding( 1252 );
		private readonly string dir = Path.Combine( Path.GetTempPath(), Path.GetRandomFileName() );

		public ThesaurusConverterTests()
		{
			Directory.CreateDirectory( dir );
		}

		private string Build( string text, bool canDump, List<string> status )
		{
			string textFile = Path.Combine( dir, Path.GetRandomFileName() );
			string dictFile = Path.Combine( dir, Path.GetRandomFileName() );
			File.WriteAllText( textFile, text, Ansi );
			ThesaurusConverter tc = new ThesaurusConverter( dictFile, textFile, new CultureInfo( 1033 ), 0, false, canDump );
			tc.StatusChanged += ( s, e ) => status.Add( e.Message );
			tc.BuildDictionary();
			return dictFile;
		}

		private string Dump( string dictFile, List<string> status )
		{
			string textFile = Path.Combine( dir, Path.GetRandomFileName() );
			ThesaurusConverter tc = new ThesaurusConverter( dictFile, textFile, new CultureInfo( 1033 ), 0, false, true );
			tc.StatusChanged += ( s, e ) => status.Add( e.Message );
			tc.DumpDictionary();
			return File.ReadAllText( textFile, Ansi );
		}

		[Fact]
		public void BuildWritesHeaderStringPoolAndOffsets()
		{
			List<string> status = new List<string>();
			byte[] b = File.ReadAllBytes( Build( "sad,unhappy\n", true, status ) );

			Assert.Equal( "Complete, words: 1, synonyms: 1", status[status.Count - 1] );
			Assert.StartsWith( "VelteNor Thesaurus File \r\n", Ansi.GetString( b, 0, 118 ) );
			Assert.Equal( 1033, System.BitConverter.ToInt32( b, 118 ) );
			Assert.Equal( 255, b[122] );
			Assert.Equal( 1, System.BitConverter.ToInt16( b, 128 ) );
			Assert.Equal( "sad\0unhappy\0", Ansi.GetString( b, 132, 12 ) );
			Assert.Equal( 144 + 1, System.BitConverter.ToInt32( b, 124 ) );
			Assert.Equal( -( 132 + 1 ), System.BitConverter.ToInt32( b, 144 ) );
			Assert.Equal( 136 + 1, System.BitConverter.ToInt32( b, 148 ) );
		}

		[Fact]
		public void DumpWritesOneLinePerHeadWord()
		{
			List<string> status = new List<string>();
			string text = Dump( Build( "big,large,huge\nsad,unhappy\n", true, status ), status );

			Assert.Equal( "big,large,huge\nsad,unhappy", text.Replace( "\r\n", "\n" ) );
			Assert.Equal( "Complete, words: 2, synonyms: 3", status[status.Count - 1] );
		}

		[Fact]
		public void BuildLowerCasesSortsByCultureKeepsFirstHeadWordAndSkipsLinesWithoutComma()
		{
			List<string> status = new List<string>();
			string dict = Build( "Zebra, Horse\nlonely\n\u00C9CLAIR , Cake\nzebra,stripes\n", true, status );
			string text = Dump( dict, status );

			Assert.Equal( "\u00E9clair,cake\nzebra,horse", text.Replace( "\r\n", "\n" ) );
		}

		[Fact]
		public void DumpRefusesProtectedFileAndUnsupportedVersion()
		{
			List<string> status = new List<string>();
			Assert.Equal( "", Dump( Build( "sad,unhappy\n", false, status ), status ) );
			Assert.Equal( "Can't dump this dictionary because it is protected", status[status.Count - 1] );

			string dict = Build( "sad,unhappy\n", true, status );
			byte[] b = File.ReadAllBytes( dict );
			b[128] = 3;
			File.WriteAllBytes( dict, b );
			Assert.Equal( "", Dump( dict, status ) );
			Assert.Equal( "Unsupported dictionary version", status[status.Count - 1] );
		}
	}
}
