// Stand-in for SQL Server: cuts a T-SQL batch into statements, turns the few T-SQL forms the callers use into SQLite (INSERT without INTO, TOP n, dbo. prefixes, isnull, getdate() and friends, UPDATE a SET a.col = ... FROM T a, ..., int IDENTITY and (max) sizes in CREATE TABLE,
// uniqueidentifier and bit columns in CREATE TABLE, select items written alias = expression, CONVERT(float, x), DATENAME(hh, x), master..sysprocesses with db_id(name), BACKUP DATABASE, RESTORE DATABASE and KILL) and runs them on SQLite.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using Microsoft.Data.Sqlite;
using SQLitePCL;

namespace SqlServerStandIn
{
    internal enum ColKind { Text, Int, BigInt, Float, Bit, DateTime, Decimal, Binary, Guid }

    internal struct ColType
    {
        public ColKind Kind;
        public bool Max;
        public int Scale;
    }

    internal sealed class ResultSet
    {
        public string[] Names;
        public ColType[] Types;
        public List<object[]> Rows = new List<object[]>();
        // Browse mode (SET NO_BROWSETABLE ON): base tables, and per column its table (1-based, 0 = none), COLINFO status and base name.
        public List<string> Tables;
        public int[] TableNum, Status;
        public string[] BaseNames;
    }

    /// <summary>A statement the engine refused, reported to the client as an ERROR token.</summary>
    internal sealed class SqlError : Exception
    {
        public readonly int Number;
        public SqlError(int number, string message) : base(message) { Number = number; }
    }

    internal enum StmtKind { Select, Insert, Update, Delete, BeginTran, CommitTran, RollbackTran, SetOption, Use, Backup, Restore, Kill, Other }

    internal sealed class Statement
    {
        public StmtKind Kind;
        public string Sql;          // the SQLite text
        public string Option;       // SET option name, upper case; USE database name; BACKUP/RESTORE file (a parameter or a literal); KILL process id
        public bool OptionOn;
        public int CurCmd
        {
            get
            {
                switch (Kind)
                {
                    case StmtKind.Select: return 0xC1;
                    case StmtKind.Insert: return 0xC3;
                    case StmtKind.Delete: return 0xC4;
                    case StmtKind.Update: return 0xC5;
                    default: return 0;
                }
            }
        }
    }

    internal static class SqlEngine
    {
        // ---- cutting and translating ----

        private struct Tok
        {
            public string Text;
            public bool Sig;    // not whitespace or comment
            public bool Word;
        }

        private static List<Tok> Tokenize(string sql)
        {
            var toks = new List<Tok>();
            int i = 0, n = sql.Length;
            while (i < n)
            {
                char c = sql[i];
                int start = i;
                bool sig = true, word = false;
                if (char.IsWhiteSpace(c)) { while (i < n && char.IsWhiteSpace(sql[i])) i++; sig = false; }
                else if (c == '-' && i + 1 < n && sql[i + 1] == '-') { while (i < n && sql[i] != '\n') i++; sig = false; }
                else if (c == '/' && i + 1 < n && sql[i + 1] == '*')
                {
                    int e = sql.IndexOf("*/", i + 2, StringComparison.Ordinal);
                    i = e < 0 ? n : e + 2; sig = false;
                }
                else if (c == '\'' || c == '"' || c == '[')
                {
                    char close = c == '[' ? ']' : c;
                    i++;
                    while (i < n)
                    {
                        if (sql[i] == close)
                        {
                            if (i + 1 < n && sql[i + 1] == close) { i += 2; continue; }
                            i++; break;
                        }
                        i++;
                    }
                }
                else if (char.IsLetterOrDigit(c) || c == '_' || c == '@' || c == '#' || c == '$')
                {
                    while (i < n && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_' || sql[i] == '@' || sql[i] == '#' || sql[i] == '$' || (char.IsDigit(c) && sql[i] == '.'))) i++;
                    word = !char.IsDigit(c);
                }
                else i++;
                string text = sql.Substring(start, i - start);
                // N'...' is a Unicode literal in T-SQL; SQLite strings are Unicode already.
                if (text.StartsWith("'") && toks.Count > 0 && toks[toks.Count - 1].Word && toks[toks.Count - 1].Text.Equals("N", StringComparison.OrdinalIgnoreCase))
                    toks.RemoveAt(toks.Count - 1);
                toks.Add(new Tok { Text = text, Sig = sig, Word = word });
            }
            return toks;
        }

        private static bool Is(Tok t, string word) { return t.Sig && string.Equals(t.Text, word, StringComparison.OrdinalIgnoreCase); }

        public static List<Statement> Split(string batch)
        {
            var result = new List<Statement>();
            var current = new List<Tok>();
            int depth = 0;
            string first = null, prev = null;
            bool updateWithoutSet = false, hasValues = false;
            foreach (var t in Tokenize(batch))
            {
                if (t.Sig && t.Text == ";") { Add(result, current); current = new List<Tok>(); first = prev = null; depth = 0; continue; }
                if (t.Sig && t.Text == "(") depth++;
                if (t.Sig && t.Text == ")") depth--;
                // T-SQL needs no ';' between statements: a new one starts at a keyword that can only begin one.
                if (t.Word && depth == 0 && first != null && StartsStatement(t.Text.ToUpperInvariant(), first, prev, updateWithoutSet, hasValues))
                {
                    Add(result, current); current = new List<Tok>(); first = prev = null;
                }
                current.Add(t);
                if (!t.Sig) continue;
                string up = t.Text.ToUpperInvariant();
                if (first == null) { first = up; updateWithoutSet = hasValues = false; }
                if (depth == 0 && up == "UPDATE") updateWithoutSet = true;
                if (depth == 0 && up == "SET") updateWithoutSet = false;
                if (up == "VALUES") hasValues = true;
                prev = up;
            }
            Add(result, current);
            return result;
        }

        private static bool StartsStatement(string word, string first, string prev, bool updateWithoutSet, bool hasValues)
        {
            switch (word)
            {
                case "SET": return !updateWithoutSet;
                case "INSERT": case "DELETE": case "UPDATE":
                    return prev != "ON" && prev != "OF" && prev != "FOR" && prev != "DO" && prev != ",";
                case "SELECT":
                    if (prev == "UNION" || prev == "ALL" || prev == "EXCEPT" || prev == "INTERSECT" || prev == "AS" || first == "WITH") return false;
                    return !(first == "INSERT" && !hasValues);
                case "BEGIN": case "COMMIT": case "ROLLBACK":
                    return prev != "OR" && prev != "CONFLICT";
                case "CREATE": case "DROP": case "ALTER": case "DECLARE": case "EXEC": case "EXECUTE": case "USE": case "RESTORE":
                    return true;
                default: return false;
            }
        }

        private static void Add(List<Statement> result, List<Tok> toks)
        {
            var sig = new List<int>();
            for (int i = 0; i < toks.Count; i++) if (toks[i].Sig) sig.Add(i);
            if (sig.Count == 0) return;
            var st = new Statement { Kind = StmtKind.Other };
            string first = toks[sig[0]].Text.ToUpperInvariant();
            Func<int, Tok> S = k => k < sig.Count ? toks[sig[k]] : default(Tok);
            switch (first)
            {
                case "SELECT": st.Kind = StmtKind.Select; break;
                case "WITH": st.Kind = StmtKind.Select; break;
                case "INSERT": st.Kind = StmtKind.Insert; break;
                case "UPDATE": st.Kind = StmtKind.Update; break;
                case "DELETE": st.Kind = StmtKind.Delete; break;
                case "BEGIN":
                    if (Is(S(1), "TRAN") || Is(S(1), "TRANSACTION")) st.Kind = StmtKind.BeginTran;
                    break;
                case "COMMIT": st.Kind = StmtKind.CommitTran; break;
                case "ROLLBACK": st.Kind = StmtKind.RollbackTran; break;
                case "USE":
                    if (sig.Count == 2) { st.Kind = StmtKind.Use; st.Option = S(1).Text.Trim('[', ']', '"'); }
                    break;
                case "BACKUP":
                case "RESTORE":   // BACKUP DATABASE db TO DISK = file, RESTORE DATABASE db FROM DISK = file
                    // Only the bare seven-token form is recognized; SQL Server also accepts
                    // trailing WITH options such as INIT or REPLACE, but a statement with them
                    // stays Other here.
                    if (sig.Count == 7 && Is(S(1), "DATABASE") && Is(S(4), "DISK") && S(5).Text == "=") { st.Kind = first == "BACKUP" ? StmtKind.Backup : StmtKind.Restore; st.Option = S(6).Text; }
                    break;
                case "KILL":
                    if (sig.Count == 2) { st.Kind = StmtKind.Kill; st.Option = S(1).Text; }
                    break;
                case "SET":
                    if (sig.Count >= 2 && !S(1).Text.StartsWith("@"))
                    {
                        st.Kind = StmtKind.SetOption;
                        st.Option = S(1).Text.ToUpperInvariant();
                        st.OptionOn = Is(S(sig.Count - 1), "ON");
                    }
                    break;
            }

            // INSERT tbl ... -> INSERT INTO tbl ...
            if (st.Kind == StmtKind.Insert && sig.Count > 1 && !Is(S(1), "INTO"))
                toks[sig[0]] = new Tok { Text = toks[sig[0]].Text + " INTO", Sig = true, Word = true };

            // SELECT [DISTINCT] TOP n / TOP (n) ... -> SELECT ... LIMIT n
            string limit = null;
            if (st.Kind == StmtKind.Select && first == "SELECT")
            {
                int j = Is(S(1), "DISTINCT") || Is(S(1), "ALL") ? 2 : 1;
                if (Is(S(j), "TOP"))
                {
                    if (S(j + 1).Text == "(" && S(j + 3).Text == ")")
                    {
                        limit = S(j + 2).Text;
                        for (int k = j; k <= j + 3; k++) toks[sig[k]] = new Tok { Text = " " };
                    }
                    else if (S(j + 1).Text != null)
                    {
                        // Only the one token after TOP becomes the limit; the PERCENT and WITH
                        // TIES forms that SQL Server accepts are not rewritten and stay in the
                        // text.
                        limit = S(j + 1).Text;
                        for (int k = j; k <= j + 1; k++) toks[sig[k]] = new Tok { Text = " " };
                    }
                }
            }

            // [db.]dbo.name -> name
            for (int k = 0; k < sig.Count; k++)
            {
                var t = toks[sig[k]];
                string next = S(k + 1).Text;
                if ((Is(t, "dbo") || Is(t, "[dbo]")) && next == ".")
                {
                    toks[sig[k]] = new Tok { Text = "" };
                    toks[sig[k + 1]] = new Tok { Text = "" };
                    if (k >= 2 && toks[sig[k - 1]].Text == ".")
                    {
                        toks[sig[k - 1]] = new Tok { Text = "" };
                        toks[sig[k - 2]] = new Tok { Text = "" };
                    }
                }
                else if (t.Text == "." && next == "." && k > 0 && toks[sig[k - 1]].Word && S(k + 2).Word)
                {
                    // db..name -> name
                    toks[sig[k - 1]] = toks[sig[k]] = toks[sig[k + 1]] = new Tok { Text = "" };
                }
                else if (Is(t, "sysprocesses")) toks[sig[k]] = new Tok { Text = "(SELECT value ->> 'spid' AS spid, value ->> 'dbid' AS dbid FROM json_each(sysprocesses()))" };
                // CONVERT(float, x), DATENAME(hh, x): the type or date part goes to the function as text.
                else if ((Is(t, "CONVERT") || Is(t, "DATENAME")) && next == "(" && S(k + 2).Word && S(k + 3).Text == ",")
                    toks[sig[k + 2]] = new Tok { Text = "'" + S(k + 2).Text + "'", Sig = true };
                else if (Is(t, "ISNULL") && next == "(") toks[sig[k]] = new Tok { Text = "ifnull" };   // ISNULL is an operator in SQLite
                else if (Is(t, "@@IDENTITY")) toks[sig[k]] = new Tok { Text = "last_insert_rowid()" };
                else if (Is(t, "SCOPE_IDENTITY")) toks[sig[k]] = new Tok { Text = "last_insert_rowid" };
                else if (first == "CREATE" && Is(t, "IDENTITY") && next == "(")
                {
                    // int IDENTITY(1,1) -> INTEGER: SQLite numbers the rows of an INTEGER PRIMARY KEY itself.
                    if (k > 0 && Is(toks[sig[k - 1]], "INT")) toks[sig[k - 1]] = new Tok { Text = "INTEGER", Sig = true, Word = true };
                    // The seed and step of IDENTITY(seed, step) are dropped, and SQLite numbers an
                    // INTEGER column only when it is the primary key; SQL Server starts at the
                    // seed, adds the step for each row and needs no key for that.
                    int end = k;
                    while (end + 1 < sig.Count && toks[sig[end]].Text != ")") end++;
                    for (int e = k; e <= end; e++) toks[sig[e]] = new Tok { Text = "" };
                    k = end;
                }
                else if (first == "CREATE" && Is(t, "MAX") && k > 0 && toks[sig[k - 1]].Text == "(" && next == ")")
                {
                    // nvarchar(max), varbinary(max): SQLite takes the type name without a size.
                    toks[sig[k - 1]] = toks[sig[k]] = toks[sig[k + 1]] = new Tok { Text = "" };
                }
                else if (first == "CREATE" && Is(S(1), "TABLE") && k > 3 && Is(t, "UNIQUEIDENTIFIER"))
                {
                    // [col] uniqueidentifier: GUID text, compared without regard to case, and a value that is no GUID refused (error 8169).
                    toks[sig[k]] = new Tok { Text = t.Text + " COLLATE uniqueidentifier CONSTRAINT uniqueidentifier CHECK (isguid(" + toks[sig[k - 1]].Text + "))", Sig = true, Word = true };
                }
                else if (first == "CREATE" && Is(S(1), "TABLE") && k > 3 && Is(t, "BIT"))
                {
                    // [col] bit: text affinity, so that 'True'/'False', 1/0 and '1'/'0', stored or compared, meet under the bit collation.
                    toks[sig[k]] = new Tok { Text = t.Text + " text COLLATE bit", Sig = true, Word = true };
                }
            }

            if (st.Kind == StmtKind.Update) UpdateFrom(toks);
            SelectAliases(toks);

            var sb = new StringBuilder();
            foreach (var t in toks) sb.Append(t.Text);
            // LIMIT goes on the end of the whole statement, so after a UNION it limits the
            // combined rows, while SQL Server's TOP in the first SELECT limits only that SELECT.
            if (limit != null) sb.Append(" LIMIT ").Append(limit);
            st.Sql = sb.ToString().Trim();
            result.Add(st);
        }

        // UPDATE a SET a.col = ... FROM T a, T2 b WHERE ... -> UPDATE T AS a SET col = ... FROM T2 b WHERE ...:
        // SQLite takes no qualified SET target, and the table it updates may not stand in its FROM as well.
        private static void UpdateFrom(List<Tok> toks)
        {
            var s = new List<int>();
            for (int i = 0; i < toks.Count; i++) if (toks[i].Sig) s.Add(i);
            Func<int, string> T = k => k < s.Count ? toks[s[k]].Text : "";
            Action<int> Blank = k => toks[s[k]] = new Tok { Text = "" };
            int set = -1, from = -1, where = s.Count, depth = 0;
            for (int k = 1; k < s.Count && where == s.Count; k++)
            {
                if (T(k) == "(") depth++;
                else if (T(k) == ")") depth--;
                else if (depth != 0) continue;
                else if (set < 0) { if (Is(toks[s[k]], "SET")) set = k; }
                else if (from < 0 && Is(toks[s[k]], "FROM")) from = k;
                else if (Is(toks[s[k]], "WHERE")) where = k;
            }
            if (set < 0) return;
            depth = 0;
            for (int k = set + 1; k < (from < 0 ? where : from); k++)
            {
                if (T(k) == "(") depth++;
                else if (T(k) == ")") depth--;
                else if (depth == 0 && (k == set + 1 || T(k - 1) == ",") && T(k + 1) == "." && T(k + 3) == "=") { Blank(k); Blank(k + 1); }
            }
            if (from < 0 || set != 2) return;
            string target = T(1).Trim('[', ']');
            for (int a = from + 1; a < where; )
            {
                int b = a;
                for (depth = 0; b < where && (depth > 0 || T(b) != ","); b++) depth += T(b) == "(" ? 1 : T(b) == ")" ? -1 : 0;
                string table = T(a), alias = b - a == 2 ? T(a + 1) : b - a == 3 && Is(toks[s[a + 1]], "AS") ? T(a + 2) : b - a == 1 ? null : "";
                if (alias != "" && string.Equals((alias ?? table).Trim('[', ']'), target, StringComparison.OrdinalIgnoreCase))
                {
                    if (alias != null) toks[s[1]] = new Tok { Text = table + " AS " + alias, Sig = true, Word = true };
                    for (int k = a; k < b; k++) Blank(k);
                    if (b < where) Blank(b);
                    else if (a - 1 > from) Blank(a - 1);
                    else Blank(from);
                    return;
                }
                a = b + 1;
            }
        }

        // SELECT alias = expression, ... -> SELECT expression AS alias, ... (a name starting with @ is a variable being set, not an alias).
        private static void SelectAliases(List<Tok> toks)
        {
            var s = new List<int>();
            for (int i = 0; i < toks.Count; i++) if (toks[i].Sig) s.Add(i);
            for (int k = 0; k < s.Count; k++)
            {
                if (!Is(toks[s[k]], "SELECT")) continue;
                int item = k + 1 < s.Count && (Is(toks[s[k + 1]], "DISTINCT") || Is(toks[s[k + 1]], "ALL")) ? k + 2 : k + 1;
                for (int e = item, depth = 0; e <= s.Count; e++)
                {
                    string t = e < s.Count ? toks[s[e]].Text : "";
                    depth += t == "(" ? 1 : t == ")" ? -1 : 0;
                    bool end = e == s.Count || depth < 0 || (depth == 0 && " FROM INTO WHERE GROUP HAVING ORDER UNION EXCEPT INTERSECT ".Contains(" " + t.ToUpperInvariant() + " "));
                    if (!end && (depth != 0 || t != ",")) continue;
                    if (e - item >= 3 && toks[s[item]].Word && !toks[s[item]].Text.StartsWith("@") && toks[s[item + 1]].Text == "=")
                    {
                        string alias = toks[s[item]].Text;
                        toks[s[item]] = toks[s[item + 1]] = new Tok { Text = "" };
                        toks[s[e - 1]] = new Tok { Text = toks[s[e - 1]].Text + " AS " + alias, Sig = true };
                    }
                    if (end) break;
                    item = e + 1;
                }
            }
        }

        // ---- running ----

        /// <summary>Runs one statement. Answers a result set for statements that give columns (rows also when withRows), and the rows changed.</summary>
        public static ResultSet Run(SqliteConnection conn, Statement st, IList<KeyValuePair<string, object>> parameters, bool withRows, bool keyInfo, out int changed, Action<SqliteCommand> running = null)
        {
            try
            {
                using (var cmd = conn.CreateCommand())
                {
                    if (running != null) running(cmd);
                    cmd.CommandText = st.Sql;
                    if (parameters != null)
                        foreach (var p in parameters)
                            if (st.Sql.IndexOf(p.Key, StringComparison.OrdinalIgnoreCase) >= 0)
                                cmd.Parameters.Add(new SqliteParameter(p.Key, p.Value ?? DBNull.Value));
                    using (var r = cmd.ExecuteReader())
                    {
                        ResultSet rs = null;
                        if (r.FieldCount > 0)
                        {
                            rs = new ResultSet { Names = new string[r.FieldCount], Types = new ColType[r.FieldCount] };
                            var declared = DeclaredTypes(conn, st.Sql, r.FieldCount);
                            for (int i = 0; i < r.FieldCount; i++)
                            {
                                rs.Names[i] = r.GetName(i);
                            }
                            if (keyInfo) BrowseInfo(conn, r, rs, ref declared);
                            while (withRows && r.Read())
                            {
                                var row = new object[rs.Names.Length];
                                for (int i = 0; i < r.FieldCount; i++) row[i] = Cell(r, i, declared[i]);
                                rs.Rows.Add(row);
                            }
                            for (int i = 0; i < rs.Types.Length; i++) rs.Types[i] = TypeOf(rs, i, declared[i]);
                        }
                        changed = rs != null ? rs.Rows.Count : r.RecordsAffected;
                        return rs;
                    }
                }
            }
            catch (SqliteException e)
            {
                throw Translate(e);
            }
            finally
            {
                if (running != null) running(null);
            }
        }

        // The declared type of each column, upper case ("" for an expression); the reader's GetDataTypeName names the value's own type where none is declared.
        private static string[] DeclaredTypes(SqliteConnection conn, string sql, int n)
        {
            var declared = new string[n];
            sqlite3_stmt stmt;
            string tail;
            if (raw.sqlite3_prepare_v2(conn.Handle, sql, out stmt, out tail) != raw.SQLITE_OK) stmt = null;
            for (int i = 0; i < n; i++)
                declared[i] = (stmt == null ? "" : raw.sqlite3_column_decltype(stmt, i).utf8_to_string() ?? "").ToUpperInvariant();
            if (stmt != null) stmt.Dispose();
            return declared;
        }

        private static void BrowseInfo(SqliteConnection conn, SqliteDataReader r, ResultSet rs, ref string[] declared)
        {
            int n = rs.Names.Length;
            rs.Tables = new List<string>();
            rs.TableNum = new int[n]; rs.Status = new int[n]; rs.BaseNames = new string[n];
            var schema = r.GetSchemaTable();
            for (int i = 0; i < n && i < schema.Rows.Count; i++)
            {
                var row = schema.Rows[i];
                string table = row["BaseTableName"] as string, column = row["BaseColumnName"] as string;
                if (true.Equals(row["IsExpression"]) || string.IsNullOrEmpty(table) || string.IsNullOrEmpty(column))
                {
                    rs.Status[i] = 0x04;
                    continue;
                }
                int t = rs.Tables.FindIndex(x => string.Equals(x, table, StringComparison.OrdinalIgnoreCase));
                if (t < 0) { rs.Tables.Add(table); t = rs.Tables.Count - 1; }
                rs.TableNum[i] = t + 1;
                rs.BaseNames[i] = column;
                if (true.Equals(row["IsKey"])) rs.Status[i] |= 0x08;
                if (schema.Columns.Contains("IsHidden") && true.Equals(row["IsHidden"])) rs.Status[i] |= 0x10;
                if (!string.Equals(column, rs.Names[i], StringComparison.Ordinal)) rs.Status[i] |= 0x20;
            }
            // The key columns of those tables that the statement leaves out follow as hidden columns (without values), as in SQL Server's browse mode.
            for (int t = 0; t < rs.Tables.Count; t++)
                using (var cmd = conn.CreateCommand())
                {
                    cmd.CommandText = "SELECT name, type FROM pragma_table_info(@table) WHERE pk > 0 ORDER BY pk";
                    cmd.Parameters.AddWithValue("@table", rs.Tables[t]);
                    using (var k = cmd.ExecuteReader())
                        while (k.Read())
                        {
                            string column = k.GetString(0);
                            bool selected = false;
                            for (int i = 0; i < n; i++) selected |= rs.TableNum[i] == t + 1 && string.Equals(rs.BaseNames[i], column, StringComparison.OrdinalIgnoreCase);
                            if (selected) continue;
                            n++;
                            Array.Resize(ref rs.Names, n); Array.Resize(ref declared, n);
                            Array.Resize(ref rs.TableNum, n); Array.Resize(ref rs.Status, n); Array.Resize(ref rs.BaseNames, n);
                            rs.Names[n - 1] = rs.BaseNames[n - 1] = column;
                            declared[n - 1] = k.GetString(1).ToUpperInvariant();
                            rs.TableNum[n - 1] = t + 1;
                            rs.Status[n - 1] = 0x08 | 0x10;
                        }
                }
            Array.Resize(ref rs.Types, n);
        }

        private static object Cell(SqliteDataReader r, int i, string declared)
        {
            if (r.IsDBNull(i)) return null;
            try { return Typed(r, i, declared); } catch { }
            try
            {
                // A date column may hold dates written as text in another form (VB's Now, say).
                string text = r.GetString(i);
                DateTime d;
                if ((declared.Contains("DATE") || declared.Contains("TIME")) &&
                    (DateTime.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, out d) || DateTime.TryParse(text, out d)))
                    return d;
                return text;
            }
            catch { }
            try { return r.GetInt64(i); } catch { }
            try { return r.GetDouble(i); } catch { }
            long n = r.GetBytes(i, 0, null, 0, 0);
            var b = new byte[n];
            r.GetBytes(i, 0, b, 0, (int)n);
            return b;
        }

        // The reader gives SQLite's own types (long, double, string, byte[]); the value takes the type its column declares, a date only from text.
        private static object Typed(SqliteDataReader r, int i, string declared)
        {
            object v = r.GetValue(i);
            if (declared.Contains("INT")) return r.GetInt64(i);
            // Text that names no bit makes .Value throw, and Cell then returns the text itself; a
            // bit column carries no check, so such text can be stored, where SQL Server refuses it
            // with a conversion error.
            if (declared.Contains("BIT") || declared.Contains("BOOL")) return v is string ? BitOf((string)v).Value : r.GetBoolean(i);
            if (declared.Contains("REAL") || declared.Contains("FLOA") || declared.Contains("DOUB")) return r.GetDouble(i);
            // The value passes through a double, so a decimal with more than about 15 significant
            // digits loses its last digits; SQL Server returns decimal values exactly.
            if (declared.Contains("DEC") || declared.Contains("NUMERIC") || declared.Contains("MONEY")) return (decimal)r.GetDouble(i);
            if ((declared.Contains("DATE") || declared.Contains("TIME")) && v is string) return r.GetDateTime(i);
            if (declared.Contains("BLOB") || declared.Contains("BINARY") || declared.Contains("IMAGE")) return r.GetFieldValue<byte[]>(i);
            if (declared.Contains("UNIQUEIDENTIFIER") || declared.Contains("GUID")) return r.GetGuid(i);
            return v;
        }

        // SQLite gives each value its own type; a TDS column needs one, chosen from the values and the declared type.
        private static ColType TypeOf(ResultSet rs, int col, string declared)
        {
            bool any = false, allInt = true, allNum = true, allBool = true, allDate = true, allDec = true, allBytes = true, allGuid = true;
            bool fitsInt = true, max = false;
            int scale = 0;
            foreach (var row in rs.Rows)
            {
                object v = row[col];
                if (v == null) continue;
                any = true;
                bool isInt = v is long || v is int || v is short || v is byte;
                if (v is bool) isInt = false;
                allInt &= isInt;
                allNum &= isInt || v is double || v is float || v is decimal;
                allBool &= v is bool;
                allDate &= v is DateTime;
                allDec &= v is decimal;
                allBytes &= v is byte[];
                allGuid &= v is Guid;
                if (isInt) { long l = Convert.ToInt64(v); fitsInt &= l >= int.MinValue && l <= int.MaxValue; }
                if (v is decimal) scale = Math.Max(scale, (decimal.GetBits((decimal)v)[3] >> 16) & 0xFF);
                if (v is string && ((string)v).Length > 4000) max = true;
                if (v is byte[] && ((byte[])v).Length > 8000) max = true;
            }
            if (!any)
            {
                if (declared.Contains("BIGINT")) return new ColType { Kind = ColKind.BigInt };
                if (declared.Contains("INT")) return new ColType { Kind = ColKind.Int };
                if (declared.Contains("BIT") || declared.Contains("BOOL")) return new ColType { Kind = ColKind.Bit };
                if (declared.Contains("REAL") || declared.Contains("FLOA") || declared.Contains("DOUB")) return new ColType { Kind = ColKind.Float };
                // The declared precision and scale are not read, so an empty decimal column
                // reports scale 4 whatever it declares, and with rows the largest scale among the
                // values is used instead; SQL Server reports the column's declared scale.
                if (declared.Contains("DEC") || declared.Contains("NUMERIC") || declared.Contains("MONEY")) return new ColType { Kind = ColKind.Decimal, Scale = 4 };
                if (declared.Contains("DATE") || declared.Contains("TIME")) return new ColType { Kind = ColKind.DateTime };
                if (declared.Contains("BLOB") || declared.Contains("BINARY") || declared.Contains("IMAGE")) return new ColType { Kind = ColKind.Binary };
                if (declared.Contains("UNIQUEIDENTIFIER") || declared.Contains("GUID")) return new ColType { Kind = ColKind.Guid };
                return new ColType { Kind = ColKind.Text };
            }
            if (declared.Length == 0 && rs.Rows.TrueForAll(row => row[col] == null || (row[col] is string && DateShape.IsMatch((string)row[col]))))
            {
                // An expression such as getdate() gives dates as text; SQL Server would type them datetime.
                foreach (var row in rs.Rows) if (row[col] != null) row[col] = DateTime.Parse((string)row[col], CultureInfo.InvariantCulture);
                return new ColType { Kind = ColKind.DateTime };
            }
            if (allBool) return new ColType { Kind = ColKind.Bit };
            // The width comes from the values seen: an expression whose values all fit in 32 bits
            // reports int, and a larger value on another run makes it bigint; in SQL Server the
            // type depends only on the statement and the schema.
            if (allInt) return new ColType { Kind = fitsInt && !declared.Contains("BIGINT") ? ColKind.Int : ColKind.BigInt };
            if (allDec) return new ColType { Kind = ColKind.Decimal, Scale = scale };
            if (allNum) return new ColType { Kind = ColKind.Float };
            if (allDate) return new ColType { Kind = ColKind.DateTime };
            if (allBytes) return new ColType { Kind = ColKind.Binary, Max = max };
            if (allGuid) return new ColType { Kind = ColKind.Guid };
            foreach (var row in rs.Rows)
                if (row[col] != null && AsText(row[col]).Length > 4000) max = true;
            // Text is marked max only when a value is longer than 4000 characters, since (max)
            // sizes are removed from CREATE TABLE; SQL Server reports a column's declared size
            // whatever its values are.
            return new ColType { Kind = ColKind.Text, Max = max };
        }

        private static readonly System.Text.RegularExpressions.Regex DateShape =
            new System.Text.RegularExpressions.Regex(@"^\d{4}-\d{2}-\d{2}( \d{2}:\d{2}:\d{2}(\.\d{1,3})?)?$");

        // The text forms SQL Server takes for a uniqueidentifier: 8-4-4-4-12 hex digits, bare or in braces.
        private static readonly System.Text.RegularExpressions.Regex GuidShape =
            new System.Text.RegularExpressions.Regex(@"^([0-9A-Fa-f]{8}-[0-9A-Fa-f]{4}-[0-9A-Fa-f]{4}-[0-9A-Fa-f]{4}-[0-9A-Fa-f]{12}|\{[0-9A-Fa-f]{8}-[0-9A-Fa-f]{4}-[0-9A-Fa-f]{4}-[0-9A-Fa-f]{4}-[0-9A-Fa-f]{12}\})$");

        // The bit a text stands for, as SQL Server converts it: 'True' or 'False' in any case, or a number (any but 0 is 1); null for other text.
        internal static bool? BitOf(string s)
        {
            double d;
            s = s.Trim();
            if (s.Equals("true", StringComparison.OrdinalIgnoreCase)) return true;
            if (s.Equals("false", StringComparison.OrdinalIgnoreCase)) return false;
            return double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out d) ? d != 0 : (bool?)null;
        }

        public static string AsText(object v)
        {
            if (v is DateTime) return ((DateTime)v).ToString("yyyy-MM-dd HH:mm:ss.FFF", CultureInfo.InvariantCulture).TrimEnd('.');
            if (v is byte[]) return BitConverter.ToString((byte[])v).Replace("-", "");
            if (v is bool) return (bool)v ? "1" : "0";
            return Convert.ToString(v, CultureInfo.InvariantCulture);
        }

        private static SqlError Translate(SqliteException e)
        {
            string msg = e.Message;
            // "SQLite Error 1: 'no such table: T'.": the engine's own words are between the quotes.
            int q = msg.IndexOf(": '", StringComparison.Ordinal);
            if (q >= 0 && msg.EndsWith("'.", StringComparison.Ordinal)) msg = msg.Substring(q + 3, msg.Length - q - 5);
            if (msg.StartsWith("no such table: ")) return new SqlError(208, "Invalid object name '" + msg.Substring(15) + "'.");
            if (msg.StartsWith("no such column: ")) return new SqlError(207, "Invalid column name '" + msg.Substring(16) + "'.");
            if (msg.Contains("syntax error") || msg.StartsWith("incomplete input")) return new SqlError(102, "Incorrect syntax: " + msg);
            // A violated UNIQUE index is reported as 2627, the same as a constraint; SQL Server
            // gives 2601 for a unique index that is not a constraint.
            if (msg.StartsWith("UNIQUE constraint failed") || msg.Contains("PRIMARY KEY")) return new SqlError(2627, "Violation of PRIMARY KEY or UNIQUE constraint: " + msg);
            if (msg.StartsWith("NOT NULL constraint failed")) return new SqlError(515, "Cannot insert the value NULL: " + msg);
            if (msg == "CHECK constraint failed: uniqueidentifier") return new SqlError(8169, "Conversion failed when converting from a character string to uniqueidentifier.");
            if (msg.Contains("constraint failed")) return new SqlError(547, "The statement conflicted with a constraint: " + msg);
            if (msg.Contains("interrupt")) return new SqlError(3617, "The query was cancelled.");
            if (msg.Contains("locked") || msg.Contains("busy")) return new SqlError(1222, "Lock request time out period exceeded: " + msg);
            return new SqlError(50000, msg);
        }

        // ---- T-SQL functions the callers use, added to SQLite ----

        /// <summary>Adds getdate, len, year, month, day, newid, convert (to float) and datename (hh) to an opened connection,
        /// and what the uniqueidentifier and bit columns use: isguid and the uniqueidentifier and bit collations.</summary>
        public static void RegisterFunctions(SqliteConnection conn)
        {
            conn.CreateFunction("getdate", () => DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture));
            conn.CreateFunction("len", (object v) => v == null || v is DBNull ? DBNull.Value : (object)(long)AsText(v).TrimEnd(' ').Length);
            // Text that does not parse as a date gives NULL here, and so do MONTH and DAY; SQL
            // Server raises a conversion error for such text.
            conn.CreateFunction("year", (object v) => { var d = ToDate(v); return d.HasValue ? (object)(long)d.Value.Year : DBNull.Value; });
            conn.CreateFunction("month", (object v) => { var d = ToDate(v); return d.HasValue ? (object)(long)d.Value.Month : DBNull.Value; });
            conn.CreateFunction("day", (object v) => { var d = ToDate(v); return d.HasValue ? (object)(long)d.Value.Day : DBNull.Value; });
            // Returns upper-case text, so newid() in a select list has no declared type and comes
            // back as a text column; SQL Server types it uniqueidentifier.
            conn.CreateFunction("newid", () => Guid.NewGuid().ToString().ToUpperInvariant());
            // Only float is supported: any other target type throws NotSupportedException, and
            // there is no three-argument form, while SQL Server's CONVERT takes many types and an
            // optional style.
            conn.CreateFunction("convert", (string type, object v) => !type.Equals("float", StringComparison.OrdinalIgnoreCase) ? throw new NotSupportedException("CONVERT to " + type)
                : v == null || v is DBNull ? DBNull.Value : (object)Convert.ToDouble(v, CultureInfo.InvariantCulture));
            // Only the hh part is supported; other parts SQL Server's DATENAME accepts, such as
            // month or weekday, throw here, and text that is no date gives NULL instead of an
            // error.
            conn.CreateFunction("datename", (string part, object v) => !part.Equals("hh", StringComparison.OrdinalIgnoreCase) ? throw new NotSupportedException("DATENAME " + part)
                : ToDate(v).HasValue ? (object)ToDate(v).Value.Hour.ToString(CultureInfo.InvariantCulture) : DBNull.Value);
            conn.CreateFunction("isguid", (object v) => v == null || v is DBNull || (v is string && GuidShape.IsMatch((string)v)));
            // Orders GUIDs as text, ignoring braces and case; SQL Server orders uniqueidentifier
            // values by their bytes, last group first, so ORDER BY on such a column can come out
            // in another order.
            conn.CreateCollation("uniqueidentifier", (x, y) => string.Compare(x.Trim('{', '}'), y.Trim('{', '}'), StringComparison.OrdinalIgnoreCase));
            conn.CreateCollation("bit", (x, y) =>
            {
                bool? a = BitOf(x), b = BitOf(y);
                return a.HasValue && b.HasValue ? a.Value.CompareTo(b.Value) : string.CompareOrdinal(x, y);
            });
        }

        internal static DateTime? ToDate(object v)
        {
            if (v is DateTime) return (DateTime)v;
            DateTime d;
            if (v is string && DateTime.TryParse((string)v, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return d;
            return null;
        }
    }
}
