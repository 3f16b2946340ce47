// Part of the eBay SDK that 003 is a piece of (missing from the first commit): catalog products
// and their selling pages.
using System;
using System.Collections;
using System.Xml;
using System.Xml.XPath;

namespace eBay.SDK.Model.Catalog
{
	/// <summary>
	/// A catalog product known by its string id, with a slot for the caller's own data.
	/// </summary>
	public interface IProduct
	{
		string Id { get; set; }
		/// <summary>
		/// The caller's data of the product (the synchronizer keeps its category there).
		/// </summary>
		object AppData { get; set; }
	}

	/// <summary>
	/// Id starts as "" rather than null. AppData is a plain reference: this class neither reads nor
	/// copies it.
	/// </summary>
	[Serializable]
	public class Product : IProduct
	{
		private string mId = "";
		private object mAppData;

		public string Id { get { return mId; } set { mId = value; } }
		public object AppData { get { return mAppData; } set { mAppData = value; } }
	}

	public interface IProductCollection : ICollection
	{
		IProduct this[int index] { get; set; }
		int Add(IProduct value);
	}

	[Serializable]
	public class ProductCollection : SdkCollection<IProduct>, IProductCollection {}

	/// <summary>
	/// What eBay's catalog gives to fill a listing of a product (GetProductSellingPages).
	/// </summary>
	public interface IProductSellingPage
	{
		/// <summary>
		/// The local store's id, 0 before it is saved.
		/// </summary>
		int AppId { get; set; }
		string ProductId { get; set; }
		string PageXml { get; set; }
	}

	/// <summary>
	/// ProductId and PageXml start as "". AppId stays 0 until the local store assigns one.
	/// </summary>
	[Serializable]
	public class ProductSellingPage : IProductSellingPage
	{
		private int mAppId;
		private string mProductId = "";
		private string mPageXml = "";

		public int AppId { get { return mAppId; } set { mAppId = value; } }
		public string ProductId { get { return mProductId; } set { mProductId = value; } }
		public string PageXml { get { return mPageXml; } set { mPageXml = value; } }
	}

	public interface IProductSellingPageCollection : ICollection
	{
		IProductSellingPage this[int index] { get; set; }
		int Add(IProductSellingPage value);
	}

	[Serializable]
	public class ProductSellingPageCollection : SdkCollection<IProductSellingPage>, IProductSellingPageCollection {}

	/// <summary>
	/// This names the product and the characteristic set id and version that a selling page is
	/// wanted for. ProductId starts as "", and the two numbers start at 0.
	/// </summary>
	public class SellingPageRequest
	{
		private string mProductId = "";
		private int mCSId;
		private int mCSVersion;

		public string ProductId { get { return mProductId; } set { mProductId = value; } }
		public int CSId { get { return mCSId; } set { mCSId = value; } }
		public int CSVersion { get { return mCSVersion; } set { mCSVersion = value; } }
	}

	public class SellingPageRequestCollection : SdkCollection<SellingPageRequest> {}

	/// <summary>
	/// The only member is Default, with the value 0.
	/// </summary>
	public enum SellingPageUseCases
	{
		Default = 0
	}

	/// <summary>
	/// The catalog product a listing is made from.
	/// </summary>
	public interface IProductInfo
	{
		string ProductId { get; set; }
		bool IncludeStockPhotoURL { get; set; }
		bool IncludePrefilledItemInformation { get; set; }
		bool UseStockPhotoURLAsGallery { get; set; }
	}

	/// <summary>
	/// The four values are plain fields with no record of which were set. ToXml therefore writes
	/// all of them each time.
	/// </summary>
	[Serializable]
	public class ProductInfo : IProductInfo
	{
		private string mProductId = "";
		private bool mIncludeStockPhotoURL;
		private bool mIncludePrefilledItemInformation;
		private bool mUseStockPhotoURLAsGallery;

		public string ProductId { get { return mProductId; } set { mProductId = value; } }
		public bool IncludeStockPhotoURL { get { return mIncludeStockPhotoURL; } set { mIncludeStockPhotoURL = value; } }
		public bool IncludePrefilledItemInformation { get { return mIncludePrefilledItemInformation; } set { mIncludePrefilledItemInformation = value; } }
		public bool UseStockPhotoURLAsGallery { get { return mUseStockPhotoURLAsGallery; } set { mUseStockPhotoURLAsGallery = value; } }

		/// <summary>
		/// nav must be on the ProductInfo element. A missing ProductId gives "", and ProductId is
		/// trimmed. A missing flag gives false. Flags are true only for "1" or "true" in any case,
		/// so "TRUE" gives true and "yes" gives false.
		/// </summary>
		public static ProductInfo ParseXml(XPathNavigator nav)
		{
			ProductInfo info = new ProductInfo();
			info.mProductId = XmlUtil.GetStringTrim(nav, "ProductId");
			info.mIncludeStockPhotoURL = XmlUtil.GetBoolean(nav, "IncludeStockPhotoURL");
			info.mIncludePrefilledItemInformation = XmlUtil.GetBoolean(nav, "IncludePrefilledItemInformation");
			info.mUseStockPhotoURLAsGallery = XmlUtil.GetBoolean(nav, "UseStockPhotoURLAsGallery");
			return info;
		}

		/// <summary>
		/// This adds its own ProductInfo wrapper under node and writes all four children
		/// unconditionally, with flags as "true" or "false". ParseXml selects children by name, so
		/// their order does not matter to it.
		/// </summary>
		public void ToXml(XmlDocument xml, XmlNode node)
		{
			XmlNode info = XmlUtil.AddChild(xml, node, "ProductInfo");
			XmlUtil.AddChild(xml, info, "ProductId", mProductId);
			XmlUtil.AddChild(xml, info, "IncludeStockPhotoURL", mIncludeStockPhotoURL);
			XmlUtil.AddChild(xml, info, "IncludePrefilledItemInformation", mIncludePrefilledItemInformation);
			XmlUtil.AddChild(xml, info, "UseStockPhotoURLAsGallery", mUseStockPhotoURLAsGallery);
		}
	}
}
