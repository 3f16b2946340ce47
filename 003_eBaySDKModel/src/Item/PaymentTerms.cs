using System;
using System.Runtime.InteropServices;
using System.Xml.XPath;

using eBay.SDK;
using eBay.SDK.Util;
using eBay.SDK.Exception;

namespace eBay.SDK.Model.Item
{
	/// <summary>
	/// Model of the payment methods a seller accepts. Every setter records its property name in
	/// ModifiedProperties, which lets the serializer send only the fields the caller changed.
	/// </summary>
	[Serializable]
	[ClassInterface(ClassInterfaceType.AutoDual)] 
	public class PaymentTerms : IPaymentTerms
	{
		#region IPaymentTerms Members

		private bool mAmEx = false;
		private bool mCashOnPickupAccepted = false;
		private bool mCOD = false;
		private bool mCCAccepted = false;
		private bool mDiscover = false;
		private bool mMOCashiers = false;
		private bool mMoneyXferAccepted = false;
		private bool mMoneyXferAcceptedinCheckout = false;
		private bool mOther = false;
		private bool mPayPalAccepted = false;
		private string mPayPalEmailAddress = "";
		/// <summary>
		/// -1 is the value when no finance offer has been set.
		/// </summary>
		private int financeOfferId = -1;
		private bool mPersonalCheck = false;
		private bool mSeeDescription = false;
		private bool mVisaMaster = false;
		/// <summary>
		/// NoEscrow is the default, and the serializer writes no escrow element for it.
		/// </summary>
		private EscrowEnum mEscrow = EscrowEnum.NoEscrow;
		/// <summary>
		/// Whether or not the "Pre Pay in Full - Free Delivery Anywhere in US" box is checked or not.
		/// </summary>
		private bool mPrePayDelivery = false;
		/// <summary>
		/// Whether or not the "Cash on delivery (COD), Prepayment required" box is checked or not.
		/// </summary>
		private bool mCODPrePayDelivery = false;
		/// <summary>
		/// Whether or not the "Postal Transfer" checkbox is checked or not.
		/// </summary>
		private bool mPostalTransfer = false;
		/// <summary>
		/// Whether or not the "Loan Check" checkbox is checked or not.
		/// </summary>
		private bool mLoanCheck = false;
		/// <summary>
		/// Whether or not the "Cash In Person" checkbox is checked or not.
		/// </summary>
		private bool mCashInPerson = false;

		/// <summary>
		/// AddUnique keeps each name in the list at most once, however often a property is set.
		/// </summary>
		private IStringCollection mModifiedProperties = new StringCollection();

		/// <summary>
		/// MemberwiseClone copies references, so the clone and the original share one
		/// ModifiedProperties collection. A property set on either one marks it for both.
		/// </summary>
		public IPaymentTerms Clone()
		{
			return (IPaymentTerms)this.MemberwiseClone();
		}

		public IStringCollection ModifiedProperties
		{
			get
			{
				return mModifiedProperties;
			}	//get
		}	//ModifiedProperties

		/// <summary>
		/// Every setter marks its property as modified even when the new value equals the old one.
		/// A parse that assigns every field therefore marks every field.
		/// </summary>
		public bool AmEx
		{
			set
			{
				this.mAmEx = value;
				mModifiedProperties.AddUnique("AmEx");
			}

			get
			{
				return this.mAmEx;
			}
		}

		public bool CashOnPickupAccepted
		{
			set
			{
				this.mCashOnPickupAccepted = value;
				mModifiedProperties.AddUnique("CashOnPickupAccepted");
			}

			get
			{
				return this.mCashOnPickupAccepted;
			}
		}

		public bool COD
		{
			set
			{
				this.mCOD = value;
				mModifiedProperties.AddUnique("COD");
			}

			get
			{
				return this.mCOD;
			}
		}

		public bool CCAccepted
		{
			set
			{
				this.mCCAccepted = value;
				mModifiedProperties.AddUnique("CCAccepted");
			}

			get
			{
				return this.mCCAccepted;
			}
		}

		public bool Discover
		{
			set
			{
				this.mDiscover = value;
				mModifiedProperties.AddUnique("Discover");
			}

			get
			{
				return this.mDiscover;
			}
		}

		public bool MOCashiers
		{
			set
			{
				this.mMOCashiers = value;
				mModifiedProperties.AddUnique("MOCashiers");
			}

			get
			{
				return this.mMOCashiers;
			}
		}

		public bool MoneyXferAccepted
		{
			set
			{
				this.mMoneyXferAccepted = value;
				mModifiedProperties.AddUnique("MoneyXferAccepted");
			}

			get
			{
				return this.mMoneyXferAccepted;
			}
		}

		public bool MoneyXferAcceptedinCheckout
		{
			set
			{
				this.mMoneyXferAcceptedinCheckout = value;
				mModifiedProperties.AddUnique("MoneyXferAcceptedinCheckout");
			}

			get
			{
				return this.mMoneyXferAcceptedinCheckout;
			}
		}

		public bool Other
		{
			set
			{
				this.mOther = value;
				mModifiedProperties.AddUnique("Other");
			}

			get
			{
				return this.mOther;
			}
		}

		public bool PayPalAccepted
		{
			set
			{
				this.mPayPalAccepted = value;
				mModifiedProperties.AddUnique("PayPalAccepted");
			}

			get
			{
				return this.mPayPalAccepted;
			}
		}

		public string PayPalEmailAddress
		{
			set
			{
				this.mPayPalEmailAddress = value;
				mModifiedProperties.AddUnique("PayPalEmailAddress");
			}

			get
			{
				return this.mPayPalEmailAddress;
			}
		}

		/// <summary>
		/// This property is tracked as modified, but the serializer neither reads nor writes it.
		/// </summary>
		public int FinanceOfferId
		{
			set {
				financeOfferId = value;
				mModifiedProperties.AddUnique("FinanceOfferId");
			}
			get { return financeOfferId; }
		}

		public bool PersonalCheck
		{
			set
			{
				this.mPersonalCheck = value;
				mModifiedProperties.AddUnique("PersonalCheck");
			}

			get
			{
				return this.mPersonalCheck;
			}
		}

		public bool SeeDescription
		{
			set
			{
				this.mSeeDescription = value;
				mModifiedProperties.AddUnique("SeeDescription");
			}

			get
			{
				return this.mSeeDescription;
			}
		}

		public bool VisaMaster
		{
			set
			{
				this.mVisaMaster = value;
				mModifiedProperties.AddUnique("VisaMaster");
			}

			get
			{
				return this.mVisaMaster;
			}
		}

		/// <summary>
		/// Escrow is an enum rather than a flag because it has two "on" states: paid by buyer or
		/// paid by seller.
		/// </summary>
		public EscrowEnum Escrow
		{
			set
			{
				this.mEscrow = value;
				mModifiedProperties.AddUnique("Escrow");
			}

			get
			{
				return this.mEscrow;
			}
		}	//Escrow
		#endregion

		#region Properties

		#endregion Properties

		/// <summary>
		/// Whether or not the "Postal Transfer" checkbox is checked or not.
		/// </summary>
		public bool PostalTransfer
		{
			set
			{
				this.mPostalTransfer = value;
				mModifiedProperties.AddUnique("PostalTransfer");
			}
			get
			{
				return this.mPostalTransfer;
			}
		}	//PostalTransfer
		/// <summary>
		/// Whether or not the "Pre Pay in Full - Free Delivery Anywhere in US" box is checked or not.
		/// </summary>
		public bool PrePayDelivery
		{
			set
			{
				this.mPrePayDelivery = value;
				mModifiedProperties.AddUnique("PrePayDelivery");
			}
			get
			{
				return this.mPrePayDelivery;
			}
		}	//PrePayDelivery
		public bool CODPrePayDelivery
		{
			set
			{
				this.mCODPrePayDelivery = value;
				mModifiedProperties.AddUnique("CODPrePayDelivery");
			}
			get
			{
				return this.mCODPrePayDelivery;
			}
		}	//CODPrePayDelivery
		/// <summary>
		/// Whether or not the "Cash In Person" checkbox is checked or not.
		/// </summary>
		public bool CashInPerson
		{
			set
			{
				this.mCashInPerson = value;
				mModifiedProperties.AddUnique("CashInPerson");
			}
			get
			{
				return this.mCashInPerson;
			}
		}	//CashInPerson
		/// <summary>
		/// Whether or not the "Loan Check" checkbox is checked or not.
		/// </summary>
		public bool LoanCheck
		{
			set
			{
				this.mLoanCheck = value;
				mModifiedProperties.AddUnique("LoanCheck");
			}
			get
			{
				return this.mLoanCheck;
			}
		}	//LoanCheck
	}
}
