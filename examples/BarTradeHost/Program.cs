using System;
using System.Windows.Forms;

namespace BarTradeHost
{
    /// <summary>
    /// Shows 001's side panel BarTrade_NewDesign in a form against the stand-in server and writes its events to the
    /// console. Arguments: the server's URL (default http://127.0.0.1:8790/), then optionally a user and password
    /// to sign in with at once (else the panel's login box with the broker list); a last argument "horizontal" puts
    /// the horizontal order bar (ucSendOrder_Horizontal) below the panel after login. The form stands for the
    /// platform's main window, the panel on its right; each console line is one of the platform's calls.
    /// </summary>
    internal static class Program
    {
        [STAThread]
        private static void Main(string[] args)
        {
            bool horizontal = args.Length > 0 && args[args.Length - 1] == "horizontal";
            if (horizontal)
                Array.Resize(ref args, args.Length - 1);
            string serverUrl = args.Length > 0 ? args[0] : "http://127.0.0.1:8790/";
            Application.EnableVisualStyles();
            Form form = new Form { Text = "BarTrade", ClientSize = new System.Drawing.Size(1000, 720), StartPosition = FormStartPosition.Manual, Location = new System.Drawing.Point(0, 0) };
            BarTradeSetup setup = new BarTradeSetup();
            setup.Log += line => Console.WriteLine(DateTime.Now.ToString("HH:mm:ss") + " " + line);
            // each console line is one of the platform's calls (BarTradeSetup.Command), run on the form's thread
            var reader = new System.Threading.Thread(() =>
            {
                for (string line = Console.ReadLine(); line != null; line = Console.ReadLine())
                {
                    string call = line.Trim();
                    if (call.Length > 0)
                        form.Invoke(new Action(() =>
                        {
                            try { Console.WriteLine(call + ": " + setup.Command(call)); }
                            catch (Exception ex) { Console.WriteLine(call + ": " + ex.Message); }
                        }));
                }
            }) { IsBackground = true };
            form.Load += (s, e) =>
            {
                setup.Create(form, serverUrl, args.Length > 2 ? args[1] : null, args.Length > 2 ? args[2] : null, horizontal);
                reader.Start();
            };
            Application.Run(form);
        }
    }
}
