// Stand-in for Microsoft SQL Server: one client connection speaking TDS 7.4 - pre-login (no encryption), login,
// then requests, either plain or multiplexed by SMP (MARS: several sessions with their own flow-control windows
// on one socket, sharing the connection's database state).
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using SqlServerStub.Sql;

namespace SqlServerStub.Tds
{
    public sealed class TdsConnection
    {
        const byte PktBatch = 0x01, PktRpc = 0x03, PktReply = 0x04, PktAttention = 0x06, PktBulk = 0x07, PktTm = 0x0E, PktLogin7 = 0x10, PktPrelogin = 0x12;
        const byte SmpSyn = 0x01, SmpAck = 0x02, SmpFin = 0x04, SmpData = 0x08;

        readonly TcpClient client;
        readonly Stream stream;
        readonly ServerOptions opt;
        readonly object writeLock = new object();
        internal readonly object EngineLock = new object();
        internal Engine Engine;
        internal string LoginDb;
        internal int PacketSize = 4096;
        internal readonly byte[] Collation;
        internal readonly Dictionary<int, (string sql, string decl)> Prepared = new Dictionary<int, (string, string)>();
        internal int NextHandle = 1;
        readonly ConcurrentDictionary<ushort, Session> sessions = new ConcurrentDictionary<ushort, Session>();
        volatile bool closed;
        readonly int id;
        static int nextId;

        public TdsConnection(TcpClient client, ServerOptions opt)
        {
            this.client = client;
            this.opt = opt;
            stream = client.GetStream();
            id = Interlocked.Increment(ref nextId);
            int lcid = opt.Lcid;
            Collation = new byte[] { (byte)lcid, (byte)(lcid >> 8), (byte)(((lcid >> 16) & 0x0F) | 0xD0), 0x00, 0x00 };
        }

        internal bool Verbose => opt.Verbose;
        internal void Log(string s) { if (opt.Verbose) Console.Error.WriteLine($"[conn {id}] {s}"); }

        public void Run()
        {
            try
            {
                var msg = ReadPlainMessage();
                if (msg.type == PktPrelogin)
                {
                    SendPlain(PktReply, PreloginResponse(msg.data));
                    msg = ReadPlainMessage();
                }
                if (msg.type != PktLogin7) throw new IOException("LOGIN7 expected, got packet type " + msg.type);
                if (!Login(msg.data)) return;
                int first = stream.ReadByte();
                if (first < 0) return;
                if (first == 0x53) RunMars();
                else RunPlain((byte)first);
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            catch (SocketException) { }
            catch (Exception e) { Console.Error.WriteLine($"[sqlstub] connection {id} failed: {e}"); }
            finally
            {
                closed = true;
                foreach (var s in sessions.Values) s.Close();
                lock (EngineLock) Engine?.Dispose();
                try { client.Close(); } catch { }
                Log("closed");
            }
        }

        // ------------------------------------------------------------------ plain TDS

        void ReadExact(byte[] buf, int off, int n)
        {
            while (n > 0)
            {
                int r = stream.Read(buf, off, n);
                if (r <= 0) throw new EndOfStreamException();
                off += r;
                n -= r;
            }
        }

        (byte type, byte status, byte[] data) ReadPlainMessage(byte? firstByte = null)
        {
            var ms = new MemoryStream();
            byte type = 0, status0 = 0;
            bool first = true;
            while (true)
            {
                var h = new byte[8];
                if (firstByte.HasValue) { h[0] = firstByte.Value; ReadExact(h, 1, 7); firstByte = null; }
                else ReadExact(h, 0, 8);
                int len = h[2] << 8 | h[3];
                if (len < 8) throw new IOException("bad TDS packet length");
                var body = new byte[len - 8];
                ReadExact(body, 0, body.Length);
                if (first) { type = h[0]; status0 = h[1]; first = false; }
                ms.Write(body, 0, body.Length);
                if ((h[1] & 0x01) != 0) break;
            }
            return (type, status0, ms.ToArray());
        }

        void SendPlain(byte type, byte[] payload)
        {
            foreach (var pkt in Packetize(type, payload))
                lock (writeLock) stream.Write(pkt, 0, pkt.Length);
        }

        internal IEnumerable<byte[]> Packetize(byte type, byte[] payload)
        {
            int max = PacketSize - 8;
            int off = 0;
            byte pid = 1;
            do
            {
                int n = Math.Min(max, payload.Length - off);
                bool last = off + n >= payload.Length;
                var pkt = new byte[n + 8];
                pkt[0] = type;
                pkt[1] = (byte)(last ? 0x01 : 0x00);
                pkt[2] = (byte)((n + 8) >> 8);
                pkt[3] = (byte)(n + 8);
                pkt[4] = 0; pkt[5] = 51; // spid
                pkt[6] = pid++;
                pkt[7] = 0;
                Buffer.BlockCopy(payload, off, pkt, 8, n);
                off += n;
                yield return pkt;
            } while (off < payload.Length);
        }

        void RunPlain(byte firstByte)
        {
            // requests run on the session's worker, so that an attention (cancel) can stop a running statement
            var session = new Session(this, 0, null);
            sessions[0] = session;
            session.Start();
            byte? fb = firstByte;
            while (!closed)
            {
                var m = ReadPlainMessage(fb);
                fb = null;
                session.AddMessage(m.type, m.status, m.data);
            }
        }

        internal void SendPlainReply(byte[] payload) => SendPlain(PktReply, payload);
        internal Session Executing;

        // ------------------------------------------------------------------ pre-login and login

        byte[] PreloginResponse(byte[] req)
        {
            // read the client's MARS request
            byte mars = 0;
            for (int p = 0; p + 4 < req.Length && req[p] != 0xFF; p += 5)
            {
                int off = req[p + 1] << 8 | req[p + 2], len = req[p + 3] << 8 | req[p + 4];
                if (req[p] == 0x04 && len >= 1 && off < req.Length) mars = req[off];
            }
            var options = new List<(byte token, byte[] data)>
            {
                (0x00, new byte[] { Engine.ServerInfo.Major, Engine.ServerInfo.Minor, (byte)(Engine.ServerInfo.Build >> 8), unchecked((byte)Engine.ServerInfo.Build), 0, 0 }),
                (0x01, new byte[] { 0x02 }), // encryption not supported
                (0x02, new byte[] { 0x00 }),
                (0x03, new byte[0]),
                (0x04, new byte[] { mars }),
            };
            int headerLen = options.Count * 5 + 1;
            var ms = new MemoryStream();
            int offset = headerLen;
            foreach (var (token, data) in options)
            {
                ms.WriteByte(token);
                ms.WriteByte((byte)(offset >> 8)); ms.WriteByte((byte)offset);
                ms.WriteByte((byte)(data.Length >> 8)); ms.WriteByte((byte)data.Length);
                offset += data.Length;
            }
            ms.WriteByte(0xFF);
            foreach (var (_, data) in options) ms.Write(data, 0, data.Length);
            return ms.ToArray();
        }

        bool Login(byte[] data)
        {
            var login = TdsReader.ReadLogin(data);
            Log($"login user={login.User} app={login.App} db={login.Database} packet={login.PacketSize}");
            var w = new TdsWriter(Collation);
            if (login.Sspi)
            {
                w.Message(true, 18452, 1, 14, "Login failed. The SQL Server stand-in accepts SQL Server logins only (User ID and Password), not Integrated Security.", Environment.MachineName);
                w.Done(TdsWriter.TokDone, TdsWriter.DoneError, 0, 0);
                SendPlain(PktReply, w.ToArray());
                return false;
            }
            LoginDb = string.IsNullOrEmpty(login.Database) ? "master" : login.Database;
            try
            {
                Engine = new Engine(opt, LoginDb);
                LoginDb = Engine.CurrentDb;
            }
            catch (Exception e)
            {
                w.Message(true, 4060, 1, 11, "Cannot open database \"" + LoginDb + "\" requested by the login. " + e.Message, Environment.MachineName);
                w.Done(TdsWriter.TokDone, TdsWriter.DoneError, 0, 0);
                SendPlain(PktReply, w.ToArray());
                return false;
            }
            int size = (int)login.PacketSize;
            if (size < 512 || size > 32767) size = 4096;
            w.EnvChange(1, Engine.CurrentDb, "master");
            w.Message(false, 5701, 2, 0, "Changed database context to '" + Engine.CurrentDb + "'.", Environment.MachineName);
            w.EnvChangeBytes(7, Collation, new byte[0]);
            w.EnvChange(2, "us_english", "");
            w.Message(false, 5703, 1, 0, "Changed language setting to us_english.", Environment.MachineName);
            w.LoginAck("Microsoft SQL Server", Engine.ServerInfo.Major, Engine.ServerInfo.Minor, Engine.ServerInfo.Build);
            w.EnvChange(4, size.ToString(), PacketSize.ToString());
            w.Done(TdsWriter.TokDone, TdsWriter.DoneFinal, 0, 0);
            SendPlain(PktReply, w.ToArray());
            PacketSize = size;
            return true;
        }

        // ------------------------------------------------------------------ MARS (SMP)

        void RunMars()
        {
            bool firstHeader = true;
            var h = new byte[16];
            while (!closed)
            {
                if (firstHeader) { h[0] = 0x53; ReadExact(h, 1, 15); firstHeader = false; }
                else ReadExact(h, 0, 16);
                if (h[0] != 0x53) throw new IOException("bad SMP header");
                byte flags = h[1];
                ushort sid = (ushort)(h[2] | h[3] << 8);
                uint length = BitConverter.ToUInt32(h, 4);
                uint seq = BitConverter.ToUInt32(h, 8);
                uint wnd = BitConverter.ToUInt32(h, 12);
                var payload = new byte[length - 16];
                ReadExact(payload, 0, payload.Length);
                if ((flags & SmpSyn) != 0)
                {
                    var s = new Session(this, sid, this);
                    s.PeerWindow = wnd;
                    sessions[sid] = s;
                    s.Start();
                    Log($"SMP SYN session {sid}");
                    continue;
                }
                if (!sessions.TryGetValue(sid, out var session)) continue;
                if ((flags & SmpFin) != 0)
                {
                    sessions.TryRemove(sid, out _);
                    session.Close();
                    SendSmp(SmpFin, sid, session.SendSeq, session.RecvSeq + 4, null);
                    continue;
                }
                session.UpdateWindow(wnd);
                if ((flags & SmpData) != 0)
                {
                    session.RecvSeq = seq;
                    session.AddPacket(payload);
                    SendSmp(SmpAck, sid, session.SendSeq, seq + 4, null);
                }
            }
        }

        internal void SendSmp(byte flags, ushort sid, uint seq, uint wnd, byte[] payload)
        {
            int len = 16 + (payload?.Length ?? 0);
            var buf = new byte[len];
            buf[0] = 0x53;
            buf[1] = flags;
            buf[2] = (byte)sid; buf[3] = (byte)(sid >> 8);
            BitConverter.GetBytes((uint)len).CopyTo(buf, 4);
            BitConverter.GetBytes(seq).CopyTo(buf, 8);
            BitConverter.GetBytes(wnd).CopyTo(buf, 12);
            if (payload != null) Buffer.BlockCopy(payload, 0, buf, 16, payload.Length);
            lock (writeLock) stream.Write(buf, 0, buf.Length);
        }

        internal bool Closed => closed;
    }

    /// <summary>One logical session: the whole connection when MARS is off, or one SMP session.</summary>
    internal sealed class Session
    {
        readonly TdsConnection conn;
        readonly ushort sid;
        readonly TdsConnection smp; // null without MARS
        readonly BlockingCollection<(byte type, byte status, byte[] data)> queue = new BlockingCollection<(byte, byte, byte[])>();
        readonly object windowLock = new object();
        internal uint SendSeq, PeerWindow = 4, RecvSeq;
        MemoryStream partial;
        byte partialType, partialStatus;
        volatile bool closed;
        Thread worker;

        public Session(TdsConnection conn, ushort sid, TdsConnection smp)
        {
            this.conn = conn;
            this.sid = sid;
            this.smp = smp;
        }

        public void Start()
        {
            worker = new Thread(Work) { IsBackground = true, Name = "tds-session-" + sid };
            worker.Start();
        }

        public void Close()
        {
            closed = true;
            queue.CompleteAdding();
            lock (windowLock) Monitor.PulseAll(windowLock);
        }

        public void UpdateWindow(uint wnd)
        {
            lock (windowLock)
            {
                if (wnd > PeerWindow) PeerWindow = wnd;
                Monitor.PulseAll(windowLock);
            }
        }

        /// <summary>A TDS packet arrived in an SMP DATA packet.</summary>
        public void AddPacket(byte[] pkt)
        {
            if (pkt.Length < 8) return;
            if (partial == null) { partial = new MemoryStream(); partialType = pkt[0]; partialStatus = pkt[1]; }
            partial.Write(pkt, 8, pkt.Length - 8);
            if ((pkt[1] & 0x01) == 0) return;
            var data = partial.ToArray();
            partial = null;
            AddMessage(partialType, partialStatus, data);
        }

        public void AddMessage(byte type, byte status, byte[] data)
        {
            if (type == 0x06)
            {
                if (conn.Executing == this) conn.Engine?.Interrupt();
            }
            if (!queue.IsAddingCompleted) queue.Add((type, status, data));
        }

        void Work()
        {
            try
            {
                foreach (var m in queue.GetConsumingEnumerable())
                    Handle(m.type, m.status, m.data, smp == null ? (Action<byte[]>)conn.SendPlainReply : SendMars);
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            catch (InvalidOperationException) { }
            catch (Exception e) { Console.Error.WriteLine("[sqlstub] session failed: " + e); }
        }

        void SendMars(byte[] payload)
        {
            foreach (var pkt in conn.Packetize(0x04, payload))
            {
                uint seq;
                lock (windowLock)
                {
                    while (SendSeq + 1 > PeerWindow && !closed && !conn.Closed) Monitor.Wait(windowLock, 1000);
                    if (closed || conn.Closed) return;
                    seq = ++SendSeq;
                }
                smp.SendSmp(0x08, sid, seq, RecvSeq + 4, pkt);
            }
        }

        // ------------------------------------------------------------------ requests

        public void Handle(byte type, byte status, byte[] data, Action<byte[]> send)
        {
            var w = new TdsWriter(conn.Collation);
            try
            {
                if (type == 0x06)
                {
                    w.Done(TdsWriter.TokDone, TdsWriter.DoneAttn, 0, 0);
                    send(w.ToArray());
                    return;
                }
                if ((status & 0x08) != 0)
                {
                    lock (conn.EngineLock) conn.Engine.Reset(conn.LoginDb);
                    w.EnvChangeBytes(18, new byte[0], new byte[0]);
                }
                switch (type)
                {
                    case 0x01: Batch(data, w); break;
                    case 0x03: Rpc(data, w); break;
                    case 0x0E: Transaction(data, w); break;
                    default:
                        w.Message(true, 8016, 1, 16, "Request type 0x" + type.ToString("X2") + " is not supported by the SQL Server stand-in.", Environment.MachineName);
                        w.Done(TdsWriter.TokDone, TdsWriter.DoneError, 0, 0);
                        break;
                }
            }
            catch (Exception ex) when (!(ex is IOException) && !(ex is ObjectDisposedException))
            {
                var e = ex as SqlError;
                if (e == null) Console.Error.WriteLine("[sqlstub] request failed: " + ex);
                w = new TdsWriter(conn.Collation);
                w.Message(true, e?.Number ?? 50000, 1, e?.Class ?? 16, e?.Message ?? "Internal error of the SQL Server stand-in: " + ex.Message, Environment.MachineName);
                w.Done(TdsWriter.TokDone, TdsWriter.DoneError, 0, 0);
            }
            send(w.ToArray()); // an attention that came in meanwhile is answered next, from the queue
        }

        void Emit(TdsWriter w, List<Output> outs, bool inProc, ref bool error)
        {
            byte doneTok = inProc ? TdsWriter.TokDoneInProc : TdsWriter.TokDone;
            foreach (var o in outs)
            {
                switch (o)
                {
                    case ResultSetOut rs:
                        if (rs.Columns.Count == 0) break;
                        w.ColMetadata(rs.Columns);
                        if (rs.BaseTables != null) w.BrowseInfo(rs);
                        foreach (var row in rs.Rows) w.Row(rs.Columns, row);
                        break;
                    case DoneOut d:
                        w.Done(doneTok, (ushort)(TdsWriter.DoneMore | (d.Count.HasValue ? TdsWriter.DoneCount : 0)), d.CurCmd, d.Count ?? 0);
                        break;
                    case ErrorOut e:
                        error = true;
                        w.Message(true, e.Number, e.State, e.Class, e.Message, Environment.MachineName);
                        break;
                    case InfoOut i:
                        w.Message(false, i.Number, 1, 0, i.Message, Environment.MachineName);
                        break;
                    case EnvChangeOut ec:
                        if (ec.Kind == EnvKind.Database) w.EnvChange(1, ec.NewValue, ec.OldValue);
                        else w.EnvChangeBytes((byte)ec.Kind, ec.NewBytes ?? new byte[0], ec.OldBytes ?? new byte[0]);
                        break;
                }
            }
        }

        void Batch(byte[] data, TdsWriter w)
        {
            var r = new TdsReader(data);
            r.AllHeaders();
            string sql = r.Unicode(r.Remaining / 2);
            conn.Log($"[{sid}] batch: {Trim(sql)}");
            List<Output> outs;
            lock (conn.EngineLock) { conn.Executing = this; try { outs = conn.Engine.ExecuteBatch(sql, null, out _); } finally { conn.Executing = null; } }
            bool error = false;
            Emit(w, outs, false, ref error);
            w.Done(TdsWriter.TokDone, error ? TdsWriter.DoneError : TdsWriter.DoneFinal, 0, 0);
        }

        static string Trim(string s) => s.Length > 300 ? s.Substring(0, 300) + "..." : s;

        void Rpc(byte[] data, TdsWriter w)
        {
            var r = new TdsReader(data);
            r.AllHeaders();
            var calls = r.ReadRpc();
            for (int ci = 0; ci < calls.Count; ci++)
            {
                var call = calls[ci];
                bool last = ci == calls.Count - 1;
                string proc = call.ProcName ?? ProcById(call.ProcId);
                conn.Log($"[{sid}] rpc {proc} ({call.Params.Count} params)");
                List<Output> outs;
                Dictionary<string, Variable> fin = null;
                int returnStatus = 0;
                var returns = new List<(int ordinal, TdsReader.RpcParam p, object value)>();
                string lower = proc.ToLowerInvariant();
                if (lower == "sp_executesql")
                {
                    string sql = call.Params[0].Value as string ?? "";
                    bool hasDecl = call.Params.Count > 1 && (string.IsNullOrEmpty(call.Params[1].Name) || call.Params[1].Name.Equals("@params", StringComparison.OrdinalIgnoreCase));
                    string decl = hasDecl ? call.Params[1].Value as string : null;
                    int first = hasDecl ? 2 : 1;
                    outs = Execute(sql, decl, call.Params, first, out fin);
                    conn.Log($"[{sid}]   sql: {Trim(sql)}");
                }
                else if (lower == "sp_prepare" || lower == "sp_prepexec")
                {
                    string decl = call.Params[1].Value as string;
                    string sql = call.Params[2].Value as string ?? "";
                    int handle;
                    lock (conn.EngineLock) { handle = conn.NextHandle++; conn.Prepared[handle] = (sql, decl); }
                    if (lower == "sp_prepexec") outs = Execute(sql, decl, call.Params, 3, out fin);
                    else outs = new List<Output>();
                    returns.Add((0, call.Params[0], handle));
                }
                else if (lower == "sp_execute")
                {
                    int handle = Convert.ToInt32(call.Params[0].Value);
                    (string sql, string decl) prep;
                    lock (conn.EngineLock)
                        if (!conn.Prepared.TryGetValue(handle, out prep)) throw new SqlError(8179, "Could not find prepared statement with handle " + handle + ".");
                    outs = Execute(prep.sql, prep.decl, call.Params, 1, out fin);
                }
                else if (lower == "sp_unprepare")
                {
                    lock (conn.EngineLock) conn.Prepared.Remove(Convert.ToInt32(call.Params[0].Value));
                    outs = new List<Output>();
                }
                else
                {
                    var ps = call.Params.Select(p => new ParamIn { Name = p.Name, Type = p.Type, Value = p.Value, Output = p.Output }).ToList();
                    lock (conn.EngineLock) { conn.Executing = this; try { outs = conn.Engine.ExecuteProcedureRpc(proc, ps, out fin, out returnStatus); } finally { conn.Executing = null; } }
                }
                if (fin != null)
                {
                    for (int k = 0; k < call.Params.Count; k++)
                    {
                        var p = call.Params[k];
                        if (!p.Output || string.IsNullOrEmpty(p.Name) || returns.Any(x => x.ordinal == k)) continue;
                        fin.TryGetValue(p.Name, out var v);
                        returns.Add((k, p, v?.Value));
                    }
                }
                bool error = false;
                Emit(w, outs, true, ref error);
                w.ReturnStatus(error && returnStatus == 0 ? 0 : returnStatus);
                foreach (var (ordinal, p, value) in returns.OrderBy(x => x.ordinal))
                {
                    var t = p.ColType ?? ColType.Of(ColKind.NVarChar);
                    object v = null;
                    try { v = SqlValues.FromSqlite(SqlValues.ToSqlite(value), t); } catch (Exception) { v = null; }
                    if (t.Kind == ColKind.NVarChar && v is string s && t.Length > 0 && s.Length > t.Length) t = new ColType { Kind = ColKind.NVarChar, Length = -1 };
                    w.ReturnValue(ordinal, p.Name, t, v);
                }
                w.Done(TdsWriter.TokDoneProc, (ushort)((error ? TdsWriter.DoneError : 0) | (last ? 0 : TdsWriter.DoneMore)), 0, 0);
            }
        }

        List<Output> Execute(string sql, string decl, List<TdsReader.RpcParam> all, int first, out Dictionary<string, Variable> fin)
        {
            var declared = Engine.ParseParamDecl(decl);
            var ps = new List<ParamIn>();
            for (int k = first; k < all.Count; k++)
            {
                var p = all[k];
                string name = p.Name;
                if (string.IsNullOrEmpty(name) && k - first < declared.Count) name = declared[k - first].name;
                if (string.IsNullOrEmpty(name)) continue;
                string type = declared.FirstOrDefault(d => d.name.Equals(name, StringComparison.OrdinalIgnoreCase)).type ?? p.Type;
                ps.Add(new ParamIn { Name = name, Type = type, Value = p.Value, Output = p.Output });
            }
            foreach (var d in declared)
                if (!ps.Any(p => p.Name.Equals(d.name, StringComparison.OrdinalIgnoreCase)))
                    ps.Add(new ParamIn { Name = d.name, Type = d.type });
            lock (conn.EngineLock) { conn.Executing = this; try { return conn.Engine.ExecuteBatch(sql, ps, out fin); } finally { conn.Executing = null; } }
        }

        static string ProcById(int id)
        {
            switch (id)
            {
                case 10: return "sp_executesql";
                case 11: return "sp_prepare";
                case 12: return "sp_execute";
                case 13: return "sp_prepexec";
                case 15: return "sp_unprepare";
                default: throw new SqlError(2812, "Could not find stored procedure with id " + id + " (cursor procedures are not supported by the SQL Server stand-in).");
            }
        }

        /// <summary>Transaction names in these requests carry their length in bytes.</summary>
        static string TmName(TdsReader r) => r.Remaining > 0 ? r.Unicode(r.Byte() / 2) : null;

        void Transaction(byte[] data, TdsWriter w)
        {
            var r = new TdsReader(data);
            r.AllHeaders();
            ushort req = r.UShort();
            List<Output> outs = new List<Output>();
            bool error = false;
            try
            {
                lock (conn.EngineLock)
                {
                    var e = conn.Engine;
                    switch (req)
                    {
                        case 5: // begin
                            r.Byte();
                            outs.AddRange(e.BeginTran(TmName(r)));
                            break;
                        case 7: // commit
                        case 8: // rollback
                            {
                                string name = TmName(r);
                                byte flags = r.Remaining > 0 ? r.Byte() : (byte)0;
                                if (req == 7) outs.AddRange(e.CommitTran());
                                else outs.AddRange(e.RollbackTran(e.IsSavepoint(name) ? name : null));
                                if ((flags & 0x01) != 0)
                                {
                                    if (r.Remaining > 0) r.Byte();
                                    outs.AddRange(e.BeginTran(TmName(r)));
                                }
                                break;
                            }
                        case 9: // save
                            outs.AddRange(e.SaveTran(TmName(r)));
                            break;
                        default:
                            throw new SqlError(8016, "Transaction request " + req + " (distributed transactions) is not supported by the SQL Server stand-in.");
                    }
                }
            }
            catch (SqlError ex)
            {
                outs.Add(new ErrorOut { Number = ex.Number, Message = ex.Message, Class = ex.Class });
            }
            conn.Log($"[{sid}] transaction request {req}");
            Emit(w, outs, false, ref error);
            w.Done(TdsWriter.TokDone, error ? TdsWriter.DoneError : TdsWriter.DoneFinal, 0, 0);
        }
    }
}
