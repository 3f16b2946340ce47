// Stand-in for the Advantage ADO.NET provider's data adapter and command builder, on the ADO.NET
// base classes so that Fill, FillSchema, Update and the generated commands work as with any
// provider; the commands run through AdsCommand on the SQLite database.
using System.Data;
using System.Data.Common;

namespace Advantage.Data.Provider
{
    /// <summary>
    /// Wraps the ADO.NET adapter and command builder so that they hand out AdsCommand objects: the
    /// typed properties and Get*Command methods cast what the base classes hold or generate. The
    /// adapter keeps RowUpdating handlers in its Events list under a private key and raises them
    /// with AdsRowUpdatingEventArgs. The command builder attaches its handler to the adapter it is
    /// given and detaches it from the one it replaces, quotes names in square brackets, and names
    /// parameters pN with placeholders :pN.
    /// </summary>
    public delegate void AdsRowUpdatingEventHandler(object sender, AdsRowUpdatingEventArgs e);

    public class AdsRowUpdatingEventArgs : RowUpdatingEventArgs
    {
        public AdsRowUpdatingEventArgs(DataRow row, IDbCommand command, StatementType statementType, DataTableMapping tableMapping)
            : base(row, command, statementType, tableMapping)
        {
        }
    }

    public class AdsDataAdapter : DbDataAdapter
    {
        private static readonly object RowUpdatingKey = new object();

        public AdsDataAdapter()
        {
        }

        public AdsDataAdapter(string selectCommandText, AdsConnection connection)
        {
            SelectCommand = new AdsCommand(selectCommandText, connection);
        }

        public new AdsCommand SelectCommand
        {
            get { return (AdsCommand)base.SelectCommand; }
            set { base.SelectCommand = value; }
        }

        public new AdsCommand InsertCommand
        {
            get { return (AdsCommand)base.InsertCommand; }
            set { base.InsertCommand = value; }
        }

        public new AdsCommand UpdateCommand
        {
            get { return (AdsCommand)base.UpdateCommand; }
            set { base.UpdateCommand = value; }
        }

        public new AdsCommand DeleteCommand
        {
            get { return (AdsCommand)base.DeleteCommand; }
            set { base.DeleteCommand = value; }
        }

        public event AdsRowUpdatingEventHandler RowUpdating
        {
            add { Events.AddHandler(RowUpdatingKey, value); }
            remove { Events.RemoveHandler(RowUpdatingKey, value); }
        }

        protected override RowUpdatingEventArgs CreateRowUpdatingEvent(DataRow dataRow, IDbCommand command, StatementType statementType, DataTableMapping tableMapping)
        {
            return new AdsRowUpdatingEventArgs(dataRow, command, statementType, tableMapping);
        }

        protected override void OnRowUpdating(RowUpdatingEventArgs value)
        {
            var handler = (AdsRowUpdatingEventHandler)Events[RowUpdatingKey];
            if (handler != null)
            {
                handler(this, (AdsRowUpdatingEventArgs)value);
            }
        }
    }

    public class AdsCommandBuilder : DbCommandBuilder
    {
        public AdsCommandBuilder()
        {
            QuotePrefix = "[";
            QuoteSuffix = "]";
        }

        public AdsCommandBuilder(AdsDataAdapter adapter) : this()
        {
            DataAdapter = adapter;
        }

        public new AdsDataAdapter DataAdapter
        {
            get { return (AdsDataAdapter)base.DataAdapter; }
            set { base.DataAdapter = value; }
        }

        public new AdsCommand GetInsertCommand()
        {
            return (AdsCommand)base.GetInsertCommand();
        }

        public new AdsCommand GetUpdateCommand()
        {
            return (AdsCommand)base.GetUpdateCommand();
        }

        public new AdsCommand GetDeleteCommand()
        {
            return (AdsCommand)base.GetDeleteCommand();
        }

        public override string QuoteIdentifier(string unquotedIdentifier)
        {
            return QuotePrefix + unquotedIdentifier.Replace(QuoteSuffix, QuoteSuffix + QuoteSuffix) + QuoteSuffix;
        }

        public override string UnquoteIdentifier(string quotedIdentifier)
        {
            if (quotedIdentifier.StartsWith(QuotePrefix) && quotedIdentifier.EndsWith(QuoteSuffix))
            {
                return quotedIdentifier.Substring(1, quotedIdentifier.Length - 2).Replace(QuoteSuffix + QuoteSuffix, QuoteSuffix);
            }
            return quotedIdentifier;
        }

        protected override void ApplyParameterInfo(DbParameter parameter, DataRow row, StatementType statementType, bool whereClause)
        {
        }

        protected override string GetParameterName(int parameterOrdinal)
        {
            return "p" + parameterOrdinal;
        }

        protected override string GetParameterName(string parameterName)
        {
            return parameterName;
        }

        protected override string GetParameterPlaceholder(int parameterOrdinal)
        {
            return ":p" + parameterOrdinal;
        }

        protected override void SetRowUpdatingHandler(DbDataAdapter adapter)
        {
            var adsAdapter = (AdsDataAdapter)adapter;
            if (adapter == base.DataAdapter)
            {
                adsAdapter.RowUpdating -= RowUpdatingHandler;
            }
            else
            {
                adsAdapter.RowUpdating += RowUpdatingHandler;
            }
        }

        private void RowUpdatingHandler(object sender, AdsRowUpdatingEventArgs e)
        {
            base.RowUpdatingHandler(e);
        }
    }
}
