using System;
using System.Windows.Forms;

namespace fenmeVan
{
    /// <summary>
    /// One error: when, where (control and method) and what.
    /// </summary>
    public class ErrorItem
    {
        public ErrorItem(DateTime time, string control, string method, string message, string detail)
        {
            Time = time;
            Control = control;
            Method = method;
            Message = message;
            Detail = detail;
        }

        public DateTime Time { get; }
        public string Control { get; }
        public string Method { get; }
        public string Message { get; }
        public string Detail { get; }
    }

    /// <summary>
    /// Reports the program's errors: in a dialog, in the error log (standard error), or both (Mode).
    /// </summary>
    internal static class ExceptionManager
    {
        public static KeepErrorMode Mode;

        private static bool _isShowing;

        /// <summary>
        /// A worker thread's error is shown on the thread of the host's form (ApplicationInfo.Parent), and the worker
        /// goes on; while one box is open, further errors go to the log.
        /// </summary>
        public static void Show(ErrorItem item)
        {
            Control parent = ApplicationInfo.Parent;
            if (parent != null && parent.IsHandleCreated && parent.InvokeRequired)
            {
                parent.BeginInvoke(new Action<ErrorItem>(Show), item);
                return;
            }
            if (Mode != KeepErrorMode.ShowDialog || _isShowing)
            {
                Console.Error.WriteLine(item.Time.ToString("yyyy-MM-dd HH:mm:ss") + " " + item.Control + "." + item.Method + ": " + item.Detail);
            }
            if (Mode != KeepErrorMode.WriteLog && !_isShowing)
            {
                _isShowing = true;
                try
                {
                    MessageBox.Show(item.Message, item.Control + " : " + item.Method, MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    _isShowing = false;
                }
            }
        }
    }
}
