using System.Collections.Generic;

namespace fenmeVan.Information
{
    /// <summary>
    /// The signed-in user's accounts (Items, by account number) and the one in use.
    /// </summary>
    public class AccountInfo
    {
        public string CurrentAccount = string.Empty;
        /// <summary>"C" cash, "H" cash balance, "B" credit balance, ...</summary>
        public string CurrentAccountType = string.Empty;
        /// <summary>The user's accounts as the sign-in gives them, separated by '/'.</summary>
        public string UserLists = string.Empty;
        public string InternetUser = string.Empty;
        public string InternetMutualUser = string.Empty;
        public string CurrInternetUser = string.Empty;
        public Dictionary<string, ItemInfo> Items = new Dictionary<string, ItemInfo>();

        public bool IsCurrAccCreditBalance
        {
            get { return CurrentAccountType == "B"; }
        }

        /// <summary>Only the user's own accounts can trade.</summary>
        public bool IsAccCanTrade(string account)
        {
            return !string.IsNullOrEmpty(account) && Items.ContainsKey(account);
        }

        /// <summary>
        /// One account. AccountType stays empty until the account's details are loaded; the fees are
        /// fields so that TryParse can fill them.
        /// </summary>
        public class ItemInfo
        {
            public string Account = string.Empty;
            /// <summary>"E" equity, "T" derivatives.</summary>
            public string Market = "E";
            public string AccountType = string.Empty;
            public string PcFlag = string.Empty;
            public decimal TradingFee;
            public decimal ClearingFee;
            public decimal SetttlementFee;
            public decimal ReguratoryFee;
        }
    }
}
