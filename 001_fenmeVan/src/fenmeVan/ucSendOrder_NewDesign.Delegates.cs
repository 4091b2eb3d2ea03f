/*
 * Declares the delegate types nested in this partial user control class. The public ones give code
 * outside the class signatures for account, stock, session-lock, logout, mouse-down and message
 * notifications. The private ones fix signatures that only the class itself can use.
 */
using fenriVan.Common.NASDAQ.BIZ;
using System.Windows.Forms;

namespace fenmeVan
{
    public partial class ucSendOrder_NewDesign : UserControl, IRealtimeMessage
    {
        private delegate void InitCallBack();
        /// <summary>
        /// Outside code names these nested types through the class, as
        /// ucSendOrder_NewDesign.OnAccountChangedHandler.
        /// </summary>
        public delegate void OnAccountChangedHandler(string account, string accountType);
        public delegate void OnLogoutHandler();
        public delegate void OnMouseDownHandler();
        public delegate void OnMsgLogHandler(string message);
        public delegate void OnSessionLockHandler(bool isLock, string message);
        public delegate void OnStockChangedHandler(string stock);
        /// <summary>
        /// This is the only delegate here with a return value; invoking it returns the bool its
        /// target returns.
        /// </summary>
        private delegate bool SetColorBySideCallBack(string side);
        private delegate void SetControlByValidityCallBack();
        private delegate void SetCurrentSymbolCallBack(string symbol);
        private delegate void SetDateTimeValidityCallBack();
        private delegate void SetLogoBrokerCallBack();
        /// <summary>
        /// Unlike OnSessionLockHandler, it carries only the lock flag and no message.
        /// </summary>
        private delegate void SetSessionLockHandler(bool isLock);
        private delegate void SetSmartOneClickCallBack(string side, string stock, string price, long volume, bool isDeposit);
        private delegate void SetValidityVisibleCallBack();
        private delegate void ShowMessageInFormConfirmCallBack(string message, frmOrderFormConfirm.OpenStyle openStyle);
        private delegate void ShowMessageInFormConfirmRecieveSendOrderCallBack(string message, frmOrderFormConfirm.OpenStyle openStyle, bool isRecieveSendOrder);
        private delegate void ShowOrderFormConfirmCallBack(string message, string orderParam, string ossWarning);
        /// <summary>
        /// The object array carries further arguments untyped, so callers and targets must agree on
        /// their order and types.
        /// </summary>
        private delegate void ShowOrderFormConfirmRecieveCallBack(string message, string orderParam, string ossWarning, object[] parameters);
        private delegate void ShowSplashCallBack(bool visible, string message, bool isAutoClose);
    }
}
