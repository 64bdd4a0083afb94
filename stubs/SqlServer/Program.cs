// Stand-in for SQL Server: TCP listener, TDS packets, LOGIN7 and the MARS (SMUX) session layer.
using System.Collections.Concurrent;
using System.Net;
using System.Net.Sockets;
using System.Text;
using Npgsql;

/// <summary>
/// Accepts TDS connections on the loopback address and gives each one a thread that reads PRELOGIN
/// and LOGIN7, then plain TDS packets or SMUX frames. Each channel queues whole messages to its own
/// worker thread, which runs them on the connection's Session. A channel therefore handles one
/// request at a time, and an attention packet cancels the PostgreSQL command that is running.
/// </summary>
static class Program
{
    public static readonly string PgHost = Environment.GetEnvironmentVariable("TDS_PG_HOST") ?? "127.0.0.1";
    public static readonly string PgPort = Environment.GetEnvironmentVariable("TDS_PG_PORT") ?? "5433";
    public static readonly string Prelude = Environment.GetEnvironmentVariable("TDS_PRELUDE") ?? Path.Combine(AppContext.BaseDirectory, "prelude.sql");
    public static readonly bool Trace = Environment.GetEnvironmentVariable("TDS_TRACE") == "1";

    static void Main()
    {
        var port = int.Parse(Environment.GetEnvironmentVariable("TDS_PORT") ?? "1433");
        var l = new TcpListener(IPAddress.Loopback, port);
        l.Start();
        Log($"listening on 127.0.0.1:{port}, PostgreSQL {PgHost}:{PgPort}");
        new Thread(() => Browser(port)) { IsBackground = true }.Start();
        while (true)
        {
            var c = l.AcceptTcpClient();
            c.NoDelay = true;
            new Thread(() => new Conn(c).Run()) { IsBackground = true }.Start();
        }
    }

    // SQL Browser (SSRP) answer, so that named instances such as .\NAME reach this server
    static void Browser(int port)
    {
        try
        {
            using var u = new UdpClient(new IPEndPoint(IPAddress.Loopback, 1434));
            while (true)
            {
                IPEndPoint from = null; var q = u.Receive(ref from);
                // Only instance queries (type 4) are answered. SQL Server Browser also answers the
                // broadcast and unicast server-list requests (types 2 and 3), but this stub
                // ignores them.
                if (q.Length < 1 || q[0] != 4) continue;
                var name = Encoding.ASCII.GetString(q, 1, q.Length - 1).TrimEnd('\0');
                // The reply accepts any instance name that is asked for and always gives a fixed
                // version and this one port, unlike SQL Server Browser.
                var body = Encoding.ASCII.GetBytes($"ServerName;{Environment.MachineName};InstanceName;{name};IsClustered;No;Version;15.0.2000.5;tcp;{port};;");
                var r = new byte[3 + body.Length]; r[0] = 5; r[1] = (byte)body.Length; r[2] = (byte)(body.Length >> 8); body.CopyTo(r, 3);
                u.Send(r, r.Length, from);
            }
        }
        catch (Exception e) { Log("browser: " + e.Message); }
    }

    public static void Log(string s) { lock (typeof(Program)) Console.WriteLine($"{DateTime.Now:HH:mm:ss.fff} {s}"); }
}

// One logical TDS channel: the raw connection, or one SMUX session on it.
class Chan
{
    public readonly Conn Conn; public readonly int Sid; // -1 = raw
    public uint Seq, PeerWindow = 4, Received;
    public readonly BlockingCollection<(byte type, byte status, byte[] data)> Queue = new();
    public readonly object Gate = new();
    public bool Busy, Attn;
    public NpgsqlCommand Current;
    public MemoryStream Pending = new();
    public byte PendingStatus;

    public Chan(Conn c, int sid)
    {
        Conn = c; Sid = sid;
        new Thread(Work) { IsBackground = true }.Start();
    }

    void Work()
    {
        var attn = new Tds(); attn.Done(Tds.DoneAttn, 0, 0);
        foreach (var (type, status, data) in Queue.GetConsumingEnumerable())
        {
            if (type == 6) { Conn.SendMessage(this, attn.ToArray()); continue; }
            lock (Gate) { Busy = true; Attn = false; }
            var w = new Tds();
            try { Conn.Session.Handle(this, type, status, data, w); }
            catch (Exception e) { Program.Log("request failed: " + e); w.Error(50000, e.Message); w.Done(Tds.DoneError, 0, 0); }
            bool cancelled;
            lock (Gate) { Busy = false; Current = null; cancelled = Attn; Attn = false; }
            Conn.SendMessage(this, cancelled ? attn.ToArray() : w.ToArray());
            if (Conn.Session.Broken) Conn.Close();
        }
    }

    public void Attention()
    {
        lock (Gate)
        {
            if (Busy) { Attn = true; try { Current?.Cancel(); } catch { } }
            else Queue.Add((6, 1, null));
        }
    }
}

class Conn
{
    readonly TcpClient client;
    readonly NetworkStream ns;
    readonly object writeLock = new();
    public int PacketSize = 4096;
    public Session Session;
    readonly Dictionary<int, Chan> chans = new();
    bool closed;

    public Conn(TcpClient c) { client = c; ns = c.GetStream(); }

    public void Close()
    {
        if (closed) return; closed = true;
        try { client.Close(); } catch { }
        foreach (var ch in chans.Values) ch.Queue.CompleteAdding();
        Session?.Dispose();
    }

    void ReadExact(byte[] b, int off, int n)
    {
        while (n > 0) { int r = ns.Read(b, off, n); if (r <= 0) throw new EndOfStreamException(); off += r; n -= r; }
    }

    (byte type, byte status, byte[] data) ReadRawMessage()
    {
        var ms = new MemoryStream(); byte type = 0, first = 0; bool start = true;
        var h = new byte[8];
        while (true)
        {
            ReadExact(h, 0, 8);
            int len = h[2] << 8 | h[3];
            var body = new byte[len - 8]; ReadExact(body, 0, body.Length);
            if (start) { type = h[0]; first = h[1]; start = false; }
            ms.Write(body);
            if ((h[1] & 1) != 0) return (type, first, ms.ToArray());
        }
    }

    public void Run()
    {
        try
        {
            var pre = ReadRawMessage();
            if (pre.type != 0x12) return;
            SendRaw(Tds.PreloginResponse(pre.data));
            var login = ReadRawMessage();
            if (login.type != 0x10) return;
            var w = new Tds();
            Session = Session.Login(this, login.data, w);
            SendRaw(w.ToArray(), 0x04);
            if (Session == null) return;
            var first = new byte[1];
            ReadExact(first, 0, 1);
            if (first[0] == 0x53) SmuxLoop(first[0]);
            else RawLoop(first[0]);
        }
        catch (Exception e) when (e is IOException or EndOfStreamException or ObjectDisposedException or SocketException) { }
        catch (Exception e) { Program.Log("connection error: " + e); }
        finally { Close(); }
    }

    void RawLoop(byte firstByte)
    {
        var ch = chans[-1] = new Chan(this, -1);
        var h = new byte[8]; h[0] = firstByte; ReadExact(h, 1, 7);
        while (true)
        {
            int len = h[2] << 8 | h[3];
            var body = new byte[len - 8]; ReadExact(body, 0, body.Length);
            Deliver(ch, h[0], h[1], body);
            ReadExact(h, 0, 8);
        }
    }

    void SmuxLoop(byte first)
    {
        var h = new byte[16]; h[0] = first; ReadExact(h, 1, 15);
        while (true)
        {
            byte flags = h[1]; int sid = BitConverter.ToUInt16(h, 2);
            uint len = BitConverter.ToUInt32(h, 4), window = BitConverter.ToUInt32(h, 12);
            var body = new byte[len - 16]; ReadExact(body, 0, body.Length);
            Chan ch;
            lock (chans)
            {
                if (!chans.TryGetValue(sid, out ch) && (flags & 1) != 0) ch = chans[sid] = new Chan(this, sid);
            }
            if (Program.Trace) Program.Log($"smux flags={flags} sid={sid} len={len} seq={BitConverter.ToUInt32(h, 8)} wnd={window}");
            if (ch != null)
            {
                lock (ch) { ch.PeerWindow = window; Monitor.PulseAll(ch); }
                if ((flags & 4) != 0) { SendSmux(ch, 4, null); lock (chans) chans.Remove(sid); ch.Queue.CompleteAdding(); }
                else if ((flags & 8) != 0)
                {
                    ch.Received++;
                    SendSmux(ch, 2, null);
                    // one SMUX DATA frame carries whole TDS packets
                    for (int off = 0; off + 8 <= body.Length;)
                    {
                        int plen = body[off + 2] << 8 | body[off + 3];
                        Deliver(ch, body[off], body[off + 1], body[(off + 8)..(off + plen)]);
                        off += plen;
                    }
                }
            }
            ReadExact(h, 0, 16);
        }
    }

    void Deliver(Chan ch, byte type, byte status, byte[] body)
    {
        if (Program.Trace) Program.Log($"chan {ch.Sid} packet type={type} status={status} len={body.Length}");
        if (type == 6) { ch.Attention(); return; }
        if (ch.Pending.Length == 0) ch.PendingStatus = status;
        ch.Pending.Write(body);
        if ((status & 1) == 0) return;
        var data = ch.Pending.ToArray(); ch.Pending = new MemoryStream();
        ch.Queue.Add((type, ch.PendingStatus, data));
    }

    byte[] Packet(byte type, byte[] msg, int off, int n, bool last)
    {
        var p = new byte[n + 8];
        p[0] = type; p[1] = (byte)(last ? 1 : 0); p[2] = (byte)((n + 8) >> 8); p[3] = (byte)(n + 8);
        // The header's SPID is the PostgreSQL backend process ID cut to 16 bits, not a SQL Server
        // session ID.
        int spid = Session?.Spid ?? 0; p[4] = (byte)(spid >> 8); p[5] = (byte)spid; p[6] = 1;
        Buffer.BlockCopy(msg, off, p, 8, n);
        return p;
    }

    void SendRaw(byte[] msg, byte type = 0x04)
    {
        int max = PacketSize - 8;
        for (int off = 0; ; off += max)
        {
            int n = Math.Min(max, msg.Length - off);
            var p = Packet(type, msg, off, n, off + n >= msg.Length);
            lock (writeLock) ns.Write(p);
            if (off + n >= msg.Length) break;
        }
    }

    public void SendMessage(Chan ch, byte[] msg)
    {
        if (closed) return;
        try
        {
            if (ch.Sid < 0) { SendRaw(msg); return; }
            int max = PacketSize - 8;
            for (int off = 0; ; off += max)
            {
                int n = Math.Min(max, msg.Length - off);
                SendSmux(ch, 8, Packet(0x04, msg, off, n, off + n >= msg.Length));
                if (off + n >= msg.Length) break;
            }
        }
        catch (Exception e) when (e is IOException or ObjectDisposedException or SocketException) { Close(); }
    }

    void SendSmux(Chan ch, byte flags, byte[] payload)
    {
        uint seq;
        lock (ch)
        {
            if (flags == 8)
            {
                var until = DateTime.UtcNow.AddSeconds(5);
                while (ch.Seq >= ch.PeerWindow && DateTime.UtcNow < until) Monitor.Wait(ch, 200);
                seq = ++ch.Seq;
            }
            else seq = ch.Seq;
        }
        int len = 16 + (payload?.Length ?? 0);
        var f = new byte[len];
        f[0] = 0x53; f[1] = flags;
        BitConverter.TryWriteBytes(f.AsSpan(2), (ushort)ch.Sid);
        BitConverter.TryWriteBytes(f.AsSpan(4), (uint)len);
        BitConverter.TryWriteBytes(f.AsSpan(8), seq);
        BitConverter.TryWriteBytes(f.AsSpan(12), ch.Received + 4);
        payload?.CopyTo(f, 16);
        lock (writeLock) ns.Write(f);
    }
}
