/*
 * Converts a customer id and an account type between two string fields and a text of the form
 * "custId=C1|accType=0". Pack produces that text; the message constructor runs Unpack to split it
 * on '|' and '=' and store each value whose lower-cased key matches.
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
    public class ViewCustomer_BetaAnalysis_GW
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
        /// 初始化 ViewCustomer_BetaAnalysis_GW 類別的新執行個體。
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ViewCustomer_BetaAnalysis_GW()
        {
        }

        /// <summary>
        /// 初始化 ViewCustomer_BetaAnalysis_GW 類別的新執行個體。
        /// </summary>
        /// <param name="message"></param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ViewCustomer_BetaAnalysis_GW(string message)
        {
            // Absent keys leave the fields as empty strings.
            Unpack(message);
        }

        /// <summary>
        /// Joins the two pairs with one '|', so Pack("C1", "0") returns "custId=C1|accType=0"; a
        /// null argument becomes an empty value, and neither value may contain '|' or '='.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Pack(string custId, string accType)
        {
            System.Text.StringBuilder b = new StringBuilder();
            b.Append("custId=" + custId + "|");
            b.Append("accType=" + accType);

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
                // An empty message gives one empty segment that matches no key, so the fields do
                // not change.
                string[] a = message.Split('|');
                foreach (string nv in a)
                {
                    // A segment with no '=' makes nvstr[1] throw IndexOutOfRangeException.
                    string[] nvstr = nv.Split('=');
                    // The lower-cased key selects the field; keys are not trimmed, values are, and
                    // unknown keys are skipped.
                    switch (nvstr[0].ToLower())
                    {
                        case "custid": custId = nvstr[1].Trim(); break;
                        case "acctype": accType = nvstr[1].Trim(); break;
                    }
                }

            }
            catch (Exception ex)
            {
                // The exception reaches the caller with any field already set left as assigned.
                throw ex;
            }
        }
    }
}
