// Stand-in for SQL Server used by the C# point of sale here (src/PointOfSale), which talks to it
// through System.Data.SqlClient. It is a small TDS server: it logs clients in with SQL
// authentication, keeps each catalog in a SQLite file (DIR/<catalog>.db, created from
// <scripts>/<catalog>.sql the first time) and runs the T-SQL the program sends (batches,
// stored procedures, sp_executesql), rewritten for SQLite by TSql.cs.
//
//   dotnet SqlServer.dll --port 1433 --data DIR --scripts src/PointOfSale/Database --user sa --password Pos12345
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn
{
    /// <summary>
    /// Accepts clients on a loopback port and serves each on its own background thread, where a
    /// Session reads one TDS message at a time and replies. A login must come first, since it opens
    /// the catalog that batches and RPC calls run against. Outcomes finished before a failure still
    /// go out ahead of the error.
    /// </summary>
    static class Program
    {
        public static string DataDir = ".", ScriptDir = ".", User = "sa", Password = "";

        static void Main(string[] args)
        {
            int port = 1433;
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                switch (args[i])
                {
                    case "--port": port = int.Parse(args[i + 1]); break;
                    case "--data": DataDir = args[i + 1]; break;
                    case "--scripts": ScriptDir = args[i + 1]; break;
                    case "--user": User = args[i + 1]; break;
                    case "--password": Password = args[i + 1]; break;
                    default: Console.Error.WriteLine("unknown option " + args[i]); return;
                }
            }
            Directory.CreateDirectory(DataDir);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" + port + ", data in " + Path.GetFullPath(DataDir));
            while (true)
            {
                var client = listener.AcceptTcpClient();
                new Thread(() => new Session(client).Run()) { IsBackground = true }.Start();
            }
        }
    }

    /// <summary>One client connection: login, then batches and RPC calls until it leaves.</summary>
    class Session
    {
        readonly TcpClient client;
        readonly Stream stream;
        int packetSize = 4096;
        Catalog catalog;

        public Session(TcpClient c) { client = c; stream = c.GetStream(); }

        public void Run()
        {
            try
            {
                while (true)
                {
                    var m = Tds.ReadMessage(stream, out byte type);
                    if (m == null) break;
                    switch (type)
                    {
                        case Tds.PreLogin: Tds.WriteMessage(stream, Tds.Reply, Tds.PreLoginReply(), packetSize); break;
                        case Tds.Login7: if (!Login(m)) return; break;
                        case Tds.SqlBatch: Batch(m); break;
                        case Tds.Rpc: Rpc(m); break;
                        case Tds.Attention:
                            // Requests run to their end before the next message is read, so an
                            // attention cancels nothing and only gets the DONE with the attention
                            // bit.
                            var a = new TokenWriter(); a.Done(0xFD, 0x20, 0, -1); Send(a); break;
                        default:
                            var e = new TokenWriter(); e.Error(40000, "Request type " + type + " is not supported by the stand-in.");
                            e.Done(0xFD, 0x02, 0, -1); Send(e); break;
                    }
                }
            }
            catch (IOException) { }
            catch (Exception ex) { Console.Error.WriteLine(ex); }
            finally { catalog?.Dispose(); client.Close(); }
        }

        void Send(TokenWriter w) => Tds.WriteMessage(stream, Tds.Reply, w.ToArray(), packetSize);

        bool Login(byte[] m)
        {
            var (user, password, database, size) = Tds.ReadLogin(m);
            var w = new TokenWriter();
            // Only the one user and password given on the command line can log in, where SQL
            // Server checks its own logins.
            if (user != Program.User || password != Program.Password)
            {
                w.Info(0xAA, 18456, 14, "Login failed for user '" + user + "'.");
                w.Done(0xFD, 0x02, 0, -1); Send(w);
                return false;
            }
            if (database == "") database = "master";
            try { catalog = Catalog.Open(database); }
            catch (Exception ex)
            {
                w.Info(0xAA, 4060, 11, "Cannot open database \"" + database + "\" requested by the login. " + ex.Message);
                w.Done(0xFD, 0x02, 0, -1); Send(w);
                return false;
            }
            if (size >= 512 && size <= 32767) packetSize = size;
            w.EnvChange(1, database, "master");
            w.EnvCollation();
            w.EnvChange(2, "us_english", "");
            w.EnvChange(4, packetSize.ToString(), "4096");
            w.LoginAck();
            w.Done(0xFD, 0, 0, -1);
            Send(w);
            return true;
        }

        void Batch(byte[] m)
        {
            int start = Tds.SkipHeaders(m);
            string sql = Encoding.Unicode.GetString(m, start, m.Length - start);
            var w = new TokenWriter();
            var outcomes = new List<Outcome>();
            try
            {
                catalog.RunBatch(sql, null, outcomes);
                WriteOutcomes(w, outcomes, 0xFD);
                if (outcomes.Count == 0) w.Done(0xFD, 0, 0, -1);
            }
            catch (Exception ex) { Fail(w, outcomes, AsError(ex), 0xFD, sql); }
            Send(w);
        }

        void Rpc(byte[] m)
        {
            var w = new TokenWriter();
            var outcomes = new List<Outcome>();
            string name = "";
            try
            {
                var r = new RpcReader(m);
                name = r.ReadName();
                var args = new List<(string name, object value, bool output)>();
                while (r.More) args.Add(r.ReadParam());
                string bare = name.Replace("[", "").Replace("]", "");
                if (bare.StartsWith("dbo.", StringComparison.OrdinalIgnoreCase)) bare = bare.Substring(4);
                int status = 0;
                if (bare.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
                {
                    var vars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                    foreach (var a in args.Skip(2)) vars[a.name] = a.value;
                    catalog.RunBatch((string)args[0].value, vars, outcomes);
                }
                else status = catalog.RunProcedure(bare, args.Select(a => (a.name, a.value)).ToList(), outcomes);
                WriteOutcomes(w, outcomes, 0xFF);
                w.ReturnStatus(status);
                w.Done(0xFE, 0, 0, -1);
            }
            catch (Exception ex)
            {
                Fail(w, outcomes, AsError(ex), 0xFF, name);
                w.Done(0xFE, 0x02, 0, -1);
            }
            Send(w);
        }

        /// <summary>A fault of the stand-in itself still reaches the client as an error, not a dropped connection.</summary>
        static TSqlError AsError(Exception ex) =>
            ex as TSqlError ?? new TSqlError(50000, "The stand-in could not run this: " + ex.GetType().Name + ": " + ex.Message);

        static void WriteOutcomes(TokenWriter w, List<Outcome> outcomes, byte token)
        {
            for (int i = 0; i < outcomes.Count; i++)
            {
                var o = outcomes[i];
                if (o.Result != null) w.Result(o.Result);
                bool last = i == outcomes.Count - 1 && token == 0xFD;
                w.Done(token, (ushort)(last ? 0 : 1), o.Command, o.Count);
            }
        }

        static void Fail(TokenWriter w, List<Outcome> done, TSqlError ex, byte token, string what)
        {
            Console.Error.WriteLine("error " + ex.Number + ": " + ex.Message + "\n  in: " + what);
            // results finished before the error still reach the client, as on SQL Server
            for (int i = 0; i < done.Count; i++)
            {
                if (done[i].Result != null) w.Result(done[i].Result);
                w.Done(token, 1, done[i].Command, done[i].Count);
            }
            w.Error(ex.Number, ex.Message);
            w.Done(token, (ushort)(token == 0xFD ? 0x02 : 0x03), 0, -1);
        }
    }
}
