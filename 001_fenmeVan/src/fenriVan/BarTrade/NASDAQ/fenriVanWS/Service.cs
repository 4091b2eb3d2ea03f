using System;
using System.ComponentModel;
using System.Net;
using System.Threading;
using System.Web.Services;
using System.Web.Services.Protocols;

namespace fenriVan.BarTrade.NASDAQ.fenriVanWS
{
    /// <summary>
    /// Client of the broker web service: RetrieveInformation(method, param, keyId) returns the answer
    /// of the named method; param is encrypted with the session's key, which keyId names.
    /// </summary>
    [WebServiceBinding(Name = "ServiceSoap", Namespace = "http://tempuri.org/")]
    public class Service : SoapHttpClientProtocol
    {
        private SendOrPostCallback retrieveInformationOperationCompleted;

        /// <summary>At the URL of the settings; set Url for another server.</summary>
        public Service()
        {
            Url = Properties.Settings.Default.fenriVan_BarTrade_fenriVanWS_Service;
        }

        /// <summary>
        /// The answer of a call made on this thread. Mono's HttpWebRequest.GetResponse awaits inside without leaving
        /// the caller's SynchronizationContext: on a UI thread that waits for the answer it would never resume.
        /// </summary>
        protected override WebResponse GetWebResponse(WebRequest request)
        {
            SynchronizationContext context = SynchronizationContext.Current;
            SynchronizationContext.SetSynchronizationContext(null);
            try
            {
                return base.GetWebResponse(request);
            }
            finally
            {
                SynchronizationContext.SetSynchronizationContext(context);
            }
        }

        public event RetrieveInformationCompletedEventHandler RetrieveInformationCompleted;

        [SoapDocumentMethod("http://tempuri.org/RetrieveInformation", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/")]
        public string RetrieveInformation(string method, string param, string keyId)
        {
            object[] results = Invoke("RetrieveInformation", new object[] { method, param, keyId });
            return (string)results[0];
        }

        public void RetrieveInformationAsync(string method, string param, string keyId)
        {
            RetrieveInformationAsync(method, param, keyId, null);
        }

        public void RetrieveInformationAsync(string method, string param, string keyId, object userState)
        {
            if (retrieveInformationOperationCompleted == null)
            {
                retrieveInformationOperationCompleted = OnRetrieveInformationOperationCompleted;
            }
            InvokeAsync("RetrieveInformation", new object[] { method, param, keyId }, retrieveInformationOperationCompleted, userState);
        }

        private void OnRetrieveInformationOperationCompleted(object arg)
        {
            var args = (InvokeCompletedEventArgs)arg;
            RetrieveInformationCompleted?.Invoke(this, new RetrieveInformationCompletedEventArgs(args.Results, args.Error, args.Cancelled, args.UserState));
        }
    }

    public class RetrieveInformationCompletedEventArgs : AsyncCompletedEventArgs
    {
        private readonly object[] results;

        internal RetrieveInformationCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState)
            : base(exception, cancelled, userState)
        {
            this.results = results;
        }

        public string Result
        {
            get
            {
                RaiseExceptionIfNecessary();
                return (string)results[0];
            }
        }
    }
}
