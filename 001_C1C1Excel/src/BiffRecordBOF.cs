using System;

namespace C1.C1Excel
{
	/// <summary>
	/// BOF record, which opens the globals substream and each sheet's substream.
	/// </summary>
	internal class BiffRecordBOF
	{
		private const int BIFF8 = 0x0600;

		private int			_version;
		private StreamType	_type;

		internal BiffRecordBOF(BiffReader reader)
		{
			_version = reader.ReadUInt16();
			_type = (StreamType)reader.ReadUInt16();
		}
		internal BiffRecordBOF(StreamType type)
		{
			_version = BIFF8;
			_type = type;
		}
		internal StreamType StreamType
		{
			get { return _type; }
		}
		internal bool IsExcel97
		{
			get { return _version == BIFF8; }
		}
		internal void Save(BiffWriter writer)
		{
			writer.Open(BiffCode.BOF);
			writer.Write((short)_version);
			writer.Write((short)_type);
			writer.Write((short)0x0DBB); // build
			writer.Write((short)1996); // year
			writer.Write(0); // file history flags
			writer.Write(BIFF8 >> 8); // lowest BIFF version needed to read the file
			writer.Close();
		}
	}
}
