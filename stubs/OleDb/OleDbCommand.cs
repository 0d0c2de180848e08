// Stand-in for System.Data.OleDb's command and parameters with the Jet provider: the Jet SQL is
// translated (JetSql) and run by SQLite, with the positional ? parameters bound in order; with the
// SQL Server provider the same for T-SQL, and the server answers CREATE DATABASE (TSql).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbCommand : DbCommand
    {
        private OleDbConnection connection;
        private OleDbTransaction transaction;
        private readonly OleDbParameterCollection parameters = new OleDbParameterCollection();

        public OleDbCommand() { }
        public OleDbCommand(string cmdText) { CommandText = cmdText; }
        public OleDbCommand(string cmdText, OleDbConnection connection) { CommandText = cmdText; this.connection = connection; }

        public override string CommandText { get; set; } = "";
        public override int CommandTimeout { get; set; } = 30;
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; } = true;
        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.Both;

        public new OleDbConnection Connection { get { return connection; } set { connection = value; } }
        protected override DbConnection DbConnection { get { return connection; } set { connection = (OleDbConnection)value; } }
        public new OleDbTransaction Transaction { get { return transaction; } set { transaction = value; } }
        protected override DbTransaction DbTransaction { get { return transaction; } set { transaction = (OleDbTransaction)value; } }
        public new OleDbParameterCollection Parameters => parameters;
        protected override DbParameterCollection DbParameterCollection => parameters;

        protected override DbParameter CreateDbParameter() => new OleDbParameter();
        /// <summary>
        /// Cancel does nothing in this stub, unlike System.Data.OleDb, which asks the provider to
        /// stop the running command.
        /// </summary>
        public override void Cancel() { }
        /// <summary>
        /// Prepare does nothing here, unlike System.Data.OleDb, which prepares the statement on the
        /// provider.
        /// </summary>
        public override void Prepare() { }

        public new OleDbDataReader ExecuteReader() => ExecuteReader(CommandBehavior.Default);
        public new OleDbDataReader ExecuteReader(CommandBehavior behavior) => (OleDbDataReader)ExecuteDbDataReader(behavior);

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            string sql;
            using (var cmd = Sqlite(out sql))
            {
                // An empty CommandText gives a reader here and 0 from ExecuteNonQuery, where
                // System.Data.OleDb throws InvalidOperationException for an uninitialized
                // CommandText.
                if (cmd == null) return new OleDbDataReader(connection, null, sql, behavior);
                try
                {
                    using (var r = cmd.ExecuteReader(behavior & (CommandBehavior.SchemaOnly | CommandBehavior.KeyInfo)))
                        return new OleDbDataReader(connection, r, sql, behavior);
                }
                catch (SqliteException e) { throw OleDbException.From(e); }
            }
        }

        public override int ExecuteNonQuery()
        {
            string sql;
            using (var cmd = Sqlite(out sql))
            {
                if (cmd == null) return 0;
                try
                {
                    return cmd.ExecuteNonQuery();
                }
                catch (SqliteException e) { throw OleDbException.From(e); }
            }
        }

        public override object ExecuteScalar()
        {
            using (var r = ExecuteReader())
                return r.Read() && r.FieldCount > 0 ? r.GetValue(0) : null;
        }

        /// <summary>The SQLite command for this Jet statement, or Nothing when it holds no statement.</summary>
        private SqliteCommand Sqlite(out string sql)
        {
            if (connection == null || connection.State != ConnectionState.Open)
                throw new InvalidOperationException("The command requires an open and available Connection. The connection's current state is closed.");
            // Only CommandType.Text runs here; System.Data.OleDb also runs StoredProcedure and
            // TableDirect commands.
            if (CommandType != CommandType.Text) throw new NotSupportedException("Only text commands are supported.");
            sql = connection.IsServer && TSql.ServerStatement(connection, CommandText) ? "" : JetSql.Translate(CommandText, connection.DeclaredType, connection.IsServer);
            if (sql.Replace(";", "").Trim() == "") return null;
            string verb = sql.TrimStart().Split(' ', '\t', '\r', '\n')[0].ToUpperInvariant();
            if (verb == "CREATE" || verb == "DROP" || verb == "ALTER") connection.SchemaChanged();
            var cmd = connection.Sqlite.CreateCommand();
            cmd.CommandText = sql;
            cmd.CommandTimeout = CommandTimeout;
            // Nothing checks that a connection with a pending transaction has it set on the
            // command, where System.Data.OleDb throws InvalidOperationException.
            if (transaction?.Sqlite != null) cmd.Transaction = transaction.Sqlite;
            foreach (OleDbParameter p in parameters)
                cmd.Parameters.Add(new SqliteParameter { Value = JetSql.ToSqlite(p.Value, p.OleDbType) });
            return cmd;
        }
    }

    public sealed class OleDbParameter : DbParameter
    {
        private OleDbType? oleDbType;
        private object value;

        public OleDbParameter() { }
        public OleDbParameter(string name, object value) { ParameterName = name; Value = value; }
        public OleDbParameter(string name, OleDbType dataType, int size, string srcColumn)
        {
            ParameterName = name; OleDbType = dataType; Size = size; SourceColumn = srcColumn;
        }
        public OleDbParameter(string parameterName, OleDbType dbType, int size, ParameterDirection direction, bool isNullable,
            byte precision, byte scale, string srcColumn, DataRowVersion srcVersion, object value)
            : this(parameterName, dbType, size, srcColumn)
        {
            Direction = direction; IsNullable = isNullable; Precision = precision; Scale = scale; SourceVersion = srcVersion; Value = value;
        }

        /// <summary>The OLE DB type: as set, else taken from the value as OLE DB does.</summary>
        public OleDbType OleDbType
        {
            get
            {
                if (oleDbType.HasValue) return oleDbType.Value;
                switch (value)
                {
                    case string _: return OleDbType.VarWChar;
                    case int _: return OleDbType.Integer;
                    case short _: return OleDbType.SmallInt;
                    case long _: return OleDbType.BigInt;
                    case double _: return OleDbType.Double;
                    case decimal _: return OleDbType.Currency;
                    case DateTime _: return OleDbType.Date;
                    case Guid _: return OleDbType.Guid;
                    case bool _: return OleDbType.Boolean;
                    default: return OleDbType.Variant;
                }
            }
            set { oleDbType = value; }
        }

        /// <summary>
        /// DbType and OleDbType are kept apart here, so setting one leaves the other unchanged,
        /// whereas in System.Data.OleDb each setter updates the other.
        /// </summary>
        public override DbType DbType { get; set; } = DbType.Object;
        public override void ResetDbType() { oleDbType = null; DbType = DbType.Object; }
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; } = "";
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get { return value; } set { this.value = value; } }
    }

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        private readonly List<OleDbParameter> items = new List<OleDbParameter>();

        public OleDbParameter Add(OleDbParameter value) { items.Add(value); return value; }
        public OleDbParameter AddWithValue(string parameterName, object value) => Add(new OleDbParameter(parameterName, value));

        public override int Add(object value) { items.Add((OleDbParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (OleDbParameter p in values) items.Add(p); }
        public override void Clear() { items.Clear(); }
        public override bool Contains(object value) => items.Contains(value as OleDbParameter);
        public override bool Contains(string value) => IndexOf(value) >= 0;
        public override void CopyTo(Array array, int index) { ((ICollection)items).CopyTo(array, index); }
        public override int Count => items.Count;
        public override IEnumerator GetEnumerator() => items.GetEnumerator();
        public override int IndexOf(object value) => items.IndexOf(value as OleDbParameter);
        public override int IndexOf(string parameterName) => items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase));
        public override void Insert(int index, object value) { items.Insert(index, (OleDbParameter)value); }
        /// <summary>
        /// Removing a parameter that is not held does nothing here; System.Data.OleDb throws
        /// ArgumentException.
        /// </summary>
        public override void Remove(object value) { items.Remove(value as OleDbParameter); }
        public override void RemoveAt(int index) { items.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { items.RemoveAt(IndexOf(parameterName)); }
        public override object SyncRoot => ((ICollection)items).SyncRoot;
        protected override DbParameter GetParameter(int index) => items[index];
        /// <summary>
        /// An unknown name makes IndexOf give -1, so the list throws ArgumentOutOfRangeException
        /// here, where System.Data.OleDb throws IndexOutOfRangeException.
        /// </summary>
        protected override DbParameter GetParameter(string parameterName) => items[IndexOf(parameterName)];
        protected override void SetParameter(int index, DbParameter value) { items[index] = (OleDbParameter)value; }
        protected override void SetParameter(string parameterName, DbParameter value) { items[IndexOf(parameterName)] = (OleDbParameter)value; }
    }
}
