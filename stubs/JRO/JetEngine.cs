// Stand-in for JRO.JetEngine (Jet Replication Objects). Jet compacts a database by writing a fresh,
// defragmented copy to a second file; here a company file is a SQLite file, and VACUUM INTO does the
// same: it writes a compacted copy of the source to the destination named in the second connection.
using System;
using System.Data.Common;
using Mono.Data.Sqlite;

namespace JRO
{
    public class JetEngine
    {
        public void CompactDatabase(string SourceConnection, string Destconnection)
        {
            string source = DataSource(SourceConnection), destination = DataSource(Destconnection);
            var builder = new SqliteConnectionStringBuilder { DataSource = source };
            using (var connection = new SqliteConnection(builder.ConnectionString))
            {
                connection.Open();
                using (var command = connection.CreateCommand())
                {
                    command.CommandText = "VACUUM INTO ?";
                    command.Parameters.Add(new SqliteParameter { Value = destination });
                    command.ExecuteNonQuery();
                }
            }
        }

        private static string DataSource(string connectionString)
        {
            var builder = new DbConnectionStringBuilder { ConnectionString = connectionString };
            if (!builder.TryGetValue("Data Source", out object file))
                throw new ArgumentException("The connection names no Data Source.", nameof(connectionString));
            return Convert.ToString(file).Replace('\\', '/');
        }
    }
}
