// Part of the eBay SDK that 003 is a piece of (missing from the first commit): the item, written
// from what 003, 004 and the VB program use of it.
using System;
using System.Collections;
using System.Xml;
using System.Xml.XPath;

using eBay.SDK.Util;
using eBay.SDK.Model.User;
using eBay.SDK.Model.Catalog;
using eBay.SDK.Model.Attributes;

namespace eBay.SDK.Model.Item
{
	/// <summary>
	/// ToText writes the type as its number, so Dutch goes out as "2", and ParseXml casts the
	/// number back.
	/// </summary>
	public enum ItemTypes
	{
		Unknown = 0,
		Auction = 1,
		Dutch = 2,
		FixedPrice = 3,
		SecondChance = 4
	}

	/// <summary>
	/// Both the item to be listed and the item eBay sends back, with its sale state. Item records
	/// which properties were set; the interface only exposes that list.
	/// </summary>
	public interface IItem
	{
		/// <summary>
		/// The local store's data of the item (an IItemAppData).
		/// </summary>
		object AppData { get; set; }
		IStringCollection ModifiedProperties { get; }
		string ItemId { get; set; }
		ItemTypes Type { get; set; }
		string Title { get; set; }
		string SubTitle { get; set; }
		string Description { get; set; }
		SiteIdEnum SiteId { get; set; }
		CurrencyEnum Currency { get; set; }
		int CategoryId { get; set; }
		int Category2Id { get; set; }
		int Quantity { get; set; }
		int QuantitySold { get; set; }
		int Duration { get; set; }
		decimal StartPrice { get; set; }
		decimal CurrentPrice { get; set; }
		decimal BuyItNowPrice { get; set; }
		decimal ReservePrice { get; set; }
		decimal MinimumToBid { get; set; }
		int BidCount { get; set; }
		DateTime StartTime { get; set; }
		DateTime EndTime { get; set; }
		DateTime ScheduleTime { get; set; }
		string Region { get; set; }
		int RegionId { get; set; }
		int PhotoCount { get; set; }
		string PhotoUrl { get; set; }
		/// <summary>
		/// The item a second chance offer or a relist comes from.
		/// </summary>
		string OriginalItemId { get; set; }
		/// <summary>
		/// The bidder a second chance offer goes to.
		/// </summary>
		string RecipientUserId { get; set; }
		IUser HighBidder { get; set; }
		ICheckoutData Checkout { get; set; }
		IPaymentTerms PaymentTerms { get; set; }
		IAttributes Attributes { get; set; }
		IProductInfo ProductInfo { get; set; }
		decimal EstimatedFees { get; set; }
		CurrencyEnum EstimatedFeesCurrency { get; set; }
	}

	/// <summary>
	/// An eBay item. Each setter records its property in ModifiedProperties; only the recorded
	/// properties are sent when the item is listed.
	/// </summary>
	[Serializable]
	public class Item : IItem
	{
		/// <summary>
		/// AppData bypasses the modified-property tracking, so ToXml never sends it.
		/// </summary>
		private object mAppData;
		/// <summary>
		/// This starts empty, so a new Item writes nothing in ToXml until a property is set. Each
		/// public setter that goes through Set adds the property's name here.
		/// </summary>
		private IStringCollection mModifiedProperties = new StringCollection();
		private string mItemId = "";
		/// <summary>
		/// These defaults (Auction, eBayUS, USDollar, Quantity 1, Duration 7) are not recorded as
		/// modified. ToXml omits them unless the caller assigns them, even when assigning the same
		/// value.
		/// </summary>
		private ItemTypes mType = ItemTypes.Auction;
		private string mTitle = "";
		private string mSubTitle = "";
		private string mDescription = "";
		private SiteIdEnum mSiteId = SiteIdEnum.eBayUS;
		private CurrencyEnum mCurrency = CurrencyEnum.USDollar;
		private int mCategoryId;
		private int mCategory2Id;
		private int mQuantity = 1;
		private int mQuantitySold;
		private int mDuration = 7;
		private decimal mStartPrice;
		private decimal mCurrentPrice;
		private decimal mBuyItNowPrice;
		private decimal mReservePrice;
		private decimal mMinimumToBid;
		private int mBidCount;
		private DateTime mStartTime = SDKUtil.NULL_TIME;
		private DateTime mEndTime = SDKUtil.NULL_TIME;
		private DateTime mScheduleTime = SDKUtil.NULL_TIME;
		private string mRegion = "";
		private int mRegionId;
		private int mPhotoCount;
		private string mPhotoUrl = "";
		private string mOriginalItemId = "";
		private string mRecipientUserId = "";
		private IUser mHighBidder;
		/// <summary>
		/// Checkout starts as an empty CheckoutData, but only assigning it through the property
		/// marks it to be written.
		/// </summary>
		private ICheckoutData mCheckout = new CheckoutData();
		private IPaymentTerms mPaymentTerms;
		private IAttributes mAttributes;
		private IProductInfo mProductInfo;
		private decimal mEstimatedFees;
		private CurrencyEnum mEstimatedFeesCurrency;

		/// <summary>
		/// Set assigns the field and records the name. AddUnique keeps each name once, so setting
		/// Title twice leaves "Title" in the list once. The name is recorded even when the new
		/// value equals the old one.
		/// </summary>
		void Set<T>(ref T field, T value, string name)
		{
			field = value;
			mModifiedProperties.AddUnique(name);
		}

		public object AppData { get { return mAppData; } set { mAppData = value; } }
		public IStringCollection ModifiedProperties { get { return mModifiedProperties; } }
		public string ItemId { get { return mItemId; } set { Set(ref mItemId, value, "ItemId"); } }
		public ItemTypes Type { get { return mType; } set { Set(ref mType, value, "Type"); } }
		public string Title { get { return mTitle; } set { Set(ref mTitle, value, "Title"); } }
		public string SubTitle { get { return mSubTitle; } set { Set(ref mSubTitle, value, "SubTitle"); } }
		public string Description { get { return mDescription; } set { Set(ref mDescription, value, "Description"); } }
		public SiteIdEnum SiteId { get { return mSiteId; } set { Set(ref mSiteId, value, "SiteId"); } }
		public CurrencyEnum Currency { get { return mCurrency; } set { Set(ref mCurrency, value, "Currency"); } }
		public int CategoryId { get { return mCategoryId; } set { Set(ref mCategoryId, value, "CategoryId"); } }
		public int Category2Id { get { return mCategory2Id; } set { Set(ref mCategory2Id, value, "Category2Id"); } }
		public int Quantity { get { return mQuantity; } set { Set(ref mQuantity, value, "Quantity"); } }
		public int QuantitySold { get { return mQuantitySold; } set { Set(ref mQuantitySold, value, "QuantitySold"); } }
		public int Duration { get { return mDuration; } set { Set(ref mDuration, value, "Duration"); } }
		public decimal StartPrice { get { return mStartPrice; } set { Set(ref mStartPrice, value, "StartPrice"); } }
		public decimal CurrentPrice { get { return mCurrentPrice; } set { Set(ref mCurrentPrice, value, "CurrentPrice"); } }
		public decimal BuyItNowPrice { get { return mBuyItNowPrice; } set { Set(ref mBuyItNowPrice, value, "BuyItNowPrice"); } }
		public decimal ReservePrice { get { return mReservePrice; } set { Set(ref mReservePrice, value, "ReservePrice"); } }
		public decimal MinimumToBid { get { return mMinimumToBid; } set { Set(ref mMinimumToBid, value, "MinimumToBid"); } }
		public int BidCount { get { return mBidCount; } set { Set(ref mBidCount, value, "BidCount"); } }
		public DateTime StartTime { get { return mStartTime; } set { Set(ref mStartTime, value, "StartTime"); } }
		public DateTime EndTime { get { return mEndTime; } set { Set(ref mEndTime, value, "EndTime"); } }
		public DateTime ScheduleTime { get { return mScheduleTime; } set { Set(ref mScheduleTime, value, "ScheduleTime"); } }
		public string Region { get { return mRegion; } set { Set(ref mRegion, value, "Region"); } }
		public int RegionId { get { return mRegionId; } set { Set(ref mRegionId, value, "RegionId"); } }
		public int PhotoCount { get { return mPhotoCount; } set { Set(ref mPhotoCount, value, "PhotoCount"); } }
		public string PhotoUrl { get { return mPhotoUrl; } set { Set(ref mPhotoUrl, value, "PhotoUrl"); } }
		public string OriginalItemId { get { return mOriginalItemId; } set { Set(ref mOriginalItemId, value, "OriginalItemId"); } }
		public string RecipientUserId { get { return mRecipientUserId; } set { Set(ref mRecipientUserId, value, "RecipientUserId"); } }
		public IUser HighBidder { get { return mHighBidder; } set { Set(ref mHighBidder, value, "HighBidder"); } }
		public ICheckoutData Checkout { get { return mCheckout; } set { Set(ref mCheckout, value, "Checkout"); } }
		public IPaymentTerms PaymentTerms { get { return mPaymentTerms; } set { Set(ref mPaymentTerms, value, "PaymentTerms"); } }
		public IAttributes Attributes { get { return mAttributes; } set { Set(ref mAttributes, value, "Attributes"); } }
		public IProductInfo ProductInfo { get { return mProductInfo; } set { Set(ref mProductInfo, value, "ProductInfo"); } }
		/// <summary>
		/// The estimated fees and their currency do not go through Set. They never appear in
		/// ModifiedProperties, and ToXml does not write them.
		/// </summary>
		public decimal EstimatedFees { get { return mEstimatedFees; } set { mEstimatedFees = value; } }
		public CurrencyEnum EstimatedFeesCurrency { get { return mEstimatedFeesCurrency; } set { mEstimatedFeesCurrency = value; } }

		/// <summary>
		/// Writes the modified properties of the item under node, as AddItem takes them.
		/// </summary>
		public void ToXml(XmlDocument xml, XmlNode node)
		{
			// The empty prefix makes each element name exactly the first argument. The modified
			// list filters the calls below, so a value whose property was never set adds nothing.
			AddChildHelper helper = new AddChildHelper(xml, node, "", mModifiedProperties);
			helper.AddChild("ItemId", mItemId);
			helper.AddChild("Type", mType);
			helper.AddChild("Title", mTitle);
			helper.AddChild("SubTitle", mSubTitle);
			helper.AddChild("Description", mDescription);
			helper.AddChild("SiteId", mSiteId);
			helper.AddChild("Currency", mCurrency);
			// The element is named Category, but the filter checks the property name CategoryId.
			// For example, setting CategoryId = 123 writes <Category>123</Category>. ParseXml
			// reads the Category element back into CategoryId.
			helper.AddChild("Category", mCategoryId, "CategoryId");
			helper.AddChild("Category2", mCategory2Id, "Category2Id");
			helper.AddChild("Quantity", mQuantity);
			helper.AddChild("QuantitySold", mQuantitySold);
			helper.AddChild("Duration", mDuration);
			helper.AddChild("StartPrice", mStartPrice);
			helper.AddChild("CurrentPrice", mCurrentPrice);
			helper.AddChild("BuyItNowPrice", mBuyItNowPrice);
			helper.AddChild("ReservePrice", mReservePrice);
			helper.AddChild("MinimumToBid", mMinimumToBid);
			helper.AddChild("BidCount", mBidCount);
			// Times are written in TIME_FORMAT. A time explicitly set to NULL_TIME is sent as
			// "0001-01-01 00:00:00" rather than left out.
			helper.AddChild("StartTime", mStartTime);
			helper.AddChild("EndTime", mEndTime);
			helper.AddChild("ScheduleTime", mScheduleTime);
			helper.AddChild("Region", mRegion);
			helper.AddChild("PhotoCount", mPhotoCount);
			helper.AddChild("PhotoUrl", mPhotoUrl);
			helper.AddChild("RecipientUserId", mRecipientUserId);
			// Each nested object is written only when it is non-null and was assigned through its
			// property. The bidder goes under HighBidder/User, the same path ParseXml reads it
			// from.
			if (mHighBidder != null && mModifiedProperties.Contains("HighBidder"))
			{
				((User.User)mHighBidder).ToXml(xml, XmlUtil.AddChild(xml, XmlUtil.AddChild(xml, node, "HighBidder"), "User"));
			}
			// Only the CheckoutDetails part of the checkout is written; its status is state
			// reported by eBay and is not sent with the item.
			if (mCheckout != null && mModifiedProperties.Contains("Checkout"))
			{
				((CheckoutData)mCheckout).ToXml(xml, node);
			}
			if (mPaymentTerms != null && mModifiedProperties.Contains("PaymentTerms"))
			{
				// The PaymentTerms wrapper is created here, and the serializer adds the terms'
				// elements under it.
				XmlNode terms = XmlUtil.AddChild(xml, node, "PaymentTerms");
				new PaymentTermsSerializer(mPaymentTerms).ToXmlAddItem(xml, terms);
			}
			// Attributes and ProductInfo add their own wrapper elements, AttributeSets and
			// ProductInfo, under node itself. Both casts need the concrete SDK classes.
			if (mAttributes != null && mModifiedProperties.Contains("Attributes"))
			{
				((eBay.SDK.Model.Attributes.Attributes)mAttributes).ToXml(xml, node);
			}
			if (mProductInfo != null && mModifiedProperties.Contains("ProductInfo"))
			{
				((ProductInfo)mProductInfo).ToXml(xml, node);
			}
		}

		/// <summary>
		/// Reads an item element (as ToXml writes it; ParseXml reads it from a transaction
		/// element too). Only the elements present are read, so only they count as modified.
		/// </summary>
		public static Item ParseXml(XPathNavigator nav)
		{
			// Each element that is present goes through the public setter, so it is recorded as
			// modified, while absent ones keep their defaults unrecorded. For example, XML holding
			// only Title gives ModifiedProperties {"Title"}, and a later ToXml writes just Title.
			Item item = new Item();
			XmlGetHelper get = new XmlGetHelper(nav);
			// NodeExists is true for an empty element too. An empty <Quantity/> then reads as 0
			// and is recorded.
			if (get.NodeExists("ItemId")) item.ItemId = get.GetStringTrim("ItemId");
			if (get.NodeExists("Type")) item.Type = (ItemTypes)get.GetInteger("Type");
			if (get.NodeExists("Title")) item.Title = get.GetString("Title");
			if (get.NodeExists("SubTitle")) item.SubTitle = get.GetString("SubTitle");
			if (get.NodeExists("Description")) item.Description = get.GetString("Description");
			if (get.NodeExists("SiteId")) item.SiteId = (SiteIdEnum)get.GetInteger("SiteId");
			if (get.NodeExists("Currency")) item.Currency = (CurrencyEnum)get.GetInteger("Currency");
			if (get.NodeExists("Category")) item.CategoryId = get.GetInteger("Category");
			if (get.NodeExists("Category2")) item.Category2Id = get.GetInteger("Category2");
			if (get.NodeExists("Quantity")) item.Quantity = get.GetInteger("Quantity");
			if (get.NodeExists("QuantitySold")) item.QuantitySold = get.GetInteger("QuantitySold");
			if (get.NodeExists("Duration")) item.Duration = get.GetInteger("Duration");
			if (get.NodeExists("StartPrice")) item.StartPrice = get.GetDecimal("StartPrice");
			if (get.NodeExists("CurrentPrice")) item.CurrentPrice = get.GetDecimal("CurrentPrice");
			if (get.NodeExists("BuyItNowPrice")) item.BuyItNowPrice = get.GetDecimal("BuyItNowPrice");
			if (get.NodeExists("ReservePrice")) item.ReservePrice = get.GetDecimal("ReservePrice");
			if (get.NodeExists("MinimumToBid")) item.MinimumToBid = get.GetDecimal("MinimumToBid");
			if (get.NodeExists("BidCount")) item.BidCount = get.GetInteger("BidCount");
			if (get.NodeExists("StartTime")) item.StartTime = get.GetDateTime("StartTime");
			if (get.NodeExists("EndTime")) item.EndTime = get.GetDateTime("EndTime");
			if (get.NodeExists("ScheduleTime")) item.ScheduleTime = get.GetDateTime("ScheduleTime");
			if (get.NodeExists("Region")) item.Region = get.GetString("Region");
			if (get.NodeExists("PhotoCount")) item.PhotoCount = get.GetInteger("PhotoCount");
			if (get.NodeExists("PhotoUrl")) item.PhotoUrl = get.GetString("PhotoUrl");
			if (get.NodeExists("RecipientUserId")) item.RecipientUserId = get.GetString("RecipientUserId");

			// The bidder is read only when the nested HighBidder/User path exists, matching where
			// ToXml writes it.
			XmlGetHelper bidder = get.GetChildNode("HighBidder/User");
			if (bidder != null)
			{
				item.HighBidder = User.User.ParseXml(bidder.Navigator);
			}
			// Checkout is assigned on every parse, so every parsed item records Checkout. Its
			// ToXml then writes a CheckoutDetails element, with zeros when the source had none.
			item.Checkout = CheckoutData.ParseXml(nav, null);
			if (get.NodeExists("PaymentTerms"))
			{
				item.PaymentTerms = new PaymentTerms();
				// The serializer is handed the item element here, while ToXml hands it the
				// PaymentTerms element it creates.
				new PaymentTermsSerializer(item.PaymentTerms).FromXmlGetItem(nav);
			}
			// GetChildNode gives null when the element is missing, so Attributes and ProductInfo
			// then stay null and unrecorded.
			XmlGetHelper attributes = get.GetChildNode("AttributeSets");
			if (attributes != null)
			{
				item.Attributes = eBay.SDK.Model.Attributes.Attributes.ParseXml(attributes.Navigator);
			}
			XmlGetHelper product = get.GetChildNode("ProductInfo");
			if (product != null)
			{
				item.ProductInfo = Catalog.ProductInfo.ParseXml(product.Navigator);
			}
			return item;
		}
	}

	public interface IItemCollection : ICollection
	{
		IItem this[int index] { get; set; }
		int Add(IItem value);
	}

	[Serializable]
	public class ItemCollection : SdkCollection<IItem>, IItemCollection {}

	/// <summary>
	/// Escrow choices of the payment terms, numbered from 0 for none.
	/// </summary>
	public enum EscrowEnum
	{
		NoEscrow = 0,
		EscrowPaidByBuyer = 1,
		EscrowPaidBySeller = 2
	}

	/// <summary>
	/// Clone and ModifiedProperties show that payment terms can be copied and keep their own record
	/// of which properties were set.
	/// </summary>
	public interface IPaymentTerms
	{
		IPaymentTerms Clone();
		IStringCollection ModifiedProperties { get; }
		bool AmEx { get; set; }
		bool CashOnPickupAccepted { get; set; }
		bool COD { get; set; }
		bool CCAccepted { get; set; }
		bool Discover { get; set; }
		bool MOCashiers { get; set; }
		bool MoneyXferAccepted { get; set; }
		bool MoneyXferAcceptedinCheckout { get; set; }
		bool Other { get; set; }
		bool PayPalAccepted { get; set; }
		string PayPalEmailAddress { get; set; }
		int FinanceOfferId { get; set; }
		bool PersonalCheck { get; set; }
		bool SeeDescription { get; set; }
		bool VisaMaster { get; set; }
		EscrowEnum Escrow { get; set; }
		bool PostalTransfer { get; set; }
		bool PrePayDelivery { get; set; }
		bool CODPrePayDelivery { get; set; }
		bool CashInPerson { get; set; }
		bool LoanCheck { get; set; }
	}

	public interface IGiftSettings
	{
		int GiftIcon { get; set; }
		bool GiftExpressShipping { get; set; }
		bool GiftShipToRecipient { get; set; }
		bool GiftWrap { get; set; }
	}

	/// <summary>
	/// GiftSettings is plain state with no tracking or XML of its own.
	/// </summary>
	[Serializable]
	public class GiftSettings : IGiftSettings
	{
		private int mGiftIcon;
		private bool mGiftExpressShipping;
		private bool mGiftShipToRecipient;
		private bool mGiftWrap;

		public int GiftIcon { get { return mGiftIcon; } set { mGiftIcon = value; } }
		public bool GiftExpressShipping { get { return mGiftExpressShipping; } set { mGiftExpressShipping = value; } }
		public bool GiftShipToRecipient { get { return mGiftShipToRecipient; } set { mGiftShipToRecipient = value; } }
		public bool GiftWrap { get { return mGiftWrap; } set { mGiftWrap = value; } }
	}

	/// <summary>
	/// 0 is NotPaid, the value a new CheckoutStatusData starts with.
	/// </summary>
	public enum PaidStatusEnum
	{
		NotPaid = 0,
		Paid = 1,
		MarkedAsPaid = 2
	}

	/// <summary>
	/// What the seller charges on top of the price.
	/// </summary>
	public interface ICheckoutDetailsData
	{
		/// <summary>
		/// The local store's id of these details.
		/// </summary>
		int AppId { get; set; }
		/// <summary>
		/// False when eBay sent no details.
		/// </summary>
		bool Specified { get; set; }
		decimal ShippingHandlingCosts { get; set; }
		decimal AdditionalShippingCosts { get; set; }
		decimal InsuranceFee { get; set; }
		bool AutoPay { get; set; }
	}

	/// <summary>
	/// Where the buyer stands in checkout, payment and shipping.
	/// </summary>
	public interface ICheckoutStatusData
	{
		string StatusIs { get; set; }
		string IncompleteState { get; set; }
		string PaymentMethodUsed { get; set; }
		bool BuyerEditedPayment { get; set; }
		DateTime LastTimeModified { get; set; }
		PaidStatusEnum PaidStatus { get; set; }
		DateTime PaidDate { get; set; }
		DateTime ShipDate { get; set; }
		string ShipmentTrackNumber { get; set; }
		decimal AdjustmentAmount { get; set; }
		decimal ConvertedAdjustmentAmount { get; set; }
		decimal ShippingFee { get; set; }
		decimal InsuranceTotal { get; set; }
		IAddress ShippingAddress { get; set; }
	}

	public interface ICheckoutData
	{
		ICheckoutDetailsData Details { get; }
		ICheckoutStatusData Status { get; }
		ICheckoutData Clone();
	}

	/// <summary>
	/// Every field here is a value type, so a memberwise copy shares nothing with the original.
	/// </summary>
	[Serializable]
	public class CheckoutDetailsData : ICheckoutDetailsData
	{
		private int mAppId;
		private bool mSpecified;
		private decimal mShippingHandlingCosts;
		private decimal mAdditionalShippingCosts;
		private decimal mInsuranceFee;
		private bool mAutoPay;

		public int AppId { get { return mAppId; } set { mAppId = value; } }
		public bool Specified { get { return mSpecified; } set { mSpecified = value; } }
		public decimal ShippingHandlingCosts { get { return mShippingHandlingCosts; } set { mShippingHandlingCosts = value; } }
		public decimal AdditionalShippingCosts { get { return mAdditionalShippingCosts; } set { mAdditionalShippingCosts = value; } }
		public decimal InsuranceFee { get { return mInsuranceFee; } set { mInsuranceFee = value; } }
		public bool AutoPay { get { return mAutoPay; } set { mAutoPay = value; } }

		/// <summary>
		/// Copy is internal so that CheckoutData.Clone can build its deep copy from it.
		/// </summary>
		internal CheckoutDetailsData Copy()
		{
			return (CheckoutDetailsData)MemberwiseClone();
		}
	}

	/// <summary>
	/// ShippingAddress starts as a new Address, so ParseXml can set its Zip without creating one
	/// first.
	/// </summary>
	[Serializable]
	public class CheckoutStatusData : ICheckoutStatusData
	{
		private string mStatusIs = "";
		private string mIncompleteState = "";
		private string mPaymentMethodUsed = "";
		private bool mBuyerEditedPayment;
		private DateTime mLastTimeModified = SDKUtil.NULL_TIME;
		private PaidStatusEnum mPaidStatus;
		private DateTime mPaidDate = SDKUtil.NULL_TIME;
		private DateTime mShipDate = SDKUtil.NULL_TIME;
		private string mShipmentTrackNumber = "";
		private decimal mAdjustmentAmount;
		private decimal mConvertedAdjustmentAmount;
		private decimal mShippingFee;
		private decimal mInsuranceTotal;
		private IAddress mShippingAddress = new Address();

		public string StatusIs { get { return mStatusIs; } set { mStatusIs = value; } }
		public string IncompleteState { get { return mIncompleteState; } set { mIncompleteState = value; } }
		public string PaymentMethodUsed { get { return mPaymentMethodUsed; } set { mPaymentMethodUsed = value; } }
		public bool BuyerEditedPayment { get { return mBuyerEditedPayment; } set { mBuyerEditedPayment = value; } }
		public DateTime LastTimeModified { get { return mLastTimeModified; } set { mLastTimeModified = value; } }
		public PaidStatusEnum PaidStatus { get { return mPaidStatus; } set { mPaidStatus = value; } }
		public DateTime PaidDate { get { return mPaidDate; } set { mPaidDate = value; } }
		public DateTime ShipDate { get { return mShipDate; } set { mShipDate = value; } }
		public string ShipmentTrackNumber { get { return mShipmentTrackNumber; } set { mShipmentTrackNumber = value; } }
		public decimal AdjustmentAmount { get { return mAdjustmentAmount; } set { mAdjustmentAmount = value; } }
		public decimal ConvertedAdjustmentAmount { get { return mConvertedAdjustmentAmount; } set { mConvertedAdjustmentAmount = value; } }
		public decimal ShippingFee { get { return mShippingFee; } set { mShippingFee = value; } }
		public decimal InsuranceTotal { get { return mInsuranceTotal; } set { mInsuranceTotal = value; } }
		public IAddress ShippingAddress { get { return mShippingAddress; } set { mShippingAddress = value; } }

		/// <summary>
		/// The memberwise copy still shares the ShippingAddress object, and CheckoutData.Clone
		/// replaces it.
		/// </summary>
		internal CheckoutStatusData Copy()
		{
			return (CheckoutStatusData)MemberwiseClone();
		}
	}

	[Serializable]
	public class CheckoutData : ICheckoutData
	{
		/// <summary>
		/// Both parts exist from construction and have no setters. Callers change their fields
		/// through Details and Status but cannot swap the objects.
		/// </summary>
		private CheckoutDetailsData mDetails = new CheckoutDetailsData();
		private CheckoutStatusData mStatus = new CheckoutStatusData();

		public ICheckoutDetailsData Details { get { return mDetails; } }
		public ICheckoutStatusData Status { get { return mStatus; } }

		/// <summary>
		/// A deep copy: details, status and shipping address are copied too.
		/// </summary>
		public ICheckoutData Clone()
		{
			CheckoutData copy = new CheckoutData();
			copy.mDetails = mDetails.Copy();
			copy.mStatus = mStatus.Copy();
			// The address gets its own Clone because Copy left it shared, and a null address stays
			// null.
			copy.mStatus.ShippingAddress = mStatus.ShippingAddress == null ? null : mStatus.ShippingAddress.Clone();
			return copy;
		}

		/// <summary>
		/// Reads the CheckoutDetails (ShippingHandlingCosts, AdditionalShippingCosts, InsuranceFee,
		/// AutoPay) and CheckoutStatus (StatusIs, IncompleteState, PaymentMethodUsed,
		/// BuyerEditedPayment, LastTimeModified, ShippingAddress/Zip) of an item or of the
		/// transaction element of sale.
		/// </summary>
		public static CheckoutData ParseXml(XPathNavigator nav, eBay.SDK.Model.Sale.ISale sale)
		{
			// nav is the item element or a transaction element, and CheckoutDetails and
			// CheckoutStatus are looked up as its direct children.
			CheckoutData checkout = new CheckoutData();
			XmlGetHelper details = new XmlGetHelper(nav).GetChildNode("CheckoutDetails");
			if (details != null)
			{
				// Specified turns true whenever the CheckoutDetails element exists, even an empty
				// one, whose costs then read as 0 and AutoPay as false.
				checkout.mDetails.Specified = true;
				checkout.mDetails.ShippingHandlingCosts = details.GetDecimal("ShippingHandlingCosts");
				checkout.mDetails.AdditionalShippingCosts = details.GetDecimal("AdditionalShippingCosts");
				checkout.mDetails.InsuranceFee = details.GetDecimal("InsuranceFee");
				checkout.mDetails.AutoPay = details.GetBoolean("AutoPay");
			}
			XmlGetHelper status = new XmlGetHelper(nav).GetChildNode("CheckoutStatus");
			// With no CheckoutStatus element, the status keeps its defaults of "", false, NotPaid
			// and NULL_TIME.
			if (status != null)
			{
				checkout.mStatus.StatusIs = status.GetString("StatusIs");
				checkout.mStatus.IncompleteState = status.GetString("IncompleteState");
				checkout.mStatus.PaymentMethodUsed = status.GetString("PaymentMethodUsed");
				checkout.mStatus.BuyerEditedPayment = status.GetBoolean("BuyerEditedPayment");
				checkout.mStatus.LastTimeModified = status.GetDateTime("LastTimeModified");
				// Only the Zip of the shipping address is read, through the nested
				// ShippingAddress/Zip path; the other address fields keep their defaults.
				checkout.mStatus.ShippingAddress.Zip = status.GetString("ShippingAddress/Zip");
			}
			return checkout;
		}

		/// <summary>
		/// Writes the details (what a listing states) under node.
		/// </summary>
		public void ToXml(XmlDocument xml, XmlNode node)
		{
			// All four details are written whether or not Specified is set. Amounts use the
			// invariant culture and AutoPay is written as "true" or "false".
			XmlNode details = XmlUtil.AddChild(xml, node, "CheckoutDetails");
			XmlUtil.AddChild(xml, details, "ShippingHandlingCosts", mDetails.ShippingHandlingCosts);
			XmlUtil.AddChild(xml, details, "AdditionalShippingCosts", mDetails.AdditionalShippingCosts);
			XmlUtil.AddChild(xml, details, "InsuranceFee", mDetails.InsuranceFee);
			XmlUtil.AddChild(xml, details, "AutoPay", mDetails.AutoPay);
		}
	}

	public interface ISellerEvent
	{
		/// <summary>
		/// The properties eBay sent for this event; the others keep no value.
		/// </summary>
		IStringCollection ModifiedProperties { get; }
		string ItemId { get; }
		ItemTypes Type { get; }
		string Title { get; }
		DateTime EndTime { get; }
		int BidCount { get; }
		decimal CurrentPrice { get; }
		decimal BuyItNowPrice { get; }
		int Quantity { get; }
		int QuantitySold { get; }
		string HighBidderUserId { get; }
		string HighBidderEmail { get; }
		int HighBidderFeedbackScore { get; }
	}

	/// <summary>
	/// A change to one of the seller's items (GetSellerEvents).
	/// </summary>
	[Serializable]
	public class SellerEvent : ISellerEvent
	{
		/// <summary>
		/// There are no setters, so only ParseXml fills an event. Properties not named in
		/// ModifiedProperties hold their defaults, not data from eBay.
		/// </summary>
		private IStringCollection mModifiedProperties = new StringCollection();
		private string mItemId = "";
		private ItemTypes mType;
		private string mTitle = "";
		private DateTime mEndTime = SDKUtil.NULL_TIME;
		private int mBidCount;
		private decimal mCurrentPrice;
		private decimal mBuyItNowPrice;
		private int mQuantity;
		private int mQuantitySold;
		private string mHighBidderUserId = "";
		private string mHighBidderEmail = "";
		private int mHighBidderFeedbackScore;

		public IStringCollection ModifiedProperties { get { return mModifiedProperties; } }
		public string ItemId { get { return mItemId; } }
		public ItemTypes Type { get { return mType; } }
		public string Title { get { return mTitle; } }
		public DateTime EndTime { get { return mEndTime; } }
		public int BidCount { get { return mBidCount; } }
		public decimal CurrentPrice { get { return mCurrentPrice; } }
		public decimal BuyItNowPrice { get { return mBuyItNowPrice; } }
		public int Quantity { get { return mQuantity; } }
		public int QuantitySold { get { return mQuantitySold; } }
		public string HighBidderUserId { get { return mHighBidderUserId; } }
		public string HighBidderEmail { get { return mHighBidderEmail; } }
		public int HighBidderFeedbackScore { get { return mHighBidderFeedbackScore; } }

		/// <summary>
		/// Reads an item element of GetSellerEvents; each element present is recorded in
		/// ModifiedProperties (HighBidder/User gives the three HighBidder properties).
		/// </summary>
		public static SellerEvent ParseXml(XPathNavigator nav)
		{
			SellerEvent e = new SellerEvent();
			XmlGetHelper get = new XmlGetHelper(nav);
			// ItemId is read unconditionally and is never added to ModifiedProperties; when the
			// element is missing it is "".
			e.mItemId = get.GetStringTrim("ItemId");
			// Has records the name before the value is read, so the list matches the elements
			// actually present.
			if (e.Has(get, "Type")) e.mType = (ItemTypes)get.GetInteger("Type");
			if (e.Has(get, "Title")) e.mTitle = get.GetString("Title");
			if (e.Has(get, "EndTime")) e.mEndTime = get.GetDateTime("EndTime");
			if (e.Has(get, "BidCount")) e.mBidCount = get.GetInteger("BidCount");
			if (e.Has(get, "CurrentPrice")) e.mCurrentPrice = get.GetDecimal("CurrentPrice");
			if (e.Has(get, "BuyItNowPrice")) e.mBuyItNowPrice = get.GetDecimal("BuyItNowPrice");
			if (e.Has(get, "Quantity")) e.mQuantity = get.GetInteger("Quantity");
			if (e.Has(get, "QuantitySold")) e.mQuantitySold = get.GetInteger("QuantitySold");
			XmlGetHelper bidder = get.GetChildNode("HighBidder/User");
			if (bidder != null)
			{
				// HighBidderUserId is recorded whenever HighBidder/User exists, even if its UserId
				// element is missing, in which case it is "". Email and FeedbackScore are recorded
				// only when their own elements exist.
				e.mHighBidderUserId = bidder.GetStringTrim("UserId");
				// A plain Add is used here because ParseXml reaches each name at most once.
				e.mModifiedProperties.Add("HighBidderUserId");
				if (bidder.NodeExists("Email"))
				{
					e.mHighBidderEmail = bidder.GetStringTrim("Email");
					e.mModifiedProperties.Add("HighBidderEmail");
				}
				if (bidder.NodeExists("FeedbackScore"))
				{
					e.mHighBidderFeedbackScore = bidder.GetInteger("FeedbackScore");
					e.mModifiedProperties.Add("HighBidderFeedbackScore");
				}
			}
			return e;
		}

		/// <summary>
		/// Has tests for the child element and, when it is present, records its name in
		/// ModifiedProperties; the caller reads the value afterwards.
		/// </summary>
		bool Has(XmlGetHelper get, string name)
		{
			bool present = get.NodeExists(name);
			if (present)
			{
				mModifiedProperties.Add(name);
			}
			return present;
		}
	}

	public interface ISellerEventCollection : ICollection
	{
		ISellerEvent this[int index] { get; set; }
		int Add(ISellerEvent value);
	}

	[Serializable]
	public class SellerEventCollection : SdkCollection<ISellerEvent>, ISellerEventCollection {}

	public interface IShippingRate
	{
		decimal ShippingFee { get; }
		decimal InsuranceFee { get; }
	}

	/// <summary>
	/// Both fees are fixed by the constructor and read-only after that.
	/// </summary>
	[Serializable]
	public class ShippingRate : IShippingRate
	{
		private decimal mShippingFee;
		private decimal mInsuranceFee;

		public ShippingRate(decimal shippingFee, decimal insuranceFee)
		{
			mShippingFee = shippingFee;
			mInsuranceFee = insuranceFee;
		}

		public decimal ShippingFee { get { return mShippingFee; } }
		public decimal InsuranceFee { get { return mInsuranceFee; } }
	}
}
