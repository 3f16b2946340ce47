// Part of the eBay SDK that 003 is a piece of: the API exception under the name 003's files use.
namespace eBay.SDK.Exception
{
	[System.Serializable]
	public class APIException : eBay.SDK.APIException
	{
		public APIException(string message, System.Exception inner) : base(message, inner) {}
	}
}
