/*
 * Declares the nested enum and delegate types of the horizontal order-entry user control and holds
 * no logic of its own. Other parts of this partial class can use these types for events and
 * callbacks. The public delegates are the handler signatures that code outside the control can
 * subscribe with. The private ones are callback signatures used only inside the class.
 */
using System;
using System.Windows.Forms;
using Veldatix.Common;
using fenmeVan.OrderSender;
using fenmeVan.ExcelIntegration;
using fenmeVan.Common;
using Newtonsoft.Json;
using System.Web.Services;
using fenriVan.BarTrade.NASDAQ;
using fenriVan.BarTrade.NASDAQ.Components;

namespace fenmeVan
{
    public partial class ucSendOrder_Horizontal : UserControl
    {
        #region Enum

        /// <summary>
        /// StockChange is 0 and AccountChange is 1, because no explicit values are given.
        /// </summary>
        public enum ActiveEvent
        {
            StockChange,
            AccountChange,
        }

        #endregion

        #region Event

        /// <summary>
        /// The account handler passes both the account and its type as strings. The stock handler
        /// passes only the stock.
        /// </summary>
        public delegate void OnAccountChangedHandler(string account, string accountType);
        public delegate void OnStockChangedHandler(string stock);
        public delegate void OnMouseDownHandler();
        public delegate void OnMsgLogHandler(string message);
        public delegate void OnSessionLockHandler(bool isLock, string message);
        public delegate void OnLogoutHandler();

        #endregion

        #region CallBack

        private delegate void InitCallBack();
        private delegate void ShowSplashCallBack(bool visible, string message, bool isAutoClose);
        private delegate void SetCurrentSymbolCallBack(string symbol);
        private delegate void SetControlByValidityCallBack();

        #endregion

        #region SetSmartOneClickCallBack

        /// <summary>
        /// Carries the whole order input in one call: side, stock and price as strings, volume as a
        /// long, and the isDeposit flag.
        /// </summary>
        private delegate void SetSmartOneClickCallBack(string side, string stock, string price, long volume, bool isDeposit);

        #endregion

        #region ParsingOrderMessage CallBack

        private delegate void ShowMessageInFormConfirmCallBack(string message, frmOrderFormConfirm.OpenStyle openStyle);
        private delegate void ShowOrderFormConfirmCallBack(string message, string orderParam, string ossWarning);
        /// <summary>
        /// Has the same parameters as ShowOrderFormConfirmCallBack, plus an object array for extra
        /// values.
        /// </summary>
        private delegate void ShowOrderFormConfirmRecieveCallBack(string message, string orderParam, string ossWarning, object[] parameters);
        private delegate void ShowMessageInFormConfirmRecieveSendOrderCallBack(string message, frmOrderFormConfirm.OpenStyle openStyle, bool isRecieveSendOrder);
        private delegate void SetSessionLockHandler(bool isLock);

        #region Broker Logo

        private delegate void SetLogoBrokerCallBack();

        #endregion

        #region Set Control By Validity

        private delegate void SetDateTimeValidityCallBack();
        private delegate void SetValidityVisibleCallBack();
        #endregion

        #region ParsingOrderMessage
        /// <summary>
        /// This is the only callback here that returns a value (a bool) rather than void.
        /// </summary>
        private delegate bool SetColorBySideCallBack(String side);
        #endregion
        
        #endregion
    }
}
