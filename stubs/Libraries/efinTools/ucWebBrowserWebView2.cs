// Stand-in for the maker's web-browser wrapper (efinTools.Utillities.WebBrowser.ucWebBrowserWebView2, also
// imported as draveVo.Utillities.WebBrowser). The browser engine it wraps does not run here: the control shows
// the address it was sent to, reports it through ItemChanged once the navigation is done (right after it, on the
// UI thread, as a page load would), and a click on the address asks for it in a new window (ClickOpenLinkNewWindow).
using System.Windows.Forms;

namespace efinTools.Utillities.WebBrowser
{
    public delegate void ClickOpenLinkNewWindowEventHandler(string url);
    public delegate void ItemChangedEventHandler(string url, string title, UserControl uc);

    public class ucWebBrowserWebView2 : UserControl
    {
        private readonly LinkLabel address = new LinkLabel { Dock = DockStyle.Fill, AutoSize = false, UseMnemonic = false };
        private readonly Timer loaded = new Timer { Interval = 100 };

        public ucWebBrowserWebView2()
        {
            Controls.Add(address);
            address.LinkClicked += (s, e) => ClickOpenLinkNewWindow?.Invoke(address.Text);
            loaded.Tick += (s, e) =>
            {
                loaded.Stop();
                ItemChanged?.Invoke(address.Text, address.Text, this);
            };
        }

        public event ClickOpenLinkNewWindowEventHandler ClickOpenLinkNewWindow;
        public event ItemChangedEventHandler ItemChanged;

        public bool ShowToolStrip { get; set; }
        public bool AllowZoom { get; set; }
        public bool AllowRightClick { get; set; }
        public bool AllowDevToolsEnabled { get; set; }
        public bool AreScriptErrorsSuspended { get; set; }

        public void Navigate(string url)
        {
            address.Text = url ?? "";
            loaded.Start();
        }
    }
}
