// Core of the eBay SDK that 003 and 004 are pieces of: reading and writing the values of eBay XML.
using System;
using System.Collections;
using System.Globalization;
using System.Xml;
using System.Xml.XPath;

namespace eBay.SDK
{
	public static class SDKUtil
	{
		/// <summary>
		/// The value of a time that is not set.
		/// </summary>
		public static readonly DateTime NULL_TIME = DateTime.MinValue;
	}

	/// <summary>
	/// Values of eBay XML: each getter reads the child element of the given name and gives the
	/// type's empty value (false, 0, "", NULL_TIME) when there is none. Times are UTC, written
	/// as "yyyy-MM-dd HH:mm:ss"; numbers use the invariant culture.
	/// </summary>
	public static class XmlUtil
	{
		public const string TIME_FORMAT = "yyyy-MM-dd HH:mm:ss";

		static XPathNavigator Child(XPathNavigator nav, string name)
		{
			XPathNodeIterator iterator = nav.Select(name);
			return iterator.MoveNext() ? iterator.Current : null;
		}

		public static bool NodeExists(XPathNavigator nav, string name)
		{
			return Child(nav, name) != null;
		}

		public static string GetString(XPathNavigator nav, string name)
		{
			XPathNavigator child = Child(nav, name);
			return child == null ? "" : child.Value;
		}

		public static string GetStringTrim(XPathNavigator nav, string name)
		{
			return GetString(nav, name).Trim();
		}

		public static bool GetBoolean(XPathNavigator nav, string name)
		{
			string text = GetStringTrim(nav, name);
			return text == "1" || string.Compare(text, "true", true, CultureInfo.InvariantCulture) == 0;
		}

		public static int GetInteger(XPathNavigator nav, string name)
		{
			string text = GetStringTrim(nav, name);
			return text.Length == 0 ? 0 : int.Parse(text, CultureInfo.InvariantCulture);
		}

		public static decimal GetDecimal(XPathNavigator nav, string name)
		{
			string text = GetStringTrim(nav, name);
			return text.Length == 0 ? 0 : decimal.Parse(text, NumberStyles.Float, CultureInfo.InvariantCulture);
		}

		public static DateTime GetDateTime(XPathNavigator nav, string name)
		{
			string text = GetStringTrim(nav, name);
			return text.Length == 0 ? SDKUtil.NULL_TIME : ParseTime(text);
		}

		public static DateTime ParseTime(string text)
		{
			return DateTime.ParseExact(text, TIME_FORMAT, CultureInfo.InvariantCulture);
		}

		/// <summary>
		/// The text a value is written as: booleans "true"/"false", enums their number, times in
		/// TIME_FORMAT, numbers in the invariant culture.
		/// </summary>
		public static string ToText(object value)
		{
			if (value == null)
			{
				return "";
			}
			if (value is bool)
			{
				return (bool)value ? "true" : "false";
			}
			if (value is Enum)
			{
				return Convert.ToInt32(value).ToString(CultureInfo.InvariantCulture);
			}
			if (value is DateTime)
			{
				return ((DateTime)value).ToString(TIME_FORMAT, CultureInfo.InvariantCulture);
			}
			return Convert.ToString(value, CultureInfo.InvariantCulture);
		}

		/// <summary>
		/// Appends a new element of the given name to the node and returns it.
		/// </summary>
		public static XmlNode AddChild(XmlDocument xml, XmlNode node, string name)
		{
			XmlNode child = xml.CreateElement(name);
			node.AppendChild(child);
			return child;
		}

		/// <summary>
		/// Appends a new element holding the value's text.
		/// </summary>
		public static XmlNode AddChild(XmlDocument xml, XmlNode node, string name, object value)
		{
			XmlNode child = AddChild(xml, node, name);
			child.InnerText = ToText(value);
			return child;
		}

		/// <summary>
		/// One entry a child element: its name is the key, its text the value.
		/// </summary>
		public static Hashtable XmlNodeToHashTable(XmlDocument xml, XmlNode node)
		{
			Hashtable hash = new Hashtable();
			foreach (XmlNode child in node.ChildNodes)
			{
				if (child.NodeType == XmlNodeType.Element)
				{
					hash[child.Name] = child.InnerText;
				}
			}
			return hash;
		}

		/// <summary>
		/// A document whose root element (named root, handed back in parent) holds one child
		/// element an entry of the table.
		/// </summary>
		public static XmlDocument HashtableToXmlNode(Hashtable hash, string root, out XmlNode parent)
		{
			XmlDocument xml = new XmlDocument();
			parent = AddChild(xml, xml, root);
			foreach (DictionaryEntry entry in hash)
			{
				AddChild(xml, parent, (string)entry.Key, entry.Value);
			}
			return xml;
		}
	}

	/// <summary>
	/// XmlUtil's getters bound to one element.
	/// </summary>
	public class XmlGetHelper
	{
		private XPathNavigator mNav;

		public XmlGetHelper(XPathNavigator nav)
		{
			mNav = nav;
		}

		public XPathNavigator Navigator
		{
			get { return mNav; }
		}

		/// <summary>
		/// The first child element of the name, null when there is none.
		/// </summary>
		public XmlGetHelper GetChildNode(string name)
		{
			XPathNodeIterator iterator = mNav.Select(name);
			return iterator.MoveNext() ? new XmlGetHelper(iterator.Current) : null;
		}

		public bool NodeExists(string name) { return XmlUtil.NodeExists(mNav, name); }
		public string GetString(string name) { return XmlUtil.GetString(mNav, name); }
		public string GetStringTrim(string name) { return XmlUtil.GetStringTrim(mNav, name); }
		public bool GetBoolean(string name) { return XmlUtil.GetBoolean(mNav, name); }
		public int GetInteger(string name) { return XmlUtil.GetInteger(mNav, name); }
		public decimal GetDecimal(string name) { return XmlUtil.GetDecimal(mNav, name); }
		public DateTime GetDateTime(string name) { return XmlUtil.GetDateTime(mNav, name); }
	}
}
