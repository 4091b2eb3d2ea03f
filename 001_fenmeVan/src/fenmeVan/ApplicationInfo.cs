using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Net;
using System.Windows.Forms;
using fenmeVan.Information;
using fenmeVan.Information.SeriesList;
using fenmeVan.Information.StockList;
using fenriVan.BarTrade.NASDAQ.fenriVanWS;
using fenriVan.Common.NASDAQ.SHARE;

namespace fenmeVan
{
    /// <summary>
    /// The state of the session that every panel shares: the sign-in, the broker's settings, the
    /// accounts and stocks, the web services, the PIN and the orders whose state is polled.
    /// Several values are fields because the panels fill them with TryParse.
    /// </summary>
    public static class ApplicationInfo
    {
        public enum SystemType { TORDANO, FIS, DST, SIMM, EFIN }

        public delegate void OnPincodeChangedCompleteHandler();

        /// <summary>Raised when a PIN different from the last one has been verified.</summary>
        public static event OnPincodeChangedCompleteHandler OnPincodeChanged;

        /// <summary>Result of SendNewOrder: the order number (0 when refused) and the server's message.</summary>
        public class NewOrderResult
        {
            public long OrderNo;
            public bool IsFwOfflineOrder;
            public string ResultMessage = string.Empty;
        }

        public const string UPDATE_VERSION = "UPDATE_VERSION";
        public const string PINCODE_TIMEOUT = "PINCODE_TIMEOUT";
        private const string AESSALT = "YOUR_AES_SALT";
        private const char ParameterSeparator = '\u001F';

        // Web services and their URLs.
        public static Service WebService = new Service();
        public static Service WebOrderService = new Service();
        public static Service WebAlertService = new Service();
        public static string WebUrl = string.Empty;
        public static string WebMainUrl = string.Empty;
        public static string WebOrderUrl = string.Empty;
        public static string WebAlertUrl = string.Empty;
        public static string i2InfoUrl = string.Empty;
        public static string FeaturesUrl = string.Empty;
        public static string EserviceServer = string.Empty;
        public static string BrokerLogoUrl = string.Empty;
        public static string _urlSyncHandler = string.Empty;
        public static bool IsUseProxy;
        public static string ProxyHost = string.Empty;
        public static int ProxyPort;
        public static string ProxyUser = string.Empty;
        public static string ProxyPassword = string.Empty;

        // Session and sign-in.
        public static string KEY_ID = "YOUR_DEFAULT_KEY_ID";
        public static string AESKEY = "YOUR_DEFAULT_AES_KEY";
        public static string Key = string.Empty;
        public static string UserLoginID = string.Empty;
        public static string UserLoginMode = string.Empty;
        public static string UserSessionID = string.Empty;
        public static string UserForResignOn = string.Empty;
        public static string PassForResignOn = string.Empty;
        public static string TerminalId = Environment.MachineName;
        public static string AuthenKey = string.Empty;
        public static string Broker_Token = string.Empty;
        public static string ASP_Ticket = string.Empty;
        public static string KE_Session = string.Empty;
        public static string KE_SBL = string.Empty;
        public static string KE_sToken = string.Empty;
        public static string KE_OnlineKey = string.Empty;
        public static string KTZ_Session = string.Empty;
        public static string KTZ_custMapKey = string.Empty;
        public static string FSS_Session = string.Empty;
        public static string OBBERA_Session = string.Empty;
        public static string TNS_Session = string.Empty;
        public static string AccountList = string.Empty;
        public static bool IsAreadyLogin;
        public static bool IsLoggingIn;
        public static bool IsLogout;
        public static bool IsExpire;
        public static bool SessionLock;
        public static bool ShowLoginBOX;
        public static bool IsShowLogout;
        public static bool LoginfromBroker;
        public static bool IsCallAPINew;
        public static bool TheStrategist;

        // Two-factor sign-in.
        public static bool IsSupport2FA;
        public static bool RequireOTP;
        public static string PhoneNo = string.Empty;
        public static string MaskPhoneNo = string.Empty;
        public static int UserOTPWrongCount;
        public static int TwoFA_OTP_MaxRetry;
        public static int TwoFA_OTP_ResendCooldown;
        public static int TwoFA_OTP_ResendCooldown_MaxRetry;
        public static string TwoFA_Invalid_PhoneNo = string.Empty;

        // PIN.
        public static string UserPincode = string.Empty;
        public static string UserPincodeLastEntry = string.Empty;
        public static DateTime UserPincodeLastAccess;
        public static bool UserPincodeTimout = true;
        public static bool VerifyResultPincode;
        public static int UserPincodeWrongCount;
        public static int UserMaxRetryPincode = 3;
        /// <summary>Seconds a verified PIN stays valid (0: no limit).</summary>
        public static int UserMaxPincodeTimeout;

        // The broker's settings.
        public static int BrokerId;
        public static SystemType FrontSystem;
        public static bool IsSupportFreewill;
        public static bool IsSupportTfex;
        public static bool IsSupportSmartTrade;
        public static bool IsRequireETFDisclaimer;
        public static bool IsSaveInitBarTrade;
        public static bool IsSaveStockPickUpLog;
        public static bool IsAutoGetOrderInfo;
        /// <summary>Seconds after which an order of AutoGetOrderNoList is polled.</summary>
        public static int AutoGetOrderInfoInterval = 3;
        public static int AutoTradeType;
        public static bool IsAutoTradeAccepted;
        public static bool IsCanUseAutoPosition;
        public static bool IsAcceptAutoPosition;
        public static bool SupportNod;
        public static bool SupportOrderAlert;
        public static bool SupportStopOrderBox;
        public static string SupportChangePin = string.Empty;
        public static string SupportCollateral = string.Empty;
        public static string SuuportSBL = string.Empty;
        public static string SuuportSplash = string.Empty;
        public static string PCCanEditorder = string.Empty;
        public static string UserManualAutoTrade = string.Empty;
        public static int PullInterval;
        public static int UserMarginRate;
        public static decimal UserVAT;
        public static decimal UserCommRate;
        public static DateTime BusinessDate = DateTime.Today;
        public static bool IsRiskActive;

        // Accounts, stocks and what the panels show.
        public static AccountInfo AccInfo = new AccountInfo();
        internal static BrokerInfo BrokerInfo = new BrokerInfo();
        public static StockListInfo StockInfo = new StockListInfo();
        public static SeriesListInfo SeriesInfo = new SeriesListInfo();
        public static AutoCompleteStringCollection StockAutoComp = new AutoCompleteStringCollection();
        public static string CurrAccount = string.Empty;
        public static string CurrSymbol = string.Empty;
        public static bool IsEquityAccount = true;
        public static Control Parent;
        public static Font Default_Font;
        public static int MainEquityBottomStyle;
        public static bool BSBoxSavePincode;
        public static bool IsFrontSoftStyle;
        public static bool isOpenPortfolio;
        public static bool isOpenViewOrder;

        /// <summary>Orders whose state is polled ("vieworderbyorderno"), by order number, with the time they were added.</summary>
        public static Dictionary<string, DateTime> AutoGetOrderNoList = new Dictionary<string, DateTime>();

        /// <summary>The symbols of StockAutoComp.</summary>
        public static string[] StockAutoCompStringArr
        {
            get { return StockAutoComp == null ? new string[0] : StockAutoComp.Cast<string>().ToArray(); }
        }

        /// <summary>The parameters of a web-service call in one string, for EncryptAES; the service splits them again.</summary>
        public static string PackParameter(params string[] parameters)
        {
            return string.Join(ParameterSeparator.ToString(), parameters.Select(p => p ?? string.Empty));
        }

        /// <summary>The text encrypted with the session's key.</summary>
        public static string EncryptAES(string text)
        {
            return telleRex.EncryptAES(text, AESKEY, AESSALT, 1, 2);
        }

        public static string GetDeviceInfo()
        {
            return "device=" + Environment.MachineName + ";os=" + Environment.OSVersion + ";user=" + Environment.UserName;
        }

        /// <summary>The session that the broker's own system gave at sign-in, if any.</summary>
        public static string GetSession()
        {
            return new[] { KE_Session, KTZ_Session, FSS_Session, OBBERA_Session, TNS_Session }.FirstOrDefault(s => !string.IsNullOrEmpty(s)) ?? string.Empty;
        }

        /// <summary>Makes the accounts of the list ("account,market" entries, market E or T) the user's accounts.</summary>
        public static void SetupUsers(string users, char separator)
        {
            AccInfo.Items.Clear();
            foreach (string entry in users.Split(new[] { separator }, StringSplitOptions.RemoveEmptyEntries))
            {
                string[] parts = entry.Split(',');
                var item = new AccountInfo.ItemInfo { Account = parts[0].Trim() };
                if (parts.Length > 1 && parts[1].Trim().Length > 0)
                {
                    item.Market = parts[1].Trim();
                }
                AccInfo.Items[item.Account] = item;
            }
            if (!AccInfo.Items.ContainsKey(AccInfo.CurrentAccount))
            {
                AccInfo.CurrentAccount = AccInfo.Items.Keys.FirstOrDefault() ?? string.Empty;
            }
        }

        /// <summary>Points the web services at the broker's URL (orders and alerts at their own URLs when given).</summary>
        public static void UpdateWebUrl(string url)
        {
            WebUrl = url ?? string.Empty;
            WebService.Url = WebUrl;
            WebOrderService.Url = string.IsNullOrEmpty(WebOrderUrl) ? WebUrl : WebOrderUrl;
            WebAlertService.Url = string.IsNullOrEmpty(WebAlertUrl) ? WebUrl : WebAlertUrl;
            IWebProxy proxy = null;
            if (IsUseProxy && !string.IsNullOrEmpty(ProxyHost))
            {
                proxy = new System.Net.WebProxy(ProxyHost, ProxyPort) { Credentials = new NetworkCredential(ProxyUser, ProxyPassword) };
            }
            WebService.Proxy = WebOrderService.Proxy = WebAlertService.Proxy = proxy;
        }

        /// <summary>Fills BrokerInfo from the broker directory: the broker of brokerId, or every broker with "all".</summary>
        public static void GetConnectionInfoMulti(string url, string brokerId)
        {
            BrokerInfo.Items.Clear();
            foreach (DataRow dr in i2InfoWS.GetBrokers(url, brokerId).Rows)
            {
                var item = new BrokerInfo.BrokerItem
                {
                    BrokerId = int.Parse(dr["broker_id"].ToString()),
                    BrokerName = dr["broker_name"].ToString(),
                    BrokerUrl = dr["ws_url"].ToString(),
                    BrokerImageUrl = dr["image_url"].ToString()
                };
                BrokerInfo.Items[item.BrokerId] = item;
            }
        }

        public static string GetFullNameBroker(int brokerId)
        {
            return BrokerInfo.Items.TryGetValue(brokerId, out BrokerInfo.BrokerItem item) ? item.BrokerName : string.Empty;
        }

        /// <summary>
        /// Checks the PIN with the broker ("verifypin", "OK" for the user's PIN). A wrong PIN counts towards
        /// UserMaxRetryPincode; resultMessage tells why a PIN is refused.
        /// </summary>
        public static bool VerifyPincode(string pincode, ref string resultMessage)
        {
            if (UserPincodeWrongCount >= UserMaxRetryPincode)
            {
                resultMessage = "Pincode is locked.";
                return false;
            }
            if (string.IsNullOrEmpty(pincode) || WebOrderService.RetrieveInformation("verifypin", telleRex.EncryptAES(PackParameter(pincode), AESKEY, AESSALT, 1, 2), KEY_ID) != "OK")
            {
                UserPincodeWrongCount++;
                resultMessage = "Invalid pincode (" + UserPincodeWrongCount + "/" + UserMaxRetryPincode + ").";
                return false;
            }
            UserPincodeWrongCount = 0;
            UserPincodeTimout = false;
            UserPincodeLastAccess = DateTime.Now;
            resultMessage = string.Empty;
            if (UserPincodeLastEntry != pincode)
            {
                UserPincodeLastEntry = pincode;
                OnPincodeChanged?.Invoke();
            }
            return true;
        }

        /// <summary>
        /// Sends a new order ("sendneworder"). The answer's table "ORDER_RESULT" holds order_no (0
        /// when refused), fw_offline (Y for a Freewill order kept until the market opens) and message.
        /// </summary>
        public static NewOrderResult SendNewOrder(string account, string symbol, string side, long volume, string price, long publishedVolume,
            string condition, int ttf, string deposit, bool autoStopLoss, string reserve, string expireDate = "")
        {
            string answer = WebOrderService.RetrieveInformation("sendneworder", telleRex.EncryptAES(PackParameter(account, symbol, side,
                volume.ToString(), price, publishedVolume.ToString(), condition, ttf.ToString(), deposit, autoStopLoss ? "Y" : "N",
                reserve, expireDate), AESKEY, AESSALT, 1, 2), KEY_ID);
            var result = new NewOrderResult();
            var ds = new DataSet();
            MyDataHelper.StringToDataSet(answer, ds);
            if (ds.Tables.Contains("ORDER_RESULT") && ds.Tables["ORDER_RESULT"].Rows.Count > 0)
            {
                DataRow dr = ds.Tables["ORDER_RESULT"].Rows[0];
                long.TryParse(dr["order_no"].ToString(), out result.OrderNo);
                result.IsFwOfflineOrder = dr["fw_offline"].ToString() == "Y";
                result.ResultMessage = dr["message"].ToString();
            }
            return result;
        }

        /// <summary>Polls the order's state (type 1 an order, 3 a Freewill order kept until the market opens; both are polled alike).</summary>
        public static void AddOrderNoToAutoRefreshList(string orderNo, int type)
        {
            lock (((System.Collections.ICollection)AutoGetOrderNoList).SyncRoot)
            {
                AutoGetOrderNoList[orderNo] = DateTime.Now;
            }
        }

        /// <summary>Stops polling the order of orderNo, or of refId ("R" + its reference number).</summary>
        public static void RemoveOrderNoFromAutoRefreshList(string orderNo, string refId)
        {
            lock (((System.Collections.ICollection)AutoGetOrderNoList).SyncRoot)
            {
                AutoGetOrderNoList.Remove(orderNo ?? string.Empty);
                if (!string.IsNullOrEmpty(refId) && refId.StartsWith("R"))
                {
                    AutoGetOrderNoList.Remove(refId.Substring(1));
                }
            }
        }

        public static void RemoveOrderNoFromAutoRefreshList_TFEX(string orderNo)
        {
            RemoveOrderNoFromAutoRefreshList(orderNo, string.Empty);
        }

        /// <summary>Whether a broadcast message for entryId (a user or an account) is for this user.</summary>
        public static bool CanReceiveMessage(string entryId)
        {
            return entryId == UserLoginID || AccInfo.Items.ContainsKey(entryId ?? string.Empty);
        }

        /// <summary>The grade of an F-score (0-9) and its colour: A 8-9, B 6-7, C 4-5, D below.</summary>
        public static string CalculateFScoreGrade(int fScore, ref Color color)
        {
            if (fScore >= 8) { color = Color.Lime; return "A"; }
            if (fScore >= 6) { color = Color.GreenYellow; return "B"; }
            if (fScore >= 4) { color = Color.Yellow; return "C"; }
            color = Color.Red;
            return "D";
        }
    }
}
