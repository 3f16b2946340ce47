// Part of the eBay SDK that 003 is a piece of (missing from the first commit): item attributes
// (item specifics), grouped in sets by characteristic set, and the attributes XSL files.
using System;
using System.Collections;
using System.Globalization;
using System.Xml;
using System.Xml.XPath;

namespace eBay.SDK.Model.Attributes
{
	/// <summary>
	/// ToXml writes an attribute's type as this enum's number, because ToText turns any enum into
	/// its integer. ParseXml casts the number back, so a number not listed here still parses, as an
	/// unnamed value.
	/// </summary>
	public enum AttributeTypes
	{
		Unknown = 0,
		String = 1
	}

	/// <summary>
	/// This is written as the number in a Value element's type attribute and cast back the same way
	/// as AttributeTypes.
	/// </summary>
	public enum ValueTypes
	{
		Unknown = 0,
		Literal = 1
	}

	public interface IValue
	{
		ValueTypes Type { get; set; }
		/// <summary>
		/// The id of a value picked from the attribute's list; -3 for a literal.
		/// </summary>
		int ValueId { get; set; }
		string ValueLiteral { get; set; }
	}

	/// <summary>
	/// ValueLiteral starts as "". A value built in code and written by ToXml therefore gets an
	/// empty Value element, and the literal never starts as null.
	/// </summary>
	[Serializable]
	public class Value : IValue
	{
		private ValueTypes mType;
		private int mValueId;
		private string mValueLiteral = "";

		public ValueTypes Type { get { return mType; } set { mType = value; } }
		public int ValueId { get { return mValueId; } set { mValueId = value; } }
		public string ValueLiteral { get { return mValueLiteral; } set { mValueLiteral = value; } }
	}

	[Serializable]
	public class ValueList : SdkCollection<IValue> {}

	public interface IAttribute
	{
		int AttributeId { get; set; }
		AttributeTypes Type { get; set; }
		ValueList ValueList { get; set; }
	}

	/// <summary>
	/// The value list is created with the attribute, so ParseXml can add values to a new Attribute
	/// straight away.
	/// </summary>
	[Serializable]
	public class Attribute : IAttribute
	{
		private int mAttributeId;
		private AttributeTypes mType;
		private ValueList mValueList = new ValueList();

		public int AttributeId { get { return mAttributeId; } set { mAttributeId = value; } }
		public AttributeTypes Type { get { return mType; } set { mType = value; } }
		public ValueList ValueList { get { return mValueList; } set { mValueList = value; } }
	}

	/// <summary>
	/// The attributes of one characteristic set (AttributeSetId is its CS id), given for one of
	/// the item's categories.
	/// </summary>
	public interface IAttributeSet : ICollection
	{
		int AttributeSetId { get; set; }
		int CategoryId { get; set; }
		IAttribute this[int index] { get; set; }
		int Add(IAttribute value);
	}

	/// <summary>
	/// A set is itself the collection of its attributes. Enumerating a set, as ToXml does, yields
	/// its IAttribute entries, and the two ids ride alongside.
	/// </summary>
	[Serializable]
	public class AttributeSet : SdkCollection<IAttribute>, IAttributeSet
	{
		private int mAttributeSetId;
		private int mCategoryId;

		public int AttributeSetId { get { return mAttributeSetId; } set { mAttributeSetId = value; } }
		public int CategoryId { get { return mCategoryId; } set { mCategoryId = value; } }
	}

	public interface IAttributeSetCollection : ICollection
	{
		IAttributeSet this[int index] { get; set; }
		int Add(IAttributeSet value);
		void Remove(IAttributeSet value);
	}

	[Serializable]
	public class AttributeSetCollection : SdkCollection<IAttributeSet>, IAttributeSetCollection {}

	public interface IAttributes
	{
		IAttributeSetCollection AttributeSets { get; set; }
	}

	/// <summary>
	/// An item's attributes. Their XML:
	/// &lt;AttributeSets&gt;&lt;AttributeSet id="CS id" CategoryId=".."&gt;&lt;Attribute id=".." type=".."&gt;
	/// &lt;Value id=".." type=".."&gt;literal&lt;/Value&gt;...
	/// </summary>
	[Serializable]
	public class Attributes : IAttributes
	{
		/// <summary>
		/// This starts as an empty collection. ParseXml adds to it through the field, not the
		/// property.
		/// </summary>
		private IAttributeSetCollection mAttributeSets = new AttributeSetCollection();

		public IAttributeSetCollection AttributeSets { get { return mAttributeSets; } set { mAttributeSets = value; } }

		/// <summary>
		/// This builds a fresh document whose root is the AttributeSets element and returns its
		/// outer XML. FromXml reads that text back.
		/// </summary>
		public string ToXml()
		{
			XmlDocument xml = new XmlDocument();
			ToXml(xml, xml);
			return xml.OuterXml;
		}

		/// <summary>
		/// The walk goes sets, then attributes, then values. Every id and type goes into an XML
		/// attribute as invariant text. For example, a set with AttributeSetId 12 and CategoryId 0
		/// becomes &lt;AttributeSet id="12" CategoryId="0"&gt;.
		/// </summary>
		public void ToXml(XmlDocument xml, XmlNode node)
		{
			XmlElement sets = (XmlElement)XmlUtil.AddChild(xml, node, "AttributeSets");
			foreach (IAttributeSet set in mAttributeSets)
			{
				XmlElement setNode = (XmlElement)XmlUtil.AddChild(xml, sets, "AttributeSet");
				setNode.SetAttribute("id", XmlUtil.ToText(set.AttributeSetId));
				setNode.SetAttribute("CategoryId", XmlUtil.ToText(set.CategoryId));
				foreach (IAttribute attr in set)
				{
					XmlElement attrNode = (XmlElement)XmlUtil.AddChild(xml, setNode, "Attribute");
					attrNode.SetAttribute("id", XmlUtil.ToText(attr.AttributeId));
					attrNode.SetAttribute("type", XmlUtil.ToText(attr.Type));
					foreach (IValue val in attr.ValueList)
					{
						// The literal becomes the element's text, while the value id and type
						// become its attributes, with the type written as the enum's number.
						XmlElement valNode = (XmlElement)XmlUtil.AddChild(xml, attrNode, "Value", val.ValueLiteral);
						valNode.SetAttribute("id", XmlUtil.ToText(val.ValueId));
						valNode.SetAttribute("type", XmlUtil.ToText(val.Type));
					}
				}
			}
		}

		/// <summary>
		/// Reads an AttributeSets element.
		/// </summary>
		public static Attributes ParseXml(XPathNavigator nav)
		{
			Attributes attrs = new Attributes();
			// nav must be on the AttributeSets element itself, since only its direct AttributeSet
			// children are selected.
			XPathNodeIterator sets = nav.Select("AttributeSet");
			while (sets.MoveNext())
			{
				AttributeSet set = new AttributeSet();
				// An id attribute that is missing or empty reads as 0 through Number.
				set.AttributeSetId = Number(sets.Current, "id");
				set.CategoryId = Number(sets.Current, "CategoryId");
				XPathNodeIterator attrNodes = sets.Current.Select("Attribute");
				while (attrNodes.MoveNext())
				{
					Attribute attr = new Attribute();
					attr.AttributeId = Number(attrNodes.Current, "id");
					attr.Type = (AttributeTypes)Number(attrNodes.Current, "type");
					XPathNodeIterator values = attrNodes.Current.Select("Value");
					while (values.MoveNext())
					{
						Value val = new Value();
						val.ValueId = Number(values.Current, "id");
						val.Type = (ValueTypes)Number(values.Current, "type");
						// Value is the element's whole text, not trimmed. This mirrors ToXml,
						// which wrote the literal as that text.
						val.ValueLiteral = values.Current.Value;
						attr.ValueList.Add(val);
					}
					set.Add(attr);
				}
				// Each set is added through the private field of the new object, so the
				// AttributeSets setter plays no part here.
				attrs.mAttributeSets.Add(set);
			}
			return attrs;
		}

		/// <summary>
		/// Reads the text ToXml() gives; null for an empty text.
		/// </summary>
		public static Attributes FromXml(string text)
		{
			// For null or empty text, the method returns null without parsing.
			if (text == null || text.Length == 0)
			{
				return null;
			}
			XmlDocument xml = new XmlDocument();
			xml.LoadXml(text);
			// DocumentElement is the AttributeSets root that ToXml() writes, which is where
			// ParseXml expects to start.
			return ParseXml(xml.DocumentElement.CreateNavigator());
		}

		/// <summary>
		/// GetAttribute with an empty namespace gives "" when the attribute is absent, and that
		/// reads as 0. Otherwise the text is parsed in the invariant culture, so "12" gives 12, and
		/// text such as "abc" throws FormatException.
		/// </summary>
		static int Number(XPathNavigator nav, string attribute)
		{
			string text = nav.GetAttribute(attribute, "");
			return text.Length == 0 ? 0 : int.Parse(text, CultureInfo.InvariantCulture);
		}
	}

	/// <summary>
	/// An XSL file eBay gives to render the attributes of a site.
	/// </summary>
	public interface IXslFileInfo
	{
		string FileName { get; }
		int Version { get; }
		string XslText { get; }
	}

	/// <summary>
	/// Only the constructor sets the three values; the properties are read-only.
	/// </summary>
	[Serializable]
	public class XslFileInfo : IXslFileInfo
	{
		private string mFileName;
		private int mVersion;
		private string mXslText;

		public XslFileInfo(string fileName, int version, string xslText)
		{
			mFileName = fileName;
			mVersion = version;
			mXslText = xslText;
		}

		public string FileName { get { return mFileName; } }
		public int Version { get { return mVersion; } }
		public string XslText { get { return mXslText; } }
	}

	public interface IXslFileInfoCollection : ICollection
	{
		IXslFileInfo this[int index] { get; set; }
		int Add(IXslFileInfo value);
	}

	[Serializable]
	public class XslFileInfoCollection : SdkCollection<IXslFileInfo>, IXslFileInfoCollection {}
}
