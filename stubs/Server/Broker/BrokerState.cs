// Stand-in for the broker's back office behind 001's web service: users, brokers, accounts, positions and orders
// (seeded from stubs/data/broker/*.csv; a seeded order matched so far has one deal), the signed-in sessions with
// their keys, the users' saved settings and logs, and the realtime messages for each user that GET /broker/feed hands out.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace StandIn.Server.Broker
{
    public sealed class BrokerState
    {
        /// <summary>The key id and key the client uses before it has a session (the placeholders of its code).</summary>
        public const string DefaultKeyId = "YOUR_DEFAULT_KEY_ID";
        public const string DefaultAesKey = "YOUR_DEFAULT_AES_KEY";

        public sealed class User
        {
            public string Id, Password, Pin, Name, Phone, AutoTrade;
            /// <summary>Signs in with a one-time password; must accept the ETF disclaimer.</summary>
            public bool Otp, EtfDisclaimer;
            public int BrokerId;
            public readonly Dictionary<string, string> Config = new Dictionary<string, string>();
            public readonly List<string> Log = new List<string>();
        }

        public sealed class BrokerItem
        {
            public int Id;
            public string Name, ImageUrl;
        }

        public sealed class Account
        {
            public string Number, User, Market, Type, PcFlag;
            public decimal CreditLimit, Cash;
        }

        public sealed class Position
        {
            public string Account, Symbol;
            public long Volume;
            public decimal AverageCost;
        }

        public sealed class Order
        {
            public long Number;
            public string Account, Side, Symbol, Price, Status, Time;
            public long Volume, MatchedVolume;
            public decimal MatchedValue;
            /// <summary>DAY or CANCEL (good till cancelled); the expiry date (yyyyMMdd, empty: none); why it was rejected.</summary>
            public string Condition = "DAY", ExpireDate = string.Empty, RejectCode = string.Empty, RejectReason = string.Empty;
            public readonly List<Deal> Deals = new List<Deal>();
        }

        /// <summary>One match (deal confirmation) of an order.</summary>
        public sealed class Deal
        {
            public long Confirm, Volume;
            public decimal Price;
            public string Time;
        }

        public sealed class Session
        {
            public string KeyId, AesKey, SessionId;
            /// <summary>The one-time password last sent for this session (empty: none).</summary>
            public string Otp = string.Empty;
            public User User;
            /// <summary>"": active; "kick": the user signed in again elsewhere; "expire": signed out.</summary>
            public string Ended = string.Empty;
        }

        public readonly List<User> Users = new List<User>();
        public readonly List<BrokerItem> Brokers = new List<BrokerItem>();
        public readonly List<Account> Accounts = new List<Account>();
        public readonly List<Position> Positions = new List<Position>();
        public readonly List<Order> Orders = new List<Order>();
        private readonly Dictionary<string, Session> sessions = new Dictionary<string, Session>();
        private readonly List<Tuple<string, string>> messages = new List<Tuple<string, string>>();
        private int nextSession = 1;

        /// <summary>Lock held by every handler that reads or changes the state.</summary>
        public readonly object Gate = new object();

        public BrokerState(string dataDir)
        {
            string dir = Path.Combine(dataDir, "broker");
            foreach (string[] f in Market.Rows(Path.Combine(dir, "users.csv")))
            {
                Users.Add(new User { Id = f[0], Password = f[1], Pin = f[2], Name = f[3], BrokerId = int.Parse(f[4]), Phone = f[5], AutoTrade = f[6], Otp = f[7] == "Y", EtfDisclaimer = f[8] == "Y" });
            }
            foreach (string[] f in Market.Rows(Path.Combine(dir, "brokers.csv")))
            {
                Brokers.Add(new BrokerItem { Id = int.Parse(f[0]), Name = f[1], ImageUrl = f[2] });
            }
            foreach (string[] f in Market.Rows(Path.Combine(dir, "accounts.csv")))
            {
                Accounts.Add(new Account { Number = f[0], User = f[1], Market = f[2], Type = f[3], PcFlag = f[4], CreditLimit = decimal.Parse(f[5]), Cash = decimal.Parse(f[6]) });
            }
            foreach (string[] f in Market.Rows(Path.Combine(dir, "positions.csv")))
            {
                Positions.Add(new Position { Account = f[0], Symbol = f[1], Volume = long.Parse(f[2]), AverageCost = decimal.Parse(f[3], Market.Invariant) });
            }
            foreach (string[] f in Market.Rows(Path.Combine(dir, "orders.csv")))
            {
                var order = new Order
                {
                    Number = long.Parse(f[0]), Account = f[1], Side = f[2], Symbol = f[3], Volume = long.Parse(f[4]), Price = f[5],
                    MatchedVolume = long.Parse(f[6]), MatchedValue = decimal.Parse(f[7], Market.Invariant), Status = f[8], Time = f[9],
                    Condition = f[10], ExpireDate = f[11], RejectCode = f[12], RejectReason = f[13]
                };
                if (order.MatchedVolume > 0)
                {
                    order.Deals.Add(new Deal { Confirm = order.Number * 100 + 1, Volume = order.MatchedVolume, Price = order.MatchedValue / order.MatchedVolume, Time = order.Time });
                }
                Orders.Add(order);
            }
        }

        /// <summary>The user of an id, also as the panel names a user signed in from the broker's platform ("#tordano" + id).</summary>
        public User FindUser(string id)
        {
            id = id != null && id.StartsWith("#tordano") ? id.Substring("#tordano".Length) : id;
            return Users.FirstOrDefault(u => string.Equals(u.Id, id, StringComparison.OrdinalIgnoreCase));
        }

        public IEnumerable<Account> AccountsOf(User user)
        {
            return Accounts.Where(a => a.User == user.Id);
        }

        /// <summary>A new session with its own key id and key; the user's older sessions are kicked.</summary>
        public Session SignIn(User user)
        {
            foreach (Session old in sessions.Values.Where(s => s.User == user && s.Ended.Length == 0))
            {
                old.Ended = "kick";
            }
            var session = new Session
            {
                KeyId = "K" + Guid.NewGuid().ToString("N"),
                AesKey = Guid.NewGuid().ToString("N"),
                SessionId = "S" + (nextSession++).ToString("D6"),
                User = user
            };
            sessions[session.KeyId] = session;
            return session;
        }

        /// <summary>Ends the user's live sessions as "kick" (what the user's heartbeat then answers); false when none was live.</summary>
        public bool Kick(string user)
        {
            bool any = false;
            foreach (Session s in sessions.Values.Where(s => s.User.Id == user && s.Ended.Length == 0))
            {
                s.Ended = "kick";
                any = true;
            }
            return any;
        }

        /// <summary>The session of a key id (null for the default key id or an unknown one).</summary>
        public Session SessionOf(string keyId)
        {
            sessions.TryGetValue(keyId ?? string.Empty, out Session session);
            return session;
        }

        /// <summary>The AES key of a key id, or null when the key id is unknown.</summary>
        public string KeyOf(string keyId)
        {
            return keyId == DefaultKeyId ? DefaultAesKey : SessionOf(keyId)?.AesKey;
        }

        /// <summary>Puts a realtime line ("E" + a packed message) on the user's feed.</summary>
        public void Publish(string user, string line)
        {
            messages.Add(Tuple.Create(user, line));
        }

        /// <summary>The user's lines from position from on; next is the position to ask from next time.</summary>
        public List<string> MessagesFor(string user, int from, out int next)
        {
            next = messages.Count;
            return messages.Skip(Math.Max(0, from)).Where(m => m.Item1 == user).Select(m => m.Item2).ToList();
        }
    }
}
