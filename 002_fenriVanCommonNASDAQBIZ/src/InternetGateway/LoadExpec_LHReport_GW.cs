/*
 * Packs and unpacks six request parameters: trader login, entry trader, start and end dates, an
 * avgCase value and the IsTordanoUser flag. The format is key=value pairs joined by '|'. The
 * static Pack writes it from its arguments, while Unpack and the message constructor read it into
 * the settable fields.
 */
using System;

namespace fenriVan.Common.NASDAQ.BIZ.InternetGateway
{
    public class LoadExpec_LHReport_GW
    {
        private string traderlogin = string.Empty;
        public string Traderlogin
        {
            get { return traderlogin; }
            set { traderlogin = value; }
        }

        private string entryTrader = string.Empty;
        public string EntryTrader
        {
            get { return entryTrader; }
            set { entryTrader = value; }
        }

        private string startDate = string.Empty;
        public string StartDate
        {
            get { return startDate; }
            set { startDate = value; }
        }

        private string endDate = string.Empty;
        public string EndDate
        {
            get { return endDate; }
            set { endDate = value; }
        }

        private string avgCase = string.Empty;
        public string AvgCase
        {
            get { return avgCase; }
            set { avgCase = value; }
        }

        private bool isTordanoUser = false;
        public bool IsTordanoUser
        {
            get { return isTordanoUser; }
            set { isTordanoUser = value; }
        }
        public LoadExpec_LHReport_GW()
        {
        }

        /// <summary>
        /// A message that names only some keys leaves the other fields empty or false.
        /// </summary>
        public LoadExpec_LHReport_GW(string message)
        {
            Unpack(message);
        }

        /// <summary>
        /// 打包
        /// </summary>
        public static string Pack(string traderLogin, string entryTrader, string startDate, string endDate, string avgHoldDayCase, bool isTordanoUser)
        {
            // The avgHoldDayCase argument is stored under the key avgCase, the name Unpack
            // matches. Nothing is escaped, so values must not contain '|' or '='.
            return "traderLogin=" + traderLogin + "|" +
                "entryTrader=" + entryTrader + "|" +
                "startDate=" + startDate + "|" +
                "endDate=" + endDate + "|" +
                "avgCase=" + avgHoldDayCase + "|" +
                "isTordanoUser=" + isTordanoUser;
        }

        /// <summary>
        /// 解包
        /// </summary>
        public void Unpack(string message)
        {
            try
            {
                // An empty message yields one empty segment, which matches no key and leaves every
                // field unchanged.
                string[] messages = message.Split('|');
                foreach (string p in messages)
                {
                    // Text after a second '=' in a segment is dropped. A segment with no '='
                    // throws IndexOutOfRangeException, which the catch passes on to the caller.
                    string[] items = p.Split('=');
                    // Lower-casing lets "TraderLogin" and "traderlogin" match alike, but spaces
                    // around a key prevent a match.
                    switch (items[0].ToLower())
                    {
                        case "traderlogin":
                            traderlogin = items[1].Trim();
                            break;

                        case "entrytrader":
                            entryTrader = items[1].Trim();
                            break;

                        case "startdate":
                            startDate = items[1].Trim();
                            break;

                        case "enddate":
                            endDate = items[1].Trim();
                            break;

                        case "avgcase":
                            avgCase = items[1].Trim();
                            break;

                        case "istordanouser":
                            isTordanoUser = Convert.ToBoolean(items[1]);
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
