// Stand-in for QuickBooks' QBFC 4 library (QBFC4Lib): the company file behind a session (its format
// is described in QBSessionManager.cs) and what each request does to it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace QBFC4Lib
{
    class Company
    {
        // Kinds whose names share one list: a name may stand only once among them.
        static readonly string[] NameKinds = { "Customer", "Vendor", "Employee", "OtherName" };
        static readonly string[] ItemKinds = { "ItemInventory", "ItemNonInventory", "ItemService", "ItemInventoryAssembly", "ItemOtherCharge", "ItemSalesTax" };
        // Query responses whose detail the program expects to be typed as one Ret, not a RetList.
        static readonly string[] RetTypedQueries = { "ItemInventory", "ItemService", "ItemNonInventory" };
        static readonly StringComparer Names = StringComparer.OrdinalIgnoreCase;

        readonly string file;
        readonly XElement root;

        public Company(string file)
        {
            this.file = file;
            // Records are read from and written to a local XML file (a new, empty one in memory if
            // the file is absent, saved only when Save is called), whereas the real QBFC library
            // hands each request to a running QuickBooks, which keeps the company file itself.
            root = File.Exists(file) ? XDocument.Load(file).Root : new XElement("QBCompany", new XAttribute("NextID", 1));
        }

        public void Save()
        {
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            root.Save(file);
        }

        public Response Run(Request rq)
        {
            switch (rq.Op)
            {
                case "Add": return Add(rq);
                case "Mod": return Mod(rq);
                default: return Query(rq);
            }
        }

        Response Query(Request rq)
        {
            string id = IdField(rq.Kind);
            List<string> ids = Values(rq.X, id + "List");
            List<string> fullNames = Values(rq.X, "FullNameList");
            string fromName = (string)rq.X.Element("FromName");
            bool activeOnly = (string)rq.X.Element("ActiveStatus") == ENActiveStatus.asActiveOnly.ToString();
            IEnumerable<XElement> found = root.Elements(rq.Kind).Where(r =>
                (ids.Count + fullNames.Count == 0 || ids.Contains((string)r.Element(id)) || fullNames.Contains((string)r.Element("FullName"), Names))
                && (!activeOnly || (string)r.Element("IsActive") != "false")
                && (fromName == null || Names.Compare((string)r.Element("FullName"), fromName) >= 0));
            if (rq.Kind != "Invoice")
                found = found.OrderBy(r => (string)r.Element("FullName"), Names);
            List<Node> records = found.Select(r => new Node(new XElement(r), false)).ToList();
            if (records.Count == 0)
                return new Response(rq, 500, "No " + rq.Kind + " in the company file matches the query.", null);
            string type = "ot" + rq.Kind + (RetTypedQueries.Contains(rq.Kind) ? "Ret" : "RetList");
            return new Response(rq, 0, "Status OK", new RetList((ENObjectType)Enum.Parse(typeof(ENObjectType), type), records));
        }

        Response Add(Request rq)
        {
            var record = new XElement(rq.Kind, rq.X.Elements());
            string id = IdField(rq.Kind);
            record.AddFirst(new XElement(id, NextId()), new XElement("EditSequence", NextId()));
            foreach (XElement line in record.Descendants("InvoiceLine"))
                line.AddFirst(new XElement("TxnLineID", NextId()));
            // A new account starts with a zero balance.
            if (rq.Kind == "Account")
                record.Add(new XElement("Balance", 0));
            return Store(rq, record, null);
        }

        Response Mod(Request rq)
        {
            string id = IdField(rq.Kind);
            XElement old = root.Elements(rq.Kind).FirstOrDefault(r => (string)r.Element(id) == (string)rq.X.Element(id));
            if (old == null)
                return new Response(rq, 3120, "No " + rq.Kind + " has the " + id + " \"" + (string)rq.X.Element(id) + "\".", null);
            if ((string)old.Element("EditSequence") != (string)rq.X.Element("EditSequence"))
                return new Response(rq, 3200, "The edit sequence \"" + (string)rq.X.Element("EditSequence") + "\" is out of date.", null);
            var record = new XElement(old);
            Merge(record, rq.X);
            XElement lines = rq.X.Element("InvoiceLines");
            if (lines != null && lines.HasElements)
            {
                record.Element("InvoiceLines")?.Remove();
                record.Add(new XElement("InvoiceLines", lines.Elements().Select(line => ModLine(old, line)).ToList()));
            }
            record.SetElementValue("EditSequence", NextId());
            return Store(rq, record, old);
        }

        // A line with the TxnLineID of an old line changes it; one with -1 or none is new. Lines the
        // Mod leaves out are dropped.
        XElement ModLine(XElement invoice, XElement line)
        {
            string lineId = (string)line.Element("TxnLineID");
            XElement old = invoice.Descendants("InvoiceLine").FirstOrDefault(l => lineId != null && (string)l.Element("TxnLineID") == lineId);
            if (old == null)
                return new XElement("InvoiceLine", new XElement("TxnLineID", NextId()), line.Elements().Where(e => e.Name != "TxnLineID"));
            var changed = new XElement(old);
            Merge(changed, line);
            return changed;
        }

        // Checks the references, names and full name of a new or changed record, then stores it.
        Response Store(Request rq, XElement record, XElement old)
        {
            Prune(record);
            foreach (XElement reference in record.Descendants().Where(e => e.Name.LocalName.EndsWith("Ref")).ToList())
            {
                string listId = (string)reference.Element("ListID"), fullName = (string)reference.Element("FullName");
                if (string.IsNullOrEmpty(listId) && string.IsNullOrEmpty(fullName))
                {
                    reference.Remove();
                    continue;
                }
                XElement target = root.Elements().FirstOrDefault(r => string.IsNullOrEmpty(listId)
                    ? Names.Equals((string)r.Element("FullName"), fullName)
                    : (string)r.Element("ListID") == listId);
                if (target == null)
                    return new Response(rq, 3140, "There is an invalid reference to \"" + (listId ?? fullName) + "\" in " + reference.Name + ".", null);
                reference.SetElementValue("ListID", (string)target.Element("ListID"));
                reference.SetElementValue("FullName", (string)target.Element("FullName"));
            }
            if (rq.Kind != "Invoice")
            {
                string name = (string)record.Element(rq.Kind == "SalesRep" ? "Initial" : "Name");
                if (string.IsNullOrEmpty(name) && rq.Kind == "Employee")
                    name = string.Join(" ", new[] { "FirstName", "MiddleName", "LastName" }.Select(f => (string)record.Element(f)).Where(n => !string.IsNullOrEmpty(n)));
                if (string.IsNullOrEmpty(name))
                    return new Response(rq, 3000, "The " + rq.Kind + " has no name.", null);
                XElement parent = record.Element("ParentRef");
                string fullName = parent == null ? name : (string)parent.Element("FullName") + ":" + name;
                string[] kinds = NameKinds.Contains(rq.Kind) ? NameKinds : ItemKinds.Contains(rq.Kind) ? ItemKinds : new[] { rq.Kind };
                if (root.Elements().Any(r => r != old && kinds.Contains(r.Name.LocalName) && Names.Equals((string)r.Element("FullName"), fullName)))
                    return new Response(rq, 3100, "The name \"" + fullName + "\" of the list element is already in use.", null);
                record.SetElementValue("FullName", fullName);
            }
            if (old == null)
                root.Add(record);
            else
                old.ReplaceWith(record);
            return new Response(rq, 0, "Status OK", new Node(new XElement(record), false));
        }

        // Copies what a Mod sets onto the record: a field set empty clears it, a reference is
        // replaced whole, an address is changed field by field, and what the Mod only reached on the
        // way to other fields, or unset, stays as it was.
        static void Merge(XElement record, XElement changes)
        {
            string[] kept = { "ListID", "TxnID", "TxnLineID", "EditSequence", "InvoiceLines" };
            foreach (XElement change in changes.Elements().Where(e => !e.IsEmpty && !kept.Contains(e.Name.LocalName)))
            {
                XElement field = record.Element(change.Name);
                if (change.HasElements && field != null && !change.Name.LocalName.EndsWith("Ref"))
                {
                    Merge(field, change);
                    continue;
                }
                field?.Remove();
                if (change.HasElements || change.Value.Length > 0)
                    record.Add(new XElement(change));
            }
        }

        // Drops the empty parts a request made on the way to fields it never set.
        static void Prune(XElement element)
        {
            foreach (XElement child in element.Elements().ToList())
            {
                Prune(child);
                if (!child.Nodes().Any())
                    child.Remove();
            }
        }

        static string IdField(string kind)
        {
            return kind == "Invoice" ? "TxnID" : "ListID";
        }

        static List<string> Values(XElement request, string list)
        {
            return request.Elements(list).Elements().Select(e => e.Value).ToList();
        }

        string NextId()
        {
            int next = (int)root.Attribute("NextID");
            root.SetAttributeValue("NextID", next + 1);
            return next.ToString("X8") + "-" + DateTimeOffset.UtcNow.ToUnixTimeSeconds();
        }
    }
}
