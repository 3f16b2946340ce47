// Part of the eBay SDK that 003 is a piece of (missing from the first commit): the API session and
// the base of the call classes. A call builds its request as eBay XML, posts it to ApiSession.Url
// and reads the response; eBay's servers are out of reach here, stubs/eBayApi stands in for them.
using System;
using System.IO;
using System.Net;
using System.Text;
using System.Xml;
using System.Xml.XPath;

using eBay.SDK.Model;

namespace eBay.SDK.API
{
	public interface IApiSession
	{
		string Application { get; set; }
		string Developer { get; set; }
		string Certificate { get; set; }
		IApiToken Token { get; set; }
		/// <summary>
		/// The address the calls are posted to.
		/// </summary>
		string Url { get; set; }
		/// <summary>
		/// The eBay user the calls are made for.
		/// </summary>
		string RequestUserId { get; set; }
		ILogFile Log { get; set; }
		/// <summary>
		/// Writes the failure to the log and throws it on as an SdkException.
		/// </summary>
		void ThrowException(System.Exception e);
	}

	public class ApiSession : IApiSession
	{
		private string mApplication = "";
		private string mDeveloper = "";
		private string mCertificate = "";
		private IApiToken mToken;
		private string mUrl = "";
		private string mRequestUserId = "";
		private ILogFile mLog;

		public string Application { get { return mApplication; } set { mApplication = value; } }
		public string Developer { get { return mDeveloper; } set { mDeveloper = value; } }
		public string Certificate { get { return mCertificate; } set { mCertificate = value; } }
		public IApiToken Token { get { return mToken; } set { mToken = value; } }
		public string Url { get { return mUrl; } set { mUrl = value; } }
		public string RequestUserId { get { return mRequestUserId; } set { mRequestUserId = value; } }
		public ILogFile Log { get { return mLog; } set { mLog = value; } }

		public void ThrowException(System.Exception e)
		{
			if (mLog != null)
			{
				mLog.Write(string.Format("[{0}] {1}", e.GetType().Name, e.Message));
			}
			SdkException sdkException = e as SdkException;
			throw sdkException != null ? sdkException : new SdkException(e.Message, e);
		}
	}

	public interface IAPICall
	{
		IApiSession ApiCallSession { get; set; }
		SiteIdEnum SiteId { get; set; }
		int DetailLevel { get; set; }
		/// <summary>
		/// In milliseconds.
		/// </summary>
		int Timeout { get; set; }
		/// <summary>
		/// The errors and warnings of the last response (a chain through NextError), null if none.
		/// </summary>
		APIException Errors { get; }
		event FilterXmlHandler OnPostRequestXml;
		event FilterXmlHandler OnReceiveResponseXml;
	}

	/// <summary>
	/// Base of the calls. The request is &lt;request&gt; holding RequestToken, RequestUserId, Verb,
	/// SiteId, DetailLevel and the call's own elements; the response is &lt;eBay&gt; holding EBayTime,
	/// Errors/Error (Code, SeverityCode, LongMessage) and the call's answer. An error of severity
	/// "Error" is thrown as an APIException; warnings are only kept in Errors.
	/// </summary>
	public abstract class APICall : IAPICall
	{
		public const int DEFAULT_TIMEOUT = 900000;

		private IApiSession mApiCallSession;
		private SiteIdEnum mSiteId = SiteIdEnum.eBayUS;
		private int mDetailLevel;
		private int mTimeout = DEFAULT_TIMEOUT;
		private APIException mErrors;
		private DateTime mEBayTime = SDKUtil.NULL_TIME;

		public event FilterXmlHandler OnPostRequestXml;
		public event FilterXmlHandler OnReceiveResponseXml;

		protected APICall() {}

		protected APICall(IApiSession session)
		{
			mApiCallSession = session;
		}

		public IApiSession ApiCallSession { get { return mApiCallSession; } set { mApiCallSession = value; } }
		public SiteIdEnum SiteId { get { return mSiteId; } set { mSiteId = value; } }
		public int DetailLevel { get { return mDetailLevel; } set { mDetailLevel = value; } }
		public int Timeout { get { return mTimeout; } set { mTimeout = value; } }
		public APIException Errors { get { return mErrors; } }

		/// <summary>
		/// eBay's time as of the last response.
		/// </summary>
		protected DateTime EBayTime { get { return mEBayTime; } }

		/// <summary>
		/// The verb of the call (e.g. "GetCategories").
		/// </summary>
		protected abstract string CallName { get; }

		/// <summary>
		/// Posts the request, with the elements addFields puts under it, and gives the response's
		/// eBay element.
		/// </summary>
		protected XPathNavigator Execute(Action<XmlDocument, XmlNode> addFields)
		{
			if (mApiCallSession == null || mApiCallSession.Url == null || mApiCallSession.Url.Length == 0)
			{
				throw new SdkException(CallName + ": the API session has no URL.");
			}

			XmlDocument request = new XmlDocument();
			request.AppendChild(request.CreateXmlDeclaration("1.0", "utf-8", null));
			XmlNode root = XmlUtil.AddChild(request, request, "request");
			XmlUtil.AddChild(request, root, "RequestToken", mApiCallSession.Token == null ? "" : mApiCallSession.Token.Token);
			XmlUtil.AddChild(request, root, "RequestUserId", mApiCallSession.RequestUserId);
			XmlUtil.AddChild(request, root, "Verb", CallName);
			XmlUtil.AddChild(request, root, "SiteId", mSiteId);
			XmlUtil.AddChild(request, root, "DetailLevel", mDetailLevel);
			if (addFields != null)
			{
				addFields(request, root);
			}
			if (OnPostRequestXml != null)
			{
				OnPostRequestXml(this, new FilterXmlEventArgs(request));
			}

			XmlDocument response = Post(request);
			if (OnReceiveResponseXml != null)
			{
				OnReceiveResponseXml(this, new FilterXmlEventArgs(response));
			}

			XPathNavigator nav = response.CreateNavigator();
			XPathNodeIterator top = nav.Select("/eBay");
			if (!top.MoveNext())
			{
				throw new SdkException(CallName + ": the response is no eBay XML.");
			}
			nav = top.Current;
			mEBayTime = XmlUtil.GetDateTime(nav, "EBayTime");
			ReadErrors(nav);
			return nav;
		}

		XmlDocument Post(XmlDocument request)
		{
			try
			{
				HttpWebRequest http = (HttpWebRequest)WebRequest.Create(mApiCallSession.Url);
				http.Method = "POST";
				http.ContentType = "text/xml; charset=utf-8";
				http.Timeout = mTimeout;
				http.Headers.Add("X-EBAY-API-CALL-NAME", CallName);
				http.Headers.Add("X-EBAY-API-SITEID", XmlUtil.ToText(mSiteId));
				http.Headers.Add("X-EBAY-API-DETAIL-LEVEL", XmlUtil.ToText(mDetailLevel));
				http.Headers.Add("X-EBAY-API-DEV-NAME", mApiCallSession.Developer);
				http.Headers.Add("X-EBAY-API-APP-NAME", mApiCallSession.Application);
				http.Headers.Add("X-EBAY-API-CERT-NAME", mApiCallSession.Certificate);
				byte[] body = Encoding.UTF8.GetBytes(request.OuterXml);
				http.ContentLength = body.Length;
				using (Stream stream = http.GetRequestStream())
				{
					stream.Write(body, 0, body.Length);
				}
				using (WebResponse answer = http.GetResponse())
				using (Stream stream = answer.GetResponseStream())
				{
					XmlDocument response = new XmlDocument();
					response.XmlResolver = null;
					response.Load(stream);
					return response;
				}
			}
			catch (WebException e)
			{
				throw new SdkException(string.Format("{0}: no answer from {1}: {2}", CallName, mApiCallSession.Url, e.Message), e);
			}
			catch (XmlException e)
			{
				throw new SdkException(string.Format("{0}: the answer is no XML: {1}", CallName, e.Message), e);
			}
		}

		void ReadErrors(XPathNavigator nav)
		{
			mErrors = null;
			APIException last = null;
			bool failed = false;
			XPathNodeIterator iterator = nav.Select("Errors/Error");
			while (iterator.MoveNext())
			{
				string severity = XmlUtil.GetStringTrim(iterator.Current, "SeverityCode");
				string message = XmlUtil.GetString(iterator.Current, "LongMessage");
				if (message.Length == 0)
				{
					message = XmlUtil.GetString(iterator.Current, "ShortMessage");
				}
				APIException error = new APIException(XmlUtil.GetInteger(iterator.Current, "Code"), severity, message);
				failed |= severity != "Warning";
				if (last == null)
				{
					mErrors = error;
				}
				else
				{
					last.NextError = error;
				}
				last = error;
			}
			if (failed)
			{
				throw mErrors;
			}
		}

		/// <summary>
		/// Adds each element of name under node, read by parse, to collection.
		/// </summary>
		protected static void ParseAll<T>(XPathNavigator nav, string path, SdkCollection<T> collection, Func<XPathNavigator, T> parse)
		{
			XPathNodeIterator iterator = nav.Select(path);
			while (iterator.MoveNext())
			{
				collection.Add(parse(iterator.Current));
			}
		}
	}
}
