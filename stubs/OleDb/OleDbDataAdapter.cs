// Stands in for System.Data.OleDb's OleDbDataAdapter and OleDbCommandBuilder with the Access (Jet/ACE)
// provider; the work is done by System.Data.Common's DbDataAdapter and DbCommandBuilder over OleDbCommand.
using System.Data.Common;

namespace System.Data.OleDb
{
    public sealed class OleDbDataAdapter : DbDataAdapter
    {
        internal event Action<RowUpdatingEventArgs> Updating;

        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }
        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection) { SelectCommand = new OleDbCommand(selectCommandText, selectConnection); }
        public OleDbDataAdapter(string selectCommandText, string selectConnectionString) : this(selectCommandText, new OleDbConnection(selectConnectionString)) { }

        public new OleDbCommand SelectCommand { get => (OleDbCommand)base.SelectCommand; set => base.SelectCommand = value; }
        public new OleDbCommand InsertCommand { get => (OleDbCommand)base.InsertCommand; set => base.InsertCommand = value; }
        public new OleDbCommand UpdateCommand { get => (OleDbCommand)base.UpdateCommand; set => base.UpdateCommand = value; }

        protected override RowUpdatingEventArgs CreateRowUpdatingEvent(DataRow dataRow, IDbCommand command, StatementType statementType, DataTableMapping tableMapping)
            => new RowUpdatingEventArgs(dataRow, command, statementType, tableMapping);
        protected override RowUpdatedEventArgs CreateRowUpdatedEvent(DataRow dataRow, IDbCommand command, StatementType statementType, DataTableMapping tableMapping)
            => new RowUpdatedEventArgs(dataRow, command, statementType, tableMapping);
        protected override void OnRowUpdating(RowUpdatingEventArgs value) => Updating?.Invoke(value);
    }

    public sealed class OleDbCommandBuilder : DbCommandBuilder
    {
        public OleDbCommandBuilder() { QuotePrefix = "["; QuoteSuffix = "]"; }
        public OleDbCommandBuilder(OleDbDataAdapter adapter) : this() { DataAdapter = adapter; }

        public new OleDbDataAdapter DataAdapter { get => (OleDbDataAdapter)base.DataAdapter; set => base.DataAdapter = value; }
        public new OleDbCommand GetInsertCommand() => (OleDbCommand)base.GetInsertCommand();
        public new OleDbCommand GetUpdateCommand() => (OleDbCommand)base.GetUpdateCommand();

        protected override void ApplyParameterInfo(DbParameter parameter, DataRow row, StatementType statementType, bool whereClause)
            => ((OleDbParameter)parameter).OleDbType = (OleDbType)Convert.ToInt32(row[SchemaTableColumn.ProviderType]);
        protected override string GetParameterName(int parameterOrdinal) => "p" + parameterOrdinal.ToString(Globalization.CultureInfo.InvariantCulture);
        protected override string GetParameterName(string parameterName) => "@" + parameterName;
        protected override string GetParameterPlaceholder(int parameterOrdinal) => "?";

        protected override void SetRowUpdatingHandler(DbDataAdapter adapter)
        {
            if (adapter == base.DataAdapter) ((OleDbDataAdapter)adapter).Updating -= Handler;
            else ((OleDbDataAdapter)adapter).Updating += Handler;
        }
        void Handler(RowUpdatingEventArgs e) => RowUpdatingHandler(e);
    }
}
