using System;
using System.IO;
using System.Net;
using System.Threading;

namespace fenmeVan.WebProxy
{
    /// <summary>
    /// What went wrong while reading the feed: the exception, and Code -1 when the feed cannot be read.
    /// </summary>
    public class TransferEventArgs : EventArgs
    {
        public TransferEventArgs(Exception exception, int code)
        {
            Exception = exception;
            Code = code;
        }

        public Exception Exception { get; }
        public int Code { get; }
    }

    /// <summary>
    /// Client of the realtime feed of the broker (the sync handler URL that "getcometinfo" gives). It
    /// asks the URL with "from=N" over and over; the answer is the number to ask from next, then one
    /// message a line, each raised as OnDataIN.
    /// </summary>
    public class FeedsWebProxy
    {
        public delegate void OnDataInHandler(string message);
        public delegate void OnErrorHandler(TransferEventArgs e);

        private Thread thread;
        private volatile bool running;
        private long next;

        public event OnDataInHandler OnDataIN;
        public event OnErrorHandler OnError;
        public event EventHandler OnGettingHttp;
        public event EventHandler OnGettedHttp;
        public event EventHandler OnStoped;
        public event EventHandler OnStarted;

        public string UrlForSyncHandler { get; set; } = string.Empty;

        /// <summary>Milliseconds between two reads.</summary>
        public int Interval { get; set; } = 500;

        /// <summary>Whether the last read reached the server.</summary>
        public bool CanConnectServer { get; private set; }

        public void Start()
        {
            if (running)
            {
                return;
            }
            running = true;
            thread = new Thread(Run) { IsBackground = true, Name = "FeedsWebProxy" };
            thread.Start();
        }

        public void Stop()
        {
            if (!running)
            {
                return;
            }
            running = false;
            CanConnectServer = false;
            OnStoped?.Invoke(this, EventArgs.Empty);
        }

        private void Run()
        {
            bool started = false;
            while (running)
            {
                try
                {
                    OnGettingHttp?.Invoke(this, EventArgs.Empty);
                    string[] lines = Read(UrlForSyncHandler + (UrlForSyncHandler.Contains("?") ? "&" : "?") + "from=" + next);
                    OnGettedHttp?.Invoke(this, EventArgs.Empty);
                    CanConnectServer = true;
                    if (!started)
                    {
                        started = true;
                        OnStarted?.Invoke(this, EventArgs.Empty);
                    }
                    next = long.Parse(lines[0]);
                    for (int i = 1; i < lines.Length && running; i++)
                    {
                        if (lines[i].Length > 0)
                        {
                            OnDataIN?.Invoke(lines[i]);
                        }
                    }
                }
                catch (Exception ex)
                {
                    CanConnectServer = false;
                    OnError?.Invoke(new TransferEventArgs(ex, -1));
                }
                Thread.Sleep(Interval);
            }
        }

        private static string[] Read(string url)
        {
            var request = (HttpWebRequest)WebRequest.Create(url);
            request.Timeout = 10000;
            using (var response = request.GetResponse())
            using (var reader = new StreamReader(response.GetResponseStream()))
            {
                return reader.ReadToEnd().Replace("\r", string.Empty).Split('\n');
            }
        }
    }
}
