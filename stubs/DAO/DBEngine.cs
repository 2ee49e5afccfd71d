// Stand-in for Microsoft DAO (the Access database engine's object library): DBEngine.CompactDatabase and
// OpenDatabase, Database (TableDefs, OpenRecordset, Close), TableDef (Name, Attributes, Fields, OpenRecordset),
// table-type Recordset (RecordCount, Move*, EOF, Edit, Update, Fields) and Field (Name, Type, Value).
// Our database files are SQLite files (see stubs/OleDb): a Recordset reads its table's rows with their rowid
// and Update writes the edited fields of the current row back by rowid.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;

namespace DAO
{
    public class DBEngine
    {
        /// <summary>Writes a compacted copy of srcName to dstName; dstName must not exist.</summary>
        public void CompactDatabase(string srcName, string dstName)
        {
            if (File.Exists(dstName)) throw new IOException("Database already exists: " + dstName);
            File.Copy(srcName, dstName);
            using (var conn = new SqliteConnection("Data Source=" + dstName))
            {
                conn.Open();
                using (var cmd = conn.CreateCommand()) { cmd.CommandText = "VACUUM"; cmd.ExecuteNonQuery(); }
            }
        }

        public Database OpenDatabase(string name)
        {
            if (!File.Exists(name)) throw new FileNotFoundException("Could not find file '" + name + "'.", name);
            return new Database(name);
        }
    }

    public enum TableDefAttributeEnum
    {
        dbHiddenObject = 1,
        dbSystemObject = unchecked((int)0x80000002),
    }

    public class Database
    {
        internal SqliteConnection Conn;

        internal Database(string name)
        {
            Conn = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = name, FailIfMissing = true }.ConnectionString);
            Conn.Open();
        }

        /// <summary>The tables, in name order; SQLite's own tables (sqlite_*) carry dbSystemObject as Access's MSys tables do.</summary>
        public TableDefs TableDefs
        {
            get
            {
                var list = new List<TableDef>();
                using (var cmd = new SqliteCommand("SELECT name FROM sqlite_master WHERE type = 'table' ORDER BY name", Conn))
                using (var r = cmd.ExecuteReader())
                    while (r.Read()) list.Add(new TableDef(this, r.GetString(0)));
                return new TableDefs(list);
            }
        }

        public Recordset OpenRecordset(string name) => TableDefs[name].OpenRecordset();

        public void Close() => Conn.Dispose();
    }

    public class TableDefs
    {
        readonly List<TableDef> items;
        internal TableDefs(List<TableDef> items) { this.items = items; }
        public int Count => items.Count;
        public TableDef this[object index] => index is string s
            ? items.FirstOrDefault(t => string.Equals(t.Name, s, StringComparison.OrdinalIgnoreCase)) ?? throw new IndexOutOfRangeException("Item not found in this collection.")
            : items[Convert.ToInt32(index)];
    }

    public class TableDef
    {
        readonly Database db;
        internal TableDef(Database db, string name) { this.db = db; Name = name; }
        public string Name { get; }
        /// <summary>
        /// Only tables named sqlite_* get dbSystemObject; every other table gives 0, whereas DAO
        /// also sets flags such as dbAttachedTable or dbHiddenObject on its tables.
        /// </summary>
        public int Attributes => Name.StartsWith("sqlite_", StringComparison.OrdinalIgnoreCase) ? (int)TableDefAttributeEnum.dbSystemObject : 0;

        /// <summary>The table's fields (no rows).</summary>
        public Fields Fields
        {
            get
            {
                var fields = new List<Field>();
                using (var cmd = new SqliteCommand("SELECT name, type FROM pragma_table_info(?)", db.Conn))
                {
                    cmd.Parameters.Add(new SqliteParameter { Value = Name });
                    using (var r = cmd.ExecuteReader())
                        while (r.Read()) fields.Add(new Field(null, r.GetString(0), Field.DaoType(r.IsDBNull(1) ? "" : r.GetString(1)), -1));
                }
                return new Fields(fields);
            }
        }

        public Recordset OpenRecordset() => new Recordset(db.Conn, Name, Fields);
    }

    public class Fields
    {
        readonly List<Field> items;
        internal Fields(List<Field> items) { this.items = items; }
        public int Count => items.Count;
        public Field this[object index] => index is string s
            ? items.FirstOrDefault(f => string.Equals(f.Name, s, StringComparison.OrdinalIgnoreCase)) ?? throw new IndexOutOfRangeException("Item not found in this collection.")
            : items[Convert.ToInt32(index)];
    }

    public class Field
    {
        readonly Recordset rs;
        readonly int ordinal;
        internal Field(Recordset rs, string name, short type, int ordinal) { this.rs = rs; Name = name; Type = type; this.ordinal = ordinal; }
        public string Name { get; }
        /// <summary>DAO's DataTypeEnum: dbBoolean 1, dbByte 2, dbInteger 3, dbLong 4, dbCurrency 5, dbSingle 6, dbDouble 7,
        /// dbDate 8, dbBinary 9, dbText 10, dbLongBinary 11, dbMemo 12, dbGUID 15, dbDecimal 20.</summary>
        public short Type { get; }
        public object Value { get => rs.Get(ordinal); set => rs.Set(ordinal, value); }

        internal static short DaoType(string declared)
        {
            switch (declared.Split('(')[0].Trim().ToUpperInvariant())
            {
                case "BIT": case "YESNO": case "LOGICAL": case "BOOLEAN": return 1;
                case "BYTE": case "TINYINT": return 2;
                case "SHORT": case "SMALLINT": case "INTEGER2": return 3;
                case "LONG": case "INT": case "INTEGER": case "INTEGER4": case "COUNTER": case "AUTOINCREMENT": return 4;
                case "CURRENCY": case "MONEY": return 5;
                case "SINGLE": case "REAL": case "FLOAT4": return 6;
                case "DOUBLE": case "FLOAT": case "FLOAT8": case "NUMBER": return 7;
                case "DATETIME": case "DATE": case "TIME": case "TIMESTAMP": return 8;
                case "BINARY": case "VARBINARY": return 9;
                case "LONGBINARY": case "OLEOBJECT": case "IMAGE": case "GENERAL": case "BLOB": return 11;
                case "MEMO": case "LONGTEXT": case "LONGCHAR": case "NOTE": case "NTEXT": case "CLOB": return 12;
                case "GUID": case "UNIQUEIDENTIFIER": return 15;
                case "DECIMAL": case "NUMERIC": case "DEC": return 20;
                default: return 10;
            }
        }
    }

    /// <summary>A table-type recordset: all rows of one table, the current row editable.</summary>
    public class Recordset
    {
        readonly SqliteConnection conn;
        readonly string table;
        readonly List<long> rowids = new List<long>();
        readonly List<object[]> rows = new List<object[]>();
        /// <summary>
        /// Pending edits are not cleared by the Move methods, so they would be written to whichever
        /// row is current at Update; DAO drops an edit when the recordset moves off its record.
        /// </summary>
        readonly Dictionary<int, object> edits = new Dictionary<int, object>();
        int pos;

        internal Recordset(SqliteConnection conn, string table, Fields tableFields)
        {
            this.conn = conn;
            this.table = table;
            var fields = new List<Field>();
            for (int i = 0; i < tableFields.Count; i++) fields.Add(new Field(this, tableFields[i].Name, tableFields[i].Type, i));
            Fields = new Fields(fields);
            using (var cmd = new SqliteCommand("SELECT rowid, * FROM [" + table + "]", conn))
            using (var r = cmd.ExecuteReader())
                while (r.Read())
                {
                    rowids.Add(r.GetInt64(0));
                    var values = new object[fields.Count];
                    for (int i = 0; i < values.Length; i++) values[i] = r.GetValue(i + 1);
                    rows.Add(values);
                }
        }

        public Fields Fields { get; }
        public int RecordCount => rows.Count;
        public bool EOF => pos >= rows.Count;
        public bool BOF => pos < 0 || rows.Count == 0;
        public void MoveFirst() => pos = 0;
        public void MoveLast() => pos = rows.Count - 1;
        /// <summary>
        /// Moves only change pos: MoveNext at EOF and MoveFirst on an empty recordset raise no
        /// error here, where DAO raises "No current record".
        /// </summary>
        public void MoveNext() => pos++;

        public void Edit() => edits.Clear();

        /// <summary>Writes the fields set since Edit to the current row (type 1 = dbUpdateRegular).</summary>
        public void Update(int type = 1)
        {
            // An Update with no fields set, including one without a prior Edit, just returns here;
            // DAO raises an error for Update without Edit or AddNew. Setting a Value without Edit
            // is likewise kept rather than refused.
            if (edits.Count == 0) return;
            using (var cmd = new SqliteCommand(conn))
            {
                var sets = new List<string>();
                foreach (var e in edits)
                {
                    sets.Add("[" + Fields[e.Key].Name + "] = ?");
                    cmd.Parameters.Add(new SqliteParameter { Value = e.Value ?? DBNull.Value });
                }
                cmd.CommandText = "UPDATE [" + table + "] SET " + string.Join(", ", sets) + " WHERE rowid = ?";
                cmd.Parameters.Add(new SqliteParameter { Value = rowids[pos] });
                cmd.ExecuteNonQuery();
            }
            foreach (var e in edits) rows[pos][e.Key] = e.Value ?? DBNull.Value;
            edits.Clear();
        }

        internal object Get(int ordinal)
        {
            if (EOF || BOF) throw new InvalidOperationException("No current record.");
            return edits.TryGetValue(ordinal, out var v) ? v : rows[pos][ordinal];
        }

        internal void Set(int ordinal, object value)
        {
            if (EOF || BOF) throw new InvalidOperationException("No current record.");
            edits[ordinal] = value;
        }
    }
}
