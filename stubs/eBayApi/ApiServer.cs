// Stand-in for eBay's API servers (see Program.cs): the calls and what they answer from the data
// folder. Requests are <request> with RequestToken, Verb, SiteId and the call's elements; answers
// are <eBay> with EBayTime, Errors/Error (Code, SeverityCode, ShortMessage, LongMessage) and the
// call's data. Times are UTC "yyyy-MM-dd HH:mm:ss".
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Xml;

namespace eBayApi
{
	/// <summary>
	/// Answers eBay API XML requests from XML files in a local folder rather than from eBay's own
	/// data. Answer starts each response with the current UTC time to the second, finds the user
	/// whose Token matches RequestToken in users.xml, and sends the request to the handler for its
	/// Verb. Any ApiError a handler throws becomes an Errors/Error entry with severity Error.
	/// Handlers load categories.xml, items.xml, transactions.xml, orders.xml, feedback.xml and
	/// users.xml again on every call, and write items, orders, feedback and uploaded pictures back
	/// into the folder. Answer holds a lock on the server, so calls made through it run one at a
	/// time.
	/// </summary>
	class ApiError : Exception
	{
		public readonly int Code;

		public ApiError(int code, string message) : base(message)
		{
			Code = code;
		}
	}

	class ApiServer
	{
		const string TIME = "yyyy-MM-dd HH:mm:ss";
		const int MOTORS_CATEGORY = 6000;
		static readonly int[] DURATIONS = { 1, 3, 5, 7, 10 };
		static readonly string[] INTERNAL = { "Seller", "Modified", "ListingFee", "RelistedFrom" };

		readonly string mFolder;
		readonly string mBaseUrl;

		public ApiServer(string folder, string baseUrl)
		{
			mFolder = folder;
			mBaseUrl = baseUrl;
		}

		#region Helpers
		static DateTime Now
		{
			get { DateTime now = DateTime.UtcNow; return now.AddTicks(-(now.Ticks % TimeSpan.TicksPerSecond)); }
		}

		static string Text(object value)
		{
			if (value is DateTime) return ((DateTime)value).ToString(TIME, CultureInfo.InvariantCulture);
			if (value is bool) return (bool)value ? "true" : "false";
			return Convert.ToString(value, CultureInfo.InvariantCulture);
		}

		static string Get(XmlNode node, string path)
		{
			XmlNode child = node.SelectSingleNode(path);
			return child == null ? "" : child.InnerText.Trim();
		}

		static int GetInt(XmlNode node, string path, int empty)
		{
			string text = Get(node, path);
			return text.Length == 0 ? empty : int.Parse(text, CultureInfo.InvariantCulture);
		}

		static decimal GetDec(XmlNode node, string path)
		{
			string text = Get(node, path);
			return text.Length == 0 ? 0 : decimal.Parse(text, NumberStyles.Float, CultureInfo.InvariantCulture);
		}

		static DateTime GetTime(XmlNode node, string path)
		{
			string text = Get(node, path);
			return text.Length == 0 ? DateTime.MinValue : DateTime.ParseExact(text, TIME, CultureInfo.InvariantCulture);
		}

		static bool GetBool(XmlNode node, string path)
		{
			string text = Get(node, path).ToLowerInvariant();
			return text == "true" || text == "1";
		}

		static XmlElement Add(XmlNode parent, string name, object value)
		{
			XmlDocument doc = parent as XmlDocument ?? parent.OwnerDocument;
			XmlElement child = doc.CreateElement(name);
			if (value != null)
			{
				child.InnerText = Text(value);
			}
			parent.AppendChild(child);
			return child;
		}

		static XmlNode Copy(XmlNode parent, XmlNode source)
		{
			return parent.AppendChild(parent.OwnerDocument.ImportNode(source, true));
		}

		static void Set(XmlNode parent, string name, object value)
		{
			XmlNode child = parent.SelectSingleNode(name);
			if (child == null)
			{
				Add(parent, name, value);
			}
			else
			{
				child.InnerText = Text(value);
			}
		}

		static void Remove(XmlNode parent, string name)
		{
			foreach (XmlNode child in parent.SelectNodes(name))
			{
				parent.RemoveChild(child);
			}
		}

		XmlDocument Load(string file, string root)
		{
			XmlDocument doc = new XmlDocument();
			string path = Path.Combine(mFolder, file);
			if (File.Exists(path))
			{
				doc.Load(path);
			}
			else
			{
				Add(doc, root, null);
			}
			return doc;
		}

		void Save(XmlDocument doc, string file)
		{
			doc.Save(Path.Combine(mFolder, file));
		}

		static IEnumerable<XmlElement> Elements(XmlNode node, string path)
		{
			foreach (XmlNode child in node.SelectNodes(path))
			{
				yield return (XmlElement)child;
			}
		}

		static XmlElement First(XmlNode node, string path, string child, string value)
		{
			foreach (XmlElement e in Elements(node, path))
			{
				if (Get(e, child) == value)
				{
					return e;
				}
			}
			return null;
		}

		/// <summary>
		/// The page (1-based) of a list; pages gives how many there are.
		/// </summary>
		static List<XmlElement> Page(List<XmlElement> all, int perPage, int page, out int pages)
		{
			perPage = Math.Max(1, perPage);
			pages = (all.Count + perPage - 1) / perPage;
			int first = (Math.Max(1, page) - 1) * perPage;
			return all.GetRange(Math.Min(first, all.Count), Math.Max(0, Math.Min(perPage, all.Count - first)));
		}
		#endregion

		/// <summary>
		/// A picture an item was listed with (GET /pictures/name), null when there is none.
		/// </summary>
		public byte[] Picture(string path)
		{
			string name = Path.GetFileName(path);
			string file = Path.Combine(Path.Combine(mFolder, "pictures"), name);
			return path.StartsWith("/pictures/") && File.Exists(file) ? File.ReadAllBytes(file) : null;
		}

		public XmlDocument Answer(XmlDocument request)
		{
			XmlDocument response = new XmlDocument();
			XmlElement answer = Add(response, "eBay", null);
			Add(answer, "EBayTime", Now);
			XmlElement req = request.DocumentElement;
			lock (this)
			{
				try
				{
					XmlElement user = Authenticate(Get(req, "RequestToken"));
					Call(Get(req, "Verb"), req, user, answer);
				}
				catch (ApiError e)
				{
					AddError(answer, e.Code, e.Message, "Error");
				}
			}
			return response;
		}

		static void AddError(XmlElement answer, int code, string message, string severity)
		{
			XmlNode errors = answer.SelectSingleNode("Errors") ?? Add(answer, "Errors", null);
			XmlElement error = Add(errors, "Error", null);
			Add(error, "Code", code);
			Add(error, "SeverityCode", severity);
			Add(error, "ShortMessage", message);
			Add(error, "LongMessage", message);
		}

		XmlElement Authenticate(string token)
		{
			XmlElement user = token.Length == 0 ? null : First(Load("users.xml", "Users"), "/Users/User", "Token", token);
			if (user == null)
			{
				throw new ApiError(931, "Validation of the authentication token in the request failed.");
			}
			return user;
		}

		void Call(string verb, XmlElement req, XmlElement user, XmlElement answer)
		{
			string seller = Get(user, "UserId");
			switch (verb)
			{
				case "GeteBayOfficialTime": break;
				case "GetCategories": GetCategories(req, answer); break;
				case "GetCategory2CS": GetCategory2CS(req, answer); break;
				case "GetCategory2FinanceOffer": GetCategory2FinanceOffer(answer); break;
				case "GetFinanceOffers": Copy(answer, Categories().SelectSingleNode("/eBay/FinanceOffers")); break;
				case "GetAttributesXSL": GetVersioned(req, answer, "AttributesXslVersion", "XSLFile"); break;
				case "GetAttributesCS": GetVersioned(req, answer, "AttributesCSVersion", "AttributeData"); break;
				case "AddItem": case "VerifyAddItem": case "RelistItem": ListItem(verb, req, seller, answer); break;
				case "AddSecondChanceItem": case "VerifyAddSecondChanceItem": AddSecondChanceItem(verb, req, seller, answer); break;
				case "GetItem": GetItem(req, answer); break;
				case "GetSellerList": GetSellerList(req, seller, answer); break;
				case "GetSellerEvents": GetSellerEvents(req, seller, answer); break;
				case "GetSellerTransactions": GetSellerTransactions(req, seller, answer); break;
				case "GetItemShipping": GetItemShipping(req, answer); break;
				case "GetOrders": GetOrders(req, seller, answer); break;
				case "AddOrder": AddOrder(req, seller, answer); break;
				case "GetFeedback": GetFeedback(req, seller, answer); break;
				case "LeaveFeedback": LeaveFeedback(req, user, answer); break;
				case "GetUser": GetUser(req, seller, answer); break;
				case "GetStoreDetails": GetStoreDetails(req, answer); break;
				case "GetProductSellingPages": GetProductSellingPages(req, answer); break;
				default: throw new ApiError(1, "Unknown call " + verb + ".");
			}
		}

		#region Categories and attributes
		XmlDocument Categories()
		{
			return Load("categories.xml", "eBay");
		}

		static XmlElement CategoryNode(XmlDocument cats, int id)
		{
			return First(cats, "/eBay/Categories/Category", "CategoryId", Text(id));
		}

		static bool IsLeaf(XmlDocument cats, int id)
		{
			foreach (XmlElement cat in Elements(cats, "/eBay/Categories/Category"))
			{
				if (GetInt(cat, "CategoryParentId", 0) == id && GetInt(cat, "CategoryId", 0) != id)
				{
					return false;
				}
			}
			return true;
		}

		/// <summary>
		/// Whether the category is parent or lies below it.
		/// </summary>
		static bool IsUnder(XmlDocument cats, int id, int parent)
		{
			XmlElement cat = CategoryNode(cats, id);
			while (cat != null)
			{
				int catId = GetInt(cat, "CategoryId", 0);
				if (catId == parent)
				{
					return true;
				}
				int up = GetInt(cat, "CategoryParentId", 0);
				cat = up == catId ? null : CategoryNode(cats, up);
			}
			return false;
		}

		void GetCategories(XmlElement req, XmlElement answer)
		{
			XmlDocument cats = Categories();
			foreach (string name in new string[] { "CategoryVersion", "ReservePriceAllowed", "MinimumReservePrice" })
			{
				Add(answer, name, Get(cats, "/eBay/" + name));
			}
			if (!GetBool(req, "VersionOnly"))
			{
				XmlElement list = Add(answer, "Categories", null);
				foreach (XmlElement cat in Elements(cats, "/eBay/Categories/Category"))
				{
					XmlElement copy = Add(list, "Category", null);
					foreach (string name in new string[] { "CategoryId", "CategoryName", "CategoryLevel", "CategoryParentId" })
					{
						Add(copy, name, Get(cat, name));
					}
					Add(copy, "LeafCategory", IsLeaf(cats, GetInt(cat, "CategoryId", 0)));
				}
			}
		}

		void GetCategory2CS(XmlElement req, XmlElement answer)
		{
			XmlDocument cats = Categories();
			string site = Get(req, "SiteId");
			if (Array.IndexOf(Get(cats, "/eBay/Category2CSSites").Split(' '), site) < 0)
			{
				throw new ApiError(2, "There are no characteristic sets for site " + site + ".");
			}
			Add(answer, "Category2CSVersion", Get(cats, "/eBay/Category2CSVersion"));
			if (!GetBool(req, "VersionOnly"))
			{
				XmlElement list = Add(answer, "MappedCategories", null);
				foreach (XmlElement cat in Elements(cats, "/eBay/Categories/Category[CharacteristicsSet]"))
				{
					XmlElement copy = Add(list, "Category", null);
					Add(copy, "CategoryId", Get(cat, "CategoryId"));
					Copy(copy, cat.SelectSingleNode("CharacteristicsSet"));
					Add(copy, "CatalogEnabled", GetBool(cat, "CatalogEnabled"));
				}
			}
		}

		void GetCategory2FinanceOffer(XmlElement answer)
		{
			XmlElement list = Add(answer, "Categories", null);
			foreach (XmlElement cat in Elements(Categories(), "/eBay/Categories/Category[FinanceOfferIds]"))
			{
				XmlElement copy = Add(list, "Category", null);
				Add(copy, "CategoryId", Get(cat, "CategoryId"));
				Copy(copy, cat.SelectSingleNode("FinanceOfferIds"));
			}
		}

		void GetVersioned(XmlElement req, XmlElement answer, string version, string data)
		{
			XmlDocument cats = Categories();
			Add(answer, version, Get(cats, "/eBay/" + version));
			if (!GetBool(req, "VersionOnly"))
			{
				foreach (XmlElement e in Elements(cats, "/eBay/" + data))
				{
					Copy(answer, e);
				}
			}
		}

		void GetProductSellingPages(XmlElement req, XmlElement answer)
		{
			XmlDocument cats = Categories();
			XmlElement pages = Add(answer, "ProductSellingPages", null);
			foreach (XmlElement wanted in Elements(req, "Products/Product"))
			{
				string id = Get(wanted, "ProductId");
				XmlElement product = First(cats, "/eBay/Products/Product", "ProductId", id);
				if (product == null)
				{
					throw new ApiError(21, "There is no catalog product " + id + ".");
				}
				if (Get(product, "CSId") != Get(wanted, "CSId"))
				{
					throw new ApiError(22, "Product " + id + " has no page for characteristic set " + Get(wanted, "CSId") + ".");
				}
				XmlElement page = Add(pages, "ProductSellingPage", null);
				Add(page, "ProductId", id);
				Copy(page, product.SelectSingleNode("SellingPage"));
			}
		}
		#endregion

		#region Items
		XmlDocument Items()
		{
			return Load("items.xml", "Items");
		}

		XmlElement FindItem(XmlDocument items, string itemId)
		{
			XmlElement item = First(items, "/Items/Item", "ItemId", itemId);
			if (item == null)
			{
				throw new ApiError(17, "Item " + itemId + " is not found.");
			}
			return item;
		}

		XmlElement FindSellersItem(XmlDocument items, string itemId, string seller)
		{
			XmlElement item = FindItem(items, itemId);
			if (Get(item, "Seller") != seller)
			{
				throw new ApiError(17, "Item " + itemId + " is not one of your items.");
			}
			return item;
		}

		static decimal InsertionFee(decimal startPrice)
		{
			decimal[] limits = { 1m, 10m, 25m, 50m, 200m };
			decimal[] fees = { 0.20m, 0.35m, 0.60m, 1.20m, 2.40m };
			for (int i = 0; i < limits.Length; i++)
			{
				if (startPrice < limits[i]) return fees[i];
			}
			return 3.60m;
		}

		static void AddFees(XmlElement answer, decimal fee, string site)
		{
			XmlElement fees = Add(answer, "Fees", null);
			Add(fees, "ListingFee", fee);
			Add(fees, "CurrencyId", site == "3" ? 3 : 1);
		}

		void CheckCategory(XmlDocument cats, int id)
		{
			if (CategoryNode(cats, id) == null)
			{
				throw new ApiError(107, string.Format("Category {0} is not valid.", id));
			}
			if (!IsLeaf(cats, id))
			{
				throw new ApiError(87, string.Format("Category {0} is not a leaf category.", id));
			}
		}

		/// <summary>
		/// AddItem, VerifyAddItem and RelistItem: check the item, give its fees and (but for
		/// VerifyAddItem) keep it as a new listing of the seller, with its pictures.
		/// </summary>
		void ListItem(string verb, XmlElement req, string seller, XmlElement answer)
		{
			XmlElement sent = (XmlElement)req.SelectSingleNode("Item");
			if (sent == null)
			{
				throw new ApiError(37, "The request has no item.");
			}
			XmlDocument cats = Categories();
			string title = Get(sent, "Title");
			if (title.Length == 0 || title.Length > 55)
			{
				throw new ApiError(10, "The title must have 1 to 55 characters.");
			}
			int category = GetInt(sent, "Category", 0);
			CheckCategory(cats, category);
			int category2 = GetInt(sent, "Category2", 0);
			if (category2 != 0)
			{
				CheckCategory(cats, category2);
				if (category2 == category)
				{
					throw new ApiError(88, "The second category must differ from the first.");
				}
			}
			int type = GetInt(sent, "Type", 1);
			int quantity = GetInt(sent, "Quantity", 1);
			if (quantity < 1 || (type == 1 && quantity != 1))
			{
				throw new ApiError(38, "The quantity is not valid for this kind of listing.");
			}
			decimal start = GetDec(sent, "StartPrice");
			if (start <= 0)
			{
				throw new ApiError(39, "The start price must be above 0.");
			}
			decimal reserve = GetDec(sent, "ReservePrice");
			if (reserve > 0 && (reserve < GetDec(cats, "/eBay/MinimumReservePrice") || reserve <= start))
			{
				throw new ApiError(40, "The reserve price must be above the start price and the site's minimum.");
			}
			int duration = GetInt(sent, "Duration", 7);
			if (Array.IndexOf(DURATIONS, duration) < 0)
			{
				throw new ApiError(41, "The duration must be 1, 3, 5, 7 or 10 days.");
			}
			string subTitle = Get(sent, "SubTitle");
			if (subTitle.Length > 0 && IsUnder(cats, category, MOTORS_CATEGORY))
			{
				throw new ApiError(10246, "eBay Motors listings take their subtitle as attribute 10246, not as SubTitle.");
			}
			XmlNodeList pictures = req.SelectNodes("PictureData");
			int pictureCount = pictures.Count > 0 ? pictures.Count : GetInt(sent, "PhotoCount", 0);
			decimal fee = InsertionFee(start) + (subTitle.Length > 0 ? 0.50m : 0) + (pictureCount > 1 ? 0.15m * (pictureCount - 1) : 0);

			XmlDocument items = Items();
			XmlElement original = null;
			if (verb == "RelistItem")
			{
				original = FindSellersItem(items, Get(req, "OriginalItemId"), seller);
				if (GetTime(original, "EndTime") > Now)
				{
					throw new ApiError(1001, "Item " + Get(original, "ItemId") + " has not ended; it cannot be relisted.");
				}
			}
			if (verb != "VerifyAddItem")
			{
				string itemId = NextItemId(items);
				XmlElement item = (XmlElement)Copy(items.DocumentElement, sent);
				foreach (string name in new string[] { "ItemId", "StartTime", "EndTime", "QuantitySold", "BidCount", "CurrentPrice", "HighBidder", "PhotoCount", "PhotoUrl" })
				{
					Remove(item, name);
				}
				foreach (XmlElement terms in Elements(item, "PaymentTerms/*[starts-with(name(), 'Payment')]"))
				{
					Add(terms.ParentNode, terms.Name.Substring("Payment".Length), terms.InnerText);
					terms.ParentNode.RemoveChild(terms);
				}
				DateTime startTime = GetTime(sent, "ScheduleTime") > Now ? GetTime(sent, "ScheduleTime") : Now;
				Add(item, "ItemId", itemId);
				Add(item, "Seller", seller);
				Add(item, "StartTime", startTime);
				Add(item, "EndTime", startTime.AddDays(duration));
				Set(item, "Type", type);
				Set(item, "Quantity", quantity);
				Add(item, "QuantitySold", 0);
				Add(item, "BidCount", 0);
				Add(item, "CurrentPrice", start);
				Add(item, "ListingFee", fee);
				Add(item, "Modified", Now);
				if (original != null)
				{
					Add(item, "RelistedFrom", Get(original, "ItemId"));
				}
				SavePictures(item, itemId, pictures);
				Save(items, "items.xml");
				Add(answer, "ItemId", itemId);
				Add(answer, "StartTime", startTime);
				Add(answer, "EndTime", startTime.AddDays(duration));
			}
			AddFees(answer, fee, Get(req, "SiteId"));
		}

		static string NextItemId(XmlDocument items)
		{
			long last = 110000000000;
			foreach (XmlElement item in Elements(items, "/Items/Item"))
			{
				last = Math.Max(last, long.Parse(Get(item, "ItemId"), CultureInfo.InvariantCulture));
			}
			return Text(last + 1);
		}

		void SavePictures(XmlElement item, string itemId, XmlNodeList pictures)
		{
			if (pictures.Count == 0)
			{
				return;
			}
			string folder = Path.Combine(mFolder, "pictures");
			Directory.CreateDirectory(folder);
			string[] urls = new string[pictures.Count];
			for (int i = 0; i < pictures.Count; i++)
			{
				string name = string.Format("{0}_{1}.jpg", itemId, i + 1);
				File.WriteAllBytes(Path.Combine(folder, name), Convert.FromBase64String(pictures[i].InnerText));
				// Uploaded pictures are kept in the local pictures folder, and their URLs point at
				// this server's base URL, where Picture serves them back.
				urls[i] = mBaseUrl + "pictures/" + name;
			}
			Add(item, "PhotoCount", pictures.Count);
			Add(item, "PhotoUrl", string.Join(";", urls));
		}

		/// <summary>
		/// (Verify)AddSecondChanceItem: offers an ended item of the seller to one of its bidders
		/// who did not buy it, at the price it ended at. Second chance offers cost no listing fee.
		/// </summary>
		void AddSecondChanceItem(string verb, XmlElement req, string seller, XmlElement answer)
		{
			XmlDocument items = Items();
			XmlElement original = FindSellersItem(items, Get(req, "OriginalItemId"), seller);
			if (GetTime(original, "EndTime") > Now)
			{
				throw new ApiError(1001, "Item " + Get(original, "ItemId") + " has not ended.");
			}
			string recipient = Get(req, "RecipientBidderUserId");
			foreach (XmlElement t in TransactionsOf(Get(original, "ItemId")))
			{
				if (Get(t, "Buyer") == recipient)
				{
					throw new ApiError(1002, recipient + " has bought this item already.");
				}
			}
			if (recipient.Length == 0)
			{
				throw new ApiError(1003, "The offer has no recipient.");
			}
			int duration = GetInt(req, "Duration", 0);
			if (Array.IndexOf(new int[] { 1, 3, 5, 7 }, duration) < 0)
			{
				throw new ApiError(41, "A second chance offer lasts 1, 3, 5 or 7 days.");
			}
			if (verb == "AddSecondChanceItem")
			{
				string itemId = NextItemId(items);
				XmlElement item = (XmlElement)items.DocumentElement.AppendChild(original.CloneNode(true));
				decimal price = State(original).Price;
				Set(item, "ItemId", itemId);
				Set(item, "Type", 4);
				Set(item, "Quantity", 1);
				Set(item, "QuantitySold", 0);
				Set(item, "Duration", duration);
				Set(item, "StartTime", Now);
				Set(item, "EndTime", Now.AddDays(duration));
				Set(item, "BuyItNowPrice", price);
				Set(item, "CurrentPrice", price);
				Set(item, "RecipientUserId", recipient);
				Set(item, "ListingFee", 0);
				Set(item, "Modified", Now);
				Save(items, "items.xml");
				Add(answer, "ItemId", itemId);
				Add(answer, "StartTime", Now);
				Add(answer, "EndTime", Now.AddDays(duration));
			}
			AddFees(answer, 0, Get(req, "SiteId"));
		}

		class ItemState
		{
			public int Sold;
			public decimal Price;
			public string HighBidder = "";
			public DateTime Modified;
		}

		/// <summary>
		/// An item as its transactions leave it: units sold, the price, the last buyer and when it
		/// last changed.
		/// </summary>
		ItemState State(XmlElement item)
		{
			ItemState state = new ItemState();
			state.Price = GetDec(item, "CurrentPrice");
			state.HighBidder = Get(item, "HighBidderUserId");
			state.Modified = GetTime(item, "Modified");
			foreach (XmlElement t in TransactionsOf(Get(item, "ItemId")))
			{
				state.Sold += GetInt(t, "QuantityPurchased", 1);
				state.HighBidder = Get(t, "Buyer");
				if (Get(item, "Type") == "1")
				{
					state.Price = GetDec(t, "TransactionPrice");
				}
				DateTime modified = LastModified(t);
				if (modified > state.Modified)
				{
					state.Modified = modified;
				}
			}
			return state;
		}

		/// <summary>
		/// A user element (under a new element wrapper) as eBay shows the user to the seller.
		/// </summary>
		void UserXml(XmlNode parent, string wrapper, string userId, bool withEmail)
		{
			XmlElement user = Add(Add(parent, wrapper, null), "User", null);
			XmlElement known = First(Load("users.xml", "Users"), "/Users/User", "UserId", userId);
			Add(user, "UserId", userId);
			if (withEmail && known != null)
			{
				Add(user, "Email", Get(known, "Email"));
			}
			Add(user, "FeedbackScore", known == null ? 0 : GetInt(known, "FeedbackScore", 0));
		}

		void ItemXml(XmlNode parent, XmlElement stored)
		{
			XmlElement item = (XmlElement)Copy(parent, stored);
			foreach (string name in INTERNAL)
			{
				Remove(item, name);
			}
			Remove(item, "HighBidderUserId");
			ItemState state = State(stored);
			Set(item, "QuantitySold", state.Sold);
			Set(item, "CurrentPrice", state.Price);
			if (state.HighBidder.Length > 0)
			{
				UserXml(item, "HighBidder", state.HighBidder, true);
			}
		}

		void GetItem(XmlElement req, XmlElement answer)
		{
			ItemXml(answer, FindItem(Items(), Get(req, "ItemId")));
		}

		void GetSellerList(XmlElement req, string seller, XmlElement answer)
		{
			DateTime from = GetTime(req, "EndTimeFrom");
			DateTime to = GetTime(req, "EndTimeTo");
			List<XmlElement> found = new List<XmlElement>();
			foreach (XmlElement item in Elements(Items(), "/Items/Item"))
			{
				DateTime end = GetTime(item, "EndTime");
				if (Get(item, "Seller") == seller && end >= from && end <= to)
				{
					found.Add(item);
				}
			}
			int pages;
			XmlElement list = Add(answer, "Items", null);
			foreach (XmlElement item in Page(found, GetInt(req, "ItemsPerPage", 200), GetInt(req, "PageNumber", 1), out pages))
			{
				ItemXml(list, item);
			}
			Add(answer, "TotalNumberOfPages", pages);
		}

		/// <summary>
		/// The seller's items changed between ModTimeFrom and ModTimeTo (with NewItemFilter, not
		/// those listed in that time), with the fields an event tells.
		/// </summary>
		void GetSellerEvents(XmlElement req, string seller, XmlElement answer)
		{
			DateTime from = GetTime(req, "ModTimeFrom");
			DateTime to = GetTime(req, "ModTimeTo");
			bool noNewItems = GetBool(req, "NewItemFilter");
			XmlElement list = Add(answer, "Items", null);
			foreach (XmlElement item in Elements(Items(), "/Items/Item"))
			{
				ItemState state = State(item);
				DateTime start = GetTime(item, "StartTime");
				if (Get(item, "Seller") != seller || state.Modified < from || state.Modified > to ||
					(noNewItems && start >= from && start <= to))
				{
					continue;
				}
				XmlElement e = Add(list, "Item", null);
				foreach (string name in new string[] { "ItemId", "Type", "Title", "EndTime", "BidCount", "BuyItNowPrice", "Quantity" })
				{
					Add(e, name, Get(item, name));
				}
				Add(e, "CurrentPrice", state.Price);
				Add(e, "QuantitySold", state.Sold);
				if (state.HighBidder.Length > 0)
				{
					UserXml(e, "HighBidder", state.HighBidder, true);
				}
			}
		}

		void GetItemShipping(XmlElement req, XmlElement answer)
		{
			XmlElement item = FindItem(Items(), Get(req, "ItemId"));
			if (Get(req, "ShipToZipcode").Length == 0)
			{
				throw new ApiError(42, "A zip code to ship to is needed.");
			}
			int quantity = GetInt(req, "QuantitySold", 1);
			XmlElement rate = Add(answer, "ShippingRate", null);
			Add(rate, "ShippingFee", GetDec(item, "CheckoutDetails/ShippingHandlingCosts") +
				GetDec(item, "CheckoutDetails/AdditionalShippingCosts") * (quantity - 1));
			Add(rate, "InsuranceFee", GetDec(item, "CheckoutDetails/InsuranceFee") * quantity);
		}
		#endregion

		#region Transactions and orders
		IEnumerable<XmlElement> TransactionsOf(string itemId)
		{
			foreach (XmlElement t in Elements(Load("transactions.xml", "Transactions"), "/Transactions/Transaction"))
			{
				if (Get(t, "ItemId") == itemId)
				{
					yield return t;
				}
			}
		}

		static DateTime LastModified(XmlElement transaction)
		{
			return transaction.SelectSingleNode("LastModified") == null ? GetTime(transaction, "CreatedTime") : GetTime(transaction, "LastModified");
		}

		/// <summary>
		/// A transaction as eBay gives it: the sale, its buyer (no e-mail), its checkout status and
		/// its item's data.
		/// </summary>
		void TransactionXml(XmlNode parent, XmlElement t, XmlElement item)
		{
			XmlElement e = Add(parent, "Transaction", null);
			Add(e, "ItemId", Get(t, "ItemId"));
			Add(e, "TransactionId", Get(t, "TransactionId"));
			Add(e, "AmountPaid", GetDec(t, "AmountPaid"));
			Add(e, "QuantityPurchased", GetInt(t, "QuantityPurchased", 1));
			Add(e, "CreatedTime", GetTime(t, "CreatedTime"));
			Add(e, "TransactionPrice", GetDec(t, "TransactionPrice"));
			Add(e, "Currency", Get(item, "Currency"));
			if (t.SelectSingleNode("PaidStatus") != null)
			{
				Add(e, "PaidStatus", Get(t, "PaidStatus"));
			}
			UserXml(e, "Buyer", Get(t, "Buyer"), false);
			XmlElement status = Add(e, "CheckoutStatus", null);
			Add(status, "LastTimeModified", LastModified(t));
			Add(status, "StatusIs", Get(t, "StatusIs"));
			foreach (XmlNode field in item.ChildNodes)
			{
				if (Array.IndexOf(new string[] { "ItemId", "Currency", "HighBidder", "HighBidderUserId" }, field.Name) < 0 &&
					Array.IndexOf(INTERNAL, field.Name) < 0)
				{
					Copy(e, field);
				}
			}
		}

		void GetSellerTransactions(XmlElement req, string seller, XmlElement answer)
		{
			// A file named datasource-down in the data folder makes this stub answer with warning
			// 16100, no transactions and zero pages; eBay's servers never read this folder.
			if (File.Exists(Path.Combine(mFolder, "datasource-down")))
			{
				AddError(answer, 16100, "Transaction data is out of reach for now; ask again later.", "Warning");
				Add(answer, "TotalNumberOfPages", 0);
				return;
			}
			DateTime from = GetTime(req, "LastModifiedFrom");
			DateTime to = GetTime(req, "LastModifiedTo");
			XmlDocument items = Items();
			List<XmlElement> found = new List<XmlElement>();
			foreach (XmlElement t in Elements(Load("transactions.xml", "Transactions"), "/Transactions/Transaction"))
			{
				XmlElement item = First(items, "/Items/Item", "ItemId", Get(t, "ItemId"));
				if (item != null && Get(item, "Seller") == seller && LastModified(t) >= from && LastModified(t) <= to)
				{
					found.Add(t);
				}
			}
			found.Sort(delegate(XmlElement a, XmlElement b) { return LastModified(a).CompareTo(LastModified(b)); });
			int pages;
			XmlElement list = Add(answer, "Transactions", null);
			foreach (XmlElement t in Page(found, GetInt(req, "TransactionsPerPage", 100), GetInt(req, "PageNumber", 1), out pages))
			{
				TransactionXml(list, t, First(items, "/Items/Item", "ItemId", Get(t, "ItemId")));
			}
			Add(answer, "TotalNumberOfPages", pages);
		}

		void GetOrders(XmlElement req, string user, XmlElement answer)
		{
			DateTime from = GetTime(req, "CreateTimeFrom");
			DateTime to = GetTime(req, "CreateTimeTo");
			string role = Get(req, "OrderRole") == "1" ? "Buyer" : "Seller";
			XmlDocument items = Items();
			XmlDocument transactions = Load("transactions.xml", "Transactions");
			XmlElement list = Add(answer, "Orders", null);
			foreach (XmlElement order in Elements(Load("orders.xml", "Orders"), "/Orders/Order"))
			{
				DateTime created = GetTime(order, "CreatedTime");
				if (Get(order, role) != user || Get(order, "Status") != Get(req, "OrderStatus") || created < from || created > to)
				{
					continue;
				}
				XmlElement e = Add(list, "Order", null);
				Add(e, "OrderId", Get(order, "OrderId"));
				Add(e, "Status", Get(order, "Status"));
				Add(e, "CreatedTime", created);
				XmlElement sales = Add(e, "Transactions", null);
				foreach (XmlElement part in Elements(order, "Transactions/Transaction"))
				{
					XmlElement t = Transaction(transactions, Get(part, "ItemId"), Get(part, "TransactionId"));
					TransactionXml(sales, t, FindItem(items, Get(t, "ItemId")));
				}
			}
		}

		static XmlElement Transaction(XmlDocument transactions, string itemId, string transactionId)
		{
			foreach (XmlElement t in Elements(transactions, "/Transactions/Transaction"))
			{
				if (Get(t, "ItemId") == itemId && (transactionId.Length == 0 || Get(t, "TransactionId") == transactionId))
				{
					return t;
				}
			}
			throw new ApiError(18, string.Format("There is no transaction {0} of item {1}.", transactionId, itemId));
		}

		/// <summary>
		/// Combines two or more transactions of the seller with one buyer, none of them in an
		/// order yet, into a completed order.
		/// </summary>
		void AddOrder(XmlElement req, string seller, XmlElement answer)
		{
			XmlDocument items = Items();
			XmlDocument transactions = Load("transactions.xml", "Transactions");
			XmlDocument orders = Load("orders.xml", "Orders");
			List<XmlElement> parts = new List<XmlElement>(Elements(req, "Order/Transactions/Transaction"));
			if (parts.Count < 2)
			{
				throw new ApiError(50, "An order combines two or more transactions.");
			}
			string buyer = null;
			foreach (XmlElement part in parts)
			{
				XmlElement t = Transaction(transactions, Get(part, "ItemId"), Get(part, "TransactionId"));
				FindSellersItem(items, Get(t, "ItemId"), seller);
				if (buyer != null && Get(t, "Buyer") != buyer)
				{
					throw new ApiError(51, "The transactions of an order must have one buyer.");
				}
				buyer = Get(t, "Buyer");
				foreach (XmlElement other in Elements(orders, "/Orders/Order/Transactions/Transaction"))
				{
					if (Get(other, "ItemId") == Get(t, "ItemId") && Get(other, "TransactionId") == Get(t, "TransactionId"))
					{
						throw new ApiError(52, "Transaction " + Get(t, "TransactionId") + " is in an order already.");
					}
				}
			}
			string orderId = Text(orders.DocumentElement.ChildNodes.Count + 1);
			XmlElement order = Add(orders.DocumentElement, "Order", null);
			Add(order, "OrderId", orderId);
			Add(order, "Seller", seller);
			Add(order, "Buyer", buyer);
			Add(order, "Status", 1);
			Add(order, "CreatedTime", Now);
			XmlElement list = Add(order, "Transactions", null);
			foreach (XmlElement part in parts)
			{
				Copy(list, part);
			}
			Save(orders, "orders.xml");
			Add(answer, "OrderId", orderId);
		}
		#endregion

		#region Feedback and users
		/// <summary>
		/// The feedback a user received and left, newest first, a page at a time.
		/// </summary>
		void GetFeedback(XmlElement req, string seller, XmlElement answer)
		{
			string user = Get(req, "UserId").Length > 0 ? Get(req, "UserId") : seller;
			List<XmlElement> found = new List<XmlElement>();
			foreach (XmlElement f in Elements(Load("feedback.xml", "FeedbackDetails"), "/FeedbackDetails/Feedback"))
			{
				if (Get(f, "TargetUser") == user || Get(f, "CommentingUserId") == user)
				{
					found.Add(f);
				}
			}
			found.Sort(delegate(XmlElement a, XmlElement b) { return GetTime(b, "TimeOfComment").CompareTo(GetTime(a, "TimeOfComment")); });
			int pages;
			XmlElement list = Add(answer, "FeedbackDetails", null);
			foreach (XmlElement f in Page(found, GetInt(req, "ItemsPerPage", 25), GetInt(req, "StartingPage", 1), out pages))
			{
				XmlElement copy = (XmlElement)Copy(list, f);
				Remove(copy, "TargetUser");
			}
			Add(answer, "TotalFeedbacks", found.Count);
		}

		/// <summary>
		/// The seller's feedback on the buyer of one of their transactions, once.
		/// </summary>
		void LeaveFeedback(XmlElement req, XmlElement user, XmlElement answer)
		{
			string seller = Get(user, "UserId");
			string target = Get(req, "TargetUser");
			XmlElement t = Transaction(Load("transactions.xml", "Transactions"), Get(req, "ItemId"), Get(req, "TransactionId"));
			FindSellersItem(Items(), Get(t, "ItemId"), seller);
			if (Get(t, "Buyer") != target)
			{
				throw new ApiError(55, target + " is not the buyer of this transaction.");
			}
			string type = Get(req, "CommentType");
			string text = Get(req, "CommentText");
			if (Array.IndexOf(new string[] { "Positive", "Neutral", "Negative" }, type) < 0 || text.Length == 0 || text.Length > 80)
			{
				throw new ApiError(56, "Feedback needs a type (Positive, Neutral, Negative) and a comment of 1 to 80 characters.");
			}
			XmlDocument feedback = Load("feedback.xml", "FeedbackDetails");
			foreach (XmlElement f in Elements(feedback, "/FeedbackDetails/Feedback"))
			{
				if (Get(f, "CommentingUserId") == seller && Get(f, "TargetUser") == target &&
					Get(f, "ItemId") == Get(t, "ItemId") && Get(f, "TransactionId") == Get(t, "TransactionId"))
				{
					throw new ApiError(57, "Feedback for this transaction was left already.");
				}
			}
			XmlElement entry = Add(feedback.DocumentElement, "Feedback", null);
			Add(entry, "TargetUser", target);
			Add(entry, "CommentingUserId", seller);
			Add(entry, "CommentingUserScore", GetInt(user, "FeedbackScore", 0));
			Add(entry, "FeedbackRole", 2);
			Add(entry, "CommentType", type);
			Add(entry, "CommentText", text);
			Add(entry, "TimeOfComment", Now);
			Add(entry, "ItemId", Get(t, "ItemId"));
			Add(entry, "TransactionId", Get(t, "TransactionId"));
			Save(feedback, "feedback.xml");
		}

		void GetUser(XmlElement req, string seller, XmlElement answer)
		{
			string userId = Get(req, "UserId").Length > 0 ? Get(req, "UserId") : seller;
			XmlElement user = First(Load("users.xml", "Users"), "/Users/User", "UserId", userId);
			if (user == null)
			{
				throw new ApiError(4, "There is no user " + userId + ".");
			}
			XmlElement e = Add(answer, "User", null);
			foreach (string name in new string[] { "UserId", "Email", "FeedbackScore", "SiteId" })
			{
				Add(e, name, Get(user, name));
			}
			Add(e, "StoreOwner", GetBool(user, "StoreOwner"));
		}

		void GetStoreDetails(XmlElement req, XmlElement answer)
		{
			XmlElement user = First(Load("users.xml", "Users"), "/Users/User", "UserId", Get(req, "StorefrontOwner"));
			if (user == null || !GetBool(user, "StoreOwner"))
			{
				throw new ApiError(13, Get(req, "StorefrontOwner") + " has no store.");
			}
			XmlElement categories = Add(Add(answer, "Store", null), "Categories", null);
			foreach (XmlElement category in Elements(user, "Store/Category"))
			{
				Add(categories, "Category", category.InnerText);
			}
			if (categories.ChildNodes.Count == 0)
			{
				AddError(answer, 14, "The store has no categories defined.", "Warning");
			}
		}
		#endregion
	}
}
