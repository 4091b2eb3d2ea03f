// Stand-in server: starts the stand-in of the market-data and broker services on 127.0.0.1.
using System;
using System.Threading;

namespace StandIn.Server
{
    internal static class Program
    {
        /// <summary>Arguments: the port (default 8790), then optionally the stubs/data folder.</summary>
        private static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 8790;
            var server = StandInServer.Start(port, args.Length > 1 ? args[1] : null);
            Console.WriteLine("Stand-in server listening on " + server.BaseUrl);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
