/*
 * Converts a customer id, a stock code and an integer commGroup to and from a '|'-separated
 * name=value text. Pack writes the three pairs, and the message constructor or Unpack reads them
 * back, lower-casing keys and converting commGroup with Convert.ToInt32. Unlike the other two
 * fields, commGroup starts at 0 rather than an empty string, so a message without that key leaves
 * it at 0.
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
    public class ViewCustomer_ConfirmByDealID_GW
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
        /// Defaults to 0 until set or unpacked.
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
        /// 初始化 ViewCustomer_ConfirmByDealID_GW 類別的新執行個體。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ViewCustomer_ConfirmByDealID_GW()
        {
        }

        /// <summary>
        /// 初始化 ViewCustomer_ConfirmByDealID_GW 類別的新執行個體。
        /// </summary>
        /// <param name="message"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ViewCustomer_ConfirmByDealID_GW(string message)
        {
            // Fields not named in message keep their defaults: empty strings for the two text
            // fields and 0 for commGroup.
            Unpack(message);
        }

        /// <summary>
        /// 打包。
        /// </summary>
        /// <param name="custId">帳號ID</param>
        /// <param name="commGroup">每頁有幾筆 commGroup 1:交易回報 2:查詢回報</param>
        /// <param name="stockSymbol">股票代號 stock</param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Pack(string custId, int commGroup,
            string stockSymbol)
        {
            // No account type is written, so the text holds only three pairs: Pack("C1", 1, "S1")
            // returns "custId=C1|commGroup=1|stock=S1".
            System.Text.StringBuilder b = new StringBuilder();
            b.Append("custId=" + custId + "|");
            b.Append("commGroup=" + commGroup + "|");
            // The argument named stockSymbol is written under key "stock", which is the key Unpack
            // maps to the Stock property.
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
                // Values must not contain '|' or '=', since the parser splits on both.
                string[] a = message.Split('|');
                foreach (string nv in a)
                {
                    // A segment with no '=' throws IndexOutOfRangeException when nvstr[1] is read.
                    string[] nvstr = nv.Split('=');
                    // Matching is on the lower-cased, untrimmed key; unknown keys are ignored and
                    // a repeated key keeps its last value.
                    switch (nvstr[0].ToLower())
                    {
                        case "custid": custId = nvstr[1].Trim(); break;
                        case "stock": stock = nvstr[1].Trim(); break;
                        // The text must be an integer: a non-numeric value throws FormatException
                        // and one outside the int range throws OverflowException, either of which
                        // leaves commGroup unchanged.
                        case "commgroup": commGroup = Convert.ToInt32(nvstr[1]); break;
                    }
                }

            }
            catch (Exception ex)
            {
                // The exception is passed to the caller; fields filled from earlier segments
                // remain set.
                throw ex;
            }
        }
    }
}
