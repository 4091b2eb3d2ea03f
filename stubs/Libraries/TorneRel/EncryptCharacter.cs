// Stand-in for the maker's symbol encoding (TorneRel.Libraries.EncryptCharacter): replies carry some names encoded; the
// stand-in server encodes them with Encode and the widgets read them back with Decode. The encoding is
// the hexadecimal of the UTF-8 bytes, which survives the upper- and lower-casing some callers apply.
using System;
using System.Text;

namespace TorneRel.Libraries.EncryptCharacter
{
    public class EncryptCharacter
    {
        public string Encode(string text)
        {
            var sb = new StringBuilder();
            foreach (byte b in Encoding.UTF8.GetBytes(text ?? ""))
            {
                sb.Append(b.ToString("X2"));
            }
            return sb.ToString();
        }

        /// <summary>Decodes what Encode wrote; text that is not such an encoding comes back unchanged.</summary>
        public string Decode(string text)
        {
            if (string.IsNullOrEmpty(text) || text.Length % 2 != 0)
            {
                return text ?? "";
            }
            var bytes = new byte[text.Length / 2];
            for (int i = 0; i < bytes.Length; i++)
            {
                if (!byte.TryParse(text.Substring(i * 2, 2), System.Globalization.NumberStyles.HexNumber, null, out bytes[i]))
                {
                    return text;
                }
            }
            return Encoding.UTF8.GetString(bytes);
        }
    }
}
