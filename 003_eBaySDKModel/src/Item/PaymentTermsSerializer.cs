using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Xml;
using System.Xml.XPath;
using eBay.SDK.Util;
using eBay.SDK.Exception;

namespace eBay.SDK.Model.Item
{
	/// <summary>
	/// PaymentTermsSerializer implements serialization of PaymentTerms,
	/// such as from/toXml and from/toHashtable.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)] 
	public class PaymentTermsSerializer : ISdkSerializer
	{
		/// <summary>
		/// When true, the serializer writes each field whether it is true or false and leaves the
		/// choice to the modified list. When false, it writes only the flags that are true.
		/// </summary>
		private bool mModifiedOnly = false;

		/// <summary>
		/// ModifiedOnly indicates whether or not to serialize only the modified properties.
		/// </summary>
		public bool ModifiedOnly
		{
			set {mModifiedOnly = value;}
			get {return mModifiedOnly;}
		}

		private const string PAYMENT_TERMS = "PaymentTerms";

		private IPaymentTerms mPaymentTerms;
		/// <summary>
		/// PaymentTerms the object to use for the serialization and deserialization.
		/// </summary>
		public IPaymentTerms PaymentTerms
		{
			get { return this.mPaymentTerms; }
		}

		/// <summary>
		/// Constructor.
		/// </summary>
		/// <param name="terms">The PaymentTerms to serialize.</param>
		public PaymentTermsSerializer(IPaymentTerms terms)
		{
			mPaymentTerms = terms;
		}

		/// <summary>
		/// Parses the node sent into a PaymentTerms object.
		/// </summary>
		/// <param name="nav">The navigator.</param>
		private void ParseNode(XPathNavigator nav)
		{
			// Each assignment goes through a public setter, so after parsing, every property below
			// appears in ModifiedProperties.
			mPaymentTerms.AmEx = XmlUtil.GetBoolean(nav, "AmEx");
			mPaymentTerms.CashOnPickupAccepted = XmlUtil.GetBoolean(nav, "CashOnPickupAccepted");
			mPaymentTerms.COD = XmlUtil.GetBoolean(nav, "COD");
			mPaymentTerms.CCAccepted = XmlUtil.GetBoolean(nav, "CCAccepted");

			mPaymentTerms.Discover = XmlUtil.GetBoolean(nav, "Discover");
			mPaymentTerms.MOCashiers = XmlUtil.GetBoolean(nav, "MOCashiers");
			mPaymentTerms.MoneyXferAccepted = XmlUtil.GetBoolean(nav, "MoneyXferAccepted");
			mPaymentTerms.MoneyXferAcceptedinCheckout = XmlUtil.GetBoolean(nav, "MoneyXferAcceptedinCheckout");
			mPaymentTerms.Other = XmlUtil.GetBoolean(nav, "Other");
			
			mPaymentTerms.PayPalAccepted = XmlUtil.GetBoolean(nav, "PayPalAccepted");
			
			mPaymentTerms.PersonalCheck = XmlUtil.GetBoolean(nav, "PersonalCheck");
			
			mPaymentTerms.SeeDescription = XmlUtil.GetBoolean(nav, "SeeDescription");
			
			mPaymentTerms.VisaMaster = XmlUtil.GetBoolean(nav, "VisaMaster");

			mPaymentTerms.PrePayDelivery = XmlUtil.GetBoolean(nav, "PrePayDelivery");

			mPaymentTerms.CODPrePayDelivery = XmlUtil.GetBoolean(nav, "CODPrePayDelivery");

			mPaymentTerms.PostalTransfer = XmlUtil.GetBoolean(nav, "PostalTransfer");
			
			mPaymentTerms.CashInPerson = XmlUtil.GetBoolean(nav, "CashInPerson");
			
			mPaymentTerms.LoanCheck = XmlUtil.GetBoolean(nav, "LoanCheck");

			// The "Escrow" flag yields EscrowPaidByBuyer and the "EscrowBySeller" flag yields
			// EscrowPaidBySeller. Escrow is reset first, which is why a missing element
			// means no escrow.
			mPaymentTerms.Escrow = EscrowEnum.NoEscrow;
			bool bEscrow = XmlUtil.GetBoolean(nav, "Escrow");
			if (bEscrow)
			{
				mPaymentTerms.Escrow = EscrowEnum.EscrowPaidByBuyer;
			}
			bool bEscrowBySeller = XmlUtil.GetBoolean(nav, "EscrowBySeller");
			if (bEscrowBySeller)
			{
				mPaymentTerms.Escrow = EscrowEnum.EscrowPaidBySeller;
			}
		}

		/// <summary>
		/// FromXML builds the object properties from the designated
		/// XML element navigator.
		/// </summary>
		/// <param name="nav">The navigator.</param>
		public void FromXmlGetItem(XPathNavigator nav)
		{
			FromXmlEx(nav);
		}	//FromXml

		/// <summary>
		/// Builds the object from the xml element given the navigator.
		/// </summary>
		/// <param name="nav">The XPathNavigator pointing into the Item section of an xml response.</param>
		private void FromXmlEx(XPathNavigator nav)
		{
			// Expects nav to sit on the parent of a PaymentTerms element. Only the first match is
			// used, and if there is no match the object is left unchanged.
			XPathNodeIterator iterator = nav.Select(PAYMENT_TERMS);
			if (iterator.MoveNext())
			{
				ParseNode(iterator.Current);
			}
		}	//FromXmlEx

		/// <summary>
		/// Serialized the object into the supplied xml document in the proper format for AddItem.
		/// </summary>
		/// <param name="xml">The xml document to serialize onto.</param>
		/// <param name="node">The parent node.</param>
		public void ToXmlAddItem(XmlDocument xml, XmlNode node)
		{
			// AddItem takes the old element names PaymentOther and PaymentSeeDescription.
			this.ToXmlEx(xml, node, false);
		}	//ToXml

		/// <summary>
		/// ToXmlEx actually constructs the Xml owned by this instance.  The parameter bNewFashion differentiates 
		/// between the old way(what's currently supported in the API) of creating a payment type string, and the 
		/// new way.
		/// </summary>
		/// <param name="xml">The xml in which to append the local xml to.</param>
		/// <param name="node">The parent node in which to append to.</param>
		/// <param name="bNewFashion">Whether or not the new fashion should be used when serializing.  It was easier 
		/// to switch this way to reflect the fact that this needed to be done, not that the old way will be phased 
		/// out soon.</param>
		private void ToXmlEx(XmlDocument xml, XmlNode node, bool bNewFashion)
		{
			// The modified list goes to the helper only in ModifiedOnly mode. Otherwise the helper
			// gets null and adds each child it is given.
			AddChildHelper helper = new AddChildHelper(xml, node, "",
				mModifiedOnly?mPaymentTerms.ModifiedProperties:null);

			if (mModifiedOnly || mPaymentTerms.AmEx)
			{
				helper.AddChild("AmEx", mPaymentTerms.AmEx);
			}
			if (mModifiedOnly || mPaymentTerms.CashOnPickupAccepted)
			{
				helper.AddChild("CashOnPickupAccepted", mPaymentTerms.CashOnPickupAccepted);
			}
			if (mModifiedOnly || mPaymentTerms.COD)
			{
				helper.AddChild("COD", mPaymentTerms.COD);
			}
			if (mModifiedOnly || mPaymentTerms.CCAccepted)
			{
				helper.AddChild("CCAccepted", mPaymentTerms.CCAccepted);
			}
			if (mModifiedOnly || mPaymentTerms.Discover)
			{
				helper.AddChild("Discover", mPaymentTerms.Discover);
			}
			if (mModifiedOnly || mPaymentTerms.MOCashiers)
			{
				helper.AddChild("MOCashiers", mPaymentTerms.MOCashiers);
			}
			if (mModifiedOnly || mPaymentTerms.MoneyXferAccepted)
			{
				helper.AddChild("MoneyXferAccepted", mPaymentTerms.MoneyXferAccepted);
			}
			if (mModifiedOnly || mPaymentTerms.MoneyXferAcceptedinCheckout)
			{
				helper.AddChild("MoneyXferAcceptedinCheckout", mPaymentTerms.MoneyXferAcceptedinCheckout);
			}
			if (mModifiedOnly || mPaymentTerms.Other)
			{
				// The third argument keeps the property name "Other" for the modified-list lookup
				// when the element is written under its old name.
				helper.AddChild(bNewFashion?"Other":"PaymentOther", mPaymentTerms.Other, "Other");
			}
			if (mModifiedOnly || mPaymentTerms.PayPalAccepted)
			{
				helper.AddChild("PayPalAccepted", mPaymentTerms.PayPalAccepted);
			}
			if (mModifiedOnly || mPaymentTerms.PersonalCheck)
			{
				helper.AddChild("PersonalCheck", mPaymentTerms.PersonalCheck);
			}
			if (mModifiedOnly || mPaymentTerms.SeeDescription)
			{
				helper.AddChild(bNewFashion?"SeeDescription":"PaymentSeeDescription", mPaymentTerms.SeeDescription,
					"SeeDescription");
			}
			if (mModifiedOnly || mPaymentTerms.VisaMaster)
			{
				helper.AddChild("VisaMaster", mPaymentTerms.VisaMaster);
			}
            // Escrow is written only when it is not NoEscrow, and in ModifiedOnly mode only when
            // Escrow is on the modified list. The two escrow types go to different elements.
            switch (mPaymentTerms.Escrow)
            {
                case EscrowEnum.EscrowPaidByBuyer :
                    {
                        helper.AddChild("Escrow", true);
                        break;
                    }
                case EscrowEnum.EscrowPaidBySeller :
                    {
                        helper.AddChild("EscrowBySeller", true, "Escrow");
                        break;
                    }
                default :
                    {
                        break;
                    }
            }

			if (mModifiedOnly || mPaymentTerms.PrePayDelivery)
			{
				helper.AddChild("PrePayDelivery", mPaymentTerms.PrePayDelivery);
			}

			if (mModifiedOnly || mPaymentTerms.CODPrePayDelivery)
			{
				helper.AddChild("CODPrePayDelivery", mPaymentTerms.CODPrePayDelivery);
			}

			if (mModifiedOnly || mPaymentTerms.PostalTransfer)
			{
				helper.AddChild("PostalTransfer", mPaymentTerms.PostalTransfer);
			}
			if (mModifiedOnly || mPaymentTerms.CashInPerson)
			{
				helper.AddChild("CashInPerson", mPaymentTerms.CashInPerson);
			}
			if (mModifiedOnly || mPaymentTerms.LoanCheck)
			{
				helper.AddChild("LoanCheck", mPaymentTerms.LoanCheck);
			}
		}	//ToXmlEx

		/// <summary>
		/// Serializes the object from its current data to a hashtable.
		/// </summary>
		public Hashtable ToHashtable()
		{
			// The new element names are used here because ParseNode reads "Other" and
			// "SeeDescription". With the old names the round trip would lose those two flags.
			XmlDocument doc = new XmlDocument();

			XmlNode root = doc.CreateElement(PAYMENT_TERMS);
			doc.AppendChild(root);

			ToXmlEx(doc, root, true);

			Hashtable hash = XmlUtil.XmlNodeToHashTable(doc, root);

			return hash;
		}	//ToHashtable

		/// <summary>
		/// Builds the object from its current state from the given hashtable.
		/// </summary>
		/// <param name="ht">The hashtable to build from.</param>
		public void FromHashtable(Hashtable ht)
		{
			XmlNode parent;
			// The navigator starts at the document root, so FromXmlEx finds the PaymentTerms
			// element the helper builds under that name.
			XmlDocument doc = XmlUtil.HashtableToXmlNode(ht, PAYMENT_TERMS, out parent);

			XPathNavigator nav = doc.CreateNavigator();
			FromXmlEx(nav);
		}	//FromHashtable

		/// <summary>
		/// Serialized this object to an xml format that can be maintained between sessions.
		/// </summary>
		/// <returns>The xml string representation of this object.</returns>
		public string ToXml()
		{
			// Output layout: Serialization holds Version, Type and Object, and Object holds
			// PaymentTerms. FromXml looks for Serialization/Object.
			XmlDocument xml = new XmlDocument();

			XmlNode xmlDeclNode = xml.CreateXmlDeclaration("1.0", "UTF-8", null);
			xml.AppendChild(xmlDeclNode);

			XmlNode root = xml.CreateElement("Serialization");
			xml.AppendChild(root);

			AddChildHelper helper = new AddChildHelper(xml, root, "", null);
			helper.AddChild("Version", 1);
			helper.AddChild("Type", "eBay.SDK.Model.Item.PaymentTerms");
        
			XmlNode mainNode = xml.CreateElement("Object");
			root.AppendChild(mainNode);

			XmlNode node = xml.CreateElement(PAYMENT_TERMS);
			mainNode.AppendChild(node);

			ToXmlEx(xml, node, true);

			return xml.InnerXml;
		}	//ToXml

		/// <summary>
		/// Builds the object from its current state from the given xml element.
		/// </summary>
		/// <param name="xmlText">The serialized xml to build from.</param>
		public void FromXml(string xmlText)
		{
			// A null or empty string leaves the object as it is and throws nothing.
			if (xmlText==null || xmlText.Length==0)
			{
				return;
			}	//if

			XmlDocument xml = new XmlDocument();
			// With no resolver, external entities and DTDs are not fetched while the text loads.
			xml.XmlResolver = null;
			XPathNavigator nav = xml.CreateNavigator();

			xml.LoadXml(xmlText);

			// A document without Serialization/Object is rejected. One that has it but no
			// PaymentTerms inside passes and changes nothing.
			XmlNode obj = xml.SelectSingleNode("Serialization/Object");
			if (null!=obj)
			{
				FromXmlEx(obj.CreateNavigator());
			}
			else
			{
				throw new SdkException("PaymentTermsSerializer.FromXml: Invalid serialized Xml.");
			}	//if
		}	//FromXml

	}
}
