/*
 * Carries eight request parameters (trader login, entry trader, start and end dates, three case
 * values and the IsTordanoUser flag) as '|'-joined key=value text. The static Pack builds that
 * text from its arguments alone and touches no instance. The message constructor or Unpack parses
 * the text back into the fields, which callers can also set directly. The keys Pack writes match
 * the lower-cased names Unpack compares, so a packed string reads back into the same values.
 */
using System;

namespace fenriVan.Common.NASDAQ.BIZ.InternetGateway
{
    public class GetAccInfo_LHReport_GW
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

        private string groupCase = string.Empty;
        public string GroupCase
        {
            get { return groupCase; }
            set { groupCase = value; }
        }

        private bool isTordanoUser = false;
        public bool IsTordanoUser
        {
            get { return isTordanoUser; }
            set { isTordanoUser = value; }
        }

        public GetAccInfo_LHReport_GW()
        {
        }

        /// <summary>
        /// Fields whose keys are absent from the message keep their defaults: empty strings and
        /// false.
        /// </summary>
        public GetAccInfo_LHReport_GW(string message)
        {
            Unpack(message);
        }

        /// <summary>
        /// 打包
        /// </summary>
        public static string Pack(string traderLogin, string entryTrader, string startDate, string endDate, string avgHoldDayCase, string expecCase, string groupCase, bool isTordanoUser)
        {
            // The avgHoldDayCase argument is written under the key avgCase, and the bool becomes
            // "True" or "False". Values go in unescaped, so they must not contain '|' or '=',
            // which Unpack splits on.
            return "traderLogin=" + traderLogin + "|" +
                "entryTrader=" + entryTrader + "|" +
                "startDate=" + startDate + "|" +
                "endDate=" + endDate + "|" +
                "avgCase=" + avgHoldDayCase + "|" +
                "expecCase=" + expecCase + "|" +
                "groupCase=" + groupCase + "|" +
                "isTordanoUser=" + isTordanoUser;
        }

        /// <summary>
        /// 解包
        /// </summary>
        public void Unpack(string message)
        {
            // Fields are assigned as segments are read, so when a later segment throws, the
            // earlier assignments stay and the exception still reaches the caller.
            try
            {
                string[] messages = message.Split('|');
                foreach (string p in messages)
                {
                    // Only the text between the first and second '=' is kept; a segment without
                    // '=' makes items[1] throw IndexOutOfRangeException.
                    string[] items = p.Split('=');
                    // Keys match in any letter case but are not trimmed. Unknown keys and empty
                    // segments, such as those from a trailing '|' or an empty message, match no
                    // case and change nothing.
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

                        case "groupcase":
                            groupCase = items[1].Trim();
                            break;

                        case "istordanouser":
                            // Convert.ToBoolean accepts "true" or "false" in any letter case,
                            // matching what Pack writes, and throws FormatException on other text.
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
