// Stand-in for System.Data.OleDb's data adapter and command builder with the Jet provider: Fill and
// Update come from ADO.NET's DbDataAdapter over the stand-in's commands; the command builder writes
// INSERT/UPDATE/DELETE with ? parameters from the key and base-table information SQLite gives.
using System;
using System.Data.Common;

namespace System.Data.OleDb
{
    public sealed class OleDbDataAdapter : DbDataAdapter, IDbDataAdapter
    {
        private OleDbCommand selectCommand, insertCommand, updateCommand, deleteCommand;

        public OleDbDataAdapter() { }
        public OleDbDataAdapter(OleDbCommand selectCommand) { this.selectCommand = selectCommand; }
        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection)
        {
            selectCommand = new OleDbCommand(selectCommandText, selectConnection);
        }

        public new OleDbCommand SelectCommand { get { return selectCommand; } set { selectCommand = value; } }
        public new OleDbCommand InsertCommand { get { return insertCommand; } set { insertCommand = value; } }
        public new OleDbCommand UpdateCommand { get { return updateCommand; } set { updateCommand = value; } }
        public new OleDbCommand DeleteCommand { get { return deleteCommand; } set { deleteCommand = value; } }
        IDbCommand IDbDataAdapter.SelectCommand { get { return selectCommand; } set { selectCommand = (OleDbCommand)value; } }
        IDbCommand IDbDataAdapter.InsertCommand { get { return insertCommand; } set { insertCommand = (OleDbCommand)value; } }
        IDbCommand IDbDataAdapter.UpdateCommand { get { return updateCommand; } set { updateCommand = (OleDbCommand)value; } }
        IDbCommand IDbDataAdapter.DeleteCommand { get { return deleteCommand; } set { deleteCommand = (OleDbCommand)value; } }

        /// <summary>Raised before each row's command runs; the command builder supplies its commands here.</summary>
        public event EventHandler<RowUpdatingEventArgs> RowUpdating;

        /// <summary>
        /// RowUpdating here uses a generic handler with RowUpdatingEventArgs rather than
        /// OleDbRowUpdatingEventArgs, and no RowUpdated event is declared, unlike
        /// System.Data.OleDb's adapter.
        /// </summary>
        protected override void OnRowUpdating(RowUpdatingEventArgs value) { RowUpdating?.Invoke(this, value); }
    }

    public sealed class OleDbCommandBuilder : DbCommandBuilder
    {
        public OleDbCommandBuilder() { QuotePrefix = "["; QuoteSuffix = "]"; }
        public OleDbCommandBuilder(OleDbDataAdapter adapter) : this() { DataAdapter = adapter; }

        public new OleDbDataAdapter DataAdapter { get { return (OleDbDataAdapter)base.DataAdapter; } set { base.DataAdapter = value; } }

        protected override void ApplyParameterInfo(DbParameter parameter, DataRow row, StatementType statementType, bool whereClause)
        {
            ((OleDbParameter)parameter).OleDbType = (OleDbType)(int)row[SchemaTableColumn.ProviderType];
        }

        protected override string GetParameterName(int parameterOrdinal) => "p" + parameterOrdinal;
        protected override string GetParameterName(string parameterName) => "@" + parameterName;
        protected override string GetParameterPlaceholder(int parameterOrdinal) => "?";

        protected override void SetRowUpdatingHandler(DbDataAdapter adapter)
        {
            if (adapter == base.DataAdapter) ((OleDbDataAdapter)adapter).RowUpdating -= Handler;
            else ((OleDbDataAdapter)adapter).RowUpdating += Handler;
        }

        private void Handler(object sender, RowUpdatingEventArgs e) { RowUpdatingHandler(e); }
    }
}
