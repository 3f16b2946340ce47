/*
 * Reads a binary file through a 256-byte buffer on top of a BinaryReader. It returns single bytes,
 * little-endian 16- and 32-bit integers, and zero-terminated strings decoded with the encoding
 * given to OpenDict. Seeking drops the buffer and refills it from the new offset. Position
 * subtracts the unread buffered bytes from the stream position, so a caller can note a Position
 * and later GoToPos back to it. OpenDict must come first; while closed, GetByte and Position
 * return -1 and GetString returns an empty string.
 */
using System;
using System.IO;
using System.Text;

namespace ThesUtil
{
	class DictReader
	{
		#region Constants
		private const int BufferSize = 0x100;
		#endregion

		private byte[] readBuffer = new byte[BufferSize];
		/// <summary>
		/// bufferLength counts the valid bytes in readBuffer and bufferPos is the next unread one;
		/// when the two are equal the buffer is treated as empty and the next read refills it.
		/// </summary>
		private int bufferLength = 0;
		private int bufferPos	 = 0;
		private Encoding encoding = null;
		private string fileName = string.Empty;
		private FileStream stream = null;
		private BinaryReader reader = null;

		public DictReader()
		{
		}

		private bool IsBufferEmpty
		{
			get
			{
				return bufferPos == bufferLength;
			}
		}

		private bool IsOpen
		{
			get
			{
				return ( ( stream != null ) && ( reader != null ) );
			}
		}

		/// <summary>
		/// Checking this refills the buffer from the current stream offset as a side effect, so it
		/// is true only when a read at that point returns no bytes; a closed reader reports false.
		/// </summary>
		public bool IsEnd
		{
			get
			{
				bool bFlag = false;
				if( this.IsOpen ) {
					bFlag = !BufFillUp();
				}
				return bFlag;
			}
		}

		public void OpenDict( string fileNameArg )
		{
			this.OpenDict( fileNameArg, Encoding.Default );		
		}

		public void OpenDict( string fileNameArg, Encoding encoding )
		{
			this.encoding = encoding;
			// Any file already open is closed first, and the buffer counters are reset so no bytes
			// from it are served.
			this.CloseDict();
			try {
				stream = new FileStream( fileNameArg, FileMode.Open, FileAccess.Read, FileShare.Read );
				reader = new BinaryReader( stream, this.encoding );
			}
			catch( Exception ex ) {
				this.CloseDict();
				throw ex;
			}
		}

		public void CloseDict()
		{
			if( stream != null ) {
				stream.Close();
			}
			if( reader != null ) {
				reader.Close();
			}
			stream = null;
			reader = null;
			bufferLength = 0;
			bufferPos = 0;
		}

		/// <summary>
		/// Reads from the stream only once every buffered byte has been consumed; returns false
		/// when Read gives 0 bytes at end of file.
		/// </summary>
		private bool BufFillUp()
		{
			if( IsBufferEmpty ) {
				bufferLength = reader.Read( readBuffer, 0, BufferSize );
				bufferPos = 0;
			}
			return !IsBufferEmpty;
		}

		public long Position
		{
			get
			{
				if( IsOpen ) {
					// Example: after a fill the stream sits at 256 with 250 bytes consumed, giving
					// 256 - (256 - 250) = 250, the offset of the next byte this class will return.
					return reader.BaseStream.Position - ( bufferLength - bufferPos );
				}
				return (long)-1;
			}
		}

		public int GetByte()
		{
			if( IsOpen && BufFillUp() ) {
				return readBuffer[bufferPos++];
			}

			return -1;
		}

		public short GetShort()
		{
			int num = this.GetByte();
			int num1 = this.GetByte();

			// Little-endian: the bytes 0x84 then 0x00 give 0x0084 = 132; any missing byte ends in
			// EndOfStreamException.
			if( ( num != -1 ) && ( num1 != -1 ) )
				return (short)( ( num1<<8 ) | num );
			
			throw new EndOfStreamException();
		}

		public int GetInt()
		{
			int num = this.GetByte();
			int num1 = this.GetByte();
			int num2 = this.GetByte();
			int num3 = this.GetByte();

			if( ( ( ( num != -1 ) && ( num1 != -1 ) ) && ( num2 != -1 ) ) && ( num3 != -1 ) ) {
				return ( ( ( ( num & 0xff ) | ( num1<<8 ) ) | ( num2<<0x10) ) | ( num3<<24 ) );
			}
			throw new EndOfStreamException();
		}

		/// <summary>
		/// Skips any leading zero bytes, then collects bytes up to a zero terminator, which is
		/// consumed, or to end of file; the result is trimmed to exactly the bytes read and is
		/// empty when closed or at end.
		/// </summary>
		public byte[] GetBytes()
		{
			int num = 0;
			int length = 0x20;
			byte[] buffer = new byte[length];
			bool flag = true;

			if( IsOpen ) {
				while( true ) {
					if( bufferPos == bufferLength ) {
						bufferLength = reader.Read( readBuffer, 0, BufferSize );
						bufferPos = 0;
					
						if( bufferLength == 0 ) {
							break;
						}
					}
					int value = readBuffer[bufferPos++] ;
					if( ( flag && ( value == 0 ) ) ) {
						continue;
					}
					flag = false;
					if( value == 0 ) {
						break;
					}
					// When the working array is full it doubles, for example from 32 to 64,
					// keeping the bytes already collected.
					if( num == length ) {
						byte[] dst = new byte[length];
						System.Buffer.BlockCopy( buffer , 0, dst, 0, length );
						length = length << 1;
						buffer = new byte[length];
						System.Buffer.BlockCopy( dst, 0, buffer, 0, num );
					}
					buffer[num++] = (byte)value;
				}
			}
			byte[] bufResult = new byte[num];
			System.Buffer.BlockCopy(buffer, 0, bufResult, 0, num);
			return bufResult;
		}

		public string GetString()
		{
			if( IsOpen ) {
				byte[] bytes = this.GetBytes();
				return encoding.GetString( bytes, 0, bytes.Length );
			}
			return string.Empty;
		}
	
		public void GoToPos( int a)
		{
			this.Seek( a, SeekOrigin.Begin );
		}

		public void Seek(int offset, SeekOrigin origin )
		{
			if( this.IsOpen ) {
				reader.BaseStream.Seek( (long)offset, origin );
				// Marking the buffer as used up forces BufFillUp to read from the new offset
				// instead of serving bytes from the old one.
				this.bufferPos = this.bufferLength;
				this.BufFillUp();
			}
		}		
	}
}
