// Stands in for System.Data.OleDb's OleDbDataReader with the Access (Jet/ACE) provider: reads SQLite rows
// and gives each column the .NET type Access gives its field type (Long -> Int32, Yes/No -> Boolean, ...).
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbDataReader : DbDataReader
    {
        readonly OleDbConnection closeWith;
        readonly string[] names;
        readonly Type[] types;
        readonly List<object[]> rows = new List<object[]>();
        readonly DataTable schema;
        readonly int recordsAffected;
        int current = -1;
        bool closed;

        // All rows are read at once and the SQLite statement is finished, so that (as with Access) no lock is
        // held on the file while the caller reads, and other connections can write to it meanwhile.
        internal OleDbDataReader(SqliteDataReader inner, CommandBehavior behavior, OleDbConnection closeWith)
        {
            this.closeWith = closeWith;
            using (inner)
            {
                names = new string[inner.FieldCount];
                types = new Type[inner.FieldCount];
                for (int i = 0; i < types.Length; i++)
                {
                    names[i] = inner.GetName(i);
                    var declared = inner.GetDataTypeName(i);
                    types[i] = string.IsNullOrEmpty(declared) ? JetSql.ExpressionType(inner.GetFieldType(i)) : JetSql.ClrTypeOf(JetSql.TypeOf(declared));
                }
                if ((behavior & (CommandBehavior.KeyInfo | CommandBehavior.SchemaOnly)) != 0) schema = inner.GetSchemaTable();
                if ((behavior & CommandBehavior.SchemaOnly) == 0)
                    while (inner.Read() && !((behavior & CommandBehavior.SingleRow) != 0 && rows.Count == 1))
                    {
                        var row = new object[types.Length];
                        for (int i = 0; i < row.Length; i++)
                        {
                            object raw;
                            try { raw = inner.GetValue(i); }
                            catch (FormatException) { raw = inner.GetString(i); } // e.g. a date in another text form
                            row[i] = JetSql.ToClr(raw, types[i]);
                        }
                        rows.Add(row);
                    }
                recordsAffected = inner.RecordsAffected;
            }
        }

        public override object GetValue(int ordinal) => rows[current][ordinal];

        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            Array.Copy(rows[current], values, n);
            return n;
        }

        public override bool Read() => !closed && ++current < rows.Count;

        public override void Close()
        {
            if (closed) return;
            closed = true;
            closeWith?.Close();
        }

        public override DataTable GetSchemaTable()
        {
            var table = schema?.Copy();
            if (table == null) return null;
            foreach (DataRow row in table.Rows)
            {
                int i = Convert.ToInt32(row["ColumnOrdinal"]);
                row["DataType"] = types[i];
                row["ProviderType"] = (int)JetSql.TypeOf(types[i]);
            }
            return table;
        }

        public override Type GetFieldType(int ordinal) => types[ordinal];
        public override string GetDataTypeName(int ordinal) => "DBTYPE_" + JetSql.TypeOf(types[ordinal]).ToString().ToUpperInvariant();
        public override string GetName(int ordinal) => names[ordinal];
        public override int GetOrdinal(string name)
        {
            for (int i = 0; i < FieldCount; i++) if (GetName(i) == name) return i;
            for (int i = 0; i < FieldCount; i++) if (string.Equals(GetName(i), name, StringComparison.OrdinalIgnoreCase)) return i;
            throw new IndexOutOfRangeException(name);
        }
        public override object this[int ordinal] => GetValue(ordinal);
        public override object this[string name] => GetValue(GetOrdinal(name));
        public override int FieldCount => names.Length;
        public override bool HasRows => rows.Count > 0;
        public override bool IsClosed => closed;
        public override int RecordsAffected => recordsAffected;
        public override int Depth => 0;
        public override bool NextResult() => false;
        public override IEnumerator GetEnumerator() => new DbEnumerator(this, closeWith != null);
        public override bool IsDBNull(int ordinal) => GetValue(ordinal) is DBNull;

        public override bool GetBoolean(int ordinal) => (bool)GetValue(ordinal);
        public override byte GetByte(int ordinal) => (byte)GetValue(ordinal);
        public override char GetChar(int ordinal) => ((string)GetValue(ordinal))[0];
        public override DateTime GetDateTime(int ordinal) => (DateTime)GetValue(ordinal);
        public override decimal GetDecimal(int ordinal) => (decimal)GetValue(ordinal);
        public override double GetDouble(int ordinal) => (double)GetValue(ordinal);
        public override float GetFloat(int ordinal) => (float)GetValue(ordinal);
        public override Guid GetGuid(int ordinal) => (Guid)GetValue(ordinal);
        public override short GetInt16(int ordinal) => (short)GetValue(ordinal);
        public override int GetInt32(int ordinal) => (int)GetValue(ordinal);
        public override long GetInt64(int ordinal) => Convert.ToInt64(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override string GetString(int ordinal) => (string)GetValue(ordinal);

        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
        {
            var data = (byte[])GetValue(ordinal);
            if (buffer == null) return data.Length;
            int n = (int)Math.Max(0, Math.Min(length, data.Length - dataOffset));
            Array.Copy(data, dataOffset, buffer, bufferOffset, n);
            return n;
        }

        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            var data = GetString(ordinal);
            if (buffer == null) return data.Length;
            int n = (int)Math.Max(0, Math.Min(length, data.Length - dataOffset));
            data.CopyTo((int)dataOffset, buffer, bufferOffset, n);
            return n;
        }
    }
}
