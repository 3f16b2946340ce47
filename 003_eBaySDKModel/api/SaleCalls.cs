// Part of the eBay SDK that 003 is a piece of (missing from the first commit): the calls about
// sales, orders and feedback.
using System;
using System.Xml;
using System.Xml.XPath;

using eBay.SDK.Model;
using eBay.SDK.Model.Sale;
using eBay.SDK.Model.Feedback;

namespace eBay.SDK.API
{
	/// <summary>
	/// The seller's transactions last modified between LastModifiedFrom and LastModifiedTo, a
	/// page at a time. While eBay's transaction data is out of reach, the answer holds no
	/// transactions and the warning code 16100 in Errors.
	/// </summary>
	public class GetSellerTransactionsCall : APICall
	{
		private DateTime mLastModifiedFrom;
		private DateTime mLastModifiedTo;
		private int mTransactionsPerPage = 100;
		private int mPageNumber = 1;

		public GetSellerTransactionsCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetSellerTransactions"; } }

		public DateTime LastModifiedFrom { get { return mLastModifiedFrom; } set { mLastModifiedFrom = value; } }
		public DateTime LastModifiedTo { get { return mLastModifiedTo; } set { mLastModifiedTo = value; } }
		public int TransactionsPerPage { get { return mTransactionsPerPage; } set { mTransactionsPerPage = value; } }
		public int PageNumber { get { return mPageNumber; } set { mPageNumber = value; } }

		public ISaleCollection GetSellerTransactions(out int totalPages)
		{
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "LastModifiedFrom", mLastModifiedFrom);
				XmlUtil.AddChild(xml, request, "LastModifiedTo", mLastModifiedTo);
				XmlUtil.AddChild(xml, request, "TransactionsPerPage", mTransactionsPerPage);
				XmlUtil.AddChild(xml, request, "PageNumber", mPageNumber);
			});
			SaleCollection sales = new SaleCollection();
			ParseAll<ISale>(nav, "Transactions/Transaction", sales, Sale.ParseXml);
			totalPages = XmlUtil.GetInteger(nav, "TotalNumberOfPages");
			return sales;
		}
	}

	public interface IGetOrdersCall : IAPICall
	{
		IDateRange DateRange { get; set; }
		OrderRoles OrderRole { get; set; }
		OrderStatusEnum OrderStatus { get; set; }
		IOrderCollection GetOrders();
	}

	/// <summary>
	/// The orders of a status, created in DateRange, in which the user has OrderRole.
	/// </summary>
	public class GetOrdersCall : APICall, IGetOrdersCall
	{
		private IDateRange mDateRange;
		private OrderRoles mOrderRole = OrderRoles.Seller;
		private OrderStatusEnum mOrderStatus = OrderStatusEnum.Completed;

		public GetOrdersCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetOrders"; } }

		public IDateRange DateRange { get { return mDateRange; } set { mDateRange = value; } }
		public OrderRoles OrderRole { get { return mOrderRole; } set { mOrderRole = value; } }
		public OrderStatusEnum OrderStatus { get { return mOrderStatus; } set { mOrderStatus = value; } }

		public IOrderCollection GetOrders()
		{
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "CreateTimeFrom", mDateRange.From);
				XmlUtil.AddChild(xml, request, "CreateTimeTo", mDateRange.To);
				XmlUtil.AddChild(xml, request, "OrderRole", mOrderRole);
				XmlUtil.AddChild(xml, request, "OrderStatus", mOrderStatus);
			});
			OrderCollection orders = new OrderCollection();
			ParseAll<IOrder>(nav, "Orders/Order", orders, Order.ParseXml);
			return orders;
		}
	}

	public interface IAddOrderCall : IAPICall
	{
		IOrder Order { get; set; }
		void AddOrder();
	}

	/// <summary>
	/// Combines the sales of Order (one buyer's transactions with the seller) into an eBay order;
	/// the answer gives the order its OrderId.
	/// </summary>
	public class AddOrderCall : APICall, IAddOrderCall
	{
		private IOrder mOrder;

		public AddOrderCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "AddOrder"; } }

		public IOrder Order { get { return mOrder; } set { mOrder = value; } }

		public void AddOrder()
		{
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlNode transactions = XmlUtil.AddChild(xml, XmlUtil.AddChild(xml, request, "Order"), "Transactions");
				foreach (ISale sale in mOrder.Sales)
				{
					XmlNode transaction = XmlUtil.AddChild(xml, transactions, "Transaction");
					XmlUtil.AddChild(xml, transaction, "ItemId", sale.ItemId);
					XmlUtil.AddChild(xml, transaction, "TransactionId", sale.TransactionId);
				}
			});
			mOrder.OrderId = XmlUtil.GetStringTrim(nav, "OrderId");
		}
	}

	/// <summary>
	/// The feedback of UserId (received and left), newest first, a page at a time.
	/// </summary>
	public class GetFeedbackCall : APICall
	{
		private string mUserId = "";
		private int mItemsPerPage = 25;
		private int mStartingPage = 1;
		private int mTotalFeedbacks;

		public GetFeedbackCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "GetFeedback"; } }

		public string UserId { get { return mUserId; } set { mUserId = value; } }
		public int ItemsPerPage { get { return mItemsPerPage; } set { mItemsPerPage = value; } }
		public int StartingPage { get { return mStartingPage; } set { mStartingPage = value; } }
		/// <summary>
		/// How many there are in all, as of the last response.
		/// </summary>
		public int TotalFeedbacks { get { return mTotalFeedbacks; } }

		public IFeedbackCollection GetFeedback()
		{
			XPathNavigator nav = Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "UserId", mUserId);
				XmlUtil.AddChild(xml, request, "ItemsPerPage", mItemsPerPage);
				XmlUtil.AddChild(xml, request, "StartingPage", mStartingPage);
			});
			FeedbackCollection feedback = new FeedbackCollection();
			ParseAll<IFeedback>(nav, "FeedbackDetails/Feedback", feedback, Feedback.ParseXml);
			mTotalFeedbacks = XmlUtil.GetInteger(nav, "TotalFeedbacks");
			return feedback;
		}
	}

	/// <summary>
	/// Leaves the seller's Comment on TargetUser for the sale of Comment.ItemId and
	/// Comment.TransactionId.
	/// </summary>
	public class LeaveFeedbackCall : APICall
	{
		private string mTargetUser = "";
		private IFeedback mComment;

		public LeaveFeedbackCall(IApiSession session) : base(session) {}

		protected override string CallName { get { return "LeaveFeedback"; } }

		public string TargetUser { get { return mTargetUser; } set { mTargetUser = value; } }
		public IFeedback Comment { get { return mComment; } set { mComment = value; } }

		public void LeaveFeedback()
		{
			Execute(delegate(XmlDocument xml, XmlNode request)
			{
				XmlUtil.AddChild(xml, request, "TargetUser", mTargetUser);
				XmlUtil.AddChild(xml, request, "ItemId", mComment.ItemId);
				XmlUtil.AddChild(xml, request, "TransactionId", mComment.TransactionId);
				XmlUtil.AddChild(xml, request, "CommentType", mComment.CommentType);
				XmlUtil.AddChild(xml, request, "CommentText", mComment.CommentText);
			});
		}
	}
}
