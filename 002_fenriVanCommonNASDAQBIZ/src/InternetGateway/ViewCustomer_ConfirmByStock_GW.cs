/*
 * Carries a customer id, an account type, a stock code and an integer commGroup through one
 * '|'-separated name=value text. Pack turns the four values into that text, and the message
 * constructor passes it to Unpack, which splits it, matches each lower-cased key and stores the
 * value. The three text values are trimmed on the way in, while commGroup goes through
 * Convert.ToInt32. Keys that never appear leave the string fields empty and commGroup at 0.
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
    public class ViewCustomer_ConfirmByStock_GW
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
        /// Holds 0 until a setter or Unpack assigns it.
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
        /// 初始化 ViewCustomer_ConfirmByStock_GW 類別的新執行個體。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ViewCustomer_ConfirmByStock_GW()
        {
        }

        /// <summary>
        /// 初始化 ViewCustomer_ConfirmByStock_GW 類別的新執行個體。
        /// </summary>
        /// <param name="message"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ViewCustomer_ConfirmByStock_GW(string message)
        {
            // Missing keys keep the defaults set by the field initializers.
            Unpack(message);
        }

        /// <summary>
        /// 打包。
        /// </summary>
        /// <param name="custId">帳號ID</param>
        /// <param name="accType">帳號種類 cslib.accType</param>
        /// <param name="commGroup">每頁有幾筆 commGroup 1:交易回報 2:查詢回報</param>
        /// <param name="stockSymbol">股票代號 stock</param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Pack(string custId, string accType, int commGroup,
            string stockSymbol)
        {
            // Four pairs in a fixed order with three '|' separators: Pack("C1", "0", 2, "S1")
            // returns "custId=C1|accType=0|commGroup=2|stock=S1".
            System.Text.StringBuilder b = new StringBuilder();
            b.Append("custId=" + custId + "|");
            b.Append("accType=" + accType + "|");
            // The int is turned into text by string concatenation, and Unpack turns it back with
            // Convert.ToInt32.
            b.Append("commGroup=" + commGroup + "|");
            // stockSymbol is written as key "stock", the name Unpack expects.
            b.Append("stock=" + stockSymbol);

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
                // Both '|' and '=' act as separators, so none of the values written by Pack may
                // contain them.
                string[] a = message.Split('|');
                foreach (string nv in a)
                {
                    // When the segment lacks '=', nvstr[1] throws IndexOutOfRangeException.
                    string[] nvstr = nv.Split('=');
                    // The key is lower-cased but not trimmed; unknown keys fall through without
                    // effect, and a duplicate key overwrites the earlier value.
                    switch (nvstr[0].ToLower())
                    {
                        case "custid": custId = nvstr[1].Trim(); break;
                        case "acctype": accType = nvstr[1].Trim(); break;
                        case "stock": stock = nvstr[1].Trim(); break;
                        // Non-numeric text throws FormatException and a value beyond the int range
                        // throws OverflowException, so only integer text is accepted here.
                        case "commgroup": commGroup = Convert.ToInt32(nvstr[1]); break;
                    }
                }

            }
            catch (Exception ex)
            {
                // The exception reaches the caller, and assignments made from earlier segments are
                // kept.
                throw ex;
            }
        }
    }
}
