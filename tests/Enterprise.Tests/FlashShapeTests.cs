/*
 * Checks the C1Flash shapes by writing each one through a ShapeWriter into memory and parsing the
 * bytes back as SWF tags. Write calls the shape's WriteDefinition and passes the bytes to
 * SwfTag.ReadAll, which splits them at each record header. ShapeInfo, PlaceInfo and ButtonInfo
 * then decode single tag bodies with the Bits reader, whose bit cursor is realigned to a byte
 * boundary by every byte read. The movie object keeps the placed shapes, so tests that write a
 * shape a second time reuse the same movie and expect only a new placement.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Threading;
using C1.C1Flash;
using C1.C1Flash.Base;
using C1.Util.Localization;
using Xunit;

namespace Enterprise.Tests
{
	/// <summary>
	/// Writes the C1Flash shapes through a ShapeWriter, as a movie does, and reads the SWF tags back
	/// with the small reader below.
	/// </summary>
	public class FlashShapeTests
	{
		/// <summary>
		/// SWF tag codes the reader classes check against; the bitmap tag codes are compared inline
		/// in the image test.
		/// </summary>
		private const int DefineShape3 = 32, PlaceObject2 = 26, RemoveObject2 = 28, DefineButton2 = 34;

		/// <summary>
		/// The optional prepare hook runs after the writer is created and before anything is
		/// written, so a test can change the writer's context, such as its matrix, for the whole
		/// definition.
		/// </summary>
		private static List<SwfTag> Write( FObject shape, C1FlashMovie movie, Action<ShapeWriter> prepare = null )
		{
			MemoryStream stream = new MemoryStream();
			ShapeWriter writer = new ShapeWriter( stream );
			if( prepare != null )
				prepare( writer );
			shape.WriteDefinition( writer, movie );
			// Every tag the shape wrote (definitions and then the placement) is parsed in stream
			// order.
			return SwfTag.ReadAll( stream.ToArray() );
		}

		private static int[] Codes( List<SwfTag> tags )
		{
			return tags.ConvertAll( t => t.Code ).ToArray();
		}

		[Fact]
		public void Circle_IsDefinedOnce_PlacedAndRemovedByDepth()
		{
			C1FlashMovie movie = new C1FlashMovie();
			// A radius of 500 around (1000, 1500) gives the box (500, 1000) to (1500, 2000), which
			// the bounds assertions below check in SWF order: Xmin, Xmax, Ymin, Ymax.
			FCircle circle = new FCircle( new Point( 1000, 1500 ), 500 );
			circle.Depth = 3;
			circle.FillGradientColor( Color.White, Color.Blue, false );

			List<SwfTag> tags = Write( circle, movie );

			Assert.Equal( new[] { DefineShape3, PlaceObject2 }, Codes( tags ) );
			ShapeInfo shape = ShapeInfo.Read( tags[0] );
			Assert.Equal( circle.ID, shape.Id );
			Assert.Equal( new[] { 500, 1500, 1000, 2000 }, shape.Bounds );
			Assert.Equal( new Rectangle( 500, 1000, 1000, 1000 ), circle.Bounds );
			// Radial gradient, scaled to 70 % of the box's diagonal over the 32768-twip square.
			Assert.Equal( new[] { 0x12 }, shape.FillTypes.ToArray() );
			// The box diagonal is sqrt(1000² + 1000²) ≈ 1414.2 twips, so the fixed-point scale is
			// about 1414.2 / 32768 × 0.7. The translation is the circle's centre (1000, 1500).
			int scale = (int)( Constants.FloatToFixed( (float)Math.Sqrt( 2000000 ) / 32768f ) * 0.7 );
			Assert.Equal( new[] { scale, scale, 0, 0, 1000, 1500 }, shape.FillMatrices[0] );
			Assert.Equal( 2, shape.GradientStops[0] );
			Assert.Equal( 1, shape.LineCount );
			// Eight curves go round the circle, each covering 45°.
			Assert.Equal( 8, shape.Curves );
			Assert.Equal( new[] { 1, 0, 1 }, shape.Styles[0] );
			// The pen starts at the 45° point: 1000 + 500 × 0.7071 ≈ 1353 in x and 1500 + 353.5 ≈
			// 1853 in y, written as offsets from the box corner.
			Assert.Equal( new[] { (int)( 500 + 0.8535 * 1000 ), (int)( 1000 + 0.8535 * 1000 ) }, shape.Moves[0] );
			PlaceInfo place = PlaceInfo.Read( tags[1] );
			Assert.Equal( 3, place.Depth );
			Assert.Equal( circle.ID, place.CharacterId );
			// With no transform the placement has no matrix flag.
			Assert.Null( place.Matrix );
			Assert.Same( circle, movie._placeObjects[circle.ID] );

			MemoryStream stream = new MemoryStream();
			circle.RemoveFromTimeline( new ShapeWriter( stream ), movie );
			List<SwfTag> removed = SwfTag.ReadAll( stream.ToArray() );
			Assert.Equal( new[] { RemoveObject2 }, Codes( removed ) );
			// The RemoveObject2 body is the depth 3 as a little-endian UI16.
			Assert.Equal( new byte[] { 3, 0 }, removed[0].Body );
			Assert.Empty( movie._placeObjects );

			// Defined already in this movie: only placed again.
			Assert.Equal( new[] { PlaceObject2 }, Codes( Write( circle, movie ) ) );
		}

		[Theory]
		[InlineData( true, false, 2 )]
		[InlineData( false, true, 1 )]
		[InlineData( false, false, 0 )]
		public void Arc_PieAndChordCloseAndFill_OpenArcHasLineOnly( bool pie, bool chord, int straightEdges )
		{
			// A 90° sweep from 0° on a 4000 × 2000 ellipse starts at its rightmost point (4000,
			// 1000) and is drawn as two curves.
			FArc arc = new FArc( new Rectangle( 0, 0, 4000, 2000 ), 0f, 90f, pie, chord );
			arc.FillSolidColor( Color.Red );

			List<SwfTag> tags = Write( arc, new C1FlashMovie() );

			Assert.Equal( new[] { DefineShape3, PlaceObject2 }, Codes( tags ) );
			ShapeInfo shape = ShapeInfo.Read( tags[0] );
			Assert.Equal( new[] { 0, 4000, 0, 2000 }, shape.Bounds );
			Assert.Equal( new[] { 0x00 }, shape.FillTypes.ToArray() );
			// Fill style 1 is set as fill0 only when the arc is closed. An open arc keeps fill0 at
			// 0 and draws just its line.
			Assert.Equal( new[] { pie || chord ? 1 : 0, 0, 1 }, shape.Styles[0] );
			Assert.Equal( new[] { 4000, 1000 }, shape.Moves[0] );
			Assert.Equal( 2, shape.Curves );
			// A pie adds two straight edges, to the centre and back to the start; a chord adds the
			// single closing edge.
			Assert.Equal( straightEdges, shape.Lines );
			// The edges of a pie or chord come back to the start.
			if( pie || chord )
				Assert.Equal( shape.Moves[0], shape.End );
		}

		[Fact]
		public void Beziers_ClosedPathIsFilled_EmptyCurvesSkipped_BoxIsFixed()
		{
			Point[] points = {
				new Point( 0, 0 ), new Point( 1000, -500 ), new Point( 2000, 0 ),
				new Point( 2000, 0 ), new Point( 2000, 0 ),
				new Point( 1000, 500 ), new Point( 0, 0 ) };
			FBeziers beziers = new FBeziers( points );
			beziers.FillSolidColor( Color.Green );

			List<SwfTag> tags = Write( beziers, new C1FlashMovie() );

			ShapeInfo shape = ShapeInfo.Read( tags[0] );
			Assert.Equal( new[] { -1073741724, 1073741723, -1073741724, 1073741723 }, shape.Bounds );
			// fill0 = 1 and line = 1: the closed path is filled.
			Assert.Equal( new[] { 1, 0, 1 }, shape.Styles[0] );
			Assert.Equal( 2, shape.Curves );
			// The last edge brings the pen back to the first point, (0, 0).
			Assert.Equal( new[] { 0, 0 }, shape.End );
		}

		[Fact]
		public void Transforms_PlaceTheShapeWithItsMatrixAfterTheWritersOwn()
		{
			FOval oval = new FOval( new Rectangle( 0, 0, 2000, 1000 ) );
			oval.Rotate( 90f );
			oval.Scale( 2f, 2f );
			oval.Translate( 100, 200 );

			// The writer's matrix has unit scale (65536 is 1.0 in 16.16 fixed point) and an x
			// offset of 1000 twips, so it only adds to the translation.
			List<SwfTag> tags = Write( oval, new C1FlashMovie(), w => w.Context.Matrix = new C1.C1Flash.Base.Matrix( 65536, 65536, 0, 0, 1000, 0 ) );

			// Turned about the centre (1000, 500) and doubled: the centre moves by
			// (-3000, 1000) and is moved back, then the writer's offset is added.
			PlaceInfo place = PlaceInfo.Read( tags[1] );
			// The scale terms are 0, and the skew terms are +2.0 and −2.0 (131072 is 2.0 in 16.16
			// fixed point): a quarter turn combined with the doubling.
			Assert.Equal( new[] { 0, 0, 131072, -131072, 100 + 3000 + 1000, 200 - 1000 }, place.Matrix );
		}

		[Fact]
		public void Button_DefinesItsStatesAndActions_AndIsPlacedAlone()
		{
			// The four states are each written as their own DefineShape3 before the DefineButton2
			// that refers to them.
			FShape[] states = { new FCircle( 500, 500, 500 ), new FCircle( 500, 500, 450 ), new FCircle( 500, 500, 400 ), new FCircle( 500, 500, 500 ) };
			FButton button = new FButton( states[0], states[1], states[2], states[3] );
			button.Depth = 7;
			// The payload of the 0x83 action is two zero-terminated byte strings.
			byte[] url = { (byte)'a', 0, (byte)'_', (byte)'b', 0 };
			button.AddAction( FButtonEvent.RELEASE, new FActionRecord( 0x07, null ) );
			button.AddAction( FButtonEvent.RELEASE, new FActionRecord( 0x83, url ) );
			button.AddAction( FButtonEvent.ROLL_OVER, new FActionRecord( 0x06, null ) );

			C1FlashMovie movie = new C1FlashMovie();
			List<SwfTag> tags = Write( button, movie );

			Assert.Equal( new[] { DefineShape3, DefineShape3, DefineShape3, DefineShape3, DefineButton2, PlaceObject2 }, Codes( tags ) );
			ButtonInfo info = ButtonInfo.Read( tags[4] );
			Assert.Equal( button.ID, info.Id );
			// One record per state, flagged 1, 2, 4 and 8 in the order given to the constructor.
			Assert.Equal( new[] { 1, 2, 4, 8 }, info.States.ToArray() );
			Assert.Equal( Array.ConvertAll( states, s => (int)s.ID ), info.Characters.ToArray() );
			Assert.Equal( 2, info.Actions.Count );
			// Both RELEASE actions share one condition entry, 0x0800, kept in the order they were
			// added. ROLL_OVER gets its own entry, 0x0100.
			Assert.Equal( new[] { 0x07, 0x83 }, info.Actions[0x0800].ToArray() );
			Assert.Equal( new[] { 0x06 }, info.Actions[0x0100].ToArray() );
			PlaceInfo place = PlaceInfo.Read( tags[5] );
			Assert.Equal( button.ID, place.CharacterId );
			Assert.Equal( 7, place.Depth );
			// Removed and written again for the same movie record, the button is only placed again.
			button.RemoveFromTimeline( new ShapeWriter( new MemoryStream() ), movie );
			Assert.Equal( new[] { PlaceObject2 }, Codes( Write( button, movie ) ) );
		}

		[Theory]
		[InlineData( "24bpp" )]
		[InlineData( "32bppArgb" )]
		[InlineData( "32bppPArgb" )]
		[InlineData( "png" )]
		public void ImageFill_WritesItsBitmapBeforeTheShape( string kind )
		{
			FOval oval = new FOval( new Rectangle( 0, 0, 2000, 1000 ) );
			Bitmap bitmap = new Bitmap( 4, 1, kind == "32bppArgb" ? PixelFormat.Format32bppArgb : kind == "32bppPArgb" ? PixelFormat.Format32bppPArgb : PixelFormat.Format24bppRgb );
			// The premultiplied bitmap's pixel is opaque (Mono keeps such pixels premultiplied however they are read).
			bitmap.SetPixel( 0, 0, Color.FromArgb( kind == "32bppPArgb" ? 255 : 128, 200, 100, 50 ) );
			Image image = bitmap;
			if( kind == "png" ) {
				MemoryStream png = new MemoryStream();
				bitmap.Save( png, ImageFormat.Png );
				image = Image.FromStream( png );
				oval.ImageFillType = FImageFillType.Tile;
			}

			int id = oval.FillImage( image );
			List<SwfTag> tags = Write( oval, new C1FlashMovie() );

			// A PNG-loaded image is expected as tag 21, whose data starts with the JPEG start
			// marker checked below. In-memory bitmaps use tag 20 for 24-bit pixels and tag 36 for
			// 32-bit ones.
			int bitmapTag = kind == "png" ? 21 : kind == "24bpp" ? 20 : 36;
			Assert.Equal( new[] { bitmapTag, DefineShape3, PlaceObject2 }, Codes( tags ) );
			Bits body = new Bits( tags[0].Body );
			Assert.Equal( id, body.UI16() );
			if( kind == "png" ) {
				Assert.Equal( new[] { 0xFF, 0xD8 }, new[] { body.UI8(), body.UI8() } );
			} else {
				// Format 5, then a width of 4 and a height of 1. The zlib-compressed pixels
				// follow.
				Assert.Equal( new[] { 5, 4, 1 }, new[] { body.UI8(), body.UI16(), body.UI16() } );
				byte[] pixels = Inflate( body.Rest() );
				// 4 pixels × 4 bytes = 16. A 24-bit pixel gets a leading 0 byte in place of alpha.
				Assert.Equal( 16, pixels.Length );
				// A 24-bit pixel keeps its colour; a 32-bit one is premultiplied by its alpha.
				byte[] first = kind == "24bpp" ? new byte[] { 0, 200, 100, 50 } : kind == "32bppPArgb" ? new byte[] { 255, 200, 100, 50 } : new byte[] { 128, 100, 50, 25 };
				Assert.Equal( first, new[] { pixels[0], pixels[1], pixels[2], pixels[3] } );
			}
			ShapeInfo shape = ShapeInfo.Read( tags[1] );
			// An empty bitmap fill comes first; the shape uses the second, which names the bitmap.
			int fillType = kind == "png" ? 0x40 : 0x41;
			Assert.Equal( new[] { 0x41, fillType }, shape.FillTypes.ToArray() );
			Assert.Equal( new[] { 65535, id }, shape.BitmapIds.ToArray() );
			// 1310720 is 20.0 in 16.16 fixed point, for the tiled PNG. Otherwise the 4 × 1 pixel
			// bitmap is stretched over the 2000 × 1000 oval: 2000 / 4 = 500.0 in x and 1000 / 1 =
			// 1000.0 in y.
			int[] scale = kind == "png" ? new[] { 1310720, 1310720 } : new[] { 32768000, 65536000 };
			Assert.Equal( new[] { scale[0], scale[1], 0, 0, -20, -20 }, shape.FillMatrices[1] );
			// The shape's fill0 is index 2, the second fill style, because style indexes count
			// from 1.
			Assert.Equal( 2, shape.Styles[0][0] );
		}

		[Fact]
		public void Shapes_RejectBadArguments()
		{
			// An arc cannot be both pie and chord.
			Assert.Throws<ArgumentException>( () => new FArc( new Rectangle( 0, 0, 10, 10 ), 0f, 90f, true, true ) );
			Assert.Throws<ArgumentException>( () => new FBeziers( new Point[4] ) );
			Assert.Throws<ArgumentOutOfRangeException>( () => new FOval( Rectangle.Empty ).Depth = -1 );
			// Nine stops evenly spaced from 0 to 1 exceed the eight-stop limit that
			// FillGradientColor enforces.
			ColorBlend blend = new ColorBlend( 9 );
			for( int i = 0; i < 9; i++ ) {
				blend.Colors[i] = Color.FromArgb( i * 20, 0, 0 );
				blend.Positions[i] = i / 8f;
			}
			ArgumentException tooMany = Assert.Throws<ArgumentException>( () => new FOval( Rectangle.Empty ).FillGradientColor( blend, true ) );
			Assert.Equal( "No more gradient record could be added, limitation is 8.", tooMany.Message );
		}

		[Fact]
		public void Messages_AreJapaneseUnderAJapaneseCulture()
		{
			// The culture is per thread and is restored in the finally block so that later tests
			// on this thread are not affected.
			CultureInfo culture = Thread.CurrentThread.CurrentCulture;
			try {
				Thread.CurrentThread.CurrentCulture = new CultureInfo( "ja-JP" );
				ArgumentException both = Assert.Throws<ArgumentException>( () => new FArc( new Rectangle( 0, 0, 10, 10 ), 0f, 90f, true, true ) );
				Assert.Equal( "円とこのパラメータ内でのみ True を設定できます。", both.Message );
				ArgumentOutOfRangeException depth = Assert.Throws<ArgumentOutOfRangeException>( () => new FOval( Rectangle.Empty ).Depth = -1 );
				Assert.Contains( "深さは０以上の値でなければなりません。", depth.Message );
				// A key with no translation comes back unchanged.
				Assert.Equal( "No such text", Localizer.GetString( "No such text" ) );

				Thread.CurrentThread.CurrentCulture = new CultureInfo( "en-US" );
				Assert.Equal( "Invalid number of Points", Localizer.GetString( "Invalid number of Points" ) );
			} finally {
				Thread.CurrentThread.CurrentCulture = culture;
			}
		}

		[Fact]
		public void ReadmeExample_WritesTagsThatParse()
		{
			string path = Path.Combine( Path.GetTempPath(), Path.GetRandomFileName() );
			try {
				// As in README.md:
				C1FlashMovie movie = new C1FlashMovie();
				FOval oval = new FOval( new Rectangle( 0, 0, 2000, 1000 ) );
				oval.FillSolidColor( Color.Orange );
				// The file is closed before it is read back, so all written bytes are on disk.
				using( FileStream file = File.Create( path ) ) {
					oval.WriteDefinition( new ShapeWriter( file ), movie );
				}

				List<SwfTag> tags = SwfTag.ReadAll( File.ReadAllBytes( path ) );
				Assert.Equal( new[] { DefineShape3, PlaceObject2 }, Codes( tags ) );
				Assert.Equal( new[] { 0, 2000, 0, 1000 }, ShapeInfo.Read( tags[0] ).Bounds );
			} finally {
				File.Delete( path );
			}
		}

		private static byte[] Inflate( byte[] zlib )
		{
			MemoryStream output = new MemoryStream();
			// Skips the 2-byte zlib header and the 4-byte Adler-32 trailer so that DeflateStream
			// sees only the raw deflate data.
			using( DeflateStream inflate = new DeflateStream( new MemoryStream( zlib, 2, zlib.Length - 6 ), CompressionMode.Decompress ) ) {
				inflate.CopyTo( output );
			}
			return output.ToArray();
		}
	}

	/// <summary>
	/// A tag read back: its code and body, after its short or long RECORDHEADER.
	/// </summary>
	internal class SwfTag
	{
		public int Code;
		public byte[] Body;

		public static List<SwfTag> ReadAll( byte[] data )
		{
			List<SwfTag> tags = new List<SwfTag>();
			Bits bits = new Bits( data );
			// Position rounds a partly read byte up, so the loop stops once every byte has been
			// consumed. Truncated data throws EndOfStreamException from Bytes.
			while( bits.Position < data.Length ) {
				int header = bits.UI16();
				// The low 6 bits hold the length and the upper 10 the code. For example,
				// DefineShape3 with 20 body bytes is 32 << 6 | 20 = 0x814. A length of 0x3F means
				// a 32-bit length follows, low word first.
				int length = header & 0x3F;
				if( length == 0x3F )
					length = bits.UI16() | ( bits.UI16() << 16 );
				tags.Add( new SwfTag { Code = header >> 6, Body = bits.Bytes( length ) } );
			}
			return tags;
		}
	}

	/// <summary>
	/// Reads SWF values: little-endian integers and bit fields from the high bit down.
	/// </summary>
	internal class Bits
	{
		private readonly byte[] data;
		/// <summary>
		/// The cursor counts bits from the start of data; the byte readers move it to the next byte
		/// boundary first.
		/// </summary>
		private int bit;

		public Bits( byte[] data )
		{
			this.data = data;
		}

		public int Position { get { return ( bit + 7 ) / 8; } }

		public long UB( int count )
		{
			long value = 0;
			for( int i = 0; i < count; i++, bit++ )
				value = ( value << 1 ) | (uint)( ( data[bit / 8] >> ( 7 - bit % 8 ) ) & 1 );
			return value;
		}

		public int SB( int count )
		{
			long value = UB( count );
			// Sign-extends the count-bit value through the top of a long. For example, 3 bits of
			// 111 become −1. A count of 0 yields 0.
			return count == 0 ? 0 : (int)( value << ( 64 - count ) >> ( 64 - count ) );
		}

		public byte[] Bytes( int count )
		{
			// Byte reads start on a boundary, dropping any unread bits left after a bit field.
			bit = Position * 8;
			if( Position + count > data.Length )
				throw new EndOfStreamException();
			byte[] result = new byte[count];
			Array.Copy( data, Position, result, 0, count );
			bit += count * 8;
			return result;
		}

		public int UI8() { return Bytes( 1 )[0]; }
		public int UI16() { byte[] b = Bytes( 2 ); return b[0] | ( b[1] << 8 ); }
		public byte[] Rest() { return Bytes( data.Length - Position ); }

		/// <summary>
		/// ScaleX, ScaleY, RotateSkew0, RotateSkew1, TranslateX, TranslateY.
		/// </summary>
		public int[] Matrix()
		{
			bit = Position * 8;
			// The defaults are 1.0 scale (16.16 fixed point) and no skew, used when the scale or
			// rotate part is absent. The translation is always present.
			int[] m = { 65536, 65536, 0, 0, 0, 0 };
			for( int part = 0; part < 2; part++ ) {
				if( UB( 1 ) == 1 ) {
					int n = (int)UB( 5 );
					m[part * 2] = SB( n );
					m[part * 2 + 1] = SB( n );
				}
			}
			int t = (int)UB( 5 );
			m[4] = SB( t );
			m[5] = SB( t );
			// A MATRIX record ends on a byte boundary, so the trailing pad bits are skipped.
			bit = Position * 8;
			return m;
		}

		public void ColorTransform()
		{
			bit = Position * 8;
			bool add = UB( 1 ) == 1, mult = UB( 1 ) == 1;
			int n = (int)UB( 4 );
			// Skips the add and multiply terms, four per present part, each n bits wide. Nothing
			// is kept.
			UB( n * ( ( add ? 4 : 0 ) + ( mult ? 4 : 0 ) ) );
			bit = Position * 8;
		}
	}

	/// <summary>
	/// A DefineShape3 read to its end: bounds, styles and the edges.
	/// </summary>
	internal class ShapeInfo
	{
		public int Id;
		public int[] Bounds;
		public List<int> FillTypes = new List<int>();
		public List<int[]> FillMatrices = new List<int[]>();
		public List<int> GradientStops = new List<int>();
		public List<int> BitmapIds = new List<int>();
		public int LineCount;
		public List<int[]> Styles = new List<int[]>();
		public List<int[]> Moves = new List<int[]>();
		public int Curves, Lines;
		/// <summary>Pen position after the last edge.</summary>
		public int[] End = new int[2];

		public static ShapeInfo Read( SwfTag tag )
		{
			Assert.Equal( 32, tag.Code );
			Bits bits = new Bits( tag.Body );
			ShapeInfo shape = new ShapeInfo { Id = bits.UI16() };
			int n = (int)bits.UB( 5 );
			// The four bounds share one bit width, read in the order Xmin, Xmax, Ymin, Ymax.
			shape.Bounds = new[] { bits.SB( n ), bits.SB( n ), bits.SB( n ), bits.SB( n ) };
			int fills = bits.UI8();
			for( int i = 0; i < fills; i++ ) {
				int type = bits.UI8();
				shape.FillTypes.Add( type );
				if( type == 0 ) {
					// A solid fill is an RGBA colour. FillMatrices gets null so its indexes stay
					// aligned with FillTypes.
					bits.Bytes( 4 );
					shape.FillMatrices.Add( null );
				} else if( type == 0x10 || type == 0x12 ) {
					shape.FillMatrices.Add( bits.Matrix() );
					// The low 4 bits hold the stop count. Each stop is a ratio byte plus RGBA, 5
					// bytes in all.
					int stops = bits.UI8() & 0x0F;
					shape.GradientStops.Add( stops );
					bits.Bytes( stops * 5 );
				} else {
					shape.BitmapIds.Add( bits.UI16() );
					shape.FillMatrices.Add( bits.Matrix() );
				}
			}
			shape.LineCount = bits.UI8();
			// Each line style here is a UI16 width plus RGBA, 6 bytes, skipped after counting.
			bits.Bytes( shape.LineCount * 6 );
			int fillBits = (int)bits.UB( 4 ), lineBits = (int)bits.UB( 4 );
			int x = 0, y = 0;
			while( true ) {
				if( bits.UB( 1 ) == 0 ) {
					int flags = (int)bits.UB( 5 );
					// All five flags clear marks the end-shape record.
					if( flags == 0 )
						break;
					// New style arrays inside the edge list are not expected, and the test fails
					// if one appears.
					Assert.Equal( 0, flags & 0x10 );
					if( ( flags & 1 ) != 0 ) {
						int m = (int)bits.UB( 5 );
						x = bits.SB( m );
						y = bits.SB( m );
						// Move-to coordinates are absolute, and the pen continues from them.
						shape.Moves.Add( new[] { x, y } );
					}
					// Holds { fill0, fill1, line }. Unset slots stay 0, meaning no change is read
					// as 0.
					int[] style = new int[3];
					if( ( flags & 2 ) != 0 ) style[0] = (int)bits.UB( fillBits );
					if( ( flags & 4 ) != 0 ) style[1] = (int)bits.UB( fillBits );
					if( ( flags & 8 ) != 0 ) style[2] = (int)bits.UB( lineBits );
					shape.Styles.Add( style );
				} else if( bits.UB( 1 ) == 1 ) {
					int m = (int)bits.UB( 4 ) + 2;
					// Only general lines, carrying both deltas, are expected.
					Assert.Equal( 1, bits.UB( 1 ) );
					x += bits.SB( m );
					y += bits.SB( m );
					shape.Lines++;
				} else {
					int m = (int)bits.UB( 4 ) + 2;
					x += bits.SB( m );
					y += bits.SB( m );
					// A curve adds its control delta and then its anchor delta, so the pen ends on
					// the anchor.
					x += bits.SB( m );
					y += bits.SB( m );
					shape.Curves++;
				}
			}
			shape.End = new[] { x, y };
			// The whole body must be consumed, including the end record's pad bits.
			Assert.Equal( tag.Body.Length, bits.Position );
			return shape;
		}
	}

	/// <summary>
	/// A PlaceObject2 read back: depth, character and matrix (null when absent).
	/// </summary>
	internal class PlaceInfo
	{
		public int Depth, CharacterId;
		public int[] Matrix;

		public static PlaceInfo Read( SwfTag tag )
		{
			Assert.Equal( 26, tag.Code );
			Bits bits = new Bits( tag.Body );
			int flags = bits.UI8();
			// Only HasCharacter (0x02) and HasMatrix (0x04) may be set. 0xF9 masks every other
			// flag.
			Assert.Equal( 0, flags & 0xF9 );
			// In PlaceObject2 the depth precedes the character id.
			PlaceInfo place = new PlaceInfo { Depth = bits.UI16() };
			Assert.NotEqual( 0, flags & 2 );
			place.CharacterId = bits.UI16();
			if( ( flags & 4 ) != 0 )
				place.Matrix = bits.Matrix();
			Assert.Equal( tag.Body.Length, bits.Position );
			return place;
		}
	}

	/// <summary>
	/// A DefineButton2 read back: the state flags and character of each record, and the action
	/// codes of each event, found by following the offsets.
	/// </summary>
	internal class ButtonInfo
	{
		public int Id;
		public List<int> States = new List<int>(), Characters = new List<int>();
		public Dictionary<int, List<int>> Actions = new Dictionary<int, List<int>>();

		public static ButtonInfo Read( SwfTag tag )
		{
			Assert.Equal( 34, tag.Code );
			Bits bits = new Bits( tag.Body );
			ButtonInfo button = new ButtonInfo { Id = bits.UI16() };
			// The flags byte is skipped.
			bits.UI8();
			// Position is read before UI16, so the offset counts from the start of the offset
			// field itself.
			int next = bits.Position + bits.UI16();
			int states;
			// A 0 flags byte ends the button records.
			while( ( states = bits.UI8() ) != 0 ) {
				button.States.Add( states );
				button.Characters.Add( bits.UI16() );
				// Skips the record's depth.
				bits.UI16();
				bits.Matrix();
				bits.ColorTransform();
			}
			int size = 1;
			// Each condition block starts where the previous block's size points; the last block
			// has size 0, which ends the loop.
			while( size != 0 ) {
				Assert.Equal( next, bits.Position );
				next = bits.Position;
				size = bits.UI16();
				next += size;
				// The two condition bytes are kept as one number with the first byte high, giving
				// 0x0800 for release and 0x0100 for roll-over in the button test.
				int condition = ( bits.UI8() << 8 ) | bits.UI8();
				List<int> codes = new List<int>();
				int code;
				while( ( code = bits.UI8() ) != 0 ) {
					codes.Add( code );
					// Action codes of 0x80 and above carry a UI16 length and that many payload
					// bytes, which are skipped.
					if( code >= 0x80 )
						bits.Bytes( bits.UI16() );
				}
				// Add throws if a condition appears twice, so each event is expected only once.
				button.Actions.Add( condition, codes );
			}
			Assert.Equal( tag.Body.Length, bits.Position );
			return button;
		}
	}
}
