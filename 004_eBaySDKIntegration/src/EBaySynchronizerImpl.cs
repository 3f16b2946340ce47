/*
 * Keeps a local database of items, sales, buyers, feedback, orders, categories and finance offers
 * in step with eBay for one app user in one environment. Most operations build an SDK call object
 * on the shared API session and pass it through PreApiCall so any configured XML hooks attach.
 * They then run the call and write the results through DBKit SQL or the session's environment and
 * managers. The price, sales and feedback pulls each keep a "last update" mark in app settings and
 * start the next window one second after it. In the batch loops, a failing record is reported
 * through UpdateStatus and the loop moves on. ImportItemsFromEBay chains an item import, a sales
 * pull and an order pull, in that order.
 */
using System;
using System.Collections;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.XPath;
using System.Drawing;
using System.Drawing.Imaging;
using System.Data;
using System.Data.OleDb;
using System.Threading;

using eBay.SDK;
using eBay.SDK.API;
using eBay.SDK.Model;
using eBay.SDK.Model.Item;
using eBay.SDK.Model.User;
using eBay.SDK.Model.Sale;
using eBay.SDK.Model.Feedback;
using eBay.SDK.Model.Catalog;
using eBay.SDK.Model.Attributes;

namespace eBay.SDK.Integration
{
	/// <summary>
	/// Every method reads the user id, environment id, DBKit, settings, orders manager and API
	/// session from fields copied once from the EBaySession, so an instance stays bound to that one
	/// user and environment.
	/// </summary>
	internal class EBaySynchronizerImpl : IEBaySynchronizer
	{
		/// <summary>
		/// IsGoodEmail trims this value and compares it without regard to case, so " invalid
		/// request " is rejected just like an empty address.
		/// </summary>
		const string INVALID_REQUEST = "Invalid Request";

		/// <summary>
		/// These marks are written with DateTime.ToString() and read back with DateTime.Parse, so
		/// reading and writing must use the same culture for the round trip to work.
		/// </summary>
		const string LastFeedbackTime = "Last Feedback Time";
		const string LastSalesUpdate = "Last Sales Update";
		const string LastPriceUpdate = "Last Prices Update";
		const string LastOrdersUpdate = "Last Orders Update";
		/// <summary>
		/// The constructor reads these two settings once. A value that does not parse as Int32
		/// leaves the matching default in mMinExprPassTime or mGSTEBufferTime.
		/// </summary>
		const string SafeExpPassTime = "Expiration Buffer Time";
		const string GSTBufferTime = "GST/GSE Buffer Time";
		/// <summary>
		/// This setting is read environment-wide (user -1). Only the exact string "1" turns on
		/// NewItemFilter for GetSellerEvents.
		/// </summary>
		const string UpdateEventNoNewItem = "UpdateEvent_NoNewItem";
		/// <summary>
		/// The value has the form "detailLevel,itemsPerPage", e.g. "14,200", and
		/// ImportItemsFromEBay splits it on the comma.
		/// </summary>
		const string GetSellerListConfig = "GetSellerListConfig";
		
		/// <summary>
		/// These are per-site version marks stored as "version;time" and checked by
		/// CheckNeedForUpdate.
		/// </summary>
		const string Key_Categories = "Categories";
		const string Key_Category2CS = "Category2CS";
		const string Key_AttributesCS = "AttributesCS";

		// import items of current eBay ID, regardless of ENV
		const Double IMPORT_ITEMS_FROM_DAYS = -29.95;
		/// <summary>
		/// GetSellerList asks for items ending between 29.95 days ago and 365 days ahead. Keeping
		/// the back bound under 30 days lets the sales pull that follows, which is capped at 30
		/// days, cover the same range in one window.
		/// </summary>
		const Double IMPORT_ITEMS_TO_DAYS = 365;

		// import paid orders from last 30 to next day, regardless of ENV
		const Double IMPORT_ORDER_TO_DAYS = 29.99;
		
		// events received from last 3 days, regardless of ENV
		const Double GET_SELLER_EVENTS_FROM_DAYS = -2;		// relative to Time.Now
		/// <summary>
		/// When no mark is stored yet, the events and transactions windows start two days before
		/// their end.
		/// </summary>
		const Double GET_SELLER_TRANSACTIONS_FROM_DAYS = -2;	//
		
		// feedbacks received from last 30 days, regardless of ENV
		const Double GET_FEEDBACK_FROM_DAYS = -29.95;

		// events return list is ordered by ascending order of ENDTIME
		const Double GET_SELLER_EVENTS_TO_DAYS = 365;		// items will end in 365 days in the future

		// default timeout
		const int DEFAULT_API_TIMEOUT = 900000;

		/// <summary>
		/// LoadItemEventFields reads these columns by position, from index 0 (ItemType) to index 15
		/// (AppCheckoutDetailsId). Reordering or inserting a column means changing those reads as
		/// well.
		/// </summary>
		const string LOAD_ITEM_EVENT_FIELDS =
			@"SELECT ItemType, Title, SiteId, ItemCurrency, BidCount,
		        BuyItNowPrice, CurrentPrice, ReservePrice,
		        Quantity, QuantitySold, EndTime,
		        HighBidderUserId, AppStatus, AppModDate,
		        AppItemId, AppCheckoutDetailsId
		        FROM Items WHERE ItemId=? AND AppEnvId=?";


		/// <summary>
		/// FindItem reads AppItemId, AppSku and AppNotes by ordinals 0, 1 and 2.
		/// </summary>
		const string CHECK_FOR_ITEM =
			"SELECT AppItemId, AppSku, AppNotes FROM Items WHERE ItemId=? AND AppEnvId=?";

		/// <summary>
		/// The '?' parameters are positional. The arguments in SaveItemEventFields must follow this
		/// SET list and then the two WHERE values.
		/// </summary>
		const string UPDATE_ITEM_EVENT_FIELDS =
			@"UPDATE Items SET ItemType=?, Title=?, SiteId=?, ItemCurrency=?, BidCount=?, 
		          BuyItNowPrice=?, CurrentPrice=?, ReservePrice=?, 
		          Quantity=?, QuantitySold=?, EndTime=?, 
		          HighBidderUserId=?, AppStatus=?, AppModDate=? WHERE ItemId=? AND AppEnvId=?";

		/// <summary>
		/// Buyers are keyed by eBay user id, environment, app user and AppUserType. Every use of
		/// this query and the two below passes 0 for AppUserType.
		/// </summary>
		const string CHECK_FOR_BUYER = 
			"SELECT eBayUserAppId FROM Users WHERE UserId=? AND AppEnvId=? AND AppUserId=? AND AppUserType=?";

		/// <summary>
		/// This INSERT uses the same parameter order as the UPDATE below, so SaveBuyerEventFields
		/// passes identical argument lists to both.
		/// </summary>
		const string INSERT_BUYER_EMAIL_AND_FEEDBACK =
			@"INSERT INTO Users (Email, FeedbackScore, UserId, AppEnvId, AppUserId, AppUserType)
            VALUES (?, ?, ?, ?, ?, ?)";

		const string UPDATE_BUYER_EMAIL_AND_FEEDBACK =
			"UPDATE Users SET Email=?, FeedbackScore=? WHERE UserId=? AND AppEnvId=? AND AppUserId=? AND AppUserType=?";

		/// <summary>
		/// The query returns only pending rows (AppPending=1) for this user and environment. Each
		/// row is joined to its sale on ItemId and AppSaleId so the buyer to rate comes with it. A
		/// pending feedback with no matching sale row is not returned.
		/// </summary>
		const string LOAD_PENDING_FEEDBACKS =
			@"SELECT CommentText, CommentType, CommentingUserId, FeedbackRole, 
      Followup, Feedbacks.ItemId, Response, TimeOfComment, Feedbacks.TransactionId, 
      Feedbacks.AppSaleId, AppPending, Feedbacks.AppError, Feedbacks.AppUserId, Feedbacks.AppEnvId,
      AppFeedbackId, Sales.BuyerUserId, Sales.TransactionId AS SaleTransactionId
			FROM Feedbacks, Sales
			WHERE AppPending=1 AND Feedbacks.AppUserId=? AND Feedbacks.AppEnvId=?
			  AND Feedbacks.ItemId=Sales.ItemId AND Feedbacks.AppSaleId=Sales.AppSaleId";

		/// <summary>
		/// Null, empty and the "Invalid Request" marker all count as missing. Callers use this to
		/// avoid overwriting a known address with a useless one.
		/// </summary>
		static bool IsGoodEmail(string email)
		{
			// returns true if email is NOT NULL and NOT LENGTH=0 and NOT "INVALID REQUEST"
			return email!=null && email.Length>0 && email.Trim().ToUpper()!=INVALID_REQUEST.ToUpper();
		}

		#region members
		/* members */

		EBaySession
			/// <summary>
			/// The session associated with this EBaySynchronizer instance. This session
			/// contains the parameters to be passed to the Call*() instances used in this object.
			/// </summary>
			mEBS=null;

		IOrdersManager
			/// <summary>
			/// orders manager of the session object
			/// </summary>
			mOrdersManager=null;

		/// <summary>
		/// DBKit runs every direct SQL statement here. It is taken from the environment's DbHelper,
		/// so the session's environment must be an EnvironmentImpl or the cast in the constructor
		/// throws.
		/// </summary>
		DBKit
			mDBKit=null;

		/// <summary>
		/// The settings store is backed by the same DBKit. Entries are keyed by name, environment,
		/// user (-1 for environment-wide) and site.
		/// </summary>
		IAppSettings
			mAppSettings=null;

		int

			/// <summary>
			/// The application environment id.
			/// </summary>
			mAppEnvId;

		int
			mAppUserId;

		/// <summary>
		/// This supplies the eBay user id used in status lines, feedback queries and the
		/// user-details call.
		/// </summary>
		IAppUser
			mAppUser=null;

		eBay.SDK.API.IApiSession
			/// <summary>
			/// The API session object associated with this object.
			/// </summary>
			mgr;

		/// <summary>
		/// The image helper turns stored item images into temporary JPEG files for upload with a
		/// listing.
		/// </summary>
		IImageUtil
			mImgHelper=new ImageUtil();

		/// <summary>
		/// UpdateSalesFrom looks for this error code in the call's error chain. When it is present,
		/// the sales mark is not advanced, so the same window is asked for again on the next run.
		/// </summary>
		static int API_DATA_SOURCE_DOWN = 16100;

		/// <summary>
		/// By default, an Active item becomes Unsold only 120 minutes after its EndTime, and the
		/// event and transaction windows end 5 seconds before now. Settings read in the constructor
		/// can override both values.
		/// </summary>
		int
			mMinExprPassTime = 120,	// in minutes
			mGSTEBufferTime = 5;		// in seconds

		#endregion

        #region Events and Properties

        /// <summary>
        /// Hook for "PostRequestXml" event
        /// </summary>
        public event FilterXmlHandler OnPostRequestXml;

        /// <summary>
        /// Hook for "ReceiveResponseXml" event
        /// </summary>
        public event FilterXmlHandler OnReceiveResponseXml;

        /// <summary>
        /// This relays an attached call's request-XML event to this object's own subscribers. With
        /// no subscribers, the event is dropped.
        /// </summary>
        private void HandlePostRequestXml(object source, FilterXmlEventArgs e)
        {
            if (OnPostRequestXml != null)
            {
                OnPostRequestXml(source, e);
            }
        }

        /// <summary>
        /// This relays the response-XML event the same way as the request relay above.
        /// </summary>
        private void HandleReceiveResponseXml(object source, FilterXmlEventArgs e)
        {
            if (OnReceiveResponseXml != null)
            {
                OnReceiveResponseXml(source, e);
            }
        }
        
        /// <summary>
        /// Entries are compared with the call object's runtime class name. Setting the list to null
        /// turns all hooks off.
        /// </summary>
        StringCollection mHookApiCallList = null;

        /// <summary>
        /// Specifies a list of API names that an OnPostRequestXml and OnReceiveResponseXml hook is attached to.
        /// </summary>
        public StringCollection HookApiCallList
        {
            get { return mHookApiCallList; }
            set { mHookApiCallList = value; }
        }

        /// <summary>
        /// The match is exact and case-sensitive, checked with a linear scan over the list.
        /// </summary>
        private static bool IsInStringCollection(StringCollection apiList, string apiClassName)
        {
            foreach (string api in apiList)
            {
                if (api == apiClassName)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// This must run before the call executes, or the hooks miss its XML. With the
        /// constructor's default list, calls such as GetCategoriesCall and
        /// GetSellerTransactionsCall are not hooked because their type names are absent.
        /// </summary>
        private void PreApiCall(IAPICall apiCall)
        {
            if (mHookApiCallList != null && IsInStringCollection(mHookApiCallList, apiCall.GetType().Name))
            {
                apiCall.OnPostRequestXml += new FilterXmlHandler(HandlePostRequestXml);
                apiCall.OnReceiveResponseXml += new FilterXmlHandler(HandleReceiveResponseXml);
            }
        }
        #endregion

        #region Timeout Properties
        /// <summary>
        /// Each timeout defaults to DEFAULT_API_TIMEOUT, 900000 ms (15 minutes). This one is also
        /// applied to the category, Category2CS and attribute version lookups, and to the attribute
        /// CS and XSL downloads.
        /// </summary>
        int mTimeoutSyncCategories = DEFAULT_API_TIMEOUT;
        /// <summary>
        /// Specifies the timeout in milliseconds for API call SynchronizeCategories, default is DEFAULT_API_TIMEOUT.
        /// </summary>
        public int TimeoutSyncCategories
        {
            set { mTimeoutSyncCategories = value; }
            get { return mTimeoutSyncCategories; }
        }
        int mTimeoutListItems = DEFAULT_API_TIMEOUT;
        /// <summary>
        /// Specifies the timeout in milliseconds for API call ListItemsToEBay, default is DEFAULT_API_TIMEOUT.
        /// </summary>
        public int TimeoutListItems
        {
            set { mTimeoutListItems = value; }
            get { return mTimeoutListItems; }
        }
        int mTimeoutRelistItems = DEFAULT_API_TIMEOUT;
        /// <summary>
        /// Specifies the timeout in milliseconds for API call RelistItemsToEBay, default is DEFAULT_API_TIMEOUT.
        /// </summary>
        public int TimeoutRelistItems
        {
            set { mTimeoutRelistItems = value; }
            get { return mTimeoutRelistItems; }
        }
        int mTimeoutUpdatePrices = DEFAULT_API_TIMEOUT;
        /// <summary>
        /// Specifies the timeout in milliseconds for API call UpdatePricesFromEBay, default is DEFAULT_API_TIMEOUT.
        /// </summary>
        public int TimeoutUpdatePrices
        {
            set { mTimeoutUpdatePrices = value; }
            get { return mTimeoutUpdatePrices; }
        }
        int mTimeoutUpdateSales = DEFAULT_API_TIMEOUT;
        /// <summary>
        /// Specifies the timeout in milliseconds for API call UpdateSalesFromEBay, default is DEFAULT_API_TIMEOUT.
        /// </summary>
        public int TimeoutUpdateSales
        {
            set { mTimeoutUpdateSales = value; }
            get { return mTimeoutUpdateSales; }
        }
        int mTimeoutImportItems = DEFAULT_API_TIMEOUT;
        /// <summary>
        /// Specifies the timeout in milliseconds for API call ImportItemsFromEBay, default is DEFAULT_API_TIMEOUT.
        /// </summary>
        public int TimeoutImportItems
        {
            set { mTimeoutImportItems = value; }
            get { return mTimeoutImportItems; }
        }
        int mTimeoutGetFeedbacks = DEFAULT_API_TIMEOUT;
        /// <summary>
        /// Specifies the timeout in milliseconds for API call GetFeedbacksFromEBay, default is DEFAULT_API_TIMEOUT.
        /// </summary>
        public int TimeoutGetFeedbacks
        {
            set { mTimeoutGetFeedbacks = value; }
            get { return mTimeoutGetFeedbacks; }
        }
        int mTimeoutLeaveFeedbacks = DEFAULT_API_TIMEOUT;
        /// <summary>
        /// Specifies the timeout in milliseconds for API call LeaveFeedbacksToEBay, default is DEFAULT_API_TIMEOUT.
        /// </summary>
        public int TimeoutLeaveFeedbacks
        {
            set { mTimeoutLeaveFeedbacks = value; }
            get { return mTimeoutLeaveFeedbacks; }
        }
        #endregion


        #region Construction / Destruction
        /// <summary>
        /// Primary constructor for this object.
        /// </summary>
        /// <param name="session">The session object from which this instance was created.</param>
		public EBaySynchronizerImpl(EBaySession session)
		{
			// The constructor copies the session's parts into fields. AppSettingsImpl has to exist
			// before the two overrides below can be read.
			mEBS = session;

			mOrdersManager = session.OrdersManager;
			mAppUserId = session.AppUser.AppUserId;
			mAppUser = session.AppUser;
			mDBKit = ((EnvironmentImpl)session.Environment).DbHelper;
			mAppSettings = new AppSettingsImpl(mDBKit);

			mAppEnvId = mEBS.Environment.AppEnvId;
			mgr = mEBS.ApiCallSession;

			string val;
			// The setting is environment-wide (user -1, unknown site). A non-numeric value is
			// swallowed and the 120-minute default stays.
			if ( mAppSettings.GetString(SafeExpPassTime, out val, mAppEnvId, -1, SiteIdEnum.Unknown) )
			{
				try{
					mMinExprPassTime=Int32.Parse(val);
				}
				catch(Exception){};
			}

			if ( mAppSettings.GetString(GSTBufferTime, out val, mAppEnvId, -1, SiteIdEnum.Unknown) )
			{
				try{
					mGSTEBufferTime=Int32.Parse(val);
				}
				catch(Exception){};
			}

            // init HookApiCallList
            mHookApiCallList = new StringCollection();
            // These type names switch on XML hooks for the listing, second chance, seller list,
            // events, orders, feedback, item, user and finance offer calls. The HookApiCallList
            // setter can replace the whole list later.
            mHookApiCallList.Add("AddItemCall");
            mHookApiCallList.Add("VerifyAddItemCall");
            mHookApiCallList.Add("RelistItemCall");

            mHookApiCallList.Add("AddSecondChanceItemCall");
            mHookApiCallList.Add("VerifyAddSecondChanceItemCall");
            
            mHookApiCallList.Add("GetSellerListCall");
            
            mHookApiCallList.Add("GetSellerEventsCall");
            mHookApiCallList.Add("GetOrdersCall");
            mHookApiCallList.Add("GetFeedbackCall");
            
            mHookApiCallList.Add("LeaveFeedbackCall");
            
            mHookApiCallList.Add("GetItemCall");
            mHookApiCallList.Add("GetUserCall");

            mHookApiCallList.Add("GetFinanceOffersCall");
		}


		/// <summary>
		/// This method forwards a message to the status publisher of the session and
		/// writes it to the API session log, if any.
		/// </summary>
		/// <param name="message">The message to forward to all registered call back event subscribers of UpdateStatus.</param>
		/// <param name="percent">Indicates the percent complete for the operation being monitored by this function, -1 indicates not used or not available</param>
		void UpdateStatus(string message, int percent)
		{
			// Each line is prefixed with the eBay user id, a [T] tag and the local time as
			// day-month hour:minute:second. This lets output from several users be told apart in
			// one log.
			string info = string.Format("[{0}][T][{1}] {2}", mAppUser.EBayUserId, DateTime.Now.ToString("dd-MM HH:mm:ss"), message);
			if ( mEBS.StatusPublisher != null )
			{
				mEBS.StatusPublisher.UpdateStatus(info, percent);
			}

			// The publisher and the log are both optional. Either may be null, and the message
			// still reaches the other one.
			if ( mgr.Log != null )
			{
				mEBS.ApiCallSession.Log.Write(info);
			}
		}
		#endregion

		#region Update Categories/Attributes
        /// <summary>
        /// A category counts as attribute-enabled only if it is found in cats and has a
        /// characteristic set with a nonzero CSId. An unknown category id gives false.
        /// </summary>
        static bool IsCategoryAttributeEnabled(ICategoryCollection cats, int categoryId)
        {
            bool enabled = false;

            ICategory cat = FindCategory(cats, categoryId);
            if (cat != null)
            {
                enabled = cat.CS != null && cat.CS.CSId != 0;
            }

            return enabled;
        }

		/// <summary>
		/// This returns true when no mark is stored for the key and site. Otherwise it splits
		/// "version;time" and asks eBay only if the last check is over a day old or forceUpdate is
		/// set. Example: stored "40;..." checked 30 hours ago, with eBay now reporting 41, gives
		/// true. The same mark checked 2 hours ago without force gives false without any call. A
		/// matching version does not rewrite the mark, so later calls keep querying until a sync
		/// stores a new time.
		/// </summary>
		private bool CheckNeedForUpdate(
			string dataKey,
			SiteIdEnum siteId,
			bool forceUpdate,
			GetDataVersion getVersion,
			out DateTime now)
		{
			bool needSync = false;
			now = DateTime.Now;

			string verStr;
			// read current settings
			if ( !mAppSettings.GetString(dataKey, out verStr, mAppEnvId, -1, siteId) )
			{
				needSync = true;
			}
			else
			{
				// A malformed stored value makes int.Parse or DateTime.Parse throw, and that
				// exception reaches the caller.
				string[] tokens = verStr.Split(';');

				int knowVersion = int.Parse(tokens[0]);
				DateTime lastChecked = DateTime.Parse(tokens[1]);
				TimeSpan sinceLastCheck = now.Subtract(lastChecked);

				// check need to know if config version updated on eBay
				if ( sinceLastCheck.TotalDays > 1 || forceUpdate )
				{
					// The delegate gets the key and site. The four version methods below ignore
					// the key and use only the site.
					int actual = getVersion(dataKey, siteId);
					if ( actual != knowVersion )
					{
						needSync = true;
					}
				}
			}

            return needSync;
		}

        /// <summary>
        /// This fits the GetDataVersion delegate and returns eBay's current category version for
        /// the site.
        /// </summary>
        private int GetCategoryVersion(string dataKey, SiteIdEnum siteId)
        {
			GetCategoriesCall api = new GetCategoriesCall(mgr);
			PreApiCall(api);
			api.SiteId = siteId;
			api.Timeout = mTimeoutSyncCategories;

			// get new version information from eBay
            return api.GetCategoriesVersion();
        }

        private int GetCategory2CSVersion(string dataKey, SiteIdEnum siteId)
        {
			GetCategory2CSCall api = new GetCategory2CSCall(mgr);
			PreApiCall(api);
			api.SiteId = siteId;
			api.Timeout = mTimeoutSyncCategories;
			return api.GetGetCategory2CSVersion();
        }

        private int GetAttributesCSVersion(string dataKey, SiteIdEnum siteId)
        {
			GetAttributesCSCall api = new GetAttributesCSCall(mgr);
			PreApiCall(api);
			api.SiteId = siteId;
			api.Timeout = mTimeoutSyncCategories;
			return api.GetAttributesCSVersion();
        }

        private int GetAttributesXSLVersion(string dataKey, SiteIdEnum siteId)
        {
			IGetAttributesXSLCall api = new GetAttributesXSLCall(mgr);
			PreApiCall(api);
			api.SiteId = siteId;
			api.Timeout = mTimeoutSyncCategories;
			return api.GetAttributesXSLVersion();
        }

		/// <summary>
		/// This is a linear search by CategoryId and returns null when nothing matches. Each
		/// element is cast to the concrete Category type, so the collection must hold that type.
		/// </summary>
		static ICategory FindCategory(ICategoryCollection cats, int catId)
		{
			foreach (Category cat in cats)
			{
				if (cat.CategoryId == catId)
				{
					return cat;
				}
			}
			return null;
		}

		/// <summary>
		/// This fetches the category-to-characteristic-set map for the site. It copies CS id, name,
		/// version and CatalogEnabled onto the matching entries of cats in place. Categories
		/// missing from the map keep whatever CS they already had. The map's version is returned
		/// through cat2CSVersion so the caller can store it in the mark.
		/// </summary>
		void SyncWithCategory2CS(SiteIdEnum siteId, ICategoryCollection cats, out int cat2CSVersion)
		{
			GetCategory2CSCall api = new GetCategory2CSCall(mgr);
			PreApiCall(api);
			api.SiteId = siteId;
			api.DetailLevel = 1;
			api.Timeout = mTimeoutSyncCategories;

			// Each category in the returned map must carry a CS, because its fields are read below
			// without a null check.
			ICategoryCollection cat2cs = api.GetCategory2CS();

			cat2CSVersion = api.Version;

			// merge category2cs to cats
			foreach (ICategory cat in cats)
			{
				ICategory cat2 = FindCategory(cat2cs, cat.CategoryId);
				if (cat2 != null)
				{
					// attribute-enabled
					cat.CS = new CharacteristicSet();
					cat.CS.CSId = cat2.CS.CSId;
					cat.CS.CSName = cat2.CS.CSName;
					cat.CS.CSVersion = cat2.CS.CSVersion;
					cat.CatalogEnabled = cat2.CatalogEnabled;
				}
			}
		}

		/// <summary>
		/// This copies eBay's finance offer id lists onto the matching categories in place. When
		/// eBay returns no collection, cats stays unchanged.
		/// </summary>
		void SyncWithFinanceOffers(SiteIdEnum siteId, ICategoryCollection cats)
		{
			GetCategory2FinanceOfferCall api = new GetCategory2FinanceOfferCall(mgr);
			PreApiCall(api);
			api.SiteId = siteId;
			api.DetailLevel = 1;

			api.GetCategory2FinanceOffer();
			if (api.FinanceOffers == null)
			{
				return;
			}

			// merge category2FOs to cats
			foreach (ICategory cat in cats)
			{
				ICategory cat2 = FindCategory(api.FinanceOffers, cat.CategoryId);
				if (cat2 != null)
				{
					cat.FinanceOfferIDs = cat2.FinanceOfferIDs;
				}
			}
		}

		/// <summary>
		/// Synchronizes the categories stored in the local environment with eBay
		/// </summary>
		public bool SynchronizeCategories(
			SiteIdEnum siteId,
			bool forceUpdate)
		{
			// get current settings from DB
			UpdateStatus(
				String.Format("Synchronizing categories/category2CS for {0} site...",
				siteId), 0);

			// The category mark and the Category2CS mark are checked separately. A change in
			// either one triggers a refetch of both, and both marks are then rewritten with the
			// same now.
			DateTime now;
			bool needSyncCat = CheckNeedForUpdate(
				Key_Categories, //ignore dataKey
				siteId,
				forceUpdate,
				new GetDataVersion(GetCategoryVersion),
				out now);

			bool needSyncC2CS = false;
			// ignore DE-specific Category2CS error
			try
			{
			needSyncC2CS = CheckNeedForUpdate(
				Key_Category2CS, //ignore dataKey
				siteId,
				forceUpdate,
				new GetDataVersion(GetCategory2CSVersion),
				out now);
			}
			catch (APIException ex)
			{
				// Error code 2 from the Category2CS version check is taken to mean this site has
				// no Category2CS data. It is reported, and the category check alone decides
				// whether to sync.
				if (ex.Code == 2)
				{
					// this site does not have category2CS
					UpdateStatus(ex.Message, 50);
				}
				else
				{
					throw ex;
				}
			}

			// The return value is true only when categories were refetched and saved.
			bool needSyncCatX = needSyncCat || needSyncC2CS;
			if (needSyncCatX)
			{
				UpdateStatus(
					String.Format("Getting categories for {0} site...",
					siteId), 20);

				// get categories
				ICategoryCollection cats=null;
				int catVer = 0;
				int cat2CSVer = 0;
				try
				{
					GetCategoriesCall api = new GetCategoriesCall(mgr);
					PreApiCall(api);
					api.SiteId = siteId;
					api.Timeout = mTimeoutSyncCategories;
					// The version returned with the categories is the value that goes into the
					// Categories mark.
					cats = api.GetCategories(out catVer);

					bool reservePriceAllowed = api.GetReservePriceAllowed();
					decimal reservePriceMinimum = api.GetMinimumReservePrice();
					
					// Reserve price settings are stored per user and site, unlike the version
					// marks, which are environment-wide (-1).
					mAppSettings.SetString(
						"ReservePriceAllowed", reservePriceAllowed?"1":"0",
						mAppEnvId, mAppUserId, siteId);
					mAppSettings.SetString(
						"MinimumReservePrice", reservePriceMinimum.ToString(),
						mAppEnvId, mAppUserId, siteId);
				}
				catch (Exception ex)
				{
					UpdateStatus(ex.Message, 20);
					throw;
				}

				if (cats != null)
				{
					UpdateStatus(
						String.Format("Getting category2CS for {0} site...", siteId), 40);

					// get category2CSs
					// will get exception with version <847
					try
					{
						// Both merges change cats before it is saved, so the stored categories
						// carry CS and finance offer data. If the Category2CS step throws code 2,
						// the finance offer merge is skipped and cat2CSVer stays 0, and 0 is what
						// gets stored.
						SyncWithCategory2CS(siteId, cats, out cat2CSVer);
						SyncWithFinanceOffers(siteId, cats);
					}
					catch (APIException ex)
					{
						if (ex.Code == 2)
						{
							// this site does not have category2CS
							UpdateStatus(ex.Message, 50);
						}
						else
						{
							throw ex;
						}
					}

					UpdateStatus(
						String.Format("Finished getting category2CS for {0} site...", siteId), 60);

					UpdateStatus(
						String.Format("Saving eBay categories for site {0}...", siteId.ToString()), 80);

					// save in DB
					mEBS.Environment.SaveCategories(siteId, cats);

					// save update mark in DB
					mAppSettings.SetString(
						Key_Categories, catVer+";"+now, mAppEnvId, -1, siteId);

					// Both marks are written only after SaveCategories returns. If the save fails,
					// the old marks remain and the next run tries again.
					mAppSettings.SetString(
						Key_Category2CS, cat2CSVer+";"+now, mAppEnvId, -1, siteId);
				}

				UpdateStatus(
					String.Format("Finished getting categories for {0} site.",
					siteId), 100);
			}

			// The finance offers are refreshed on every call, whether or not the categories
			// changed.
			UpdateFinanceOffersFromEBay(siteId);

			UpdateStatus(String.Format("Finished synchronizing categories/category2CS for {0} site...", siteId), 100);

			return needSyncCatX;
		}
        #endregion
        #region Attributes

        /// <summary>
        /// Synchronizes the attributes stored in the local environment with eBay
        /// </summary>
        public bool SynchronizeAttributes(
            SiteIdEnum siteId,
            bool forceUpdate)
        {
            // The XSL step runs before the CS step. If the XSL step throws code 2, the CS step is
            // skipped for this call and both flags stay false.
            bool needSyncXSL = false;
            bool needSyncCS = false;
            // ignore DE-specific Category2CS error
            try
            {
                needSyncXSL = SynchronizeAttributesXSL(siteId, forceUpdate);
                needSyncCS = SynchronizeAttributesCS(siteId, forceUpdate);
            }
            catch (APIException ex)
            {
                if (ex.Code == 2)
                {
                    // this site does not have category2CS
                    UpdateStatus(ex.Message, 0);
                }
                else
                {
                    throw ex;
                }
            }

            return needSyncXSL || needSyncCS;
        }

        /// <summary>
        /// The XSL file is fetched again only when CheckNeedForUpdate reports a new version for
        /// this site's own key. The file text is then saved to the environment and the version mark
        /// updated.
        /// </summary>
        private bool SynchronizeAttributesXSL(
			SiteIdEnum siteId,
			bool forceUpdate)
		{
			// This key is stored per site with environment-wide scope, like the other version
			// marks.
			const string key = "AttributesXslUpdate";

			// get current settings from DB
			UpdateStatus(
				String.Format("Synchronizing Attributes XSL versions for {0} site...",
				siteId), 0);

			DateTime now;
			bool needSync = CheckNeedForUpdate(
				key,
				siteId,
				forceUpdate,
				new GetDataVersion(GetAttributesXSLVersion),
				out now);

			if (needSync)
			{
				UpdateStatus(
					String.Format("Getting Attributes XSL for {0} site...", siteId), 25);

				// get AttributesCS
				GetAttributesXSLCall api = new GetAttributesXSLCall(mgr);
				PreApiCall(api);
				api.SiteId = siteId;
				api.DetailLevel = 1;
				api.Timeout = mTimeoutSyncCategories;
				// Only the first XSL file returned is saved, and its version is the one recorded.
				// The collection needs at least one entry, or the indexing throws.
				IXslFileInfoCollection xsls = api.GetAttributesXSL();

				// update database with the new attribute set
				mEBS.Environment.SaveAttributesXSL(siteId, xsls[0].XslText);

				// save update mark in DB
				mAppSettings.SetString(key, xsls[0].Version+";"+now, mAppEnvId, -1, siteId);

				UpdateStatus(
					String.Format("Finished Getting Attributes XSL for {0} site.",
					siteId), 100);
			}

			UpdateStatus(
				String.Format("Finished synchronizing Attributes XSL versions for {0} site...",
				siteId), 100);

			return needSync;
		}

		/// <summary>
		/// When the CS version has changed, this downloads the whole attribute characteristics
		/// document. It stores one characteristic set per id, and then the override and settings
		/// nodes as a separate setting.
		/// </summary>
		private bool SynchronizeAttributesCS(
			SiteIdEnum siteId,
			bool forceUpdate)
		{
			// get current settings from DB
			UpdateStatus(
				String.Format("Synchronizing AttributesCS versions for {0} site...",
				siteId), 0);

			DateTime now;
			bool needSync = CheckNeedForUpdate(
				Key_AttributesCS,
				siteId,
				forceUpdate,
				new GetDataVersion(GetAttributesCSVersion),
				out now);

			if (needSync)
			{
				UpdateStatus(
					String.Format("Getting AttributesCS for {0} site...", siteId), 25);

				// get AttributesCS - retrieves the complete <attribute characteristics> set
				GetAttributesCSCall api = new GetAttributesCSCall(mgr);
				PreApiCall(api);
				api.SiteId = siteId;
				api.DetailLevel = 1;
				api.Timeout = mTimeoutSyncCategories;

				// mint attribute sets
				ICharacteristicSetCollection attrSets = new CharacteristicSetCollection();
				
				// extract milti-CS
				XmlDocument xmlCS = api.GetAttributesCSXml();
				XPathNavigator nav = xmlCS.CreateNavigator();
				// The full document is split into one CharacteristicSet per CharacteristicsSet
				// element, keyed by that element's id attribute. Each set holds only its own XML,
				// extracted by ExtractCSFromXml.
				XPathNodeIterator itr = nav.Select("/eBay//Characteristics/CharacteristicsSet");
				while (itr.MoveNext())
				{
					string strCSId = itr.Current.GetAttribute("id", "");
					// A missing id attribute comes back as an empty string, which fails to parse
					// and aborts the sync before anything is saved.
					int csId = Int32.Parse(strCSId);
					XmlDocument xmlCSForId = GetAttributesCSCall.ExtractCSFromXml(xmlCS, csId, false);
					CharacteristicSet cs = new CharacteristicSet();
					cs.CSId = csId;
					cs.CSXml = xmlCSForId.OuterXml;
					attrSets.Add(cs);
				}

				// update database with the new attribute set
				mEBS.Environment.SaveAttributesCS(siteId, attrSets);

				// update DB - overrides and others
				XmlDocument xml = new XmlDocument();
				// A second, small document keeps only the Version, API.XSL.Overrides and
				// GlobalSettings nodes, each copied when present. It is saved as the site's
				// AttributesXSLOverrides setting.
				XmlNode xmlDecl = xml.CreateXmlDeclaration("1.0", Encoding.Unicode.BodyName, null);
				xml.AppendChild(xmlDecl);
				XmlNode root = XmlUtil.AddChild(xml, xml, "eBay");
				xml.AppendChild(root);
				XmlNode node = xmlCS.SelectSingleNode("/eBay//Version");
				if (node != null)
				{
					root.AppendChild( xml.ImportNode(node, true) );
				}
				node = xmlCS.SelectSingleNode("/eBay//API.XSL.Overrides");
				if (node != null)
				{
					root.AppendChild( xml.ImportNode(node, true) );
				}
				node = xmlCS.SelectSingleNode("/eBay//GlobalSettings");
				if (node != null)
				{
					root.AppendChild( xml.ImportNode(node, true) );
				}
				mAppSettings.SetString(
					"AttributesXSLOverrides",
					xml.OuterXml,
					mAppEnvId, -1, siteId);

				// save update mark in DB
				mAppSettings.SetString(
					Key_AttributesCS, api.Version+";"+now, mAppEnvId, -1, siteId);

				UpdateStatus(
					String.Format("Finished getting AttributesCS for {0} site.",
					siteId), 100);
			}

			UpdateStatus(
				String.Format("Finished synchronizing AttributesCS versions for {0} site...",
				siteId), 100);

			return needSync;
		}

        /// <summary>
        /// Update FinanceOffers from EBay
        /// </summary>
        public void UpdateFinanceOffersFromEBay(SiteIdEnum siteId)
		{
			// This replaces the site's stored finance offers with eBay's current list. The start
			// and finish status lines use the same text, told apart by 0 and 100 percent.
			string mgsExec = String.Format("Updating Finance Offers for {0} site...", siteId);
			UpdateStatus(mgsExec, 0);

			GetFinanceOffersCall api = new GetFinanceOffersCall(mgr);
			PreApiCall(api);
			api.SiteId = siteId;
			api.DetailLevel = 1;

			IFinanceOfferCollection financeOffers = api.GetFinanceOffers();
			SaveFinanceOffers(siteId, financeOffers);

			UpdateStatus(mgsExec, 100);
		}

		/// <summary>
		/// This flags each listed offer as global for the site. A null list does nothing, and an id
		/// with no stored row updates nothing.
		/// </summary>
		void UpdateGlobalFinanceOffers(SiteIdEnum siteId, IIntCollection globalFinanceOfferIDs)
		{
			if (globalFinanceOfferIDs != null)
			{
				foreach (int id in globalFinanceOfferIDs)
				{
					mDBKit.RunUpdate(
						"UPDATE FinanceOffers SET GlobalOffer = 1 " +
						"    WHERE AppEnvId = ? AND AppSiteId = ? " +
						"                       AND FinanceOfferId = ?",
						mAppEnvId,
						siteId,
						id);
				}
			}
		}

		/// <summary>
		/// This writes each category's offer ids as a comma-separated string, e.g. ids 3 and 7 give
		/// "3,7". A category with no ids gets an empty string, which clears any earlier value.
		/// </summary>
		void UpdateCategoryFinanceOffers(SiteIdEnum siteId, ICategoryCollection categories)
		{
			if (categories != null)
			{
				foreach (ICategory category in categories)
				{
					string foIds = String.Empty;
					if (category.FinanceOfferIDs != null)
					{
						foreach (int foId in category.FinanceOfferIDs)
						{
							if (foIds != String.Empty)
							{
								foIds += ',';
							}
							foIds += foId.ToString();
						}
					}

					mDBKit.RunUpdate(
						"UPDATE Categories SET FinanceOfferIds = ? WHERE AppEnvId = ? AND AppSiteId = ? AND CategoryId = ?",
						foIds,
						mAppEnvId,
						(int)siteId,
						category.CategoryId);
				}
			}
		}

		/// <summary>
		/// The site's offers are deleted and then inserted again, so an offer that eBay no longer
		/// returns disappears. The order of the args array must match the INSERT column list.
		/// </summary>
		void SaveFinanceOffers(SiteIdEnum siteId, IFinanceOfferCollection financeOffers)
		{
			mDBKit.RunUpdate("DELETE FROM FinanceOffers WHERE AppEnvId=? AND AppSiteId=?", mAppEnvId, (int)siteId);

			foreach (IFinanceOffer w in financeOffers)
			{
				object[] args = { 
							mAppEnvId, (int)siteId, w.FinanceOfferId, 
							w.Priority, w.RateFactor, w.MinimumAmount,
							w.StartDate, w.LastModifiedDate, w.SellerTerms, w.BuyerTerms 
							};
				mDBKit.RunUpdate(
					"INSERT INTO FinanceOffers (AppEnvId, AppSiteId, FinanceOfferId, " +
					" Priority, RateFactor, MinimumAmount, StartDate, LastModifiedDate, " +
					" SellerTerms, BuyerTerms) " +
					" VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
					args);
			}
		}
        #endregion
        #region Import/Update/Relist Items
        /// <summary>
		/// Queries the official eBay time.
		/// </summary>
		public void SynchronizeClock()
		{
			// The official time returned here is not stored. Any failure is handed to the API
			// session's ThrowException.
			try 
			{			
				GeteBayOfficialTimeCall api = new GeteBayOfficialTimeCall(mgr);
				PreApiCall(api);
				api.GeteBayOfficialTime();
			} 
			catch (Exception e) 
			{
				mgr.ThrowException(e);
			} 
		}

        /// <summary>
        /// This walks upward through CategoryParentId until it reaches a level-1 category,
        /// collecting each one. For example, a level-3 category yields itself, its parent and its
        /// root. An unknown category id gives an empty collection.
        /// </summary>
        internal ICategoryCollection GetAllParentCategoriesBySite(SiteIdEnum siteId, int categoryId)
		{
			ICategoryCollection parents = new CategoryCollection();
			ICategory cat = mEBS.Environment.LoadCategory(siteId, categoryId);
			if (cat != null)
			{
				parents.Add(cat);
				while (cat.CategoryLevel > 1)
				{
					cat = mEBS.Environment.LoadCategory(cat.SiteId, cat.CategoryParentId);
					parents.Add(cat);
				}
			}
			return parents;
		}

		private static bool ContainsInt(int[] ids, int val)
		{
			bool result = false;
			foreach (int id in ids)
			{
				if (id == val)
				{
					result = true;
					break;
				}
			}
			return result;
		}

		/// <summary>
		/// The category itself is part of the chain, so a category whose own id is in parentIds
		/// counts as a child. ListOneItem uses this with its motorParents list.
		/// </summary>
		internal bool IsCategoryChildOf(SiteIdEnum siteId, int categoryId, int[] parentIds)
		{
			bool isChild = false;

			ICategoryCollection cats = GetAllParentCategoriesBySite(siteId, categoryId);
			foreach (ICategory cat in cats)
			{
				if (ContainsInt(parentIds, cat.CategoryId))
				{
					isChild = true;
					break;
				}
			}

			return isChild;
		}

		/// <summary>
		/// This loads every PendingAdd item with its attribute sets into one DataSet. It lists each
		/// item, writes eBay's results into the item's row and saves the DataSet after every item,
		/// so results already obtained survive a failure later in the run. Second chance items go
		/// through ListPersonalOfferItem and all others through ListOneItem.
		/// </summary>
		public void ListItemsToEBay()
		{
			string mgsExec;

			UpdateStatus(
				"Listing new items to eBay...",
				0);

			// Load items set with their attribute sets.
			DataSet ds = mEBS.LoadItemsWithStatusToDS(AppStatusEnum.PendingAdd, new LoadItemOptions(true));

			DataTableCollection tables = ds.Tables; 
			DataTable itemsTable = tables["Items"]; 
			int recordCount = itemsTable.Rows.Count;

			// Progress is i*100/count. With 4 items, the steps are 0, 25, 50 and 75, followed by
			// the final 100.
			for (int i = 0; i < recordCount; ++i)
			{
				// Extract the item from the data set.
                IItem item = mEBS.ExtractItemFromDS(ds, i, new LoadItemOptions(true));

				// Row i and the item extracted at index i are the same record. This relies on the
				// Items table keeping its row order while rows are edited and saved.
				DataRow row = ds.Tables["Items"].Rows[i];
				IItemAppData appData = (IItemAppData)item.AppData;
                bool secondChance = (item.Type == ItemTypes.SecondChance);
                mgsExec = string.Format(secondChance ? "Listing Second Chance Item {0}..." : "Listing Item {0}...", appData.AppItemId);

				UpdateStatus(
					mgsExec,
					i * 100 / recordCount
					);


				// Make the api call.
				appData.AppError = "";

                // The call stays null for second chance items, so the attribute and category
                // copy-back below is skipped for them.
                IAddItemCall lastVerifyAddCall=null;
                if (secondChance)
                    ListPersonalOfferItem(mgr, item, false);
                else
                    ListOneItem(item, out lastVerifyAddCall);


				// An empty AppError is the success signal that both listing helpers set.
				row["AppError"] = appData.AppError;
				if (appData.AppError == "")
				{
					// Set some fields returned from eBay
					row["StartTime"] = item.StartTime;
					row["EndTime"] = item.EndTime;
					row["ItemId"] = item.ItemId;
					row["EstimatedFees"] = item.EstimatedFees;
					row["AppStatus"] = appData.AppStatus;	// R518

					// add HTML info
					row["Description"] = item.Description;	// R525
					// potential changed
					row["CategoryId"] = item.CategoryId;
					row["Category2Id"] = item.Category2Id;

					// R531
					if (lastVerifyAddCall != null)
					{
						// Attribute XML and the two category ids are written back only when the
						// call reports that eBay changed them.
						if (lastVerifyAddCall.AttributesUpdated)
						{
							Attributes attrs = (Attributes)item.Attributes;
							row["Attributes"] = attrs.ToXml();
						}
						if (lastVerifyAddCall.CategoryIdUpdated)
						{
							row["CategoryId"] = item.CategoryId;
						}
						if (lastVerifyAddCall.Category2IdUpdated)
						{
							row["Category2Id"] = item.Category2Id;
						}
					}


					// if we entered a start price, set the current price to the start price
					if (item.StartPrice != (decimal)0.0)
					{
						// A nonzero start price becomes the current price in both the item and its
						// row. A zero start price leaves CurrentPrice as it was.
						item.CurrentPrice = item.StartPrice;
						row["CurrentPrice"] = item.CurrentPrice;
					}

					// Save the item.
					mEBS.SaveItemsFromDS(ds);
				}
				else
				{
					//abort
					mEBS.SaveItemsFromDS(ds);

					mgsExec = "Listing item failed: " + appData.AppError;
					UpdateStatus(
						mgsExec,
						0
						);
				}
			}

			UpdateStatus(
				"Finished listing items.",
				100);
		}

        /// <summary>
        /// allows to list or verify a personal offer item
        /// </summary>
        internal void ListPersonalOfferItem(IApiSession asn, IItem item, bool estimateFees)
        {
            // Personal Offer Second Chance Offer - Listing Fee Calculation
            
            string _AppError;
            // With estimateFees false, this adds a second chance offer and copies ItemId,
            // StartTime and EndTime back to the item. With estimateFees true, it only verifies,
            // and AppStatus is left alone. In both cases the listing fee and currency are written
            // to the item and AppError is set. Every exception is caught here and becomes
            // AppError.
            IItemAppData appData = (IItemAppData)item.AppData;
            try
            {
                IAddSecondChanceItemCall api;
                // The verify call object must also implement IVerifyAddSecondChanceItemCall,
                // because it is cast to that interface on the verify path below.
                if (!estimateFees)
                    api = new AddSecondChanceItemCall(asn);
                else
                    api = new VerifyAddSecondChanceItemCall(asn);
                PreApiCall(api);

                // put parameters to api, which should be input data of item
                api.CopyEmailToSeller = appData.CopyEmailToSeller;
                // Only the duration, original item, recipient bidder and copy-email flag are sent.
                // The item's other listing fields are not passed to this call.
                api.Duration = item.Duration;
                api.OriginalItemId = item.OriginalItemId;
                api.RecipientBidderUserId = item.RecipientUserId;

                // "Remember that Personal Offers do not accept horizontal attributes"
                // uses default eBay attributes for this site and category

                IFees fees;
                if (estimateFees)
                {
                    IVerifyAddSecondChanceItemCall api2 = (IVerifyAddSecondChanceItemCall)api;
                    fees = api2.VerifyAddSecondChanceItem();
                }
                else
                {
                    fees =  api.AddSecondChanceItem();
                    // update item's output data
                    item.ItemId = api.ItemId;
                    item.StartTime = api.StartTime;
                    item.EndTime = api.EndTime;
                }
                // output only
                item.EstimatedFees = fees.ListingFee;
                item.EstimatedFeesCurrency = fees.CurrencyId;

                _AppError = "";
                // keep status
                if (!estimateFees)
                    appData.AppStatus = AppStatusEnum.Active;
            }
            catch (APIException apiException)
            {
                _AppError = APIException.GetErrorMessages(apiException);
            }
            catch (Exception ex)
            {
                _AppError = ex.Message;
            }
            appData.AppError = _AppError;
        }

        /// <summary>
        /// This appends one string attribute with a single literal value to the given set, changing
        /// the set in place.
        /// </summary>
        private static void InsertToAttributeSet(IAttributeSet ast, int attrId, string valStr)
        {
            IAttribute attr1 = new eBay.SDK.Model.Attributes.Attribute();
            attr1.AttributeId = attrId;
            attr1.Type = AttributeTypes.String;
            attr1.ValueList = new ValueList();
            IValue val1 = new eBay.SDK.Model.Attributes.Value();
            val1.Type = ValueTypes.Literal;
            val1.ValueId = -3;
            val1.ValueLiteral = valStr;
            attr1.ValueList.Add(val1);
            ast.Add(attr1);
        }

        /// <summary>
        /// This moves a non-empty SubTitle into the first attribute set as attribute 10246 and
        /// clears SubTitle. Without at least one attribute set, nothing changes and false is
        /// returned. ListOneItem restores SubTitle after the call.
        /// </summary>
        private bool FixItemMotorAttributes(IItem item)
        {
            bool fixed_ = false;
            if (item.SubTitle != null && item.SubTitle.Length > 0 &&
                item.Attributes != null && item.Attributes.AttributeSets != null &&
                item.Attributes.AttributeSets.Count > 0)
            {
                InsertToAttributeSet(item.Attributes.AttributeSets[0], 10246, item.SubTitle);  // horizontal attrId
                item.SubTitle = null;
                fixed_ = true;
            }
            return fixed_;
        }

		// list a non-single-variation item
		private void ListOneItem(IItem item, out IAddItemCall aic)
        {
            // The call object is handed out before the try, so the caller can read its updated
            // flags after a success. The finally block always deletes the temp images and restores
            // SubTitle, which the motor fix may have cleared. APIException and SdkException become
            // AppError. Other exceptions still run finally and then propagate.
            IItemAppData appData = (IItemAppData)item.AppData;
            AddItemCall api = new AddItemCall(mgr);
            PreApiCall(api);
			api.ItemToAdd = item;
			api.Timeout = mTimeoutListItems;
            aic = api;
            string subTitle = item.SubTitle;

            try
            {
                // gather temp image files and send them along with the API request for image hosting
                IStringCollection imgFiles = CreateTempImageFiles(item);
                // Picture files are attached only when the item has stored images.
                if (imgFiles.Count > 0) api.PictureFiles.AddRange(imgFiles);

                IFees fees;
                // Items in category 6000, or any category below it, have their SubTitle moved into
                // attributes before AddItem.
                int[] motorParents = new int[] { 6000 };
                if (IsCategoryChildOf(item.SiteId, item.CategoryId, motorParents))
                {
                    FixItemMotorAttributes(item);
                }
                fees = api.AddItem();

                    // this property was set by API
                    item.EstimatedFees = fees.ListingFee;
                    item.EstimatedFeesCurrency = fees.CurrencyId;

                    appData.AppError = "";
                    appData.AppStatus = AppStatusEnum.Active;
            }
            catch (APIException e)
            {
                appData.AppError = APIException.GetErrorMessages(e);
            }
            catch (SdkException e)
            {
                appData.AppError = e.Message;
            }
            finally
            {
                CleanTempImageFiles(api.PictureFiles);
                item.SubTitle = subTitle;
            }
        }

        #region Temp Image Files

        /// <summary>
        /// This deletes each listed path that still exists. A null collection is allowed.
        /// </summary>
        private static void CleanTempImageFiles(IStringCollection imgFiles)
        {
            if (imgFiles != null)
                foreach (string f in imgFiles)
                {
                    if (File.Exists(f)) File.Delete(f);
                }
        }

        /// <summary>
        /// This writes each stored image of the item as a JPEG at a temp path numbered 1, 2 and so
        /// on, and returns the paths. On any failure, the files written so far are deleted and an
        /// SdkException is thrown. The listing methods record that exception as AppError.
        /// </summary>
        private IStringCollection CreateTempImageFiles(IItem item)
        {
            IStringCollection imgFiles = new StringCollection();
            IItemAppData appData = (IItemAppData)item.AppData;
            try
            {
                IItemImageCollection imgs = this.mEBS.ImageManager.LoadItemImages(appData.AppItemId);
                int ctr = 1;
                foreach (IItemImage img in imgs)
                {
                    string tempImgFile = mImgHelper.GetTempImagePath(item, ctr, "LIT");
                    Image imgData = mImgHelper.ExtractFromItemImage(img);
                    imgData.Save(tempImgFile, ImageFormat.Jpeg);
                    imgFiles.Add(tempImgFile);
                    ctr++;
                }
            }
            catch (Exception x)
            {
                CleanTempImageFiles(imgFiles);
                imgFiles = null;
                string mgs = String.Format("Error creating temporary image files: {0}", x.Message);
                throw new SdkException(mgs, x);
            }
            return imgFiles;
        }

        #endregion

        /// <summary>
        /// This follows the same pattern as ListOneItem, without the motor handling. On success,
        /// AppStatus becomes Active and AppError is empty. APIException and SdkException are turned
        /// into AppError.
        /// </summary>
        private void RelistItemToEBay(IItem item, out IAddItemCall aic)
        {
            string _AppError;
            IItemAppData appData = (IItemAppData)item.AppData;

            RelistItemCall api = new RelistItemCall(mgr);
            PreApiCall(api);
            api.ItemToAdd = item;
			api.Timeout = mTimeoutRelistItems;
            aic = api;

            try
            {
                _AppError = "";

                // gather temp image files and send them along with the API request for image hosting
                IStringCollection imgFiles = CreateTempImageFiles(item);
                if (imgFiles.Count > 0) api.PictureFiles.AddRange(imgFiles);

                api.RelistItem();
                appData.AppStatus = AppStatusEnum.Active;
            }
            catch (APIException ex)
            {
                _AppError = APIException.GetErrorMessages(ex);
            }
            catch (SdkException e)
            {
                _AppError = e.Message;
            }
            appData.AppError = _AppError;
        }

        /// <summary>
        /// Unlike ListItemsToEBay, this saves the whole DataSet once, after all items are
        /// processed.
        /// </summary>
        public void RelistItemsToEBay()
		{
			string mgsExec;

			UpdateStatus(
				"Relisting unsold items...",
				0);

			// Load items and attribute sets to relist as a data set.
			DataSet ds = mEBS.LoadItemsWithStatusToDS(AppStatusEnum.PendingRelist, new LoadItemOptions(true));

			DataTableCollection tables = ds.Tables; 
			DataTable itemsTable = tables["Items"]; 
			int recordCount = itemsTable.Rows.Count;

			for (int i = 0; i < recordCount; ++i)
			{
				// Extract the item from the data set.
				DataRow row = ds.Tables["Items"].Rows[i];
				// The old eBay id moves to RelistId and ItemId is blanked before extraction, so
				// the extracted item carries the relist reference and no current id. On failure,
				// the two values are swapped back below.
				row["RelistId"] = row["ItemId"];
				row["ItemId"] = "";
				IItem item = mEBS.ExtractItemFromDS(ds, i, new LoadItemOptions(true));
				IItemAppData appData = (IItemAppData)item.AppData;

                // An unset schedule time is removed from ModifiedProperties so it is not sent with
                // the relist.
                if (item.ScheduleTime == SDKUtil.NULL_TIME)
                {
                    item.ModifiedProperties.Remove("ScheduleTime");
                }

                IAddItemCall aic;
				RelistItemToEBay(item, out aic);

				row["AppError"] = appData.AppError;
				if ("" == appData.AppError)
				{
					// Set some fields returned from eBay
					row["StartTime"] = item.StartTime;
					row["EndTime"] = item.EndTime;
					row["ItemId"] = item.ItemId;
					row["EstimatedFees"] = item.EstimatedFees;
					row["AppStatus"] = ((IItemAppData)item.AppData).AppStatus;	// R530
					// Add HTML info
					row["Description"] = item.Description;	// R525

					// R531
					if (aic != null)
					{
						if (aic.AttributesUpdated)
						{
							Attributes attrs = (Attributes)item.Attributes;
							row["Attributes"] = attrs.ToXml();
						}
						if (aic.CategoryIdUpdated)
						{
							row["CategoryId"] = item.CategoryId;
						}
						if (aic.Category2IdUpdated)
						{
							row["Category2Id"] = item.Category2Id;
						}
					}


					mgsExec = "Relisting unsold items...";
					UpdateStatus(
						mgsExec,
						(i + 1) * 100 / recordCount
						);
				}
				else
				{
					// The old ItemId is restored so the row still points at the existing listing,
					// and RelistId is cleared.
					row["ItemId"] = row["RelistId"];
					row["RelistId"] = "";
					mgsExec = String.Format("Failed to relist item {0}: {1}", (string)row["ItemId"], appData.AppError);
					UpdateStatus(
						mgsExec,
						(i + 1) * 100 / recordCount
						);
				}
			}

			mEBS.SaveItemsFromDS(ds);

			UpdateStatus(
				"Finished relisting unsold items.",
				100);
		}
        #endregion

        #region Items / Sales / Buyers updates
        /// <summary>
        /// This fills the item's event-related fields from its local row, and returns false when no
        /// row exists for this ItemId and environment. It creates ItemAppData when missing.
        /// AppModDate is the only column read with a null check; a NULL there becomes
        /// SDKUtil.NULL_TIME. The connection is closed in finally whatever happens.
        /// </summary>
        private bool LoadItemEventFields(IItem item)
		{
			bool bSuccess = false;
			DBKit dbk=mDBKit;
			System.Data.Common.DbConnection conn=dbk.GetConnection();
			
			try
			{
				conn.Open();

				IDataReader dr = dbk.RunSelect(conn, LOAD_ITEM_EVENT_FIELDS,
					item.ItemId,
					mAppEnvId);

				bSuccess = dr.Read();
				if ( bSuccess )
				{
					if (item.AppData == null)
						item.AppData = new ItemAppData();

					ItemAppData appData = (ItemAppData)item.AppData;

					int i=0;
					item.Type = (ItemTypes)dr.GetInt32(i++);
					item.Title = dr.GetString(i++);
					item.SiteId = (SiteIdEnum)dr.GetInt32(i++);
					item.Currency = (CurrencyEnum)dr.GetInt32(i++);
					item.BidCount = dr.GetInt32(i++);
					item.BuyItNowPrice = dr.GetDecimal(i++);
					item.CurrentPrice = dr.GetDecimal(i++);
					item.ReservePrice = dr.GetDecimal(i++);
					item.Quantity = dr.GetInt32(i++);
					item.QuantitySold = dr.GetInt32(i++);
					item.EndTime = dr.GetDateTime(i++);
					appData.HighBidderUserId = dr.GetString(i++);
					appData.AppStatus = (AppStatusEnum)dr.GetInt32(i++);
					// AppModDate is read at index 13. The i++ that follows keeps the later reads
					// aligned whichever branch runs.
					if (!dr.IsDBNull(i))
					{
						appData.AppModDate = dr.GetDateTime(i);
					}
					else
					{
						appData.AppModDate = SDKUtil.NULL_TIME;
					}
					i++;
					appData.AppItemId = dr.GetInt32(i++);
					appData.AppCheckoutDetailsId = dr.GetInt32(i);
					// This links the item's checkout details to the stored details row id.
					item.Checkout.Details.AppId = appData.AppCheckoutDetailsId;
				}
				dr.Close();
				dr.Dispose();
			}
			finally
			{
				conn.Close();
				conn.Dispose();
			}

			return bSuccess;
		}

		/// <summary>
		/// This returns the local AppItemId, or 0 when the item is not stored. sku and notes are
		/// overwritten only when the row has non-null values, so the caller's defaults survive
		/// otherwise.
		/// </summary>
		private int FindItem(string itemId, ref string sku, ref string notes)
		{
			int count=0;
			DBKit dbk=mDBKit;
			System.Data.Common.DbConnection conn=dbk.GetConnection();
			
			try
			{
				conn.Open();

				IDataReader dr = dbk.RunSelect(conn, CHECK_FOR_ITEM,
					itemId,
					mAppEnvId);

				if (dr.Read())
				{
					count = dr.GetInt32(0);
					if (!dr.IsDBNull(1))
					{
						sku = dr.GetString(1);
					}
					if (!dr.IsDBNull(2))
					{
						notes = dr.GetString(2);
					}
				}
				dr.Close();
				dr.Dispose();
			}
			finally
			{
				conn.Close();
				conn.Dispose();
			}

			return count;
		}

		/// <summary>
		/// This updates an existing row and never inserts, so it returns false for an item that is
		/// not stored locally. AppModDate is set to the local current time.
		/// </summary>
		private bool SaveItemEventFields(IItem item)
		{
			// regardless exist, or re-launch

			string sku="", notes="";
			int appItemId = FindItem(item.ItemId, ref sku, ref notes);
			if ( appItemId != 0 )
			{
				IItemAppData appData = (IItemAppData)item.AppData;
				mDBKit.RunUpdate(UPDATE_ITEM_EVENT_FIELDS,
					item.Type,
					item.Title,
					item.SiteId,
					item.Currency,
					item.BidCount,
					item.BuyItNowPrice,
					item.CurrentPrice,
					item.ReservePrice,
					item.Quantity,
					item.QuantitySold,
					item.EndTime,
					appData.HighBidderUserId,
					appData.AppStatus,
					System.DateTime.Now.ToString(),
					item.ItemId,
					mAppEnvId
					);
			}

			// we have updated an item
			return (appItemId != 0);
		}

		/// <summary>
		/// This returns the local buyer id for this eBay user id, environment and app user, or 0
		/// when there is none.
		/// </summary>
		private int FindBuyer(string userId)
		{
			int buyerId = 0;
			DBKit dbk=mDBKit;
			System.Data.Common.DbConnection conn=dbk.GetConnection();
			
			try
			{
				conn.Open();

				IDataReader dr = dbk.RunSelect(conn, CHECK_FOR_BUYER,
					userId,
					mAppEnvId,
					mAppUserId,
					0);

				if (dr.Read())
				{
					buyerId = dr.GetInt32(0);
				}
				dr.Close();
				dr.Dispose();
			}
			finally
			{
				conn.Close();
				conn.Dispose();
			}

			return buyerId;
		}

		/// <summary>
		/// This updates the email and feedback score of a known buyer, or inserts a new buyer row.
		/// The return value is the id found before the write, so it is 0 after an insert.
		/// </summary>
		private int SaveBuyerEventFields(IUser buyer)
		{
			// regardless exist, or re-launch

			int appBuyerId = FindBuyer(buyer.UserId);

			if (appBuyerId != 0)
			{
				mDBKit.RunUpdate(UPDATE_BUYER_EMAIL_AND_FEEDBACK,
					buyer.Email,
					buyer.FeedbackScore,
					buyer.UserId,
					mAppEnvId,
					mAppUserId,
					0);
			}
			else
			{
				mDBKit.RunUpdate(INSERT_BUYER_EMAIL_AND_FEEDBACK,
					buyer.Email,
					buyer.FeedbackScore,
					buyer.UserId,
					mAppEnvId,
					mAppUserId,
					0);
			}

			// we have updated an item
			return (appBuyerId);
		}

		/// <summary>
		/// This copies only the properties listed in the event's ModifiedProperties, so fields the
		/// event did not carry keep their loaded values.
		/// </summary>
		private void SyncEventToItem(IItem item, ISellerEvent e)
		{
			IItemAppData appData = (IItemAppData)item.AppData;

			item.ItemId = e.ItemId;

			if (e.ModifiedProperties.Contains("EndTime"))
			{
				item.EndTime = e.EndTime;
			}
			if (e.ModifiedProperties.Contains("BidCount"))
			{
				item.BidCount = e.BidCount;
			}
			if (e.ModifiedProperties.Contains("CurrentPrice"))
			{
				item.CurrentPrice = e.CurrentPrice;
			}
			if (e.ModifiedProperties.Contains("BuyItNowPrice"))
			{
				item.BuyItNowPrice = e.BuyItNowPrice;
			}
			if (e.ModifiedProperties.Contains("Quantity"))
			{
				item.Quantity = e.Quantity;
			}
			if (e.ModifiedProperties.Contains("QuantitySold"))
			{
				item.QuantitySold = e.QuantitySold;
			}
			if (e.ModifiedProperties.Contains("Title"))
			{
				item.Title = e.Title;
			}
			if (e.ModifiedProperties.Contains("Type"))
			{
				item.Type = e.Type;
			}
			if (e.ModifiedProperties.Contains("HighBidderUserId"))
			{
				item.HighBidder = new User();
				// A new high bidder replaces item.HighBidder with a fresh User. Its email is taken
				// only when IsGoodEmail accepts it.
				appData.HighBidderUserId = item.HighBidder.UserId = e.HighBidderUserId;
				if (e.ModifiedProperties.Contains("HighBidderEmail") && IsGoodEmail(e.HighBidderEmail))
				{
					item.HighBidder.Email = e.HighBidderEmail;
				}
				if (e.ModifiedProperties.Contains("HighBidderFeedbackScore"))
				{
					item.HighBidder.FeedbackScore = e.HighBidderFeedbackScore;
				}
			}
		}

		/// <summary>
		/// For a locally known item, this merges the event, recomputes AppStatus, updates the item
		/// row and upserts the high bidder. For an unknown item, the full item is fetched and saved
		/// through GetItemFromEBay, and the event's own fields are not used.
		/// </summary>
		private IItem SaveSellerEvent(ISellerEvent e)
		{
			IItem item = new Item();
			item.ItemId = e.ItemId;

			if ( LoadItemEventFields(item) )
			{
				SyncEventToItem(item, e);
				mEBS.SetAppStatus(item);
				SaveItemEventFields(item);
				if (item.HighBidder != null)
				{
					SaveBuyerEventFields(item.HighBidder);
				}
			}
			else
			{
				// we have a new item!
				item = GetItemFromEBay(item.ItemId, null);
			}

			return item;
		}

		/// <summary>
		/// This member updates the information for the current active items.
		/// </summary>
		public void UpdatePricesFromEBay()
		{
			// This pulls seller events modified since the last mark. Example with the 5-second
			// buffer: the window runs from the stored mark plus 1 s (or 2 days back) to now minus
			// 5 s, and that end is stored as the next mark. A failing event is reported and
			// skipped. An APIException or SdkException from the call itself is reported, and the
			// mark does not move.
			try
			{
				UpdateStatus(
					"Updating prices on active items...",
					0);

				string val;

				// get parameters for getting events
				bool newItemFilter = false;
				if ( mAppSettings.GetString(UpdateEventNoNewItem, out val, mAppEnvId, -1, SiteIdEnum.Unknown) )
				{
					newItemFilter = val=="1";
				}

				DateTime now = System.DateTime.UtcNow;

				DateTime lastUpdate;
				// The price mark is kept per app user, while the new-item filter read above is
				// environment-wide.
				if ( mAppSettings.GetString(LastPriceUpdate, out val, mAppEnvId, mAppUserId, SiteIdEnum.Unknown) )
				{
					lastUpdate = DateTime.Parse(val).AddSeconds(1);
				}
				else
				{
					lastUpdate = now.AddDays(GET_SELLER_EVENTS_FROM_DAYS);
				}


				GetSellerEventsCall api = new GetSellerEventsCall(mgr);
				PreApiCall(api);
				api.DetailLevel = 1;
				api.ModTimeFrom = lastUpdate;
				api.ModTimeTo = now.AddSeconds(-mGSTEBufferTime);
				api.UserId = mgr.RequestUserId;
				api.Timeout = mTimeoutUpdatePrices;
				api.NewItemFilter = newItemFilter;

				ISellerEventCollection events = api.GetSellerEvents();

				foreach (ISellerEvent e in events)
				{
					try
					{
						SaveSellerEvent(e);
					}
					catch (Exception ex)
					{
						val = String.Format(
							"UpdatePricesFromEBay - Failed to process event [ItemId={0}][Exception={1}]: {2}",
							e.ItemId == null ? "" : e.ItemId,
							ex.GetType().Name,
							ex.Message);
						UpdateStatus(val, 0);
					}
				}

				// The mark advances even when some events failed to process.
				mAppSettings.SetString(LastPriceUpdate, api.ModTimeTo.ToString(), mAppEnvId, mAppUserId, SiteIdEnum.Unknown);

				UpdateStatus(
					"Finished updating prices.",
					100);
			}
			catch(APIException apiException)
			{
				UpdateStatus(APIException.GetErrorMessages(apiException), 0);
			}
			catch(SdkException ex)
			{
				UpdateStatus(ex.Message, 0);
			}
		}

		/// <summary>
		/// This fetches the full item at detail level 30 without saving it. When a reference item
		/// is given, its AppData is cloned onto the result so local ids and notes carry over.
		/// AppStatus is then recomputed and AppUserId set to this user.
		/// </summary>
		IItem GetItemFromEBayNoSave(string itemId, IItem refItem)
		{
			GetItemCall api = new GetItemCall(mgr);
			PreApiCall(api);
            api.DetailLevel = 30;
			api.ItemId = itemId;
			IItem item = api.GetItem();

			// copy extra data from ref item (backup)
			if (refItem != null)
			{
				item.AppData = ((IItemAppData)refItem.AppData).Clone();
			}

			mEBS.SetAppStatus(item);
			((IItemAppData)item.AppData).AppUserId = mAppUserId;

			return item;
		}

		/// <summary>
		/// This saves a buyer after filling a missing or invalid email from the stored copy, so a
		/// pull that returns no email does not blank a known address. It returns SaveBuyer's
		/// result, or 0 for a null buyer.
		/// </summary>
		int SmartSaveBuyer(IUser buyer)
		{
			int result = 0;
			if (buyer != null)
			{
				// the user object may lack email info, read it from local DB
				if (!IsGoodEmail(buyer.Email))
				{
					IUser savedBuyer = mEBS.LoadBuyer(buyer.UserId);
					if (savedBuyer != null)
					{
						buyer.Email = savedBuyer.Email;
					}
				}

				// save it
				result = mEBS.SaveBuyer(buyer);
			}
			return result;
		}

		/// <summary>
		/// This fetches the item, saves it, and then saves its high bidder when there is one.
		/// </summary>
		IItem GetItemFromEBay(string itemId, IItem refItem)
		{
			IItem item = GetItemFromEBayNoSave(itemId, refItem);
			mEBS.SaveItem(item);
			// the buyer field in item may lack email, read it from local DB
			IUser buyer = item.HighBidder;
			if (buyer != null)
			{
				SmartSaveBuyer(buyer);
			}
			return item;
		}

		/// <summary>
		/// A DataAdapter writes only AppStatus back for rows changed in the DataSet. The two OleDb
		/// parameters are positional and bound to the AppStatus and AppItemId columns, in that
		/// order.
		/// </summary>
		void UpdateItemStatusFromDS(DataSet ds)
		{
			System.Data.Common.DbConnection conn = null;

			try
			{
				conn = mDBKit.GetConnection();
				conn.Open();

				System.Data.Common.DbDataAdapter adapter = mDBKit.CreateDataAdapter();
				adapter.UpdateCommand = mDBKit.GetOleDbCommand(
					"UPDATE Items SET AppStatus=? WHERE AppItemId=?",
					conn);
				adapter.UpdateCommand.CommandType = CommandType.Text; // use '?' format
				adapter.UpdateCommand.Parameters.Add("?", OleDbType.Integer, 0, "AppStatus");
				adapter.UpdateCommand.Parameters.Add("?", OleDbType.Integer, 0, "AppItemId");

				adapter.Update(ds, "Items");
			}
			finally
			{
				conn.Close();
				conn.Dispose();
			}
		}

		#region UpdateItemExpiration
		/// <summary>
		/// This marks this user's Active items Unsold once EndTime plus mMinExprPassTime minutes is
		/// earlier than now in UTC. With the 120-minute default, an item that ended 3 hours ago
		/// becomes Unsold, and one that ended 1 hour ago stays Active. The DataSet is written back
		/// only when a row changed, and the count of changed rows is returned.
		/// </summary>
		int UpdateItemExpiration()
		{
			int expired = 0;
			DateTime now = System.DateTime.UtcNow;
			
			DataSet ds = mDBKit.LoadIntoDataSet("Items",
				"SELECT EndTime, AppStatus, AppItemId FROM Items WHERE AppStatus=? AND AppEnvId=? AND AppUserId=?",
				(int)AppStatusEnum.Active, mAppEnvId, mAppUserId);

			DateTime endTime;
			foreach(DataRow row in ds.Tables[0].Rows)
			{
				endTime = (DateTime)row["EndTime"];
				// The grace time is added in minutes, and EndTime is compared with UtcNow, so the
				// stored EndTime is treated as UTC.
				endTime = endTime.AddMinutes(mMinExprPassTime);	// minutes
				if ( endTime.CompareTo(now) < 0 )
				{
					row["AppStatus"] = AppStatusEnum.Unsold;
					expired++;
				}
			}

			if ( expired > 0 )
			{
				UpdateItemStatusFromDS(ds);
			}

			return expired;
		}
		#endregion


        /// <summary>
        /// Updates sales from eBay. GetSellerTransactions can return NotAvailable(which not an error),
        /// which means GST is temperally down, please do sales update again shortly. In that case
        /// the last sales update time is not saved.
        /// </summary>
		public void UpdateSalesFromEBay()
		{
			// The window ends mGSTEBufferTime seconds before now, which is 5 s by default.
			UpdateSalesFrom(DateTime.UtcNow.AddSeconds(-mGSTEBufferTime));
		}

		/// <summary>
		/// This pulls seller transactions in pages of 200, from the stored sales mark plus 1 s up
		/// to modTimeTo, and passes each one to ProcessSale. It then stores modTimeTo as the new
		/// mark, unless eBay reported the data-source-down error, and finishes by expiring items.
		/// Every exception is reported and none is rethrown.
		/// </summary>
		private void UpdateSalesFrom(DateTime modTimeTo)
		{
			string mgsExec;

			try
			{
				UpdateStatus(
					"Updating sales from eBay...",
					0);

					
				DateTime lastUpdate;
				string val;
				if ( mAppSettings.GetString(LastSalesUpdate, out val, mAppEnvId, mAppUserId, SiteIdEnum.Unknown) )
				{
					lastUpdate = DateTime.Parse(val).AddSeconds(1);
				}
				else
				{
					lastUpdate = modTimeTo.AddDays(GET_SELLER_TRANSACTIONS_FROM_DAYS);
				}


				// GetSellerTransactions limits time range t+/-30 days, while GetSellerEvents is t+365 days
				// use smaller range here
				DateTime newModTimeToMax = lastUpdate.AddDays(30).AddSeconds(-1);
				// The window is capped at 30 days minus one second from its start. Example: a mark
				// 40 days old gives a window ending 10 days ago; that end is stored, and the next
				// run continues from there.
				if (modTimeTo > newModTimeToMax)
				{
					modTimeTo = newModTimeToMax;
				}

				GetSellerTransactionsCall api = new GetSellerTransactionsCall(mgr);
				PreApiCall(api);
				api.DetailLevel = 6;
				api.Timeout = mTimeoutUpdateSales;
				api.TransactionsPerPage = 200;
				api.PageNumber = 1;
				api.LastModifiedFrom = lastUpdate;
				api.LastModifiedTo = modTimeTo;

                if (api.LastModifiedTo < api.LastModifiedFrom)
                {
                    // this happens in case item is purchased as Personal Offer, which can have different
                    // endtime to GST time stamp, ignore 1 second gap, we will get information in next run
                    api.LastModifiedTo = api.LastModifiedFrom.AddSeconds(1);
                }

				int totalPages = 0;
				do
				{
                    ISaleCollection saleCol = api.GetSellerTransactions(out totalPages);

					// The buyer cache is rebuilt for each page, so a buyer is saved at most once
					// per page.
					Hashtable savedBuyer = new Hashtable();

					foreach (ISale sale in saleCol)
					{
						try
						{
							// load the item from local DB, get it from eBay if we don't have it
                            IItem item = new Item();
                            item.ItemId = sale.ItemId;

							// A transaction for an item not stored locally causes the full item to
							// be fetched and saved before the sale is processed.
							if ( !LoadItemEventFields(item) )
							{
								// we don't have this item - new item
								item = GetItemFromEBay(sale.ItemId, null);
							}

							ProcessSale(item, sale, savedBuyer);
						}
						catch (Exception ex)
						{
							val = String.Format(
								"UpdateSalesFrom - Failed to process transaction [ItemId={0}][TransactionId={1}][Exception={2}]: {3}",
								sale.ItemId == null ? "" : sale.ItemId,
								sale.TransactionId == null ? "" : sale.TransactionId,
								ex.GetType().Name,
								ex.Message);
							UpdateStatus(val, 0);
						}
					}

					// With totalPages 3, the loop fetches pages 1, 2 and 3 and stops when
					// PageNumber reaches 4. If the first call throws, the outer catch ends the
					// whole pull.
					api.PageNumber++;

				}while(api.PageNumber-1 < totalPages);

                // check whether data source is down error
                bool dataSourceDown = false;
                // Errors is a chain linked through NextError. Only the API_DATA_SOURCE_DOWN code
                // holds the mark back.
                APIException e = api.Errors;
                while (e != null)
                {
                    if (e.Code == API_DATA_SOURCE_DOWN)
                    {
                        dataSourceDown = true;
                        break;
                    }
                    e = e.NextError;
                }

                // update lastUpdate
                if (!dataSourceDown)
                    mAppSettings.SetString(LastSalesUpdate, modTimeTo.ToString(), mAppEnvId, mAppUserId, SiteIdEnum.Unknown);

                // updates itembase
				UpdateItemExpiration();

				UpdateStatus(
					"Finished updating sales.",
					100);
			}
			catch(APIException apiException)
			{
				mgsExec = APIException.GetErrorMessages(apiException);

				UpdateStatus(
					"UpdateSales failed: " + mgsExec,
					0);
			}
			catch(Exception ex)
			{
				UpdateStatus(
					"UpdateSales failed: " + ex.Message,
					0);
			}
		}

		/// <summary>
		/// This upserts one transaction as a local sale and, for auction and Dutch items, marks the
		/// item Sold. savedBuyer maps eBay user id to local buyer id, so each buyer is written once
		/// per batch. A new sale takes the item's checkout details id, while an existing sale's app
		/// data is reloaded so its local fields are kept. Item types other than these two keep
		/// their status here.
		/// </summary>
		private void ProcessSale(IItem item, ISale sale, Hashtable savedBuyer)
		{
			IItemAppData appData = (IItemAppData)((Item)item).AppData;

			// find SaleAppId, sale.Buyer.UserId
			int saleAppId=0, appBuyerId=0;

			if (!savedBuyer.Contains(sale.Buyer.UserId))
			{
				// GetSellerTransactions does not return email
				// we need update it from local DB

                int saveBuyer = SmartSaveBuyer(sale.Buyer);
				savedBuyer.Add(sale.Buyer.UserId, saveBuyer);
			}
			appBuyerId = (int)savedBuyer[sale.Buyer.UserId];

            // SDK 519, virtual list dart workaround
            // checkout data may not be specified
            if (!sale.Checkout.Details.Specified)
            {
                // Unspecified checkout details get zero shipping, insurance and handling, so the
                // saved sale has defined amounts. A purchase of quantity 1 never keeps additional
                // shipping.
                sale.Checkout.Details.AdditionalShippingCosts = 0;
                sale.Checkout.Details.InsuranceFee = 0;
                sale.Checkout.Details.ShippingHandlingCosts = 0;
            }
            if (sale.QuantityPurchased == 1)
            {
                sale.Checkout.Details.AdditionalShippingCosts = 0;
            }


			saleAppId = mEBS.FindSale(sale.ItemId, sale.TransactionId);
			bool saleIsNew = 0==saleAppId;

			ISaleAppData saleFields;

			if( !saleIsNew )
			{
				ISale savedSale = mEBS.LoadSale(saleAppId);
				saleFields = (ISaleAppData)savedSale.AppData;
			}
			else	// create sale
			{
				saleFields = new SaleAppData();
                saleFields.AppCheckoutDetailsId = item.Checkout.Details.AppId;
			}

			saleFields.AppCurrencyId = item.Currency;
			saleFields.AppItemId = appData.AppItemId;
			saleFields.AppItemType = item.Type;
			// The sale date is the checkout status's last modification time.
			saleFields.SaleDate = sale.Checkout.Status.LastTimeModified;
			saleFields.AppSiteId = item.SiteId;
			saleFields.Title = item.Title;
			saleFields.AppBuyerId = appBuyerId;
			sale.AppData = saleFields;

			mEBS.SaveSale(sale);

			if( saleIsNew )
			{
				string mgsExec = string.Format("GST created sale {0} for item ID {1} ({2})",
					saleFields.AppSaleId, sale.ItemId, saleFields.AppItemId);

				UpdateStatus( mgsExec,0 );
			}

			// ItemBase
			if( appData.AppStatus != AppStatusEnum.Sold )
			{
				// Dutch items get only the Sold status and an EndTime taken from the sale. The
				// auction branch also records the winning bidder, price and quantity.
				if (item.Type == ItemTypes.Auction || item.Type == ItemTypes.Dutch)
				{
					// sale is item Sold
					appData.AppStatus = AppStatusEnum.Sold;
					item.EndTime = sale.CreatedTime;

					if (item.Type == ItemTypes.Auction)
					{
						appData.HighBidderUserId = sale.Buyer.UserId;
						item.CurrentPrice = sale.Price;
						item.QuantitySold = sale.QuantityPurchased;
					}
					SaveItemEventFields(item);
				}
			}
		}

		/// <summary>
		/// This builds an unsaved sale of quantity 1 from an item. The buyer and checkout are
		/// clones of the item's, price and amount paid are CurrentPrice, and SaleDate is EndTime.
		/// The item needs a HighBidder and a Checkout, or the casts and clones throw.
		/// </summary>
		ISale CreateNewSale(IItem item)
		{
			Sale sale = new Sale();
			sale.AmountPaid = item.CurrentPrice;
			sale.Buyer = (User)((User)item.HighBidder).Clone();
			sale.Checkout = (CheckoutData)((CheckoutData)item.Checkout).Clone();

            // SDK 519, virtual list dart workaround
            // checkout data may not be specified
            if (!sale.Checkout.Details.Specified)
            {
                sale.Checkout.Details.AdditionalShippingCosts = 0;
                sale.Checkout.Details.InsuranceFee = 0;
                sale.Checkout.Details.ShippingHandlingCosts = 0;
            }


			sale.ItemId = item.ItemId;
			sale.Price = item.CurrentPrice;
			sale.QuantityPurchased = 1;
			ISaleAppData saleAppData = new SaleAppData();
			sale.AppData = saleAppData;
			saleAppData.AppCurrencyId = item.Currency;
			saleAppData.AppItemId = ((IItemAppData)item.AppData).AppItemId;
			saleAppData.AppItemType = item.Type;
			// use item.EndTime as saleDate until we find a better solution (sale.Checkout.Status.LastTimeModified)
			saleAppData.SaleDate = item.EndTime;
			saleAppData.Title = item.Title;
			return sale;
		}

		/// <summary>
		/// This pages through feedback 25 entries at a time, newest first. It stops at the first
		/// entry older than the mark, at a short page, once TotalFeedbacks entries have arrived, or
		/// on a page-level exception. Only FromBuyerToSeller entries are saved. The first entry
		/// seen becomes the new mark, which is stored only when at least one entry arrived.
		/// </summary>
		public void GetFeedbacksFromEBay(SiteIdEnum siteId)
		{
			string mgsExec = string.Format("Getting feedbacks for site {0}...", siteId.ToString());
			UpdateStatus(
				mgsExec,
				0);

			// config api
			GetFeedbackCall api = new GetFeedbackCall(mgr);
			PreApiCall(api);
			api.UserId = mAppUser.EBayUserId;
			api.SiteId = siteId;
			api.DetailLevel = 1;
			api.ItemsPerPage = 25;
			api.Timeout = mTimeoutGetFeedbacks;

			DateTime lastFeedbackTime;
			string val;
			if ( mAppSettings.GetString(LastFeedbackTime, out val, mAppEnvId, mAppUserId, siteId) )
			{
				lastFeedbackTime = DateTime.Parse(val).AddSeconds(1);
			}
			else
			{
				// Without a stored mark, the pull reaches back 29.95 days from now in UTC.
				lastFeedbackTime = DateTime.UtcNow.AddDays(GET_FEEDBACK_FROM_DAYS);
			}

			// do not save new update time unless we get any
			DateTime newLastFeedbackTime = SDKUtil.NULL_TIME;

			int page = 1;
			int received = 0;
			bool done = false;
			do
			{
				try
				{
					api.StartingPage = page;
					IFeedbackCollection feedbackCol = api.GetFeedback();
					received += feedbackCol.Count;
					
					foreach (IFeedback f in feedbackCol)
					{
						try
						{
							if (newLastFeedbackTime == SDKUtil.NULL_TIME)
							{
								newLastFeedbackTime = f.TimeOfComment;
							}

							// The first older entry ends the whole run, not just the page. This
							// relies on the entries arriving in descending time order.
							if (f.TimeOfComment.CompareTo(lastFeedbackTime) < 0)
							{
								done = true;
								break;
							}

							// we want to be notified of received feedback only
							// returned records are ordered by [last rcvd xor lastleft], descending
							if (f.FeedbackRole == FeedbackRoleEnum.FromBuyerToSeller)
							{
                                // commenting user may be either of buyer, or seller, no buyer or seller info for this record
								// FeedbackId 0 to indicate a new received feedback
								// a feedback with same parameters to an item changes over time
								int appFeedbackId = mEBS.FindFeedback(f.CommentingUserId, FeedbackRoleEnum.FromBuyerToSeller, f.ItemId);
								IFeedbackAppData feedbackData = new FeedbackAppData();
								feedbackData.AppFeedbackId = appFeedbackId;

								// find appSaleId
								feedbackData.AppUserId = mAppUserId;
								// The buyer's first matching sale is used. When there is none, the
								// feedback is saved without an AppSaleId and a status line is
								// written.
								IIntCollection saleOfBuyer = mEBS.FindSaleOfBuyer(f.CommentingUserId, f.ItemId);
								if (saleOfBuyer.Count == 0)
								{
									mgsExec = string.Format("Could not find sale record for eBay item {0}, buyer {1} to associate feedback", f.ItemId, f.CommentingUserId);
									UpdateStatus(mgsExec, 0);
								}
								else
								{
									feedbackData.AppSaleId = saleOfBuyer[0];
								}

								f.AppData = feedbackData;
								mEBS.SaveFeedback(f);

								// update buyer's feedback score
								if (appFeedbackId != 0)
								{
									// The stored buyer's score is refreshed only for feedback that
									// was already stored, and only when the score differs.
									IUser buyer = mEBS.LoadBuyer(f.CommentingUserId);
									if (buyer != null && buyer.FeedbackScore != f.CommentingUserScore)
									{
										buyer.FeedbackScore = f.CommentingUserScore;
										SaveBuyerEventFields(buyer);
									}
								}
							}
						}
						catch (Exception ex)
						{
							val = String.Format(
								"GetFeedbacksFromEBay - Failed to process feedback [ItemId={0}][TransactionId={1}][Exception={2}]: {3}",
								f.ItemId == null ? "" : f.ItemId,
								f.TransactionId == null ? "" : f.TransactionId,
								ex.GetType().Name,
								ex.Message);
							UpdateStatus(val, 0);
						}
					}

					// Example: with 60 feedbacks, the pages return 25, 25 and 10 entries, and the
					// short third page ends the loop. An empty page also ends it.
					page++;

					// we got every feedback from this user in 1 api call 
					if (feedbackCol.Count < api.ItemsPerPage || received >= api.TotalFeedbacks)
					{
						// done with this user
						done = true;
					}
				}
				catch (Exception ex)
				{
					val = String.Format("GetFeedbacksFromEBay - api.GetFeedback() loop failed [StartingPage={0}][Exception={1}]: {2}",
						api.StartingPage,
						ex.GetType().Name,
						ex.Message);
					UpdateStatus(val, 0);
					done = true;
				}
			}while (!done);

			if (newLastFeedbackTime != SDKUtil.NULL_TIME)
			{
				mAppSettings.SetString(LastFeedbackTime, newLastFeedbackTime.ToString(), mAppEnvId, mAppUserId, siteId);
			}
			UpdateStatus("Finished getting feedback.", 100);
		}

		/// <summary>
		/// This replaces the order's sales with the locally saved sales for the same item and
		/// transaction, carrying over quantity and price. Sales not found locally are dropped from
		/// the order, so orders should be pulled after sales, as ImportItemsFromEBay does.
		/// </summary>
		void FillOrderSales(IOrder orders)
		{
			ISaleCollection newSales = new SaleCollection();
			foreach(ISale sale in orders.Sales)
			{
				int saleId = mEBS.FindSale(sale.ItemId, sale.TransactionId);
				if ( saleId != 0 )
				{
					ISale insteadSale = mEBS.LoadSale(saleId);
					insteadSale.QuantityPurchased = sale.QuantityPurchased;
					insteadSale.Price = sale.Price;
					newSales.Add(insteadSale);
				}
			}
			orders.Sales = newSales;
		}

		/// <summary>
		/// This sets role and status on the shared call object and fetches. Both settings stay on
		/// api for its next use.
		/// </summary>
		static IOrderCollection GetSpecifiedOrders(IGetOrdersCall api, OrderRoles role, OrderStatusEnum status)
		{
			api.OrderRole = role;
			api.OrderStatus = status;
			return api.GetOrders();
		}

		/// <summary>
		/// This runs one GetOrders for each OrderStatusEnum member with a non-negative value and
		/// concatenates the results. Members with negative values are skipped.
		/// </summary>
		static IOrderCollection GetAllOrders(IGetOrdersCall api, OrderRoles role)
		{
			api.OrderRole = role;

			IOrderCollection orders = new OrderCollection();

			String[] orderStatusNames = Enum.GetNames(typeof(OrderStatusEnum));
			foreach (string statusName in orderStatusNames)
			{
				api.OrderStatus = (OrderStatusEnum)Enum.Parse(typeof(OrderStatusEnum), statusName, true);
				if ( (int)api.OrderStatus >= 0 )
				{
					IOrderCollection orderCol = api.GetOrders();
					orders.AddRange(orderCol);
				}
			}

			return orders;
		}


		/// <summary>
		/// This fetches the seller's Completed and PaidNotShipped orders from the last 29.99 days
		/// and fills each one with local sales. It keeps the saved order's AppData when the order
		/// is already known, sets the buyer from the first sale, and saves. A failing order is
		/// reported and skipped. The LastOrdersUpdate mark is written with the window end either
		/// way.
		/// </summary>
		public void UpdateOrdersFromEBay()
		{
			UpdateStatus(
				"Updating orders...",
				0);

			IGetOrdersCall api = new GetOrdersCall(mEBS.ApiCallSession);
			PreApiCall(api);

			DateTime to = System.DateTime.UtcNow;
			DateTime from = to.AddDays(-IMPORT_ORDER_TO_DAYS);
			IDateRange dateRange = new DateRangeImpl(from, to);

			api.DateRange = dateRange;

			IOrderCollection orders = new OrderCollection();

			IOrderCollection newOrders = GetSpecifiedOrders(api, OrderRoles.Seller, OrderStatusEnum.Completed);
			orders.AddRange(newOrders);
			newOrders = GetSpecifiedOrders(api, OrderRoles.Seller, OrderStatusEnum.PaidNotShipped);
			orders.AddRange(newOrders);

			foreach (IOrder order in orders)
			{
				try
				{
					// normal order contains sales, fill order with their sale info
					FillOrderSales(order);

					IOrder savedOrder = mOrdersManager.LoadOrderByEBayId(order.OrderId, false);
					IOrderAppData appData;
					if (savedOrder == null)
					{
						// save this new event data
						appData = new OrderAppData();
						order.AppData = appData;
					}
					else
					{
						// merge event data with saved order
						appData = (IOrderAppData)savedOrder.AppData;
						order.AppData = appData;
					}

					// update appdata
					if (order.Sales != null && order.Sales.Count > 0)
					{
                        //  sales[0].BuyerUserId always have value
                        // AppBuyerId from buyer user who purchased the first item in this order
						IUser orderBuyer = order.Sales[0].Buyer;
						if (orderBuyer != null)
						{
							// AppBuyerId is set only when the buyer carries buyer app data;
							// BuyerUserId is set for any non-null buyer.
							if (orderBuyer.AppData != null)
							{
								appData.AppBuyerId = ((IBuyerAppData)orderBuyer.AppData).AppBuyerId;
							}
							appData.BuyerUserId = orderBuyer.UserId;
						}
					}

					mOrdersManager.SaveOrder(order);
				}

				catch (Exception ex)
				{
					string mgsExec = String.Format(
						"UpdateOrdersFromEBay - Failed to process order [OrderId={0}][Exception={1}]: {2}",
						order.OrderId == null ? "" : order.OrderId,
						ex.GetType().Name,
						ex.Message);
					UpdateStatus(mgsExec, 0);
				}
			}

			mAppSettings.SetString(LastOrdersUpdate, to.ToString(), mAppEnvId, mAppUserId, SiteIdEnum.Unknown);

			UpdateStatus(
				"Finished updating orders.",
				100);
		}
		#endregion

		#region Feedbacks
		/// <summary>
		/// This loads the pending feedback rows for this user and environment into a DataSet table
		/// named Feedbacks.
		/// </summary>
		private DataSet LoadPendingFeedbacks()
		{
			return mDBKit.LoadIntoDataSet("Feedbacks",
				LOAD_PENDING_FEEDBACKS,
				mAppUserId,
				mAppEnvId);
		}

		/// <summary>
		/// This sends each pending feedback to the buyer of its sale. A success clears AppPending
		/// and AppError. An SdkException leaves the row pending, with the message in AppError. The
		/// DataSet is saved once, after all rows.
		/// </summary>
		public void LeaveFeedbacksToEBay()
		{
			UpdateStatus(
				"Leaving your feedback to buyers...",
				0);

			DataSet ds = LoadPendingFeedbacks();

			DataTableCollection tables = ds.Tables; 
			DataTable itemsTable = tables["Feedbacks"]; 
			int recordCount = itemsTable.Rows.Count;

			for (int i = 0; i < recordCount; ++i)
			{
				// Progress is (i+1)*100/count, so with 4 rows the steps are 25, 50, 75 and 100.
				// With no rows, the loop body never runs and nothing is divided by zero.
				int percent = (i + 1) * 100 / recordCount;

				LeaveFeedbackCall api = new LeaveFeedbackCall(mgr);
				PreApiCall(api);
				api.TargetUser = (string)ds.Tables["Feedbacks"].Rows[i]["BuyerUserId"];
				api.Comment = EBaySession.ExtractFeedbackFromDS(ds, i);
				api.Timeout = mTimeoutLeaveFeedbacks;

				try
				{
					ds.Tables["Feedbacks"].Rows[i]["AppError"] = "";
					api.LeaveFeedback();

					ds.Tables["Feedbacks"].Rows[i]["AppPending"] = 0;	// feedback successfully sent
					UpdateStatus("Leaving your feedback to buyers...", percent);
				}
				catch(SdkException e)
				{
					ds.Tables["Feedbacks"].Rows[i]["AppError"] = e.Message;
					string msg = string.Format("Failed to leave feedback to user {0} for item {1}: {2}", api.TargetUser, api.Comment.ItemId, e.Message);
					UpdateStatus(msg, percent);
				}
			}

			mEBS.SaveFeedbacksFromDS(ds);

			UpdateStatus(
				"Finished leaving feedback.",
				100);
		}
		#endregion
        #region Import data

		/// <summary>
		/// This imports the seller's items ending from 29.95 days ago to 365 days ahead, page by
		/// page. For items already stored, it keeps the local AppItemId, sku and notes. It then
		/// resets the sales mark to the window start, pulls sales up to now, and finally pulls
		/// orders. A failing item or page is reported and skipped; any other failure is reported
		/// and rethrown.
		/// </summary>
		public void ImportItemsFromEBay()
		{
			UpdateStatus("Importing items from eBay...", 0);
			
			try
			{
				// import items of current eBay ID, regardless of ENV
				DateTime now = System.DateTime.UtcNow;
				DateTime importFromDays = now.AddDays(IMPORT_ITEMS_FROM_DAYS);

                GetSellerListCall api = new GetSellerListCall(mgr);
                PreApiCall(api);

                // Returns ItemType and current Price
                api.DetailLevel = 14;
				// GetSellerList configuration in APP_SETTING table sample
				// 	APP_SETTING	-1	GetSellerListConfig	14,200
				api.EndTimeFrom = importFromDays;
				api.EndTimeTo = now.AddDays(IMPORT_ITEMS_TO_DAYS);
				api.UserId = mgr.RequestUserId;
				api.Timeout = mTimeoutImportItems;
				api.ItemsPerPage = 200;
				api.PageNumber = 1;
				string val;
				// If the detail level parses but the page size does not, DetailLevel has already
				// changed and ItemsPerPage keeps 200.
				if ( mAppSettings.GetString(GetSellerListConfig, out val, mAppEnvId, -1, SiteIdEnum.Unknown) )
				{
					string[] configKeyVal = val.Split(new char[]{','});
					try{
						api.DetailLevel = Int32.Parse(configKeyVal[0]);
						api.ItemsPerPage = Int32.Parse(configKeyVal[1]);
					}
					catch(Exception ex)
					{
						UpdateStatus("Failed to parse GetSellerList config: " + ex.Message, 0);
					}
				}

				int totalPages = 0;
				ArrayList importedBuyers = new ArrayList();
				do
				{
					try
					{
						IItemCollection items = api.GetSellerList(out totalPages);

						foreach (IItem item in items)
						{
							try
							{
								mEBS.SetAppStatus(item);

								IItemAppData appData = (IItemAppData)item.AppData;

								// fill in minimum bid to start price, because this info is not returned by GetSellerList
								if (appData.AppStatus == AppStatusEnum.Sold || appData.AppStatus == AppStatusEnum.Unsold)
								{
									// GetSellerList does not return the minimum bid, so ended
									// items (Sold or Unsold) take their start price for it.
									item.MinimumToBid = item.StartPrice;	// mark end item
								}

								appData.AppUserId = mAppUserId;

								// A region text is turned into a region id only when the
								// environment's data store is a DataStore.
								if (item.Region != "")
								{
									DataStore ds = mEBS.Environment.DataStore as DataStore;
									if (ds != null)
									{
										item.RegionId = ds.RegionStringToId(item.Region, item.SiteId);
									}
								}

								// if we have this item, preserve sku and notes
								val = "";
								string notes="";
								// val is reused as the sku buffer. It is reset to empty first so
								// the previous item's sku cannot carry over.
								int appItemId = FindItem(item.ItemId, ref val, ref notes);

								if (0 != appItemId)
								{
									appData.AppItemId = appItemId;
									appData.AppSku = val;
									appData.AppNotes = notes;
								}

								mEBS.SaveItem(item);

								// importedBuyers makes sure each high bidder is saved once per
								// import.
								if (item.HighBidder!=null && !importedBuyers.Contains(item.HighBidder.UserId))
								{
                                    SmartSaveBuyer(item.HighBidder);
									importedBuyers.Add(item.HighBidder.UserId);
								}
							}
							catch (Exception ex)
							{
								val = String.Format(
									"ImportItemsFromEBay - Failed to process item [ItemId={0}][Exception={1}]: {2}",
									item.ItemId == null ? "" : item.ItemId,
									ex.GetType().Name,
									ex.Message);
								UpdateStatus(val, 0);
							}
						}

						// PageNumber advances after each page, whether it succeeds or fails. If GetSellerList throws
						// before totalPages is set on page 1, totalPages stays 0 and the loop
						// ends.
						api.PageNumber++;

					}
					catch (Exception ex)
					{
						// fails entire page
						val = String.Format(
							"ImportItemsFromEBay - Failed to process api.GetSellerList(out totalPages) [PageNumber={0}][Exception={1}]: {2}",
							api.PageNumber,
							ex.GetType().Name,
							ex.Message);
						UpdateStatus(val, 0);
						api.PageNumber++;
					}

				}while(api.PageNumber-1 < totalPages);

				UpdateStatus("Importing transactioins from eBay...", 66);

				// Setting the mark to the window start makes UpdateSalesFrom begin 1 s later. The
				// 29.95-day span fits inside its 30-day cap, so the whole range comes in one
				// window.
				mAppSettings.SetString(LastSalesUpdate, importFromDays.ToString(), mAppEnvId, mAppUserId, SiteIdEnum.Unknown);
				UpdateSalesFrom(now);

				if (mDBKit.IsAccessDatabase())
				{
					// wait for mdb database to flush, otherwise orders are not found by sales
					Thread.Sleep(6000);
				}

				UpdateOrdersFromEBay();
			}
			catch(Exception ex)
			{
				UpdateStatus("Importing items failed: " + ex.Message, 100);
				throw ex;
			}

			UpdateStatus("Finished importing items.",	100);
		}

		/// <summary>
		/// This refreshes the app user's eBay profile and, for store owners, the store categories,
		/// then saves the user. An empty email from eBay keeps the stored one. Any exception is
		/// reported and not rethrown, and in that case the user is not saved.
		/// </summary>
		public void UpdateUserDetailsFromEBay()
		{
			UpdateStatus(
				"Updating user details...",
				50);

			try
			{
				// Method 1, through GetUserCall
				IGetUserCall api = new GetUserCall(mgr);
				PreApiCall(api);
				api.UserId = mEBS.AppUser.EBayUserId;
				mEBS.AppUser.EBayUser = api.GetUser();

				if (mEBS.AppUser.EBayUser.Email != "")
				{
					mEBS.AppUser.Email = mEBS.AppUser.EBayUser.Email;
				}

				if (mEBS.AppUser.EBayUser.StoreOwner)
				{
					// Method 2 to get store details because GetUserCall can not return StoreCategories
					GetStoreDetailsCall api2 = new GetStoreDetailsCall(mgr);
					PreApiCall(api2);
					api2.StorefrontOwner = mEBS.AppUser.EBayUserId;

					mEBS.AppUser.StoreCategories = api2.GetStoreDetails();
					
					// ignore setups warnning - Store Doesn't have categories defined
					if (api2.Errors != null)
					{
						// Errors here are reported as a warning only. The store categories are
						// already assigned, and the save still goes ahead.
						UpdateStatus("Warnning: " + api2.Errors.Message, 100);
					}
					
				}

				mEBS.Environment.UserManager.SaveUser(mEBS.AppUser);

				UpdateStatus(
					"Finished updating user details.",
					100);
			}
			catch(APIException apiException)
			{
				string mgsExec = APIException.GetErrorMessages(apiException);

				UpdateStatus(
					"UpdateUserDetails failed: " + mgsExec,
					0);
			}
			catch(Exception ex)
			{
				UpdateStatus(
					"UpdateUserDetails failed: " + ex.Message,
					0);
			}
		}

		/// <summary>
		/// This writes the attribute XML, error text and product fields back for rows changed in
		/// the DataSet. The seven positional parameters map to source columns in the same order as
		/// the SET list followed by WHERE.
		/// </summary>
		private void UpdateItemAttributesFromDS(DataSet ds)
		{
			System.Data.Common.DbConnection conn = null;

			try
			{
				conn = mDBKit.GetConnection();
				conn.Open();

				System.Data.Common.DbDataAdapter adapter = mDBKit.CreateDataAdapter();
				adapter.UpdateCommand = mDBKit.GetOleDbCommand(
					@"UPDATE Items SET 
  Attributes=?, AppError=?, ProductId=?, IncludeStockPhotoURL=?, 
  IncludePrefilledItemInformation=?, UseStockPhotoURLAsGallery=? WHERE AppItemId=?",
					conn);
				adapter.UpdateCommand.CommandType = CommandType.Text; // use '?' format
				adapter.UpdateCommand.Parameters.Add("?", OleDbType.VarWChar, 0, "Attributes");
				adapter.UpdateCommand.Parameters.Add("?", OleDbType.VarWChar, 0, "AppError");
				adapter.UpdateCommand.Parameters.Add("?", OleDbType.VarWChar, 0, "ProductId");
				adapter.UpdateCommand.Parameters.Add("?", OleDbType.Integer, 0, "IncludeStockPhotoURL");
				adapter.UpdateCommand.Parameters.Add("?", OleDbType.Integer, 0, "IncludePrefilledItemInformation");
				adapter.UpdateCommand.Parameters.Add("?", OleDbType.Integer, 0, "UseStockPhotoURLAsGallery");

				adapter.UpdateCommand.Parameters.Add("?", OleDbType.Integer, 0, "AppItemId");

				adapter.Update(ds, "Items");
			}
			finally
			{
				conn.Close();
				conn.Dispose();
			}
		}

		/// <summary>
		/// This covers this user's Active items on the given site whose Attributes column is NULL
		/// or empty. It runs SyncItemAttributesAndProdInfo on each and copies any resulting
		/// attribute XML and product info into the row. A failure goes to AppError. The DataSet is
		/// written only when a row was filled or failed, and the return value counts the filled
		/// rows.
		/// </summary>
		public int ImportItemsAttributesFromEBay(SiteIdEnum siteId)
		{
			UpdateStatus(
				String.Format("Importing item Attributes data for ...",
				siteId.ToString()),
				50);

			int itemCount = 0;
			int errCount = 0;
			
			DataSet ds = mDBKit.LoadIntoDataSet("Items",
@"SELECT 
 ItemId, CategoryId, Category2Id, SiteId, Attributes, AppStatus, AppItemId, AppError, 
 ProductId, IncludeStockPhotoURL, IncludePrefilledItemInformation, UseStockPhotoURLAsGallery 
FROM Items WHERE AppStatus=? AND AppEnvId=? AND AppUserId=?",
				(int)AppStatusEnum.Active, mAppEnvId, mAppUserId);

			foreach(DataRow row in ds.Tables[0].Rows)
			{
				if (!row.IsNull("Attributes"))
				{
					string ds_attrsXml = (string)row["Attributes"];
					if (ds_attrsXml.Length > 0)
					{
						// already have attributes
						continue;
					}
				}

				// find item ID
				SiteIdEnum ds_siteId = (SiteIdEnum)row["SiteId"];
				// All Active items are loaded, and the site filter is applied here in memory.
				if (ds_siteId != siteId)
				{
					continue;
				}

				Item item = new Item();
				item.SiteId = ds_siteId;
				item.ItemId = (string)row["ItemId"];
				item.CategoryId = (int)row["CategoryId"];
				item.Category2Id = (int)row["Category2Id"];

				try
				{
					if (SyncItemAttributesAndProdInfo(item))
					{
						Attributes attrs = (Attributes)item.Attributes;
						if (attrs != null)
						{
							row["Attributes"] = attrs.ToXml();
							if (item.ProductInfo != null)
							{
								IProductInfo prod = item.ProductInfo;
								row["ProductId"] = prod.ProductId;
								row["IncludeStockPhotoURL"] = prod.IncludeStockPhotoURL;
								row["IncludePrefilledItemInformation"] = prod.IncludePrefilledItemInformation;
								row["UseStockPhotoURLAsGallery"] = prod.UseStockPhotoURLAsGallery;
							}
							itemCount++;
						}
					}
				}
				catch(Exception e)
				{
					row["AppError"] = e.Message;
					errCount++;

					string mgsExec = string.Format("Failed to import Attributes for item {0}: {1}.", item.ItemId, e.Message);

					UpdateStatus(
						mgsExec,
						50
						);
				}
			}

			if (itemCount > 0 || errCount > 0)
			{
				UpdateItemAttributesFromDS(ds);
			}

			UpdateStatus(
				String.Format("Finished importing item Attributes data for {0}.",
				siteId.ToString()),
				50);
			return itemCount;
		}

		/// <summary>
		/// This throws when the site's categories are not in the database. It returns true when the
		/// primary or secondary category is attribute-enabled. In that case, existing attribute
		/// sets are rewrapped in a fresh Attributes object and given a category id, trying the
		/// primary category first and the secondary only if that fails. When the item has product
		/// info, a selling page fetch is made for the primary category.
		/// </summary>
		private bool SyncItemAttributesAndProdInfo(IItem item)
		{
			bool updated = false;

			ICategoryCollection cats = mEBS.Environment.LoadAllCategories(item.SiteId);
			if (cats == null || cats.Count == 0)
			{
				throw new SdkException(String.Format(
					"SyncItemAttributesAndProdInfo: no categories data found for the site {0} in database. Please call IEBaySynchronizer.SynchronizeCategory for this site first.",
					item.SiteId.ToString())
					);
			}

			if (IsCategoryAttributeEnabled(cats, item.CategoryId) ||
				IsCategoryAttributeEnabled(cats, item.Category2Id)
				)
			{
                IAttributes attrs = item.Attributes;
                IAttributeSetCollection attrSets = (attrs != null) ? attrs.AttributeSets : null;
				if (attrSets != null && attrSets.Count != 0)
				{
					// category id maybe unknown - newer so environment needs to be synced
					// try detect valid category id from AttrId
					// all attributes in a given AttributeSet must belong to the same Category (or Category2).
					Attributes cleanAttrs = new Attributes();

					cleanAttrs.AttributeSets = attrSets;
					item.Attributes = cleanAttrs;

					ICategory cat1 = FindCategory(cats, item.CategoryId);
					ICategory cat2 = FindCategory(cats, item.Category2Id);


					// R533: (avoid dumb error)
					// A business seller may submit multiple AttributeSet nodes,
					// only if each AttributeSet node has its own CategoryID attribute.

					// update oldest version data
					if (! EBaySession.FillCategoryId(attrSets, cat1) )
					{
						EBaySession.FillCategoryId(attrSets, cat2);
					}
				}

				if (item.ProductInfo != null)
				{
					// find the matching category
					ProductCollection prods = new ProductCollection();
					IProduct prod = new Product();

					// mark pre-queried product
					prod.Id = item.ProductInfo.ProductId;
					ICategory cat = mEBS.Environment.LoadCategory(item.SiteId, item.CategoryId);
					prod.AppData = cat;

					prods.Add(prod);
					// The product's AppData carries the category, so
					// GetProductSellingPagesFromEBay can read its CS id and version.
					GetProductSellingPagesFromEBay(prods);
				}

				updated = true;
			}

			return updated;
		}

		/// <summary>
		/// This reloads the listed local items and fetches each one from eBay while keeping its
		/// local AppData. It then syncs attributes and saves the item and its high bidder. A
		/// failing item is reported and the loop continues. The return value counts items that got
		/// through the attribute sync.
		/// </summary>
		public int RefreshItemsFromEBay(IIntCollection itemIds)
		{
			UpdateStatus(
				"Refresing item data from eBay ...",
				50);

			int syncCount = 0;

			IItemCollection items = mEBS.LoadItemSet(itemIds);

			foreach (IItem item in items)
			{
				try
				{
					IItem syncedItem = GetItemFromEBayNoSave(item.ItemId, item);

					SyncItemAttributesAndProdInfo(syncedItem);

					syncCount++;

					mEBS.SaveItem(syncedItem);
					if (syncedItem.HighBidder != null)
					{
						SmartSaveBuyer(syncedItem.HighBidder);
					}
				}
				catch (Exception ex)
				{
					string msg = String.Format(
						"UpdatePricesFromEBay - Failed to process event [ItemId={0}][Exception={1}]: {2}",
						item.ItemId == null ? "" : item.ItemId,
						ex.GetType().Name,
						ex.Message);
					UpdateStatus(msg, 0);
				}
			}

			UpdateStatus(
				"Finished refresing item data.",
				100);

			return syncCount;
		}

		/// <summary>
		/// This asks eBay for shipping and insurance for a sale's item, using its quantity and
		/// ship-to zip. It stores both on the sale's checkout status and saves the sale. An unknown
		/// sale id throws. The call does not go through PreApiCall, so no XML hooks attach.
		/// </summary>
		public void GetShippingRateOfSale(int appSaleId)
		{
			UpdateStatus(
				string.Format("Get shipping rate for {0}...", appSaleId),
				0);

			ISale sale = mEBS.LoadSale(appSaleId);
			if (sale == null)
			{
				throw new SdkException("GetShippingRateOfSale: invalid appSaleId");
			}

			ICheckoutStatusData checkoutStatus = sale.Checkout.Status;

			IGetItemShippingCall api = new GetItemShippingCall();
            api.ApiCallSession = mEBS.ApiCallSession;
			api.ItemId = sale.ItemId;
			api.QuantitySold = sale.QuantityPurchased;
			api.ShipToZipcode = checkoutStatus.ShippingAddress.Zip;

			IShippingRate shipping = api.GetItemShipping();

			checkoutStatus.InsuranceTotal = shipping.InsuranceFee;
			checkoutStatus.ShippingFee = shipping.ShippingFee;

			mEBS.SaveSale(sale);

			UpdateStatus("Finished getting shipping rate.", 100);
		}

		/// <summary>
		/// This sends every order with CompletedInDB status, and a success sets the status to
		/// Completed. Each order is saved afterward either way, so a failed order keeps its
		/// AppError and stays CompletedInDB for the next run. The return value is the number of
		/// orders sent.
		/// </summary>
		public int AddOrdersToEBay()
		{
			UpdateStatus(
				"Adding orders to eBay...",
				0);

			int added = 0;

			IOrderCollection orders = mOrdersManager.LoadOrdersByStatus(OrderStatusEnum.CompletedInDB, true);
			foreach(IOrder order in orders)
			{
				IOrderAppData appData = (IOrderAppData)order.AppData;
				try
				{
					appData.AppError = "";

					IAddOrderCall api = new AddOrderCall(mEBS.ApiCallSession);
					api.Order = order;

					api.AddOrder();

					order.Status = OrderStatusEnum.Completed;

					added++;
				}
				catch(Exception ex)
				{
					string msg = String.Format(
						"AddOrdersToEBay - Failed to process order [AppOrderId={0}][Exception={1}]: {2}",
						appData.AppOrderId,
						ex.GetType().Name,
						ex.Message);
					UpdateStatus(msg, 0);
					appData.AppError = ex.Message;
				}

				mOrdersManager.SaveOrder(order);
			}

			UpdateStatus("Finished adding orders to eBay.", 100);

			return added;
		}

		/// <summary>
		/// Each product's AppData must be an ICategory with a CS, whose id and version go into the
		/// request. Returned pages reuse the AppId of a page already stored for the same product,
		/// so saving updates that page instead of adding another. Failures are reported and
		/// rethrown.
		/// </summary>
		public IProductSellingPageCollection GetProductSellingPagesFromEBay(IProductCollection prods)
		{
			IProductSellingPageCollection productSellingPages = null;
			try
			{
				// make a product page request
				SellingPageRequestCollection reqs = new SellingPageRequestCollection();
				foreach (IProduct prod in prods)
				{
					ICategory cat = (ICategory)prod.AppData;

					SellingPageRequest req = new SellingPageRequest();
					req.ProductId = prod.Id;
					req.CSId = cat.CS.CSId;
					req.CSVersion = cat.CS.CSVersion;
					reqs.Add(req);
				}
				
				// call api
                eBay.SDK.API.GetProductSellingPagesCall api = new eBay.SDK.API.GetProductSellingPagesCall(mEBS.ApiCallSession);
				productSellingPages = api.GetProductSellingPages(reqs, SellingPageUseCases.Default);

				IProductSellingPagesManager pm = mEBS.Environment.ProductSellingPagesManager;

				// save product selling page sample
				foreach (IProductSellingPage page in productSellingPages)
				{
					IProductSellingPage savedPage = pm.LoadProductSellingPageByProductId(page.ProductId);
					if (savedPage != null)
					{
						page.AppId = savedPage.AppId;
					}
					pm.SaveProductSellingPage(page);
				}
			}
			catch (Exception ex)
			{
				string msg = String.Format("GetProductSellingPagesFromEBay - Failed. [Exception={0}]: {1}",
					ex.GetType().Name,
					ex.Message);
				UpdateStatus(msg, 0);
				throw ex;
			}
			return productSellingPages;
		}

		/// <summary>
		/// Second chance items are verified through ListPersonalOfferItem, which keeps errors in
		/// AppError. All other items go through CalculateNormalItemListingFee, which also rethrows.
		/// </summary>
		public void CalculateListingFees(IItem item)
		{
            if (item.Type == ItemTypes.SecondChance)
            {
                ListPersonalOfferItem(mgr, item, true);
            }
			else
			{
                CalculateNormalItemListingFee(item);
			}
		}

        /// <summary>
        /// This reads the BuyerAbbrev child node into sale.Buyer, creating the buyer and its app
        /// data when missing. When that node is absent, it returns false and leaves the sale alone.
        /// </summary>
        private static bool ExtractBuyerAbbr(XmlGetHelper gch, ISale sale)
        {
            bool result = false;

            // get buyerA
            XmlGetHelper gchBuyerAbbr = gch.GetChildNode("BuyerAbbrev");
            if (gchBuyerAbbr != null)
            {
                result = true;
                if (sale.Buyer == null)
                {
                    sale.Buyer = new User();
                    sale.Buyer.AppData = new BuyerAppData();
                }
                // incomplete buyer info
                sale.Buyer.UserId = gchBuyerAbbr.GetStringTrim("UserId");
                sale.Buyer.Email = gchBuyerAbbr.GetStringTrim("Email");
                sale.Buyer.FeedbackScore = gchBuyerAbbr.GetInteger("FeedbackScore");
                sale.Buyer.SiteId = (SiteIdEnum)gchBuyerAbbr.GetInteger("SiteId");
            }

            return result;
        }

        /// <summary>
        /// This sorts sales in place by descending price, swapping pairs. Example: prices 5, 9, 7
        /// become 9, 5, 7 after the first pass and 9, 7, 5 after the second.
        /// </summary>
        private static void SortSaleCollectionByTransPrice(ISaleCollection sales)
        {
            for (int i = 0; i < sales.Count - 1; i++)
            {
                for (int j = i + 1; j < sales.Count; j++)
                {
                    if (sales[j].Price > sales[i].Price)
                    {
                        ISale s = sales[i];
                        sales[i] = sales[j];
                        sales[j] = s;
                    }
                }
            }
        }
        /// <summary>
        /// handles an auction end
        /// </summary>
        public void Import_AuctionEndOfAuction(INotification nt)
        {
            // This loads the ended item locally, or fetches it from eBay. It then copies type,
            // times, bids, price, currency and a clone of the checkout from the notification. With
            // sales present, an auction processes its first sale and a Dutch item processes sales
            // until its quantity runs out; any other type throws. Without sales, the item becomes
            // Unsold.
            IItem pnItem = nt.Item;
            IItem item;

            string sku = "", notes = "";
            int appItemId = FindItem(pnItem.ItemId, ref sku, ref notes);
            if (0 != appItemId)
            {
                item = mEBS.LoadItem(appItemId, new LoadItemOptions());
            }
            else
            {
                // new item
                item = GetItemFromEBay(pnItem.ItemId, null);    // saves itemdata
            }

            IItemAppData appData = (IItemAppData)((Item)item).AppData;

            item.Type = pnItem.Type;
            item.StartTime = pnItem.StartTime;
            item.EndTime = pnItem.EndTime;
            item.BidCount = pnItem.BidCount;
            item.CurrentPrice = pnItem.CurrentPrice;
            item.Currency = pnItem.Currency;
            item.Checkout = pnItem.Checkout.Clone();

            if (nt.Sales != null) // closed OR viewable
            {
                // found item has trans
                Hashtable savedBuyer = new Hashtable();

                // hack to set qty item (pn sends 0 item, 1 trans)
                // if multi-bid wins, it sends multiple sale items

                if (item.Type == ItemTypes.Auction)
                {
                    ProcessSale(item, nt.Sales[0], savedBuyer);
                }
                else if (item.Type == ItemTypes.Dutch)
                {
                    // Purchases are capped by the quantity still left. Example: quantity 5 with
                    // sales of 3 and 3 processes 3, then 2, and records QuantitySold 5.
                    int numLeft = item.Quantity;
                    foreach (ISale sale in nt.Sales)
                    {
                        if (sale.QuantityPurchased > numLeft)
                        {
                            sale.QuantityPurchased = numLeft;
                        }
                        numLeft -= sale.QuantityPurchased;
                        ProcessSale(item, sale, savedBuyer);
                        if (numLeft <= 0)
                        {
                            break;
                        }
                    }
                    item.QuantitySold = item.Quantity - numLeft;
                    SaveItemEventFields(item);
                }
                else
                    throw new PlatformNotificationException("PN: Invalid item type found.");
            }
            else
            {
                // ReserveNotMet?
                appData.AppStatus = AppStatusEnum.Unsold;
                SaveItemEventFields(item);
            }

        }

        /// <summary>
        /// import notifications which have checkout data
        /// </summary>
        private void ImportCheckoutNotification(INotification nt)
        {
            // CheckoutBuyerRequestsTotal
            // AuctionCheckoutComplete
            // FixedPriceEndOfTransaction

            // NotificationItem
            IItem ntItem = nt.Item;
            // SaleItem
            ISale newSale = nt.Sales[0];

            // prepare Item
            IItem item = new Item();
            // This is shared by the three checkout notifications. The first notification sale is
            // merged into the stored sale for the same item and transaction, or cloned as a new
            // sale that takes the item's checkout. The result is then passed to ProcessSale. The
            // notification must carry at least one sale.
            item.ItemId = ntItem.ItemId;

            if (!LoadItemEventFields(item))
            {
                item = GetItemFromEBay(ntItem.ItemId, null);    // saves itemdata
            }

            IItemAppData itemAppData = (IItemAppData)((Item)item).AppData;

            // update data
            // item.quantitySold can be increased in ProcessSale()
            item.CurrentPrice = ntItem.CurrentPrice;

            // prepare Sale
            string transId = newSale.TransactionId;
            int saleId = mEBS.FindSale(ntItem.ItemId, transId);

            // A saleId of 0 from FindSale is passed straight to LoadSale. The null check below
            // covers the case where no sale comes back.
            ISale sale = mEBS.LoadSale(saleId);
            if (sale == null)
            {
                // create new sale
                sale = newSale.Clone();
                if (item.Checkout != null)
                {
                    sale.Checkout = item.Checkout.Clone();
                }
            }

            sale.TransactionId = transId;

            sale.Price = newSale.Price;
            sale.QuantityPurchased = newSale.QuantityPurchased;
            sale.AmountPaid = newSale.AmountPaid;

            // Only these checkout status fields and the buyer's identity come from the
            // notification. Other stored checkout data is kept.
            sale.Checkout.Status.IncompleteState = newSale.Checkout.Status.IncompleteState;
            sale.Checkout.Status.StatusIs = newSale.Checkout.Status.StatusIs;
            sale.Checkout.Status.PaymentMethodUsed = newSale.Checkout.Status.PaymentMethodUsed;
            sale.Checkout.Status.ShippingAddress = newSale.Checkout.Status.ShippingAddress.Clone();
            sale.Checkout.Status.BuyerEditedPayment = newSale.Checkout.Status.BuyerEditedPayment;

            sale.Buyer.UserId = newSale.Buyer.UserId;
            sale.Buyer.Email = newSale.Buyer.Email;
            sale.Buyer.FeedbackScore = newSale.Buyer.FeedbackScore;
            sale.Buyer.SiteId = newSale.Buyer.SiteId;

            IBuyerAppData buyerAppData = (IBuyerAppData)sale.Buyer.AppData;
            if (buyerAppData != null)
            {
                // The buyer's stored shipping address follows the sale's newest address.
                buyerAppData.ShippingAddress = sale.Checkout.Status.ShippingAddress;
            }

            Hashtable savedBuyer = new Hashtable();
            ProcessSale(item, sale, savedBuyer);
        }

        /// <summary>
        /// All three checkout notifications are handled the same way.
        /// </summary>
        public void Import_CheckoutBuyerRequestsTotal(INotification nt)
        {
            ImportCheckoutNotification(nt);
        }

        public void Import_AuctionCheckoutComplete(INotification nt)
        {
            ImportCheckoutNotification(nt);
        }

        public void Import_FixedPriceEndOfTransaction(INotification nt)
        {
            ImportCheckoutNotification(nt);
        }

        /// <summary>
        /// This refreshes the time, bid, currency and price fields from the notification item, then
        /// processes the notification's first sale.
        /// </summary>
        public void Import_FixedPriceTransaction(INotification nt)
        {
            IItem pnItem = nt.Item;
            IItem item = new Item();
            item.ItemId = pnItem.ItemId;

            if (!LoadItemEventFields(item))
            {
                item = GetItemFromEBay(pnItem.ItemId, null);    // saves itemdata
            }

            item.StartTime = pnItem.StartTime;
            item.EndTime = pnItem.EndTime;
            item.BidCount = pnItem.BidCount;
            item.Currency = pnItem.Currency;
            item.CurrentPrice = pnItem.CurrentPrice;

            Hashtable savedBuyer = new Hashtable();
            this.ProcessSale(item, nt.Sales[0], savedBuyer);
        }

        /// <summary>
        /// This ties a received feedback to the buyer's first sale on the item, and throws when
        /// there is no such sale. A feedback already stored is reloaded through that sale and
        /// updated; otherwise the notification's copy is saved as a new feedback.
        /// </summary>
        public void Import_FeedbackForSeller(INotification nt)
        {
            string itemId = nt.Item.ItemId;
            string buyerId = nt.Feedback.CommentingUserId;

            IIntCollection saleIds = mEBS.FindSaleOfBuyer(buyerId, itemId);
            if (saleIds.Count == 0)
            {
                throw new PlatformNotificationException("PN: No sale record found for received feedback.");
            }
            int saleId = saleIds[0];

            IFeedback feedback;
            IFeedbackAppData feedbackData;

            // merge new feedback data with saved feedback in database.
            IFeedback newFeedback = nt.Feedback;

            int feedbackId = mEBS.FindFeedback(buyerId, FeedbackRoleEnum.FromBuyerToSeller, itemId);

            if (feedbackId != 0)
            {
                feedback = mEBS.LoadFeedback(saleId, FeedbackRoleEnum.FromBuyerToSeller);
                feedbackData = (IFeedbackAppData)feedback.AppData;
            }
            else
            {
                feedback = newFeedback.Clone();
                feedbackData = new FeedbackAppData();
                feedback.AppData = feedbackData;

                feedbackData.AppFeedbackId = 0;
                feedbackData.AppSaleId = saleId;
            }

            feedback.ItemId = itemId;
            feedback.CommentingUserId = buyerId;

            feedback.TimeOfComment = newFeedback.TimeOfComment;
            feedback.CommentType = newFeedback.CommentType;
            feedback.FeedbackRole = newFeedback.FeedbackRole;

            // Empty strings and a score of -1 mean "not supplied", so the stored values are kept
            // in those cases.
            if (newFeedback.CommentText != "") feedback.CommentText = newFeedback.CommentText;
            if (newFeedback.CommentingUserScore != -1) feedback.CommentingUserScore = newFeedback.CommentingUserScore;
            if (newFeedback.Followup != "") feedback.Followup = newFeedback.Followup;
            if (newFeedback.Response != "") feedback.Response = newFeedback.Response;

            mEBS.SaveFeedback(feedback);
        }
        #endregion

		/// <summary>
		/// This verifies the item with eBay to get estimated fees. When stored images exist,
		/// PhotoCount and PhotoUrl are replaced with the image count and URLs from
		/// NullPictureService. The original values are restored in finally. Errors set AppError and
		/// are rethrown.
		/// </summary>
		internal void CalculateNormalItemListingFee(IItem item)
        {
            IItemAppData appData = (IItemAppData)item.AppData;

            int pict = item.PhotoCount;
            string url = item.PhotoUrl;
            // gen pict url
            int imageCount = mEBS.ImageManager.GetCount(appData.AppItemId);
            if (imageCount != 0)
            {
                item.PhotoCount = imageCount;
                item.PhotoUrl = NullPictureService.MakePictureUrls(imageCount);
            }

            try
            {
                appData.AppError = "";

                VerifyAddItemCall api = new VerifyAddItemCall(mgr);
                PreApiCall(api);

                api.ItemToAdd = item;

                // output: item.EstimatedFees
                api.VerifyAddItem();
            }
            catch (APIException e)
            {
                appData.AppError = APIException.GetErrorMessages(e);
                throw e;
            }
            catch (SdkException e)
            {
                appData.AppError = e.Message;
                throw e;
            }
            finally //R837
            {
                item.PhotoCount = pict;
                item.PhotoUrl = url;
            }
        }
	}
}
