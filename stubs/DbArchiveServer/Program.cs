// Stands in for the DbArchive server: a TCP server on 127.0.0.1 speaking the protocol of 002_JALVERIA/src/DbArchive.vb.
//
// Command line: mono DbArchiveServer.exe [port (31417)] [data folder (data beside the exe)] [seed file (seed.xml beside the exe)]
// The users (USER NAME/PASSWORD/SID/ACCESSLEVEL) come from the DbLogin settings file: the environment variable
// DBLOGIN_SETTINGS when set, else stubs/DbLogin/DbLogin.xml reached from the exe's place in the source tree
// (stubs/DbArchiveServer/bin/<configuration>/net48/). The file is read at every logon.
// The data folder holds archive.xml (the archive; made from the seed file when absent), ie/ (the import/export
// area) and server.lg (the server's log entries). Without archive.xml and seed file the archive is not initialised.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace DbArchiveServer
{
    static class Program
    {
        static void Main(string[] args)
        {
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            int port = args.Length > 0 ? int.Parse(args[0]) : 31417;
            string settings = Environment.GetEnvironmentVariable("DBLOGIN_SETTINGS");
            if (string.IsNullOrEmpty(settings)) settings = Path.Combine(dir, "..", "..", "..", "..", "DbLogin", "DbLogin.xml");
            var server = new Server(args.Length > 1 ? args[1] : Path.Combine(dir, "data"),
                                    args.Length > 2 ? args[2] : Path.Combine(dir, "seed.xml"), settings);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("DbArchiveServer listening on 127.0.0.1:" + port);
            while (true)
            {
                TcpClient c = listener.AcceptTcpClient();
                new Thread(() => server.Serve(c)) { IsBackground = true }.Start();
            }
        }
    }
}
