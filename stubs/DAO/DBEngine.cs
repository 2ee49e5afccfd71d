// Stand-in for Microsoft DAO (the Access database engine's object library), only DBEngine.CompactDatabase.
// Our database files are SQLite files (see stubs/OleDb), so compacting copies the file and VACUUMs the copy.
using System;
using System.IO;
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
    }
}
