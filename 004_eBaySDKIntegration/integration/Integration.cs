// Part of the eBay SDK that 004 is a piece of (missing from the first commit): the integration
// layer's interfaces and the local data that goes with the model's objects, written from what
// EBaySynchronizerImpl and the VB program use of them.
using System;
using System.Collections;
using System.Drawing;
using System.Xml;

using eBay.SDK.API;
using eBay.SDK.Model;
using eBay.SDK.Model.Item;
using eBay.SDK.Model.User;
using eBay.SDK.Model.Sale;
using eBay.SDK.Model.Feedback;
using eBay.SDK.Model.Catalog;

namespace eBay.SDK.Integration
{
	/// <summary>
	/// The jobs that keep the local store and eBay in step, for one user of one environment.
	/// </summary>
	public interface IEBaySynchronizer
	{
		event FilterXmlHandler OnPostRequestXml;
		event FilterXmlHandler OnReceiveResponseXml;
		StringCollection HookApiCallList { get; set; }
		int TimeoutSyncCategories { get; set; }
		int TimeoutListItems { get; set; }
		int TimeoutRelistItems { get; set; }
		int TimeoutUpdatePrices { get; set; }
		int TimeoutUpdateSales { get; set; }
		int TimeoutImportItems { get; set; }
		int TimeoutGetFeedbacks { get; set; }
		int TimeoutLeaveFeedbacks { get; set; }

		bool SynchronizeCategories(SiteIdEnum siteId, bool forceUpdate);
		bool SynchronizeAttributes(SiteIdEnum siteId, bool forceUpdate);
		void UpdateFinanceOffersFromEBay(SiteIdEnum siteId);
		void SynchronizeClock();
		void ListItemsToEBay();
		void RelistItemsToEBay();
		void UpdatePricesFromEBay();
		void UpdateSalesFromEBay();
		void GetFeedbacksFromEBay(SiteIdEnum siteId);
		void UpdateOrdersFromEBay();
		void LeaveFeedbacksToEBay();
		void ImportItemsFromEBay();
		void UpdateUserDetailsFromEBay();
		int ImportItemsAttributesFromEBay(SiteIdEnum siteId);
		int RefreshItemsFromEBay(IIntCollection itemIds);
		void GetShippingRateOfSale(int appSaleId);
		int AddOrdersToEBay();
		IProductSellingPageCollection GetProductSellingPagesFromEBay(IProductCollection prods);
		void CalculateListingFees(IItem item);
		void Import_AuctionEndOfAuction(INotification nt);
		void Import_CheckoutBuyerRequestsTotal(INotification nt);
		void Import_AuctionCheckoutComplete(INotification nt);
		void Import_FixedPriceEndOfTransaction(INotification nt);
		void Import_FixedPriceTransaction(INotification nt);
		void Import_FeedbackForSeller(INotification nt);
	}

	/// <summary>
	/// One user of one environment at work: the API session made from their credentials, the
	/// synchronizer and where its status goes.
	/// </summary>
	public interface IEBaySession
	{
		IEnvironment Environment { get; }
		IAppUser AppUser { get; }
		IApiSession ApiCallSession { get; }
		IStatusPublisher StatusPublisher { get; }
		IEBaySynchronizer EBaySynchronizer { get; }
	}

	/// <summary>
	/// An environment: the eBay API application's keys, the API's address and the local data
	/// kept for them (categories, attributes, users).
	/// </summary>
	public interface IEnvironment
	{
		int AppEnvId { get; }
		string Application { get; set; }
		string Developer { get; set; }
		string Certificate { get; set; }
		string ApiServerUrl { get; set; }
		IUserManager UserManager { get; }
		IDataStore DataStore { get; }
		IProductSellingPagesManager ProductSellingPagesManager { get; }
		void SaveCategories(SiteIdEnum siteId, ICategoryCollection categories);
		ICategory LoadCategory(SiteIdEnum siteId, int categoryId);
		ICategoryCollection LoadAllCategories(SiteIdEnum siteId);
		void SaveAttributesXSL(SiteIdEnum siteId, string xslText);
		void SaveAttributesCS(SiteIdEnum siteId, ICharacteristicSetCollection attributeSets);
	}

	public interface IDataStore
	{
		/// <summary>
		/// The environment of the id, null when there is none.
		/// </summary>
		IEnvironment LoadEnvironment(int poolId);
		IEBaySession GetEBaySession(IAppUser user);
	}

	/// <summary>
	/// Settings by key, each kept for an environment, a user and a site; -1 (SiteIdEnum.Unknown
	/// for the site) stands for "any".
	/// </summary>
	public interface IAppSettings
	{
		bool GetString(string key, out string value, int envId, int userId, SiteIdEnum siteId);
		bool GetInt(string key, ref int value, int envId, int userId, SiteIdEnum siteId);
		void SetString(string key, string value, int envId, int userId, SiteIdEnum siteId);
	}

	/// <summary>
	/// A user of the program with their eBay user id and token.
	/// </summary>
	public interface IAppUser
	{
		int AppUserId { get; }
		int AppEnvId { get; set; }
		string EBayUserId { get; set; }
		string Token { get; set; }
		string Email { get; set; }
		IUser EBayUser { get; set; }
		IStringCollection StoreCategories { get; set; }
	}

	public interface IAppUserCollection : ICollection
	{
		IAppUser this[int index] { get; set; }
		int Add(IAppUser value);
	}

	public interface IUserManager
	{
		IAppUser LoadUser(int appUserId);
		IAppUserCollection LoadUsers();
		void SaveUser(IAppUser user);
	}

	public interface IOrdersManager
	{
		IOrder LoadOrderByEBayId(string orderId, bool loadSales);
		IOrderCollection LoadOrdersByStatus(OrderStatusEnum status, bool loadSales);
		void SaveOrder(IOrder order);
	}

	public interface IProductSellingPagesManager
	{
		IProductSellingPage LoadProductSellingPageByProductId(string productId);
		void SaveProductSellingPage(IProductSellingPage page);
	}

	public delegate void StatusEventHandler(string message, int action);

	/// <summary>
	/// Receives the status lines of a session (Notify); StatusChanged hands them on.
	/// </summary>
	public class StatusListener
	{
		public event StatusEventHandler StatusChanged;

		public virtual void Notify(string message, int action)
		{
			if (StatusChanged != null)
			{
				StatusChanged(message, action);
			}
		}
	}

	public interface IStatusPublisher
	{
		void AddListener(StatusListener listener);
		void RemoveListener(StatusListener listener);
		/// <summary>
		/// Tells every listener; percent is -1 when not known.
		/// </summary>
		void UpdateStatus(string message, int percent);
	}

	public class StatusPublisher : IStatusPublisher
	{
		private ArrayList mListeners = new ArrayList();

		public void AddListener(StatusListener listener)
		{
			if (listener != null && !mListeners.Contains(listener))
			{
				mListeners.Add(listener);
			}
		}

		public void RemoveListener(StatusListener listener)
		{
			mListeners.Remove(listener);
		}

		public void UpdateStatus(string message, int percent)
		{
			foreach (StatusListener listener in mListeners.ToArray())
			{
				listener.Notify(message, percent);
			}
		}
	}

	/// <summary>
	/// Where an item stands in the local store.
	/// </summary>
	public enum AppStatusEnum
	{
		PendingAdd = 1,
		Active = 2,
		Sold = 3,
		Unsold = 4,
		PendingRelist = 5
	}

	public interface ILoadItemOptions
	{
		bool LoadAttributes { get; }
	}

	public class LoadItemOptions : ILoadItemOptions
	{
		private bool mLoadAttributes;

		public LoadItemOptions() {}

		public LoadItemOptions(bool loadAttributes)
		{
			mLoadAttributes = loadAttributes;
		}

		/// <summary>
		/// Whether items are loaded with their attributes.
		/// </summary>
		public bool LoadAttributes { get { return mLoadAttributes; } }
	}

	public interface IItemAppData
	{
		int AppItemId { get; set; }
		int AppUserId { get; set; }
		string AppSku { get; set; }
		string AppNotes { get; set; }
		AppStatusEnum AppStatus { get; set; }
		string AppError { get; set; }
		string HighBidderUserId { get; set; }
		bool CopyEmailToSeller { get; set; }
		IItemAppData Clone();
	}

	[Serializable]
	public class ItemAppData : IItemAppData
	{
		private int mAppItemId;
		private int mAppUserId;
		private string mAppSku = "";
		private string mAppNotes = "";
		private AppStatusEnum mAppStatus = AppStatusEnum.PendingAdd;
		private string mAppError = "";
		private string mHighBidderUserId = "";
		private bool mCopyEmailToSeller;
		private int mAppCheckoutDetailsId;
		private DateTime mAppModDate = SDKUtil.NULL_TIME;

		public int AppItemId { get { return mAppItemId; } set { mAppItemId = value; } }
		public int AppUserId { get { return mAppUserId; } set { mAppUserId = value; } }
		public string AppSku { get { return mAppSku; } set { mAppSku = value; } }
		public string AppNotes { get { return mAppNotes; } set { mAppNotes = value; } }
		public AppStatusEnum AppStatus { get { return mAppStatus; } set { mAppStatus = value; } }
		public string AppError { get { return mAppError; } set { mAppError = value; } }
		public string HighBidderUserId { get { return mHighBidderUserId; } set { mHighBidderUserId = value; } }
		public bool CopyEmailToSeller { get { return mCopyEmailToSeller; } set { mCopyEmailToSeller = value; } }
		public int AppCheckoutDetailsId { get { return mAppCheckoutDetailsId; } set { mAppCheckoutDetailsId = value; } }
		public DateTime AppModDate { get { return mAppModDate; } set { mAppModDate = value; } }

		public IItemAppData Clone()
		{
			return (IItemAppData)MemberwiseClone();
		}
	}

	public interface ISaleAppData
	{
		int AppSaleId { get; set; }
		int AppItemId { get; set; }
		ItemTypes AppItemType { get; set; }
		int AppBuyerId { get; set; }
		int AppCheckoutDetailsId { get; set; }
		CurrencyEnum AppCurrencyId { get; set; }
		SiteIdEnum AppSiteId { get; set; }
		DateTime SaleDate { get; set; }
		string Title { get; set; }
	}

	[Serializable]
	public class SaleAppData : ISaleAppData
	{
		private int mAppSaleId;
		private int mAppItemId;
		private ItemTypes mAppItemType;
		private int mAppBuyerId;
		private int mAppCheckoutDetailsId;
		private CurrencyEnum mAppCurrencyId;
		private SiteIdEnum mAppSiteId;
		private DateTime mSaleDate = SDKUtil.NULL_TIME;
		private string mTitle = "";

		public int AppSaleId { get { return mAppSaleId; } set { mAppSaleId = value; } }
		public int AppItemId { get { return mAppItemId; } set { mAppItemId = value; } }
		public ItemTypes AppItemType { get { return mAppItemType; } set { mAppItemType = value; } }
		public int AppBuyerId { get { return mAppBuyerId; } set { mAppBuyerId = value; } }
		public int AppCheckoutDetailsId { get { return mAppCheckoutDetailsId; } set { mAppCheckoutDetailsId = value; } }
		public CurrencyEnum AppCurrencyId { get { return mAppCurrencyId; } set { mAppCurrencyId = value; } }
		public SiteIdEnum AppSiteId { get { return mAppSiteId; } set { mAppSiteId = value; } }
		public DateTime SaleDate { get { return mSaleDate; } set { mSaleDate = value; } }
		public string Title { get { return mTitle; } set { mTitle = value; } }
	}

	public interface IFeedbackAppData
	{
		int AppFeedbackId { get; set; }
		int AppSaleId { get; set; }
		int AppUserId { get; set; }
	}

	[Serializable]
	public class FeedbackAppData : IFeedbackAppData
	{
		private int mAppFeedbackId;
		private int mAppSaleId;
		private int mAppUserId;

		public int AppFeedbackId { get { return mAppFeedbackId; } set { mAppFeedbackId = value; } }
		public int AppSaleId { get { return mAppSaleId; } set { mAppSaleId = value; } }
		public int AppUserId { get { return mAppUserId; } set { mAppUserId = value; } }
	}

	public interface IOrderAppData
	{
		int AppOrderId { get; set; }
		int AppBuyerId { get; set; }
		string BuyerUserId { get; set; }
		string AppError { get; set; }
	}

	[Serializable]
	public class OrderAppData : IOrderAppData
	{
		private int mAppOrderId;
		private int mAppBuyerId;
		private string mBuyerUserId = "";
		private string mAppError = "";

		public int AppOrderId { get { return mAppOrderId; } set { mAppOrderId = value; } }
		public int AppBuyerId { get { return mAppBuyerId; } set { mAppBuyerId = value; } }
		public string BuyerUserId { get { return mBuyerUserId; } set { mBuyerUserId = value; } }
		public string AppError { get { return mAppError; } set { mAppError = value; } }
	}

	public interface IBuyerAppData
	{
		int AppBuyerId { get; set; }
		IAddress ShippingAddress { get; set; }
	}

	[Serializable]
	public class BuyerAppData : IBuyerAppData
	{
		private int mAppBuyerId;
		private IAddress mShippingAddress;

		public int AppBuyerId { get { return mAppBuyerId; } set { mAppBuyerId = value; } }
		public IAddress ShippingAddress { get { return mShippingAddress; } set { mShippingAddress = value; } }
	}

	/// <summary>
	/// A picture of an item, kept in the local store.
	/// </summary>
	public interface IItemImage
	{
		int AppImageId { get; }
		int AppItemId { get; }
		byte[] ImageData { get; }
	}

	public class ItemImage : IItemImage
	{
		private int mAppImageId;
		private int mAppItemId;
		private byte[] mImageData;

		public ItemImage(int appImageId, int appItemId, byte[] imageData)
		{
			mAppImageId = appImageId;
			mAppItemId = appItemId;
			mImageData = imageData;
		}

		public int AppImageId { get { return mAppImageId; } }
		public int AppItemId { get { return mAppItemId; } }
		public byte[] ImageData { get { return mImageData; } }
	}

	public interface IItemImageCollection : ICollection
	{
		IItemImage this[int index] { get; set; }
		int Add(IItemImage value);
	}

	public class ItemImageCollection : SdkCollection<IItemImage>, IItemImageCollection {}

	public interface IImageManager
	{
		IItemImageCollection LoadItemImages(int appItemId);
		int GetCount(int appItemId);
	}

	public interface IImageUtil
	{
		string GetTempImagePath(IItem item, int index, string prefix);
		Image ExtractFromItemImage(IItemImage image);
	}

	/// <summary>
	/// Item pictures as files: a temporary path for each, and the picture of stored data.
	/// </summary>
	public class ImageUtil : IImageUtil
	{
		/// <summary>
		/// prefix_appItemId_index.jpg in the temporary folder.
		/// </summary>
		public string GetTempImagePath(IItem item, int index, string prefix)
		{
			int appItemId = item.AppData == null ? 0 : ((IItemAppData)item.AppData).AppItemId;
			return System.IO.Path.Combine(System.IO.Path.GetTempPath(), string.Format("{0}_{1}_{2}.jpg", prefix, appItemId, index));
		}

		public Image ExtractFromItemImage(IItemImage image)
		{
			return Image.FromStream(new System.IO.MemoryStream(image.ImageData));
		}
	}

	/// <summary>
	/// Gives the current version of the data under dataKey for a site, asking eBay.
	/// </summary>
	public delegate int GetDataVersion(string dataKey, SiteIdEnum siteId);

	/// <summary>
	/// A platform notification that cannot be taken in.
	/// </summary>
	[Serializable]
	public class PlatformNotificationException : SdkException
	{
		public PlatformNotificationException(string message) : base(message) {}
	}

	public interface IEmailTemplate {}

	public interface IEmailTemplateCollection : ICollection
	{
		IEmailTemplate this[int index] { get; set; }
		int Add(IEmailTemplate value);
		bool Contains(IEmailTemplate value);
		void Remove(IEmailTemplate value);
		int ItemCount();
		IEmailTemplate ItemAt(int index);
	}

	public class DateRangeImpl : IDateRange
	{
		private DateTime mFrom;
		private DateTime mTo;

		public DateRangeImpl(DateTime from, DateTime to)
		{
			mFrom = from;
			mTo = to;
		}

		public DateTime From { get { return mFrom; } }
		public DateTime To { get { return mTo; } }
	}

	/// <summary>
	/// Stand-in picture addresses, so that a fee estimate counts an item's pictures before they
	/// are uploaded.
	/// </summary>
	public static class NullPictureService
	{
		/// <summary>
		/// count addresses "nullpicture:N.jpg", separated by ";".
		/// </summary>
		public static string MakePictureUrls(int count)
		{
			string[] urls = new string[count];
			for (int i = 0; i < count; i++)
			{
				urls[i] = string.Format("nullpicture:{0}.jpg", i + 1);
			}
			return string.Join(";", urls);
		}
	}
}
