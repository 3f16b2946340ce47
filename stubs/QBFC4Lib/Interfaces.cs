// Stand-in for QuickBooks' QBFC 4 library (QBFC4Lib), whose host program QuickBooks cannot be had
// here: the enums and interfaces of the message sets, requests, Ret objects and value wrappers,
// with the members the program calls (see QBSessionManager.cs for the company file behind them).
using System;

namespace QBFC4Lib
{
    /// <summary>
    /// Only three of QBFC's account types are declared here. The real ENAccountType has more, such
    /// as atBank and atAccountsReceivable.
    /// </summary>
    public enum ENAccountType { atCostOfGoodsSold, atIncome, atOtherCurrentAsset }
    /// <summary>
    /// QBFC's ENActiveStatus also has asInactiveOnly and asAll. Only asActiveOnly exists in this
    /// stub.
    /// </summary>
    public enum ENActiveStatus { asActiveOnly }
    public enum ENOpenMode { omDontCare }
    /// <summary>
    /// QBFC's ENRqOnError also has roeStop, which this stub leaves out.
    /// </summary>
    public enum ENRqOnError { roeContinue, roeRollback }

    public enum ENObjectType
    {
        otAccountRet, otAccountRetList, otCustomerRet, otCustomerRetList, otEmployeeRet, otEmployeeRetList,
        otInvoiceRet, otInvoiceRetList, otItemInventoryRet, otItemInventoryRetList,
        otItemInventoryAssemblyRet, otItemInventoryAssemblyRetList, otItemNonInventoryRet, otItemNonInventoryRetList,
        otItemOtherChargeRet, otItemOtherChargeRetList, otItemSalesTaxRet, otItemSalesTaxRetList,
        otItemServiceRet, otItemServiceRetList, otOtherNameRet, otOtherNameRetList, otSalesRepRet, otSalesRepRetList,
        otSalesTaxCodeRet, otSalesTaxCodeRetList, otShipMethodRet, otShipMethodRetList,
        otStandardTermsRet, otStandardTermsRetList, otVendorRet, otVendorRetList
    }

    public enum ENResponseType
    {
        rtAccountQueryRs, rtAccountAddRs, rtCustomerQueryRs, rtCustomerAddRs, rtCustomerModRs,
        rtEmployeeQueryRs, rtEmployeeAddRs, rtEmployeeModRs, rtInvoiceQueryRs, rtInvoiceAddRs, rtInvoiceModRs,
        rtItemInventoryQueryRs, rtItemInventoryAddRs, rtItemInventoryModRs,
        rtItemInventoryAssemblyQueryRs, rtItemInventoryAssemblyAddRs, rtItemInventoryAssemblyModRs,
        rtItemNonInventoryQueryRs, rtItemNonInventoryAddRs, rtItemNonInventoryModRs,
        rtItemOtherChargeQueryRs, rtItemOtherChargeAddRs, rtItemOtherChargeModRs,
        rtItemSalesTaxQueryRs, rtItemSalesTaxAddRs, rtItemServiceQueryRs, rtItemServiceAddRs, rtItemServiceModRs,
        rtOtherNameQueryRs, rtSalesRepQueryRs, rtSalesRepAddRs, rtSalesTaxCodeQueryRs, rtSalesTaxCodeAddRs,
        rtShipMethodQueryRs, rtShipMethodAddRs, rtStandardTermsQueryRs, rtStandardTermsAddRs,
        rtVendorQueryRs, rtVendorAddRs
    }

    // Value wrappers.
    public interface IQBStringType { string GetValue(); void SetValue(string value); void Unset(); void SetEmpty(); int GetMaxLength(); }
    public interface IQBIDType { string GetValue(); void SetValue(string value); void Unset(); void SetEmpty(); }
    public interface IQBBoolType { void SetValue(bool value); }
    public interface IQBDoubleType { double GetValue(); void SetValue(double value); }
    public interface IQBDateType { void SetValue(DateTime value); }
    public interface IQBIntType { int GetValue(); }
    public interface IQBENAccountTypeType { ENAccountType GetValue(); void SetValue(ENAccountType value); }
    public interface IQBENActiveStatusType { void SetValue(ENActiveStatus value); }
    public interface IQBENObjectTypeType { ENObjectType GetValue(); }
    public interface IQBENResponseTypeType { ENResponseType GetValue(); }
    public interface IBSTRList { void Add(string value); }

    // Message sets.
    public interface IAttributesRqSet { ENRqOnError OnError { get; set; } }
    public interface IMsgSetResponse { IResponseList ResponseList { get; } }
    public interface IResponseList { int Count { get; } IResponse GetAt(int index); }
    public interface IResponse { IQBBase Detail { get; } int StatusCode { get; } string StatusMessage { get; } IQBENResponseTypeType Type { get; } }
    public interface IQBBase { IQBENObjectTypeType Type { get; } }

    /// <summary>
    /// Only the Append...Rq methods the program calls are declared here. QBFC's IMsgSetRequest has
    /// many more request kinds and other members.
    /// </summary>
    public interface IMsgSetRequest
    {
        IAttributesRqSet Attributes { get; }
        void ClearRequests();
        IAccountAdd AppendAccountAddRq();
        IAccountQuery AppendAccountQueryRq();
        ICustomerAdd AppendCustomerAddRq();
        ICustomerMod AppendCustomerModRq();
        ICustomerQuery AppendCustomerQueryRq();
        IEmployeeAdd AppendEmployeeAddRq();
        IEmployeeMod AppendEmployeeModRq();
        IEmployeeQuery AppendEmployeeQueryRq();
        IInvoiceAdd AppendInvoiceAddRq();
        IInvoiceMod AppendInvoiceModRq();
        IInvoiceQuery AppendInvoiceQueryRq();
        IItemInventoryAdd AppendItemInventoryAddRq();
        IItemInventoryMod AppendItemInventoryModRq();
        IItemInventoryQuery AppendItemInventoryQueryRq();
        IItemInventoryAssemblyAdd AppendItemInventoryAssemblyAddRq();
        IItemInventoryAssemblyMod AppendItemInventoryAssemblyModRq();
        IItemInventoryAssemblyQuery AppendItemInventoryAssemblyQueryRq();
        IItemNonInventoryAdd AppendItemNonInventoryAddRq();
        IItemNonInventoryMod AppendItemNonInventoryModRq();
        IItemNonInventoryQuery AppendItemNonInventoryQueryRq();
        IItemOtherChargeAdd AppendItemOtherChargeAddRq();
        IItemOtherChargeMod AppendItemOtherChargeModRq();
        IItemOtherChargeQuery AppendItemOtherChargeQueryRq();
        IItemSalesTaxAdd AppendItemSalesTaxAddRq();
        IItemSalesTaxQuery AppendItemSalesTaxQueryRq();
        IItemServiceAdd AppendItemServiceAddRq();
        IItemServiceMod AppendItemServiceModRq();
        IItemServiceQuery AppendItemServiceQueryRq();
        IOtherNameQuery AppendOtherNameQueryRq();
        ISalesRepAdd AppendSalesRepAddRq();
        ISalesRepQuery AppendSalesRepQueryRq();
        ISalesTaxCodeAdd AppendSalesTaxCodeAddRq();
        ISalesTaxCodeQuery AppendSalesTaxCodeQueryRq();
        IShipMethodAdd AppendShipMethodAddRq();
        IShipMethodQuery AppendShipMethodQueryRq();
        IStandardTermsAdd AppendStandardTermsAddRq();
        IStandardTermsQuery AppendStandardTermsQueryRq();
        IVendorAdd AppendVendorAddRq();
        IVendorQuery AppendVendorQueryRq();
    }

    // Queries and their filters.
    public interface IORListQuery { IBSTRList FullNameList { get; } IListFilter ListFilter { get; } IBSTRList ListIDList { get; } }
    public interface IListFilter { IQBENActiveStatusType ActiveStatus { get; } IORNameFilter ORNameFilter { get; } }
    public interface ICustomerListFilter { IQBENActiveStatusType ActiveStatus { get; } IORNameFilter ORNameFilter { get; } }
    public interface IORNameFilter { INameRangeFilter NameRangeFilter { get; } }
    public interface INameRangeFilter { IQBStringType FromName { get; } }
    public interface IORCustomerListQuery { ICustomerListFilter CustomerListFilter { get; } IBSTRList FullNameList { get; } IBSTRList ListIDList { get; } }
    // The program adds account names to AccountListFilter late-bound, as to a list.
    public interface IORAccountListQuery { IBSTRList AccountListFilter { get; } IBSTRList ListIDList { get; } }
    public interface IORVendorListQuery { IBSTRList FullNameList { get; } }
    public interface IORInvoiceQuery { IBSTRList TxnIDList { get; } }
    public interface IAccountQuery { IORAccountListQuery ORAccountListQuery { get; } }
    public interface ICustomerQuery { IORCustomerListQuery ORCustomerListQuery { get; } }
    public interface IEmployeeQuery { IORListQuery ORListQuery { get; } }
    public interface IInvoiceQuery { IORInvoiceQuery ORInvoiceQuery { get; } }
    public interface IItemInventoryQuery { IORListQuery ORListQuery { get; } }
    public interface IItemInventoryAssemblyQuery { IORListQuery ORListQuery { get; } }
    public interface IItemNonInventoryQuery { IORListQuery ORListQuery { get; } }
    public interface IItemOtherChargeQuery { IORListQuery ORListQuery { get; } }
    public interface IItemSalesTaxQuery { IORListQuery ORListQuery { get; } }
    public interface IItemServiceQuery { IORListQuery ORListQuery { get; } }
    public interface IOtherNameQuery { IORListQuery ORListQuery { get; } }
    public interface ISalesRepQuery { IORListQuery ORListQuery { get; } }
    public interface ISalesTaxCodeQuery { IORListQuery ORListQuery { get; } }
    public interface IShipMethodQuery { IORListQuery ORListQuery { get; } }
    public interface IStandardTermsQuery { IORListQuery ORListQuery { get; } }
    public interface IVendorQuery { IORVendorListQuery ORVendorListQuery { get; } }

    // Parts of records.
    public interface IQBBaseRef { IQBStringType FullName { get; } IQBIDType ListID { get; } }
    public interface IAddress
    {
        IQBStringType Addr1 { get; } IQBStringType Addr2 { get; } IQBStringType Addr3 { get; } IQBStringType Addr4 { get; }
        IQBStringType City { get; } IQBStringType Country { get; } IQBStringType PostalCode { get; } IQBStringType State { get; }
    }
    public interface ITaxLineInfoRet { IQBIntType TaxLineID { get; } IQBStringType TaxLineName { get; } }

    // Adds and Mods.
    public interface IAccountAdd { IQBENAccountTypeType AccountType { get; } IQBStringType Desc { get; } IQBBoolType IsActive { get; } IQBStringType Name { get; } }
    public interface ICustomerAdd
    {
        IAddress BillAddress { get; } IQBStringType CompanyName { get; } IQBStringType Email { get; } IQBBoolType IsActive { get; }
        IQBBaseRef ItemSalesTaxRef { get; } IQBStringType Name { get; } IQBStringType Phone { get; } IQBBaseRef SalesTaxCodeRef { get; }
    }
    public interface ICustomerMod
    {
        IAddress BillAddress { get; } IQBStringType CompanyName { get; } IQBStringType Contact { get; } IQBStringType EditSequence { get; }
        IQBStringType Email { get; } IQBIDType ListID { get; } IQBStringType Name { get; } IQBStringType Phone { get; }
    }
    public interface IEmployeeAdd { IQBStringType Email { get; } IQBStringType FirstName { get; } IQBStringType LastName { get; } IQBStringType MiddleName { get; } IQBStringType Name { get; } }
    public interface IEmployeeMod
    {
        IQBStringType EditSequence { get; } IQBStringType Email { get; } IQBStringType FirstName { get; } IQBStringType LastName { get; }
        IQBIDType ListID { get; } IQBStringType MiddleName { get; }
    }
    public interface IInvoiceAdd
    {
        IAddress BillAddress { get; } IQBBaseRef CustomerMsgRef { get; } IQBBaseRef CustomerRef { get; } IDiscountLineAdd DiscountLineAdd { get; }
        IQBDateType DueDate { get; } IQBBoolType IsPending { get; } IQBBoolType IsToBePrinted { get; } IQBStringType Memo { get; }
        IORInvoiceLineAddList ORInvoiceLineAddList { get; } IQBStringType PONumber { get; } IQBStringType RefNumber { get; }
        IQBBaseRef SalesRepRef { get; } IAddress ShipAddress { get; } IQBBaseRef ShipMethodRef { get; } IQBBaseRef TermsRef { get; }
        IQBDateType TxnDate { get; }
    }
    public interface IInvoiceMod
    {
        IAddress BillAddress { get; } IQBBaseRef CustomerMsgRef { get; } IQBBaseRef CustomerRef { get; } IQBDateType DueDate { get; }
        IQBStringType EditSequence { get; } IQBBoolType IsPending { get; } IQBBoolType IsToBePrinted { get; } IQBStringType Memo { get; }
        IORInvoiceLineModList ORInvoiceLineModList { get; } IQBStringType PONumber { get; } IQBStringType RefNumber { get; }
        IQBBaseRef SalesRepRef { get; } IAddress ShipAddress { get; } IQBBaseRef ShipMethodRef { get; } IQBBaseRef TermsRef { get; }
        IQBDateType TxnDate { get; } IQBIDType TxnID { get; }
    }
    public interface IDiscountLineAdd { IORDiscountLineAdd ORDiscountLineAdd { get; } }
    public interface IORDiscountLineAdd { IQBDoubleType Amount { get; } }
    public interface IORInvoiceLineAddList { IORInvoiceLineAdd Append(); }
    public interface IORInvoiceLineModList { IORInvoiceLineMod Append(); }
    public interface IORInvoiceLineAdd { IInvoiceLineAdd InvoiceLineAdd { get; } }
    public interface IORInvoiceLineMod { IInvoiceLineMod InvoiceLineMod { get; } }
    public interface IInvoiceLineAdd { IQBDoubleType Amount { get; } IQBBoolType IsTaxable { get; } IQBBaseRef ItemRef { get; } IORRatePriceLevel ORRatePriceLevel { get; } IQBDoubleType Quantity { get; } }
    public interface IInvoiceLineMod { IQBDoubleType Amount { get; } IQBBaseRef ItemRef { get; } IORRatePriceLevel ORRatePriceLevel { get; } IQBDoubleType Quantity { get; } IQBIDType TxnLineID { get; } }
    public interface IORRatePriceLevel { IQBDoubleType Rate { get; } IQBDoubleType RatePercent { get; } }
    public interface IItemInventoryAdd
    {
        IQBBaseRef AssetAccountRef { get; } IQBBaseRef COGSAccountRef { get; } IQBBaseRef IncomeAccountRef { get; } IQBStringType Name { get; }
        IQBBaseRef ParentRef { get; } IQBBaseRef PrefVendorRef { get; } IQBStringType PurchaseDesc { get; } IQBDoubleType QuantityOnHand { get; }
        IQBDoubleType ReorderPoint { get; } IQBStringType SalesDesc { get; } IQBDoubleType SalesPrice { get; } IQBBaseRef SalesTaxCodeRef { get; }
    }
    public interface IItemInventoryMod
    {
        IQBBaseRef AssetAccountRef { get; } IQBBaseRef COGSAccountRef { get; } IQBStringType EditSequence { get; } IQBBoolType IsActive { get; }
        IQBIDType ListID { get; } IQBBaseRef ParentRef { get; } IQBBaseRef PrefVendorRef { get; } IQBStringType PurchaseDesc { get; }
        IQBDoubleType ReorderPoint { get; } IQBStringType SalesDesc { get; } IQBDoubleType SalesPrice { get; } IQBBaseRef SalesTaxCodeRef { get; }
    }
    public interface IItemAdd { IQBBaseRef AssetAccountRef { get; } IQBBaseRef COGSAccountRef { get; } IQBBaseRef IncomeAccountRef { get; } IQBStringType Name { get; } IQBBaseRef ParentRef { get; } }
    public interface IItemMod
    {
        IQBBaseRef AssetAccountRef { get; } IQBBaseRef COGSAccountRef { get; } IQBStringType EditSequence { get; } IQBBaseRef IncomeAccountRef { get; }
        IQBIDType ListID { get; } IQBBaseRef ParentRef { get; }
    }
    public interface IItemInventoryAssemblyAdd : IItemAdd { IQBDoubleType BuildPoint { get; } IQBDoubleType QuantityOnHand { get; } }
    public interface IItemInventoryAssemblyMod : IItemMod { IQBDoubleType BuildPoint { get; } IQBDoubleType QuantityOnHand { get; } }
    public interface IItemNonInventoryAdd : IItemAdd { }
    public interface IItemNonInventoryMod : IItemMod { }
    public interface IItemOtherChargeAdd : IItemAdd { }
    public interface IItemOtherChargeMod : IItemMod { }
    public interface IItemServiceAdd : IItemAdd { }
    public interface IItemServiceMod : IItemMod { }
    public interface IItemSalesTaxAdd { IQBBoolType IsActive { get; } IQBStringType ItemDesc { get; } IQBStringType Name { get; } IQBDoubleType TaxRate { get; } IQBBaseRef TaxVendorRef { get; } }
    public interface ISalesRepAdd { IQBStringType Initial { get; } IQBBaseRef SalesRepEntityRef { get; } }
    public interface ISalesTaxCodeAdd { IQBStringType Desc { get; } IQBBoolType IsActive { get; } IQBBoolType IsTaxable { get; } IQBStringType Name { get; } }
    public interface IShipMethodAdd { IQBStringType Name { get; } }
    public interface IStandardTermsAdd { IQBStringType Name { get; } }
    public interface IVendorAdd { IQBStringType CompanyName { get; } IQBStringType Contact { get; } IQBBoolType IsActive { get; } IQBStringType Name { get; } }

    // Ret objects.
    public interface IAccountRet
    {
        IQBENAccountTypeType AccountType { get; } IQBDoubleType Balance { get; } IQBStringType Desc { get; } IQBStringType FullName { get; }
        IQBIDType ListID { get; } IQBStringType Name { get; } ITaxLineInfoRet TaxLineInfoRet { get; }
    }
    public interface ICustomerRet
    {
        IAddress BillAddress { get; } IQBStringType CompanyName { get; } IQBStringType EditSequence { get; } IQBStringType Email { get; }
        IQBStringType Fax { get; } IQBStringType FirstName { get; } IQBStringType FullName { get; } IQBBaseRef ItemSalesTaxRef { get; }
        IQBStringType LastName { get; } IQBIDType ListID { get; } IQBStringType Mobile { get; } IQBStringType Name { get; }
        IQBStringType Pager { get; } IQBBaseRef ParentRef { get; } IQBStringType Phone { get; }
    }
    public interface IEmployeeRet { IQBStringType EditSequence { get; } IQBIDType ListID { get; } }
    public interface IInvoiceRet { IQBStringType EditSequence { get; } IORInvoiceLineRetList ORInvoiceLineRetList { get; } IQBIDType TxnID { get; } }
    public interface IORInvoiceLineRet { IInvoiceLineRet InvoiceLineRet { get; } }
    public interface IInvoiceLineRet { IQBBaseRef ItemRef { get; } IQBIDType TxnLineID { get; } }
    public interface IItemRet { IQBStringType EditSequence { get; } IQBStringType FullName { get; } IQBIDType ListID { get; } IQBStringType Name { get; } }
    public interface IItemInventoryRet : IItemRet { IQBDoubleType QuantityOnHand { get; } IQBStringType SalesDesc { get; } IQBDoubleType SalesPrice { get; } }
    public interface IItemInventoryAssemblyRet : IItemRet { IQBDoubleType QuantityOnHand { get; } IQBStringType SalesDesc { get; } IQBDoubleType SalesPrice { get; } }
    public interface IItemNonInventoryRet : IItemRet { IORSalesPurchase ORSalesPurchase { get; } }
    public interface IItemOtherChargeRet : IItemRet { IORSalesPurchase ORSalesPurchase { get; } }
    public interface IItemServiceRet : IItemRet { IORSalesPurchase ORSalesPurchase { get; } }
    // The sales side of an item that is only sold or only bought (SalesOrPurchase), or both (SalesAndPurchase).
    public interface IORSalesPurchase { ISalesOrPurchase SalesOrPurchase { get; } ISalesAndPurchase SalesAndPurchase { get; } }
    public interface ISalesOrPurchase { IQBStringType Desc { get; } IORPrice ORPrice { get; } }
    public interface IORPrice { IQBDoubleType Price { get; } }
    public interface ISalesAndPurchase { IQBStringType SalesDesc { get; } IQBDoubleType SalesPrice { get; } }
    public interface IItemSalesTaxRet { IQBStringType EditSequence { get; } IQBIDType ListID { get; } IQBStringType Name { get; } IQBDoubleType TaxRate { get; } }
    public interface IOtherNameRet { IQBStringType EditSequence { get; } IQBIDType ListID { get; } }
    public interface ISalesRepRet
    {
        IQBStringType EditSequence { get; } IQBStringType Initial { get; } IQBIDType ListID { get; } IQBBaseRef SalesRepEntityRef { get; }
        IQBENObjectTypeType Type { get; }
    }
    public interface ISalesTaxCodeRet { IQBStringType EditSequence { get; } IQBIDType ListID { get; } IQBStringType Name { get; } }
    public interface IShipMethodRet { IQBIDType ListID { get; } }
    public interface IStandardTermsRet { IQBIDType ListID { get; } }
    public interface IVendorRet { IQBStringType CompanyName { get; } IQBIDType ListID { get; } IQBStringType Name { get; } }

    // Ret lists.
    public interface IAccountRetList { int Count { get; } IAccountRet GetAt(int index); }
    public interface ICustomerRetList { int Count { get; } ICustomerRet GetAt(int index); }
    /// <summary>
    /// This list, like several below it, declares no Count, though every QBFC Ret list has one.
    /// </summary>
    public interface IEmployeeRetList { IEmployeeRet GetAt(int index); }
    public interface IInvoiceRetList { IInvoiceRet GetAt(int index); }
    public interface IItemInventoryRetList { int Count { get; } IItemInventoryRet GetAt(int index); }
    public interface IItemInventoryAssemblyRetList { int Count { get; } IItemInventoryAssemblyRet GetAt(int index); }
    public interface IItemNonInventoryRetList { int Count { get; } IItemNonInventoryRet GetAt(int index); }
    public interface IItemOtherChargeRetList { int Count { get; } IItemOtherChargeRet GetAt(int index); }
    public interface IItemSalesTaxRetList { IItemSalesTaxRet GetAt(int index); }
    public interface IItemServiceRetList { int Count { get; } IItemServiceRet GetAt(int index); }
    public interface IOtherNameRetList { IOtherNameRet GetAt(int index); }
    public interface ISalesRepRetList { ISalesRepRet GetAt(int index); }
    public interface ISalesTaxCodeRetList { ISalesTaxCodeRet GetAt(int index); }
    public interface IShipMethodRetList { IShipMethodRet GetAt(int index); }
    public interface IStandardTermsRetList { IStandardTermsRet GetAt(int index); }
    public interface IVendorRetList { IVendorRet GetAt(int index); }
    public interface IORInvoiceLineRetList { int Count { get; } IORInvoiceLineRet GetAt(int index); }
}
