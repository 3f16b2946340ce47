// Core of the eBay SDK that 003 and 004 are pieces of (the rest of it is missing from the first
// commit): the SDK's exceptions.
using System;
using System.Text;

namespace eBay.SDK
{
	/// <summary>
	/// Base of the exceptions the SDK throws.
	/// </summary>
	[Serializable]
	public class SdkException : System.Exception
	{
		public SdkException() {}

		public SdkException(string message) : base(message) {}

		public SdkException(string message, System.Exception inner) : base(message, inner) {}
	}

	/// <summary>
	/// An error returned by the eBay API. A response may carry several errors: they form a chain
	/// through NextError, the first one is the exception thrown.
	/// </summary>
	[Serializable]
	public class APIException : SdkException
	{
		private int mCode;
		private string mSeverity = "Error";
		private APIException mNextError;

		public APIException(string message, System.Exception inner) : base(message, inner) {}

		public APIException(int code, string severity, string message) : base(message)
		{
			mCode = code;
			mSeverity = severity;
		}

		/// <summary>
		/// The eBay error code, 0 for an error found by the SDK itself.
		/// </summary>
		public int Code
		{
			get { return mCode; }
		}

		/// <summary>
		/// "Error" or "Warning"; a call throws only for errors.
		/// </summary>
		public string Severity
		{
			get { return mSeverity; }
		}

		public APIException NextError
		{
			get { return mNextError; }
			set { mNextError = value; }
		}

		/// <summary>
		/// The messages of the whole chain, one line each, as "[code] message".
		/// </summary>
		public static string GetErrorMessages(APIException e)
		{
			StringBuilder text = new StringBuilder();
			for (APIException error = e; error != null; error = error.NextError)
			{
				if (text.Length > 0)
				{
					text.Append(System.Environment.NewLine);
				}
				text.AppendFormat("[{0}] {1}", error.Code, error.Message);
			}
			return text.ToString();
		}
	}
}
