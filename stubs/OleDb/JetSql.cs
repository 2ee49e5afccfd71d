// Part of the stand-in for the Access (Jet/ACE) OLE DB provider: translates the Jet SQL that the code sends
// into SQLite's dialect, runs the Jet DDL that SQLite lacks (primary keys added to or dropped from an existing
// table), and maps Access field types to OleDbType / .NET types. Also maps Windows-style database paths.
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    internal static class JetSql
    {
        internal const string PrimaryKeyName = "PrimaryKey";
        const RegexOptions I = RegexOptions.IgnoreCase | RegexOptions.Singleline;
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        // ---- SQL text ----

        // Jet -> SQLite. Literals and [names] are set aside first; `markers` counts the parameter places
        // (? or @name), which all become "?" and bind by position.
        internal static string Translate(string sql, out int markers)
        {
            var literals = new List<string>();
            string Keep(string text) { literals.Add(text); return "\u0001" + (literals.Count - 1) + "\u0001"; }
            var sb = new StringBuilder();
            markers = 0;
            // Jet's & becomes SQLite's ||, which yields NULL when either side is NULL, whereas
            // Jet's & joins Null as an empty string, so "a" & Null gives "a" there.
            for (int i = 0; i < sql.Length; i++)
            {
                char c = sql[i];
                if (c == '\'' || c == '"')
                {
                    int j = i + 1;
                    while (j < sql.Length && (sql[j] != c || (j + 1 < sql.Length && sql[j + 1] == c && ++j > 0))) j++;
                    var body = sql.Substring(i + 1, Math.Min(j, sql.Length) - i - 1).Replace(new string(c, 2), c.ToString());
                    sb.Append(Keep("'" + body.Replace("'", "''") + "'"));
                    i = j;
                }
                else if (c == '[' || c == '`')
                {
                    int j = sql.IndexOf(c == '[' ? ']' : '`', i + 1);
                    if (j < 0) j = sql.Length;
                    sb.Append(Keep("[" + sql.Substring(i + 1, j - i - 1) + "]"));
                    i = j;
                }
                else if (c == '#' && sql.IndexOf('#', i + 1) is int k && k > i
                         && DateTime.TryParse(sql.Substring(i + 1, k - i - 1), Inv, DateTimeStyles.None, out var date))
                {
                    sb.Append(Keep("'" + date.ToString("yyyy-MM-dd HH:mm:ss", Inv) + "'"));
                    i = k;
                }
                else if (c == '?') { markers++; sb.Append('?'); }
                else if (c == '@' && i + 1 < sql.Length && (char.IsLetter(sql[i + 1]) || sql[i + 1] == '_'))
                {
                    while (i + 1 < sql.Length && (char.IsLetterOrDigit(sql[i + 1]) || sql[i + 1] == '_')) i++;
                    markers++; sb.Append('?');
                }
                else if (c == '&') sb.Append("||");
                else sb.Append(c);
            }
            var s = sb.ToString();
            // Jet names may start with a digit (2xBarG3_Contact); SQLite reads those only in brackets
            s = Regex.Replace(s, @"(?<![\w.\u0001])\d+[A-Za-z_]\w*", m => Regex.IsMatch(m.Value, @"^\d+[eE]\d*$") ? m.Value : "[" + m.Value + "]");
            // Jet wildcards in a LIKE pattern: * -> %, ? -> _
            foreach (Match m in Regex.Matches(s, "\\bLIKE\\s+\u0001(\\d+)\u0001", I))
            {
                int n = int.Parse(m.Groups[1].Value, Inv);
                literals[n] = literals[n].Replace('*', '%').Replace('?', '_');
            }
            s = Regex.Replace(s, @"^\s*DELETE\s+\*\s+FROM\b", "DELETE FROM", I);
            s = Regex.Replace(s, @"\bNow\s*\(\s*\)", "datetime('now','localtime')", I);
            // Access stores Yes as -1: True / Yes in a statement is -1, False / No is 0.
            s = Regex.Replace(s, @"(?<![\w.\u0001])(True|Yes)(?![\w.\u0001])", "-1", I);
            s = Regex.Replace(s, @"(?<![\w.\u0001])(False|No)(?![\w.\u0001])", "0", I);
            // LIMIT returns exactly n rows, whereas Jet's TOP n also returns every row tied with
            // the last one on the ORDER BY fields, so a tie can give Jet more rows than here.
            for (Match m; (m = Regex.Match(s, @"\bSELECT\s+(DISTINCT\s+)?TOP\s+(\d+)\s+", I)).Success;)
            {
                int start = m.Index + m.Length, end = ScopeEnd(s, start);
                s = s.Substring(0, m.Index) + "SELECT " + m.Groups[1].Value + s.Substring(start, end - start).TrimEnd()
                    + " LIMIT " + m.Groups[2].Value + s.Substring(end);
            }
            if (Regex.IsMatch(s, @"^\s*(CREATE|ALTER)\s+TABLE\b", I))
            {
                // An AutoNumber column becomes SQLite's auto-numbered rowid column.
                bool ownKey = Regex.IsMatch(s, @"^\s*CREATE\b", I) && !Regex.IsMatch(s, @"PRIMARY\s+KEY", I);
                // In an ALTER TABLE ... ADD COLUMN, COUNTER becomes a plain INTEGER that existing
                // rows hold as NULL and new rows leave NULL when no value is given, whereas Jet
                // numbers such a field as an AutoNumber.
                s = Regex.Replace(s, @"(?<!KEY\s+)\bCOUNTER\b",
                    m => ownKey ? "INTEGER PRIMARY KEY AUTOINCREMENT" : "INTEGER", I);
                // Memo has no text affinity in SQLite (digit strings would turn into numbers):
                // it is declared LONGTEXT, which SQLite stores as text and the schema lists as Access's type.
                s = Regex.Replace(s, @"((\(|,|\bADD\s+(COLUMN\s+)?)\s*(\u0001\d+\u0001|\w+)\s+)MEMO\b", "$1LONGTEXT", I);
                // Access compares and sorts text without regard to case.
                s = Regex.Replace(s, @"((\(|,|\bADD\s+(COLUMN\s+)?)\s*(\u0001\d+\u0001|\w+)\s+(" + TextTypes + @")\b(\s*\(\s*\d+\s*\))?)(?!\s*(\(|COLLATE))",
                    "$1 COLLATE NOCASE", I);
            }
            return Regex.Replace(s, "\u0001(\\d+)\u0001", m => literals[int.Parse(m.Groups[1].Value, Inv)]);
        }

        // End of the SELECT that starts before `start`: its closing parenthesis, a ';' or the end of the text.
        static int ScopeEnd(string s, int start)
        {
            int depth = 0;
            for (int i = start; i < s.Length; i++)
            {
                if (s[i] == '(') depth++;
                else if (s[i] == ')' && depth-- == 0) return i;
                else if (s[i] == ';' && depth == 0) return i;
            }
            return s.Length;
        }

        // Jet DDL that SQLite has no statement for; returns null for every other statement.
        internal static int? ExecuteSpecial(SqliteConnection c, string sql)
        {
            const string Name = @"(\[[^\]]+\]|[^\s(\[]+)";
            var m = Regex.Match(sql, @"^\s*ALTER\s+TABLE\s+" + Name + @"\s+ADD\s+CONSTRAINT\s+" + Name + @"\s+PRIMARY\s+KEY\s*\(([^)]*)\)\s*;?\s*$", I);
            if (m.Success)
            {
                // The constraint name from the statement is not kept: the rebuilt table carries an
                // unnamed PRIMARY KEY, while Jet stores the key index under the given name.
                Rebuild(c, Unquote(m.Groups[1].Value), m.Groups[3].Value.Split(',').Select(Unquote).ToArray());
                return 0;
            }
            m = Regex.Match(sql, @"^\s*ALTER\s+TABLE\s+" + Name + @"\s+DROP\s+CONSTRAINT\s+" + Name + @"\s*;?\s*$", I);
            if (m.Success)
            {
                var table = Unquote(m.Groups[1].Value);
                if (TableColumns(c, table).Any(col => col.PrimaryKey > 0)) Rebuild(c, table, null);
                else Exec(c, "DROP INDEX [" + Unquote(m.Groups[2].Value) + "]");
                return 0;
            }
            return null;
        }

        static string Unquote(string name) => name.Trim().TrimStart('[').TrimEnd(']');

        // SQLite cannot change a table's primary key: the table is copied into a new one with the key.
        static void Rebuild(SqliteConnection c, string table, string[] key)
        {
            var cols = TableColumns(c, table);
            if (cols.Count == 0) throw new OleDbException("Cannot find table '" + table + "'.");
            string name;
            var indexes = new List<string>();
            using (var cmd = new SqliteCommand("SELECT name FROM sqlite_master WHERE type='table' AND name=? COLLATE NOCASE", c))
            {
                cmd.Parameters.Add(new SqliteParameter { Value = table });
                name = (string)cmd.ExecuteScalar();
                cmd.CommandText = "SELECT sql FROM sqlite_master WHERE type='index' AND tbl_name=? COLLATE NOCASE AND sql IS NOT NULL";
                using (var r = cmd.ExecuteReader()) while (r.Read()) indexes.Add(r.GetString(0));
            }
            var defs = cols.Select(col => "[" + col.Name + "] " + col.Type + (TypeOf(col.Type) == OleDbType.WChar ? " COLLATE NOCASE" : "") + (col.NotNull ? " NOT NULL" : "")
                + (col.Default == null ? "" : Regex.IsMatch(col.Default, @"^(-?[\d.]+|'([^']|'')*'|NULL|TRUE|FALSE)$", I) ? " DEFAULT " + col.Default : " DEFAULT (" + col.Default + ")"));
            // Jet refuses a key over a field that holds Null, but here a NULL in a key column is
            // accepted: SQLite lets PRIMARY KEY columns not declared NOT NULL hold NULL, and a
            // lone INTEGER key turns NULL into a new number.
            if (key != null) defs = defs.Concat(new[] { "PRIMARY KEY (" + string.Join(", ", key.Select(k => "[" + k + "]")) + ")" });
            var list = string.Join(", ", cols.Select(col => "[" + col.Name + "]"));
            Exec(c, "SAVEPOINT jet_rebuild");
            try
            {
                Exec(c, "CREATE TABLE [jet_rebuild] (" + string.Join(", ", defs) + ")");
                Exec(c, "INSERT INTO [jet_rebuild] (" + list + ") SELECT " + list + " FROM [" + name + "]");
                Exec(c, "DROP TABLE [" + name + "]");
                Exec(c, "ALTER TABLE [jet_rebuild] RENAME TO [" + name + "]");
                foreach (var index in indexes) Exec(c, index);
                Exec(c, "RELEASE jet_rebuild");
            }
            catch
            {
                Exec(c, "ROLLBACK TO jet_rebuild");
                Exec(c, "RELEASE jet_rebuild");
                throw;
            }
        }

        static void Exec(SqliteConnection c, string sql)
        {
            using (var cmd = new SqliteCommand(sql, c)) cmd.ExecuteNonQuery();
        }

        internal sealed class ColumnInfo
        {
            public string Name, Type, Default;
            public bool NotNull;
            public int PrimaryKey;
            public long Ordinal;
        }

        internal static List<ColumnInfo> TableColumns(SqliteConnection c, string table)
        {
            var list = new List<ColumnInfo>();
            using (var cmd = new SqliteCommand("SELECT name, type, \"notnull\", dflt_value, pk, cid FROM pragma_table_info(?)", c))
            {
                cmd.Parameters.Add(new SqliteParameter { Value = table });
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                        list.Add(new ColumnInfo
                        {
                            Name = r.GetString(0), Type = r.GetString(1), NotNull = Convert.ToInt64(r.GetValue(2)) != 0,
                            Default = r.IsDBNull(3) ? null : Convert.ToString(r.GetValue(3), Inv),
                            PrimaryKey = Convert.ToInt32(r.GetValue(4)), Ordinal = Convert.ToInt64(r.GetValue(5)) + 1,
                        });
            }
            return list;
        }

        // A column default as Access shows it: text in double quotes, Yes/No for Boolean fields.
        internal static string AccessDefault(string value, OleDbType type)
        {
            if (value == null) return null;
            if (type == OleDbType.Boolean) return value == "0" || value.Equals("FALSE", StringComparison.OrdinalIgnoreCase) ? "No" : "Yes";
            if (value.Length > 1 && value[0] == '\'' && value[value.Length - 1] == '\'')
                return "\"" + value.Substring(1, value.Length - 2).Replace("''", "'") + "\"";
            return value;
        }

        // ---- Types ----

        static readonly Dictionary<string, OleDbType> FieldTypes = new Dictionary<string, OleDbType>(StringComparer.OrdinalIgnoreCase)
        {
            ["YESNO"] = OleDbType.Boolean, ["BIT"] = OleDbType.Boolean, ["BOOLEAN"] = OleDbType.Boolean, ["BOOL"] = OleDbType.Boolean, ["LOGICAL"] = OleDbType.Boolean,
            ["BYTE"] = OleDbType.UnsignedTinyInt, ["TINYINT"] = OleDbType.UnsignedTinyInt, ["INTEGER1"] = OleDbType.UnsignedTinyInt,
            ["SMALLINT"] = OleDbType.SmallInt, ["SHORT"] = OleDbType.SmallInt, ["INTEGER2"] = OleDbType.SmallInt,
            ["INTEGER"] = OleDbType.Integer, ["INT"] = OleDbType.Integer, ["LONG"] = OleDbType.Integer, ["INTEGER4"] = OleDbType.Integer,
            ["COUNTER"] = OleDbType.Integer, ["AUTOINCREMENT"] = OleDbType.Integer, ["BIGINT"] = OleDbType.BigInt,
            ["SINGLE"] = OleDbType.Single, ["REAL"] = OleDbType.Single, ["FLOAT4"] = OleDbType.Single,
            ["DOUBLE"] = OleDbType.Double, ["FLOAT"] = OleDbType.Double, ["FLOAT8"] = OleDbType.Double, ["NUMBER"] = OleDbType.Double,
            ["CURRENCY"] = OleDbType.Currency, ["MONEY"] = OleDbType.Currency,
            ["DATETIME"] = OleDbType.Date, ["DATE"] = OleDbType.Date, ["TIME"] = OleDbType.Date, ["TIMESTAMP"] = OleDbType.Date,
            ["DECIMAL"] = OleDbType.Numeric, ["NUMERIC"] = OleDbType.Numeric, ["DEC"] = OleDbType.Numeric,
            ["GUID"] = OleDbType.Guid, ["UNIQUEIDENTIFIER"] = OleDbType.Guid,
            ["BINARY"] = OleDbType.Binary, ["VARBINARY"] = OleDbType.Binary, ["LONGBINARY"] = OleDbType.Binary, ["OLEOBJECT"] = OleDbType.Binary,
            ["IMAGE"] = OleDbType.Binary, ["GENERAL"] = OleDbType.Binary, ["BLOB"] = OleDbType.Binary,
        };

        const string TextTypes = "TEXT|LONGTEXT";

        static string BaseName(string declared) => declared.Split('(')[0].Trim();

        // Access field type of a declared SQLite column type; text (Text, Memo, Char, ...) by default.
        internal static OleDbType TypeOf(string declared) => FieldTypes.TryGetValue(BaseName(declared), out var t) ? t : OleDbType.WChar;

        // CHARACTER_MAXIMUM_LENGTH of a text field: Text(n) -> n, Text -> 255, Memo -> 0.
        internal static long TextLength(string declared)
        {
            var m = Regex.Match(declared, @"\(\s*(\d+)");
            if (m.Success) return long.Parse(m.Groups[1].Value, Inv);
            return Regex.IsMatch(BaseName(declared), "^(MEMO|NOTE|LONGTEXT|LONGCHAR|NTEXT|CLOB)$", I) ? 0 : 255;
        }

        internal static Type ClrTypeOf(OleDbType t)
        {
            switch (t)
            {
                case OleDbType.Boolean: return typeof(bool);
                case OleDbType.UnsignedTinyInt: return typeof(byte);
                case OleDbType.TinyInt: return typeof(sbyte);
                case OleDbType.SmallInt: return typeof(short);
                case OleDbType.Integer: return typeof(int);
                case OleDbType.BigInt: return typeof(long);
                case OleDbType.Single: return typeof(float);
                case OleDbType.Double: return typeof(double);
                case OleDbType.Currency: case OleDbType.Decimal: case OleDbType.Numeric: case OleDbType.VarNumeric: return typeof(decimal);
                case OleDbType.Date: case OleDbType.DBDate: case OleDbType.DBTimeStamp: return typeof(DateTime);
                case OleDbType.Guid: return typeof(Guid);
                case OleDbType.Binary: case OleDbType.VarBinary: case OleDbType.LongVarBinary: return typeof(byte[]);
                case OleDbType.BSTR: case OleDbType.Char: case OleDbType.VarChar: case OleDbType.LongVarChar:
                case OleDbType.WChar: case OleDbType.VarWChar: case OleDbType.LongVarWChar: return typeof(string);
                default: return typeof(object);
            }
        }

        internal static OleDbType TypeOf(Type t)
        {
            if (t == typeof(bool)) return OleDbType.Boolean;
            if (t == typeof(byte)) return OleDbType.UnsignedTinyInt;
            if (t == typeof(sbyte)) return OleDbType.TinyInt;
            if (t == typeof(short)) return OleDbType.SmallInt;
            if (t == typeof(int)) return OleDbType.Integer;
            if (t == typeof(long)) return OleDbType.BigInt;
            if (t == typeof(float)) return OleDbType.Single;
            if (t == typeof(double)) return OleDbType.Double;
            if (t == typeof(decimal)) return OleDbType.Decimal;
            if (t == typeof(DateTime)) return OleDbType.Date;
            if (t == typeof(Guid)) return OleDbType.Guid;
            if (t == typeof(byte[])) return OleDbType.VarBinary;
            if (t == typeof(string) || t == typeof(char)) return OleDbType.VarWChar;
            return OleDbType.Variant;
        }

        internal static OleDbType TypeOf(DbType t)
        {
            switch (t)
            {
                case DbType.Boolean: return OleDbType.Boolean;
                case DbType.Byte: return OleDbType.UnsignedTinyInt;
                case DbType.Int16: return OleDbType.SmallInt;
                case DbType.Int32: return OleDbType.Integer;
                case DbType.Int64: return OleDbType.BigInt;
                case DbType.Single: return OleDbType.Single;
                case DbType.Double: return OleDbType.Double;
                case DbType.Currency: return OleDbType.Currency;
                case DbType.Decimal: return OleDbType.Decimal;
                case DbType.Date: case DbType.DateTime: case DbType.DateTime2: return OleDbType.Date;
                case DbType.Guid: return OleDbType.Guid;
                case DbType.Binary: return OleDbType.VarBinary;
                case DbType.Object: return OleDbType.Variant;
                default: return OleDbType.VarWChar;
            }
        }

        internal static DbType DbTypeOf(OleDbType t)
        {
            switch (t)
            {
                case OleDbType.Currency: return DbType.Currency;
                case OleDbType.Variant: return DbType.Object;
                case OleDbType.Numeric: case OleDbType.VarNumeric: return DbType.Decimal;
                default:
                    var clr = ClrTypeOf(t);
                    return clr == typeof(object) ? DbType.Object : clr == typeof(byte[]) ? DbType.Binary : (DbType)Enum.Parse(typeof(DbType), Type.GetTypeCode(clr).ToString());
            }
        }

        // Type of a computed column (no declared type): Access counts and integer results are Int32.
        internal static Type ExpressionType(Type sqliteType) => sqliteType == typeof(long) ? typeof(int) : sqliteType;

        // A value read from SQLite as the .NET type of its Access field.
        internal static object ToClr(object v, Type t)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            if (t == typeof(object) || t.IsInstanceOfType(v)) return v;
            if (v is string s)
            {
                if (t == typeof(bool)) return s.Trim().ToLowerInvariant() is "true" || s.Trim().ToLowerInvariant() is "yes" || (double.TryParse(s, NumberStyles.Any, Inv, out var d) && d != 0);
                if (t == typeof(DateTime)) return DateTime.Parse(s, Inv);
                if (t == typeof(Guid)) return new Guid(s);
                if (t == typeof(byte[])) return Encoding.UTF8.GetBytes(s);
            }
            if (t == typeof(DateTime) && !(v is DateTime)) return DateTime.FromOADate(Convert.ToDouble(v, Inv));
            if (t == typeof(Guid) && v is byte[] b) return new Guid(b);
            if (t == typeof(int) && v is long l && (l > int.MaxValue || l < int.MinValue)) return v;
            return Convert.ChangeType(v, t, Inv);
        }

        // A parameter value as SQLite stores it (Yes/No as -1/0, enums as numbers), converted first to the
        // parameter's OleDbType when one was given.
        internal static object ToSqlite(object v, OleDbType? type)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            if (type.HasValue && ClrTypeOf(type.Value) != typeof(object)) v = ToClr(v is Enum ? Convert.ChangeType(v, Enum.GetUnderlyingType(v.GetType()), Inv) : v, ClrTypeOf(type.Value));
            if (v is Enum) return Convert.ChangeType(v, Enum.GetUnderlyingType(v.GetType()), Inv);
            if (v is bool flag) return flag ? -1 : 0;
            if (v is char ch) return ch.ToString();
            // Currency and Decimal values are stored as double here, so a value with more
            // significant digits than a double holds loses some, whereas Jet keeps Currency as a
            // 64-bit integer scaled by 10,000 and Decimal exactly.
            if (v is decimal m) return (double)m;
            if (v is float f) return double.Parse(f.ToString("R", Inv), Inv); // as Access shows it: 0.1f is 0.1
            return v;
        }

        // ---- Paths ----

        // A Windows-style path (backslashes, any letter case) as the file that exists here, where one does.
        internal static string ResolvePath(string path)
        {
            if (string.IsNullOrEmpty(path)) return path;
            var full = Path.GetFullPath(path.Replace('\\', '/'));
            var current = "/";
            foreach (var part in full.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string match = null;
                if (Directory.Exists(current))
                {
                    var names = Directory.GetFileSystemEntries(current).Select(Path.GetFileName).ToList();
                    match = names.FirstOrDefault(n => n == part) ?? names.FirstOrDefault(n => string.Equals(n, part, StringComparison.OrdinalIgnoreCase));
                }
                current = Path.Combine(current, match ?? part);
            }
            return current;
        }
    }
}
