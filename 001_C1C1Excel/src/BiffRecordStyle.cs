using System;

namespace C1.C1Excel
{
	/// <summary>
	/// STYLE record: names a style XF, either a built-in style (id and outline level) or a
	/// user-defined one (name). Kept as its raw body.
	/// </summary>
	internal class BiffRecordStyle
	{
		private byte[] _data;

		internal BiffRecordStyle(BiffReader reader)
		{
			_data = reader.CopyBuffer();
		}
		/// <summary>
		/// A built-in style: the low 16 bits of xf are the XF index with the built-in flag
		/// (0x8000).
		/// </summary>
		internal BiffRecordStyle(uint xf, int builtInId, int level)
		{
			_data = new byte[] { (byte)xf, (byte)(xf >> 8), (byte)builtInId, (byte)level };
		}
		internal void Save(BiffWriter writer)
		{
			writer.Open(BiffCode.STYLE);
			writer.Write(_data);
			writer.Close();
		}
	}
}
