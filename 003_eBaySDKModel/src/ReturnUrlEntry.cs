using System;
using System.Xml.XPath;
using System.Runtime.InteropServices;

using eBay.SDK;
using eBay.SDK.Util;

namespace eBay.SDK.Model
{
    /************************************************************
	* This class represents a mapping of a RuName.  In Production
	* implementation of an application, the ApplicationId must be 
	* mapped to a RuName.  In this SDK, the ApplicationId is passed
	* serverside to determine the RuName that also gets sent to
	* eBay when redirecting the token.
	*/
	[Serializable]
	[ClassInterface(ClassInterfaceType.AutoDual)] 
	public class ReturnUrlEntry : IReturnUrlEntry
	{
		private string mRuName;
		private string mAcceptUrl;
		private string mRejectUrl;
		private IStringCollection mModifiedProperties = new StringCollection();
		/// <summary>
		/// Redirect is the default, and it is not listed as modified until the setter is called.
		/// </summary>
		private TokenReturnMethods mTokenReturnMethod = TokenReturnMethods.Redirect;
        /// <summary>
        /// This field starts as an empty string, while the three fields above start as null.
        /// </summary>
        private string mPrivacyPolicyURL = "";

        #region IReturnUrlEntry Members

		/// <summary>
		/// This is a shallow copy, so the clone shares ModifiedProperties with the original.
		/// </summary>
		public IReturnUrlEntry Clone()
		{
			return (IReturnUrlEntry) this.MemberwiseClone();
		}	//Clone

		public IStringCollection ModifiedProperties
		{
			get { return mModifiedProperties; }
		}	//ModifiedProperties

		public string RuName
		{
			set
			{
				mRuName = value;
				mModifiedProperties.AddUnique("RuName");
			}	//set

			get{return mRuName;}
		}	//RuName

		public string AcceptUrl
		{
			set
			{
				mAcceptUrl = value;
				mModifiedProperties.AddUnique("AcceptUrl");
			}	//set

			get{return mAcceptUrl;}
		}	//AcceptUrl

		public string RejectUrl
		{
			set
			{
				mRejectUrl = value;
				mModifiedProperties.AddUnique("RejectUrl");
			}	//set

			get{return mRejectUrl;}
		}	//RejectUrl

		/// <summary>
		/// The getters return the value as stored, with no checks on null or empty values.
		/// </summary>
		public string PrivacyPolicyURL
		{
			set
			{
				mPrivacyPolicyURL = value;
				mModifiedProperties.AddUnique("PrivacyPolicyURL");
			}	//set

			get{return mPrivacyPolicyURL;}
		}	//PrivacyPolicyURL

		public TokenReturnMethods TokenReturnMethod
		{
			set
			{
				mTokenReturnMethod = value;
				mModifiedProperties.AddUnique("TokenReturnMethod");
			}	//set

			get{return mTokenReturnMethod;}
		}	//TokenReturnMethod

		#endregion
	}
}
