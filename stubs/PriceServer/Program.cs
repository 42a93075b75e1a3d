// Stand-in for the vendor's price web service, which this machine can't reach. It is started as
//   mono PriceServer.exe --port <port> [--data <file>]
// and answers the program's SOAP calls on http://127.0.0.1:<port>/ (any path) until it is stopped.
using System;
using System.IO;

namespace PriceServer
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            int port = 0;
            string data = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "prices.xml");
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                if (args[i] == "--port") port = int.Parse(args[i + 1]);
                else if (args[i] == "--data") data = args[i + 1];
            }
            if (port <= 0)
            {
                Console.Error.WriteLine("usage: PriceServer.exe --port <port> [--data <file>]");
                return 2;
            }

            using (var server = new SoapPriceServer(PriceData.Load(data)))
            {
                server.Start(port);
                Console.WriteLine("Price service stand-in listening on " + server.Url);
                System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
            }
            return 0;
        }
    }
}
