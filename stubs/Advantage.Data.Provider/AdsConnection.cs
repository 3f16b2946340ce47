// Stand-in for the Advantage ADO.NET provider, which cannot be had here: the program's data
// dictionary (Data\sing.add) is kept as a SQLite database file of the same name, reached through
// Mono's Mono.Data.Sqlite. A missing database file is created from the SQL script beside it.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;

namespace Advantage.Data.Provider
{
    public class AdsConnection : DbConnection
    {
        private string connectionString = "";
        private SqliteConnection inner;

        static AdsConnection()
        {
            SqliteFunction.RegisterFunction(typeof(AdsDateFunction));
        }

        public AdsConnection()
        {
        }

        public AdsConnection(string connectionString)
        {
            this.connectionString = connectionString ?? "";
        }

        public override string ConnectionString
        {
            get { return connectionString; }
            set { connectionString = value ?? ""; }
        }

        public override string Database
        {
            get { return Path.GetFileNameWithoutExtension(DataSource); }
        }

        // The "Data Source" of the connection string: the dictionary file, with the backslashes
        // of the program's paths turned into this system's separator.
        public override string DataSource
        {
            get
            {
                foreach (string part in connectionString.Split(';'))
                {
                    int equals = part.IndexOf('=');
                    // Only Data Source is read from the connection string in this stub; the
                    // Advantage provider also uses other keys of it, such as the server type and
                    // the password, which are ignored here.
                    if (equals > 0 && string.Equals(part.Substring(0, equals).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase))
                    {
                        return part.Substring(equals + 1).Trim().Replace('\\', Path.DirectorySeparatorChar);
                    }
                }
                return "";
            }
        }

        public override string ServerVersion
        {
            // This stub gives the SQLite library's version, not the version of an Advantage
            // server.
            get { return SqliteConnection.SQLiteVersion; }
        }

        public override ConnectionState State
        {
            get { return inner == null ? ConnectionState.Closed : inner.State; }
        }

        internal SqliteConnection Inner
        {
            get
            {
                if (State != ConnectionState.Open)
                {
                    throw new InvalidOperationException("The connection is not open.");
                }
                return inner;
            }
        }

        // Opening an open connection leaves it open.
        public override void Open()
        {
            if (State == ConnectionState.Open)
            {
                return;
            }
            string path = DataSource;
            if (path.Length == 0)
            {
                throw new ArgumentException("The connection string names no Data Source.");
            }
            if (!File.Exists(path))
            {
                CreateDatabase(path);
            }
            var builder = new SqliteConnectionStringBuilder();
            builder.DataSource = path;
            inner = new SqliteConnection(builder.ConnectionString);
            inner.Open();
            OnStateChange(new StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open));
        }

        public override void Close()
        {
            if (inner == null)
            {
                return;
            }
            inner.Dispose();
            inner = null;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed));
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                Close();
            }
            base.Dispose(disposing);
        }

        public override void ChangeDatabase(string databaseName)
        {
            throw new NotSupportedException("A connection reaches one data dictionary.");
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            return Inner.BeginTransaction(isolationLevel);
        }

        public new AdsCommand CreateCommand()
        {
            return new AdsCommand { Connection = this };
        }

        protected override DbCommand CreateDbCommand()
        {
            return CreateCommand();
        }

        // The tables of the dictionary.
        public string[] GetTableNames()
        {
            var names = new List<string>();
            using (var command = new SqliteCommand("SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite_%' ORDER BY name", Inner))
            using (var reader = command.ExecuteReader())
            {
                while (reader.Read())
                {
                    names.Add(reader.GetString(0));
                }
            }
            return names.ToArray();
        }

        internal bool TableExists(string table)
        {
            using (var command = new SqliteCommand("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name = @name COLLATE NOCASE", Inner))
            {
                command.Parameters.Add(new SqliteParameter("@name", table));
                return Convert.ToInt64(command.ExecuteScalar()) > 0;
            }
        }

        // Builds the database from the script of the same name (or sing.sql) in its folder.
        private static void CreateDatabase(string path)
        {
            string folder = Path.GetDirectoryName(Path.GetFullPath(path));
            string script = Path.ChangeExtension(path, ".sql");
            if (!File.Exists(script))
            {
                script = Path.Combine(folder, "sing.sql");
            }
            if (!File.Exists(script))
            {
                throw new FileNotFoundException("The data dictionary " + path + " does not exist and no script to create it was found.", path);
            }
            string building = path + ".new";
            File.Delete(building);
            try
            {
                var builder = new SqliteConnectionStringBuilder();
                builder.DataSource = building;
                using (var connection = new SqliteConnection(builder.ConnectionString))
                {
                    connection.Open();
                    using (var transaction = connection.BeginTransaction())
                    using (var command = new SqliteCommand(File.ReadAllText(script), connection, transaction))
                    {
                        command.ExecuteNonQuery();
                        transaction.Commit();
                    }
                    // Readers do not block writers, as with the shared dictionary of the server.
                    using (var command = new SqliteCommand("PRAGMA journal_mode = WAL", connection))
                    {
                        command.ExecuteNonQuery();
                    }
                }
                File.Move(building, path);
            }
            finally
            {
                File.Delete(building);
            }
        }
    }
}
