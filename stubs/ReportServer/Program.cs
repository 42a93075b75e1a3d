// Stand-in for the report server, which no registry serves. It is started as
//   mono ReportServer.exe --port <port>
// and answers the client API's calls on http://127.0.0.1:<port>/ until it is stopped.
using System;
using System.Threading;

namespace ReportServer
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            int port = 0;
            for (int i = 0; i + 1 < args.Length; i += 2)
                if (args[i] == "--port") port = int.Parse(args[i + 1]);
            if (port <= 0)
            {
                Console.Error.WriteLine("usage: ReportServer.exe --port <port>");
                return 2;
            }

            using (var server = new RestReportServer())
            {
                server.Start(port);
                Console.WriteLine("Report server stand-in listening on " + server.Url);
                Thread.Sleep(Timeout.Infinite);
            }
            return 0;
        }
    }
}
