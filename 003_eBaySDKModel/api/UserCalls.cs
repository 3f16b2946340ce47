// Part of the eBay SDK that 003 is a piece of (missing from the first commit): the calls about
// users, stores and catalog products.
using System;
using System.Xml;
using System.Xml.XPath;

using eBay.SDK.Model.User;
using eBay.SDK.Model.Catalog;

namespace eBay.SDK.API
{
	public interface IGetUserCall : IAPICall
	{
		/// <summary>
		/// The user asked for; empty for the owner of the session's token.
		/// </summary>
		string UserId { get; set; }
		IUser GetUser();
	}

	public class GetUserCall : APICall, IGetUserCall
	{
		private string mUserId = "";

		public GetUserCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetUser"; } }

		public string UserId { get { return mUserId; } set { mUserId = value; } }

		public IUser GetUser()
		{
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "UserId", mUserId);
			});
			XPathNodeIterator user = nav.Select("User");
			user.MoveNext();
			return User.ParseXml(user.Current);
		}
	}

	/// <summary>
	/// The categories of a store, by name. A store without categories answers with a warning.
	/// </summary>
	public class GetStoreDetailsCall : APICall
	{
		private string mStorefrontOwner = "";

		public GetStoreDetailsCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetStoreDetails"; } }

		public string StorefrontOwner { get { return mStorefrontOwner; } set { mStorefrontOwner = value; } }

		public IStringCollection GetStoreDetails()
		{
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "StorefrontOwner", mStorefrontOwner);
			});
			StringCollection categories = new StringCollection();
			ParseAll<string>(nav, "Store/Categories/Category", categories, delegate(XPathNavigator node) { return node.Value; });
			return categories;
		}
	}

	/// <summary>
	/// eBay's catalog pages of products (name, stock photo, prefilled attributes), for one
	/// characteristic set version each.
	/// </summary>
	public class GetProductSellingPagesCall : APICall
	{
		public GetProductSellingPagesCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetProductSellingPages"; } }

		public IProductSellingPageCollection GetProductSellingPages(SellingPageRequestCollection requests, SellingPageUseCases useCase)
		{
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "UseCase", useCase);
				XmlNode products = XmlUtil.AddChild(xml, request, "Products");
				foreach (SellingPageRequest req in requests)
				{
					XmlNode product = XmlUtil.AddChild(xml, products, "Product");
					XmlUtil.AddChild(xml, product, "ProductId", req.ProductId);
					XmlUtil.AddChild(xml, product, "CSId", req.CSId);
					XmlUtil.AddChild(xml, product, "CSVersion", req.CSVersion);
				}
			});
			ProductSellingPageCollection pages = new ProductSellingPageCollection();
			ParseAll<IProductSellingPage>(nav, "ProductSellingPages/ProductSellingPage", pages, delegate(XPathNavigator node)
			{
				ProductSellingPage page = new ProductSellingPage();
				page.ProductId = XmlUtil.GetStringTrim(node, "ProductId");
				XPathNodeIterator content = node.Select("SellingPage");
				page.PageXml = content.MoveNext() ? content.Current.InnerXml : "";
				return page;
			});
			return pages;
		}
	}
}
