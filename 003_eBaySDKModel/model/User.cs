// Part of the eBay SDK that 003 is a piece of (missing from the first commit): the eBay user.
using System;
using System.Xml;
using System.Xml.XPath;

namespace eBay.SDK.Model.User
{
	public interface IUser
	{
		/// <summary>
		/// The local store's data of the user (a buyer's IBuyerAppData).
		/// </summary>
		object AppData { get; set; }
		string UserId { get; set; }
		string Email { get; set; }
		int FeedbackScore { get; set; }
		SiteIdEnum SiteId { get; set; }
		bool StoreOwner { get; set; }
	}

	[Serializable]
	public class User : IUser
	{
		private object mAppData;
		private string mUserId = "";
		private string mEmail = "";
		private int mFeedbackScore;
		private SiteIdEnum mSiteId;
		private bool mStoreOwner;

		public object AppData { get { return mAppData; } set { mAppData = value; } }
		public string UserId { get { return mUserId; } set { mUserId = value; } }
		public string Email { get { return mEmail; } set { mEmail = value; } }
		public int FeedbackScore { get { return mFeedbackScore; } set { mFeedbackScore = value; } }
		public SiteIdEnum SiteId { get { return mSiteId; } set { mSiteId = value; } }
		public bool StoreOwner { get { return mStoreOwner; } set { mStoreOwner = value; } }

		/// <summary>
		/// A shallow copy: AppData stays shared.
		/// </summary>
		public object Clone()
		{
			return MemberwiseClone();
		}

		/// <summary>
		/// Reads a User element: UserId, Email, FeedbackScore, SiteId, StoreOwner.
		/// </summary>
		public static User ParseXml(XPathNavigator nav)
		{
			User user = new User();
			user.mUserId = XmlUtil.GetStringTrim(nav, "UserId");
			user.mEmail = XmlUtil.GetStringTrim(nav, "Email");
			user.mFeedbackScore = XmlUtil.GetInteger(nav, "FeedbackScore");
			user.mSiteId = (SiteIdEnum)XmlUtil.GetInteger(nav, "SiteId");
			user.mStoreOwner = XmlUtil.GetBoolean(nav, "StoreOwner");
			return user;
		}

		public void ToXml(XmlDocument xml, XmlNode node)
		{
			XmlUtil.AddChild(xml, node, "UserId", mUserId);
			XmlUtil.AddChild(xml, node, "Email", mEmail);
			XmlUtil.AddChild(xml, node, "FeedbackScore", mFeedbackScore);
			XmlUtil.AddChild(xml, node, "SiteId", mSiteId);
		}
	}
}
