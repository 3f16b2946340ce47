// Part of the eBay SDK that 003 is a piece of (missing from the first commit): the calls that
// give a site's categories, characteristic sets, attributes XSL and finance offers.
using System;
using System.Xml;
using System.Xml.XPath;

using eBay.SDK.Model;
using eBay.SDK.Model.Attributes;

namespace eBay.SDK.API
{
	/// <summary>
	/// Base of the calls whose data has a version: asked with VersionOnly, the answer holds only
	/// the version element.
	/// </summary>
	public abstract class VersionedCall : APICall
	{
		private int mVersion;

		protected VersionedCall(IApiSession session) : base(session) {}

		/// <summary>
		/// The version of the data as of the last response.
		/// </summary>
		public int Version { get { return mVersion; } }

		protected abstract string VersionElement { get; }

		protected XPathNavigator Execute(bool versionOnly, Action<XmlDocument, XmlNode> addFields)
		{
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "VersionOnly", versionOnly);
				if (addFields != null)
				{
					addFields(xml, request);
				}
			});
			mVersion = XmlUtil.GetInteger(nav, VersionElement);
			return nav;
		}

		protected int GetVersion()
		{
			Execute(true, null);
			return mVersion;
		}
	}

	/// <summary>
	/// The category tree of a site.
	/// </summary>
	public class GetCategoriesCall : VersionedCall
	{
		private bool mReservePriceAllowed;
		private decimal mMinimumReservePrice;

		public GetCategoriesCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetCategories"; } }
		protected override string VersionElement { get { return "CategoryVersion"; } }

		public int GetCategoriesVersion()
		{
			ReadSiteDefaults(Execute(true, null));
			return Version;
		}

		public ICategoryCollection GetCategories(out int version)
		{
			XPathNavigator nav = Execute(false, null);
			ReadSiteDefaults(nav);
			ICategoryCollection cats = new CategoryCollection();
			XPathNodeIterator iterator = nav.Select("Categories/Category");
			while (iterator.MoveNext())
			{
				cats.Add(Category.ParseXml(iterator.Current, SiteId));
			}
			version = Version;
			return cats;
		}

		/// <summary>
		/// Whether the site takes reserve prices, as of the last response.
		/// </summary>
		public bool GetReservePriceAllowed()
		{
			return mReservePriceAllowed;
		}

		public decimal GetMinimumReservePrice()
		{
			return mMinimumReservePrice;
		}

		void ReadSiteDefaults(XPathNavigator nav)
		{
			mReservePriceAllowed = XmlUtil.GetBoolean(nav, "ReservePriceAllowed");
			mMinimumReservePrice = XmlUtil.GetDecimal(nav, "MinimumReservePrice");
		}
	}

	/// <summary>
	/// The characteristic set (and catalog use) of each category that has one. A site with no
	/// such data answers with error code 2.
	/// </summary>
	public class GetCategory2CSCall : VersionedCall
	{
		public GetCategory2CSCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetCategory2CS"; } }
		protected override string VersionElement { get { return "Category2CSVersion"; } }

		public int GetGetCategory2CSVersion()
		{
			return GetVersion();
		}

		public ICategoryCollection GetCategory2CS()
		{
			XPathNavigator nav = Execute(false, null);
			ICategoryCollection cats = new CategoryCollection();
			XPathNodeIterator iterator = nav.Select("MappedCategories/Category");
			while (iterator.MoveNext())
			{
				cats.Add(Category.ParseXml(iterator.Current, SiteId));
			}
			return cats;
		}
	}

	/// <summary>
	/// The finance offers each category takes.
	/// </summary>
	public class GetCategory2FinanceOfferCall : APICall
	{
		private ICategoryCollection mFinanceOffers;

		public GetCategory2FinanceOfferCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetCategory2FinanceOffer"; } }

		/// <summary>
		/// The categories with their FinanceOfferIDs, as of the last response; null when it had none.
		/// </summary>
		public ICategoryCollection FinanceOffers { get { return mFinanceOffers; } }

		public ICategoryCollection GetCategory2FinanceOffer()
		{
			XPathNavigator nav = Execute(null);
			mFinanceOffers = null;
			XPathNodeIterator iterator = nav.Select("Categories/Category");
			while (iterator.MoveNext())
			{
				if (mFinanceOffers == null)
				{
					mFinanceOffers = new CategoryCollection();
				}
				mFinanceOffers.Add(Category.ParseXml(iterator.Current, SiteId));
			}
			return mFinanceOffers;
		}
	}

	public class GetFinanceOffersCall : APICall
	{
		public GetFinanceOffersCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetFinanceOffers"; } }

		public IFinanceOfferCollection GetFinanceOffers()
		{
			FinanceOfferCollection offers = new FinanceOfferCollection();
			ParseAll<IFinanceOffer>(Execute(null), "FinanceOffers/FinanceOffer", offers, FinanceOffer.ParseXml);
			return offers;
		}
	}

	public interface IGetAttributesXSLCall : IAPICall
	{
		int GetAttributesXSLVersion();
		IXslFileInfoCollection GetAttributesXSL();
	}

	/// <summary>
	/// The XSL files that render a site's attributes.
	/// </summary>
	public class GetAttributesXSLCall : VersionedCall, IGetAttributesXSLCall
	{
		public GetAttributesXSLCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetAttributesXSL"; } }
		protected override string VersionElement { get { return "AttributesXslVersion"; } }

		public int GetAttributesXSLVersion()
		{
			return GetVersion();
		}

		public IXslFileInfoCollection GetAttributesXSL()
		{
			XslFileInfoCollection files = new XslFileInfoCollection();
			ParseAll<IXslFileInfo>(Execute(false, null), "XSLFile", files, delegate(XPathNavigator nav)
			{
				return new XslFileInfo(XmlUtil.GetString(nav, "FileName"), XmlUtil.GetInteger(nav, "FileVersion"),
					XmlUtil.GetString(nav, "FileContent"));
			});
			return files;
		}
	}

	/// <summary>
	/// A site's characteristic sets with their attributes, as one eBay XML document:
	/// /eBay/AttributeData holds Version, API.XSL.Overrides, GlobalSettings and
	/// Characteristics/CharacteristicsSet[@id].
	/// </summary>
	public class GetAttributesCSCall : VersionedCall
	{
		public GetAttributesCSCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetAttributesCS"; } }
		protected override string VersionElement { get { return "AttributesCSVersion"; } }

		public int GetAttributesCSVersion()
		{
			return GetVersion();
		}

		public XmlDocument GetAttributesCSXml()
		{
			XPathNavigator nav = Execute(false, null);
			XmlDocument xml = new XmlDocument();
			xml.LoadXml(nav.OuterXml);
			return xml;
		}

		/// <summary>
		/// An eBay document holding only the characteristic set csId of xml (and, with
		/// withGlobalSettings, xml's Version, API.XSL.Overrides and GlobalSettings).
		/// </summary>
		public static XmlDocument ExtractCSFromXml(XmlDocument xml, int csId, bool withGlobalSettings)
		{
			XmlDocument cs = new XmlDocument();
			XmlNode root = XmlUtil.AddChild(cs, cs, "eBay");
			if (withGlobalSettings)
			{
				foreach (string name in new string[] { "Version", "API.XSL.Overrides", "GlobalSettings" })
				{
					XmlNode node = xml.SelectSingleNode("/eBay//" + name);
					if (node != null)
					{
						root.AppendChild(cs.ImportNode(node, true));
					}
				}
			}
			XmlNode characteristics = XmlUtil.AddChild(cs, root, "Characteristics");
			XmlNode set = xml.SelectSingleNode(string.Format("/eBay//Characteristics/CharacteristicsSet[@id='{0}']", csId));
			if (set != null)
			{
				characteristics.AppendChild(cs.ImportNode(set, true));
			}
			return cs;
		}
	}

	public class GeteBayOfficialTimeCall : APICall
	{
		public GeteBayOfficialTimeCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GeteBayOfficialTime"; } }

		public DateTime GeteBayOfficialTime()
		{
			Execute(null);
			return EBayTime;
		}
	}
}
