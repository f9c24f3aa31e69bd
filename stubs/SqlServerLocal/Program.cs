// Stand-in, not the real server: a small local replacement for SQL Server, for runs and tests on this
// machine. It speaks TDS 7.4 (the protocol of System.Data.SqlClient, Mono's managed-SNI client) on
// 127.0.0.1 and hands every statement on to the MariaDB database through MySql.Data; it detours
// nothing in the client. Only what the program's calls make the client send is understood: PRELOGIN
// (answered "encryption not supported", no TLS), LOGIN7 (user and password are checked by opening the
// MariaDB connection with them), MARS (SMP sessions over one socket), SQL batches, RPC sp_executesql,
// the reset flag of pooled connections, transaction-manager requests and attention. T-SQL is turned
// into MariaDB's dialect by TSql.ParaMariaDB before it runs.
//
//   mono SqlServerLocal.exe [--port 1433] [--mysql-host 127.0.0.1] [--mysql-port 3306] [--log]
// --log writes each statement, as received and as run on MariaDB, and MariaDB's errors to the standard error.
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServerLocal
{
    internal static class Program
    {
        private static int Main(string[] args)
        {
            int port = 1433, mysqlPort = 3306;
            string mysqlHost = "127.0.0.1";
            Execucao.Registra = Array.IndexOf(args, "--log") >= 0;
            for (int i = 0; i < args.Length - 1; i++)
            {
                if (args[i] == "--port") port = int.Parse(args[++i]);
                else if (args[i] == "--mysql-host") mysqlHost = args[++i];
                else if (args[i] == "--mysql-port") mysqlPort = int.Parse(args[++i]);
            }

            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("SqlServerLocal: TDS on 127.0.0.1:{0}, MariaDB on {1}:{2}", port, mysqlHost, mysqlPort);
            int spid = 50;
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                client.NoDelay = true;
                var conexao = new Conexao(client, mysqlHost, mysqlPort, (ushort)Interlocked.Increment(ref spid));
                new Thread(conexao.Run) { IsBackground = true }.Start();
            }
        }
    }
}
