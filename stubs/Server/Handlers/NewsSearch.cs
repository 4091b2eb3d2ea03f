// "#003COMMA" and GET /rss: the news headlines of 014 prjNews, from stubs/data/news/headlines.csv.
// "#003COMMA" param "topic|source|category|sector|start|end|newssource|wheredate|prevtype|prevnum|lang|multimedia|
// page|symbol|pagesize||limitdata|TRUE": id lists are quoted ("'2400','2500'"); wheredate 0 between the dates,
// 1 the previous prevnum H(ours)/D(ays)/M(onths), 2 today; lang L all, E, T; multimedia 0 all, 1 without, 2 only.
// Reply: the page's rows, newest first, "symbol#headline#yyyy-MM-dd HH:mm#id#source#c;c;c;c;c#sector#file#lang##code"
// (symbol encoded) joined by ",,", then "|" and the page count; compressed with the key (the user id) as passphrase.
// GET /rss?source=ID[&format=atom]: the headlines of one source as an RSS 2.0 channel or an Atom feed; the data's
// times are Thailand time (UTC+7), given as UTC.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;
using TorneRel.Libraries.Compression;

namespace StandIn.Server.Handlers
{
    internal static class NewsSearch
    {
        private sealed class Headline
        {
            public string Id, Symbol, Source, Sector, Lang, Code, Text;
            public string[] Categories;
            public DateTime Time;
        }

        private static List<Headline> Load(StandInServer server)
        {
            return Market.Rows(Path.Combine(server.DataDir, "news", "headlines.csv")).Select(f => new Headline
            {
                Id = f[0],
                Time = Market.TradingDate(int.Parse(f[1])).Add(TimeSpan.Parse(f[2])),
                Symbol = f[3],
                Source = f[4],
                Categories = f[5].Split(','),
                Sector = f[6],
                Lang = f[7],
                Code = f[8],
                Text = f[9]
            }).OrderByDescending(h => h.Time).ToList();
        }

        /// <summary>The ids of a quoted list "'a','b'"; null when the list is empty (no filter).</summary>
        private static HashSet<string> Ids(string list)
        {
            var ids = list.Split(',').Select(x => x.Trim().Trim('\'')).Where(x => x.Length > 0 && !x.Equals("all", StringComparison.OrdinalIgnoreCase)).ToList();
            return ids.Count == 0 ? null : new HashSet<string>(ids);
        }

        [ReturnValue("#003COMMA")]
        private static string Search(ReturnValueRequest r)
        {
            var sources = Ids(r.Arg(1));
            var categories = Ids(r.Arg(2));
            var sectors = Ids(r.Arg(3));
            var allowed = Ids(r.Arg(6));
            DateTime from = Market.Today, to = Market.Today.AddDays(1);
            if (r.Arg(7) == "0")
            {
                from = Market.ParseDate(r.Arg(4));
                to = Market.ParseDate(r.Arg(5)).AddDays(1);
            }
            else if (r.Arg(7) == "1")
            {
                int n = int.Parse(r.Arg(9));
                from = r.Arg(8) == "H" ? DateTime.Now.AddHours(-n) : r.Arg(8) == "M" ? Market.Today.AddMonths(-n) : Market.Today.AddDays(1 - n);
                to = DateTime.MaxValue;
            }
            string lang = r.Arg(10), media = r.Arg(11), symbol = r.Arg(13).Trim(), topic = r.Arg(0).Trim();
            var found = Load(r.Server).Where(h =>
                h.Time >= from && h.Time < to
                && (topic.Length == 0 || h.Text.IndexOf(topic, StringComparison.OrdinalIgnoreCase) >= 0)
                && (sources == null || sources.Contains(h.Source))
                && (allowed == null || allowed.Contains(h.Source))
                && (categories == null || h.Categories.Any(categories.Contains))
                && (sectors == null || sectors.Contains(h.Sector))
                && (lang == "L" || lang == "" || h.Lang == lang)
                && (media != "1" || h.Code != "4") && (media != "2" || h.Code == "4")
                && (symbol.Length == 0 || h.Symbol.Equals(symbol, StringComparison.OrdinalIgnoreCase))).ToList();

            int size = int.TryParse(r.Arg(14), out int s) && s > 0 ? s : 50;
            int page = int.TryParse(r.Arg(12), out int p) && p > 0 ? p : 1;
            int pages = Math.Max(1, (found.Count + size - 1) / size);
            var encoder = new TorneRel.Libraries.EncryptCharacter.EncryptCharacter();
            string rows = string.Join(",,", found.Skip((page - 1) * size).Take(size).Select(h => string.Join("#",
                h.Symbol.Length == 0 ? "" : encoder.Encode(h.Symbol), h.Text, h.Time.ToString("yyyy-MM-dd HH:mm", Market.Invariant), h.Id, h.Source,
                string.Join(";", h.Categories.Concat(Enumerable.Repeat("0", 5)).Take(5)), h.Sector, "N" + h.Id + ".htm", h.Lang, "", h.Code)));
            var zip = new CompressString(Encoding.UTF8) { Passphrase = r.Key };
            zip.UnCompressed = rows + "|" + pages;
            return zip.Compressed;
        }

        [GetRoute("/rss")]
        private static void Rss(HttpListenerContext context, StandInServer server)
        {
            string source = context.Request.QueryString["source"] ?? "";
            var items = Load(server).Where(h => h.Source == source).Take(20).ToList();
            string title = "Stand-in news, source " + source;
            XDocument doc;
            if (context.Request.QueryString["format"] == "atom")
            {
                XNamespace a = "http://www.w3.org/2005/Atom";
                doc = new XDocument(new XElement(a + "feed", new XElement(a + "title", title), new XElement(a + "id", "urn:standin:news:" + source),
                    items.Select(h => new XElement(a + "entry", new XElement(a + "title", h.Text), new XElement(a + "id", "urn:standin:news:" + h.Id),
                        new XElement(a + "link", new XAttribute("type", "text/html"), new XAttribute("href", server.BaseUrl + "news/" + h.Id)),
                        new XElement(a + "updated", h.Time.AddHours(-7).ToString("yyyy-MM-dd'T'HH:mm:ss", Market.Invariant) + "-00:00")))));
            }
            else
            {
                doc = new XDocument(new XElement("rss", new XAttribute("version", "2.0"), new XElement("channel", new XElement("title", title),
                    items.Select(h => new XElement("item", new XElement("title", h.Text), new XElement("link", server.BaseUrl + "news/" + h.Id),
                        new XElement("description", h.Symbol), new XElement("pubDate", h.Time.AddHours(-7).ToString("ddd, dd MMM yyyy HH:mm:ss", Market.Invariant) + " GMT"))))));
            }
            StandInServer.Reply(context, items.Count == 0 ? 404 : 200, "application/xml; charset=utf-8", doc.Declaration + doc.ToString());
        }
    }
}
