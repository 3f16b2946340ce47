// Stand-in for QuickBooks' QBFC 4 library (QBFC4Lib): QuickBooks is a host program and cannot be
// had here, so this session manager keeps the company in an XML file instead. BeginSession takes the
// company file's path, or, when the program passes "" (the file open in QuickBooks), the path in the
// environment variable QBFC_COMPANY_FILE; a missing file starts an empty company. DoRequests runs a
// message set's requests against the file: an Add stores a record, a Mod changes it, a Query returns
// what earlier requests stored.
//
// The company file: <QBCompany NextID="n"> holds one element per record, named by its kind
// (Customer, Vendor, Employee, OtherName, Account, StandardTerms, ShipMethod, SalesRep, SalesTaxCode,
// ItemSalesTax, ItemInventory, ItemNonInventory, ItemService, ItemInventoryAssembly, ItemOtherCharge,
// Invoice), whose children are the fields the requests set, by their QBFC names (ListID or TxnID,
// EditSequence, Name, FullName, BillAddress/Addr1..., CustomerRef/ListID and FullName, InvoiceLines/
// InvoiceLine...).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Xml.Linq;

namespace QBFC4Lib
{
    public class QBSessionManager
    {
        // What QuickBooks reports when no company file is open.
        const int NoCompanyFile = unchecked((int)0x80040416);

        string companyFile;

        public void OpenConnection(string appId, string appName)
        {
        }

        public void BeginSession(string companyFileName, ENOpenMode openMode)
        {
            string file = companyFileName.Length > 0 ? companyFileName : Environment.GetEnvironmentVariable("QBFC_COMPANY_FILE");
            if (string.IsNullOrEmpty(file))
                throw new COMException("No company file is open: name one in QBFC_COMPANY_FILE.", NoCompanyFile);
            companyFile = Path.GetFullPath(file);
        }

        public string[] QBXMLVersionsForSession => new[] { "2.1", "3.0", "4.0" };

        public IMsgSetRequest CreateMsgSetRequest(string country, short majorVersion, short minorVersion)
        {
            return new MsgSetRequest();
        }

        public IMsgSetResponse DoRequests(IMsgSetRequest request)
        {
            if (companyFile == null)
                throw new COMException("No session: call BeginSession first.", NoCompanyFile);
            var set = (MsgSetRequest)request;
            var company = new Company(companyFile);
            var responses = new List<Response>();
            foreach (Request rq in set.Requests)
            {
                Response response = company.Run(rq);
                responses.Add(response);
                if (response.StatusCode != 0 && set.OnError == ENRqOnError.roeRollback)
                    return new MsgSetResponse(responses);
            }
            company.Save();
            return new MsgSetResponse(responses);
        }

        public void EndSession()
        {
            companyFile = null;
        }

        public void CloseConnection()
        {
        }
    }

    class Request
    {
        public string Kind;
        public string Op;
        public XElement X;
    }

    class MsgSetRequest : IMsgSetRequest, IAttributesRqSet
    {
        internal readonly List<Request> Requests = new List<Request>();

        public ENRqOnError OnError { get; set; }

        public IAttributesRqSet Attributes => this;

        public void ClearRequests()
        {
            Requests.Clear();
        }

        Node Append(string kind, string op)
        {
            var rq = new Request { Kind = kind, Op = op, X = new XElement(kind + op) };
            Requests.Add(rq);
            return new Node(rq.X, true);
        }

        public IAccountAdd AppendAccountAddRq() => Append("Account", "Add");
        public IAccountQuery AppendAccountQueryRq() => Append("Account", "Query");
        public ICustomerAdd AppendCustomerAddRq() => Append("Customer", "Add");
        public ICustomerMod AppendCustomerModRq() => Append("Customer", "Mod");
        public ICustomerQuery AppendCustomerQueryRq() => Append("Customer", "Query");
        public IEmployeeAdd AppendEmployeeAddRq() => Append("Employee", "Add");
        public IEmployeeMod AppendEmployeeModRq() => Append("Employee", "Mod");
        public IEmployeeQuery AppendEmployeeQueryRq() => Append("Employee", "Query");
        public IInvoiceAdd AppendInvoiceAddRq() => Append("Invoice", "Add");
        public IInvoiceMod AppendInvoiceModRq() => Append("Invoice", "Mod");
        public IInvoiceQuery AppendInvoiceQueryRq() => Append("Invoice", "Query");
        public IItemInventoryAdd AppendItemInventoryAddRq() => Append("ItemInventory", "Add");
        public IItemInventoryMod AppendItemInventoryModRq() => Append("ItemInventory", "Mod");
        public IItemInventoryQuery AppendItemInventoryQueryRq() => Append("ItemInventory", "Query");
        public IItemInventoryAssemblyAdd AppendItemInventoryAssemblyAddRq() => Append("ItemInventoryAssembly", "Add");
        public IItemInventoryAssemblyMod AppendItemInventoryAssemblyModRq() => Append("ItemInventoryAssembly", "Mod");
        public IItemInventoryAssemblyQuery AppendItemInventoryAssemblyQueryRq() => Append("ItemInventoryAssembly", "Query");
        public IItemNonInventoryAdd AppendItemNonInventoryAddRq() => Append("ItemNonInventory", "Add");
        public IItemNonInventoryMod AppendItemNonInventoryModRq() => Append("ItemNonInventory", "Mod");
        public IItemNonInventoryQuery AppendItemNonInventoryQueryRq() => Append("ItemNonInventory", "Query");
        public IItemOtherChargeAdd AppendItemOtherChargeAddRq() => Append("ItemOtherCharge", "Add");
        public IItemOtherChargeMod AppendItemOtherChargeModRq() => Append("ItemOtherCharge", "Mod");
        public IItemOtherChargeQuery AppendItemOtherChargeQueryRq() => Append("ItemOtherCharge", "Query");
        public IItemSalesTaxAdd AppendItemSalesTaxAddRq() => Append("ItemSalesTax", "Add");
        public IItemSalesTaxQuery AppendItemSalesTaxQueryRq() => Append("ItemSalesTax", "Query");
        public IItemServiceAdd AppendItemServiceAddRq() => Append("ItemService", "Add");
        public IItemServiceMod AppendItemServiceModRq() => Append("ItemService", "Mod");
        public IItemServiceQuery AppendItemServiceQueryRq() => Append("ItemService", "Query");
        public IOtherNameQuery AppendOtherNameQueryRq() => Append("OtherName", "Query");
        public ISalesRepAdd AppendSalesRepAddRq() => Append("SalesRep", "Add");
        public ISalesRepQuery AppendSalesRepQueryRq() => Append("SalesRep", "Query");
        public ISalesTaxCodeAdd AppendSalesTaxCodeAddRq() => Append("SalesTaxCode", "Add");
        public ISalesTaxCodeQuery AppendSalesTaxCodeQueryRq() => Append("SalesTaxCode", "Query");
        public IShipMethodAdd AppendShipMethodAddRq() => Append("ShipMethod", "Add");
        public IShipMethodQuery AppendShipMethodQueryRq() => Append("ShipMethod", "Query");
        public IStandardTermsAdd AppendStandardTermsAddRq() => Append("StandardTerms", "Add");
        public IStandardTermsQuery AppendStandardTermsQueryRq() => Append("StandardTerms", "Query");
        public IVendorAdd AppendVendorAddRq() => Append("Vendor", "Add");
        public IVendorQuery AppendVendorQueryRq() => Append("Vendor", "Query");
    }

    class Response : IResponse
    {
        public Response(Request rq, int statusCode, string statusMessage, IQBBase detail)
        {
            Type = new ResponseTypeValue((ENResponseType)Enum.Parse(typeof(ENResponseType), "rt" + rq.Kind + rq.Op + "Rs"));
            StatusCode = statusCode;
            StatusMessage = statusMessage;
            Detail = detail;
        }

        public IQBBase Detail { get; }
        public int StatusCode { get; }
        public string StatusMessage { get; }
        public IQBENResponseTypeType Type { get; }
    }

    class MsgSetResponse : IMsgSetResponse, IResponseList
    {
        readonly List<Response> responses;

        public MsgSetResponse(List<Response> responses)
        {
            this.responses = responses;
        }

        public IResponseList ResponseList => this;
        public int Count => responses.Count;
        public IResponse GetAt(int index) => responses[index];
    }
}
