// Build tool: SqlToDb <schema.sql> <database file>. Runs each ';'-ended statement of the schema (Jet SQL:
// CREATE TABLE with Access field types, INSERT rows, ...) against a new SQLite file through stubs/OleDb.
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.IO;
using System.Text;

static class Program
{
    static int Main(string[] args)
    {
        var target = Path.GetFullPath(args[1].Replace('\\', '/'));
        var temp = target + ".tmp";
        Directory.CreateDirectory(Path.GetDirectoryName(target));
        File.WriteAllBytes(temp, new byte[0]);
        var cs = new OleDbConnectionStringBuilder { Provider = "Microsoft.ACE.OLEDB.12.0", DataSource = temp };
        using (var connection = new OleDbConnection(cs.ConnectionString))
        {
            connection.Open();
            foreach (var statement in Statements(File.ReadAllText(args[0])))
            {
                try { new OleDbCommand(statement, connection).ExecuteNonQuery(); }
                catch (Exception e)
                {
                    Console.Error.WriteLine(args[0] + ": error : " + e.Message + " in: " + statement);
                    File.Delete(temp);
                    return 1;
                }
            }
        }
        File.Copy(temp, target, true);
        File.Delete(temp);
        return 0;
    }

    // Statements end at ';' outside quotes and [names]; lines starting with "--" are comments.
    static IEnumerable<string> Statements(string text)
    {
        var sb = new StringBuilder();
        char quote = '\0';
        foreach (var line in text.Split('\n'))
        {
            if (quote == '\0' && line.TrimStart().StartsWith("--")) continue;
            foreach (var c in line + "\n")
            {
                if (quote != '\0') { if (c == quote) quote = '\0'; }
                else if (c == '\'' || c == '"') quote = c;
                else if (c == '[') quote = ']';
                else if (c == ';') { if (sb.ToString().Trim().Length > 0) yield return sb.ToString().Trim(); sb.Clear(); continue; }
                sb.Append(c);
            }
        }
        if (sb.ToString().Trim().Length > 0) yield return sb.ToString().Trim();
    }
}
