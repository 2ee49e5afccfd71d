// Stands in for System.Data.OleDb's OleDbConnection, OleDbConnectionStringBuilder, OleDbTransaction,
// OleDbException and OleDbSchemaGuid with the Access (Jet/ACE) provider: the database file named by
// "Data Source" is an SQLite file, opened through Mono.Data.Sqlite.
using System.Collections.Generic;
using System.Data.Common;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbConnectionStringBuilder : DbConnectionStringBuilder
    {
        public OleDbConnectionStringBuilder() { }
        public OleDbConnectionStringBuilder(string connectionString) { ConnectionString = connectionString; }

        public string Provider { get => Get("Provider"); set => this["Provider"] = value; }
        public string DataSource { get => Get("Data Source"); set => this["Data Source"] = value; }
        public string FileName { get => Get("File Name"); set => this["File Name"] = value; }

        string Get(string key) => TryGetValue(key, out var v) ? Convert.ToString(v) : "";
    }

    public sealed class OleDbConnection : DbConnection, ICloneable
    {
        string connectionString = "";
        internal SqliteConnection Inner;

        public OleDbConnection() { }
        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString
        {
            get => connectionString;
            set => connectionString = value ?? "";
        }
        public override string Database => "";
        public override string DataSource => new OleDbConnectionStringBuilder(connectionString).DataSource;
        public string Provider => new OleDbConnectionStringBuilder(connectionString).Provider;
        /// <summary>
        /// Reports the version of the SQLite connection, not of the Access engine as the real
        /// OleDbConnection does.
        /// </summary>
        public override string ServerVersion => Inner != null ? Inner.ServerVersion : throw new InvalidOperationException("Invalid operation. The connection is closed.");
        public override ConnectionState State => Inner != null && Inner.State == ConnectionState.Open ? ConnectionState.Open : ConnectionState.Closed;

        /// <summary>
        /// The Provider keyword is never read when opening here; the real OleDbConnection throws if
        /// it is missing or names no registered provider.
        /// </summary>
        public override void Open()
        {
            if (State == ConnectionState.Open)
                throw new InvalidOperationException("The connection was not closed. The connection's current state is open.");
            var path = JetSql.ResolvePath(DataSource);
            if (!File.Exists(path))
                throw new OleDbException("Could not find file '" + DataSource + "'.");
            var sb = new SqliteConnectionStringBuilder { DataSource = path, FailIfMissing = true };
            var c = new SqliteConnection(sb.ConnectionString);
            try
            {
                c.Open();
                using (var check = new SqliteCommand("SELECT count(*) FROM sqlite_master", c)) check.ExecuteScalar();
            }
            catch (SqliteException e)
            {
                c.Dispose();
                throw new OleDbException("Unrecognized database format '" + DataSource + "'.", e);
            }
            Inner = c;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open));
        }

        public override void Close()
        {
            if (Inner == null) return;
            Inner.Dispose();
            Inner = null;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed));
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        /// <summary>
        /// The isolationLevel argument is ignored and SQLite's default transaction is begun; the
        /// real connection passes the level to the provider.
        /// </summary>
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            CheckOpen();
            return new OleDbTransaction(this, Inner.BeginTransaction());
        }

        public override void ChangeDatabase(string databaseName) => throw new NotSupportedException();
        public new OleDbCommand CreateCommand() => new OleDbCommand("", this);
        protected override DbCommand CreateDbCommand() => CreateCommand();
        public object Clone() => new OleDbConnection(connectionString);

        internal void CheckOpen()
        {
            if (State != ConnectionState.Open)
                throw new InvalidOperationException("The connection's current state is closed.");
        }

        // Schema rowsets in the OLE DB form: restrictions are {catalog, schema, table, type or column}.
        public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions)
        {
            CheckOpen();
            string Restriction(int i) => restrictions != null && restrictions.Length > i && restrictions[i] != null && restrictions[i] != DBNull.Value ? restrictions[i].ToString() : null;
            bool Fits(string value, string restriction) => restriction == null || string.Equals(value, restriction, StringComparison.OrdinalIgnoreCase);
            var table = new DataTable(schema == OleDbSchemaGuid.Tables ? "Tables" : schema == OleDbSchemaGuid.Columns ? "Columns" : "Primary_Keys");
            table.Locale = Globalization.CultureInfo.InvariantCulture;
            try
            {
                if (schema == OleDbSchemaGuid.Tables)
                {
                    AddColumns(table, "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE", "TABLE_GUID:Guid", "DESCRIPTION",
                        "TABLE_PROPID:Int64", "DATE_CREATED:DateTime", "DATE_MODIFIED:DateTime");
                    // Only TABLE and VIEW rows are made, with just the first four columns filled,
                    // so DATE_CREATED and DATE_MODIFIED stay null; Access also lists its system
                    // tables (as ACCESS TABLE or SYSTEM TABLE) and fills both dates.
                    foreach (var t in TableNames(true))
                        if (Fits(t.Key, Restriction(2)) && Fits(t.Value, Restriction(3)))
                            table.Rows.Add(null, null, t.Key, t.Value);
                }
                else if (schema == OleDbSchemaGuid.Columns)
                {
                    AddColumns(table, "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME", "COLUMN_GUID:Guid", "COLUMN_PROPID:Int64",
                        "ORDINAL_POSITION:Int64", "COLUMN_HASDEFAULT:Boolean", "COLUMN_DEFAULT", "COLUMN_FLAGS:Int64", "IS_NULLABLE:Boolean",
                        "DATA_TYPE:Int32", "TYPE_GUID:Guid", "CHARACTER_MAXIMUM_LENGTH:Int64", "CHARACTER_OCTET_LENGTH:Int64",
                        "NUMERIC_PRECISION:Int32", "NUMERIC_SCALE:Int16", "DATETIME_PRECISION:Int64", "CHARACTER_SET_CATALOG",
                        "CHARACTER_SET_SCHEMA", "CHARACTER_SET_NAME", "COLLATION_CATALOG", "COLLATION_SCHEMA", "COLLATION_NAME",
                        "DOMAIN_CATALOG", "DOMAIN_SCHEMA", "DOMAIN_NAME", "DESCRIPTION");
                    foreach (var t in TableNames(false).Where(t => Fits(t.Key, Restriction(2))))
                        foreach (var c in TableColumns(t.Key).Where(c => Fits(c.Name, Restriction(3))))
                        {
                            var type = JetSql.TypeOf(c.Type);
                            object length = DBNull.Value;
                            if (type == OleDbType.WChar) length = JetSql.TextLength(c.Type);
                            var row = table.NewRow();
                            row["TABLE_NAME"] = t.Key;
                            row["COLUMN_NAME"] = c.Name;
                            row["ORDINAL_POSITION"] = c.Ordinal;
                            row["COLUMN_HASDEFAULT"] = c.Default != null;
                            row["COLUMN_DEFAULT"] = (object)JetSql.AccessDefault(c.Default, type) ?? DBNull.Value;
                            // COLUMN_FLAGS is always 0 here, where the real provider sets
                            // DBCOLUMNFLAGS bits such as nullability and fixed length.
                            row["COLUMN_FLAGS"] = 0L;
                            row["IS_NULLABLE"] = !c.NotNull;
                            row["DATA_TYPE"] = (int)type;
                            row["CHARACTER_MAXIMUM_LENGTH"] = length;
                            if (length != DBNull.Value) row["CHARACTER_OCTET_LENGTH"] = 2 * (long)length;
                            table.Rows.Add(row);
                        }
                }
                else if (schema == OleDbSchemaGuid.Primary_Keys)
                {
                    AddColumns(table, "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME", "COLUMN_GUID:Guid",
                        "COLUMN_PROPID:Int64", "ORDINAL:Int64", "PK_NAME");
                    foreach (var t in TableNames(false).Where(t => Fits(t.Key, Restriction(2))))
                        foreach (var c in TableColumns(t.Key).Where(c => c.PrimaryKey > 0).OrderBy(c => c.PrimaryKey))
                            table.Rows.Add(null, null, t.Key, c.Name, null, null, (long)c.PrimaryKey, JetSql.PrimaryKeyName);
                }
                else throw new ArgumentException("Schema " + schema + " is not supported.");
            }
            catch (SqliteException e) { throw new OleDbException(e.Message, e); }
            return table;
        }

        static void AddColumns(DataTable table, params string[] columns)
        {
            foreach (var c in columns)
            {
                var parts = c.Split(':');
                table.Columns.Add(parts[0], parts.Length > 1 ? Type.GetType("System." + parts[1]) : typeof(string));
            }
        }

        // Table name -> "TABLE" / "VIEW"; SQLite's own tables are left out (Access hides its system tables too).
        List<KeyValuePair<string, string>> TableNames(bool views)
        {
            var list = new List<KeyValuePair<string, string>>();
            using (var cmd = new SqliteCommand("SELECT name, type FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite\\_%' ESCAPE '\\' ORDER BY name", Inner))
            using (var r = cmd.ExecuteReader())
                while (r.Read())
                    if (views || r.GetString(1) == "table")
                        list.Add(new KeyValuePair<string, string>(r.GetString(0), r.GetString(1).ToUpperInvariant()));
            return list;
        }

        internal List<JetSql.ColumnInfo> TableColumns(string table) => JetSql.TableColumns(Inner, table);
    }

    public sealed class OleDbTransaction : DbTransaction
    {
        readonly OleDbConnection connection;
        internal readonly SqliteTransaction Inner;
        internal OleDbTransaction(OleDbConnection connection, SqliteTransaction inner) { this.connection = connection; Inner = inner; }
        public new OleDbConnection Connection => connection;
        protected override DbConnection DbConnection => connection;
        public override IsolationLevel IsolationLevel => Inner.IsolationLevel;
        public override void Commit() => Inner.Commit();
        public override void Rollback() => Inner.Rollback();
    }

    /// <summary>
    /// This stub has no Errors collection of OleDbError entries, unlike the real OleDbException.
    /// </summary>
    public sealed class OleDbException : DbException
    {
        // Jet reports nearly every engine error as E_FAIL.
        const int E_FAIL = unchecked((int)0x80004005);
        public OleDbException(string message) : base(message, E_FAIL) { }
        public OleDbException(string message, Exception inner) : base(message, inner) { HResult = E_FAIL; }
    }

    public sealed class OleDbSchemaGuid
    {
        public static readonly Guid Tables = new Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d");
        public static readonly Guid Columns = new Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d");
        public static readonly Guid Primary_Keys = new Guid("c8b5222c-5cf3-11ce-ade5-00aa0044773d");
    }
}
