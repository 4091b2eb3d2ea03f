/*
 * Mutable value type of nine public string fields: a default instance holds null in every field,
 * and assignment copies all nine fields.
 */
namespace fenmeVan
{
    public struct i2WSResult
    {
        public string Code;
        public string Description;
        public string Version;
        public string WsURL;
        public string WsDURL;
        public string Installerurl;
        public string UpdateURL;
        public string PinCode;
        public string SessionID;
    }
}
