using System;
using System.IO;

namespace C1.C1Excel
{
	/// <summary>
	/// Writes BIFF8 records: Open starts a record, the Write methods fill its body and Close
	/// writes the header and body to the stream.
	/// </summary>
	internal class BiffWriter
	{
		private Stream			_stream;
		private BiffCode		_code;
		private MemoryStream	_buffer;
		private BinaryWriter	_writer;

		internal BiffWriter(Stream stream)
		{
			_stream = stream;
			_buffer = new MemoryStream();
			_writer = new BinaryWriter(_buffer);
		}
		internal void Open(BiffCode code)
		{
			_code = code;
			_buffer.SetLength(0);
		}
		internal void Close()
		{
			_writer.Flush();
			int length = (int)_buffer.Length;
			byte[] header = new byte[] { (byte)_code, (byte)((int)_code >> 8), (byte)length, (byte)(length >> 8) };
			_stream.Write(header, 0, header.Length);
			_stream.Write(_buffer.GetBuffer(), 0, length);
		}
		internal void Write(byte value)
		{
			_writer.Write(value);
		}
		internal void Write(short value)
		{
			_writer.Write(value);
		}
		internal void Write(int value)
		{
			_writer.Write(value);
		}
		internal void Write(double value)
		{
			_writer.Write(value);
		}
		internal void Write(byte[] value)
		{
			_writer.Write(value);
		}
		/// <summary>
		/// Writes a string with a two-byte character count.
		/// </summary>
		internal void Write(string value)
		{
			Write(value, false);
		}
		/// <summary>
		/// Writes a string with a one-byte (sheet and font names) or two-byte character count.
		/// </summary>
		internal void Write(string value, bool byteLength)
		{
			if (byteLength)
				Write((byte)value.Length);
			else
				Write((short)value.Length);
			bool wide = IsWide(value);
			Write((byte)(wide ? 1 : 0));
			WriteChars(value, 0, value.Length, wide);
		}
		/// <summary>
		/// Writes characters one byte each, or two bytes each when wide.
		/// </summary>
		internal void WriteChars(string value, int start, int count, bool wide)
		{
			for (int i = start; i < start + count; i++)
			{
				if (wide)
					_writer.Write((short)value[i]);
				else
					_writer.Write((byte)value[i]);
			}
		}
		/// <summary>
		/// Whether a string has characters that do not fit in one byte.
		/// </summary>
		internal static bool IsWide(string value)
		{
			foreach (char c in value)
			{
				if (c > 0xFF)
					return true;
			}
			return false;
		}
	}
}
