// Stand-in for the maker's market-data web reference (TorneRel.Libraries.WebService.wsRef): a real SOAP
// client of the ReturnValue(key, code, param) method, which the stand-in server (stubs/Server) answers.
using System;
using System.ComponentModel;
using System.Net;
using System.Threading;
using System.Web.Services;
using System.Web.Services.Protocols;

namespace TorneRel.Libraries.WebService.wsRef
{
    public delegate void ReturnValueCompletedEventHandler(object sender, ReturnValueCompletedEventArgs e);

    [WebServiceBinding(Name = "ServiceSoap", Namespace = "http://tempuri.org/")]
    public class Service : SoapHttpClientProtocol
    {
        private SendOrPostCallback returnValueOperationCompleted;

        public Service()
        {
            MyKeepAlive = true;
            MyHttpVersion = HttpVersion.Version11;
        }

        /// <summary>Keep-alive applied to each request.</summary>
        public bool MyKeepAlive { get; set; }

        /// <summary>HTTP protocol version applied to each request.</summary>
        public Version MyHttpVersion { get; set; }

        public event ReturnValueCompletedEventHandler ReturnValueCompleted;

        protected override WebRequest GetWebRequest(Uri uri)
        {
            var request = (HttpWebRequest)base.GetWebRequest(uri);
            request.KeepAlive = MyKeepAlive;
            if (MyHttpVersion != null)
            {
                request.ProtocolVersion = MyHttpVersion;
            }
            return request;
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

        [SoapDocumentMethod("http://tempuri.org/ReturnValue", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/")]
        public string ReturnValue(string key, string code, string param)
        {
            object[] results = Invoke("ReturnValue", new object[] { key, code, param });
            return (string)results[0];
        }

        public void ReturnValueAsync(string key, string code, string param)
        {
            ReturnValueAsync(key, code, param, null);
        }

        public void ReturnValueAsync(string key, string code, string param, object userState)
        {
            if (returnValueOperationCompleted == null)
            {
                returnValueOperationCompleted = OnReturnValueOperationCompleted;
            }
            InvokeAsync("ReturnValue", new object[] { key, code, param }, returnValueOperationCompleted, userState);
        }

        private void OnReturnValueOperationCompleted(object arg)
        {
            var invokeArgs = (InvokeCompletedEventArgs)arg;
            ReturnValueCompleted?.Invoke(this, new ReturnValueCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
        }
    }

    public class ReturnValueCompletedEventArgs : AsyncCompletedEventArgs
    {
        private readonly object[] results;

        internal ReturnValueCompletedEventArgs(object[] results, Exception exception, bool cancelled, object userState)
            : base(exception, cancelled, userState)
        {
            this.results = results;
        }

        /// <summary>The reply text; throws the call's error when the call failed.</summary>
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
