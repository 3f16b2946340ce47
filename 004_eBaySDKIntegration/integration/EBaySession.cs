// Part of the eBay SDK that 004 is a piece of (missing from the first commit): the session of one
// user, with the store of items, buyers, sales, feedback, orders and pictures that
// EBaySynchronizerImpl keeps in step with eBay (tables Items, Users, Sales, Feedbacks, Orders and
// ItemImages of the program's database).
using System;
using System.Collections;
using System.Data;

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
	/// Each of the user's items, buyers, sales, feedback and orders is saved the same way: a local
	/// id of 0 means the row is new, so it is inserted with RunInsert, and the key that comes back
	/// is written into the object's app data. Any other id updates that row by its key. Searches
	/// and list loads filter on the session's AppEnvId and AppUserId. Loads by a local id
	/// (LoadItem, LoadSale and the image loads) filter on that id alone.
	/// </summary>
	public class EBaySession : IEBaySession
	{
		/// <summary>
		/// The columns SaveItem writes, AppItemId aside.
		/// </summary>
		static readonly string[] ITEM_COLUMNS = {
			"ItemId", "AppEnvId", "AppUserId", "AppSku", "AppNotes", "ItemType", "Title", "SubTitle", "Description",
			"SiteId", "ItemCurrency", "CategoryId", "Category2Id", "Quantity", "QuantitySold", "Duration",
			"StartPrice", "CurrentPrice", "BuyItNowPrice", "ReservePrice", "MinimumToBid", "BidCount",
			"StartTime", "EndTime", "ScheduleTime", "Region", "RegionId", "HighBidderUserId", "OriginalItemId",
			"RecipientUserId", "CopyEmailToSeller", "PaymentTerms", "Attributes", "ProductId", "IncludeStockPhotoURL",
			"IncludePrefilledItemInformation", "UseStockPhotoURLAsGallery", "EstimatedFees", "AppStatus",
			"AppModDate", "AppCheckoutDetailsId", "AppError" };

		/// <summary>
		/// The order must match the values array in SaveSale, one value per column. There are 20 of
		/// each, and the key is added after them for the UPDATE's WHERE.
		/// </summary>
		static readonly string[] SALE_COLUMNS = {
			"AppEnvId", "AppUserId", "ItemId", "TransactionId", "AppItemId", "AppItemType", "AppBuyerId",
			"BuyerUserId", "Title", "AppSiteId", "AppCurrencyId", "QuantityPurchased", "Price", "AmountPaid",
			"SaleDate", "CreatedTime", "AppCheckoutDetailsId", "ShippingFee", "InsuranceTotal", "ShipToZip" };

		/// <summary>
		/// The order must match the 13 values in SaveFeedback. An insert also writes AppPending as
		/// a 14th column, which is not in this list, so an update never changes it.
		/// </summary>
		static readonly string[] FEEDBACK_COLUMNS = {
			"AppEnvId", "AppUserId", "AppSaleId", "ItemId", "TransactionId", "FeedbackRole", "CommentingUserId",
			"CommentingUserScore", "CommentType", "CommentText", "TimeOfComment", "Response", "Followup" };

		private EnvironmentImpl mEnvironment;
		private IAppUser mAppUser;
		/// <summary>
		/// Created with the session and filled in by the constructor. Calls made through
		/// ApiCallSession therefore carry this user's token and eBay user id.
		/// </summary>
		private ApiSession mApiCallSession = new ApiSession();
		private StatusPublisher mStatusPublisher = new StatusPublisher();
		private OrdersManager mOrdersManager;
		private ImageManager mImageManager;
		/// <summary>
		/// Stays null until EBaySynchronizer is first read.
		/// </summary>
		private IEBaySynchronizer mEBaySynchronizer;

		/// <summary>
		/// A session for user: the API session gets the environment's keys and address and the
		/// user's token and eBay user id.
		/// </summary>
		public EBaySession(EnvironmentImpl environment, IAppUser user)
		{
			// The environment supplies the database helper and AppEnvId. The user supplies
			// AppUserId, which the queries below use to scope rows.
			mEnvironment = environment;
			mAppUser = user;
			mApiCallSession.Application = environment.Application;
			mApiCallSession.Developer = environment.Developer;
			mApiCallSession.Certificate = environment.Certificate;
			mApiCallSession.Url = environment.ApiServerUrl;
			// The user's token is wrapped in an ApiToken for the API session.
			mApiCallSession.Token = new ApiToken(user.Token);
			mApiCallSession.RequestUserId = user.EBayUserId;
			// Both managers keep this session so that they can reach Db, Environment and AppUser.
			// They are built last, after every field they read is set.
			mOrdersManager = new OrdersManager(this);
			mImageManager = new ImageManager(this);
		}

		public IEnvironment Environment { get { return mEnvironment; } }
		public IAppUser AppUser { get { return mAppUser; } }
		public IApiSession ApiCallSession { get { return mApiCallSession; } }
		public IStatusPublisher StatusPublisher { get { return mStatusPublisher; } }
		public IOrdersManager OrdersManager { get { return mOrdersManager; } }
		public IImageManager ImageManager { get { return mImageManager; } }

		/// <summary>
		/// Built on the first read and then reused for the session's lifetime, so every caller
		/// shares one synchronizer.
		/// </summary>
		public IEBaySynchronizer EBaySynchronizer
		{
			get
			{
				if (mEBaySynchronizer == null)
				{
					mEBaySynchronizer = new EBaySynchronizerImpl(this);
				}
				return mEBaySynchronizer;
			}
		}

		/// <summary>
		/// Each RunScalar, RunUpdate, RunInsert and LoadIntoDataSet call on this helper opens and
		/// closes its own connection.
		/// </summary>
		internal DBKit Db { get { return mEnvironment.DbHelper; } }
		int EnvId { get { return mEnvironment.AppEnvId; } }
		int UserId { get { return mAppUser.AppUserId; } }

		#region Items
		/// <summary>
		/// The user's items of a status, as table "Items".
		/// </summary>
		public DataSet LoadItemsWithStatusToDS(AppStatusEnum status, LoadItemOptions options)
		{
			// The table is named "Items" so that ExtractItemFromDS and SaveItemsFromDS can find it
			// by name. Ordering by AppItemId keeps row indexes stable between loads. The status
			// enum goes to the database as its number.
			return Db.LoadIntoDataSet("Items", "SELECT * FROM Items WHERE AppStatus=? AND AppEnvId=? AND AppUserId=? ORDER BY AppItemId",
				status, EnvId, UserId);
		}

		/// <summary>
		/// The item of row index of table "Items". A row's RelistId (the item it relists) becomes
		/// the item's OriginalItemId.
		/// </summary>
		public IItem ExtractItemFromDS(DataSet ds, int index, LoadItemOptions options)
		{
			// index is a row position, not an AppItemId, and an index outside the table throws.
			return ItemFromRow(ds.Tables["Items"].Rows[index], options);
		}

		/// <summary>
		/// Writes back the changed rows of table "Items".
		/// </summary>
		public void SaveItemsFromDS(DataSet ds)
		{
			// Every column except the key goes into the UPDATE's SET list. The data set must
			// therefore hold only real Items columns, as a SELECT * from LoadItemsWithStatusToDS
			// does.
			DataTable items = ds.Tables["Items"];
			ArrayList columns = new ArrayList();
			foreach (DataColumn column in items.Columns)
			{
				if (column.ColumnName != "AppItemId")
				{
					columns.Add(column.ColumnName);
				}
			}
			// SaveChangedRows writes only rows in the Modified state and then accepts all changes.
			// Rows that were added or deleted in the table are not written to the database.
			Db.SaveChangedRows(items, "Items", "AppItemId", (string[])columns.ToArray(typeof(string)));
		}

		public IItem LoadItem(int appItemId, LoadItemOptions options)
		{
			// Looks the item up by its local key only, with no environment or user filter. The
			// result is null when no row has that id.
			DataRowCollection rows = DbValue.Rows(Db, "SELECT * FROM Items WHERE AppItemId=?", appItemId);
			return rows.Count == 0 ? null : ItemFromRow(rows[0], options);
		}

		/// <summary>
		/// Ids with no stored item are skipped, so the result can hold fewer items than ids were
		/// passed.
		/// </summary>
		public IItemCollection LoadItemSet(IIntCollection appItemIds)
		{
			IItemCollection items = new ItemCollection();
			foreach (int id in appItemIds)
			{
				IItem item = LoadItem(id, new LoadItemOptions(true));
				if (item != null)
				{
					items.Add(item);
				}
			}
			return items;
		}

		/// <summary>
		/// Maps a full Items row to an Item with an ItemAppData, and reads the columns that
		/// SaveItem writes. The row must come from a SELECT * because RelistId, which is not in
		/// ITEM_COLUMNS, is read too.
		/// </summary>
		IItem ItemFromRow(DataRow row, ILoadItemOptions options)
		{
			Item item = new Item();
			ItemAppData app = new ItemAppData();
			item.AppData = app;
			app.AppItemId = DbValue.Int(row["AppItemId"]);
			app.AppUserId = DbValue.Int(row["AppUserId"]);
			app.AppSku = DbValue.Text(row["AppSku"]);
			app.AppNotes = DbValue.Text(row["AppNotes"]);
			// AppStatus, ItemType, SiteId and ItemCurrency are stored as enum numbers, which is
			// how DBKit writes enums, and are cast back here.
			app.AppStatus = (AppStatusEnum)DbValue.Int(row["AppStatus"]);
			app.AppError = DbValue.Text(row["AppError"]);
			app.HighBidderUserId = DbValue.Text(row["HighBidderUserId"]);
			app.CopyEmailToSeller = DbValue.Flag(row["CopyEmailToSeller"]);
			app.AppCheckoutDetailsId = DbValue.Int(row["AppCheckoutDetailsId"]);
			// AppModDate is the time of the last SaveItem, which DBKit stores as "yyyy-MM-dd
			// HH:mm:ss" text.
			app.AppModDate = DbValue.Time(row["AppModDate"]);

			item.ItemId = DbValue.Text(row["ItemId"]);
			item.Type = (ItemTypes)DbValue.Int(row["ItemType"]);
			item.Title = DbValue.Text(row["Title"]);
			item.SubTitle = DbValue.Text(row["SubTitle"]);
			item.Description = DbValue.Text(row["Description"]);
			item.SiteId = (SiteIdEnum)DbValue.Int(row["SiteId"]);
			item.Currency = (CurrencyEnum)DbValue.Int(row["ItemCurrency"]);
			item.CategoryId = DbValue.Int(row["CategoryId"]);
			item.Category2Id = DbValue.Int(row["Category2Id"]);
			item.Quantity = DbValue.Int(row["Quantity"]);
			item.QuantitySold = DbValue.Int(row["QuantitySold"]);
			item.Duration = DbValue.Int(row["Duration"]);
			item.StartPrice = DbValue.Money(row["StartPrice"]);
			item.CurrentPrice = DbValue.Money(row["CurrentPrice"]);
			item.BuyItNowPrice = DbValue.Money(row["BuyItNowPrice"]);
			item.ReservePrice = DbValue.Money(row["ReservePrice"]);
			item.MinimumToBid = DbValue.Money(row["MinimumToBid"]);
			item.BidCount = DbValue.Int(row["BidCount"]);
			item.StartTime = DbValue.Time(row["StartTime"]);
			item.EndTime = DbValue.Time(row["EndTime"]);
			item.ScheduleTime = DbValue.Time(row["ScheduleTime"]);
			item.Region = DbValue.Text(row["Region"]);
			item.RegionId = DbValue.Int(row["RegionId"]);
			item.RecipientUserId = DbValue.Text(row["RecipientUserId"]);
			item.EstimatedFees = DbValue.Money(row["EstimatedFees"]);
			// When RelistId has a value it takes the place of the stored OriginalItemId. For
			// example, RelistId "200" with OriginalItemId "100" gives OriginalItemId "200".
			string relistId = DbValue.Text(row["RelistId"]);
			item.OriginalItemId = relistId.Length > 0 ? relistId : DbValue.Text(row["OriginalItemId"]);
			// The checkout details id is set in two places: the app data above and the item's
			// Checkout.Details.AppId.
			item.Checkout.Details.AppId = app.AppCheckoutDetailsId;

			// SaveItem stores payment terms as XML text and writes "" when there are none, so an
			// empty column leaves the item's PaymentTerms untouched.
			string terms = DbValue.Text(row["PaymentTerms"]);
			if (terms.Length > 0)
			{
				item.PaymentTerms = new PaymentTerms();
				new PaymentTermsSerializer(item.PaymentTerms).FromXml(terms);
			}
			// The Attributes XML is parsed only when the options ask for it. Otherwise
			// item.Attributes keeps whatever the new Item starts with.
			if (options.LoadAttributes)
			{
				item.Attributes = eBay.SDK.Model.Attributes.Attributes.FromXml(DbValue.Text(row["Attributes"]));
			}
			// ProductInfo is built only when a ProductId is stored, and its three flags are read
			// only in that case.
			string productId = DbValue.Text(row["ProductId"]);
			if (productId.Length > 0)
			{
				item.ProductInfo = new ProductInfo();
				item.ProductInfo.ProductId = productId;
				item.ProductInfo.IncludeStockPhotoURL = DbValue.Flag(row["IncludeStockPhotoURL"]);
				item.ProductInfo.IncludePrefilledItemInformation = DbValue.Flag(row["IncludePrefilledItemInformation"]);
				item.ProductInfo.UseStockPhotoURLAsGallery = DbValue.Flag(row["UseStockPhotoURLAsGallery"]);
			}
			// The high bidder is looked up among the stored buyers. When no buyer row has that
			// user id, LoadBuyer returns null and HighBidder stays null, even though the id itself
			// is kept in the app data.
			if (app.HighBidderUserId.Length > 0)
			{
				item.HighBidder = LoadBuyer(app.HighBidderUserId);
			}
			return item;
		}

		/// <summary>
		/// Adds the item (AppItemId 0, which then gets its id) or updates it.
		/// </summary>
		public void SaveItem(IItem item)
		{
			// An item without app data gets one through SetAppStatus. That call also gives the
			// item a status computed from its end time and sales before it is saved.
			if (item.AppData == null)
			{
				SetAppStatus(item);
			}
			IItemAppData app = (IItemAppData)item.AppData;
			ItemAppData appData = app as ItemAppData;
			// When the app data has no high bidder id, the id of the item's HighBidder object is
			// used instead.
			string highBidder = app.HighBidderUserId;
			if ((highBidder == null || highBidder.Length == 0) && item.HighBidder != null)
			{
				highBidder = item.HighBidder.UserId;
			}
			IProductInfo product = item.ProductInfo;
			// The order must match ITEM_COLUMNS. AppUserId 0 falls back to the session's user.
			// AppModDate is set to the current local time on every save. AppCheckoutDetailsId is
			// read only from a concrete ItemAppData, and any other IItemAppData saves 0.
			object[] values = {
				item.ItemId, EnvId, app.AppUserId == 0 ? UserId : app.AppUserId, app.AppSku, app.AppNotes, item.Type,
				item.Title, item.SubTitle, item.Description, item.SiteId, item.Currency, item.CategoryId, item.Category2Id,
				item.Quantity, item.QuantitySold, item.Duration, item.StartPrice, item.CurrentPrice, item.BuyItNowPrice,
				item.ReservePrice, item.MinimumToBid, item.BidCount, item.StartTime, item.EndTime, item.ScheduleTime,
				item.Region, item.RegionId, highBidder, item.OriginalItemId, item.RecipientUserId, app.CopyEmailToSeller,
				item.PaymentTerms == null ? "" : new PaymentTermsSerializer(item.PaymentTerms).ToXml(),
				item.Attributes == null ? "" : ((eBay.SDK.Model.Attributes.Attributes)item.Attributes).ToXml(),
				product == null ? "" : product.ProductId, product != null && product.IncludeStockPhotoURL,
				product != null && product.IncludePrefilledItemInformation, product != null && product.UseStockPhotoURLAsGallery,
				item.EstimatedFees, app.AppStatus, DateTime.Now, appData == null ? 0 : appData.AppCheckoutDetailsId, app.AppError };
			// RunInsert returns MAX(AppItemId) read after the insert. That value becomes the
			// item's id, so saving the same object a second time turns into an update.
			if (app.AppItemId == 0)
			{
				// The placeholders are built from the column count. ITEM_COLUMNS has 42 entries,
				// so 41 commas each become ", ?", and with the leading "?" that gives 42
				// placeholders.
				app.AppItemId = Db.RunInsert("Items", "AppItemId", string.Format("INSERT INTO Items ({0}) VALUES (?{1})",
					string.Join(", ", ITEM_COLUMNS), new string(',', ITEM_COLUMNS.Length - 1).Replace(",", ", ?")), values);
			}
			else
			{
				// The key is added after the 42 values because it fills the last "?", the one in
				// WHERE AppItemId=?.
				object[] args = new object[values.Length + 1];
				values.CopyTo(args, 0);
				args[values.Length] = app.AppItemId;
				Db.RunUpdate(string.Format("UPDATE Items SET {0}=? WHERE AppItemId=?", string.Join("=?, ", ITEM_COLUMNS)), args);
			}
		}

		/// <summary>
		/// Sets the item's local status from its state on eBay: Active until it ends, then Sold
		/// when some of it sold, else Unsold.
		/// </summary>
		public void SetAppStatus(IItem item)
		{
			// A missing app data object is created for the session's user, so later casts to
			// IItemAppData succeed.
			if (item.AppData == null)
			{
				ItemAppData app = new ItemAppData();
				app.AppUserId = UserId;
				item.AppData = app;
			}
			IItemAppData appData = (IItemAppData)item.AppData;
			// An item with no end time, or one that ends after DateTime.UtcNow, is Active. For an
			// item that has ended, QuantitySold 2 gives Sold and QuantitySold 0 gives Unsold.
			if (item.EndTime == SDKUtil.NULL_TIME || item.EndTime > DateTime.UtcNow)
			{
				appData.AppStatus = AppStatusEnum.Active;
			}
			else
			{
				appData.AppStatus = item.QuantitySold > 0 ? AppStatusEnum.Sold : AppStatusEnum.Unsold;
			}
			// When the item has no HighBidder object, the stored HighBidderUserId is left
			// unchanged.
			if (item.HighBidder != null)
			{
				appData.HighBidderUserId = item.HighBidder.UserId;
			}
		}
		#endregion

		#region Buyers
		/// <summary>
		/// The stored buyer of the eBay user id, null when there is none.
		/// </summary>
		public IUser LoadBuyer(string userId)
		{
			// AppUserType=0 marks buyer rows, which SaveBuyer inserts with that same literal. The
			// lookup is by eBay user id within this environment and user.
			DataRowCollection rows = DbValue.Rows(Db,
				"SELECT eBayUserAppId, Email, FeedbackScore FROM Users WHERE UserId=? AND AppEnvId=? AND AppUserId=? AND AppUserType=0",
				userId, EnvId, UserId);
			if (rows.Count == 0)
			{
				return null;
			}
			// Only UserId, Email and FeedbackScore are stored, so SiteId and StoreOwner keep their
			// defaults.
			User buyer = new User();
			buyer.UserId = userId;
			buyer.Email = DbValue.Text(rows[0]["Email"]);
			buyer.FeedbackScore = DbValue.Int(rows[0]["FeedbackScore"]);
			BuyerAppData app = new BuyerAppData();
			app.AppBuyerId = DbValue.Int(rows[0]["eBayUserAppId"]);
			buyer.AppData = app;
			return buyer;
		}

		/// <summary>
		/// Adds or updates the buyer; gives their local id.
		/// </summary>
		public int SaveBuyer(IUser buyer)
		{
			// Looking the buyer up by eBay user id first means that saving the same user again
			// updates the existing row instead of adding a second one.
			IUser saved = LoadBuyer(buyer.UserId);
			int appBuyerId;
			if (saved == null)
			{
				appBuyerId = Db.RunInsert("Users", "eBayUserAppId",
					"INSERT INTO Users (UserId, AppEnvId, AppUserId, AppUserType, Email, FeedbackScore) VALUES (?, ?, ?, 0, ?, ?)",
					buyer.UserId, EnvId, UserId, buyer.Email, buyer.FeedbackScore);
			}
			else
			{
				// An existing buyer keeps their key, and only Email and FeedbackScore are
				// rewritten.
				appBuyerId = ((IBuyerAppData)saved.AppData).AppBuyerId;
				Db.RunUpdate("UPDATE Users SET Email=?, FeedbackScore=? WHERE eBayUserAppId=?", buyer.Email, buyer.FeedbackScore, appBuyerId);
			}
			// The key is written back into the buyer. Any AppData that is not an IBuyerAppData is
			// replaced by a new BuyerAppData.
			IBuyerAppData app = buyer.AppData as IBuyerAppData;
			if (app == null)
			{
				app = new BuyerAppData();
				buyer.AppData = app;
			}
			app.AppBuyerId = appBuyerId;
			return appBuyerId;
		}

		IUser LoadBuyerById(int appBuyerId, string userId)
		{
			// Resolves the local buyer key to an eBay user id. When no Users row has that key, the
			// userId passed in is used instead; LoadSale passes the sale's BuyerUserId column.
			object id = Db.RunScalar("SELECT UserId FROM Users WHERE eBayUserAppId=?", appBuyerId);
			IUser buyer = LoadBuyer(id == null ? userId : DbValue.Text(id));
			// When no buyer is stored, a stand-alone User with that id and an empty BuyerAppData
			// is returned. A sale loaded by LoadSale therefore always has a Buyer.
			if (buyer == null)
			{
				buyer = new User();
				buyer.UserId = userId;
				buyer.AppData = new BuyerAppData();
			}
			return buyer;
		}
		#endregion

		#region Sales
		/// <summary>
		/// The local id of the sale, 0 when it is not stored.
		/// </summary>
		public int FindSale(string itemId, string transactionId)
		{
			// RunScalar gives null when no row matches, and DbValue.Int turns the result into the
			// int that is returned.
			return DbValue.Int(Db.RunScalar("SELECT AppSaleId FROM Sales WHERE ItemId=? AND TransactionId=? AND AppEnvId=? AND AppUserId=?",
				itemId, transactionId, EnvId, UserId));
		}

		/// <summary>
		/// The local ids of the buyer's sales of an item.
		/// </summary>
		public IIntCollection FindSaleOfBuyer(string buyerUserId, string itemId)
		{
			// The same buyer can hold several transactions of one item, so more than one id can
			// come back, in ascending AppSaleId order.
			IIntCollection ids = new IntCollection();
			foreach (DataRow row in DbValue.Rows(Db,
				"SELECT AppSaleId FROM Sales WHERE BuyerUserId=? AND ItemId=? AND AppEnvId=? AND AppUserId=? ORDER BY AppSaleId",
				buyerUserId, itemId, EnvId, UserId))
			{
				ids.Add(DbValue.Int(row["AppSaleId"]));
			}
			return ids;
		}

		/// <summary>
		/// The stored sale, null when there is none.
		/// </summary>
		public ISale LoadSale(int appSaleId)
		{
			// The sale is looked up by its key alone, without the environment or user filter.
			DataRowCollection rows = DbValue.Rows(Db, "SELECT * FROM Sales WHERE AppSaleId=?", appSaleId);
			if (rows.Count == 0)
			{
				return null;
			}
			DataRow row = rows[0];
			Sale sale = new Sale();
			sale.ItemId = DbValue.Text(row["ItemId"]);
			sale.TransactionId = DbValue.Text(row["TransactionId"]);
			sale.QuantityPurchased = DbValue.Int(row["QuantityPurchased"]);
			sale.Price = DbValue.Money(row["Price"]);
			sale.AmountPaid = DbValue.Money(row["AmountPaid"]);
			sale.CreatedTime = DbValue.Time(row["CreatedTime"]);
			// AppCurrencyId fills both sale.Currency and the app data, and SaleDate fills both the
			// checkout status's LastTimeModified and app.SaleDate.
			sale.Currency = (CurrencyEnum)DbValue.Int(row["AppCurrencyId"]);
			// The buyer is rebuilt from AppBuyerId, falling back to the BuyerUserId column.
			sale.Buyer = LoadBuyerById(DbValue.Int(row["AppBuyerId"]), DbValue.Text(row["BuyerUserId"]));
			sale.Checkout.Details.AppId = DbValue.Int(row["AppCheckoutDetailsId"]);
			sale.Checkout.Status.LastTimeModified = DbValue.Time(row["SaleDate"]);
			sale.Checkout.Status.ShippingFee = DbValue.Money(row["ShippingFee"]);
			sale.Checkout.Status.InsuranceTotal = DbValue.Money(row["InsuranceTotal"]);
			sale.Checkout.Status.ShippingAddress.Zip = DbValue.Text(row["ShipToZip"]);

			SaleAppData app = new SaleAppData();
			app.AppSaleId = appSaleId;
			app.AppItemId = DbValue.Int(row["AppItemId"]);
			app.AppItemType = (ItemTypes)DbValue.Int(row["AppItemType"]);
			app.AppBuyerId = DbValue.Int(row["AppBuyerId"]);
			app.AppCheckoutDetailsId = DbValue.Int(row["AppCheckoutDetailsId"]);
			app.AppCurrencyId = (CurrencyEnum)DbValue.Int(row["AppCurrencyId"]);
			app.AppSiteId = (SiteIdEnum)DbValue.Int(row["AppSiteId"]);
			app.SaleDate = DbValue.Time(row["SaleDate"]);
			app.Title = DbValue.Text(row["Title"]);
			sale.AppData = app;
			return sale;
		}

		/// <summary>
		/// Adds the sale (AppSaleId 0, which then gets its id) or updates it.
		/// </summary>
		public void SaveSale(ISale sale)
		{
			// AppData must already be an ISaleAppData. When it is null, reading app.AppItemId
			// below throws.
			ISaleAppData app = (ISaleAppData)sale.AppData;
			ICheckoutStatusData status = sale.Checkout.Status;
			// The order must match SALE_COLUMNS. A missing Buyer saves "" as BuyerUserId, and a
			// missing ShippingAddress saves "" as ShipToZip. AppBuyerId comes from the app data,
			// not from Buyer.
			object[] values = {
				EnvId, UserId, sale.ItemId, sale.TransactionId, app.AppItemId, app.AppItemType, app.AppBuyerId,
				sale.Buyer == null ? "" : sale.Buyer.UserId, app.Title, app.AppSiteId, app.AppCurrencyId,
				sale.QuantityPurchased, sale.Price, sale.AmountPaid, app.SaleDate, sale.CreatedTime, app.AppCheckoutDetailsId,
				status.ShippingFee, status.InsuranceTotal, status.ShippingAddress == null ? "" : status.ShippingAddress.Zip };
			if (app.AppSaleId == 0)
			{
				// SALE_COLUMNS has 20 entries, so 19 commas become ", ?" and the statement gets 20
				// placeholders in all. The new key is stored in AppSaleId.
				app.AppSaleId = Db.RunInsert("Sales", "AppSaleId", string.Format("INSERT INTO Sales ({0}) VALUES (?{1})",
					string.Join(", ", SALE_COLUMNS), new string(',', SALE_COLUMNS.Length - 1).Replace(",", ", ?")), values);
			}
			else
			{
				// The key fills the final "?" of WHERE AppSaleId=?.
				object[] args = new object[values.Length + 1];
				values.CopyTo(args, 0);
				args[values.Length] = app.AppSaleId;
				Db.RunUpdate(string.Format("UPDATE Sales SET {0}=? WHERE AppSaleId=?", string.Join("=?, ", SALE_COLUMNS)), args);
			}
		}
		#endregion

		#region Feedback
		/// <summary>
		/// The local id of the feedback of a role that a user gave on an item, 0 when there is none.
		/// </summary>
		public int FindFeedback(string commentingUserId, FeedbackRoleEnum role, string itemId)
		{
			// The role is sent as its enum number, matching how SaveFeedback stores FeedbackRole.
			return DbValue.Int(Db.RunScalar(
				"SELECT AppFeedbackId FROM Feedbacks WHERE CommentingUserId=? AND FeedbackRole=? AND ItemId=? AND AppEnvId=? AND AppUserId=?",
				commentingUserId, role, itemId, EnvId, UserId));
		}

		/// <summary>
		/// The stored feedback of a role on a sale, null when there is none.
		/// </summary>
		public IFeedback LoadFeedback(int appSaleId, FeedbackRoleEnum role)
		{
			// The table is named "Feedbacks" so that ExtractFeedbackFromDS can find it. When
			// several rows match, only the first is returned.
			DataSet ds = Db.LoadIntoDataSet("Feedbacks", "SELECT * FROM Feedbacks WHERE AppSaleId=? AND FeedbackRole=? AND AppEnvId=? AND AppUserId=?",
				appSaleId, role, EnvId, UserId);
			return ds.Tables[0].Rows.Count == 0 ? null : ExtractFeedbackFromDS(ds, 0);
		}

		/// <summary>
		/// The feedback of row index of table "Feedbacks". For feedback to leave, the sale's
		/// transaction (column SaleTransactionId) stands in for a missing TransactionId.
		/// </summary>
		public static IFeedback ExtractFeedbackFromDS(DataSet ds, int index)
		{
			// Any data set with a "Feedbacks" table works here, including one whose query adds
			// extra columns.
			DataRow row = ds.Tables["Feedbacks"].Rows[index];
			Feedback f = new Feedback();
			f.ItemId = DbValue.Text(row["ItemId"]);
			f.TransactionId = DbValue.Text(row["TransactionId"]);
			// The fallback applies only when the TransactionId is empty and the table has a
			// SaleTransactionId column.
			if (f.TransactionId.Length == 0 && row.Table.Columns.Contains("SaleTransactionId"))
			{
				f.TransactionId = DbValue.Text(row["SaleTransactionId"]);
			}
			f.FeedbackRole = (FeedbackRoleEnum)DbValue.Int(row["FeedbackRole"]);
			f.CommentingUserId = DbValue.Text(row["CommentingUserId"]);
			f.CommentType = DbValue.Text(row["CommentType"]);
			f.CommentText = DbValue.Text(row["CommentText"]);
			f.TimeOfComment = DbValue.Time(row["TimeOfComment"]);
			f.Response = DbValue.Text(row["Response"]);
			f.Followup = DbValue.Text(row["Followup"]);
			// CommentingUserScore is optional in the table, and the score stays at its default
			// when the column is missing.
			if (row.Table.Columns.Contains("CommentingUserScore"))
			{
				f.CommentingUserScore = DbValue.Int(row["CommentingUserScore"]);
			}
			FeedbackAppData app = new FeedbackAppData();
			app.AppFeedbackId = DbValue.Int(row["AppFeedbackId"]);
			app.AppSaleId = DbValue.Int(row["AppSaleId"]);
			app.AppUserId = DbValue.Int(row["AppUserId"]);
			f.AppData = app;
			return f;
		}

		/// <summary>
		/// Adds the feedback (AppFeedbackId 0, which then gets its id) or updates it. New feedback
		/// from the seller to a buyer is pending: LeaveFeedbacksToEBay sends it.
		/// </summary>
		public void SaveFeedback(IFeedback feedback)
		{
			// AppData must be an IFeedbackAppData. AppUserId 0 falls back to the session's user.
			IFeedbackAppData app = (IFeedbackAppData)feedback.AppData;
			object[] values = {
				EnvId, app.AppUserId == 0 ? UserId : app.AppUserId, app.AppSaleId, feedback.ItemId, feedback.TransactionId,
				feedback.FeedbackRole, feedback.CommentingUserId, feedback.CommentingUserScore, feedback.CommentType,
				feedback.CommentText, feedback.TimeOfComment, feedback.Response, feedback.Followup };
			if (app.AppFeedbackId == 0)
			{
				// The extra value is AppPending: true only for feedback from the seller to a
				// buyer, stored as 1 or 0. With 13 columns, 13 commas become ", ?" and the leading
				// "?" makes 14 placeholders.
				object[] args = new object[values.Length + 1];
				values.CopyTo(args, 0);
				args[values.Length] = feedback.FeedbackRole == FeedbackRoleEnum.FromSellerToBuyer;
				app.AppFeedbackId = Db.RunInsert("Feedbacks", "AppFeedbackId", string.Format("INSERT INTO Feedbacks ({0}, AppPending) VALUES (?{1})",
					string.Join(", ", FEEDBACK_COLUMNS), new string(',', FEEDBACK_COLUMNS.Length).Replace(",", ", ?")), args);
			}
			else
			{
				// An update rewrites the 13 columns but leaves AppPending and AppError as they
				// are, so the pending state stays unchanged.
				object[] args = new object[values.Length + 1];
				values.CopyTo(args, 0);
				args[values.Length] = app.AppFeedbackId;
				Db.RunUpdate(string.Format("UPDATE Feedbacks SET {0}=? WHERE AppFeedbackId=?", string.Join("=?, ", FEEDBACK_COLUMNS)), args);
			}
		}

		/// <summary>
		/// Writes back AppPending and AppError of the changed rows of table "Feedbacks".
		/// </summary>
		public void SaveFeedbacksFromDS(DataSet ds)
		{
			// Only rows in the Modified state are written, and only their AppPending and AppError
			// columns. The table must have an AppFeedbackId column.
			Db.SaveChangedRows(ds.Tables["Feedbacks"], "Feedbacks", "AppFeedbackId", new string[] { "AppPending", "AppError" });
		}
		#endregion

		/// <summary>
		/// Gives each attribute set of the category's characteristic set the category's id; true
		/// when there was one.
		/// </summary>
		public static bool FillCategoryId(IAttributeSetCollection attributeSets, ICategory category)
		{
			// The result is true when at least one set matched. For example, with CSId 7, only
			// sets whose AttributeSetId is 7 get the category's id. A null category or
			// characteristic set, or no match, gives false.
			bool filled = false;
			if (category != null && category.CS != null)
			{
				foreach (IAttributeSet set in attributeSets)
				{
					if (set.AttributeSetId == category.CS.CSId)
					{
						set.CategoryId = category.CategoryId;
						filled = true;
					}
				}
			}
			return filled;
		}
	}

	/// <summary>
	/// The user's orders (table Orders; their sales point to them by Sales.AppOrderId).
	/// </summary>
	public class OrdersManager : IOrdersManager
	{
		/// <summary>
		/// The session supplies the database helper and the environment and user ids that scope the
		/// Orders queries.
		/// </summary>
		private EBaySession mSession;

		public OrdersManager(EBaySession session)
		{
			mSession = session;
		}

		public IOrder LoadOrderByEBayId(string orderId, bool loadSales)
		{
			// When several stored orders share an eBay OrderId, the one with the lowest AppOrderId
			// is returned.
			IOrderCollection orders = Load("OrderId=?", orderId, loadSales);
			return orders.Count == 0 ? null : orders[0];
		}

		public IOrderCollection LoadOrdersByStatus(OrderStatusEnum status, bool loadSales)
		{
			return Load("Status=?", status, loadSales);
		}

		/// <summary>
		/// filter is pasted into the SQL, and its single "?" comes first, so value must be the
		/// first argument, ahead of the environment and user ids.
		/// </summary>
		IOrderCollection Load(string filter, object value, bool loadSales)
		{
			IOrderCollection orders = new OrderCollection();
			foreach (DataRow row in DbValue.Rows(mSession.Db,
				"SELECT * FROM Orders WHERE " + filter + " AND AppEnvId=? AND AppUserId=? ORDER BY AppOrderId",
				value, mSession.Environment.AppEnvId, mSession.AppUser.AppUserId))
			{
				Order order = new Order();
				order.OrderId = DbValue.Text(row["OrderId"]);
				order.Status = (OrderStatusEnum)DbValue.Int(row["Status"]);
				OrderAppData app = new OrderAppData();
				app.AppOrderId = DbValue.Int(row["AppOrderId"]);
				app.AppBuyerId = DbValue.Int(row["AppBuyerId"]);
				app.BuyerUserId = DbValue.Text(row["BuyerUserId"]);
				app.AppError = DbValue.Text(row["AppError"]);
				order.AppData = app;
				// With loadSales set, each sale whose AppOrderId points to this order is loaded
				// through LoadSale, one query per sale plus the buyer lookups.
				if (loadSales)
				{
					foreach (DataRow sale in DbValue.Rows(mSession.Db, "SELECT AppSaleId FROM Sales WHERE AppOrderId=? ORDER BY AppSaleId", app.AppOrderId))
					{
						order.Sales.Add(mSession.LoadSale(DbValue.Int(sale["AppSaleId"])));
					}
				}
				orders.Add(order);
			}
			return orders;
		}

		/// <summary>
		/// Adds the order (AppOrderId 0, which then gets its id) or updates it, and ties its
		/// stored sales to it.
		/// </summary>
		public void SaveOrder(IOrder order)
		{
			// AppData must be an IOrderAppData.
			IOrderAppData app = (IOrderAppData)order.AppData;
			DBKit db = mSession.Db;
			if (app.AppOrderId == 0)
			{
				app.AppOrderId = db.RunInsert("Orders", "AppOrderId",
					"INSERT INTO Orders (AppEnvId, AppUserId, OrderId, Status, AppBuyerId, BuyerUserId, AppError) VALUES (?, ?, ?, ?, ?, ?, ?)",
					mSession.Environment.AppEnvId, mSession.AppUser.AppUserId, order.OrderId, order.Status, app.AppBuyerId,
					app.BuyerUserId, app.AppError);
			}
			else
			{
				db.RunUpdate("UPDATE Orders SET OrderId=?, Status=?, AppBuyerId=?, BuyerUserId=?, AppError=? WHERE AppOrderId=?",
					order.OrderId, order.Status, app.AppBuyerId, app.BuyerUserId, app.AppError, app.AppOrderId);
			}
			// Only sales that are already stored (AppSaleId not 0) get this order's id, so new
			// sales need SaveSale first. Nothing here clears AppOrderId on other sales.
			if (order.Sales != null)
			{
				foreach (ISale sale in order.Sales)
				{
					ISaleAppData saleApp = sale.AppData as ISaleAppData;
					if (saleApp != null && saleApp.AppSaleId != 0)
					{
						db.RunUpdate("UPDATE Sales SET AppOrderId=? WHERE AppSaleId=?", app.AppOrderId, saleApp.AppSaleId);
					}
				}
			}
		}
	}

	/// <summary>
	/// The pictures of the items (table ItemImages).
	/// </summary>
	public class ImageManager : IImageManager
	{
		/// <summary>
		/// The session supplies the database helper for the ItemImages queries.
		/// </summary>
		private EBaySession mSession;

		public ImageManager(EBaySession session)
		{
			mSession = session;
		}

		public IItemImageCollection LoadItemImages(int appItemId)
		{
			IItemImageCollection images = new ItemImageCollection();
			// ImageData is cast straight to a byte array, so a row with no image data throws. The
			// images come back in AppImageId order.
			foreach (DataRow row in DbValue.Rows(mSession.Db, "SELECT AppImageId, ImageData FROM ItemImages WHERE AppItemId=? ORDER BY AppImageId", appItemId))
			{
				images.Add(new ItemImage(DbValue.Int(row["AppImageId"]), appItemId, (byte[])row["ImageData"]));
			}
			return images;
		}

		public int GetCount(int appItemId)
		{
			// COUNT(*) always returns one row, so the count is 0 for an item with no pictures.
			return DbValue.Int(mSession.Db.RunScalar("SELECT COUNT(*) FROM ItemImages WHERE AppItemId=?", appItemId));
		}
	}
}
