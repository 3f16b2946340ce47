// Part of the eBay SDK that 003 is a piece of (missing from the first commit): what goes with a
// sale (Sale itself is 003's src/Sale/Sale.cs): collections, external transactions and orders.
using System;
using System.Collections;
using System.Xml.XPath;

using eBay.SDK.Model.Item;
using eBay.SDK.Model.User;

namespace eBay.SDK.Model.Sale
{
	public interface ISale
	{
		object AppData { get; set; }
		decimal AmountPaid { get; set; }
		decimal ConvertedAmountPaid { get; set; }
		IUser Buyer { get; set; }
		ICheckoutData Checkout { get; set; }
		DepositTypeEnum DepositType { get; set; }
		string ItemId { get; set; }
		IItem Item { get; set; }
		int QuantityPurchased { get; set; }
		string TransactionId { get; set; }
		DateTime CreatedTime { get; set; }
		decimal Price { get; set; }
		decimal ConvertedPrice { get; set; }
		CurrencyEnum Currency { get; set; }
		IExternalTransactionCollection ExternalTransactions { get; set; }
		ISMProDetails SMProDetails { get; set; }
		ISale Clone();
	}

	public interface ISaleCollection : ICollection
	{
		ISale this[int index] { get; set; }
		int Add(ISale value);
	}

	[Serializable]
	public class SaleCollection : SdkCollection<ISale>, ISaleCollection {}

	public enum DepositTypeEnum
	{
		None = 0,
		OtherMethod = 1,
		FastDeposit = 2
	}

	/// <summary>
	/// A payment or refund made outside eBay (e.g. through PayPal) for a sale.
	/// </summary>
	public interface IExternalTransaction
	{
		string ExternalTransactionId { get; set; }
		DateTime Time { get; set; }
		decimal PaymentOrRefundAmount { get; set; }
		decimal FeeOrCreditAmount { get; set; }
	}

	[Serializable]
	public class ExternalTransaction : IExternalTransaction
	{
		private string mExternalTransactionId = "";
		private DateTime mTime = SDKUtil.NULL_TIME;
		private decimal mPaymentOrRefundAmount;
		private decimal mFeeOrCreditAmount;

		public string ExternalTransactionId { get { return mExternalTransactionId; } set { mExternalTransactionId = value; } }
		public DateTime Time { get { return mTime; } set { mTime = value; } }
		public decimal PaymentOrRefundAmount { get { return mPaymentOrRefundAmount; } set { mPaymentOrRefundAmount = value; } }
		public decimal FeeOrCreditAmount { get { return mFeeOrCreditAmount; } set { mFeeOrCreditAmount = value; } }

		public static IExternalTransaction ParseXml(XPathNavigator nav)
		{
			ExternalTransaction t = new ExternalTransaction();
			t.mExternalTransactionId = XmlUtil.GetStringTrim(nav, "ExternalTransactionId");
			t.mTime = XmlUtil.GetDateTime(nav, "ExternalTransactionTime");
			t.mPaymentOrRefundAmount = XmlUtil.GetDecimal(nav, "PaymentOrRefundAmount");
			t.mFeeOrCreditAmount = XmlUtil.GetDecimal(nav, "FeeOrCreditAmount");
			return t;
		}
	}

	public interface IExternalTransactionCollection : ICollection
	{
		IExternalTransaction this[int index] { get; set; }
		int Add(IExternalTransaction value);
	}

	[Serializable]
	public class ExternalTransactionCollection : SdkCollection<IExternalTransaction>, IExternalTransactionCollection {}

	/// <summary>
	/// States of an order. The values from 0 up are eBay's and may be asked for in GetOrders;
	/// the negative ones are the local store's own.
	/// </summary>
	public enum OrderStatusEnum
	{
		Completed = 1,
		PaidNotShipped = 2,
		CancelledSale = 3,
		ExpiredOrder = 4,
		CompletedInDB = -1,
		NewSale = -2,
		OutstandingSale = -3,
		InProcess = -4,
		PartiallyPaid = -5,
		Sold = -6,
		PaidAndShipped = -7,
		BackorderedSale = -8,
		ErrorSale = -9
	}

	public enum OrderRoles
	{
		Buyer = 1,
		Seller = 2
	}

	/// <summary>
	/// Sales of one buyer from one seller, paid and shipped together.
	/// </summary>
	public interface IOrder
	{
		object AppData { get; set; }
		string OrderId { get; set; }
		OrderStatusEnum Status { get; set; }
		ISaleCollection Sales { get; set; }
	}

	[Serializable]
	public class Order : IOrder
	{
		private object mAppData;
		private string mOrderId = "";
		private OrderStatusEnum mStatus = OrderStatusEnum.NewSale;
		private ISaleCollection mSales = new SaleCollection();

		public object AppData { get { return mAppData; } set { mAppData = value; } }
		public string OrderId { get { return mOrderId; } set { mOrderId = value; } }
		public OrderStatusEnum Status { get { return mStatus; } set { mStatus = value; } }
		public ISaleCollection Sales { get { return mSales; } set { mSales = value; } }

		/// <summary>
		/// Reads an Order element: OrderId, Status and its Transactions/Transaction elements.
		/// </summary>
		public static Order ParseXml(XPathNavigator nav)
		{
			Order order = new Order();
			order.mOrderId = XmlUtil.GetStringTrim(nav, "OrderId");
			order.mStatus = (OrderStatusEnum)XmlUtil.GetInteger(nav, "Status");
			XPathNodeIterator iterator = nav.Select("Transactions/Transaction");
			while (iterator.MoveNext())
			{
				order.mSales.Add(Sale.ParseXml(iterator.Current));
			}
			return order;
		}
	}

	public interface IOrderCollection : ICollection
	{
		IOrder this[int index] { get; set; }
		int Add(IOrder value);
		void AddRange(IOrderCollection values);
	}

	[Serializable]
	public class OrderCollection : SdkCollection<IOrder>, IOrderCollection
	{
		public void AddRange(IOrderCollection values)
		{
			AddRange((ICollection)values);
		}
	}
}
