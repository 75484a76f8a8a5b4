// Stand-in for SQL Server LocalDB, which can't run here (no LocalDB on Linux; Mono's SqlClient refuses it).
// One client connection: prelogin, login, SQL batches, sp_executesql RPCs with table-valued parameters,
// transaction manager requests and bulk loads (MS-TDS message types 0x12, 0x10, 0x01, 0x03, 0x0E, 0x07, 0x06).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServerStandIn
{
    public sealed class Session
    {
        readonly TcpClient _client;
        readonly TdsStream _tds;
        readonly Db _db;
        static long _nextTx;
        long _txDescriptor;
        string _bulkTable;

        public Session(TcpClient client, string dbPath, Schema schema)
        {
            _client = client;
            _tds = new TdsStream(client.GetStream());
            _db = new Db(dbPath, schema);
        }

        public void Run()
        {
            try
            {
                while (true)
                {
                    byte[] msg = _tds.ReadMessage(out byte type, out byte status);
                    if (msg == null) break;
                    if ((status & 0x18) != 0) ResetConnection();
                    var w = new TokenWriter();
                    try
                    {
                        switch (type)
                        {
                            case 0x12: _tds.WriteMessage(0x04, PreLogin()); continue;
                            case 0x10: Login(msg, w); break;
                            case 0x01: Batch(msg, w); break;
                            case 0x03: Rpc(msg, w); break;
                            case 0x0E: TransactionManager(msg, w); break;
                            case 0x07: BulkLoad(msg, w); break;
                            // An attention only gets the acknowledging DONE, and nothing is
                            // cancelled, because each request has already run to completion before
                            // the next message is read.
                            case 0x06: w.Done(0xFD, 0x20, 0); break;
                            default: w.Error(4002, 16, "The incoming tabular data stream (TDS) protocol stream is incorrect."); w.Done(0xFD, 0x02, 0); break;
                        }
                    }
                    catch (Exception ex) when (!(ex is System.IO.IOException || ex is SocketException))
                    {
                        // Anything unforeseen fails this request only, as an error the client raises.
                        w = new TokenWriter();
                        w.Error(50000, 16, ex.Message);
                        w.Done(0xFD, 0x02, 0);
                    }
                    _tds.WriteMessage(0x04, w.ToArray());
                }
            }
            catch (Exception ex) when (ex is System.IO.IOException || ex is SocketException || ex is ObjectDisposedException) { }
            finally
            {
                _db.Dispose();
                _client.Close();
            }
        }

        /// <summary>A pooled connection handed out again: roll back what its last user left open.</summary>
        void ResetConnection()
        {
            _db.Rollback();
            _txDescriptor = 0;
            _bulkTable = null;
        }

        static byte[] PreLogin()
        {
            // VERSION 16.0.4000, ENCRYPTION NOT_SUP (no TLS), INSTOPT, THREADID, MARS off.
            byte[][] data = { new byte[] { 16, 0, 0x0F, 0xA0, 0, 0 }, new byte[] { 2 }, new byte[] { 0 }, new byte[0], new byte[] { 0 } };
            byte[] tokens = { 0, 1, 2, 3, 4 };
            var w = new TokenWriter();
            int off = tokens.Length * 5 + 1;
            for (int i = 0; i < tokens.Length; i++)
            {
                w.B(tokens[i]); w.B((byte)(off >> 8)); w.B((byte)off); w.B((byte)(data[i].Length >> 8)); w.B((byte)data[i].Length);
                off += data[i].Length;
            }
            w.B(0xFF);
            foreach (byte[] d in data) w.Bytes(d);
            return w.ToArray();
        }

        void Login(byte[] msg, TokenWriter w)
        {
            var r = new TdsReader(msg);
            r.Pos = 8;
            int packetSize = r.I32();
            r.Pos = 25;
            bool integrated = (r.B() & 0x80) != 0;   // OptionFlags2 fIntSecurity
            r.Pos = 40;
            r.U16();
            int userLen = r.U16();                    // UserName (SQL authentication)
            // Only SQL logins are accepted, and the password is never read, so any non-empty user
            // name logs in; SQL Server checks the login and its password.
            if (integrated || userLen == 0)
            {
                w.Error(18452, 14, "Login failed. The login is from an untrusted domain and cannot be used with Integrated authentication.");
                w.Done(0xFD, 0x02, 0, 0);
                return;
            }
            if (packetSize >= 512 && packetSize <= 32767) _tds.PacketSize = packetSize;
            // The database is always reported as DBMedley, and the database named in the login
            // record is not read.
            w.EnvChangeString(1, "DBMedley", "master");
            w.EnvChange(7, TokenWriter.Collation, new byte[0]);
            w.EnvChangeString(2, "日本語", "");
            w.LoginAck();
            w.EnvChangeString(4, _tds.PacketSize.ToString(), "4096");
            w.Done(0xFD, 0, 0, 0);
        }

        void Batch(byte[] msg, TokenWriter w)
        {
            var r = new TdsReader(msg);
            r.AllHeaders();
            string sql = r.Unicode((r.Length - r.Pos) / 2);
            try
            {
                if (BulkCopyBatch(sql, w)) return;
                _db.Execute(sql, null, w, 0xFD);
            }
            catch (SqlError e)
            {
                w.Error(e.Number, 16, e.Message);
                w.Done(0xFD, 0x02, 0);
            }
        }

        void Rpc(byte[] msg, TokenWriter w)
        {
            var r = new TdsReader(msg);
            r.AllHeaders();
            int nameLen = r.U16();
            string proc = nameLen == 0xFFFF ? "#" + r.U16() : r.Unicode(nameLen);
            r.U16(); // option flags
            try
            {
                if (proc != "#10" && !proc.EndsWith("sp_executesql", StringComparison.OrdinalIgnoreCase))
                    throw new SqlError(2812, "Could not find stored procedure '" + proc + "'.");
                string stmt = null;
                var scalars = new Dictionary<string, object>();
                var tvps = new List<Tvp>();
                int index = 0;
                while (!r.Eof && r.Peek() != 0x80 && r.Peek() != 0xFF && r.Peek() != 0xFE)
                {
                    string name = r.BVarChar();
                    r.B(); // status flags
                    if (r.Peek() == 0xF3) { r.B(); tvps.Add(ReadTvp(r, name)); }
                    else
                    {
                        object v = r.Value(r.TypeInfo());
                        if (index == 0) stmt = v as string;
                        else if (index > 1) scalars[name] = v;
                    }
                    index++;
                }
                _db.Execute(stmt ?? "", new Params(scalars, tvps), w, 0xFF);
                // The return status is always 0.
                w.B(0x79); w.I32(0);                 // RETURNSTATUS
                w.Done(0xFE, 0, 0);
            }
            catch (SqlError e)
            {
                w.Error(e.Number, 16, e.Message, "", 1);
                w.Done(0xFE, 0x02, 0);
            }
        }

        Tvp ReadTvp(TdsReader r, string name)
        {
            r.BVarChar(); r.BVarChar();             // database, schema
            var tvp = new Tvp { Name = name, TypeName = r.BVarChar() };
            int count = r.U16();
            var types = new List<WireType>();
            if (count != 0xFFFF)
            {
                for (int i = 0; i < count; i++)
                {
                    r.I32(); r.U16();
                    types.Add(r.TypeInfo());
                    r.BVarChar();
                }
            }
            // Optional TVP_ORDER_UNIQUE (0x10) / TVP_COLUMN_ORDERING (0x11), then TVP_END_TOKEN.
            while (r.Peek() != 0)
            {
                byte tok = r.B();
                int n = r.U16();
                r.Pos += tok == 0x10 ? n * 3 : n * 2;
            }
            r.B();
            while (r.B() == 0x01)
            {
                var row = new object[types.Count];
                for (int i = 0; i < types.Count; i++) row[i] = r.Value(types[i]);
                tvp.Rows.Add(row);
            }
            tvp.ColumnCount = types.Count;
            return tvp;
        }

        void TransactionManager(byte[] msg, TokenWriter w)
        {
            var r = new TdsReader(msg);
            r.AllHeaders();
            int request = r.U16();
            byte[] old = BitConverter.GetBytes(_txDescriptor);
            try
            {
                switch (request)
                {
                    case 5: // TM_BEGIN_XACT
                        _db.Begin();
                        _txDescriptor = System.Threading.Interlocked.Increment(ref _nextTx);
                        w.EnvChange(8, BitConverter.GetBytes(_txDescriptor), new byte[0]);
                        break;
                    case 7: // TM_COMMIT_XACT
                        _db.Commit();
                        w.EnvChange(9, new byte[0], old);
                        _txDescriptor = 0;
                        break;
                    case 8: // TM_ROLLBACK_XACT
                        _db.Rollback();
                        w.EnvChange(10, new byte[0], old);
                        _txDescriptor = 0;
                        break;
                    default:
                        throw new SqlError(4002, "Transaction manager request " + request + " is not supported.");
                }
                w.Done(0xFD, 0, 0);
            }
            catch (SqlError e)
            {
                w.Error(e.Number, 16, e.Message);
                w.Done(0xFD, 0x02, 0);
            }
        }

        static readonly Regex BulkMeta = new Regex(@"^\s*select\s+@@trancount\s*;\s*SET\s+FMTONLY\s+ON\s+select\s+\*\s+from\s+(.+?)\s+SET\s+FMTONLY\s+OFF", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        static readonly Regex InsertBulk = new Regex(@"^\s*insert\s+bulk\s+(\S+)", RegexOptions.IgnoreCase);

        /// <summary>The two batches SqlBulkCopy sends before its rows.</summary>
        bool BulkCopyBatch(string sql, TokenWriter w)
        {
            Match m = BulkMeta.Match(sql);
            if (m.Success)
            {
                string table = Unquote(m.Groups[1].Value);
                var cols = _db.TableColumns(table);
                w.ColMetadata(new[] { "" }, new[] { new ColType(SqlT.Int) });
                // @@trancount is answered only as 1 or 0, because this session keeps a single
                // transaction without nesting.
                w.B(0xD1); w.Value(new ColType(SqlT.Int), _db.InTransaction ? 1 : 0);
                w.Done(0xFD, 0x11, 1);
                w.ColMetadata(cols.Select(c => c.Name).ToList(), cols.Select(c => c.Type).ToList());
                w.Done(0xFD, 0x01, 0);
                var names = new[] { "colid", "name", "tds_collation", "collation_name" };
                var types = new[] { new ColType(SqlT.Int), new ColType(SqlT.NVarChar) { Len = 128 }, new ColType(SqlT.VarBinary), new ColType(SqlT.NVarChar) { Len = 128 } };
                w.ColMetadata(names, types);
                for (int i = 0; i < cols.Count; i++)
                {
                    bool text = cols[i].Type.T == SqlT.NVarChar || cols[i].Type.T == SqlT.VarChar;
                    w.B(0xD1);
                    w.Value(types[0], i + 1); w.Value(types[1], cols[i].Name);
                    w.Value(types[2], text ? TokenWriter.Collation : null); w.Value(types[3], text ? "Japanese_CI_AS" : null);
                }
                w.Done(0xFF, 0x11, cols.Count);
                w.B(0x79); w.I32(0);
                w.Done(0xFD, 0x10, cols.Count);
                return true;
            }
            m = InsertBulk.Match(sql);
            if (m.Success)
            {
                _bulkTable = Unquote(m.Groups[1].Value);
                _db.TableColumns(_bulkTable);
                w.Done(0xFD, 0, 0);
                return true;
            }
            return false;
        }

        void BulkLoad(byte[] msg, TokenWriter w)
        {
            var r = new TdsReader(msg);
            try
            {
                if (_bulkTable == null) throw new SqlError(4804, "While reading current row from host, a premature end-of-message was encountered.");
                if (r.B() != 0x81) throw new SqlError(4804, "Bulk load data without column metadata.");
                int count = r.U16();
                var names = new List<string>();
                var types = new List<WireType>();
                for (int i = 0; i < count; i++)
                {
                    r.I32(); r.U16();
                    WireType t = r.TypeInfo();
                    if (t.Token == 0x63 || t.Token == 0x23 || t.Token == 0x22) r.Unicode(r.U16()); // table name of text columns
                    types.Add(t);
                    names.Add(r.BVarChar());
                }
                var rows = new List<object[]>();
                while (!r.Eof && r.Peek() == 0xD1)
                {
                    r.B();
                    var row = new object[count];
                    for (int i = 0; i < count; i++) row[i] = r.Value(types[i]);
                    rows.Add(row);
                }
                _db.BulkInsert(_bulkTable, names, rows);
                w.Done(0xFD, 0x10, rows.Count);
            }
            catch (SqlError e)
            {
                w.Error(e.Number, 16, e.Message);
                w.Done(0xFD, 0x02, 0);
            }
            finally { _bulkTable = null; }
        }

        static string Unquote(string name)
        {
            name = name.Trim();
            int dot = name.LastIndexOf("].", StringComparison.Ordinal);
            if (dot >= 0) name = name.Substring(dot + 2);
            else if (!name.StartsWith("[") && name.Contains('.')) name = name.Substring(name.LastIndexOf('.') + 1);
            if (name.StartsWith("[") && name.EndsWith("]")) name = name.Substring(1, name.Length - 2).Replace("]]", "]");
            return name;
        }
    }

    public sealed class Tvp
    {
        public string Name, TypeName;
        public int ColumnCount;
        public List<object[]> Rows = new List<object[]>();
    }

    public sealed class Params
    {
        public Dictionary<string, object> Scalars;
        public List<Tvp> Tvps;
        public Params(Dictionary<string, object> s, List<Tvp> t) { Scalars = s; Tvps = t; }
    }

    /// <summary>A failure answered as a SQL Server ERROR token (the client raises SqlException).</summary>
    public sealed class SqlError : Exception
    {
        public int Number;
        public SqlError(int number, string message) : base(message) { Number = number; }
    }
}
