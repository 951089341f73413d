// Stand-in for DAO's PrivDBEngine (COM interop), not the real engine: there is no COM here, and a
// Jet database is a SQLite file (see stubs/OleDb). CompactDatabase writes a compacted copy of the
// source file to a new file with SQLite's VACUUM INTO. The default user, password and system
// database are kept for the engine's session; SQLite files have no workgroup to check them against.
using System;
using System.IO;
using Mono.Data.Sqlite;

namespace DAO
{
    public class PrivDBEngine
    {
        public string DefaultUser { get; set; } = "admin";
        public string DefaultPassword { get; set; } = "";
        public string SystemDB { get; set; } = "";

        /// <summary>Compacts SrcName into DstName, which must not exist yet; SrcName is left as it was.</summary>
        public void CompactDatabase(string SrcName, string DstName)
        {
            if (!File.Exists(SrcName)) throw new FileNotFoundException("Could not find file '" + Path.GetFullPath(SrcName) + "'.", SrcName);
            if (File.Exists(DstName)) throw new IOException("Database already exists: '" + DstName + "'.");

            SqliteConnectionStringBuilder objBuilder = new SqliteConnectionStringBuilder { DataSource = SrcName, FailIfMissing = true };
            using (SqliteConnection cn = new SqliteConnection(objBuilder.ToString()))
            {
                cn.Open();
                using (SqliteCommand cmd = new SqliteCommand("VACUUM INTO @dst", cn))
                {
                    cmd.Parameters.Add(new SqliteParameter("@dst", Path.GetFullPath(DstName)));
                    cmd.ExecuteNonQuery();
                }
            }
        }
    }
}
