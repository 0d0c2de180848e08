// Stand-in for SQL Server behind the SQLOLEDB provider: each server named in a connection string
// is a folder of the user's data folder, and each of its databases a SQLite file there, made by
// CREATE DATABASE. The T-SQL the program sends is translated with the Jet rules (JetSql) plus
// those of T-SQL that SQLite lacks, and its functions are given as SQLite functions; storage is
// the Jet one, so both kinds of company hold and return the same values.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    internal static class TSql
    {
        private static readonly Regex CreateDatabase = new Regex(@"^\s*CREATE\s+DATABASE\s+(?:\[((?:[^\]]|\]\])+)\]|([^\s;]+))\s*;?\s*$", RegexOptions.IgnoreCase);

        internal static void Register()
        {
            foreach (var t in new[] { typeof(GetDate), typeof(NewId), typeof(Str3) }) SqliteFunction.RegisterFunction(t);
        }

        /// <summary>The server's folder: server and database names compare without regard to case, as SQL Server's do.</summary>
        private static string ServerFolder(string server)
        {
            if (server.Trim() == "") throw new OleDbException("[DBNETLIB][ConnectionOpen (Connect()).]SQL Server does not exist or access denied.", null);
            return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "SQL Server", FileName(server));
        }

        private static string FileName(string name) =>
            new string(name.Trim().ToUpperInvariant().Select(c => c == '\\' || c == '/' || Path.GetInvalidFileNameChars().Contains(c) ? '_' : c).ToArray());

        /// <summary>The SQLite file of a database that exists ("" or master: the server alone, in memory).</summary>
        internal static string DatabaseFile(string server, string database)
        {
            string folder = ServerFolder(server);
            if (database == "" || database.Equals("master", StringComparison.OrdinalIgnoreCase)) return ":memory:";
            string file = Path.Combine(folder, FileName(database) + ".mdf");
            if (!File.Exists(file)) throw new OleDbException("Cannot open database \"" + database + "\" requested by the login. The login failed.", null);
            return file;
        }

        /// <summary>Runs a statement the server itself answers (CREATE DATABASE); False for any other.</summary>
        internal static bool ServerStatement(OleDbConnection connection, string sql)
        {
            var m = CreateDatabase.Match(sql ?? "");
            if (!m.Success) return false;
            string name = m.Groups[1].Success ? m.Groups[1].Value.Replace("]]", "]") : m.Groups[2].Value;
            string folder = ServerFolder(connection.DataSource), file = Path.Combine(folder, FileName(name) + ".mdf");
            if (File.Exists(file)) throw new OleDbException("Database '" + name + "' already exists. Choose a different database name.", null);
            Directory.CreateDirectory(folder);
            File.WriteAllBytes(file, new byte[0]);
            return true;
        }

        /// <summary>GETDATE(): now, as a Jet day number.</summary>
        [SqliteFunction(Name = "GETDATE", Arguments = 0, FuncType = FunctionType.Scalar)]
        private sealed class GetDate : SqliteFunction
        {
            public override object Invoke(object[] a) => DateTime.Now.ToOADate();
        }

        /// <summary>newid(): a new GUID as GUIDs are stored.</summary>
        [SqliteFunction(Name = "newid", Arguments = 0, FuncType = FunctionType.Scalar)]
        private sealed class NewId : SqliteFunction
        {
            public override object Invoke(object[] a) => Guid.NewGuid().ToString("D");
        }

        /// <summary>STR(number, length, decimals): rounded, right-aligned in length characters, with fewer decimals or stars when it doesn't fit.</summary>
        [SqliteFunction(Name = "Str", Arguments = 3, FuncType = FunctionType.Scalar)]
        private sealed class Str3 : SqliteFunction
        {
            public override object Invoke(object[] a)
            {
                var n = JetSql.ToType(a[0], typeof(double));
                if (n is DBNull) return DBNull.Value;
                int length = Convert.ToInt32(a[1], CultureInfo.InvariantCulture), decimals = Math.Max(0, Math.Min(16, Convert.ToInt32(a[2], CultureInfo.InvariantCulture)));
                string s = Math.Round((double)n, decimals, MidpointRounding.AwayFromZero).ToString("F" + decimals, CultureInfo.InvariantCulture);
                while (s.Length > length && decimals > 0)
                    s = Math.Round((double)n, --decimals, MidpointRounding.AwayFromZero).ToString("F" + decimals, CultureInfo.InvariantCulture);
                return s.Length > length ? new string('*', length) : s.PadLeft(length);
            }
        }
    }
}
