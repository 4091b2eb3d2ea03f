/*
 * Carries an account, an account type and a stock code to and from a text of '|'-separated
 * name=value pairs. Pack writes the pairs in the order account, accType, stock, and the message
 * constructor or Unpack splits the text back into the three fields behind the properties. Unpack
 * never resets a field, so an instance reused for another message keeps any value the new text
 * leaves out.
 */
namespace fenriVan.Common.NASDAQ.BIZ.InternetGateway
{
    using System;
    using System.Runtime.CompilerServices;

    /// <summary>
    /// 98.Get Portfolio Statistics.docx。
    /// <para>
    /// 客戶查詢回報統計都是用此 GateWay
    /// </para>
    /// </summary>
    public class ViewCustomer_RealizeProfitLoss_GW
    {
        /// <summary>
        /// 股票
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
        /// 帳號
        /// </summary>
        string account = string.Empty;
        public string Account
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return account;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set { account = value; }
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
        /// 初始化 ViewCustomer_RealizeProfitLoss_GW 類別的新執行個體。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ViewCustomer_RealizeProfitLoss_GW()
        {
        }

        /// <summary>
        /// 初始化 ViewCustomer_RealizeProfitLoss_GW 類別的新執行個體。
        /// </summary>
        /// <param name="message"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ViewCustomer_RealizeProfitLoss_GW(string message)
        {
            // Keys not present in message leave their fields as empty strings.
            Unpack(message);
        }

        /// <summary>
        /// 包裹最基礎--L0
        /// </summary>
        /// <param name="account">(客)帳號內碼 cslib.account</param>
        /// <param name="accType">(客)帳號種類 cslib.accType</param>
        /// <param name="stock">(客)股票代號</param>
        /// <returns></returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Pack(string account, string accType, string stock)
        {
            // Three pairs and two separators: Pack("A1", "0", "S1") returns
            // "account=A1|accType=0|stock=S1"; values are not escaped, so they must not contain
            // '|' or '='.
            return "account=" + account + "|" +
                    "accType=" + accType + "|" +
                    "stock=" + stock;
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
                // An empty message gives one empty segment with no matching key.
                string[] a = message.Split('|');
                foreach (string nv in a)
                {
                    // A segment with no '=' makes nvstr[1] throw IndexOutOfRangeException; only
                    // the text before a second '=' is kept as the value.
                    string[] nvstr = nv.Split('=');
                    // Keys are lower-cased without trimming while values are trimmed; unmatched
                    // keys are skipped and the last duplicate wins.
                    switch (nvstr[0].ToLower())
                    {
                        case "account": account = nvstr[1].Trim(); break;
                        case "acctype": accType = nvstr[1].Trim(); break;
                        case "stock": stock = nvstr[1].Trim(); break;
                    }
                }

            }
            catch (Exception ex)
            {
                // The exception is passed on, and fields filled from earlier segments keep their
                // values.
                throw ex;
            }
        }
    }
}
