// Part of the eBay SDK that 004 is a piece of (missing from the first commit): the local store of
// environments, users, settings, categories and attributes, kept in tables of the program's
// database (005_obteLix/src/Data/sing.sql).
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using System.Globalization;

using eBay.SDK.Model;
using eBay.SDK.Model.User;
using eBay.SDK.Model.Catalog;

namespace eBay.SDK.Integration
{
	/// <summary>
	/// Reads stored values whatever type the provider gives them in; DBNull reads as empty.
	/// </summary>
	internal static class DbValue
	{
		/// <summary>
		/// Null and DBNull both read as 0. Anything else goes through Convert.ToInt32 with the
		/// invariant culture, so a stored "12" and a stored number 12 both give 12, and text that
		/// is not a number throws.
		/// </summary>
		public static int Int(object value)
		{
			return value == null || value == DBNull.Value ? 0 : Convert.ToInt32(value, CultureInfo.InvariantCulture);
		}

		/// <summary>
		/// Null and DBNull read as the empty string, never null, so callers can test Length or
		/// concatenate without a null check.
		/// </summary>
		public static string Text(object value)
		{
			return value == null || value == DBNull.Value ? "" : Convert.ToString(value, CultureInfo.InvariantCulture);
		}

		/// <summary>
		/// Uses the same rule as Int, for decimals: a missing value reads as 0.
		/// </summary>
		public static decimal Money(object value)
		{
			return value == null || value == DBNull.Value ? 0 : Convert.ToDecimal(value, CultureInfo.InvariantCulture);
		}

		/// <summary>
		/// Any nonzero number is true, such as 1 or -1. Zero, null and DBNull are false. It goes
		/// through Int, so a stored text value must be numeric.
		/// </summary>
		public static bool Flag(object value)
		{
			return Int(value) != 0;
		}

		public static DateTime Time(object value)
		{
			// A missing time reads as SDKUtil.NULL_TIME, the same value ItemAppData and
			// SaleAppData start with, so stored and fresh objects compare alike.
			if (value == null || value == DBNull.Value)
			{
				return SDKUtil.NULL_TIME;
			}
			if (value is DateTime)
			{
				return (DateTime)value;
			}
			// Any value that is neither DateTime nor missing must be a string, or the cast throws.
			// It is parsed with the current culture, unlike the other readers here, which use the
			// invariant one.
			return DateTime.Parse((string)value, CultureInfo.CurrentCulture);
		}

		/// <summary>
		/// The rows of a query.
		/// </summary>
		public static DataRowCollection Rows(DBKit db, string sql, params object[] args)
		{
			// Only the first table of the filled data set is read. The args fill the ?
			// placeholders strictly in order.
			return db.LoadIntoDataSet("Rows", sql, args).Tables[0].Rows;
		}
	}

	/// <summary>
	/// The store: environments in table Environments, reached through the program's connection.
	/// </summary>
	public class DataStore : IDataStore
	{
		/// <summary>
		/// Shared with every EnvironmentImpl this store builds, which reach it through their own
		/// DbHelper property.
		/// </summary>
		private DBKit mDbHelper;

		public DataStore(DbConnection connection)
		{
			mDbHelper = new DBKit(connection);
		}

		public DBKit DbHelper { get { return mDbHelper; } }

		public IEnvironment LoadEnvironment(int poolId)
		{
			// Only the first row is read if several rows carry the id.
			DataRowCollection rows = DbValue.Rows(mDbHelper,
				"SELECT Application, Developer, Certificate, ApiServerUrl FROM Environments WHERE AppEnvId=?", poolId);
			if (rows.Count == 0)
			{
				return null;
			}
			// The environment is built before its keys are set, because the constructor already
			// creates its user and selling-page managers.
			EnvironmentImpl env = new EnvironmentImpl(this, poolId);
			env.Application = DbValue.Text(rows[0]["Application"]);
			env.Developer = DbValue.Text(rows[0]["Developer"]);
			env.Certificate = DbValue.Text(rows[0]["Certificate"]);
			env.ApiServerUrl = DbValue.Text(rows[0]["ApiServerUrl"]);
			return env;
		}

		/// <summary>
		/// Stores the environment's keys and API address under its AppEnvId.
		/// </summary>
		public void SaveEnvironment(IEnvironment env)
		{
			// One argument array serves both statements, so the INSERT's column order must match
			// the UPDATE's placeholders, with AppEnvId last in each.
			object[] args = { env.Application, env.Developer, env.Certificate, env.ApiServerUrl, env.AppEnvId };
			// Works as an upsert. When the update reports 0 rows, no environment has the id yet,
			// and it is inserted.
			if (mDbHelper.RunUpdate("UPDATE Environments SET Application=?, Developer=?, Certificate=?, ApiServerUrl=? WHERE AppEnvId=?", args) == 0)
			{
				mDbHelper.RunUpdate("INSERT INTO Environments (Application, Developer, Certificate, ApiServerUrl, AppEnvId) VALUES (?, ?, ?, ?, ?)", args);
			}
		}

		public IEBaySession GetEBaySession(IAppUser user)
		{
			// The cast holds because LoadEnvironment only ever builds EnvironmentImpl or returns
			// null. A missing environment becomes an SdkException instead of a session without
			// keys.
			EnvironmentImpl env = (EnvironmentImpl)LoadEnvironment(user.AppEnvId);
			if (env == null)
			{
				throw new SdkException(string.Format("GetEBaySession: there is no environment {0}.", user.AppEnvId));
			}
			return new EBaySession(env, user);
		}

		/// <summary>
		/// The program's id of a region (table refRegion), 0 for an unknown one.
		/// </summary>
		public int RegionStringToId(string region, SiteIdEnum siteId)
		{
			// DbValue.Int turns a null or DBNull result into 0, which is how an unknown region
			// yields 0. Matching is on sDescription alone.
			return DbValue.Int(mDbHelper.RunScalar("SELECT id FROM refRegion WHERE sDescription=?", region));
		}
	}

	public class EnvironmentImpl : IEnvironment
	{
		private DataStore mDataStore;
		private int mAppEnvId;
		private string mApplication = "";
		private string mDeveloper = "";
		private string mCertificate = "";
		private string mApiServerUrl = "";
		private UserManager mUserManager;
		private ProductSellingPagesManager mProductSellingPagesManager;

		public EnvironmentImpl(DataStore dataStore, int appEnvId)
		{
			mDataStore = dataStore;
			mAppEnvId = appEnvId;
			// Both managers keep this environment and read its AppEnvId and DbHelper, so each
			// environment object has exactly one of each.
			mUserManager = new UserManager(this);
			mProductSellingPagesManager = new ProductSellingPagesManager(this);
		}

		public int AppEnvId { get { return mAppEnvId; } }
		public string Application { get { return mApplication; } set { mApplication = value; } }
		public string Developer { get { return mDeveloper; } set { mDeveloper = value; } }
		public string Certificate { get { return mCertificate; } set { mCertificate = value; } }
		public string ApiServerUrl { get { return mApiServerUrl; } set { mApiServerUrl = value; } }
		public IUserManager UserManager { get { return mUserManager; } }
		public IDataStore DataStore { get { return mDataStore; } }
		public IProductSellingPagesManager ProductSellingPagesManager { get { return mProductSellingPagesManager; } }
		/// <summary>
		/// Every query of this environment and its managers runs on the DataStore's single DBKit.
		/// </summary>
		public DBKit DbHelper { get { return mDataStore.DbHelper; } }

		/// <summary>
		/// Replaces the site's categories.
		/// </summary>
		public void SaveCategories(SiteIdEnum siteId, ICategoryCollection categories)
		{
			// All of the site's rows are deleted first, so the collection passed in becomes the
			// whole stored set rather than being merged into it.
			DbHelper.RunUpdate("DELETE FROM Categories WHERE AppEnvId=? AND AppSiteId=?", mAppEnvId, siteId);
			foreach (ICategory cat in categories)
			{
				// Offer ids are stored as one comma-separated text, so ids 3 and 7 become "3,7".
				// No ids gives "", which LoadCategories reads back as a null FinanceOfferIDs.
				ArrayList offers = new ArrayList();
				if (cat.FinanceOfferIDs != null)
				{
					foreach (int id in cat.FinanceOfferIDs)
					{
						offers.Add(id.ToString(CultureInfo.InvariantCulture));
					}
				}
				// A null CS is stored as id 0, an empty name and version 0. LoadCategories
				// rebuilds a CS only for a nonzero CSId, so saving and loading agree.
				DbHelper.RunUpdate(
					"INSERT INTO Categories (AppEnvId, AppSiteId, CategoryId, CategoryName, CategoryLevel, CategoryParentId, " +
					"CSId, CSName, CSVersion, CatalogEnabled, FinanceOfferIds) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
					mAppEnvId, siteId, cat.CategoryId, cat.CategoryName, cat.CategoryLevel, cat.CategoryParentId,
					cat.CS == null ? 0 : cat.CS.CSId, cat.CS == null ? "" : cat.CS.CSName, cat.CS == null ? 0 : cat.CS.CSVersion,
					cat.CatalogEnabled, string.Join(",", (string[])offers.ToArray(typeof(string))));
			}
		}

		/// <summary>
		/// The stored category, null when there is none.
		/// </summary>
		public ICategory LoadCategory(SiteIdEnum siteId, int categoryId)
		{
			// The filter adds one placeholder, so LoadCategories passes categoryId as the third
			// argument. Only the first match is returned.
			ICategoryCollection cats = LoadCategories(" AND CategoryId=?", siteId, categoryId);
			return cats.Count == 0 ? null : cats[0];
		}

		public ICategoryCollection LoadAllCategories(SiteIdEnum siteId)
		{
			// With an empty filter, the categoryId 0 is never passed to the query.
			return LoadCategories("", siteId, 0);
		}

		ICategoryCollection LoadCategories(string filter, SiteIdEnum siteId, int categoryId)
		{
			// Ordering by level, then by id, puts every level-1 category before level 2 and so on,
			// so parents come before their children.
			string sql = "SELECT * FROM Categories WHERE AppEnvId=? AND AppSiteId=?" + filter + " ORDER BY CategoryLevel, CategoryId";
			// Arguments must match the ? placeholders in order: environment, site, and then the
			// category id only when the filter adds a placeholder for it.
			object[] args = filter.Length == 0 ? new object[] { mAppEnvId, siteId } : new object[] { mAppEnvId, siteId, categoryId };
			ICategoryCollection cats = new CategoryCollection();
			foreach (DataRow row in DbValue.Rows(DbHelper, sql, args))
			{
				Category cat = new Category();
				cat.SiteId = siteId;
				cat.CategoryId = DbValue.Int(row["CategoryId"]);
				cat.CategoryName = DbValue.Text(row["CategoryName"]);
				cat.CategoryLevel = DbValue.Int(row["CategoryLevel"]);
				cat.CategoryParentId = DbValue.Int(row["CategoryParentId"]);
				cat.CatalogEnabled = DbValue.Flag(row["CatalogEnabled"]);
				if (DbValue.Int(row["CSId"]) != 0)
				{
					cat.CS = new CharacteristicSet();
					cat.CS.CSId = DbValue.Int(row["CSId"]);
					cat.CS.CSName = DbValue.Text(row["CSName"]);
					cat.CS.CSVersion = DbValue.Int(row["CSVersion"]);
				}
				string offers = DbValue.Text(row["FinanceOfferIds"]);
				if (offers.Length > 0)
				{
					cat.FinanceOfferIDs = new IntCollection();
					foreach (string id in offers.Split(','))
					{
						// int.Parse throws on any part that is not a number, for example the empty
						// part in "3,,7".
						cat.FinanceOfferIDs.Add(int.Parse(id, CultureInfo.InvariantCulture));
					}
				}
				cats.Add(cat);
			}
			return cats;
		}

		public void SaveAttributesXSL(SiteIdEnum siteId, string xslText)
		{
			// Deleting before inserting keeps at most one XSL row per environment and site.
			DbHelper.RunUpdate("DELETE FROM AttributesXSL WHERE AppEnvId=? AND AppSiteId=?", mAppEnvId, siteId);
			DbHelper.RunUpdate("INSERT INTO AttributesXSL (AppEnvId, AppSiteId, XslText) VALUES (?, ?, ?)", mAppEnvId, siteId, xslText);
		}

		/// <summary>
		/// Replaces the site's characteristic sets (their XML, by CS id).
		/// </summary>
		public void SaveAttributesCS(SiteIdEnum siteId, ICharacteristicSetCollection attributeSets)
		{
			// As with categories, the site's sets are replaced as a whole, one row per CS id.
			DbHelper.RunUpdate("DELETE FROM AttributesCS WHERE AppEnvId=? AND AppSiteId=?", mAppEnvId, siteId);
			foreach (ICharacteristicSet cs in attributeSets)
			{
				DbHelper.RunUpdate("INSERT INTO AttributesCS (AppEnvId, AppSiteId, CSId, CSXml) VALUES (?, ?, ?, ?)",
					mAppEnvId, siteId, cs.CSId, cs.CSXml);
			}
		}
	}

	[Serializable]
	public class AppUser : IAppUser
	{
		private int mAppUserId;
		private int mAppEnvId;
		private string mEBayUserId = "";
		private string mToken = "";
		private string mEmail = "";
		private IUser mEBayUser;
		private IStringCollection mStoreCategories;

		public int AppUserId { get { return mAppUserId; } }
		public int AppEnvId { get { return mAppEnvId; } set { mAppEnvId = value; } }
		public string EBayUserId { get { return mEBayUserId; } set { mEBayUserId = value; } }
		public string Token { get { return mToken; } set { mToken = value; } }
		public string Email { get { return mEmail; } set { mEmail = value; } }
		public IUser EBayUser { get { return mEBayUser; } set { mEBayUser = value; } }
		public IStringCollection StoreCategories { get { return mStoreCategories; } set { mStoreCategories = value; } }

		/// <summary>
		/// Internal, so only code in this assembly sets the id. SaveUser sets it after an insert
		/// and UserManager.Load sets it from the stored row.
		/// </summary>
		internal void SetAppUserId(int appUserId)
		{
			mAppUserId = appUserId;
		}
	}

	public class AppUserCollection : SdkCollection<IAppUser>, IAppUserCollection {}

	/// <summary>
	/// The users of one environment (table AppUsers).
	/// </summary>
	public class UserManager : IUserManager
	{
		private EnvironmentImpl mEnv;

		public UserManager(EnvironmentImpl env)
		{
			mEnv = env;
		}

		/// <summary>
		/// The user of the id in this environment, null when there is none.
		/// </summary>
		public IAppUser LoadUser(int appUserId)
		{
			// The extra placeholder filters on AppUserId. Only the first user found is returned.
			IAppUserCollection users = Load(" AND AppUserId=?", appUserId);
			return users.Count == 0 ? null : users[0];
		}

		public IAppUserCollection LoadUsers()
		{
			return Load("");
		}

		IAppUserCollection Load(string filter, params object[] args)
		{
			// AppEnvId comes first because it fills the first placeholder. The filter's own
			// arguments follow it.
			ArrayList allArgs = new ArrayList();
			allArgs.Add(mEnv.AppEnvId);
			allArgs.AddRange(args);
			IAppUserCollection users = new AppUserCollection();
			foreach (DataRow row in DbValue.Rows(mEnv.DbHelper,
				"SELECT AppUserId, EBayUserId, Email, Token FROM AppUsers WHERE AppEnvId=?" + filter + " ORDER BY AppUserId", allArgs.ToArray()))
			{
				AppUser user = new AppUser();
				user.SetAppUserId(DbValue.Int(row["AppUserId"]));
				user.AppEnvId = mEnv.AppEnvId;
				user.EBayUserId = DbValue.Text(row["EBayUserId"]);
				user.Email = DbValue.Text(row["Email"]);
				user.Token = DbValue.Text(row["Token"]);
				users.Add(user);
			}
			return users;
		}

		/// <summary>
		/// Adds a new user (AppUserId 0, which then gets its id) to this environment, or updates one.
		/// </summary>
		public void SaveUser(IAppUser user)
		{
			// An AppUserId of 0 marks a user not yet stored.
			if (user.AppUserId == 0)
			{
				// A new user is put into this manager's environment, whatever AppEnvId it carried.
				// The cast needs the concrete AppUser, since only it can take the id that
				// RunInsert returns.
				user.AppEnvId = mEnv.AppEnvId;
				((AppUser)user).SetAppUserId(mEnv.DbHelper.RunInsert("AppUsers", "AppUserId",
					"INSERT INTO AppUsers (AppEnvId, EBayUserId, Email, Token) VALUES (?, ?, ?, ?)",
					mEnv.AppEnvId, user.EBayUserId, user.Email, user.Token));
			}
			else
			{
				// An update leaves the stored AppEnvId and AppUserId as they are. It changes only
				// the eBay id, email and token.
				mEnv.DbHelper.RunUpdate("UPDATE AppUsers SET EBayUserId=?, Email=?, Token=? WHERE AppUserId=?",
					user.EBayUserId, user.Email, user.Token, user.AppUserId);
			}
		}
	}

	/// <summary>
	/// Settings in table AppSettings, by key, environment, user and site.
	/// </summary>
	public class AppSettingsImpl : IAppSettings
	{
		private DBKit mDbHelper;

		public AppSettingsImpl(DBKit dbHelper)
		{
			mDbHelper = dbHelper;
		}

		public bool GetString(string key, out string value, int envId, int userId, SiteIdEnum siteId)
		{
			object stored = mDbHelper.RunScalar(
				"SELECT SettingValue FROM AppSettings WHERE SettingKey=? AND AppEnvId=? AND AppUserId=? AND SiteId=?",
				key, envId, userId, siteId);
			// A missing row gives null and false. A stored DBNull reads as "" and true.
			value = stored == null ? null : DbValue.Text(stored);
			return stored != null;
		}

		/// <summary>
		/// Leaves value as it is when the setting is missing or is no number.
		/// </summary>
		public bool GetInt(string key, ref int value, int envId, int userId, SiteIdEnum siteId)
		{
			string text;
			int number;
			// int.TryParse uses the current culture. A stored "42" sets value to 42, while "abc"
			// or a missing key leaves the caller's default untouched and returns false.
			if (GetString(key, out text, envId, userId, siteId) && int.TryParse(text, out number))
			{
				value = number;
				return true;
			}
			return false;
		}

		public void SetString(string key, string value, int envId, int userId, SiteIdEnum siteId)
		{
			// Works as an upsert, as in SaveEnvironment. The value leads both argument lists, so
			// the INSERT names SettingValue first to reuse the same order.
			if (mDbHelper.RunUpdate(
				"UPDATE AppSettings SET SettingValue=? WHERE SettingKey=? AND AppEnvId=? AND AppUserId=? AND SiteId=?",
				value, key, envId, userId, siteId) == 0)
			{
				mDbHelper.RunUpdate(
					"INSERT INTO AppSettings (SettingValue, SettingKey, AppEnvId, AppUserId, SiteId) VALUES (?, ?, ?, ?, ?)",
					value, key, envId, userId, siteId);
			}
		}
	}

	/// <summary>
	/// Product selling pages of one environment (table ProductSellingPages).
	/// </summary>
	public class ProductSellingPagesManager : IProductSellingPagesManager
	{
		private EnvironmentImpl mEnv;

		public ProductSellingPagesManager(EnvironmentImpl env)
		{
			mEnv = env;
		}

		public IProductSellingPage LoadProductSellingPageByProductId(string productId)
		{
			// The lookup is scoped to this environment, so the same product id in another
			// environment is a different page.
			DataRowCollection rows = DbValue.Rows(mEnv.DbHelper,
				"SELECT AppId, PageXml FROM ProductSellingPages WHERE AppEnvId=? AND ProductId=?", mEnv.AppEnvId, productId);
			if (rows.Count == 0)
			{
				return null;
			}
			ProductSellingPage page = new ProductSellingPage();
			page.AppId = DbValue.Int(rows[0]["AppId"]);
			page.ProductId = productId;
			page.PageXml = DbValue.Text(rows[0]["PageXml"]);
			return page;
		}

		public void SaveProductSellingPage(IProductSellingPage page)
		{
			// An AppId of 0 marks a page not yet stored. The id that RunInsert returns is written
			// back, so the next save of the same page updates it instead of inserting again.
			if (page.AppId == 0)
			{
				page.AppId = mEnv.DbHelper.RunInsert("ProductSellingPages", "AppId",
					"INSERT INTO ProductSellingPages (AppEnvId, ProductId, PageXml) VALUES (?, ?, ?)",
					mEnv.AppEnvId, page.ProductId, page.PageXml);
			}
			else
			{
				mEnv.DbHelper.RunUpdate("UPDATE ProductSellingPages SET ProductId=?, PageXml=? WHERE AppId=?",
					page.ProductId, page.PageXml, page.AppId);
			}
		}
	}
}
