// Part of the eBay SDK that 003 is a piece of (missing from the first commit): the calls that list,
// relist and read items.
using System;
using System.IO;
using System.Xml;
using System.Xml.XPath;

using eBay.SDK.Model;
using eBay.SDK.Model.Item;

namespace eBay.SDK.API
{
	/// <summary>
	/// Shared by AddItemCall and, through inheritance, VerifyAddItemCall and RelistItemCall.
	/// ItemToAdd has to be set before a call, because each call both reads the request from it and
	/// writes the answer back into it.
	/// </summary>
	public interface IAddItemCall : IAPICall
	{
		IItem ItemToAdd { get; set; }
		/// <summary>
		/// Picture files sent with the item, for eBay to host.
		/// </summary>
		IStringCollection PictureFiles { get; }
		/// <summary>
		/// These three flags describe only the latest response; they are false before any call has
		/// been made.
		/// </summary>
		bool AttributesUpdated { get; }
		bool CategoryIdUpdated { get; }
		bool Category2IdUpdated { get; }
	}

	/// <summary>
	/// Lists ItemToAdd (its modified properties, and PictureFiles as PictureData). The answer
	/// gives the item its ItemId, StartTime, EndTime and EstimatedFees; when eBay changed the
	/// item's categories or attributes, it sends them back and the *Updated flags tell so.
	/// </summary>
	public class AddItemCall : APICall, IAddItemCall
	{
		/// <summary>
		/// Send casts this to the concrete Item class to serialize it. Any other IItem
		/// implementation throws InvalidCastException, and null throws when the request is built.
		/// </summary>
		private IItem mItemToAdd;
		/// <summary>
		/// Send never clears this list, so file paths added once are sent again with every later
		/// call on the same object.
		/// </summary>
		private IStringCollection mPictureFiles = new StringCollection();
		private bool mAttributesUpdated;
		private bool mCategoryIdUpdated;
		private bool mCategory2IdUpdated;

		public AddItemCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "AddItem"; } }

		public IItem ItemToAdd { get { return mItemToAdd; } set { mItemToAdd = value; } }
		public IStringCollection PictureFiles { get { return mPictureFiles; } }
		public bool AttributesUpdated { get { return mAttributesUpdated; } }
		public bool CategoryIdUpdated { get { return mCategoryIdUpdated; } }
		public bool Category2IdUpdated { get { return mCategory2IdUpdated; } }

		public IFees AddItem()
		{
			return Send(null);
		}

		/// <summary>
		/// Holds the common work of AddItem, VerifyAddItem and RelistItem. The request is built as
		/// Item, then one PictureData per file, then whatever a subclass appends. The answer then
		/// updates the same ItemToAdd object, and the parsed fees are returned.
		/// </summary>
		protected IFees Send(Action<XmlDocument, XmlNode> addFields)
		{
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				((Item)mItemToAdd).ToXml(xml, XmlUtil.AddChild(xml, request, "Item"));
				foreach (string file in mPictureFiles)
				{
					// Each file is read whole into memory and Base64-encoded, which makes the text
					// about 4/3 the size of the file (for example, 3 bytes become 4 characters). A
					// path that is missing or unreadable makes File.ReadAllBytes throw from inside
					// the request delegate.
					XmlUtil.AddChild(xml, request, "PictureData", Convert.ToBase64String(File.ReadAllBytes(file)));
				}
				if (addFields != null)
				{
					addFields(xml, request);
				}
			});

			XmlGetHelper answer = new XmlGetHelper(nav);
			// ItemId, StartTime and EndTime are copied only when the answer has an ItemId. If it
			// has none, the item keeps the values it had before.
			if (answer.NodeExists("ItemId"))
			{
				mItemToAdd.ItemId = answer.GetStringTrim("ItemId");
				mItemToAdd.StartTime = answer.GetDateTime("StartTime");
				mItemToAdd.EndTime = answer.GetDateTime("EndTime");
			}
			// The flag is reassigned on every call, so a response without Category sets it to
			// false and leaves CategoryId unchanged.
			mCategoryIdUpdated = answer.NodeExists("Category");
			if (mCategoryIdUpdated)
			{
				mItemToAdd.CategoryId = answer.GetInteger("Category");
			}
			mCategory2IdUpdated = answer.NodeExists("Category2");
			if (mCategory2IdUpdated)
			{
				mItemToAdd.Category2Id = answer.GetInteger("Category2");
			}
			// A null result means the answer had no AttributeSets. In that case the item's
			// Attributes stay as they were; when the answer has them, they are replaced wholesale.
			XmlGetHelper attributes = answer.GetChildNode("AttributeSets");
			mAttributesUpdated = attributes != null;
			if (mAttributesUpdated)
			{
				mItemToAdd.Attributes = eBay.SDK.Model.Attributes.Attributes.ParseXml(attributes.Navigator);
			}

			// There is no check for a missing Fees node, so the answer must contain one. Only
			// ListingFee and CurrencyId are stored on the item; the complete fee set is what the
			// caller gets back.
			IFees fees = Fees.ParseXml(answer.GetChildNode("Fees").Navigator);
			mItemToAdd.EstimatedFees = fees.ListingFee;
			mItemToAdd.EstimatedFeesCurrency = fees.CurrencyId;
			return fees;
		}
	}

	/// <summary>
	/// Checks ItemToAdd as AddItem would and gives the fees it would cost, listing nothing.
	/// </summary>
	public class VerifyAddItemCall : AddItemCall
	{
		public VerifyAddItemCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "VerifyAddItem"; } }

		/// <summary>
		/// Runs exactly the same Send as AddItem, differing only in CallName. That means ItemToAdd
		/// is updated from this answer too, including ItemId whenever the answer carries one.
		/// </summary>
		public IFees VerifyAddItem()
		{
			return Send(null);
		}
	}

	/// <summary>
	/// Lists ItemToAdd again as a new item; its OriginalItemId names the ended item it relists.
	/// </summary>
	public class RelistItemCall : AddItemCall
	{
		public RelistItemCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "RelistItem"; } }

		public IFees RelistItem()
		{
			// OriginalItemId is added after the Item and PictureData children, because Send
			// invokes this delegate last.
			return Send(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "OriginalItemId", ItemToAdd.OriginalItemId);
			});
		}
	}

	public interface IAddSecondChanceItemCall : IAPICall
	{
		bool CopyEmailToSeller { get; set; }
		int Duration { get; set; }
		string OriginalItemId { get; set; }
		string RecipientBidderUserId { get; set; }
		string ItemId { get; }
		DateTime StartTime { get; }
		DateTime EndTime { get; }
		IFees AddSecondChanceItem();
	}

	public interface IVerifyAddSecondChanceItemCall : IAddSecondChanceItemCall
	{
		IFees VerifyAddSecondChanceItem();
	}

	/// <summary>
	/// Offers an ended item (OriginalItemId) to one of its bidders, who did not win it.
	/// </summary>
	public class AddSecondChanceItemCall : APICall, IAddSecondChanceItemCall
	{
		/// <summary>
		/// Until a call has run, ItemId reads as "" and StartTime and EndTime read as
		/// SDKUtil.NULL_TIME.
		/// </summary>
		private bool mCopyEmailToSeller;
		private int mDuration;
		private string mOriginalItemId = "";
		private string mRecipientBidderUserId = "";
		private string mItemId = "";
		private DateTime mStartTime = SDKUtil.NULL_TIME;
		private DateTime mEndTime = SDKUtil.NULL_TIME;

		public AddSecondChanceItemCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "AddSecondChanceItem"; } }

		public bool CopyEmailToSeller { get { return mCopyEmailToSeller; } set { mCopyEmailToSeller = value; } }
		public int Duration { get { return mDuration; } set { mDuration = value; } }
		public string OriginalItemId { get { return mOriginalItemId; } set { mOriginalItemId = value; } }
		public string RecipientBidderUserId { get { return mRecipientBidderUserId; } set { mRecipientBidderUserId = value; } }
		public string ItemId { get { return mItemId; } }
		public DateTime StartTime { get { return mStartTime; } }
		public DateTime EndTime { get { return mEndTime; } }

		public IFees AddSecondChanceItem()
		{
			// All four fields are always sent, including unset defaults such as Duration 0 and
			// CopyEmailToSeller false.
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "OriginalItemId", mOriginalItemId);
				XmlUtil.AddChild(xml, request, "RecipientBidderUserId", mRecipientBidderUserId);
				XmlUtil.AddChild(xml, request, "Duration", mDuration);
				XmlUtil.AddChild(xml, request, "CopyEmailToSeller", mCopyEmailToSeller);
			});
			// The new listing's id and times are stored on this object and overwritten by each
			// call. The fees are returned but not kept.
			mItemId = XmlUtil.GetStringTrim(nav, "ItemId");
			mStartTime = XmlUtil.GetDateTime(nav, "StartTime");
			mEndTime = XmlUtil.GetDateTime(nav, "EndTime");
			// Only the first Fees element is parsed, and MoveNext's result is not checked.
			XPathNodeIterator fees = nav.Select("Fees");
			fees.MoveNext();
			return Fees.ParseXml(fees.Current);
		}
	}

	public class VerifyAddSecondChanceItemCall : AddSecondChanceItemCall, IVerifyAddSecondChanceItemCall
	{
		public VerifyAddSecondChanceItemCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "VerifyAddSecondChanceItem"; } }

		/// <summary>
		/// Reuses AddSecondChanceItem unchanged, so the request body and the fields it overwrites
		/// are the same; only the overridden CallName differs.
		/// </summary>
		public IFees VerifyAddSecondChanceItem()
		{
			return AddSecondChanceItem();
		}
	}

	public class GetItemCall : APICall
	{
		private string mItemId = "";

		public GetItemCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetItem"; } }

		public string ItemId { get { return mItemId; } set { mItemId = value; } }

		public IItem GetItem()
		{
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "ItemId", mItemId);
			});
			// Only the first Item element of the answer is parsed.
			XPathNodeIterator item = nav.Select("Item");
			item.MoveNext();
			return Item.ParseXml(item.Current);
		}
	}

	/// <summary>
	/// The seller's items whose end time lies between EndTimeFrom and EndTimeTo, a page at a time.
	/// </summary>
	public class GetSellerListCall : APICall
	{
		/// <summary>
		/// Unless set, both bounds stay at DateTime.MinValue and are sent as that value.
		/// </summary>
		private DateTime mEndTimeFrom;
		private DateTime mEndTimeTo;
		private string mUserId = "";
		/// <summary>
		/// Defaults to the first page, with 200 items per page.
		/// </summary>
		private int mItemsPerPage = 200;
		private int mPageNumber = 1;

		public GetSellerListCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetSellerList"; } }

		public DateTime EndTimeFrom { get { return mEndTimeFrom; } set { mEndTimeFrom = value; } }
		public DateTime EndTimeTo { get { return mEndTimeTo; } set { mEndTimeTo = value; } }
		public string UserId { get { return mUserId; } set { mUserId = value; } }
		public int ItemsPerPage { get { return mItemsPerPage; } set { mItemsPerPage = value; } }
		public int PageNumber { get { return mPageNumber; } set { mPageNumber = value; } }

		/// <summary>
		/// The call never changes PageNumber. To read every page, the caller sets PageNumber to 1,
		/// 2 and so on up to the totalPages returned, calling once for each. For example,
		/// totalPages 3 takes three calls.
		/// </summary>
		public IItemCollection GetSellerList(out int totalPages)
		{
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "UserId", mUserId);
				XmlUtil.AddChild(xml, request, "EndTimeFrom", mEndTimeFrom);
				XmlUtil.AddChild(xml, request, "EndTimeTo", mEndTimeTo);
				XmlUtil.AddChild(xml, request, "ItemsPerPage", mItemsPerPage);
				XmlUtil.AddChild(xml, request, "PageNumber", mPageNumber);
			});
			ItemCollection items = new ItemCollection();
			// The items of this page are added in the order the answer lists them.
			ParseAll<IItem>(nav, "Items/Item", items, Item.ParseXml);
			totalPages = XmlUtil.GetInteger(nav, "TotalNumberOfPages");
			return items;
		}
	}

	/// <summary>
	/// What changed on the seller's items between ModTimeFrom and ModTimeTo; with NewItemFilter,
	/// items listed in that time are left out.
	/// </summary>
	public class GetSellerEventsCall : APICall
	{
		private DateTime mModTimeFrom;
		private DateTime mModTimeTo;
		private string mUserId = "";
		private bool mNewItemFilter;

		public GetSellerEventsCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetSellerEvents"; } }

		public DateTime ModTimeFrom { get { return mModTimeFrom; } set { mModTimeFrom = value; } }
		public DateTime ModTimeTo { get { return mModTimeTo; } set { mModTimeTo = value; } }
		public string UserId { get { return mUserId; } set { mUserId = value; } }
		public bool NewItemFilter { get { return mNewItemFilter; } set { mNewItemFilter = value; } }

		/// <summary>
		/// Each Items/Item element of the answer becomes one SellerEvent. The four request fields
		/// are sent whether or not they were set.
		/// </summary>
		public ISellerEventCollection GetSellerEvents()
		{
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "UserId", mUserId);
				XmlUtil.AddChild(xml, request, "ModTimeFrom", mModTimeFrom);
				XmlUtil.AddChild(xml, request, "ModTimeTo", mModTimeTo);
				XmlUtil.AddChild(xml, request, "NewItemFilter", mNewItemFilter);
			});
			SellerEventCollection events = new SellerEventCollection();
			ParseAll<ISellerEvent>(nav, "Items/Item", events, SellerEvent.ParseXml);
			return events;
		}
	}

	public interface IGetItemShippingCall : IAPICall
	{
		string ItemId { get; set; }
		int QuantitySold { get; set; }
		string ShipToZipcode { get; set; }
		IShippingRate GetItemShipping();
	}

	/// <summary>
	/// What shipping QuantitySold units of an item to a zip code costs.
	/// </summary>
	public class GetItemShippingCall : APICall, IGetItemShippingCall
	{
		private string mItemId = "";
		/// <summary>
		/// One unit unless set, so a fresh call prices shipping for a single item.
		/// </summary>
		private int mQuantitySold = 1;
		private string mShipToZipcode = "";

		public GetItemShippingCall() {}

		public GetItemShippingCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetItemShipping"; } }

		public string ItemId { get { return mItemId; } set { mItemId = value; } }
		public int QuantitySold { get { return mQuantitySold; } set { mQuantitySold = value; } }
		public string ShipToZipcode { get { return mShipToZipcode; } set { mShipToZipcode = value; } }

		public IShippingRate GetItemShipping()
		{
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "ItemId", mItemId);
				XmlUtil.AddChild(xml, request, "QuantitySold", mQuantitySold);
				XmlUtil.AddChild(xml, request, "ShipToZipcode", mShipToZipcode);
			});
			// Both fees are read from the ShippingRate element as decimals, and the ShippingRate
			// returned is built fresh on each call.
			return new ShippingRate(XmlUtil.GetDecimal(nav, "ShippingRate/ShippingFee"),
				XmlUtil.GetDecimal(nav, "ShippingRate/InsuranceFee"));
		}
	}
}
