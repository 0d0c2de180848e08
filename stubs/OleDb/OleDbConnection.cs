// Stand-in for System.Data.OleDb's connection, transaction, exception and OleDbType with the Jet
// provider: a company file ("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=<file>") is a SQLite
// database opened through Mono.Data.Sqlite. With the SQL Server provider ("Provider=SQLOLEDB;
// Data Source=<server>;Initial Catalog=<database>;…") a database is a SQLite file in the server's
// own folder of the user's data folder (TSql.cs); without a catalog, or with master, the
// connection reaches the server alone.
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    /// <summary>
    /// Holds only some of OleDbType's members, with the same numeric values as System.Data.OleDb.
    /// </summary>
    public enum OleDbType
    {
        SmallInt = 2, Integer = 3, Double = 5, Currency = 6, Date = 7, Boolean = 11, Variant = 12, BigInt = 20,
        Guid = 72, VarWChar = 202, LongVarWChar = 203
    }

    public sealed class OleDbException : DbException
    {
        /// <summary>Jet reports its errors, a duplicate key among them, as E_FAIL (0x80004005).</summary>
        internal OleDbException(string message, Exception inner) : base(message, inner) { HResult = -2147467259; }

        internal static OleDbException From(SqliteException e) =>
            new OleDbException(e.ErrorCode == SQLiteErrorCode.Constraint
                ? "The change was refused: it would create a duplicate value in an index or primary key. (" + e.Message.Replace("\r\n", " ") + ")"
                : e.Message.Replace("\r\n", " "), e);
    }

    public sealed class OleDbConnection : DbConnection
    {
        private const string JetProvider = "Microsoft.Jet.OLEDB.4.0", ServerProvider = "SQLOLEDB";
        private string connectionString = "", dataSource = "", provider = "", catalog = "";
        private Dictionary<string, Dictionary<string, string>> columns;

        static OleDbConnection() { JetSql.Init(); }

        public OleDbConnection() { }
        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        internal SqliteConnection Sqlite { get; private set; }

        public override string ConnectionString
        {
            get { return connectionString; }
            // Setting this while the connection is open is not refused here, unlike
            // System.Data.OleDb, which throws InvalidOperationException, and the open SQLite
            // connection stays as it was.
            set
            {
                var b = new DbConnectionStringBuilder { ConnectionString = value ?? "" };
                object v;
                dataSource = b.TryGetValue("Data Source", out v) ? Convert.ToString(v) : "";
                provider = b.TryGetValue("Provider", out v) ? Convert.ToString(v) : "";
                catalog = b.TryGetValue("Initial Catalog", out v) ? Convert.ToString(v).Trim() : "";
                connectionString = value ?? "";
            }
        }

        /// <summary>True for a SQL Server connection: its SQL is T-SQL (TSql.cs).</summary>
        internal bool IsServer => provider.Trim().Equals(ServerProvider, StringComparison.OrdinalIgnoreCase);

        /// <summary>The provider: the program takes its "SQL" branches on SQLOLEDB, else its Jet ("JET") ones.</summary>
        public string Provider => IsServer ? ServerProvider : JetProvider;
        public override string Database => catalog;
        public override string DataSource => dataSource;
        /// <summary>
        /// ServerVersion is a fixed string for both providers here, where System.Data.OleDb reports
        /// the version the provider gives.
        /// </summary>
        public override string ServerVersion => "04.00.0000";
        public override ConnectionState State => Sqlite == null ? ConnectionState.Closed : ConnectionState.Open;

        public override void Open()
        {
            if (Sqlite != null) throw new InvalidOperationException("The connection is already open.");
            string file;
            if (IsServer)
                file = TSql.DatabaseFile(dataSource, catalog);
            else
            {
                if (provider != "" && provider.IndexOf("Jet", StringComparison.OrdinalIgnoreCase) < 0)
                    throw new OleDbException("The '" + provider + "' provider is not available on this machine.", null);
                file = Path.DirectorySeparatorChar == '/' ? dataSource.Replace('\\', '/') : dataSource;
                if (file == "" || !File.Exists(file)) throw new OleDbException("Could not find file '" + dataSource + "'.", null);
            }
            var sqlite = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = file }.ConnectionString);
            try
            {
                sqlite.Open();
                using (var check = sqlite.CreateCommand())
                {
                    check.CommandText = "SELECT count(*) FROM sqlite_master";
                    check.ExecuteScalar();
                }
            }
            catch (SqliteException e)
            {
                sqlite.Dispose();
                throw new OleDbException("Unrecognized database format '" + dataSource + "'.", e);
            }
            Sqlite = sqlite;
            columns = null;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open));
        }

        public override void Close()
        {
            if (Sqlite == null) return;
            Sqlite.Dispose();
            Sqlite = null;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed));
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        public new OleDbTransaction BeginTransaction() => BeginTransaction(IsolationLevel.ReadCommitted);
        public new OleDbTransaction BeginTransaction(IsolationLevel isolationLevel) => (OleDbTransaction)BeginDbTransaction(isolationLevel);

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            if (Sqlite == null) throw new InvalidOperationException("BeginTransaction requires an open and available Connection.");
            try
            {
                // Levels other than Serializable reach SQLite as ReadCommitted, while the
                // transaction still reports the level asked for; System.Data.OleDb hands the level
                // to the provider.
                var level = isolationLevel == IsolationLevel.Serializable ? IsolationLevel.Serializable : IsolationLevel.ReadCommitted;
                return new OleDbTransaction(this, Sqlite.BeginTransaction(level), isolationLevel);
            }
            catch (SqliteException e) { throw OleDbException.From(e); }
        }

        protected override DbCommand CreateDbCommand() => new OleDbCommand("", this);
        /// <summary>
        /// ChangeDatabase always throws here, unlike System.Data.OleDb, which switches the open
        /// connection to the named database.
        /// </summary>
        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }

        /// <summary>Declared type of a column (table, column), or of the first table that has such a column.</summary>
        internal string DeclaredType(string table, string column)
        {
            if (columns == null)
            {
                columns = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);
                var names = new List<string>();
                using (var cmd = Sqlite.CreateCommand())
                {
                    cmd.CommandText = "SELECT name FROM sqlite_master WHERE type='table'";
                    using (var r = cmd.ExecuteReader()) while (r.Read()) names.Add(r.GetString(0));
                    foreach (var name in names)
                    {
                        var cols = columns[name] = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                        cmd.CommandText = "PRAGMA table_info('" + name.Replace("'", "''") + "')";
                        using (var r = cmd.ExecuteReader()) while (r.Read()) cols[r.GetString(1)] = r.GetString(2);
                    }
                }
            }
            Dictionary<string, string> t;
            string type;
            if (table != null && columns.TryGetValue(table, out t)) return t.TryGetValue(column, out type) ? type : null;
            foreach (var c in columns.Values) if (c.TryGetValue(column, out type)) return type;
            return null;
        }

        /// <summary>
        /// Only OleDbSchemaGuid.Columns: the columns of the table the third restriction names (every
        /// table's when it is null) with TABLE_NAME, COLUMN_NAME, COLUMN_HASDEFAULT and COLUMN_DEFAULT,
        /// the default as the schema writes it (e.g. 0 or 'Active').
        /// </summary>
        public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions)
        {
            if (schema != OleDbSchemaGuid.Columns) throw new NotSupportedException("Only the Columns schema is available.");
            if (Sqlite == null) throw new InvalidOperationException("GetOleDbSchemaTable requires an open and available Connection.");
            // The result has only four of the columns System.Data.OleDb returns for the Columns
            // schema, which also include ordinal position, data type and nullability.
            var result = new DataTable("Columns");
            result.Columns.Add("TABLE_NAME");
            result.Columns.Add("COLUMN_NAME");
            result.Columns.Add("COLUMN_HASDEFAULT", typeof(bool));
            result.Columns.Add("COLUMN_DEFAULT");
            // Only the third restriction, the table name, is used and is matched ignoring case;
            // catalog, schema and column-name restrictions are ignored, whereas OLE DB filters on
            // each.
            string only = restrictions != null && restrictions.Length > 2 ? restrictions[2] as string : null;
            var tables = new List<string>();
            using (var cmd = Sqlite.CreateCommand())
            {
                cmd.CommandText = "SELECT name FROM sqlite_master WHERE type='table'";
                using (var r = cmd.ExecuteReader())
                    while (r.Read()) if (only == null || string.Equals(only, r.GetString(0), StringComparison.OrdinalIgnoreCase)) tables.Add(r.GetString(0));
                foreach (string table in tables)
                {
                    cmd.CommandText = "PRAGMA table_info('" + table.Replace("'", "''") + "')";
                    using (var r = cmd.ExecuteReader())
                        while (r.Read()) result.Rows.Add(table, r.GetString(1), !r.IsDBNull(4), r.IsDBNull(4) ? null : r.GetString(4));
                }
            }
            return result;
        }

        /// <summary>Forgets the column types after the schema changed.</summary>
        internal void SchemaChanged() { columns = null; }
    }

    public static class OleDbSchemaGuid
    {
        public static readonly Guid Columns = new Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d");
    }

    public sealed class OleDbTransaction : DbTransaction
    {
        private OleDbConnection connection;
        private readonly IsolationLevel level;

        internal OleDbTransaction(OleDbConnection connection, SqliteTransaction sqlite, IsolationLevel level)
        {
            this.connection = connection;
            Sqlite = sqlite;
            this.level = level;
        }

        internal SqliteTransaction Sqlite { get; private set; }

        /// <summary>The connection, or Nothing once the transaction is committed or rolled back.</summary>
        public new OleDbConnection Connection => connection;
        protected override DbConnection DbConnection => connection;
        public override IsolationLevel IsolationLevel => level;

        public override void Commit() { End(true); }
        public override void Rollback() { End(false); }

        private void End(bool commit)
        {
            if (connection == null) throw new InvalidOperationException("This OleDbTransaction has completed; it is no longer usable.");
            try
            {
                if (commit) Sqlite.Commit(); else Sqlite.Rollback();
            }
            catch (SqliteException e) { throw OleDbException.From(e); }
            finally { connection = null; Sqlite = null; }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && connection != null && connection.State == ConnectionState.Open) Rollback();
            base.Dispose(disposing);
        }
    }
}
