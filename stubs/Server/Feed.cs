// The realtime feed of the VB widgets: the tapes in stubs/data/tape/*.txt are released over time (each
// file at its own "#interval=ms", looping) into one numbered stream that GET /feed?from=N returns.
// Released LE lines move the live prices, from which an SI line of sector indices is computed every
// five seconds; at the same time the broker's open orders are matched against them.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;

namespace StandIn.Server
{
    public sealed class Feed
    {
        private sealed class Tape
        {
            public string[] Lines;
            public int Interval;
            public int Next;
        }

        private readonly StandInServer server;
        private readonly List<Tape> tapes = new List<Tape>();
        private readonly List<string> released = new List<string>();
        private readonly Dictionary<string, double> live = new Dictionary<string, double>(StringComparer.OrdinalIgnoreCase);
        private readonly object gate = new object();
        private int first;
        private Timer timer;
        private DateTime started;
        private DateTime nextIndexLine;

        public Feed(StandInServer server)
        {
            this.server = server;
            string dir = Path.Combine(server.DataDir, "tape");
            if (Directory.Exists(dir))
            {
                foreach (string file in Directory.GetFiles(dir, "*.txt").OrderBy(f => f))
                {
                    var lines = File.ReadAllLines(file);
                    var header = lines.FirstOrDefault(l => l.StartsWith("#interval="));
                    tapes.Add(new Tape
                    {
                        Lines = lines.Where(l => l.Trim().Length > 0 && !l.StartsWith("#")).ToArray(),
                        Interval = header == null ? 1000 : int.Parse(header.Substring("#interval=".Length))
                    });
                }
            }
        }

        public void Start()
        {
            started = DateTime.Now;
            nextIndexLine = started.AddSeconds(5);
            timer = new Timer(_ => Release(DateTime.Now), null, 100, 100);
        }

        public void Stop()
        {
            timer?.Dispose();
        }

        /// <summary>Today's live last price of a symbol: the last released trade, else today's close so far.</summary>
        public double Last(Security s)
        {
            lock (gate)
            {
                return live.TryGetValue(s.Symbol, out double last) ? last : s.Today.Close;
            }
        }

        /// <summary>Puts a line on the feed now.</summary>
        public void Publish(string line)
        {
            lock (gate)
            {
                released.Add(line);
                if (line.StartsWith("LE,"))
                {
                    string[] f = line.Substring(3).Split(';');
                    live[f[0]] = Market.Num(f[1]);
                }
                if (released.Count > 20000)
                {
                    released.RemoveRange(0, 10000);
                    first += 10000;
                }
            }
        }

        private void Release(DateTime now)
        {
            double elapsed = (now - started).TotalMilliseconds;
            foreach (var tape in tapes.Where(t => t.Lines.Length > 0))
            {
                while ((tape.Next + 1) * (double)tape.Interval <= elapsed)
                {
                    Publish(tape.Lines[tape.Next % tape.Lines.Length]);
                    tape.Next++;
                }
            }
            if (now >= nextIndexLine)
            {
                nextIndexLine = now.AddSeconds(5);
                Publish("SI," + string.Join(";", Enumerable.Range(1, server.Market.Securities.Max(s => s.SectorNo)).Select(n => Market.F2(SectorIndex(n, true)))));
                Broker.Orders.Match(server);
            }
        }

        /// <summary>A sector's index: its market value against that of the first day, times 100; live or at the previous close.</summary>
        public double SectorIndex(int sectorNo, bool current)
        {
            var members = server.Market.Securities.Where(s => s.SectorNo == sectorNo && s.Type == "CS").ToList();
            double baseValue = members.Sum(s => s.Bars[0].Close * s.ListedShares);
            double value = members.Sum(s => (current ? Last(s) : s.PreviousClose) * s.ListedShares);
            return baseValue == 0 ? 0 : Math.Round(value * 100 / baseValue, 2);
        }

        /// <summary>GET /feed?from=N: first line the number to ask from next, then the lines released since N (none without N).</summary>
        [GetRoute("/feed")]
        private static void Get(HttpListenerContext context, StandInServer server)
        {
            int from = int.TryParse(context.Request.QueryString["from"], out int n) ? n : int.MaxValue;
            var sb = new StringBuilder();
            var feed = server.Feed;
            lock (feed.gate)
            {
                int next = feed.first + feed.released.Count;
                sb.Append(next).Append('\n');
                for (int i = Math.Max(from, feed.first); i < next; i++)
                {
                    sb.Append(feed.released[i - feed.first]).Append('\n');
                }
            }
            StandInServer.Reply(context, 200, "text/plain; charset=utf-8", sb.ToString());
        }

        /// <summary>GET /market: the securities of the made-up market (market.csv), for the hosts' symbol lists.</summary>
        [GetRoute("/market")]
        private static void GetMarket(HttpListenerContext context, StandInServer server)
        {
            StandInServer.Reply(context, 200, "text/plain; charset=utf-8", File.ReadAllText(Path.Combine(server.DataDir, "market.csv")));
        }
    }
}
