// Part of the eBay SDK that 004 is a piece of (missing from the first commit): the local store's
// database access. It runs on the program's own database connection (the Advantage provider);
// SQL takes positional "?" parameters.
using System;
using System.Data;
using System.Data.Common;
using System.Data.OleDb;
using System.Globalization;
using System.Runtime.CompilerServices;

namespace eBay.SDK.Integration
{
	public class DBKit
	{
		private static ConditionalWeakTable<DbParameterCollection, DbCommand> mCommands =
			new ConditionalWeakTable<DbParameterCollection, DbCommand>();

		private Type mConnectionType;
		private string mConnectionString;

		/// <summary>
		/// Works on new connections of the same kind and connection string as connection.
		/// </summary>
		public DBKit(DbConnection connection)
		{
			mConnectionType = connection.GetType();
			mConnectionString = connection.ConnectionString;
		}

		/// <summary>
		/// A new, closed connection to the store.
		/// </summary>
		public DbConnection GetConnection()
		{
			DbConnection connection = (DbConnection)Activator.CreateInstance(mConnectionType);
			connection.ConnectionString = mConnectionString;
			return connection;
		}

		/// <summary>
		/// Only an Access (.mdb) store needs time to flush its writes.
		/// </summary>
		public bool IsAccessDatabase()
		{
			return mConnectionString.IndexOf(".mdb", StringComparison.OrdinalIgnoreCase) >= 0;
		}

		public DbCommand GetOleDbCommand(string sql, DbConnection conn)
		{
			DbCommand command = conn.CreateCommand();
			command.CommandText = sql;
			mCommands.Add(command.Parameters, command);
			return command;
		}

		/// <summary>
		/// A data adapter of the connection's provider (XConnection's XDataAdapter).
		/// </summary>
		public DbDataAdapter CreateDataAdapter()
		{
			string name = mConnectionType.Namespace + "." + mConnectionType.Name.Replace("Connection", "DataAdapter");
			return (DbDataAdapter)Activator.CreateInstance(mConnectionType.Assembly.GetType(name, true));
		}

		/// <summary>
		/// Runs the query on the open connection conn; args fill its "?" in order.
		/// </summary>
		public IDataReader RunSelect(DbConnection conn, string sql, params object[] args)
		{
			return new StoreDataReader(Command(conn, sql, args).ExecuteReader());
		}

		/// <summary>
		/// The first value of the query's first row, null when there is none.
		/// </summary>
		public object RunScalar(string sql, params object[] args)
		{
			using (DbConnection conn = GetConnection())
			{
				conn.Open();
				object value = Command(conn, sql, args).ExecuteScalar();
				return value == DBNull.Value ? null : value;
			}
		}

		public int RunUpdate(string sql, params object[] args)
		{
			using (DbConnection conn = GetConnection())
			{
				conn.Open();
				return Command(conn, sql, args).ExecuteNonQuery();
			}
		}

		/// <summary>
		/// Runs an INSERT and gives the key the new row got (the highest keyColumn of table).
		/// </summary>
		public int RunInsert(string table, string keyColumn, string sql, params object[] args)
		{
			using (DbConnection conn = GetConnection())
			{
				conn.Open();
				Command(conn, sql, args).ExecuteNonQuery();
				object id = Command(conn, string.Format("SELECT MAX({0}) FROM {1}", keyColumn, table)).ExecuteScalar();
				return Convert.ToInt32(id);
			}
		}

		/// <summary>
		/// The query's rows as the table named table of a new data set.
		/// </summary>
		public DataSet LoadIntoDataSet(string table, string sql, params object[] args)
		{
			DataSet ds = new DataSet();
			using (DbConnection conn = GetConnection())
			{
				conn.Open();
				DbDataAdapter adapter = CreateDataAdapter();
				adapter.SelectCommand = Command(conn, sql, args);
				adapter.Fill(ds, table);
			}
			return ds;
		}

		/// <summary>
		/// Writes the changed rows of a data table loaded from table back (UPDATE of the given
		/// columns, by keyColumn).
		/// </summary>
		public void SaveChangedRows(DataTable rows, string table, string keyColumn, string[] columns)
		{
			string sql = string.Format("UPDATE {0} SET {1}=? WHERE {2}=?", table, string.Join("=?, ", columns), keyColumn);
			foreach (DataRow row in rows.Rows)
			{
				if (row.RowState == DataRowState.Modified)
				{
					object[] args = new object[columns.Length + 1];
					for (int i = 0; i < columns.Length; i++)
					{
						args[i] = row[columns[i]];
					}
					args[columns.Length] = row[keyColumn];
					RunUpdate(sql, args);
				}
			}
			rows.AcceptChanges();
		}

		DbCommand Command(DbConnection conn, string sql, params object[] args)
		{
			DbCommand command = conn.CreateCommand();
			command.CommandText = sql;
			foreach (object arg in args)
			{
				DbParameter parameter = command.CreateParameter();
				parameter.Value = ToDbValue(arg);
				command.Parameters.Add(parameter);
			}
			return command;
		}

		/// <summary>
		/// Enums go to the store as their number, booleans as 1 and 0, times as
		/// "yyyy-MM-dd HH:mm:ss" texts (what the provider reads back as a time), null as DBNull.
		/// </summary>
		static object ToDbValue(object value)
		{
			if (value == null)
			{
				return DBNull.Value;
			}
			if (value is DateTime)
			{
				return ((DateTime)value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
			}
			if (value is Enum)
			{
				return Convert.ToInt32(value);
			}
			if (value is bool)
			{
				return (bool)value ? 1 : 0;
			}
			return value;
		}

		/// <summary>
		/// The command that GetOleDbCommand handed out with these parameters.
		/// </summary>
		internal static DbCommand CommandOf(DbParameterCollection parameters)
		{
			DbCommand command;
			if (!mCommands.TryGetValue(parameters, out command))
			{
				throw new SdkException("DBKit: these parameters belong to no command of GetOleDbCommand.");
			}
			return command;
		}
	}

	/// <summary>
	/// The provider's reader, but that a time stored as text in the current culture's format (as
	/// DateTime.Now.ToString() writes it) reads as a time.
	/// </summary>
	class StoreDataReader : DbDataReader
	{
		private DbDataReader mReader;

		public StoreDataReader(DbDataReader reader)
		{
			mReader = reader;
		}

		public override DateTime GetDateTime(int i)
		{
			try
			{
				return mReader.GetDateTime(i);
			}
			catch (FormatException)
			{
				return DateTime.Parse(mReader.GetString(i), CultureInfo.CurrentCulture);
			}
		}

		public override int Depth { get { return mReader.Depth; } }
		public override int FieldCount { get { return mReader.FieldCount; } }
		public override bool HasRows { get { return mReader.HasRows; } }
		public override bool IsClosed { get { return mReader.IsClosed; } }
		public override int RecordsAffected { get { return mReader.RecordsAffected; } }
		public override object this[int i] { get { return mReader[i]; } }
		public override object this[string name] { get { return mReader[name]; } }
		public override bool GetBoolean(int i) { return mReader.GetBoolean(i); }
		public override byte GetByte(int i) { return mReader.GetByte(i); }
		public override long GetBytes(int i, long offset, byte[] buffer, int bufferOffset, int length) { return mReader.GetBytes(i, offset, buffer, bufferOffset, length); }
		public override char GetChar(int i) { return mReader.GetChar(i); }
		public override long GetChars(int i, long offset, char[] buffer, int bufferOffset, int length) { return mReader.GetChars(i, offset, buffer, bufferOffset, length); }
		public override string GetDataTypeName(int i) { return mReader.GetDataTypeName(i); }
		public override decimal GetDecimal(int i) { return mReader.GetDecimal(i); }
		public override double GetDouble(int i) { return mReader.GetDouble(i); }
		public override System.Collections.IEnumerator GetEnumerator() { return mReader.GetEnumerator(); }
		public override Type GetFieldType(int i) { return mReader.GetFieldType(i); }
		public override float GetFloat(int i) { return mReader.GetFloat(i); }
		public override Guid GetGuid(int i) { return mReader.GetGuid(i); }
		public override short GetInt16(int i) { return mReader.GetInt16(i); }
		public override int GetInt32(int i) { return mReader.GetInt32(i); }
		public override long GetInt64(int i) { return mReader.GetInt64(i); }
		public override string GetName(int i) { return mReader.GetName(i); }
		public override int GetOrdinal(string name) { return mReader.GetOrdinal(name); }
		public override DataTable GetSchemaTable() { return mReader.GetSchemaTable(); }
		public override string GetString(int i) { return mReader.GetString(i); }
		public override object GetValue(int i) { return mReader.GetValue(i); }
		public override int GetValues(object[] values) { return mReader.GetValues(values); }
		public override bool IsDBNull(int i) { return mReader.IsDBNull(i); }
		public override bool NextResult() { return mReader.NextResult(); }
		public override bool Read() { return mReader.Read(); }
		public override void Close() { mReader.Close(); }
	}

	public static class DbParameterCollectionExtensions
	{
		/// <summary>
		/// Adds a positional parameter ("?") of an OleDb type that takes its value from
		/// sourceColumn of the rows a data adapter updates.
		/// </summary>
		public static DbParameter Add(this DbParameterCollection parameters, string name, OleDbType type, int size, string sourceColumn)
		{
			DbParameter parameter = DBKit.CommandOf(parameters).CreateParameter();
			if (name != "?")
			{
				parameter.ParameterName = name;
			}
			parameter.DbType = type == OleDbType.Integer ? DbType.Int32 : DbType.String;
			if (size > 0)
			{
				parameter.Size = size;
			}
			parameter.SourceColumn = sourceColumn;
			parameters.Add(parameter);
			return parameter;
		}
	}
}
