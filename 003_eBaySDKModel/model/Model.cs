// Part of the eBay SDK that 003 is a piece of (missing from the first commit): the model's
// common types, written from what 003, 004 and the VB program use of them.
using System;
using System.Collections;
using System.Xml.XPath;

using eBay.SDK.Model.Item;
using eBay.SDK.Model.Sale;
using eBay.SDK.Model.Feedback;

namespace eBay.SDK.Model
{
	/// <summary>
	/// eBay sites, by their eBay number. Unknown (-1) stands for "any site" in settings.
	/// </summary>
	public enum SiteIdEnum
	{
		Unknown = -1,
		eBayUS = 0,
		eBayUK = 3,
		eBayMotors = 100
	}

	public enum CurrencyEnum
	{
		Unknown = 0,
		USDollar = 1,
		PoundSterling = 3
	}

	public enum TokenReturnMethods
	{
		Redirect = 0,
		FetchToken = 1
	}

	public interface IReturnUrlEntry
	{
		IReturnUrlEntry Clone();
		IStringCollection ModifiedProperties { get; }
		string RuName { get; set; }
		string AcceptUrl { get; set; }
		string RejectUrl { get; set; }
		string PrivacyPolicyURL { get; set; }
		TokenReturnMethods TokenReturnMethod { get; set; }
	}

	/// <summary>
	/// The authentication token of an eBay user, sent with every call.
	/// </summary>
	public interface IApiToken
	{
		string Token { get; }
	}

	/// <summary>
	/// The token string is stored once by the constructor and has no setter, so an ApiToken never
	/// changes after it is built; a null or empty token is kept as given.
	/// </summary>
	[Serializable]
	public class ApiToken : IApiToken
	{
		private string mToken;

		public ApiToken(string token)
		{
			mToken = token;
		}

		public string Token
		{
			get { return mToken; }
		}
	}

	public interface IIntCollection : ICollection
	{
		int this[int index] { get; set; }
		int Add(int value);
		bool Contains(int value);
	}

	/// <summary>
	/// The body is empty, so the indexer, Add and Contains that IIntCollection requires must all
	/// come from the SdkCollection&lt;int&gt; base class.
	/// </summary>
	[Serializable]
	public class IntCollection : SdkCollection<int>, IIntCollection {}

	/// <summary>
	/// A characteristic set: the attributes (item specifics) a category asks for.
	/// </summary>
	public interface ICharacteristicSet
	{
		int CSId { get; set; }
		string CSName { get; set; }
		int CSVersion { get; set; }
		string CSXml { get; set; }
	}

	/// <summary>
	/// All four values start at 0 or an empty string, and each setter stores whatever it is given,
	/// null included.
	/// </summary>
	[Serializable]
	public class CharacteristicSet : ICharacteristicSet
	{
		private int mCSId;
		private string mCSName = "";
		private int mCSVersion;
		/// <summary>
		/// Category.ParseXml never sets this value, so a set read from a Category element keeps the
		/// empty string until a caller assigns the XML itself.
		/// </summary>
		private string mCSXml = "";

		public int CSId { get { return mCSId; } set { mCSId = value; } }
		public string CSName { get { return mCSName; } set { mCSName = value; } }
		public int CSVersion { get { return mCSVersion; } set { mCSVersion = value; } }
		public string CSXml { get { return mCSXml; } set { mCSXml = value; } }
	}

	public interface ICharacteristicSetCollection : ICollection
	{
		ICharacteristicSet this[int index] { get; set; }
		int Add(ICharacteristicSet value);
		bool Contains(ICharacteristicSet value);
		void Remove(ICharacteristicSet value);
		int ItemCount();
		ICharacteristicSet ItemAt(int index);
	}

	public interface ICategory
	{
		int CategoryId { get; set; }
		string CategoryName { get; set; }
		int CategoryLevel { get; set; }
		int CategoryParentId { get; set; }
		SiteIdEnum SiteId { get; set; }
		/// <summary>
		/// The category's characteristic set; null when it has none.
		/// </summary>
		ICharacteristicSet CS { get; set; }
		bool CatalogEnabled { get; set; }
		/// <summary>
		/// This can be null, as Category.ParseXml leaves it unset when the element has no finance
		/// offer ids, so callers must check before using it.
		/// </summary>
		IIntCollection FinanceOfferIDs { get; set; }
	}

	[Serializable]
	public class Category : ICategory
	{
		private int mCategoryId;
		private string mCategoryName = "";
		private int mCategoryLevel;
		private int mCategoryParentId;
		private SiteIdEnum mSiteId;
		/// <summary>
		/// Stays null unless ParseXml finds a CharacteristicsSet child, which is the null case that
		/// ICategory.CS describes.
		/// </summary>
		private ICharacteristicSet mCS;
		private bool mCatalogEnabled;
		/// <summary>
		/// Created on the first Id element found, so a category with no finance offers has null
		/// here rather than an empty collection.
		/// </summary>
		private IIntCollection mFinanceOfferIDs;

		public int CategoryId { get { return mCategoryId; } set { mCategoryId = value; } }
		public string CategoryName { get { return mCategoryName; } set { mCategoryName = value; } }
		public int CategoryLevel { get { return mCategoryLevel; } set { mCategoryLevel = value; } }
		public int CategoryParentId { get { return mCategoryParentId; } set { mCategoryParentId = value; } }
		public SiteIdEnum SiteId { get { return mSiteId; } set { mSiteId = value; } }
		public ICharacteristicSet CS { get { return mCS; } set { mCS = value; } }
		public bool CatalogEnabled { get { return mCatalogEnabled; } set { mCatalogEnabled = value; } }
		public IIntCollection FinanceOfferIDs { get { return mFinanceOfferIDs; } set { mFinanceOfferIDs = value; } }

		/// <summary>
		/// Reads a Category element: CategoryId, CategoryName, CategoryLevel, CategoryParentId,
		/// CatalogEnabled, CharacteristicsSet (Id, Name, Version) and FinanceOfferIds/Id.
		/// </summary>
		public static Category ParseXml(XPathNavigator nav, SiteIdEnum siteId)
		{
			Category cat = new Category();
			// The site does not come from the XML; the caller passes it, and every category parsed
			// from one response gets the same value.
			cat.mSiteId = siteId;
			cat.mCategoryId = XmlUtil.GetInteger(nav, "CategoryId");
			cat.mCategoryName = XmlUtil.GetString(nav, "CategoryName");
			cat.mCategoryLevel = XmlUtil.GetInteger(nav, "CategoryLevel");
			cat.mCategoryParentId = XmlUtil.GetInteger(nav, "CategoryParentId");
			cat.mCatalogEnabled = XmlUtil.GetBoolean(nav, "CatalogEnabled");

			// Paths are relative to the Category element nav points at, and only the first
			// matching CharacteristicsSet is read; any later ones are ignored.
			XPathNodeIterator iterator = nav.Select("CharacteristicsSet");
			if (iterator.MoveNext())
			{
				cat.mCS = new CharacteristicSet();
				// Reads the children of the CharacteristicsSet element through iterator.Current,
				// not of the Category element itself.
				cat.mCS.CSId = XmlUtil.GetInteger(iterator.Current, "Id");
				cat.mCS.CSName = XmlUtil.GetString(iterator.Current, "Name");
				cat.mCS.CSVersion = XmlUtil.GetInteger(iterator.Current, "Version");
			}

			// The same variable is reused for a new selection, and the earlier iterator is no
			// longer needed once the characteristic set is read.
			iterator = nav.Select("FinanceOfferIds/Id");
			while (iterator.MoveNext())
			{
				if (cat.mFinanceOfferIDs == null)
				{
					cat.mFinanceOfferIDs = new IntCollection();
				}
				// int.Parse takes the node's text directly. For example, "12" gives 12, while
				// empty text, a non-number or a value beyond the int range throws and stops the
				// whole parse.
				cat.mFinanceOfferIDs.Add(int.Parse(iterator.Current.Value));
			}
			return cat;
		}
	}

	public interface ICategoryCollection : ICollection
	{
		ICategory this[int index] { get; set; }
		int Add(ICategory value);
	}

	[Serializable]
	public class CategoryCollection : SdkCollection<ICategory>, ICategoryCollection {}

	/// <summary>
	/// Seller Marketing Pro details of a sale.
	/// </summary>
	public interface ISMProDetails
	{
		int SalesRecordNumber { get; set; }
		string ProductDetails { get; set; }
	}

	[Serializable]
	public class SMProDetails : ISMProDetails
	{
		private int mSalesRecordNumber;
		private string mProductDetails = "";

		public int SalesRecordNumber { get { return mSalesRecordNumber; } set { mSalesRecordNumber = value; } }
		public string ProductDetails { get { return mProductDetails; } set { mProductDetails = value; } }

		/// <summary>
		/// Reads SMSalesRecordNumber and SMProductDetails of a transaction element.
		/// </summary>
		public static ISMProDetails ParseXml(XPathNavigator nav)
		{
			SMProDetails details = new SMProDetails();
			details.mSalesRecordNumber = XmlUtil.GetInteger(nav, "SMSalesRecordNumber");
			details.mProductDetails = XmlUtil.GetString(nav, "SMProductDetails");
			return details;
		}
	}

	public interface IFinanceOffer
	{
		int FinanceOfferId { get; set; }
		int Priority { get; set; }
		decimal RateFactor { get; set; }
		decimal MinimumAmount { get; set; }
		DateTime StartDate { get; set; }
		DateTime LastModifiedDate { get; set; }
		string SellerTerms { get; set; }
		string BuyerTerms { get; set; }
	}

	[Serializable]
	public class FinanceOffer : IFinanceOffer
	{
		private int mFinanceOfferId;
		private int mPriority;
		private decimal mRateFactor;
		private decimal mMinimumAmount;
		private DateTime mStartDate;
		private DateTime mLastModifiedDate;
		private string mSellerTerms = "";
		private string mBuyerTerms = "";

		public int FinanceOfferId { get { return mFinanceOfferId; } set { mFinanceOfferId = value; } }
		public int Priority { get { return mPriority; } set { mPriority = value; } }
		public decimal RateFactor { get { return mRateFactor; } set { mRateFactor = value; } }
		public decimal MinimumAmount { get { return mMinimumAmount; } set { mMinimumAmount = value; } }
		public DateTime StartDate { get { return mStartDate; } set { mStartDate = value; } }
		public DateTime LastModifiedDate { get { return mLastModifiedDate; } set { mLastModifiedDate = value; } }
		public string SellerTerms { get { return mSellerTerms; } set { mSellerTerms = value; } }
		public string BuyerTerms { get { return mBuyerTerms; } set { mBuyerTerms = value; } }

		/// <summary>
		/// Reads eight child elements of nav, one per field. The two dates and the two decimals are
		/// converted by the XmlUtil helpers, and the terms are kept as plain strings.
		/// </summary>
		public static FinanceOffer ParseXml(XPathNavigator nav)
		{
			FinanceOffer offer = new FinanceOffer();
			offer.mFinanceOfferId = XmlUtil.GetInteger(nav, "FinanceOfferId");
			offer.mPriority = XmlUtil.GetInteger(nav, "Priority");
			offer.mRateFactor = XmlUtil.GetDecimal(nav, "RateFactor");
			offer.mMinimumAmount = XmlUtil.GetDecimal(nav, "MinimumAmount");
			offer.mStartDate = XmlUtil.GetDateTime(nav, "StartDate");
			offer.mLastModifiedDate = XmlUtil.GetDateTime(nav, "LastModifiedDate");
			offer.mSellerTerms = XmlUtil.GetString(nav, "SellerTerms");
			offer.mBuyerTerms = XmlUtil.GetString(nav, "BuyerTerms");
			return offer;
		}
	}

	public interface IFinanceOfferCollection : ICollection
	{
		IFinanceOffer this[int index] { get; set; }
		int Add(IFinanceOffer value);
	}

	[Serializable]
	public class FinanceOfferCollection : SdkCollection<IFinanceOffer>, IFinanceOfferCollection {}

	/// <summary>
	/// The fees eBay charges (or would charge) for a listing.
	/// </summary>
	public interface IFees
	{
		decimal ListingFee { get; }
		CurrencyEnum CurrencyId { get; }
	}

	[Serializable]
	public class Fees : IFees
	{
		/// <summary>
		/// Both values are set only through the constructor and have no setters, so a Fees object
		/// cannot change after it is made.
		/// </summary>
		private decimal mListingFee;
		private CurrencyEnum mCurrencyId;

		public Fees(decimal listingFee, CurrencyEnum currencyId)
		{
			mListingFee = listingFee;
			mCurrencyId = currencyId;
		}

		public decimal ListingFee { get { return mListingFee; } }
		public CurrencyEnum CurrencyId { get { return mCurrencyId; } }

		/// <summary>
		/// Reads a Fees element: ListingFee and CurrencyId.
		/// </summary>
		public static Fees ParseXml(XPathNavigator nav)
		{
			// A cast to an enum is unchecked in C#. For example, a CurrencyId of 2 produces
			// (CurrencyEnum)2, a value with no named member whose ToString is "2", and it does not
			// raise an error.
			return new Fees(XmlUtil.GetDecimal(nav, "ListingFee"), (CurrencyEnum)XmlUtil.GetInteger(nav, "CurrencyId"));
		}
	}

	/// <summary>
	/// From and To are both read-only, so the interface only reports a range and gives no way to
	/// change one.
	/// </summary>
	public interface IDateRange
	{
		DateTime From { get; }
		DateTime To { get; }
	}

	/// <summary>
	/// A platform notification: what eBay tells about an item, its sales and its feedback.
	/// </summary>
	public interface INotification
	{
		IItem Item { get; }
		ISaleCollection Sales { get; }
		IFeedback Feedback { get; }
	}

	public interface IAddress
	{
		string Zip { get; set; }
		IAddress Clone();
	}

	[Serializable]
	public class Address : IAddress
	{
		/// <summary>
		/// Starts as an empty string, so a new Address never has a null Zip unless a caller sets it
		/// to null.
		/// </summary>
		private string mZip = "";

		public string Zip { get { return mZip; } set { mZip = value; } }

		public IAddress Clone()
		{
			// MemberwiseClone returns object, so the cast is needed. The only field is a string,
			// so changing Zip on the copy leaves the original unchanged.
			return (IAddress)MemberwiseClone();
		}
	}
}
