/*
 * Moves the filter and paging values of a summary query between fields and a '|'-separated
 * name=value text. There are three strings, customer id, account type and stock, and three
 * integers, commGroup, startRow and endRow. Pack writes all six in a fixed order, and the message
 * constructor, or Unpack on an existing instance, splits the text and fills each field whose
 * lower-cased key matches. Because keys are matched without regard to case, the lower-case form in
 * Pack's own summary also parses: its custid and acctype fill CustId and AccType, its row values
 * fill the row fields, and commGroup and Stock stay at 0 and empty.
 */
namespace fenriVan.Common.NASDAQ.BIZ.InternetGateway
{
    using System;
    using System.Text;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// 01.Get Positions and Pending Orders.docx。
    /// <para>
    /// 客戶查詢回報統計都是用此 GateWay
    /// </para>
    /// </summary>
    public class ViewCustomer_ConfirmSummary_GW
    {
        /// <summary>
        /// 客戶ID OMS
        /// </summary>
        string custId = string.Empty;
        public string CustId
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return custId;
            }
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
            get
            {
                return accType;
            }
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
            get
            {
                return stock;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { stock = value; }
        }

        /// <summary>
        /// No bound is checked against endRow, so a start above the end is stored as given.
        /// </summary>
        private int startRow;
        public int StartRow
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return startRow;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { startRow = value; }
        }

        /// <summary>
        /// Defaults to 0, as does startRow, when the message carries no such key.
        /// </summary>
        private int endRow;
        public int EndRow
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return endRow;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { endRow = value; }
        }

        /// <summary>
        /// Defaults to 0 when the message does not name it.
        /// </summary>
        private int commGroup;
        public int CommGroup
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return commGroup;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { commGroup = value; }
        }

        /// <summary>
        /// 初始化 ViewCustomer_ConfirmSummary_GW 類別的新執行個體。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ViewCustomer_ConfirmSummary_GW()
        {
        }

        /// <summary>
        /// 初始化 ViewCustomer_ConfirmSummary_GW 類別的新執行個體。
        /// </summary>
        /// <param name="message"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ViewCustomer_ConfirmSummary_GW(string message)
        {
            // Only keys present in message are assigned; others keep their field defaults.
            Unpack(message);
        }

        /// <summary>
        /// 打包(例：<code>"custid=A88888888|acctype=0|startRow=1|endRow=4000000"</code>)。
        /// </summary>
        /// <param name="custId">帳號ID</param>
        /// <param name="accType">帳號種類 cslib.accType</param>
        /// <param name="commGroup">每頁有幾筆 commGroup 1:交易回報 2:查詢回報</param>
        /// <param name="stockSymbol">股票代號 stock</param>
        /// <param name="startRow">起始的row</param>
        /// <param name="endRow">結束的row</param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Pack(string custId, string accType, int commGroup,
            string stockSymbol, int startRow, int endRow)
        {
            // Six pairs are joined by five '|' separators: Pack("C1", "0", 1, "S1", 1, 50) returns
            // "custId=C1|accType=0|commGroup=1|stock=S1|startRow=1|endRow=50".
            System.Text.StringBuilder b = new StringBuilder();
            b.Append("custId=" + custId + "|");
            b.Append("accType=" + accType + "|");
            b.Append("commGroup=" + commGroup + "|");
            // The stockSymbol argument is written under key "stock", which Unpack maps to Stock.
            b.Append("stock=" + stockSymbol + "|");
            b.Append("startRow=" + startRow + "|");
            b.Append("endRow=" + endRow);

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
                // None of the values may contain '|' or '=', as both are used as separators here
                // and in the next split.
                string[] a = message.Split('|');
                foreach (string nv in a)
                {
                    // A segment without '=' throws IndexOutOfRangeException at nvstr[1]; a value
                    // with a second '=' keeps only the text before it.
                    string[] nvstr = nv.Split('=');
                    // The key is lower-cased but not trimmed; unknown keys are skipped and the
                    // last of any repeated key wins.
                    switch (nvstr[0].ToLower())
                    {
                        case "custid": custId = nvstr[1].Trim(); break;
                        case "acctype": accType = nvstr[1].Trim(); break;
                        case "stock": stock = nvstr[1].Trim(); break;
                        // Each of the three integer keys goes through Convert.ToInt32, so
                        // non-numeric text throws FormatException and a value outside the int
                        // range throws OverflowException.
                        case "commgroup": commGroup = Convert.ToInt32(nvstr[1]); break;
                        case "startrow": startRow = Convert.ToInt32(nvstr[1]); break;
                        case "endrow": endRow = Convert.ToInt32(nvstr[1]); break;
                    }
                }

            }
            catch (Exception ex)
            {
                // The exception goes to the caller, and fields already assigned from earlier
                // segments keep their new values.
                throw ex;
            }
        }
    }
}
