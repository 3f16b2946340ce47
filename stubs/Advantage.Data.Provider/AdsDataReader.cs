// Stand-in for the Advantage ADO.NET provider's readers: AdsDataReader hands on to a SQLite data
// reader; AdsExtendedReader reads a whole table (CommandType.TableDirect) and does the table
// operations the program calls (indexes, record count, reindex, pack).
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using Mono.Data.Sqlite;

namespace Advantage.Data.Provider
{
    public class AdsDataReader : DbDataReader
    {
        private readonly AdsConnection connection;
        private readonly CommandBehavior behavior;
        private SqliteDataReader inner;

        internal AdsDataReader(AdsConnection connection, SqliteDataReader inner, CommandBehavior behavior)
        {
            this.connection = connection;
            this.inner = inner;
            this.behavior = behavior;
        }

        internal AdsConnection Connection
        {
            get { return connection; }
        }

        private SqliteDataReader Inner
        {
            get
            {
                if (inner == null)
                {
                    throw new InvalidOperationException("The reader is closed.");
                }
                return inner;
            }
        }

        public override int Depth { get { return Inner.Depth; } }
        public override int FieldCount { get { return Inner.FieldCount; } }
        public override bool HasRows { get { return Inner.HasRows; } }
        public override bool IsClosed { get { return inner == null || inner.IsClosed; } }
        public override int RecordsAffected { get { return inner == null ? -1 : inner.RecordsAffected; } }
        public override object this[int ordinal] { get { return Inner[ordinal]; } }
        public override object this[string name] { get { return Inner[name]; } }

        public override bool GetBoolean(int ordinal) { return Inner.GetBoolean(ordinal); }
        public override byte GetByte(int ordinal) { return Inner.GetByte(ordinal); }
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) { return Inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override char GetChar(int ordinal) { return Inner.GetChar(ordinal); }
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) { return Inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override string GetDataTypeName(int ordinal) { return Inner.GetDataTypeName(ordinal); }
        public override DateTime GetDateTime(int ordinal) { return Inner.GetDateTime(ordinal); }
        public override decimal GetDecimal(int ordinal) { return Inner.GetDecimal(ordinal); }
        public override double GetDouble(int ordinal) { return Inner.GetDouble(ordinal); }
        public override Type GetFieldType(int ordinal) { return Inner.GetFieldType(ordinal); }
        public override float GetFloat(int ordinal) { return Inner.GetFloat(ordinal); }
        public override Guid GetGuid(int ordinal) { return Inner.GetGuid(ordinal); }
        public override short GetInt16(int ordinal) { return Inner.GetInt16(ordinal); }
        public override int GetInt32(int ordinal) { return Inner.GetInt32(ordinal); }
        public override long GetInt64(int ordinal) { return Inner.GetInt64(ordinal); }
        public override string GetName(int ordinal) { return Inner.GetName(ordinal); }
        public override int GetOrdinal(string name) { return Inner.GetOrdinal(name); }
        public override string GetString(int ordinal) { return Inner.GetString(ordinal); }
        public override object GetValue(int ordinal) { return Inner.GetValue(ordinal); }
        public override int GetValues(object[] values) { return Inner.GetValues(values); }
        public override bool IsDBNull(int ordinal) { return Inner.IsDBNull(ordinal); }
        public override bool NextResult() { return Inner.NextResult(); }
        public override bool Read() { return Inner.Read(); }
        public override DataTable GetSchemaTable() { return Inner.GetSchemaTable(); }

        public override IEnumerator GetEnumerator()
        {
            return new DbEnumerator(this, (behavior & CommandBehavior.CloseConnection) != 0);
        }

        public override void Close()
        {
            if (inner != null)
            {
                inner.Dispose();
                inner = null;
                if ((behavior & CommandBehavior.CloseConnection) != 0)
                {
                    connection.Close();
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                Close();
            }
            base.Dispose(disposing);
        }
    }

    public class AdsExtendedReader : AdsDataReader
    {
        /// <summary>
        /// Only IgnoreFilters exists in this stub, unlike Advantage's FilterOption, which also has
        /// RespectFilters.
        /// </summary>
        public enum FilterOption
        {
            IgnoreFilters
        }

        private readonly string table;

        internal AdsExtendedReader(AdsConnection connection, string table, SqliteDataReader inner)
            : base(connection, inner, CommandBehavior.Default)
        {
            this.table = table;
        }

        // The index is named after the table and the tag, as SQLite's index names are unique in
        // the whole database; an index that is there already stays.
        public void CreateIndex(string name, string expression)
        {
            Run("CREATE INDEX IF NOT EXISTS [" + table + "_" + name + "] ON [" + table + "] (" + expression + ")");
        }

        // The table keeps no filter: every row counts.
        public int GetRecordCount(FilterOption option)
        {
            using (var command = new SqliteCommand("SELECT COUNT(*) FROM [" + table + "]", Connection.Inner))
            {
                return Convert.ToInt32(command.ExecuteScalar());
            }
        }

        public void Reindex(int options)
        {
            Run("REINDEX [" + table + "]");
        }

        // SQLite leaves no deleted records in a table; the file gives their room back.
        public void PackTable()
        {
            // VACUUM compacts the whole database file, with every table in it, unlike Advantage's
            // PackTable, which packs only the table the reader is open on.
            Run("VACUUM");
        }

        // A table operation ends the reading: SQLite changes no table while a read of it is open.
        private void Run(string sql)
        {
            Close();
            using (var command = new SqliteCommand(sql, Connection.Inner))
            {
                command.ExecuteNonQuery();
            }
        }
    }
}
