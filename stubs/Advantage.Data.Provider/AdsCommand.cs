// Stand-in for the Advantage ADO.NET provider's command: runs the program's Advantage SQL on the
// SQLite database after AdsSql has turned it into SQLite's dialect; a table-direct command reads
// the whole table, and the data-dictionary procedures act on the SQLite database.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using Mono.Data.Sqlite;

namespace Advantage.Data.Provider
{
    public class AdsCommand : DbCommand
    {
        private readonly AdsParameterCollection parameters = new AdsParameterCollection();
        private AdsConnection connection;
        private DbTransaction transaction;
        private string commandText = "";
        private int commandTimeout = 30;

        public AdsCommand()
        {
            CommandType = CommandType.Text;
            UpdatedRowSource = UpdateRowSource.Both;
        }

        public AdsCommand(string commandText) : this()
        {
            CommandText = commandText;
        }

        public AdsCommand(string commandText, AdsConnection connection) : this(commandText)
        {
            Connection = connection;
        }

        public override string CommandText
        {
            get { return commandText; }
            set { commandText = value ?? ""; }
        }

        public override int CommandTimeout
        {
            get { return commandTimeout; }
            set { commandTimeout = value; }
        }

        public override CommandType CommandType { get; set; }

        public override UpdateRowSource UpdatedRowSource { get; set; }

        public override bool DesignTimeVisible { get; set; }

        public new AdsConnection Connection
        {
            get { return connection; }
            set { connection = value; }
        }

        protected override DbConnection DbConnection
        {
            get { return connection; }
            set { connection = (AdsConnection)value; }
        }

        public new AdsParameterCollection Parameters
        {
            get { return parameters; }
        }

        protected override DbParameterCollection DbParameterCollection
        {
            get { return parameters; }
        }

        protected override DbTransaction DbTransaction
        {
            get { return transaction; }
            set { transaction = value; }
        }

        /// <summary>
        /// Cancel does nothing in this stub, unlike an ADO.NET provider's Cancel, which tries to
        /// stop a command that is running.
        /// </summary>
        public override void Cancel()
        {
        }

        /// <summary>
        /// Prepare does nothing in this stub, unlike the Advantage provider, which prepares the
        /// statement on the server before it runs.
        /// </summary>
        public override void Prepare()
        {
        }

        protected override DbParameter CreateDbParameter()
        {
            return new AdsParameter();
        }

        public override int ExecuteNonQuery()
        {
            if (CommandType == CommandType.StoredProcedure)
            {
                RunProcedure();
                return 0;
            }
            using (SqliteCommand command = CreateSqliteCommand())
            {
                return command.ExecuteNonQuery();
            }
        }

        public override object ExecuteScalar()
        {
            if (CommandType == CommandType.StoredProcedure)
            {
                RunProcedure();
                return null;
            }
            using (SqliteCommand command = CreateSqliteCommand())
            {
                return command.ExecuteScalar();
            }
        }

        public new AdsDataReader ExecuteReader()
        {
            return ExecuteReader(CommandBehavior.Default);
        }

        public new AdsDataReader ExecuteReader(CommandBehavior behavior)
        {
            return (AdsDataReader)ExecuteDbDataReader(behavior);
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            SqliteCommand command = CreateSqliteCommand();
            return new AdsDataReader(connection, command.ExecuteReader(behavior & ~CommandBehavior.CloseConnection), behavior);
        }

        // A reader over the table named by CommandText (CommandType.TableDirect) with the table
        // operations of the extended reader.
        public AdsExtendedReader ExecuteExtendedReader()
        {
            SqliteCommand command = CreateSqliteCommand();
            return new AdsExtendedReader(connection, CommandText.Trim(), command.ExecuteReader());
        }

        private SqliteCommand CreateSqliteCommand()
        {
            if (connection == null)
            {
                throw new InvalidOperationException("The command has no connection.");
            }
            string text = CommandType == CommandType.TableDirect ? "SELECT * FROM [" + CommandText.Trim() + "]" : CommandText;
            var bindings = new List<SqliteParameter>();
            var command = new SqliteCommand(AdsSql.Translate(text, parameters, bindings), connection.Inner);
            command.Transaction = transaction as SqliteTransaction;
            if (commandTimeout > 0)
            {
                command.CommandTimeout = commandTimeout;
            }
            command.Parameters.AddRange(bindings.ToArray());
            return command;
        }

        // The data-dictionary procedures. SQLite keeps every table in the database file itself
        // and has no table encryption, so adding a table only checks that it is there and the
        // properties leave the tables as they are.
        private void RunProcedure()
        {
            string name = CommandText.Trim();
            if (connection == null || connection.State != ConnectionState.Open)
            {
                throw new InvalidOperationException("The command's connection is not open.");
            }
            switch (name.ToLowerInvariant())
            {
                case "sp_addtabletodatabase":
                case "sp_modifytableproperty":
                    string table = Convert.ToString(parameters["TableName"].Value);
                    if (!connection.TableExists(table))
                    {
                        throw new InvalidOperationException("The table " + table + " is not in the database " + connection.DataSource + ".");
                    }
                    break;
                case "sp_modifydatabase":
                    break;
                default:
                    // Only three data-dictionary procedures are known to this stub, while the
                    // Advantage server has many more system procedures, such as those for users
                    // and groups.
                    throw new NotSupportedException("The procedure " + name + " is not supported.");
            }
        }
    }
}
