// Stands in for System.Data.OleDb's OleDbCommand, OleDbParameter, OleDbParameterCollection and OleDbType
// with the Access (Jet/ACE) provider: Jet SQL is translated (JetSql) and run by SQLite; parameters bind by
// position, whatever their names, as with OLE DB.
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbCommand : DbCommand, ICloneable
    {
        OleDbConnection connection;
        readonly OleDbParameterCollection parameters = new OleDbParameterCollection();

        public OleDbCommand() { }
        public OleDbCommand(string cmdText) { CommandText = cmdText; }
        public OleDbCommand(string cmdText, OleDbConnection connection) { CommandText = cmdText; this.connection = connection; }
        public OleDbCommand(string cmdText, OleDbConnection connection, OleDbTransaction transaction) : this(cmdText, connection) { Transaction = transaction; }

        public override string CommandText { get; set; } = "";
        public override int CommandTimeout { get; set; } = 30;
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; } = true;
        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.Both;
        public new OleDbConnection Connection { get => connection; set => connection = value; }
        protected override DbConnection DbConnection { get => connection; set => connection = (OleDbConnection)value; }
        public new OleDbTransaction Transaction { get; set; }
        protected override DbTransaction DbTransaction { get => Transaction; set => Transaction = (OleDbTransaction)value; }
        public new OleDbParameterCollection Parameters => parameters;
        protected override DbParameterCollection DbParameterCollection => parameters;

        /// <summary>
        /// Cancel and Prepare do nothing in this stub, whereas the real OleDbCommand asks the
        /// provider to cancel or prepare the command.
        /// </summary>
        public override void Cancel() { }
        public override void Prepare() { }
        public new OleDbParameter CreateParameter() => new OleDbParameter();
        protected override DbParameter CreateDbParameter() => CreateParameter();
        public object Clone()
        {
            var c = new OleDbCommand(CommandText, connection, Transaction) { CommandType = CommandType, CommandTimeout = CommandTimeout, UpdatedRowSource = UpdatedRowSource };
            foreach (OleDbParameter p in parameters) c.Parameters.Add((OleDbParameter)p.Clone());
            return c;
        }

        public override int ExecuteNonQuery()
        {
            try
            {
                var special = JetSql.ExecuteSpecial(Open("ExecuteNonQuery").Inner, SourceText());
                if (special.HasValue) return special.Value;
                using (var cmd = Build()) return cmd.ExecuteNonQuery();
            }
            catch (SqliteException e) { throw new OleDbException(e.Message, e); }
        }

        public override object ExecuteScalar()
        {
            using (var r = ExecuteReader())
                return r.Read() && r.FieldCount > 0 ? r.GetValue(0) : null;
        }

        public new OleDbDataReader ExecuteReader() => ExecuteReader(CommandBehavior.Default);
        public new OleDbDataReader ExecuteReader(CommandBehavior behavior)
        {
            Open("ExecuteReader");
            try
            {
                using (var cmd = Build())
                    return new OleDbDataReader(cmd.ExecuteReader(behavior & ~CommandBehavior.CloseConnection), behavior,
                        (behavior & CommandBehavior.CloseConnection) != 0 ? connection : null);
            }
            catch (SqliteException e) { throw new OleDbException(e.Message, e); }
        }
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) => ExecuteReader(behavior);

        OleDbConnection Open(string method)
        {
            if (connection == null) throw new InvalidOperationException(method + ": Connection property has not been initialized.");
            if (connection.State != ConnectionState.Open)
                throw new InvalidOperationException(method + " requires an open and available Connection. The connection's current state is closed.");
            return connection;
        }

        string SourceText() => CommandType == CommandType.TableDirect ? "SELECT * FROM [" + CommandText + "]" : CommandText;

        SqliteCommand Build()
        {
            var sql = JetSql.Translate(SourceText(), out int markers);
            if (markers > parameters.Count)
                throw new OleDbException("No value given for one or more required parameters.");
            var cmd = new SqliteCommand(sql, connection.Inner);
            // No check is made that a connection with a pending transaction gets that transaction
            // here; the real OleDbCommand throws InvalidOperationException when Transaction is
            // left unset in that case.
            if (Transaction != null) cmd.Transaction = Transaction.Inner;
            foreach (var p in parameters.Cast<OleDbParameter>().Take(markers))
                cmd.Parameters.Add(new SqliteParameter { Value = JetSql.ToSqlite(p.Value, p.ExplicitType) });
            return cmd;
        }
    }

    public enum OleDbType
    {
        SmallInt = 2, Integer = 3, Single = 4, Double = 5, Currency = 6, Date = 7, BSTR = 8,
        Boolean = 11, Variant = 12, Decimal = 14, TinyInt = 16, UnsignedTinyInt = 17,
        BigInt = 20, Guid = 72,
        Binary = 128, Char = 129, WChar = 130, Numeric = 131, DBDate = 133, DBTimeStamp = 135,
        VarNumeric = 139, VarChar = 200, LongVarChar = 201, VarWChar = 202, LongVarWChar = 203,
        VarBinary = 204, LongVarBinary = 205,
    }

    public sealed class OleDbParameter : DbParameter, ICloneable
    {
        OleDbType? oleDbType;

        public OleDbParameter() { }
        public OleDbParameter(string name, object value) { ParameterName = name; Value = value; }
        public OleDbParameter(string name, OleDbType dataType) { ParameterName = name; OleDbType = dataType; }

        public OleDbType OleDbType
        {
            get => oleDbType ?? (Value == null || Value == DBNull.Value ? OleDbType.VarWChar : JetSql.TypeOf(Value.GetType()));
            set => oleDbType = value;
        }
        public override DbType DbType
        {
            get => JetSql.DbTypeOf(OleDbType);
            set => oleDbType = JetSql.TypeOf(value);
        }
        internal OleDbType? ExplicitType => oleDbType;
        public override void ResetDbType() => oleDbType = null;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; } = "";
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }
        public new byte Precision { get; set; }
        public new byte Scale { get; set; }
        public object Clone() => MemberwiseClone();
        public override string ToString() => ParameterName;
    }

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        readonly List<OleDbParameter> items = new List<OleDbParameter>();
        internal OleDbParameterCollection() { }

        public new OleDbParameter this[int index] { get => items[index]; set => items[index] = value; }
        /// <summary>
        /// A name that is not in the collection makes the list throw ArgumentOutOfRangeException
        /// here; the real collection throws IndexOutOfRangeException.
        /// </summary>
        public new OleDbParameter this[string parameterName] { get => items[IndexOf(parameterName)]; set => items[IndexOf(parameterName)] = value; }

        /// <summary>
        /// These Add overloads and Add(object) below accept null and parameters already held by
        /// another collection; the real OleDbParameterCollection throws ArgumentNullException or
        /// ArgumentException for them.
        /// </summary>
        public OleDbParameter Add(OleDbParameter value) { items.Add(value); return value; }
        public OleDbParameter Add(string parameterName, OleDbType oleDbType) => Add(new OleDbParameter(parameterName, oleDbType));
        public OleDbParameter AddWithValue(string parameterName, object value) => Add(new OleDbParameter(parameterName, value));

        public override int Add(object value) { items.Add((OleDbParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (var v in values) Add(v); }
        public override void Clear() => items.Clear();
        public override bool Contains(object value) => items.Contains(value as OleDbParameter);
        public override bool Contains(string value) => IndexOf(value) >= 0;
        public override void CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
        public override int Count => items.Count;
        public override IEnumerator GetEnumerator() => items.GetEnumerator();
        protected override DbParameter GetParameter(int index) => items[index];
        protected override DbParameter GetParameter(string parameterName) => this[parameterName];
        public override int IndexOf(object value) => items.IndexOf(value as OleDbParameter);
        public override int IndexOf(string parameterName) => items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase));
        public override void Insert(int index, object value) => items.Insert(index, (OleDbParameter)value);
        public override bool IsFixedSize => false;
        public override bool IsReadOnly => false;
        public override bool IsSynchronized => false;
        public override void Remove(object value) => items.Remove(value as OleDbParameter);
        public override void RemoveAt(int index) => items.RemoveAt(index);
        public override void RemoveAt(string parameterName) => items.RemoveAt(IndexOf(parameterName));
        protected override void SetParameter(int index, DbParameter value) => items[index] = (OleDbParameter)value;
        protected override void SetParameter(string parameterName, DbParameter value) => items[IndexOf(parameterName)] = (OleDbParameter)value;
        public override object SyncRoot => ((ICollection)items).SyncRoot;
    }
}
