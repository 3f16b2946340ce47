/*
 * Carries a fixed status text and its kind from the converter's worker thread to OnStatus, which
 * shows the text and toggles the buttons by kind.
 */
using System;

namespace ThesUtil.Utils
{
	class StatusEventArgs : EventArgs
	{
		private string message = string.Empty;
		private StatusKind status;

		public StatusEventArgs( string message, StatusKind status )
		{
			this.message = message;
			this.status = status;
		}

		public string Message
		{
			get
			{
				return message;
			}
		}

		public StatusKind Status {
			get {
				return status;
			}
		}
	}
}
