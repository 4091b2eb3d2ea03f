/*
 * Converts an account, an account type and a stock code between three string fields and one
 * '|'-separated name=value text. Pack puts the arguments into that text, for example Pack("A1",
 * "0", "S1") gives "account=A1|accType=0|stock=S1". The message constructor or Unpack reads the
 * text back, trimming each value and matching keys in lower case.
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
    public class ViewCustomer_ProjectedProfitLoss_GW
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
        /// 初始化 ViewCustomer_ProjectedProfitLoss_GW 類別的新執行個體。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ViewCustomer_ProjectedProfitLoss_GW()
        {
        }

        /// <summary>
        /// 初始化 ViewCustomer_ProjectedProfitLoss_GW 類別的新執行個體。
        /// </summary>
        /// <param name="message"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ViewCustomer_ProjectedProfitLoss_GW(string message)
        {
            // Properties whose keys are absent from message remain empty strings.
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
            // The arguments are concatenated without escaping, so a '|' or '=' inside a value
            // would alter how Unpack splits the text; a null argument becomes an empty value.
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
                // An empty message yields one empty segment, which matches no key and changes
                // nothing.
                string[] a = message.Split('|');
                foreach (string nv in a)
                {
                    // If a segment holds no '=', nvstr has one element and nvstr[1] throws
                    // IndexOutOfRangeException.
                    string[] nvstr = nv.Split('=');
                    // The key is lower-cased but keeps any surrounding spaces, so a padded key is
                    // ignored like an unknown one; a repeated key overwrites the earlier value.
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
                // The exception propagates, and fields assigned from earlier segments are not
                // undone.
                throw ex;
            }
        }
    }
}
