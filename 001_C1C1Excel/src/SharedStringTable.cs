using System;
using System.Collections;

namespace C1.C1Excel
{
	/// <summary>
	/// Shared string table (SST record): every distinct cell string once; LABELSST cells refer
	/// to it by index. A table longer than one record goes on in CONTINUE records.
	/// </summary>
	internal class SharedStringTable
	{
		private ArrayList	_strings = new ArrayList();
		private Hashtable	_index = new Hashtable();
		private int			_total;
		// Load: the SST and CONTINUE record bodies, and the read position in them.
		private ArrayList	_records;
		private int			_record;
		private int			_offset;

		internal int Count
		{
			get { return _strings.Count; }
		}
		internal string this[int index]
		{
			get { return (string)_strings[index]; }
		}
		/// <summary>
		/// Counts one more use of a string and returns its index, adding it if it is new.
		/// </summary>
		internal int Add(string s)
		{
			_total++;
			object index = _index[s];
			if (index != null)
				return (int)index;
			_index[s] = _strings.Count;
			_strings.Add(s);
			return _strings.Count - 1;
		}
		internal int IndexOf(string s)
		{
			return (int)_index[s];
		}
		internal void Clear()
		{
			_strings.Clear();
			_index.Clear();
			_total = 0;
		}
		internal void Load(BiffReader reader)
		{
			_records = new ArrayList();
			_records.Add(reader.CopyBuffer());
			while (reader.PeekCode() == BiffCode.CONTINUE)
			{
				reader.Read();
				_records.Add(reader.CopyBuffer());
			}
			_record = 0;
			_offset = 0;
			_total += this.ReadInt(4);
			int unique = this.ReadInt(4);
			for (int i = 0; i < unique; i++)
			{
				int count = this.ReadInt(2);
				int flags = this.ReadByte();
				int runs = (flags & 8) != 0 ? this.ReadInt(2) : 0;
				int extra = (flags & 4) != 0 ? this.ReadInt(4) : 0;
				bool wide = (flags & 1) != 0;
				char[] chars = new char[count];
				for (int c = 0; c < count; c++)
				{
					// Characters split across records: the next record starts with a new option
					// byte telling their width.
					if (_offset == ((byte[])_records[_record]).Length)
					{
						_record++;
						_offset = 0;
						wide = (this.ReadByte() & 1) != 0;
					}
					chars[c] = (char)(wide ? this.ReadInt(2) : this.ReadByte());
				}
				// Formatting runs and phonetic data are skipped.
				for (int b = 0; b < runs * 4 + extra; b++)
					this.ReadByte();
				string s = new string(chars);
				if (_index[s] == null)
					_index[s] = _strings.Count;
				_strings.Add(s);
			}
			_records = null;
		}
		private int ReadByte()
		{
			byte[] record = (byte[])_records[_record];
			if (_offset == record.Length)
			{
				_record++;
				_offset = 0;
				record = (byte[])_records[_record];
			}
			return record[_offset++];
		}
		private int ReadInt(int size)
		{
			int value = 0;
			for (int i = 0; i < size; i++)
				value |= this.ReadByte() << (8 * i);
			return value;
		}
		internal void Save(BiffWriter writer)
		{
			writer.Open(BiffCode.SST);
			writer.Write(_total);
			writer.Write(_strings.Count);
			int used = 8;
			foreach (string s in _strings)
			{
				bool wide = BiffWriter.IsWide(s);
				int size = wide ? 2 : 1;
				// A string's header and its first character stay in one record.
				if (used + 3 + size > C1XLBook.MAXBIFFLEN)
				{
					writer.Close();
					writer.Open(BiffCode.CONTINUE);
					used = 0;
				}
				writer.Write((short)s.Length);
				writer.Write((byte)(wide ? 1 : 0));
				used += 3;
				int pos = 0;
				while (pos < s.Length)
				{
					int room = (C1XLBook.MAXBIFFLEN - used) / size;
					if (room == 0)
					{
						writer.Close();
						writer.Open(BiffCode.CONTINUE);
						writer.Write((byte)(wide ? 1 : 0));
						used = 1;
						continue;
					}
					int n = Math.Min(room, s.Length - pos);
					writer.WriteChars(s, pos, n, wide);
					used += n * size;
					pos += n;
				}
			}
			writer.Close();
		}
	}
}
