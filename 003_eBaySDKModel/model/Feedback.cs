// Part of the eBay SDK that 003 is a piece of (missing from the first commit): feedback.
using System;
using System.Collections;
using System.Xml;
using System.Xml.XPath;

namespace eBay.SDK.Model.Feedback
{
	/// <summary>
	/// The members are 1 and 2, with no member for 0. A default value, or ParseXml on a feedback
	/// with no FeedbackRole element, yields the unnamed value 0.
	/// </summary>
	public enum FeedbackRoleEnum
	{
		FromBuyerToSeller = 1,
		FromSellerToBuyer = 2
	}

	/// <summary>
	/// This holds one feedback comment about an item's transaction, plus the response and followup
	/// text to it.
	/// </summary>
	public interface IFeedback
	{
		object AppData { get; set; }
		string ItemId { get; set; }
		string TransactionId { get; set; }
		FeedbackRoleEnum FeedbackRole { get; set; }
		string CommentingUserId { get; set; }
		int CommentingUserScore { get; set; }
		/// <summary>
		/// "Positive", "Neutral" or "Negative".
		/// </summary>
		string CommentType { get; set; }
		string CommentText { get; set; }
		DateTime TimeOfComment { get; set; }
		string Response { get; set; }
		string Followup { get; set; }
		IFeedback Clone();
	}

	/// <summary>
	/// The field defaults below describe a feedback built in code. ParseXml assigns every field
	/// except AppData, so none of these defaults survive parsing.
	/// </summary>
	[Serializable]
	public class Feedback : IFeedback
	{
		private object mAppData;
		private string mItemId = "";
		private string mTransactionId = "";
		/// <summary>
		/// A new feedback defaults to the seller-to-buyer role, a score of -1 and a positive
		/// comment, with empty texts and NULL_TIME as its time.
		/// </summary>
		private FeedbackRoleEnum mFeedbackRole = FeedbackRoleEnum.FromSellerToBuyer;
		private string mCommentingUserId = "";
		private int mCommentingUserScore = -1;
		private string mCommentType = "Positive";
		private string mCommentText = "";
		private DateTime mTimeOfComment = SDKUtil.NULL_TIME;
		private string mResponse = "";
		private string mFollowup = "";

		public object AppData { get { return mAppData; } set { mAppData = value; } }
		public string ItemId { get { return mItemId; } set { mItemId = value; } }
		public string TransactionId { get { return mTransactionId; } set { mTransactionId = value; } }
		public FeedbackRoleEnum FeedbackRole { get { return mFeedbackRole; } set { mFeedbackRole = value; } }
		public string CommentingUserId { get { return mCommentingUserId; } set { mCommentingUserId = value; } }
		public int CommentingUserScore { get { return mCommentingUserScore; } set { mCommentingUserScore = value; } }
		public string CommentType { get { return mCommentType; } set { mCommentType = value; } }
		public string CommentText { get { return mCommentText; } set { mCommentText = value; } }
		public DateTime TimeOfComment { get { return mTimeOfComment; } set { mTimeOfComment = value; } }
		public string Response { get { return mResponse; } set { mResponse = value; } }
		public string Followup { get { return mFollowup; } set { mFollowup = value; } }

		/// <summary>
		/// This is a shallow copy. The strings and the DateTime cannot be changed in place, but the
		/// AppData object is the same instance in the copy and the original.
		/// </summary>
		public IFeedback Clone()
		{
			return (IFeedback)MemberwiseClone();
		}

		/// <summary>
		/// Reads a Feedback element (elements named as the properties).
		/// </summary>
		public static Feedback ParseXml(XPathNavigator nav)
		{
			// Missing elements give "", 0 or NULL_TIME. A parsed feedback without a
			// CommentingUserScore element therefore has 0, not the -1 default.
			Feedback f = new Feedback();
			f.mItemId = XmlUtil.GetStringTrim(nav, "ItemId");
			f.mTransactionId = XmlUtil.GetStringTrim(nav, "TransactionId");
			// The role is read as a number and cast, so a 2 in the XML gives FromSellerToBuyer.
			f.mFeedbackRole = (FeedbackRoleEnum)XmlUtil.GetInteger(nav, "FeedbackRole");
			f.mCommentingUserId = XmlUtil.GetStringTrim(nav, "CommentingUserId");
			f.mCommentingUserScore = XmlUtil.GetInteger(nav, "CommentingUserScore");
			// Only the ids are trimmed. The comment type and the free texts keep their whitespace
			// exactly as sent.
			f.mCommentType = XmlUtil.GetString(nav, "CommentType");
			f.mCommentText = XmlUtil.GetString(nav, "CommentText");
			// The time must be exactly "yyyy-MM-dd HH:mm:ss", for example "2005-03-01 14:05:00".
			// Any other non-empty text throws FormatException.
			f.mTimeOfComment = XmlUtil.GetDateTime(nav, "TimeOfComment");
			f.mResponse = XmlUtil.GetString(nav, "Response");
			f.mFollowup = XmlUtil.GetString(nav, "Followup");
			return f;
		}
	}

	public interface IFeedbackCollection : ICollection
	{
		IFeedback this[int index] { get; set; }
		int Add(IFeedback value);
	}

	[Serializable]
	public class FeedbackCollection : SdkCollection<IFeedback>, IFeedbackCollection {}
}
