// Core of the eBay SDK that 003 and 004 are pieces of: the log file that the program and the
// synchronizer write their status lines to.
using System;
using System.IO;

namespace eBay.SDK
{
	public interface ILogFile
	{
		void Open(string fileName);
		void Write(string message);
		void Close();
	}

	/// <summary>
	/// A text log: Open appends to the file (creating it), each Write adds one time-stamped line.
	/// </summary>
	public class LogFile : ILogFile
	{
		private StreamWriter mWriter;

		public void Open(string fileName)
		{
			Close();
			mWriter = new StreamWriter(fileName, true);
			mWriter.AutoFlush = true;
		}

		public void Write(string message)
		{
			lock (this)
			{
				if (mWriter != null)
				{
					mWriter.WriteLine("{0:yyyy-MM-dd HH:mm:ss} {1}", DateTime.Now, message);
				}
			}
		}

		public void Close()
		{
			lock (this)
			{
				if (mWriter != null)
				{
					mWriter.Close();
					mWriter = null;
				}
			}
		}
	}
}
