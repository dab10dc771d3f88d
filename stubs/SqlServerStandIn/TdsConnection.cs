// Stands in for Microsoft SQL Server (TDS front end): one client connection. Reads TDS messages
// (PRELOGIN, LOGIN7, SQLBatch, RPC, ATTENTION, transaction manager) and answers them through a Session of the engine.
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn
{
    public sealed class TdsConnection
    {
        readonly TcpClient client;
        readonly Stream net;
        readonly Engine engine;
        Session? session;
        int packetSize = 4096;
        uint tdsVersion = 0x74000004;
        readonly Dictionary<int, (string Decl, string Stmt)> prepared = new();

        public TdsConnection(TcpClient client, Engine engine) { this.client = client; this.engine = engine; net = client.GetStream(); }

        public void Run()
        {
            try
            {
                while (Read(out var type, out var data))
                {
                    switch (type)
                    {
                        // The PRELOGIN answer always reports encryption as not supported, and no
                        // TLS handshake is read, whatever the client asks; SQL Server can
                        // negotiate TLS at this step.
                        case 0x12: Send(0x04, PreLogin()); break;
                        case 0x10: Send(0x04, Login(data)); break;
                        case 0x01: Send(0x04, Batch(data)); break;
                        case 0x03: Send(0x04, Rpc(data)); break;
                        case 0x0E: Send(0x04, Transaction(data)); break;
                        case 0x06: var a = new TdsWriter(); a.Done(0xFD, TdsWriter.DoneAttn, 0, 0); Send(0x04, a); break;
                        default: var d = new TdsWriter(); d.Done(0xFD, 0, 0, 0); Send(0x04, d); break;
                    }
                }
            }
            catch (Exception e) when (e is IOException or SocketException or ObjectDisposedException) { }
            catch (Exception e) { Console.Error.WriteLine(e); }
            finally { session?.Dispose(); client.Dispose(); }
        }

        /// <summary>Reads one message (its packets up to the one marked end of message). The reset-connection flag is just accepted.</summary>
        bool Read(out byte type, out byte[] data)
        {
            var ms = new MemoryStream(); var h = new byte[8]; type = 0; data = Array.Empty<byte>();
            while (true)
            {
                if (!Fill(h)) return false;
                type = h[0];
                var body = new byte[(h[2] << 8 | h[3]) - 8];
                if (!Fill(body)) return false;
                ms.Write(body);
                if ((h[1] & 0x01) != 0) break;
            }
            data = ms.ToArray();
            return true;
        }

        bool Fill(byte[] b)
        {
            for (int n = 0, r; n < b.Length; n += r) if ((r = net.Read(b, n, b.Length - n)) == 0) return false;
            return true;
        }

        void Send(byte type, TdsWriter tw)
        {
            var all = tw.Buffer.ToArray(); int max = packetSize - 8; byte id = 1;
            var pkt = new MemoryStream();
            for (int off = 0; ; off += max)
            {
                int n = Math.Min(max, all.Length - off); bool last = off + n >= all.Length;
                pkt.Write(new byte[] { type, (byte)(last ? 1 : 0), (byte)((n + 8) >> 8), (byte)(n + 8), 0, 0, id++, 0 });
                pkt.Write(all, off, n);
                if (last) break;
            }
            net.Write(pkt.GetBuffer(), 0, (int)pkt.Length);
        }

        /// <summary>PRELOGIN answer: version, no encryption, no instance, no MARS.</summary>
        static TdsWriter PreLogin()
        {
            var w = new TdsWriter();
            // option, offset, length (big-endian): VERSION 6 bytes, ENCRYPTION 1 (2 = not supported), INSTOPT 1, THREADID 0, MARS 1
            byte[] head = { 0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 0, 4, 0, 34, 0, 1, 0xFF };
            w.Bytes(head); w.Bytes(new byte[] { 11, 0, 0x08, 0x34, 0, 0 }); w.Byte(2); w.Byte(0); w.Byte(0);
            return w;
        }

        TdsWriter Login(byte[] d)
        {
            uint version = BitConverter.ToUInt32(d, 4);
            tdsVersion = version >= 0x74000004 ? 0x74000004 : version;
            int size = BitConverter.ToInt32(d, 8);
            packetSize = size < 512 || size > 32767 ? 4096 : size;
            string Str(int at) => Encoding.Unicode.GetString(d, BitConverter.ToUInt16(d, at), BitConverter.ToUInt16(d, at + 2) * 2);
            // Of the LOGIN7 fields only the TDS version, packet size and database are read: the
            // user name and password are never checked, unlike SQL Server, which authenticates the
            // login.
            var database = Str(68);
            var w = new TdsWriter();
            try
            {
                session = engine.OpenSession();
                if (database.Length > 0) session.Database = database;
            }
            catch (Exception e)
            {
                w.Error(e is SqlError se ? se.Number : 4060, 14, e.Message);
                w.Done(0xFD, TdsWriter.DoneError, 0, 0);
                return w;
            }
            w.EnvChange(1, session.Database, "master");
            w.EnvCollation();
            w.EnvChange(2, "us_english", "");
            w.EnvChange(4, packetSize.ToString(), "4096");
            w.LoginAck(tdsVersion);
            w.Done(0xFD, 0, 0, 0);
            return w;
        }

        int Headers(byte[] d) => tdsVersion >= 0x72000000 && d.Length >= 4 ? BitConverter.ToInt32(d, 0) : 0;

        TdsWriter Batch(byte[] d)
        {
            int h = Headers(d);
            var w = new TdsWriter();
            var err = Write(w, 0xFD, () => session!.Execute(Encoding.Unicode.GetString(d, h, d.Length - h), Array.Empty<Param>()), out _);
            w.Final(0xFD, err ? TdsWriter.DoneError : (ushort)0);
            return w;
        }

        /// <summary>Transaction manager request: begin (5), commit (7) or rollback (8) of the session's transaction,
        /// answered with the ENVCHANGE that carries its descriptor.</summary>
        TdsWriter Transaction(byte[] d)
        {
            var w = new TdsWriter();
            int request = BitConverter.ToUInt16(d, Headers(d));
            var id = BitConverter.GetBytes(session!.TransactionId);
            if (request == 5) { session.BeginTransaction(); w.EnvChange(8, BitConverter.GetBytes(session.TransactionId), Array.Empty<byte>()); }
            else if (request is 7 or 8) { session.EndTransaction(); w.EnvChange((byte)(request == 7 ? 9 : 10), Array.Empty<byte>(), id); }
            // Transaction manager requests other than begin, commit and rollback, such as a save
            // point, get only this DONE and change nothing, unlike SQL Server.
            w.Done(0xFD, 0, 0, 0);
            return w;
        }

        /// <summary>Writes the results as tokens (statement ends as DONE or DONEINPROC); an exception becomes an ERROR token.
        /// Returns true if there was an error.</summary>
        static bool Write(TdsWriter w, byte doneToken, Func<IEnumerable<Result>> results, out int? status)
        {
            status = null; ushort cmd = 0;
            try
            {
                foreach (var r in results())
                {
                    switch (r)
                    {
                        case RowSet rs: if (rs.Columns.Count > 0) { w.RowSet(rs); cmd = 0xC1; } break;
                        case Done dn: w.Done(doneToken, (ushort)(TdsWriter.DoneMore | (dn.HasCount ? TdsWriter.DoneCount : 0)), cmd, dn.Count); cmd = 0; break;
                        case ReturnStatus s: status = s.Value; break;
                    }
                }
                return false;
            }
            catch (Exception e)
            {
                var se = e as SqlError;
                if (se == null) Console.Error.WriteLine(e);
                w.Error(se?.Number ?? 50000, se?.Severity ?? 16, e.Message);
                return true;
            }
        }

        TdsWriter Rpc(byte[] d)
        {
            var w = new TdsWriter();
            var rd = new TdsReader(d, Headers(d));
            while (!rd.End)
            {
                int nameLen = rd.UShort();
                string name = nameLen == 0xFFFF ? ProcName(rd.UShort()) : rd.Chars(nameLen);
                // The flags are read and ignored, so a no-metadata or recompile request changes
                // nothing here, unlike SQL Server.
                rd.UShort();   // option flags
                var ps = new List<Param>();
                try { while (!rd.End && rd.Peek is not (0x80 or 0xFE or 0xFF)) ps.Add(rd.Param()); }
                catch (SqlError e) { w.Error(e.Number, e.Severity, e.Message); w.Final(0xFE, TdsWriter.DoneError); break; }
                bool more = !rd.End; if (more) rd.Byte();
                RunProc(w, name, ps);
                w.Final(0xFE, more ? TdsWriter.DoneMore : (ushort)0);
            }
            return w;
        }

        static string ProcName(int id) => id switch { 10 => "sp_executesql", 11 => "sp_prepare", 12 => "sp_execute", 13 => "sp_prepexec", 15 => "sp_unprepare", _ => "sp_proc" + id };

        void RunProc(TdsWriter w, string name, List<Param> ps)
        {
            string Text(int i) => ps.Count > i ? ps[i].Value as string ?? "" : "";
            int? handle = null; Func<IEnumerable<Result>>? results = null; int? status = 0;
            switch (name.Replace("[", "").Replace("]", "").ToLowerInvariant().Replace("sys.", "").Replace("dbo.", ""))
            {
                case "sp_executesql": results = () => session!.Execute(Text(0), Supplied(Text(0), Text(1), Values(Text(1), ps.Skip(2)))); break;
                case "sp_prepare":
                case "sp_prepexec":
                    handle = prepared.Count == 0 ? 1 : prepared.Keys.Max() + 1;
                    prepared[handle.Value] = (Text(1), Text(2));
                    if (name.EndsWith("exec")) results = () => session!.Execute(Text(2), Values(Text(1), ps.Skip(3)));
                    break;
                case "sp_execute":
                    if (!prepared.TryGetValue(Convert.ToInt32(ps[0].Value), out var p)) { w.Error(8179, 16, "Could not find prepared statement with handle " + ps[0].Value + "."); w.Done(0xFE, TdsWriter.DoneError, 0, 0); return; }
                    results = () => session!.Execute(p.Stmt, Values(p.Decl, ps.Skip(1)));
                    break;
                case "sp_unprepare": prepared.Remove(Convert.ToInt32(ps[0].Value)); break;
                // sp_reset_connection resets nothing here; on SQL Server it clears the session's
                // state, such as open transactions and temporary tables.
                case "sp_reset_connection": break;
                default: results = () => session!.ExecuteProcedure(name, ps); status = null; break;
            }
            bool err = false;
            if (results != null) { err = Write(w, 0xFF, results, out var s); if (s != null) status = s; }
            if (err) { w.Done(0xFE, TdsWriter.DoneError, 0, 0); return; }
            if (status != null) w.ReturnStatus(status.Value);
            if (handle != null) w.ReturnValue(0, ps[0].Name, handle.Value);
            w.Done(0xFE, TdsWriter.DoneMore, 0, 0);
        }

        /// <summary>sp_executesql's parameters have no defaults: one sent as DEFAULT fails as on SQL Server.</summary>
        static List<Param> Supplied(string stmt, string decl, List<Param> ps) => ps.FirstOrDefault(p => p.Default) is { } p
            ? throw new SqlError($"The parameterized query '({decl}){stmt}' expects the parameter '{p.Name}', which was not supplied.", 8178) : ps;

        /// <summary>The values of sp_executesql/sp_execute, named after the @params declaration where the client sent no names.</summary>
        static List<Param> Values(string decl, IEnumerable<Param> values)
        {
            var names = new List<(string Name, bool Output)>(); int depth = 0, start = 0;
            for (int i = 0; i <= decl.Length; i++)
            {
                char c = i < decl.Length ? decl[i] : ',';
                if (c == '(') depth++; else if (c == ')') depth--;
                else if (c == ',' && depth == 0)
                {
                    var parts = decl.Substring(start, i - start).Trim().Split((char[]?)null, StringSplitOptions.RemoveEmptyEntries);
                    if (parts.Length > 0) names.Add((parts[0], parts[^1].StartsWith("OUT", StringComparison.OrdinalIgnoreCase)));
                    start = i + 1;
                }
            }
            return values.Select((v, i) => i < names.Count && v.Name.Length == 0 ? v with { Name = names[i].Name, Output = names[i].Output } : v).ToList();
        }
    }
}
