using System.Drawing;

namespace fenmeVan.Information
{
    /// <summary>
    /// The colours of up, down and unchanged prices, in the plain or the soft style.
    /// </summary>
    public static class MyColor
    {
        public static Color UpColor = Color.Lime;
        public static Color DownColor = Color.Red;
        public static Color UnChgColor = Color.Yellow;

        public static void SetStyle(bool soft)
        {
            UpColor = soft ? Color.FromArgb(80, 200, 120) : Color.Lime;
            DownColor = soft ? Color.FromArgb(230, 90, 90) : Color.Red;
            UnChgColor = soft ? Color.FromArgb(230, 200, 90) : Color.Yellow;
        }
    }
}
