// Core of the eBay SDK that 003 and 004 are pieces of: serializers and the XML hooks of the calls.
using System;
using System.Collections;
using System.Xml;
using System.Xml.XPath;

namespace eBay.SDK
{
	/// <summary>
	/// Serializes a model object to and from eBay XML, a hashtable and a stored XML text.
	/// </summary>
	public interface ISdkSerializer
	{
		bool ModifiedOnly { get; set; }
		void FromXmlGetItem(XPathNavigator nav);
		void ToXmlAddItem(XmlDocument xml, XmlNode node);
		Hashtable ToHashtable();
		void FromHashtable(Hashtable ht);
		string ToXml();
		void FromXml(string xmlText);
	}

	public delegate void FilterXmlHandler(object source, FilterXmlEventArgs e);

	/// <summary>
	/// Hands a call's request (before it is posted) or response (before it is parsed) to a hook,
	/// which may read or change it.
	/// </summary>
	public class FilterXmlEventArgs : EventArgs
	{
		private XmlDocument mXml;

		public FilterXmlEventArgs(XmlDocument xml)
		{
			mXml = xml;
		}

		public XmlDocument Xml
		{
			get { return mXml; }
		}
	}
}

namespace eBay.SDK.Util
{
	/// <summary>
	/// Adds value elements under one node. Given the list of modified properties, it adds only
	/// the values whose property is on that list; given null, it adds every value.
	/// </summary>
	public class AddChildHelper
	{
		private XmlDocument mXml;
		private XmlNode mNode;
		private string mPrefix;
		private IStringCollection mModifiedProperties;

		public AddChildHelper(XmlDocument xml, XmlNode node, string prefix, IStringCollection modifiedProperties)
		{
			mXml = xml;
			mNode = node;
			mPrefix = prefix;
			mModifiedProperties = modifiedProperties;
		}

		public XmlNode AddChild(string name, object value)
		{
			return AddChild(name, value, name);
		}

		/// <summary>
		/// Adds the element name (after the prefix) for the property propertyName.
		/// </summary>
		public XmlNode AddChild(string name, object value, string propertyName)
		{
			if (mModifiedProperties != null && !mModifiedProperties.Contains(propertyName))
			{
				return null;
			}
			return XmlUtil.AddChild(mXml, mNode, mPrefix + name, value);
		}
	}
}
