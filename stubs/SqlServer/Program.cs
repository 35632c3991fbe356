// Stand-in for Microsoft SQL Server Express (named instance SQLEXPRESS) and its SQL Browser service.
// It answers the Browser's instance request on UDP 1434, speaks TDS on 127.0.0.1 (Tds.cs) and keeps
// the data in SQLite, translating the T-SQL the client program sends (Sql.cs). Not a real server.
//
//   dotnet run --project stubs/SqlServer -- --db EvviVik.sqlite --fresh --init Schema.sql --init Seed.sql
//
// --db FILE      SQLite file for the catalog (default EvviVik.sqlite); other catalogs a client asks
//                for (Initial Catalog or AttachDbFilename) start empty, beside it as FILE.<name>.sqlite
// --fresh        delete those files first; --init scripts (T-SQL, batches split by GO lines) run when
//                FILE is new
// --catalog NAME the main catalog (default EvviVik); --instance NAME (default SQLEXPRESS)
// --host ADDR    address to listen on (default 127.0.0.1); --port N TCP port (default 0 = any free)
// SQLSTANDIN_TRACE=1 in the environment prints every statement to stderr; errors are always printed.
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;

sealed class Server
{
    public readonly string Catalog, File;
    readonly Dictionary<string, Engine> engines = new(StringComparer.OrdinalIgnoreCase);

    public Server(Engine main, string catalog, string file)
    {
        Catalog = catalog; File = file; engines[catalog] = main;
    }

    // The catalog a login asks for: AttachDbFilename names a file, else Initial Catalog; empty = main.
    public (Engine, string) Open(string database, string attach)
    {
        string name = !string.IsNullOrEmpty(attach) ? Path.GetFileNameWithoutExtension(attach.Replace('\\', '/'))
                    : string.IsNullOrEmpty(database) ? Catalog : database;
        lock (engines)
        {
            if (!engines.TryGetValue(name, out var e))
            {
                string file = new string(name.Select(c => char.IsLetterOrDigit(c) || c == '-' || c == '_' ? c : '_').ToArray());
                engines[name] = e = new Engine(Path.ChangeExtension(File, file + ".sqlite"));
            }
            return (e, name);
        }
    }
}

static class Program
{
    static int Main(string[] args)
    {
        string db = "EvviVik.sqlite", host = "127.0.0.1", instance = "SQLEXPRESS", catalog = "EvviVik";
        int port = 0; bool fresh = false; var inits = new List<string>();
        for (int i = 0; i < args.Length; i++)
        {
            string a = args[i];
            if (a == "--fresh") { fresh = true; continue; }
            if (i + 1 >= args.Length) { Console.Error.WriteLine("missing value for " + a); return 2; }
            string v = args[++i];
            switch (a)
            {
                case "--db": db = v; break;
                case "--init": inits.Add(v); break;
                case "--catalog": catalog = v; break;
                case "--instance": instance = v; break;
                case "--host": host = v; break;
                case "--port": port = int.Parse(v); break;
                default: Console.Error.WriteLine("unknown option " + a); return 2;
            }
        }
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance);
        db = Path.GetFullPath(db);
        if (fresh)
        {
            string name = Path.GetFileName(db), stem = Path.GetFileNameWithoutExtension(db);
            var mine = new Regex("^(" + Regex.Escape(name) + "|" + Regex.Escape(stem) + @"\.[\w-]+\.sqlite)(-wal|-shm|-journal)?$");
            foreach (var f in Directory.GetFiles(Path.GetDirectoryName(db)))
                if (mine.IsMatch(Path.GetFileName(f))) File.Delete(f);
        }
        bool isNew = !File.Exists(db);
        var main = new Engine(db);
        if (isNew)
            foreach (var f in inits)
            {
                try { main.RunScript(File.ReadAllText(f)); }
                catch (Exception e)
                {
                    Console.Error.WriteLine($"init {f}: {e.Message}");
                    foreach (var x in new[] { db, db + "-wal", db + "-shm" }) File.Delete(x);
                    return 1;
                }
            }
        var server = new Server(main, catalog, db);
        TcpListener listener;
        UdpClient udp;
        try
        {
            listener = new TcpListener(IPAddress.Parse(host), port);
            listener.Start();
            port = ((IPEndPoint)listener.LocalEndpoint).Port;
            udp = new UdpClient(new IPEndPoint(IPAddress.Parse(host), 1434));
        }
        catch (SocketException e) { Console.Error.WriteLine($"cannot listen on {host} (tcp {port}, udp 1434): {e.Message}"); return 1; }
        new Thread(() => Browser(udp, instance, port)) { IsBackground = true }.Start();
        Console.WriteLine($"SQL Server stand-in ready: {instance} on {host} tcp {port}, browser udp 1434, catalog {catalog} in {db}"
                          + (isNew ? $" (new, {inits.Count} init scripts)" : " (existing)"));
        while (true)
        {
            var c = listener.AcceptTcpClient();
            new Thread(() => new Session(c, server).Run()) { IsBackground = true }.Start();
        }
    }

    // SQL Server Resolution Protocol: CLNT_UCAST_INST (0x04) names an instance, CLNT_(B|U)CAST_EX
    // (0x02/0x03) asks for all; the answer is SVR_RESP (0x05) with "ServerName;..;tcp;PORT;;".
    static void Browser(UdpClient udp, string instance, int port)
    {
        while (true)
        {
            var from = new IPEndPoint(IPAddress.Any, 0);
            byte[] req;
            try { req = udp.Receive(ref from); } catch (SocketException) { continue; }
            if (req.Length == 0) continue;
            if (req[0] == 0x04)
            {
                string asked = Encoding.ASCII.GetString(req, 1, req.Length - 1).TrimEnd('\0');
                if (!asked.Equals(instance, StringComparison.OrdinalIgnoreCase)) continue;
            }
            else if (req[0] != 0x02 && req[0] != 0x03) continue;
            string text = $"ServerName;{Environment.MachineName.ToUpperInvariant()};InstanceName;{instance};IsClustered;No;Version;15.0.2000.5;tcp;{port};;";
            var body = Encoding.ASCII.GetBytes(text);
            var resp = new byte[3 + body.Length];
            resp[0] = 0x05; resp[1] = (byte)body.Length; resp[2] = (byte)(body.Length >> 8);
            body.CopyTo(resp, 3);
            udp.Send(resp, resp.Length, from);
        }
    }
}
