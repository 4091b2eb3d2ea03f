/*
 * Carries seven request parameters (trader login, entry trader, start and end dates, avgCase,
 * expecCase and the IsTordanoUser flag) as '|'-joined key=value text. Pack is static and needs no
 * instance. Unpack, which the message constructor calls, parses that text into the fields, and the
 * properties let callers read or replace each one afterwards.
 */
using System;

namespace fenriVan.Common.NASDAQ.BIZ.InternetGateway
{
    public class LoadGroupCase_LHReport_GW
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

        private string expecCase = string.Empty;
        public string ExpecCase
        {
            get { return expecCase; }
            set { expecCase = value; }
        }

        private bool isTordanoUser = false;
        public bool IsTordanoUser
        {
            get { return isTordanoUser; }
            set { isTordanoUser = value; }
        }

        public LoadGroupCase_LHReport_GW()
        {
        }

        public LoadGroupCase_LHReport_GW(string message)
        {
            Unpack(message);
        }

        /// <summary>
        /// 打包
        /// </summary>
        public static string Pack(string traderLogin, string entryTrader, string startDate, string endDate, string avgHoldDayCase, string expecCase, bool isTordanoUser)
        {
            // Keys come out in a fixed order, but Unpack does not depend on it. For example,
            // avgHoldDayCase "a" and expecCase "x" appear as "avgCase=a|expecCase=x" before the
            // flag, which is written as "True" or "False".
            return "traderLogin=" + traderLogin + "|" +
                "entryTrader=" + entryTrader + "|" +
                "startDate=" + startDate + "|" +
                "endDate=" + endDate + "|" +
                "avgCase=" + avgHoldDayCase + "|" +
                "expecCase=" + expecCase + "|" +
                "isTordanoUser=" + isTordanoUser;
        }

        /// <summary>
        /// 解包
        /// </summary>
        public void Unpack(string message)
        {
            // Work happens field by field, so an exception midway leaves earlier fields updated
            // and later ones unchanged before it is rethrown.
            try
            {
                string[] messages = message.Split('|');
                foreach (string p in messages)
                {
                    // Splitting on '=' cuts a value that contains '=' at that sign, and a segment
                    // with no '=' has no items[1] and throws.
                    string[] items = p.Split('=');
                    // Keys are compared lower-cased, so the camel-case keys from Pack match. A key
                    // repeated in the message overwrites the earlier value, and unknown keys such
                    // as groupCase are ignored.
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

                        case "expeccase":
                            expecCase = items[1].Trim();
                            break;

                        case "istordanouser":
                            // Convert.ToBoolean takes "true" or "false" in any letter case; other
                            // text throws FormatException.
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
