/*
 * Moves five request parameters (trader login, entry trader, start and end dates and the
 * IsTordanoUser flag) through '|'-separated key=value text. Pack is static and builds the text
 * from its arguments. Unpack, which the message constructor also runs, fills the instance fields,
 * and any field whose key is missing keeps its current value.
 */
using System;

namespace fenriVan.Common.NASDAQ.BIZ.InternetGateway
{
    public class LoadAvgHold_LHReport_GW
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

        private bool isTordanoUser = false;
        public bool IsTordanoUser
        {
            get { return isTordanoUser; }
            set { isTordanoUser = value; }
        }

        public LoadAvgHold_LHReport_GW()
        {
        }

        public LoadAvgHold_LHReport_GW(string message)
        {
            Unpack(message);
        }

        /// <summary>
        /// 打包
        /// </summary>
        public static string Pack(string traderLogin, string entryTrader, string startDate, string endDate, bool isTordanoUser)
        {
            // For example, ("t","e","s","d",false) gives
            // "traderLogin=t|entryTrader=e|startDate=s|endDate=d|isTordanoUser=False"; no value is
            // escaped.
            return "traderLogin=" + traderLogin + "|" +
                "entryTrader=" + entryTrader + "|" +
                "startDate=" + startDate + "|" +
                "endDate=" + endDate + "|" +
                "isTordanoUser=" + isTordanoUser;
        }

        /// <summary>
        /// 解包
        /// </summary>
        public void Unpack(string message)
        {
            try
            {
                // Each segment is split again on '='. The lower-cased key picks the field and
                // items[1] is its value, so a segment lacking '=' throws IndexOutOfRangeException.
                string[] messages = message.Split('|');
                foreach (string p in messages)
                {
                    string[] items = p.Split('=');
                    // Keys such as avgCase that this class does not hold are skipped, so a longer
                    // message built for another request type still parses.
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

                        case "istordanouser":
                            // A bool written by Pack reads back; other text throws FormatException
                            // after the earlier fields were already set.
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
