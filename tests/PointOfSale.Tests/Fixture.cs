using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using Xunit;

namespace PointOfSale.Tests
{
    /// <summary>
    /// Starts the SQL Server stand-in (stubs/SqlServer) on a free port with a fresh data folder, so
    /// the catalogs are made anew from src/PointOfSale/Database, and points Config.ini/Configs.ini
    /// beside the test assembly at it, as the shipped files point the program at 127.0.0.1,1433.
    /// </summary>
    public sealed class SqlServerFixture : IDisposable
    {
        public const string Password = "Pos12345";
        readonly Process server;
        public readonly int Port;

        public SqlServerFixture()
        {
            // An exception in a form's handler would open Mono's modal exception dialog and hang the
            // run: let it fail the test instead.
            System.Windows.Forms.Application.ThreadException += (s, e) => { throw new InvalidOperationException("unhandled in the program: " + e.Exception.Message, e.Exception); };
            string root = Repo();
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            Port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            string data = Path.Combine(Path.GetTempPath(), "pos-sql-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(data);
            var psi = new ProcessStartInfo("dotnet",
                "\"" + Path.Combine(root, "stubs/SqlServer/bin/Release/net10.0/SqlServer.dll") + "\" --port " + Port +
                " --data \"" + data + "\" --scripts \"" + Path.Combine(root, "src/PointOfSale/Database") +
                "\" --user sa --password " + Password);
            psi.UseShellExecute = false;
            server = Process.Start(psi);
            for (int i = 0; i < 100; i++)
            {
                try { using (var c = new TcpClient("127.0.0.1", Port)) break; }
                catch (SocketException) { Thread.Sleep(100); }
            }
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            File.WriteAllText(Path.Combine(dir, "Configs.ini"), "127.0.0.1," + Port + "|Companyinfo|sa|" + Password);
            File.WriteAllText(Path.Combine(dir, "Config.ini"), "127.0.0.1," + Port + "|Dbaccounting|sa|" + Password);
        }

        static string Repo()
        {
            var d = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (d != null && !Directory.Exists(Path.Combine(d.FullName, "stubs"))) d = d.Parent;
            return d.FullName;
        }

        public void Dispose()
        {
            try { server.Kill(); } catch (InvalidOperationException) { }
        }
    }

    [CollectionDefinition("db")]
    public class DbCollection : ICollectionFixture<SqlServerFixture> { }
}
