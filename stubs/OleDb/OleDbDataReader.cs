// Stand-in for System.Data.OleDb's data reader with the Jet provider: reads a SQLite result at
// once and hands each column out as the .NET type Jet gives it (dates as DateTime from their day
// numbers, GUIDs as Guid, numbers and text by the schema's declared column types).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbDataReader : DbDataReader
    {
        private readonly OleDbConnection connection;
        private readonly CommandBehavior behavior;
        private readonly string[] names = new string[0], typeNames = new string[0];
        private readonly Type[] types = new Type[0];
        private readonly List<object[]> rows = new List<object[]>();
        private readonly DataTable schema;
        private readonly int recordsAffected = -1;
        private int position = -1;
        private bool closed;

        internal OleDbDataReader(OleDbConnection connection, SqliteDataReader r, string sql, CommandBehavior behavior)
        {
            this.connection = connection;
            this.behavior = behavior;
            if (r == null) return;
            int n = r.VisibleFieldCount;
            names = new string[n];
            typeNames = new string[n];
            types = new Type[n];
            var declared = new Type[n];
            for (int i = 0; i < n; i++)
            {
                names[i] = r.GetName(i);
                typeNames[i] = r.GetDataTypeName(i);
                OleDbType ignored;
                declared[i] = JetSql.TypeOf(typeNames[i], out ignored);
            }
            var keyInfo = (behavior & CommandBehavior.KeyInfo) != 0 ? r.GetSchemaTable() : null;
            // This stub reads every row into memory here, before Read is first called, unlike
            // System.Data.OleDb, which fetches rows from the provider as Read advances.
            if ((behavior & CommandBehavior.SchemaOnly) == 0)
                while (r.Read())
                {
                    var row = new object[n];
                    for (int i = 0; i < n; i++) row[i] = Raw(r, i, declared[i]);
                    rows.Add(row);
                }
            recordsAffected = r.RecordsAffected;
            List<List<KeyValuePair<string, string>>> lists = null;
            for (int i = 0; i < n; i++)
            {
                types[i] = declared[i] ?? ExpressionType(lists = lists ?? JetSql.SelectLists(sql), i) ?? ValueType(i);
                if (declared[i] == null) typeNames[i] = types[i].Name;
                foreach (var row in rows) row[i] = JetSql.ToType(row[i], types[i]);
            }
            if (keyInfo != null) schema = Schema(keyInfo);
        }

        /// <summary>The stored value: GUIDs as text, dates as their day numbers (or text, if so stored).</summary>
        private static object Raw(SqliteDataReader r, int i, Type declared)
        {
            if (r.IsDBNull(i)) return DBNull.Value;
            try
            {
                if (declared == typeof(DateTime)) return r.GetDouble(i);
                if (declared == typeof(Guid)) return r.GetString(i);
            }
            catch (InvalidCastException)
            {
                if (declared == typeof(DateTime)) return r.GetString(i);
            }
            return r.GetValue(i);
        }

        /// <summary>The Jet type of a computed column: that of its (aggregate's) column, or of its literal.</summary>
        private Type ExpressionType(List<List<KeyValuePair<string, string>>> lists, int i)
        {
            var items = lists.Count > 0 ? lists[0] : new List<KeyValuePair<string, string>>();
            var item = items.FirstOrDefault(x => string.Equals(x.Key, names[i], StringComparison.OrdinalIgnoreCase));
            if (item.Value == null && items.Count == names.Length && !items.Any(x => x.Key == "*")) item = items[i];
            return item.Value == null ? null : ExpressionType(lists, item.Value, 0);
        }

        private Type ExpressionType(List<List<KeyValuePair<string, string>>> lists, string expr, int depth)
        {
            var m = Regex.Match(expr, @"^(?:(max|min|sum)\s*\(\s*(?:distinct\s+)?)?(?:([\w\[\] ]+)\s*\.\s*)?([A-Za-z_\[][\w\[\] ]*?)\s*(\)?)$", RegexOptions.IgnoreCase);
            if (m.Success && m.Groups[1].Success == (m.Groups[4].Value == ")"))
            {
                // A column: as the schema declares it, or as the derived table that names it computes it.
                string column = JetSql.Unbracket(m.Groups[3].Value);
                string declared = connection.DeclaredType(m.Groups[2].Success ? JetSql.Unbracket(m.Groups[2].Value) : null, column);
                OleDbType ignored;
                var type = declared != null ? JetSql.TypeOf(declared, out ignored) : null;
                if (type == null && depth < 8)
                    foreach (var inner in lists.Skip(1).SelectMany(x => x))
                        if (string.Equals(inner.Key, column, StringComparison.OrdinalIgnoreCase) && inner.Value != expr && (type = ExpressionType(lists, inner.Value, depth + 1)) != null) break;
                return !m.Groups[1].Success || m.Groups[1].Value.ToLowerInvariant() != "sum" || type == null ? type
                    : type == typeof(decimal) ? typeof(decimal) : typeof(double);
            }
            if (Regex.IsMatch(expr, @"^count\s*\(", RegexOptions.IgnoreCase)) return typeof(int);
            if (Regex.IsMatch(expr, @"^(format|str)\s*\(|^'", RegexOptions.IgnoreCase)) return typeof(string);
            if (rows.Count == 0 && Regex.IsMatch(expr, @"^-?\d+$")) return typeof(int);
            return null;
        }

        /// <summary>The type of a computed column from its values: whole numbers, numbers or text.</summary>
        private Type ValueType(int i)
        {
            var values = rows.Select(x => x[i]).Where(x => !(x is DBNull)).ToList();
            if (values.Count == 0) return typeof(string);
            if (values.All(x => x is long l && l >= int.MinValue && l <= int.MaxValue)) return typeof(int);
            if (values.All(x => x is long || x is double)) return typeof(double);
            if (values.All(x => x is byte[])) return typeof(byte[]);
            return typeof(string);
        }

        /// <summary>SQLite's key and base-table information with Jet's types, for the command builder and AddWithKey.</summary>
        private DataTable Schema(DataTable table)
        {
            foreach (var hidden in table.Select("IsHidden = true")) table.Rows.Remove(hidden);
            foreach (DataRow row in table.Rows)
            {
                OleDbType oleDbType;
                int i = (int)row["ColumnOrdinal"];
                JetSql.TypeOf(typeNames[i], out oleDbType);
                row["DataType"] = types[i];
                row["ProviderType"] = (int)oleDbType;
                row["IsLong"] = oleDbType == OleDbType.LongVarWChar;
                row["BaseCatalogName"] = DBNull.Value;
            }
            return table;
        }

        /// <summary>
        /// This stub gives null unless the command ran with CommandBehavior.KeyInfo, unlike
        /// System.Data.OleDb, whose reader builds a schema table whether or not KeyInfo was asked
        /// for.
        /// </summary>
        public override DataTable GetSchemaTable() => schema;
        public override int Depth => 0;
        public override int FieldCount => names.Length;
        public override bool HasRows => rows.Count > 0;
        public override bool IsClosed => closed;
        public override int RecordsAffected => recordsAffected;
        public override object this[int ordinal] => GetValue(ordinal);
        public override object this[string name] => GetValue(GetOrdinal(name));

        public override void Close()
        {
            closed = true;
            if ((behavior & CommandBehavior.CloseConnection) != 0) connection?.Close();
        }

        /// <summary>
        /// This stub always returns false and leaves the reader past its last row, unlike
        /// System.Data.OleDb, which returns true and moves to the next result set when the command
        /// produced more than one.
        /// </summary>
        public override bool NextResult() { position = rows.Count; return false; }

        public override bool Read()
        {
            if (closed) throw new InvalidOperationException("Invalid attempt to call Read when reader is closed.");
            if (position < rows.Count) position++;
            return position < rows.Count;
        }

        public override object GetValue(int ordinal)
        {
            if (closed || position < 0 || position >= rows.Count) throw new InvalidOperationException("No data exists for the row/column.");
            return rows[position][ordinal];
        }

        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            for (int i = 0; i < n; i++) values[i] = GetValue(i);
            return n;
        }

        public override int GetOrdinal(string name)
        {
            int i = Array.IndexOf(names, name);
            if (i < 0) i = Array.FindIndex(names, x => string.Equals(x, name, StringComparison.OrdinalIgnoreCase));
            if (i < 0) throw new IndexOutOfRangeException(name);
            return i;
        }

        public override string GetName(int ordinal) => names[ordinal];
        public override string GetDataTypeName(int ordinal) => typeNames[ordinal];
        public override Type GetFieldType(int ordinal) => types[ordinal];
        public override bool IsDBNull(int ordinal) => GetValue(ordinal) is DBNull;
        /// <summary>
        /// These getters go through Convert, so a value of another numeric type, or text, is
        /// converted as asked, unlike System.Data.OleDb, which throws InvalidCastException when the
        /// column's type is not the one the getter reads.
        /// </summary>
        public override bool GetBoolean(int ordinal) => Convert.ToBoolean(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override byte GetByte(int ordinal) => Convert.ToByte(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override char GetChar(int ordinal) => Convert.ToChar(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override DateTime GetDateTime(int ordinal) => (DateTime)GetValue(ordinal);
        public override decimal GetDecimal(int ordinal) => Convert.ToDecimal(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override double GetDouble(int ordinal) => Convert.ToDouble(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override float GetFloat(int ordinal) => Convert.ToSingle(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override Guid GetGuid(int ordinal) => (Guid)GetValue(ordinal);
        public override short GetInt16(int ordinal) => Convert.ToInt16(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override int GetInt32(int ordinal) => Convert.ToInt32(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override long GetInt64(int ordinal) => Convert.ToInt64(GetValue(ordinal), CultureInfo.InvariantCulture);
        public override string GetString(int ordinal) => (string)GetValue(ordinal);
        public override IEnumerator GetEnumerator() => new DbEnumerator(this);

        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) => Copy((byte[])GetValue(ordinal), dataOffset, buffer, bufferOffset, length);
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) => Copy(GetString(ordinal).ToCharArray(), dataOffset, buffer, bufferOffset, length);

        private static long Copy<T>(T[] data, long offset, T[] buffer, int bufferOffset, int length)
        {
            if (buffer == null) return data.Length;
            int n = (int)Math.Max(0, Math.Min(length, data.Length - offset));
            Array.Copy(data, offset, buffer, bufferOffset, n);
            return n;
        }
    }
}
