/*
 * Holds one sale: its price, payment, buyer, checkout state and, when available, the listed item.
 * ParseXml builds a Sale from a navigator over one sale element, reading plain values itself and
 * passing the buyer, checkout, item, external transactions and SMPro details to their own ParseXml
 * methods. Any failure during parsing is rethrown as an APIException. Clone copies all fields,
 * then gives the copy its own buyer (when that is a User.User) and its own checkout.
 */
using System;
using System.Xml.XPath;
using System.Runtime.InteropServices;

using eBay.SDK.Model.Item;
using eBay.SDK.Model.User;
using eBay.SDK.Util;
using APIException = eBay.SDK.Exception.APIException;

namespace eBay.SDK.Model.Sale
{
	/// <summary>
	/// This implementation of ISale infreases on the ISale interface,
	/// aggregating with an Item when the corresponding item exists.
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class Sale : ISale
	{
		private object appData;
		private decimal amountPaid;
		private IUser buyer;
		private ICheckoutData checkout = new CheckoutData();
		private int quantityPurchased;
		private string itemId = "";
		/// <summary>
		/// Stays null unless ParseXml finds a Category element or a caller sets it.
		/// </summary>
		private IItem mItem = null;
		private string transactionId = "";
		private DateTime mCreatedTime;
		private decimal mPrice;
		private CurrencyEnum mCurrency;
		private decimal mConvertedPrice;
		private decimal mConvertedAmountPaid;
		private DepositTypeEnum mDepositType = DepositTypeEnum.None;
		/// <summary>
		/// Null rather than empty when the parsed XML has no external transactions.
		/// </summary>
		private IExternalTransactionCollection mExternalTransactions = null;
		private ISMProDetails mSMProDetails = null;

		// Methods follow...
		public Sale() {}

		public ISale Clone()
		{
#pragma warning disable RECS0017
			// MemberwiseClone shares references, so the item, external transactions, SMPro details
			// and AppData stay shared with the original; only buyer and checkout are replaced
			// below.
			Sale newSale = (Sale) this.MemberwiseClone();

			// A buyer of any other IUser type is left shared with the original.
			if (null != buyer && buyer is User.User)
			{
#pragma warning restore RECS0017
				newSale.buyer = (User.User)((User.User)buyer).Clone();
			}	//if

			// Requires checkout to be a CheckoutData: null throws NullReferenceException on Clone,
			// and another ICheckoutData type throws InvalidCastException.
			newSale.checkout = (CheckoutData) ((CheckoutData) checkout).Clone();

			return newSale;
		}	//Clone

		#region Properties
		public object AppData
		{
			get { return appData; }
			set { appData = value; }
		}	//AppData

		public decimal AmountPaid
		{
			get { return amountPaid; }
			set { amountPaid = value; }
		}	//AmountPaid
		
		public decimal ConvertedAmountPaid
		{
			get { return mConvertedAmountPaid; }
			set { mConvertedAmountPaid = value; }
		}	//ConvertedAmountPaid

		public IUser Buyer
		{
			get { return buyer; }
			set { buyer = value; }
		}	//Buyer

		public ICheckoutData Checkout
		{
			get { return checkout; }
			set { checkout = value; }
		}

		public DepositTypeEnum DepositType
		{
			get {return mDepositType;}
			set {mDepositType = value;}
		}

		public string ItemId
		{
			get { return itemId; }
			set
			{ 
				itemId = value;
			}
		}	//ItemId

		public IItem Item
		{
			get { return mItem; }
			set { mItem = value; }
		}	//Item

		public int QuantityPurchased
		{
			get { return quantityPurchased; }
			set { quantityPurchased = value; }
		}	//QunatityPurchased

		public string TransactionId
		{
			get { return transactionId; }
			set { transactionId = value; }
		}	//TransactionId


		public DateTime CreatedTime
		{
			get { return mCreatedTime; }
			set { mCreatedTime = value; }
		}	//CreatedTime

		public decimal Price
		{
			get { return mPrice; }
			set { mPrice = value; }
		}	//Price

		public decimal ConvertedPrice
		{
			get { return mConvertedPrice; }
			set { mConvertedPrice = value; }
		}	//ConvertedPrice

		public CurrencyEnum Currency
		{
			get { return mCurrency; }
			set { mCurrency = value; }
		}	//Currency

		public IExternalTransactionCollection ExternalTransactions
		{
			get { return mExternalTransactions; }
			set { mExternalTransactions = value; }
		}	//ExternalTransactions

		/// <summary>
		/// Object that holds the Seller Marketing Pro details.
		/// </summary>
		public ISMProDetails SMProDetails
		{
			get {return mSMProDetails;}
			set {mSMProDetails = value;}
		}	//SMProDetails

		#endregion Properties

		internal static Sale ParseXml(XPathNavigator nav)
		{
			Sale sale = new Sale();

			try
			{
				sale.itemId = XmlUtil.GetString(nav, "ItemId");
				sale.transactionId = XmlUtil.GetString(nav, "TransactionId");
			
				// Replaces the default checkout, so the status values below must be written after
				// this call or they would land on the discarded object.
				sale.Checkout = CheckoutData.ParseXml(nav, sale);

				sale.Checkout.Status.AdjustmentAmount = XmlUtil.GetDecimal(nav, "AdjustmentAmount");
				sale.Checkout.Status.ConvertedAdjustmentAmount = XmlUtil.GetDecimal(nav, "ConvertedAdjustmentAmount");

				// Optional elements are read only when present, so their absence keeps the values
				// CheckoutData.ParseXml left.
				if (XmlUtil.NodeExists(nav, "PaidDate")) {
					sale.Checkout.Status.PaidDate = XmlUtil.GetDateTime(nav, "PaidDate");
				}
				if (XmlUtil.NodeExists(nav, "PaidStatus")) {
					// The integer is cast straight to the enum with no range check, so an unknown
					// number gives an undefined enum value.
					sale.Checkout.Status.PaidStatus = (PaidStatusEnum) XmlUtil.GetInteger(nav, "PaidStatus");
				}

				if (XmlUtil.NodeExists(nav, "ShippedDate")) {
					sale.Checkout.Status.ShipDate = XmlUtil.GetDateTime(nav, "ShippedDate");
				}
				if (XmlUtil.NodeExists(nav, "ShipmentTrackNumber")) {
					sale.Checkout.Status.ShipmentTrackNumber = XmlUtil.GetStringTrim(nav, "ShipmentTrackNumber");
				}

				if (XmlUtil.NodeExists(nav, "DepositType")) {
					sale.mDepositType = (DepositTypeEnum) XmlUtil.GetInteger(nav, "DepositType");
				}
				sale.amountPaid = XmlUtil.GetDecimal(nav, "AmountPaid");

				// Only the first Buyer/User is parsed; with none, buyer stays null.
				XPathNodeIterator iterator = nav.Select("Buyer/User");
				if (iterator.MoveNext())
				{
					sale.buyer = User.User.ParseXml(iterator.Current);
				}

				sale.quantityPurchased = XmlUtil.GetInteger(nav, "QuantityPurchased");
				sale.mCreatedTime = XmlUtil.GetDateTime(nav, "CreatedTime");
				sale.mPrice = XmlUtil.GetDecimal(nav, "TransactionPrice");
				sale.mCurrency = (CurrencyEnum) XmlUtil.GetInteger(nav, "Currency");

				iterator = nav.Select("Category");
				if (iterator.MoveNext())
				{
					// The item is parsed from the same navigator as the sale and then given the
					// sale's ItemId, Type and AutoPay values.
					sale.Item = eBay.SDK.Model.Item.Item.ParseXml(nav);
					sale.Item.ItemId = sale.ItemId;
					sale.Item.Type = (ItemTypes) XmlUtil.GetInteger(nav, "Type");
					sale.Item.Checkout.Details.AutoPay = XmlUtil.GetBoolean(nav, "AutoPay");
				}	//if

				iterator = nav.Select("ExternalTransactions/ExternalTransaction");
				while (iterator.MoveNext())
				{
					// The collection is created on the first external transaction, keeping it null
					// when there are none.
					if (null == sale.ExternalTransactions)
					{
						sale.ExternalTransactions = new ExternalTransactionCollection();
					}	//if

					IExternalTransaction transaction = ExternalTransaction.ParseXml(iterator.Current);
					sale.ExternalTransactions.Add(transaction);
				}	//while

				// Either element alone is enough to build the SMPro details.
				if (XmlUtil.NodeExists(nav, "SMProductDetails") ||
					XmlUtil.NodeExists(nav, "SMSalesRecordNumber"))
				{
					sale.SMProDetails = eBay.SDK.Model.SMProDetails.ParseXml(nav);
				}	//if
			}
			catch (System.Exception e)
			{
				// Exceptions from nested parsers are wrapped too; the ids show only what was read
				// before the failure, for example both empty if reading ItemId itself threw.
				string msg = string.Format("Failed to parse sale XML[{0}][{1}][{2}]",
					sale.ItemId, sale.TransactionId, e.Message);
				throw new APIException(msg, e);
			}	//catch

			return sale;
		}	//ParseXml
	}
}
