using System;
using System.Data;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace NortaVio.Tests
{
    /// <summary>
    /// Starts the SQL Server stand-in (stubs/sqlserver/tds_server.py) on a free loopback port with a new
    /// database made from 001_NortaVio/sql/NortaVio.sql, and stops it again.
    /// </summary>
    public sealed class SqlServerStandIn : IDisposable
    {
        readonly Process server;
        readonly string dbFile = Path.Combine(Path.GetTempPath(), "nortavio-" + Guid.NewGuid().ToString("N") + ".sqlite3");

        public int Port { get; }

        public SqlServerStandIn()
        {
            Port = FreePort();
            string dir = Path.GetDirectoryName(typeof(SqlServerStandIn).Assembly.Location);
            while (!Directory.Exists(Path.Combine(dir, "stubs", "sqlserver")))
            {
                dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar));
            }
            string script = Path.Combine(dir, "stubs", "sqlserver", "tds_server.py");
            server = Process.Start(new ProcessStartInfo("python3", string.Format("\"{0}\" --port {1} --db \"{2}\"", script, Port, dbFile))
            {
                UseShellExecute = false
            });
            for (int i = 0; i < 100; i++)
            {
                try
                {
                    using (var probe = new TcpClient())
                    {
                        probe.Connect(IPAddress.Loopback, Port);
                        return;
                    }
                }
                catch (SocketException)
                {
                    Thread.Sleep(100);
                }
            }
            throw new InvalidOperationException("SQL Server stand-in did not start.");
        }

        public static int FreePort()
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        /// <summary>The connection settings as the program builds them from its SQL options.</summary>
        public static SqlConnectionStringBuilder Builder(int port)
        {
            var builder = new SqlConnectionStringBuilder();
            builder.DataSource = "127.0.0.1," + port;
            builder.UserID = "sa";
            builder.Password = "secret";
            builder.InitialCatalog = "NortaVio";
            builder.ApplicationName = "MiQen2";
            return builder;
        }

        public SqlConnectionStringBuilder Builder() => Builder(Port);

        public DataTable Query(string sql, params SqlParameter[] parameters)
        {
            using (var conn = new SqlConnection(Builder().ConnectionString))
            using (var cmd = new SqlCommand(sql, conn))
            {
                cmd.Parameters.AddRange(parameters);
                conn.Open();
                var table = new DataTable();
                using (var reader = cmd.ExecuteReader())
                {
                    table.Load(reader);
                }
                return table;
            }
        }

        public void Execute(string sql, params SqlParameter[] parameters)
        {
            using (var conn = new SqlConnection(Builder().ConnectionString))
            using (var cmd = new SqlCommand(sql, conn))
            {
                cmd.Parameters.AddRange(parameters);
                conn.Open();
                cmd.ExecuteNonQuery();
            }
        }

        public void Dispose()
        {
            SqlConnection.ClearAllPools();
            if (!server.HasExited)
            {
                server.Kill();
                server.WaitForExit();
            }
            File.Delete(dbFile);
        }
    }
}
