/*
 * Parses and builds the sign-in text. The constructor walks the '|'-separated pairs and sets the
 * property named by each key, and the static Pack writes all ten keys in a fixed order. Keys the
 * switch does not know are skipped and a repeated key keeps its last value. A key missing from the
 * text leaves its property empty or false.
 */
namespace fenriVan.Common.NASDAQ.BIZ
{
    /// <summary>
    /// The sign-in request, carried as "key=value" pairs joined by '|'. A value ends at the next '|';
    /// it may hold '=' (the device information is Base64).
    /// </summary>
    public class UserAuthenMessage
    {
        public string Key { get; private set; } = string.Empty;
        public string UserId { get; private set; } = string.Empty;
        public string Password { get; private set; } = string.Empty;
        public string Version { get; private set; } = string.Empty;
        public bool IsNewLogin { get; private set; }
        public string LoginId { get; private set; } = string.Empty;
        public string FutureForUse { get; private set; } = string.Empty;
        public string System { get; private set; } = string.Empty;
        public string DeviceInfo { get; private set; } = string.Empty;
        public string Reserve { get; private set; } = string.Empty;

        /// <summary>
        /// An empty message splits into one empty pair that matches no key, so every property keeps
        /// its default.
        /// </summary>
        public UserAuthenMessage(string message)
        {
            foreach (string pair in message.Split('|'))
            {
                int eq = pair.IndexOf('=');
                // Only the first '=' separates key from value, so "device=ab==" keeps "ab=="
                // whole. A pair with no '=' gets an empty value.
                string value = eq < 0 ? string.Empty : pair.Substring(eq + 1);
                switch (eq < 0 ? pair : pair.Substring(0, eq))
                {
                    case "key": Key = value; break;
                    case "user": UserId = value; break;
                    case "password": Password = value; break;
                    case "version": Version = value; break;
                    // Only an exact "Y" gives true; "y", "N" or an empty value give false, which
                    // matches the "Y"/"N" that Pack writes.
                    case "newlogin": IsNewLogin = value == "Y"; break;
                    case "loginid": LoginId = value; break;
                    case "future": FutureForUse = value; break;
                    case "system": System = value; break;
                    case "device": DeviceInfo = value; break;
                    case "reserve": Reserve = value; break;
                }
            }
        }

        public static string Pack(string key, string userId, string password, string version, bool isNewLogin,
            string loginId, string futureForUse, string system, string deviceInfo, string reserve)
        {
            return "key=" + key + "|user=" + userId + "|password=" + password + "|version=" + version +
                "|newlogin=" + (isNewLogin ? "Y" : "N") + "|loginid=" + loginId + "|future=" + futureForUse +
                "|system=" + system + "|device=" + deviceInfo + "|reserve=" + reserve;
        }
    }
}
