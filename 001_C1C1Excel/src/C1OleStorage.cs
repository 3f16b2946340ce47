using System;
using System.IO;
using System.Runtime.InteropServices;
using OpenMcdf;

namespace C1.C1Excel
{
	/// <summary>
	/// An OLE compound file (structured storage), the container of an .xls file's Workbook
	/// stream. Hands on to OpenMcdf; its errors are reported as the structured storage API
	/// reports them, as COMExceptions with STG_E_* codes.
	/// </summary>
	internal class C1OleStorage : IDisposable
	{
		private const int STG_E_FILENOTFOUND = unchecked((int)0x80030002);
		private const int STG_E_FILEALREADYEXISTS = unchecked((int)0x80030050);

		private RootStorage _root;

		private C1OleStorage(RootStorage root)
		{
			_root = root;
		}
		internal static C1OleStorage Open(string fileName)
		{
			try
			{
				return new C1OleStorage(RootStorage.OpenRead(fileName));
			}
			catch (FileFormatException e)
			{
				// The file exists but is not a storage object.
				throw new COMException(e.Message, STG_E_FILEALREADYEXISTS);
			}
		}
		internal static C1OleStorage Create(string fileName)
		{
			return new C1OleStorage(RootStorage.Create(fileName));
		}
		internal C1OleStream OpenStream(string name)
		{
			CfbStream stream;
			if (!_root.TryOpenStream(name, out stream))
				throw new COMException("Stream not found: " + name, STG_E_FILENOTFOUND);
			return new C1OleStream(stream);
		}
		internal C1OleStream CreateStream(string name)
		{
			return new C1OleStream(_root.CreateStream(name));
		}
		public void Dispose()
		{
			_root.Dispose();
		}
	}
	/// <summary>
	/// A stream of a compound file; seekable, and writable where the storage was created.
	/// </summary>
	internal class C1OleStream : Stream
	{
		private CfbStream _stream;

		internal C1OleStream(CfbStream stream)
		{
			_stream = stream;
		}
		public override bool CanRead
		{
			get { return _stream.CanRead; }
		}
		public override bool CanSeek
		{
			get { return _stream.CanSeek; }
		}
		public override bool CanWrite
		{
			get { return _stream.CanWrite; }
		}
		public override long Length
		{
			get { return _stream.Length; }
		}
		public override long Position
		{
			get { return _stream.Position; }
			set { _stream.Position = value; }
		}
		public override void Flush()
		{
			_stream.Flush();
		}
		public override int Read(byte[] buffer, int offset, int count)
		{
			return _stream.Read(buffer, offset, count);
		}
		public override long Seek(long offset, SeekOrigin origin)
		{
			return _stream.Seek(offset, origin);
		}
		public override void SetLength(long value)
		{
			_stream.SetLength(value);
		}
		public override void Write(byte[] buffer, int offset, int count)
		{
			_stream.Write(buffer, offset, count);
		}
		protected override void Dispose(bool disposing)
		{
			if (disposing)
				_stream.Dispose();
			base.Dispose(disposing);
		}
	}
}
