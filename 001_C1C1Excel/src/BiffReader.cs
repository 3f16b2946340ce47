using System;
using System.IO;
using System.Text;

namespace C1.C1Excel
{
	/// <summary>
	/// Reads BIFF8 records one at a time from a stream; the body of the current record is read
	/// with the Read* methods.
	/// </summary>
	internal class BiffReader
	{
		private Stream			_stream;
		private BinaryReader	_reader;
		private BiffCode		_code;
		private byte[]			_buffer;
		private BinaryReader	_body;

		internal BiffReader(Stream stream)
		{
			_stream = stream;
			_reader = new BinaryReader(stream);
		}
		internal BiffCode Code
		{
			get { return _code; }
		}
		internal int Length
		{
			get { return _buffer.Length; }
		}
		/// <summary>
		/// Reads the next record's header and body.
		/// </summary>
		internal void Read()
		{
			_code = (BiffCode)_reader.ReadUInt16();
			int length = _reader.ReadUInt16();
			_buffer = _reader.ReadBytes(length);
			if (_buffer.Length < length)
				throw new EndOfStreamException();
			_body = new BinaryReader(new MemoryStream(_buffer, false));
		}
		/// <summary>
		/// Returns the code of the next record without moving past it.
		/// </summary>
		internal BiffCode PeekCode()
		{
			long position = _stream.Position;
			BiffCode code = (BiffCode)_reader.ReadUInt16();
			_stream.Position = position;
			return code;
		}
		internal byte[] CopyBuffer()
		{
			return (byte[])_buffer.Clone();
		}
		internal byte ReadByte()
		{
			return _body.ReadByte();
		}
		internal short ReadInt16()
		{
			return _body.ReadInt16();
		}
		internal int ReadUInt16()
		{
			return _body.ReadUInt16();
		}
		internal int ReadInt32()
		{
			return _body.ReadInt32();
		}
		internal double ReadDouble()
		{
			return _body.ReadDouble();
		}
		/// <summary>
		/// Reads a string with a two-byte character count.
		/// </summary>
		internal string ReadString()
		{
			return ReadString(false);
		}
		/// <summary>
		/// Reads a string with a one-byte (sheet and font names) or two-byte character count,
		/// then an option byte telling whether the characters take one byte or two.
		/// </summary>
		internal string ReadString(bool byteLength)
		{
			int count = byteLength ? _body.ReadByte() : _body.ReadUInt16();
			bool wide = (_body.ReadByte() & 1) != 0;
			StringBuilder sb = new StringBuilder(count);
			for (int i = 0; i < count; i++)
				sb.Append(wide ? (char)_body.ReadUInt16() : (char)_body.ReadByte());
			return sb.ToString();
		}
	}
}
