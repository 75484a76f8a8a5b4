// Stand-in for SQL Server LocalDB, which can't run here (no LocalDB on Linux; Mono's SqlClient refuses it).
// The SQLite side: builds the database file from the T-SQL schema script, keeps the table types, runs each
// statement in the session's transaction and converts the results to the types SQL Server would return.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    /// <summary>The user-defined table types (TYPE_…) of the database, column names and types in order.</summary>
    public sealed class Schema
    {
        public readonly Dictionary<string, List<(string Name, ColType Type)>> Types =
            new Dictionary<string, List<(string, ColType)>>(StringComparer.OrdinalIgnoreCase);

        /// <summary>Opens the database file, creating it from the T-SQL script when it does not exist.</summary>
        public static Schema Open(string dbPath, string scriptPath)
        {
            if (!File.Exists(dbPath))
            {
                if (!File.Exists(scriptPath)) throw new FileNotFoundException("schema script not found", scriptPath);
                string tmp = dbPath + ".new";
                File.Delete(tmp);
                using (SqliteConnection c = Db.Connect(tmp))
                {
                    Exec(c, null, "PRAGMA journal_mode=WAL");
                    using (SqliteTransaction tx = c.BeginTransaction())
                    {
                        Exec(c, tx, "CREATE TABLE __table_types (type_name TEXT, ordinal INTEGER, column_name TEXT, column_type TEXT)");
                        string script = File.ReadAllText(scriptPath, Encoding.UTF8);
                        foreach (string batch in Regex.Split(script, @"^\s*GO\s*$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
                            RunSchemaBatch(c, tx, batch);
                        tx.Commit();
                    }
                }
                SqliteConnection.ClearAllPools();
                File.Move(tmp, dbPath);
            }
            var s = new Schema();
            using (SqliteConnection c = Db.Connect(dbPath))
            using (SqliteCommand cmd = c.CreateCommand())
            {
                cmd.CommandText = "SELECT type_name, column_name, column_type FROM __table_types ORDER BY type_name, ordinal";
                using (SqliteDataReader r = cmd.ExecuteReader())
                    while (r.Read())
                    {
                        if (!s.Types.TryGetValue(r.GetString(0), out var cols)) s.Types[r.GetString(0)] = cols = new List<(string, ColType)>();
                        cols.Add((r.GetString(1), ColType.Parse(r.GetString(2))));
                    }
            }
            return s;
        }

        static void RunSchemaBatch(SqliteConnection c, SqliteTransaction tx, string batch)
        {
            List<Token> all = Lexer.Tokens(batch);
            List<Token> t = all.Where(x => x.Kind != Tk.Space).ToList();
            if (t.Count == 0) return;
            if (t[0].Is("CREATE") && t.Count > 3 && t[1].Is("TYPE"))
            {
                // CREATE TYPE name AS TABLE ( column type [NULL|NOT NULL], … )
                string name = t[2].Text;
                int i = t.FindIndex(x => x.Is("(")) + 1, ordinal = 0;
                while (i < t.Count && !t[i].Is(")"))
                {
                    string col = t[i++].Text;
                    var type = new StringBuilder();
                    int depth = 0;
                    for (; i < t.Count; i++)
                    {
                        if (t[i].Is("(")) depth++;
                        else if (t[i].Is(")")) { if (depth == 0) break; depth--; }
                        else if (depth == 0 && t[i].Is(",")) { i++; break; }
                        if (depth == 0 && (t[i].Is("NULL") || t[i].Is("NOT"))) continue;
                        type.Append(t[i].Text);
                    }
                    Exec(c, tx, "INSERT INTO __table_types VALUES ($n, $o, $c, $t)", ("$n", name), ("$o", ordinal++), ("$c", col), ("$t", type.ToString()));
                }
                return;
            }
            if (t[0].Is("CREATE") && t.Count > 1 && t[1].Is("TABLE"))
            {
                // Text columns get SQL Server's comparison rules (collation TSQL); (MAX) becomes (-1).
                for (int i = 0; i + 2 < t.Count; i++)
                    if ((t[i].Is("NVARCHAR") || t[i].Is("VARCHAR") || t[i].Is("NCHAR") || t[i].Is("CHAR")) && t[i + 1].Is("("))
                    {
                        if (t[i + 2].Is("MAX")) t[i + 2].Out = "-1";
                        int close = t.FindIndex(i + 1, x => x.Is(")"));
                        t[close].Out = ") COLLATE TSQL";
                    }
                    else if ((t[i].Is("NVARCHAR") || t[i].Is("VARCHAR")) && !t[i + 1].Is("(")) t[i].Out = t[i].Text + " COLLATE TSQL";
            }
            Exec(c, tx, Db.Render(all, null));
        }

        static void Exec(SqliteConnection c, SqliteTransaction tx, string sql, params (string, object)[] ps)
        {
            using (SqliteCommand cmd = c.CreateCommand())
            {
                cmd.Transaction = tx;
                cmd.CommandText = sql;
                foreach (var (n, v) in ps) cmd.Parameters.AddWithValue(n, v);
                cmd.ExecuteNonQuery();
            }
        }
    }

    /// <summary>One session's SQLite connection and transaction.</summary>
    public sealed class Db : IDisposable
    {
        readonly SqliteConnection _c;
        readonly Schema _schema;
        SqliteTransaction _tx;
        readonly Dictionary<string, List<(string Name, ColType Type)>> _tables =
            new Dictionary<string, List<(string, ColType)>>(StringComparer.OrdinalIgnoreCase);

        static readonly CompareInfo Japanese = CultureInfo.GetCultureInfo("ja-JP").CompareInfo;

        public Db(string path, Schema schema) { _c = Connect(path); _schema = schema; }

        public static SqliteConnection Connect(string path)
        {
            var c = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path, DefaultTimeout = 30, Pooling = false }.ToString());
            c.Open();
            // Japanese_CI_AS: case, kana type and width are ignored, and so are trailing spaces.
            c.CreateCollation("TSQL", (a, b) => Japanese.Compare(a.TrimEnd(' '), b.TrimEnd(' '),
                CompareOptions.IgnoreCase | CompareOptions.IgnoreKanaType | CompareOptions.IgnoreWidth));
            return c;
        }

        public bool InTransaction => _tx != null;

        public void Begin()
        {
            if (_tx != null) throw new SqlError(3902, "New transaction is not allowed because there is already a transaction on this session.");
            _tx = _c.BeginTransaction(deferred: true);
        }

        public void Commit()
        {
            if (_tx == null) throw new SqlError(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            try { _tx.Commit(); }
            catch (SqliteException e) { throw Map(e); }
            finally { _tx.Dispose(); _tx = null; }
        }

        public void Rollback()
        {
            if (_tx == null) return;
            _tx.Rollback(); _tx.Dispose(); _tx = null;
        }

        public void Dispose()
        {
            Rollback();
            _c.Dispose();
        }

        /// <summary>Columns of a table in table order with their declared SQL Server types.</summary>
        public List<(string Name, ColType Type)> TableColumns(string table)
        {
            List<(string, ColType)> cols = TableColumnsOrNull(table);
            if (cols == null) throw new SqlError(208, "Invalid object name '" + table + "'.");
            return cols;
        }

        List<(string Name, ColType Type)> TableColumnsOrNull(string table)
        {
            if (_tables.TryGetValue(table, out var cols)) return cols;
            cols = new List<(string, ColType)>();
            using (SqliteCommand cmd = Command("SELECT name, type, \"notnull\" FROM pragma_table_info($t)"))
            {
                cmd.Parameters.AddWithValue("$t", table);
                using (SqliteDataReader r = cmd.ExecuteReader())
                    while (r.Read())
                    {
                        ColType t = ColType.Parse(r.GetString(1)) ?? new ColType(SqlT.NVarChar);
                        t.Nullable = r.GetInt64(2) == 0;
                        cols.Add((r.GetString(0), t));
                    }
            }
            // Table names that start with two underscores are reported as missing (error 208),
            // which keeps __table_types hidden; SQL Server would find such a table.
            if (cols.Count == 0 || table.StartsWith("__", StringComparison.Ordinal)) return null;
            _tables[table] = cols;
            return cols;
        }

        SqliteCommand Command(string sql)
        {
            SqliteCommand cmd = _c.CreateCommand();
            cmd.Transaction = _tx;
            cmd.CommandText = sql;
            return cmd;
        }

        /// <summary>Runs a T-SQL batch or sp_executesql statement, writing result sets and DONE tokens.</summary>
        public void Execute(string sql, Params ps, TokenWriter w, byte doneToken)
        {
            var tvps = new Dictionary<string, List<(string Name, ColType Type)>>(StringComparer.OrdinalIgnoreCase);
            try
            {
                if (ps != null)
                    foreach (Tvp tvp in ps.Tvps) tvps[tvp.Name] = CreateTvpTable(tvp);
                List<Token> all = Lexer.Tokens(sql);
                var statements = new List<List<Token>>();
                var cur = new List<Token>();
                int depth = 0;
                foreach (Token t in all)
                {
                    if (t.Is("(")) depth++;
                    else if (t.Is(")")) depth--;
                    // Statements are split only at semicolons outside parentheses. SQL Server also
                    // accepts statements written one after another without a semicolon, and such
                    // statements reach SQLite here as one command text.
                    if (depth == 0 && t.Is(";")) { statements.Add(cur); cur = new List<Token>(); }
                    else cur.Add(t);
                }
                statements.Add(cur);
                statements.RemoveAll(s => s.All(t => t.Kind == Tk.Space));
                if (statements.Count == 0) { w.Done(doneToken, 0, 0); return; }
                for (int i = 0; i < statements.Count; i++)
                    Run(statements[i], ps, tvps, w, doneToken, i < statements.Count - 1);
            }
            finally
            {
                foreach (string name in tvps.Keys)
                    using (SqliteCommand cmd = Command("DROP TABLE IF EXISTS temp." + Quote(TvpTable(name)))) cmd.ExecuteNonQuery();
            }
        }

        static string TvpTable(string param) => "__tvp_" + param.TrimStart('@');
        static string Quote(string name) => "\"" + name.Replace("\"", "\"\"") + "\"";

        List<(string Name, ColType Type)> CreateTvpTable(Tvp tvp)
        {
            string typeName = tvp.TypeName.Contains('.') ? tvp.TypeName.Substring(tvp.TypeName.LastIndexOf('.') + 1) : tvp.TypeName;
            typeName = typeName.Trim('[', ']');
            if (!_schema.Types.TryGetValue(typeName, out var cols))
                throw new SqlError(2715, "Column, parameter, or variable " + tvp.Name + ". : Cannot find data type " + tvp.TypeName + ".");
            if (cols.Count != tvp.ColumnCount)
                throw new SqlError(8154, "Trying to pass a table-valued parameter with " + tvp.ColumnCount + " column(s) where the corresponding user-defined table type requires " + cols.Count + " column(s).");
            string table = Quote(TvpTable(tvp.Name));
            string defs = string.Join(", ", cols.Select(c => Quote(c.Name) + " " + LiteType(c.Type)));
            using (SqliteCommand cmd = Command("DROP TABLE IF EXISTS temp." + table)) cmd.ExecuteNonQuery();
            using (SqliteCommand cmd = Command("CREATE TEMP TABLE " + table + " (" + defs + ")")) cmd.ExecuteNonQuery();
            Insert("temp." + table, cols.Select(c => c.Name).ToList(), tvp.Rows);
            return cols;
        }

        static string LiteType(ColType t)
        {
            switch (t.T)
            {
                case SqlT.NVarChar: case SqlT.VarChar: return (t.T == SqlT.NVarChar ? "NVARCHAR(" : "VARCHAR(") + (t.Len < 0 ? -1 : t.Len) + ") COLLATE TSQL";
                default: return t.SqlName.ToUpperInvariant();
            }
        }

        void Insert(string table, List<string> names, List<object[]> rows)
        {
            using (SqliteCommand cmd = Command("INSERT INTO " + table + " (" + string.Join(", ", names.Select(Quote)) + ") VALUES (" +
                                               string.Join(", ", names.Select((n, i) => "$p" + i)) + ")"))
            {
                var ps = names.Select((n, i) => cmd.Parameters.Add("$p" + i, Microsoft.Data.Sqlite.SqliteType.Text)).ToList();
                foreach (object[] row in rows)
                {
                    for (int i = 0; i < ps.Count; i++)
                    {
                        object v = row[i];
                        ps[i].SqliteType = v is long ? Microsoft.Data.Sqlite.SqliteType.Integer : v is double || v is float ? Microsoft.Data.Sqlite.SqliteType.Real
                                         : v is byte[] ? Microsoft.Data.Sqlite.SqliteType.Blob : Microsoft.Data.Sqlite.SqliteType.Text;
                        ps[i].Value = v is decimal d ? d.ToString(CultureInfo.InvariantCulture) : v ?? DBNull.Value;
                    }
                    try { cmd.ExecuteNonQuery(); }
                    catch (SqliteException e) { throw Map(e); }
                }
            }
        }

        /// <summary>Rows of a bulk load (SqlBulkCopy) into a table of the database.</summary>
        public void BulkInsert(string table, List<string> names, List<object[]> rows)
        {
            var cols = TableColumns(table);
            foreach (string n in names)
                if (!cols.Any(c => c.Name == n)) throw new SqlError(207, "Invalid column name '" + n + "'.");
            Insert(Quote(table), names, rows);
        }

        void Run(List<Token> all, Params ps, Dictionary<string, List<(string Name, ColType Type)>> tvps, TokenWriter w, byte doneToken, bool more)
        {
            List<Token> t = all.Where(x => x.Kind != Tk.Space).ToList();
            Binder binder = null;
            try
            {
                binder = new Binder(t, TableColumnsOrNull, p => tvps.TryGetValue(p, out var c) ? c : null);
                binder.MarkImplicitConversions();
            }
            catch (Exception ex) when (!(ex is SqlError))
            {
                binder = null;   // types then come from SQLite
            }
            string text = Render(all, tvps);
            var rows = new List<object[]>();
            List<string> names = new List<string>();
            List<ColType> types = new List<ColType>();
            int affected;
            try
            {
                using (SqliteCommand cmd = Command(text))
                {
                    if (ps != null)
                        foreach (var kv in ps.Scalars)
                            if (text.IndexOf(kv.Key, StringComparison.OrdinalIgnoreCase) >= 0) cmd.Parameters.AddWithValue(kv.Key, kv.Value ?? DBNull.Value);
                    using (SqliteDataReader r = cmd.ExecuteReader())
                    {
                        int n = r.FieldCount;
                        var declared = new string[n];
                        for (int i = 0; i < n; i++) { names.Add(r.GetName(i)); declared[i] = DeclaredType(r, i); }
                        while (r.Read())
                        {
                            var row = new object[n];
                            for (int i = 0; i < n; i++) row[i] = r.IsDBNull(i) ? null : r.GetValue(i);
                            rows.Add(row);
                            for (int i = 0; i < n; i++) declared[i] ??= DeclaredType(r, i);
                        }
                        List<(string Name, ColType Type)> inferred = null;
                        try { if (binder?.Top != null && n > 0) inferred = binder.Output(binder.Top); }
                        catch (Exception) { }   // types then come from the declarations or values
                        if (inferred != null && inferred.Count != n) inferred = null;
                        for (int i = 0; i < n; i++)
                            types.Add(inferred?[i].Type ?? ColType.Parse(declared[i]) ?? FromValues(rows, i));
                        r.Close();
                        affected = r.RecordsAffected;
                    }
                }
            }
            catch (SqliteException e) { throw Map(e); }

            if (names.Count == 0)
            {
                // A command code other than SELECT (0xC1): SqlClient counts DONE's rows only for those.
                w.Done(doneToken, (more ? 0x01 : 0) | (affected >= 0 ? 0x10 : 0), Math.Max(affected, 0), 0xC3);
                return;
            }
            // Convert every value first: a conversion error answers the statement with an error only.
            var converted = rows.Select(row => row.Select((v, i) => ToColumn(v, types[i])).ToArray()).ToList();
            // Every result column is described as nullable, even a NOT NULL one, whereas SQL
            // Server marks such columns as not nullable in the column metadata.
            foreach (ColType ct in types) ct.Nullable = true;
            w.ColMetadata(names, types);
            foreach (object[] row in converted)
            {
                w.B(0xD1);
                for (int i = 0; i < row.Length; i++) w.Value(types[i], row[i]);
            }
            w.Done(doneToken, (more ? 0x01 : 0) | 0x10, rows.Count);
        }

        /// <summary>The declared column type, or null for an expression (SQLite then only knows the storage class).</summary>
        static string DeclaredType(SqliteDataReader r, int i)
        {
            try
            {
                string d = r.GetDataTypeName(i);
                return d == "INTEGER" || d == "REAL" || d == "TEXT" || d == "BLOB" ? null : d;
            }
            catch (InvalidOperationException) { return null; }
        }

        static ColType FromValues(List<object[]> rows, int i)
        {
            ColType t = null;
            foreach (object[] row in rows)
            {
                object v = row[i];
                ColType vt = v == null ? null : v is long l ? new ColType(l > int.MaxValue || l < int.MinValue ? SqlT.BigInt : SqlT.Int)
                           : v is double ? new ColType(SqlT.Float) : v is byte[] ? new ColType(SqlT.VarBinary) : new ColType(SqlT.NVarChar);
                t = t == null ? vt : ColType.Higher(t, vt);
            }
            return t ?? new ColType(SqlT.Int);
        }

        /// <summary>A SQLite value as the SQL Server type of its column (implicit conversions).</summary>
        public static object ToColumn(object v, ColType t)
        {
            if (v == null) return null;
            string s = v as string;
            switch (t.T)
            {
                case SqlT.Int:
                case SqlT.BigInt:
                    {
                        long n;
                        if (v is long l) n = l;
                        else if (v is double d) n = (long)Math.Truncate(d);
                        else if (s != null && s.Trim().Length == 0) n = 0;
                        else if (s == null || !long.TryParse(s.Trim(), NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, out n))
                            throw new SqlError(245, "Conversion failed when converting the nvarchar value '" + s + "' to data type " + t.SqlName + ".");
                        if (t.T == SqlT.Int && (n > int.MaxValue || n < int.MinValue))
                            throw new SqlError(8115, "Arithmetic overflow error converting expression to data type int.");
                        return t.T == SqlT.Int ? (object)(int)n : n;
                    }
                case SqlT.Bit:
                    if (v is long lb) return lb != 0;
                    if (v is double db) return db != 0;
                    if (s != null)
                    {
                        string x = s.Trim();
                        if (x.Length == 0 || x.Equals("False", StringComparison.OrdinalIgnoreCase)) return false;
                        if (x.Equals("True", StringComparison.OrdinalIgnoreCase)) return true;
                        if (long.TryParse(x, out long nb)) return nb != 0;
                    }
                    throw new SqlError(245, "Conversion failed when converting the nvarchar value '" + s + "' to data type bit.");
                case SqlT.Numeric:
                    {
                        decimal m;
                        if (v is long l2) m = l2;
                        else if (v is double d2) m = (decimal)d2;
                        else if (!decimal.TryParse(s, NumberStyles.Number, CultureInfo.InvariantCulture, out m))
                            throw new SqlError(8114, "Error converting data type nvarchar to numeric.");
                        m = Math.Round(m, t.Scale, MidpointRounding.AwayFromZero);
                        if (Math.Abs(m) >= (decimal)Math.Pow(10, t.Prec - t.Scale))
                            throw new SqlError(8115, "Arithmetic overflow error converting nvarchar to data type numeric.");
                        return m;
                    }
                case SqlT.Float:
                    // Text that is not a number throws FormatException here rather than a
                    // SqlError, so it reaches the client as error 50000 through Session.Run, where
                    // SQL Server raises a conversion error.
                    if (s != null) return s.Trim().Length == 0 ? 0.0 : double.Parse(s, CultureInfo.InvariantCulture);
                    return Convert.ToDouble(v, CultureInfo.InvariantCulture);
                case SqlT.DateTime:
                    {
                        // A number counts days from 1900-01-01, as does a text with a time only ('00:00:00'); '' is that day.
                        var day0 = new DateTime(1900, 1, 1);
                        if (v is long || v is double) return day0.AddDays(Convert.ToDouble(v, CultureInfo.InvariantCulture));
                        if (s.Trim().Length == 0) return day0;
                        if (!DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.NoCurrentDateDefault, out DateTime dt))
                            throw new SqlError(241, "Conversion failed when converting date and/or time from character string.");
                        return dt.Date == DateTime.MinValue ? day0 + dt.TimeOfDay : dt;
                    }
                case SqlT.VarBinary:
                    // In SQL Server an nvarchar value converts to its UTF-16 bytes (N'a' gives
                    // 0x6100), while here text becomes its UTF-8 bytes (0x61).
                    return v as byte[] ?? Encoding.UTF8.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture));
                default:
                    if (v is byte[] b) return Encoding.UTF8.GetString(b);
                    return s ?? Convert.ToString(v, CultureInfo.InvariantCulture);
            }
        }

        /// <summary>The SQLite text of T-SQL tokens: N'' → '', ISNULL → IFNULL, TRUNCATE TABLE → DELETE FROM, [x] → "x", @tvp → temp table.</summary>
        public static string Render(List<Token> all, Dictionary<string, List<(string Name, ColType Type)>> tvps)
        {
            var sb = new StringBuilder();
            List<Token> t = all.Where(x => x.Kind != Tk.Space).ToList();
            for (int i = 0; i < t.Count; i++)
            {
                if (t[i].Out != null) continue;
                if (t[i].Is("ISNULL") && i + 1 < t.Count && t[i + 1].Is("(")) t[i].Out = "IFNULL";
                else if (t[i].Is("TRUNCATE") && i + 1 < t.Count && t[i + 1].Is("TABLE")) { t[i].Out = "DELETE"; t[i + 1].Out = "FROM"; }
            }
            foreach (Token k in all)
            {
                if (k.Out != null) { sb.Append(k.Out); continue; }
                switch (k.Kind)
                {
                    case Tk.Str: sb.Append('\'').Append(k.Text.Replace("'", "''")).Append('\''); break;
                    case Tk.Quoted: sb.Append(Quote(k.Text)); break;
                    case Tk.Var:
                        if (tvps != null && tvps.ContainsKey(k.Text)) sb.Append(Quote(TvpTable(k.Text)));
                        else sb.Append(k.Text);
                        break;
                    default: sb.Append(k.Text); break;
                }
            }
            return sb.ToString();
        }

        /// <summary>SQLite failures as the SQL Server errors they correspond to.</summary>
        static SqlError Map(SqliteException e)
        {
            string m = Regex.Replace(e.Message, @"^SQLite Error \d+: '(.*)'\.?$", "$1", RegexOptions.Singleline);
            Match x;
            if ((x = Regex.Match(m, @"no such table: (?:\w+\.)?(.+)$")).Success) return new SqlError(208, "Invalid object name '" + x.Groups[1].Value.Trim() + "'.");
            if ((x = Regex.Match(m, @"no such column: (.+)$")).Success) return new SqlError(207, "Invalid column name '" + x.Groups[1].Value.Trim() + "'.");
            if ((x = Regex.Match(m, @"near ""(.+?)"": syntax error")).Success) return new SqlError(102, "Incorrect syntax near '" + x.Groups[1].Value + "'.");
            if ((x = Regex.Match(m, @"NOT NULL constraint failed: (.+)\.(.+)$")).Success)
                return new SqlError(515, "Cannot insert the value NULL into column '" + x.Groups[2].Value.Trim() + "', table '" + x.Groups[1].Value + "'; column does not allow nulls. INSERT fails.");
            if (e.SqliteErrorCode == 5 || e.SqliteErrorCode == 6) return new SqlError(1222, "Lock request time out period exceeded.");
            // Any other SQLite failure becomes error 50000 with SQLite's own message, not the
            // number SQL Server would raise in the same case.
            return new SqlError(50000, m);
        }
    }
}
