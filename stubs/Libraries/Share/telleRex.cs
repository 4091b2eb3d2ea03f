// Stand-in for the maker's AES helper (fenriVan.Common.NASDAQ.SHARE.telleRex; 001 also names it efinAES and
// tordanoAES). AES with a key derived from the key string (SHA-256) and an IV derived from the IV/salt string
// (the first 16 bytes of its SHA-256); the IV is written in front of the cipher text, so a receiver that holds
// only the key decrypts it (DecryptAES, used by the stand-in server). mode and padding are the values of
// CipherMode and PaddingMode (the callers pass 1, 2: CBC, PKCS7).
using System;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace fenriVan.Common.NASDAQ.SHARE
{
    public static class telleRex
    {
        /// <summary>Initial vector string of the callers that pass none of their own.</summary>
        public const string INI_VEC_ENCRYPT = "YOUR_INI_VEC_ENCRYPT";

        public static string EncryptAES(string plainText, string key, string iv, int mode, int padding)
        {
            using (Aes aes = Create(key, mode, padding))
            {
                aes.IV = Hash(iv).Take(16).ToArray();
                byte[] plain = Encoding.UTF8.GetBytes(plainText ?? string.Empty);
                byte[] cipher = aes.CreateEncryptor().TransformFinalBlock(plain, 0, plain.Length);
                return Convert.ToBase64String(aes.IV.Concat(cipher).ToArray());
            }
        }

        /// <summary>CBC with PKCS7 padding, as the five-argument form with 1, 2.</summary>
        public static string EncryptAES(this string plainText, string key, string iv)
        {
            return EncryptAES(plainText, key, iv, (int)CipherMode.CBC, (int)PaddingMode.PKCS7);
        }

        public static string DecryptAES(string cipherText, string key, int mode, int padding)
        {
            byte[] data = Convert.FromBase64String(cipherText);
            using (Aes aes = Create(key, mode, padding))
            {
                aes.IV = data.Take(16).ToArray();
                byte[] plain = aes.CreateDecryptor().TransformFinalBlock(data, 16, data.Length - 16);
                return Encoding.UTF8.GetString(plain);
            }
        }

        private static Aes Create(string key, int mode, int padding)
        {
            Aes aes = Aes.Create();
            aes.Key = Hash(key);
            aes.Mode = (CipherMode)mode;
            aes.Padding = (PaddingMode)padding;
            return aes;
        }

        private static byte[] Hash(string text)
        {
            using (SHA256 sha = SHA256.Create())
            {
                return sha.ComputeHash(Encoding.UTF8.GetBytes(text ?? string.Empty));
            }
        }
    }
}
