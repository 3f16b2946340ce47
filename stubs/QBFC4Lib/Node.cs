// Stand-in for QuickBooks' QBFC 4 library (QBFC4Lib): one class behind every request, filter and
// Ret interface. A Node is a view on one XML element: a request's (fields are made as the program
// sets them) or a copy of a company-file record (a field the record lacks reads as Nothing, as the
// program tests). The OR... and filter levels of a request are the same element.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Xml.Linq;

namespace QBFC4Lib
{
    class Node : IQBBase, IORListQuery, IListFilter, ICustomerListFilter, IORNameFilter, INameRangeFilter,
        IORCustomerListQuery, IORAccountListQuery, IORVendorListQuery, IORInvoiceQuery, IAccountQuery, ICustomerQuery,
        IEmployeeQuery, IInvoiceQuery, IItemInventoryQuery, IItemInventoryAssemblyQuery, IItemNonInventoryQuery,
        IItemOtherChargeQuery, IItemSalesTaxQuery, IItemServiceQuery, IOtherNameQuery, ISalesRepQuery,
        ISalesTaxCodeQuery, IShipMethodQuery, IStandardTermsQuery, IVendorQuery,
        IQBBaseRef, IAddress, ITaxLineInfoRet, IORSalesPurchase, ISalesOrPurchase, IORPrice, ISalesAndPurchase,
        IAccountAdd, ICustomerAdd, ICustomerMod, IEmployeeAdd, IEmployeeMod, IInvoiceAdd, IInvoiceMod, IDiscountLineAdd,
        IORDiscountLineAdd, IORInvoiceLineAdd, IORInvoiceLineMod, IInvoiceLineAdd, IInvoiceLineMod, IORRatePriceLevel,
        IItemInventoryAdd, IItemInventoryMod, IItemInventoryAssemblyAdd, IItemInventoryAssemblyMod, IItemNonInventoryAdd,
        IItemNonInventoryMod, IItemOtherChargeAdd, IItemOtherChargeMod, IItemServiceAdd, IItemServiceMod, IItemSalesTaxAdd,
        ISalesRepAdd, ISalesTaxCodeAdd, IShipMethodAdd, IStandardTermsAdd, IVendorAdd,
        IAccountRet, ICustomerRet, IEmployeeRet, IInvoiceRet, IORInvoiceLineRet, IInvoiceLineRet, IItemInventoryRet,
        IItemInventoryAssemblyRet, IItemNonInventoryRet, IItemOtherChargeRet, IItemServiceRet, IItemSalesTaxRet,
        IOtherNameRet, ISalesRepRet, ISalesTaxCodeRet, IShipMethodRet, IStandardTermsRet, IVendorRet
    {
        internal readonly XElement X;
        readonly bool request;

        public Node(XElement element, bool request)
        {
            X = element;
            this.request = request;
        }

        // A record's element is named by its kind (Customer, ItemService...).
        public IQBENObjectTypeType Type
        {
            get
            {
                ENObjectType type;
                // An element whose name does not match a listed Ret kind gives null here, while
                // QBFC's Ret objects always report their type.
                return Enum.TryParse("ot" + X.Name.LocalName + "Ret", out type) ? new ObjectTypeValue(type) : null;
            }
        }

        public IQBIDType ListID => Str();
        public IQBIDType TxnID => Str();
        public IQBIDType TxnLineID => Str();
        public IQBStringType EditSequence => Str();
        public IQBStringType Name => Str();
        public IQBStringType FullName => Str();
        public IQBStringType CompanyName => Str();
        public IQBStringType Contact => Str();
        public IQBStringType FirstName => Str();
        public IQBStringType MiddleName => Str();
        public IQBStringType LastName => Str();
        public IQBStringType Email => Str();
        public IQBStringType Phone => Str();
        public IQBStringType Fax => Str();
        public IQBStringType Mobile => Str();
        public IQBStringType Pager => Str();
        public IQBStringType Desc => Str();
        public IQBStringType ItemDesc => Str();
        public IQBStringType Initial => Str();
        public IQBStringType SalesDesc => Str();
        public IQBStringType PurchaseDesc => Str();
        public IQBStringType Memo => Str();
        public IQBStringType PONumber => Str();
        public IQBStringType RefNumber => Str();
        public IQBStringType Addr1 => Str();
        public IQBStringType Addr2 => Str();
        public IQBStringType Addr3 => Str();
        public IQBStringType Addr4 => Str();
        public IQBStringType City => Str();
        public IQBStringType State => Str();
        public IQBStringType PostalCode => Str();
        public IQBStringType Country => Str();
        public IQBStringType FromName => Str();
        public IQBStringType TaxLineName => Str();
        public IQBIntType TaxLineID => Field((x, n) => new IntValue(x, n));
        public IQBBoolType IsActive => Bool();
        public IQBBoolType IsTaxable => Bool();
        public IQBBoolType IsPending => Bool();
        public IQBBoolType IsToBePrinted => Bool();
        public IQBDoubleType Balance => Number();
        public IQBDoubleType TaxRate => Number();
        public IQBDoubleType QuantityOnHand => Number();
        public IQBDoubleType ReorderPoint => Number();
        public IQBDoubleType BuildPoint => Number();
        public IQBDoubleType SalesPrice => Number();
        public IQBDoubleType Price => Number();
        public IQBDoubleType Amount => Number();
        public IQBDoubleType Quantity => Number();
        public IQBDoubleType Rate => Number();
        public IQBDoubleType RatePercent => Number();
        public IQBDateType TxnDate => Field((x, n) => new DateValue(x, n));
        public IQBDateType DueDate => Field((x, n) => new DateValue(x, n));
        public IQBENAccountTypeType AccountType => Field((x, n) => new AccountTypeValue(x, n));
        public IQBENActiveStatusType ActiveStatus => Field((x, n) => new ActiveStatusValue(x, n));

        public IAddress BillAddress => Sub();
        public IAddress ShipAddress => Sub();
        public ITaxLineInfoRet TaxLineInfoRet => Sub();
        public ISalesOrPurchase SalesOrPurchase => Sub();
        public ISalesAndPurchase SalesAndPurchase => Sub();
        public IDiscountLineAdd DiscountLineAdd => Sub("DiscountLine");
        public IQBBaseRef ItemSalesTaxRef => Sub();
        public IQBBaseRef SalesTaxCodeRef => Sub();
        public IQBBaseRef ParentRef => Sub();
        public IQBBaseRef AssetAccountRef => Sub();
        public IQBBaseRef COGSAccountRef => Sub();
        public IQBBaseRef IncomeAccountRef => Sub();
        public IQBBaseRef PrefVendorRef => Sub();
        public IQBBaseRef TaxVendorRef => Sub();
        public IQBBaseRef SalesRepEntityRef => Sub();
        public IQBBaseRef CustomerRef => Sub();
        public IQBBaseRef CustomerMsgRef => Sub();
        public IQBBaseRef SalesRepRef => Sub();
        public IQBBaseRef ShipMethodRef => Sub();
        public IQBBaseRef TermsRef => Sub();
        public IQBBaseRef ItemRef => Sub();

        public IORListQuery ORListQuery => this;
        public IORCustomerListQuery ORCustomerListQuery => this;
        public IORAccountListQuery ORAccountListQuery => this;
        public IORVendorListQuery ORVendorListQuery => this;
        public IORInvoiceQuery ORInvoiceQuery => this;
        public IListFilter ListFilter => this;
        public ICustomerListFilter CustomerListFilter => this;
        public IORNameFilter ORNameFilter => this;
        public INameRangeFilter NameRangeFilter => this;
        public IORDiscountLineAdd ORDiscountLineAdd => this;
        public IORRatePriceLevel ORRatePriceLevel => this;
        public IORSalesPurchase ORSalesPurchase => this;
        public IORPrice ORPrice => this;
        public IInvoiceLineAdd InvoiceLineAdd => this;
        public IInvoiceLineMod InvoiceLineMod => this;
        // This always gives the same element and is never null. In QBFC, a line that is a group
        // line has no InvoiceLineRet.
        public IInvoiceLineRet InvoiceLineRet => this;

        public IBSTRList ListIDList => new BSTRList(Child("ListIDList"));
        public IBSTRList FullNameList => new BSTRList(Child("FullNameList"));
        // Names added here go into the same FullNameList element as FullNameList. In QBFC,
        // AccountListFilter is a filter object, not a list of names.
        public IBSTRList AccountListFilter => FullNameList;
        public IBSTRList TxnIDList => new BSTRList(Child("TxnIDList"));

        public IORInvoiceLineAddList ORInvoiceLineAddList => Lines();
        public IORInvoiceLineModList ORInvoiceLineModList => Lines();
        public IORInvoiceLineRetList ORInvoiceLineRetList => Lines();

        StringValue Str([CallerMemberName] string name = null)
        {
            return Field((x, n) => new StringValue(x, n), name);
        }

        BoolValue Bool([CallerMemberName] string name = null)
        {
            return Field((x, n) => new BoolValue(x, n), name);
        }

        DoubleValue Number([CallerMemberName] string name = null)
        {
            return Field((x, n) => new DoubleValue(x, n), name);
        }

        T Field<T>(Func<XElement, string, T> make, [CallerMemberName] string name = null) where T : class
        {
            return request || X.Element(name) != null ? make(X, name) : null;
        }

        Node Sub([CallerMemberName] string name = null)
        {
            XElement child = request ? Child(name) : X.Element(name);
            return child == null ? null : new Node(child, request);
        }

        XElement Child(string name)
        {
            XElement child = X.Element(name);
            if (child == null)
            {
                child = new XElement(name);
                X.Add(child);
            }
            return child;
        }

        LineList Lines()
        {
            XElement lines = request ? Child("InvoiceLines") : X.Element("InvoiceLines");
            return lines == null ? null : new LineList(lines, request);
        }
    }

    // An invoice's lines.
    class LineList : IORInvoiceLineAddList, IORInvoiceLineModList, IORInvoiceLineRetList
    {
        readonly XElement lines;
        readonly bool request;

        public LineList(XElement lines, bool request)
        {
            this.lines = lines;
            this.request = request;
        }

        public int Count => lines.Elements().Count();

        public IORInvoiceLineRet GetAt(int index)
        {
            return new Node(lines.Elements().ElementAt(index), request);
        }

        IORInvoiceLineAdd IORInvoiceLineAddList.Append()
        {
            return Append();
        }

        IORInvoiceLineMod IORInvoiceLineModList.Append()
        {
            return Append();
        }

        Node Append()
        {
            var line = new XElement("InvoiceLine");
            lines.Add(line);
            return new Node(line, request);
        }
    }

    // The records a query returned.
    class RetList : IQBBase, IAccountRetList, ICustomerRetList, IEmployeeRetList, IInvoiceRetList, IItemInventoryRetList,
        IItemInventoryAssemblyRetList, IItemNonInventoryRetList, IItemOtherChargeRetList, IItemSalesTaxRetList,
        IItemServiceRetList, IOtherNameRetList, ISalesRepRetList, ISalesTaxCodeRetList, IShipMethodRetList,
        IStandardTermsRetList, IVendorRetList
    {
        readonly List<Node> records;

        public RetList(ENObjectType type, IEnumerable<Node> records)
        {
            Type = new ObjectTypeValue(type);
            this.records = records.ToList();
        }

        public IQBENObjectTypeType Type { get; }

        public int Count => records.Count;

        Node GetAt(int index) => records[index];

        IAccountRet IAccountRetList.GetAt(int index) => GetAt(index);
        ICustomerRet ICustomerRetList.GetAt(int index) => GetAt(index);
        IEmployeeRet IEmployeeRetList.GetAt(int index) => GetAt(index);
        IInvoiceRet IInvoiceRetList.GetAt(int index) => GetAt(index);
        IItemInventoryRet IItemInventoryRetList.GetAt(int index) => GetAt(index);
        IItemInventoryAssemblyRet IItemInventoryAssemblyRetList.GetAt(int index) => GetAt(index);
        IItemNonInventoryRet IItemNonInventoryRetList.GetAt(int index) => GetAt(index);
        IItemOtherChargeRet IItemOtherChargeRetList.GetAt(int index) => GetAt(index);
        IItemSalesTaxRet IItemSalesTaxRetList.GetAt(int index) => GetAt(index);
        IItemServiceRet IItemServiceRetList.GetAt(int index) => GetAt(index);
        IOtherNameRet IOtherNameRetList.GetAt(int index) => GetAt(index);
        ISalesRepRet ISalesRepRetList.GetAt(int index) => GetAt(index);
        ISalesTaxCodeRet ISalesTaxCodeRetList.GetAt(int index) => GetAt(index);
        IShipMethodRet IShipMethodRetList.GetAt(int index) => GetAt(index);
        IStandardTermsRet IStandardTermsRetList.GetAt(int index) => GetAt(index);
        IVendorRet IVendorRetList.GetAt(int index) => GetAt(index);
    }
}
