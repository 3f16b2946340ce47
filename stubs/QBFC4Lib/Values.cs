// Stand-in for QuickBooks' QBFC 4 library (QBFC4Lib): the value wrappers. Each one reads and writes
// one child element of the XML element of a request or Ret object.
using System;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace QBFC4Lib
{
    class Value<T>
    {
        protected readonly XElement Owner;
        protected readonly string Name;

        public Value(XElement owner, string name)
        {
            Owner = owner;
            Name = name;
        }

        public T GetValue()
        {
            XElement element = Owner.Element(Name);
            if (element == null)
                throw new InvalidOperationException(Name + " has no value.");
            if (typeof(T).IsEnum)
                return (T)Enum.Parse(typeof(T), element.Value);
            if (typeof(T) == typeof(DateTime))
                return (T)(object)DateTime.ParseExact(element.Value, "yyyy-MM-dd", CultureInfo.InvariantCulture);
            return (T)Convert.ChangeType(element.Value, typeof(T), CultureInfo.InvariantCulture);
        }

        public void SetValue(T value)
        {
            object boxed = value;
            if (boxed is DateTime)
                Owner.SetElementValue(Name, ((DateTime)boxed).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture));
            else if (boxed is bool)
                Owner.SetElementValue(Name, (bool)boxed ? "true" : "false");
            else
                Owner.SetElementValue(Name, Convert.ToString(boxed, CultureInfo.InvariantCulture));
        }

        // Leaves the field out of the request: a Mod keeps what the record has.
        public void Unset()
        {
            Owner.Element(Name)?.Remove();
        }

        // Sends the field empty: a Mod clears it in the record.
        public void SetEmpty()
        {
            Owner.SetElementValue(Name, "");
        }
    }

    class StringValue : Value<string>, IQBStringType, IQBIDType
    {
        static readonly string[] NameKinds = { "Customer", "Vendor", "Employee", "OtherName" };

        public StringValue(XElement owner, string name) : base(owner, name) { }

        public int GetMaxLength()
        {
            if (Name == "Name")
                return NameKinds.Any(kind => Owner.Name.LocalName.StartsWith(kind)) ? 41 : 31;
            return Name == "Initial" ? 5 : 4095;
        }
    }

    class BoolValue : Value<bool>, IQBBoolType
    {
        public BoolValue(XElement owner, string name) : base(owner, name) { }
    }

    class DoubleValue : Value<double>, IQBDoubleType
    {
        public DoubleValue(XElement owner, string name) : base(owner, name) { }
    }

    class DateValue : Value<DateTime>, IQBDateType
    {
        public DateValue(XElement owner, string name) : base(owner, name) { }
    }

    class IntValue : Value<int>, IQBIntType
    {
        public IntValue(XElement owner, string name) : base(owner, name) { }
    }

    class AccountTypeValue : Value<ENAccountType>, IQBENAccountTypeType
    {
        public AccountTypeValue(XElement owner, string name) : base(owner, name) { }
    }

    class ActiveStatusValue : Value<ENActiveStatus>, IQBENActiveStatusType
    {
        public ActiveStatusValue(XElement owner, string name) : base(owner, name) { }
    }

    class ObjectTypeValue : IQBENObjectTypeType
    {
        readonly ENObjectType value;

        public ObjectTypeValue(ENObjectType value)
        {
            this.value = value;
        }

        public ENObjectType GetValue()
        {
            return value;
        }
    }

    class ResponseTypeValue : IQBENResponseTypeType
    {
        readonly ENResponseType value;

        public ResponseTypeValue(ENResponseType value)
        {
            this.value = value;
        }

        public ENResponseType GetValue()
        {
            return value;
        }
    }

    // A list of strings (ListIDs, full names, TxnIDs) a query matches on.
    class BSTRList : IBSTRList
    {
        readonly XElement list;

        public BSTRList(XElement list)
        {
            this.list = list;
        }

        public void Add(string value)
        {
            list.Add(new XElement("Value", value));
        }
    }
}
