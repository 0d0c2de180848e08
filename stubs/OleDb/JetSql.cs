// Stand-in for the Jet engine's SQL dialect on SQLite: turns the Jet SQL the program sends into
// SQLite's (#date# and {guid {…}} literals, True/False, one-argument IsNull, + on text, DELETE t
// WHERE, UNION (SELECT …), / as real division, text given to a date or GUID column), gives Jet's
// functions and GUID comparison as SQLite functions, and maps the company schema's column types
// to the .NET types Jet returns. On SQL Server connections it also takes T-SQL (TSql.cs):
// two-argument ISNULL, SELECT name = expression, CONVERT, INSERT … (SELECT …), INFORMATION_SCHEMA.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    internal static class JetSql
    {
        private sealed class Node
        {
            public char Kind;            // W space, S string, N number, I identifier, B [name], O operator, G group, X rewritten
            public string Text;
            public List<Node> Items;     // the inside of a ( … ) group
            public Node(char kind, string text) { Kind = kind; Text = text; }
            public bool Is(string word) => (Kind == 'I' || Kind == 'O') && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
        }

        private static readonly HashSet<string> Keywords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        {
            "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "AS", "ON", "JOIN", "INNER", "LEFT", "RIGHT", "OUTER", "IN", "IS",
            "LIKE", "BETWEEN", "GROUP", "BY", "ORDER", "HAVING", "ASC", "DESC", "DISTINCT", "ALL", "UNION", "SET", "VALUES",
            "INTO", "UPDATE", "DELETE", "INSERT", "CASE", "WHEN", "THEN", "ELSE", "END", "EXISTS", "TOP"
        };
        private static readonly Regex GuidLiteral = new Regex(@"\G\{guid\s*\{([^{}]*)\}\s*\}", RegexOptions.IgnoreCase);

        static JetSql()
        {
            foreach (var t in new[] { typeof(JetAdd), typeof(JetSwitch), typeof(JetStr), typeof(JetNow), typeof(JetFormat), typeof(GuidCollation) })
                SqliteFunction.RegisterFunction(t);
            TSql.Register();
        }

        /// <summary>Makes sure Jet's functions are registered before a SQLite connection opens.</summary>
        internal static void Init() { }

        /// <summary>The SQLite text of a Jet statement, or of a T-SQL one (which may hold Jet's forms too).</summary>
        internal static string Translate(string sql, Func<string, string, string> declaredType, bool tsql = false)
        {
            var tree = Parse(sql);
            Rewrite(tree, declaredType, tsql);
            return Emit(tree);
        }

        private static List<Node> Parse(string sql)
        {
            int pos = 0;
            return Nest(Tokenize(sql ?? ""), ref pos);
        }

        private static List<Node> Tokenize(string s)
        {
            var list = new List<Node>();
            int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                int start = i;
                if (char.IsWhiteSpace(c))
                {
                    while (i < n && char.IsWhiteSpace(s[i])) i++;
                    list.Add(new Node('W', s.Substring(start, i - start)));
                }
                else if (c == '-' && i + 1 < n && s[i + 1] == '-')
                {
                    while (i < n && s[i] != '\n') i++;
                    list.Add(new Node('W', " "));
                }
                else if (c == '\'')
                {
                    for (i++; i < n; i++)
                        if (s[i] == '\'') { if (i + 1 < n && s[i + 1] == '\'') i++; else { i++; break; } }
                    list.Add(new Node('S', s.Substring(start, i - start)));
                }
                else if (c == '[')
                {
                    i = s.IndexOf(']', i) < 0 ? n : s.IndexOf(']', i) + 1;
                    list.Add(new Node('B', s.Substring(start, i - start)));
                }
                else if (c == '#' && s.IndexOf('#', i + 1) > 0)
                {
                    // Jet's date literal (US month/day order or ISO) becomes its day number.
                    i = s.IndexOf('#', i + 1) + 1;
                    string text = s.Substring(start + 1, i - start - 2).Trim();
                    DateTime d;
                    if (!DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out d)
                        && !DateTime.TryParse(text, out d))
                        throw new OleDbException("Syntax error in date in query expression '#" + text + "#'.", null);
                    // A Jet date literal is a Date value, but here it becomes a plain number, the
                    // day count that ToOADate gives. So a date literal selected on its own comes
                    // back as a double: expression columns get no declared type, and ToType passes
                    // their values through unchanged.
                    list.Add(new Node('N', d.ToOADate().ToString("R", CultureInfo.InvariantCulture)));
                }
                else if (c == '{' && GuidLiteral.Match(s, i) is Match m && m.Success)
                {
                    i += m.Length;
                    // Jet holds GUIDs as 16-byte values, but this stub holds them as lower-case
                    // hyphenated text, so a GUID literal becomes a quoted string in that form.
                    list.Add(new Node('S', "'" + GuidText(m.Groups[1].Value).Replace("'", "''") + "'"));
                }
                else if (char.IsLetter(c) || c == '_')
                {
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '$')) i++;
                    list.Add(new Node('I', s.Substring(start, i - start)));
                }
                else if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+'))
                        for (i += 2; i < n && char.IsDigit(s[i]); ) i++;
                    list.Add(new Node('N', s.Substring(start, i - start)));
                }
                else
                {
                    string two = i + 1 < n ? s.Substring(i, 2) : "";
                    i += two == "<>" || two == "<=" || two == ">=" || two == "!=" || two == "||" ? 2 : 1;
                    list.Add(new Node('O', s.Substring(start, i - start)));
                }
            }
            return list;
        }

        private static List<Node> Nest(List<Node> tokens, ref int pos)
        {
            var level = new List<Node>();
            while (pos < tokens.Count)
            {
                var t = tokens[pos++];
                if (t.Is(")")) break;
                if (t.Is("(")) { var g = new Node('G', null); g.Items = Nest(tokens, ref pos); level.Add(g); }
                else level.Add(t);
            }
            return level;
        }

        private static string Emit(List<Node> level)
        {
            var sb = new StringBuilder();
            foreach (var t in level) sb.Append(t.Kind == 'G' ? "(" + Emit(t.Items) + ")" : t.Text);
            return sb.ToString();
        }

        private static int NextSig(List<Node> level, int i)
        {
            for (i++; i < level.Count && level[i].Kind == 'W'; ) i++;
            return i;
        }

        private static int PrevSig(List<Node> level, int i)
        {
            for (i--; i >= 0 && level[i].Kind == 'W'; ) i--;
            return i;
        }

        private static void Rewrite(List<Node> level, Func<string, string, string> declaredType, bool tsql)
        {
            for (int i = 0; i < level.Count; i++)
            {
                var t = level[i];
                int next = NextSig(level, i), prev = PrevSig(level, i);
                Node after = next < level.Count ? level[next] : null;
                if (t.Kind == 'G') Rewrite(t.Items, declaredType, tsql);
                else if (t.Kind == 'S' && prev > 0 && Regex.IsMatch(level[prev].Text ?? "", "^(=|<>|<|>|<=|>=)$")
                         && Stored(t, ColumnType(level, PrevSig(level, prev), declaredType)) is Node stored)
                    level[i] = stored;
                else if (t.Kind == 'I' && (t.Is("True") || t.Is("False")) && !(prev >= 0 && level[prev].Is(".")) && !(after != null && after.Kind == 'G'))
                    level[i] = new Node('N', t.Is("True") ? "-1" : "0");
                else if (t.Is("IsNull") && after != null && after.Kind == 'G' && !after.Items.Any(x => x.Is(",")))
                {
                    // Jet's IsNull(x) is SQLite's (x IS NULL).
                    var inner = new Node('G', null) { Items = after.Items };
                    after.Items = new List<Node> { inner, new Node('W', " IS NULL") };
                    level[i] = new Node('W', "");
                }
                else if (t.Is("IsNull") && after != null && after.Kind == 'G') level[i] = new Node('I', "ifnull");   // T-SQL's ISNULL(x, y)
                else if (tsql && t.Is("SELECT")) AliasAssignments(level, i);
                else if (t.Is("INTO") && after != null && (after.Kind == 'I' || after.Kind == 'B') && NextSig(level, next) < level.Count && level[NextSig(level, next)].Kind == 'G')
                    InsertValues(level, next, NextSig(level, next), declaredType, tsql);
                else if (tsql && t.Is("CONVERT") && after != null && after.Kind == 'G' && Split(after.Items).Count >= 2)
                {
                    Rewrite(after.Items, declaredType, tsql);
                    var parts = Split(after.Items);
                    level.RemoveRange(i + 1, next - i);
                    // CONVERT's third argument, the style, is split off into parts but never used.
                    // SQL Server picks the text layout of a converted date by it. Here a date
                    // converted to text of ten characters or fewer becomes its whole day number,
                    // and a longer one is left as the value itself.
                    level[i] = new Node('X', ConvertCall(Emit(parts[0]).Trim(), parts[1], declaredType));
                }
                else if (tsql && t.Is("INFORMATION_SCHEMA") && after != null && after.Is(".") && NextSig(level, next) < level.Count
                         && (level[NextSig(level, next)].Is("TABLES") || level[NextSig(level, next)].Is("VIEWS")))
                {
                    bool tables = level[NextSig(level, next)].Is("TABLES");
                    level.RemoveRange(i + 1, NextSig(level, next) - i);
                    level[i] = new Node('X', "(SELECT name AS TABLE_NAME, '" + (tables ? "BASE TABLE" : "VIEW") + "' AS TABLE_TYPE FROM sqlite_master WHERE type = '"
                        + (tables ? "table" : "view") + "' AND name NOT LIKE 'sqlite%')");
                }
                else if (t.Is("DELETE") && after != null && (after.Kind == 'I' || after.Kind == 'B') && !after.Is("FROM"))
                    level.Insert(i + 1, new Node('W', " FROM"));
                else if (t.Is("UNION"))
                {
                    int g = after != null && after.Is("ALL") ? NextSig(level, next) : next;
                    if (g < level.Count && level[g].Kind == 'G' && level[g].Items.FirstOrDefault(x => x.Kind != 'W')?.Is("SELECT") == true)
                    {
                        var items = level[g].Items;
                        level.RemoveAt(g);
                        level.InsertRange(g, new[] { new Node('W', " ") }.Concat(items).Concat(new[] { new Node('W', " ") }));
                    }
                }
                else if (!tsql && t.Is("IN") && after != null && after.Kind == 'G' && after.Items.Count(x => x.Kind != 'W') == 1
                         && after.Items.First(x => x.Kind != 'W') is Node inner && inner.Kind == 'G' && inner.Items.FirstOrDefault(x => x.Kind != 'W')?.Is("SELECT") == true)
                    after.Items = inner.Items;   // IN ((SELECT …)) is a subquery to Jet; to SQL Server, as to SQLite, a list of one value
                else if (t.Is("/")) level[i] = new Node('O', "*1.0/");   // Jet's / never truncates to an integer
            }
            RewritePlus(level);
        }

        /// <summary>The OLE DB type of the column named at i (table.column or column), Variant when it names none.</summary>
        private static OleDbType ColumnType(List<Node> level, int i, Func<string, string, string> declaredType)
        {
            if (i < 0 || (level[i].Kind != 'I' && level[i].Kind != 'B')) return OleDbType.Variant;
            int dot = PrevSig(level, i);
            string table = dot > 0 && level[dot].Is(".") ? Unbracket(level[PrevSig(level, dot)].Text ?? "") : null;
            OleDbType type;
            TypeOf(declaredType(table, Unbracket(level[i].Text)), out type);
            return type;
        }

        /// <summary>
        /// Jet and SQL Server turn text compared with or given to a date or GUID column into a date or
        /// GUID: the literal as such a column stores it, or Nothing when it is no date or GUID.
        /// </summary>
        private static Node Stored(Node literal, OleDbType type)
        {
            string text = literal.Text.Substring(1, literal.Text.Length - 2).Replace("''", "'");
            DateTime d;
            Guid g;
            if (type == OleDbType.Date && DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out d))
                return new Node('N', d.ToOADate().ToString("R", CultureInfo.InvariantCulture));
            if (type == OleDbType.Guid && Guid.TryParse(text, out g)) return new Node('S', "'" + g.ToString("D") + "'");
            return null;
        }

        /// <summary>The parts of a list between its top-level commas.</summary>
        private static List<List<Node>> Split(List<Node> items)
        {
            var parts = new List<List<Node>> { new List<Node>() };
            foreach (var x in items)
                if (x.Is(",")) parts.Add(new List<Node>());
                else parts[parts.Count - 1].Add(x);
            return parts;
        }

        /// <summary>The index ranges of the items of the select list that starts after SELECT at index select.</summary>
        private static List<(int from, int to)> SelectItems(List<Node> level, int select)
        {
            var items = new List<(int from, int to)>();
            int i = NextSig(level, select);
            while (i < level.Count && (level[i].Is("DISTINCT") || level[i].Is("ALL"))) i = NextSig(level, i);
            for (int from = i; i <= level.Count; i++)
            {
                var t = i < level.Count ? level[i] : null;
                if (t != null && !t.Is(",") && !t.Is("FROM") && !t.Is("UNION") && !t.Is("WHERE") && !t.Is(";")) continue;
                if (i > from) items.Add((from, i - 1));
                if (t == null || !t.Is(",")) break;
                from = i + 1;
            }
            return items;
        }

        /// <summary>T-SQL's "SELECT name = expression" is "expression AS name".</summary>
        private static void AliasAssignments(List<Node> level, int select)
        {
            var items = SelectItems(level, select);
            for (int k = items.Count - 1; k >= 0; k--)
            {
                int a = level[items[k].from].Kind == 'W' ? NextSig(level, items[k].from) : items[k].from, eq = NextSig(level, a);
                if (eq > items[k].to || !level[eq].Is("=") || !(level[a].Kind == 'B' || (level[a].Kind == 'I' && !Keywords.Contains(level[a].Text)))) continue;
                level.Insert(items[k].to + 1, new Node('W', " AS " + level[a].Text + " "));
                level.RemoveRange(a, eq - a + 1);
            }
        }

        /// <summary>
        /// INSERT INTO t (columns) VALUES (…) or SELECT …: a text literal given to a date or GUID
        /// column becomes what the column stores; T-SQL's INSERT … (SELECT …) loses its brackets.
        /// </summary>
        private static void InsertValues(List<Node> level, int table, int columns, Func<string, string, string> declaredType, bool tsql)
        {
            var names = Split(columns < level.Count ? level[columns].Items : new List<Node>()).Select(p => Unbracket(Emit(p))).ToList();
            int v = NextSig(level, columns);
            if (v < level.Count && level[v].Kind == 'G' && level[v].Items.FirstOrDefault(x => x.Kind != 'W')?.Is("SELECT") == true)
            {
                var inner = level[v].Items;
                level.RemoveAt(v);
                level.InsertRange(v, new[] { new Node('W', " ") }.Concat(inner).Concat(new[] { new Node('W', " ") }));
                v = NextSig(level, v - 1);
            }
            List<Node> values;
            List<(int from, int to)> items;
            if (v < level.Count && level[v].Is("VALUES") && NextSig(level, v) < level.Count && level[NextSig(level, v)].Kind == 'G')
            {
                values = level[NextSig(level, v)].Items;
                items = new List<(int from, int to)>();
                int from = 0;
                for (int i = 0; i <= values.Count; i++)
                    if (i == values.Count || values[i].Is(",")) { items.Add((from, i - 1)); from = i + 1; }
            }
            else if (v < level.Count && level[v].Is("SELECT"))
            {
                if (tsql) AliasAssignments(level, v);
                values = level;
                items = SelectItems(level, v);
            }
            else return;
            string tableName = Unbracket(level[table].Text);
            for (int k = 0; k < items.Count && k < names.Count; k++)
            {
                var sig = Enumerable.Range(items[k].from, Math.Max(0, items[k].to - items[k].from + 1)).Where(x => values[x].Kind != 'W').ToList();
                bool literal = sig.Count > 0 && values[sig[0]].Kind == 'S' && (sig.Count == 1 || (sig.Count == 2 && values[sig[1]].Kind != 'O') || (sig.Count == 3 && values[sig[1]].Is("AS")));
                if (!literal) continue;
                OleDbType type;
                TypeOf(declaredType(tableName, names[k]), out type);
                var stored = Stored(values[sig[0]], type);
                if (stored != null) values[sig[0]] = stored;
            }
        }

        /// <summary>
        /// T-SQL's CONVERT(type, value[, style]): a date made text compares as the date it names (cut
        /// to ten characters or fewer, its day); any other value is CAST.
        /// </summary>
        private static string ConvertCall(string type, List<Node> value, Func<string, string, string> declaredType)
        {
            var sig = value.Where(x => x.Kind != 'W').ToList();
            bool date = (sig.Count == 2 && sig[1].Kind == 'G' && (sig[0].Is("GETDATE") || sig[0].Is("Now")))
                || ((sig.Count == 1 || (sig.Count == 3 && sig[1].Is("."))) && ColumnType(sig, sig.Count - 1, declaredType) == OleDbType.Date);
            var length = Regex.Match(type, @"^n?(?:var)?char\s*(?:\(\s*(\d+)\s*\))?$", RegexOptions.IgnoreCase);
            if (!length.Success || !date) return "CAST(" + Emit(value) + " AS " + type + ")";
            return length.Groups[1].Success && int.Parse(length.Groups[1].Value, CultureInfo.InvariantCulture) <= 10 ? "CAST(" + Emit(value) + " AS INTEGER)" : "(" + Emit(value) + ")";
        }

        private static bool IsOperand(Node t) =>
            t.Kind == 'S' || t.Kind == 'N' || t.Kind == 'B' || t.Kind == 'G' || t.Kind == 'X' || t.Is("?")
            || (t.Kind == 'I' && (!Keywords.Contains(t.Text)));

        private static bool IsBinaryOp(Node t) => t.Kind == 'O' && (t.Text == "+" || t.Text == "-" || t.Text == "*" || t.Text == "*1.0/" || t.Text == "%" || t.Text == "||");

        /// <summary>Jet's + joins text and adds numbers: each + at this level becomes jet_add(a, b).</summary>
        private static void RewritePlus(List<Node> level)
        {
            // Atoms: a dotted name with its call group, or any other single significant node.
            var atoms = new List<(int from, int to, bool operand)>();
            for (int i = 0; i < level.Count; i++)
            {
                if (level[i].Kind == 'W') continue;
                int end = i;
                bool operand = IsOperand(level[i]);
                if (operand && (level[i].Kind == 'I' || level[i].Kind == 'B'))
                {
                    for (int d = NextSig(level, end); d + 1 < level.Count && level[d].Is("."); d = NextSig(level, end))
                        end = NextSig(level, d);
                    int g = NextSig(level, end);
                    if (level[i].Kind == 'I' && g < level.Count && level[g].Kind == 'G') end = g;
                }
                atoms.Add((i, Math.Min(end, level.Count - 1), operand));
                i = end;
            }
            // Chains: unary* operand (binary-op unary* operand)*; those with a + are folded, last first.
            var chains = new List<(int first, int last)>();
            Func<int, bool> unary = k => level[atoms[k].from].Is("-") || level[atoms[k].from].Is("+");
            for (int a = 0; a < atoms.Count; a++)
            {
                int k = a;
                while (k < atoms.Count && unary(k)) k++;
                if (k >= atoms.Count || !atoms[k].operand) continue;
                int last = k, plus = 0;
                while (last + 1 < atoms.Count && IsBinaryOp(level[atoms[last + 1].from]))
                {
                    int m = last + 2;
                    while (m < atoms.Count && unary(m)) m++;
                    if (m >= atoms.Count || !atoms[m].operand) break;
                    if (level[atoms[last + 1].from].Is("+")) plus++;
                    last = m;
                }
                if (plus > 0) chains.Add((a, last));
                a = last;
            }
            for (int c = chains.Count - 1; c >= 0; c--) Fold(level, atoms, chains[c].first, chains[c].last);
        }

        private static void Fold(List<Node> level, List<(int from, int to, bool operand)> atoms, int first, int last)
        {
            string acc = null, term = "", op = null;
            for (int a = first; a <= last; a++)
            {
                bool additive = (level[atoms[a].from].Is("+") || level[atoms[a].from].Is("-")) && a > first && atoms[a - 1].operand;
                if (additive)
                {
                    acc = acc == null ? term : op == "+" ? "jet_add(" + acc + "," + term + ")" : acc + "-" + term;
                    op = level[atoms[a].from].Text;
                    term = "";
                }
                else term += Emit(level.GetRange(atoms[a].from, atoms[a].to - atoms[a].from + 1));
            }
            acc = op == "+" ? "jet_add(" + acc + "," + term + ")" : acc + "-" + term;
            int from = atoms[first].from, to = atoms[last].to;
            level.RemoveRange(from, to - from + 1);
            level.Insert(from, new Node('X', acc));
        }

        /// <summary>The column lists of every SELECT in a statement, outermost first: name or alias, expression text.</summary>
        internal static List<List<KeyValuePair<string, string>>> SelectLists(string sqliteSql)
        {
            var lists = new List<List<KeyValuePair<string, string>>>();
            Collect(Parse(sqliteSql), lists);
            return lists;
        }

        private static void Collect(List<Node> level, List<List<KeyValuePair<string, string>>> lists)
        {
            for (int i = 0; i < level.Count; i++)
                if (level[i].Kind == 'G') Collect(level[i].Items, lists);
                else if (level[i].Is("SELECT")) lists.Add(SelectList(level, i));
        }

        private static List<KeyValuePair<string, string>> SelectList(List<Node> level, int i)
        {
            var items = new List<KeyValuePair<string, string>>();
            var item = new List<Node>();
            for (i++; i <= level.Count; i++)
            {
                var t = i < level.Count ? level[i] : null;
                if (t == null || t.Is(",") || t.Is("FROM") || t.Is("UNION") || t.Is(";"))
                {
                    var sig = item.Where(x => x.Kind != 'W').ToList();
                    if (sig.Count > 0)
                    {
                        int n = sig.Count;
                        bool alias = n >= 2 && (sig[n - 1].Kind == 'I' || sig[n - 1].Kind == 'B') && !sig[n - 2].Is(".") && (sig[n - 2].Is("AS") || IsOperand(sig[n - 2]));
                        var expr = alias ? sig.Take(sig[n - 2].Is("AS") ? n - 2 : n - 1).ToList() : sig;
                        string name = alias || sig[n - 1].Kind != 'G' ? Unbracket(sig[n - 1].Text) : Emit(expr);
                        items.Add(new KeyValuePair<string, string>(name, Emit(expr)));
                    }
                    item.Clear();
                    if (t == null || !t.Is(",")) break;
                }
                else if (item.Count > 0 || !(t.Is("DISTINCT") || t.Is("ALL") || t.Kind == 'W')) item.Add(t);
            }
            return items;
        }

        internal static string Unbracket(string name) => name.Trim().TrimStart('[').TrimEnd(']');

        /// <summary>Jet's text form of a GUID literal, as stored: no braces, lower case.</summary>
        internal static string GuidText(string text)
        {
            Guid g;
            return Guid.TryParse(text.Trim(), out g) ? g.ToString("D") : text.Trim();
        }

        /// <summary>The .NET type and OLE DB type of a declared column type of the company schema.</summary>
        internal static Type TypeOf(string declared, out OleDbType oleDbType)
        {
            string name = Regex.Match(declared ?? "", @"^\s*([A-Za-z]*)").Groups[1].Value.ToUpperInvariant();
            switch (name)
            {
                case "GUID": oleDbType = OleDbType.Guid; return typeof(Guid);
                case "DATETIME": case "DATE": oleDbType = OleDbType.Date; return typeof(DateTime);
                case "CURRENCY": case "DECIMAL": case "MONEY": oleDbType = OleDbType.Currency; return typeof(decimal);
                case "DOUBLE": case "REAL": case "FLOAT": oleDbType = OleDbType.Double; return typeof(double);
                case "SHORT": case "SMALLINT": oleDbType = OleDbType.SmallInt; return typeof(short);
                case "LONG": case "INT": case "INTEGER": oleDbType = OleDbType.Integer; return typeof(int);
                case "LONGTEXT": case "MEMO": oleDbType = OleDbType.LongVarWChar; return typeof(string);
                case "": oleDbType = OleDbType.Variant; return null;
                default: oleDbType = OleDbType.VarWChar; return typeof(string);
            }
        }

        /// <summary>A value as a column of the given type holds it in a DataTable (DBNull when it can't).</summary>
        internal static object ToType(object raw, Type type)
        {
            if (raw == null || raw is DBNull) return DBNull.Value;
            if (type == null || type == typeof(object) || type.IsInstanceOfType(raw)) return raw;
            var inv = CultureInfo.InvariantCulture;
            try
            {
                if (type == typeof(string)) return raw is double d ? d.ToString("R", inv) : Convert.ToString(raw, inv);
                if (type == typeof(byte[])) return DBNull.Value;
                if (type == typeof(Guid)) return raw is byte[] b && b.Length == 16 ? new Guid(b) : (object)Guid.Parse(Convert.ToString(raw, inv));
                if (raw is string s)
                {
                    DateTime dt;
                    if (type == typeof(DateTime))
                        return DateTime.TryParse(s, inv, DateTimeStyles.None, out dt) || DateTime.TryParse(s, out dt) ? (object)dt : DBNull.Value;
                    double n;
                    if (!double.TryParse(s, NumberStyles.Float, inv, out n)) return DBNull.Value;
                    raw = n;
                }
                if (type == typeof(DateTime)) return DateTime.FromOADate(Convert.ToDouble(raw, inv));
                return Convert.ChangeType(raw, type, inv);
            }
            catch (Exception e) when (e is FormatException || e is InvalidCastException || e is OverflowException || e is ArgumentException)
            {
                return DBNull.Value;
            }
        }

        /// <summary>A parameter value as SQLite stores it the Jet way: dates as day numbers, yes/no as -1/0.</summary>
        internal static object ToSqlite(object value, OleDbType type)
        {
            switch (value)
            {
                case null: return DBNull.Value;
                case DateTime d: return d.ToOADate();
                case Guid g: return g.ToString("D");
                case bool b: return b ? -1L : 0L;
                // Jet's Currency is an exact fixed-point value, but a decimal parameter is stored
                // here as a double, so an amount can come back rounded to the nearest double.
                case decimal m: return (double)m;
                case Enum e: return Convert.ToInt64(e, CultureInfo.InvariantCulture);
                case char c: return c.ToString();
                case string s when type == OleDbType.Date && DateTime.TryParse(s, out var sd): return sd.ToOADate();
                case string s when type == OleDbType.Guid: return GuidText(s);
                default: return value;
            }
        }

        private static bool IsNumber(object o) => o is long || o is double;
        private static double Number(object o) => Convert.ToDouble(o, CultureInfo.InvariantCulture);

        [SqliteFunction(Name = "jet_add", Arguments = 2, FuncType = FunctionType.Scalar)]
        private sealed class JetAdd : SqliteFunction
        {
            public override object Invoke(object[] a)
            {
                object x = a[0], y = a[1];
                if (x is DBNull || y is DBNull) return DBNull.Value;
                if (x is long lx && y is long ly) return lx + ly;
                double dx, dy;
                var inv = CultureInfo.InvariantCulture;
                bool nx = IsNumber(x) || (!(y is string) && double.TryParse(x as string, NumberStyles.Float, inv, out dx));
                bool ny = IsNumber(y) || (!(x is string) && double.TryParse(y as string, NumberStyles.Float, inv, out dy));
                if (nx && ny) return Number(x) + Number(y);
                return ToType(x, typeof(string)) + (string)ToType(y, typeof(string));
            }
        }

        [SqliteFunction(Name = "Switch", Arguments = -1, FuncType = FunctionType.Scalar)]
        private sealed class JetSwitch : SqliteFunction
        {
            public override object Invoke(object[] a)
            {
                // Arguments are read in pairs, condition then value. An unpaired last argument is
                // skipped, whereas VBA's Switch raises an error when the parts are not properly
                // paired. A condition that is text and not a number gives DBNull from ToType and
                // so counts as false.
                for (int i = 0; i + 1 < a.Length; i += 2)
                {
                    var c = ToType(a[i], typeof(double));
                    if (!(c is DBNull) && (double)c != 0) return a[i + 1];
                }
                return DBNull.Value;
            }
        }

        [SqliteFunction(Name = "Str", Arguments = 1, FuncType = FunctionType.Scalar)]
        private sealed class JetStr : SqliteFunction
        {
            public override object Invoke(object[] a) => a[0] is DBNull ? (object)DBNull.Value : Microsoft.VisualBasic.Conversion.Str(a[0]);
        }

        [SqliteFunction(Name = "Now", Arguments = 0, FuncType = FunctionType.Scalar)]
        private sealed class JetNow : SqliteFunction
        {
            /// <summary>
            /// Jet's Now() gives a Date value. This one gives the local time as a day number, the
            /// same form this stub stores dates in, so it compares directly with date columns and
            /// date literals.
            /// </summary>
            public override object Invoke(object[] a) => DateTime.Now.ToOADate();
        }

        [SqliteFunction(Name = "Format", Arguments = 2, FuncType = FunctionType.Scalar)]
        private sealed class JetFormat : SqliteFunction
        {
            public override object Invoke(object[] a)
            {
                if (a[0] is DBNull) return DBNull.Value;
                object v = a[0] is string ? ToType(a[0], typeof(double)) : a[0];
                // This function is registered with exactly two arguments, so Format(x) with the
                // format left out, which Jet accepts, fails here. Numeric text is formatted as a
                // number, and other text is passed to Format unchanged.
                return Microsoft.VisualBasic.Strings.Format(v is DBNull ? a[0] : v, a[1] as string ?? "");
            }
        }

        /// <summary>GUID columns compare with or without braces and in any case, as Jet's GUIDs do.</summary>
        [SqliteFunction(Name = "JETGUID", FuncType = FunctionType.Collation)]
        private sealed class GuidCollation : SqliteFunction
        {
            public override int Compare(string x, string y) =>
                string.Compare(x.Trim().Trim('{', '}'), y.Trim().Trim('{', '}'), StringComparison.OrdinalIgnoreCase);
        }
    }
}
