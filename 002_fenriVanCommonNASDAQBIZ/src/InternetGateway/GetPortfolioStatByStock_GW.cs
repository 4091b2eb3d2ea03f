/*
 * Carries a customer id, an account type, a stock code and a start and end date, all as strings,
 * to and from one '|'-separated name=value text. Pack builds the text from five arguments in a
 * fixed order. The string constructor, or Unpack on an existing instance, splits it and fills the
 * fields read through the properties. Unpack never clears a field first, so reusing an instance
 * for a second message keeps any value the new message does not name.
 */
namespace fenriVan.Common.NASDAQ.BIZ.InternetGateway
{
    using System;
    using System.Text;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// 98.Get Portfolio Statistics.docx。
    /// <para>
    /// 客戶查詢回報統計都是用此 GateWay
    /// </para>
    /// </summary>
    public class GetPortfolioStatByStock_GW
    {
        /// <summary>
        /// 客戶ID OMS
        /// </summary>
        string custId = string.Empty;
        public string CustId
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return custId; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { custId = value; }
        }

        /// <summary>
        /// 帳號種類
        /// </summary>
        string accType = string.Empty;
        public string AccType
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return accType; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { accType = value; }
        }

        /// <summary>
        /// stock
        /// </summary>
        string stock = string.Empty;
        public string Stock
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return stock; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { stock = value; }
        }

        /// <summary>
        /// StartDate
        /// </summary>
        string startDate = string.Empty;
        public string StartDate
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return startDate; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { startDate = value; }
        }

        /// <summary>
        /// EndDate
        /// </summary>
        string endDate = string.Empty;
        public string EndDate
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get { return endDate; }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { endDate = value; }
        }

        /// <summary>
        /// 初始化 GetPortfolioStatByStock_GW 類別的新執行個體。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public GetPortfolioStatByStock_GW()
        {
        }

        /// <summary>
        /// 初始化 GetPortfolioStatByStock_GW 類別的新執行個體。
        /// </summary>
        /// <param name="message"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public GetPortfolioStatByStock_GW(string message)
        {
            // A message naming only some keys leaves the rest at their empty-string defaults.
            Unpack(message);
        }

        /// <summary>
        /// 打包
        /// </summary>
        /// <param name="custId">帳號ID</param>
        /// <param name="accType">帳號種類 cslib.accType</param>
        /// <param name="stock">股票代號</param>
        /// <param name="startDate">起日</param>
        /// <param name="endDate">迄日</param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Pack(string custId, string accType, string stock, string startDate, string endDate)
        {
            // Each Append writes one pair followed by '|' except endDate, which closes the text:
            // Pack("C1", "0", "S1", "D1", "D2") returns
            // "custId=C1|accType=0|stock=S1|startDate=D1|endDate=D2".
            System.Text.StringBuilder b = new StringBuilder();
            b.Append("custId=" + custId + "|");
            b.Append("accType=" + accType + "|");
            // The stock pair sits between accType and the dates, but Unpack matches by key, so the
            // order only matters to readers of the raw text.
            b.Append("stock=" + stock + "|");
            b.Append("startDate=" + startDate + "|");
            b.Append("endDate=" + endDate);

            return b.ToString();
        }

        /// <summary>
        /// 拆解
        /// </summary>
        /// <param name="message"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Unpack(string message)
        {
            try
            {
                // Values written by Pack must not contain '|' or '=', because this split and the
                // next one treat both characters as separators.
                string[] a = message.Split('|');
                foreach (string nv in a)
                {
                    // Reading nvstr[1] throws IndexOutOfRangeException when the segment has no
                    // '='; text after a second '=' is dropped.
                    string[] nvstr = nv.Split('=');
                    // Keys are compared in lower case without trimming, while values are trimmed;
                    // unmatched keys are ignored and the last of any duplicate key wins.
                    switch (nvstr[0].ToLower())
                    {
                        case "custid": custId = nvstr[1].Trim(); break;
                        case "acctype": accType = nvstr[1].Trim(); break;
                        case "stock": stock = nvstr[1].Trim(); break;
                        case "startdate": startDate = nvstr[1].Trim(); break;
                        // Dates are stored as text, so no format is checked here.
                        case "enddate": endDate = nvstr[1].Trim(); break;
                    }
                }

            }
            catch (Exception ex)
            {
                // Any exception, including the one from a null message, is passed on; earlier
                // assignments in the loop stay in place.
                throw ex;
            }
        }
    }
}
