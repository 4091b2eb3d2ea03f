// Stand-in for the maker's compression helper (TorneRel.Libraries.Compression.CompressString): text is
// GZip-compressed, masked with the passphrase and carried as Base64; the stand-in server compresses what
// the news widget uncompresses.
using System;
using System.IO;
using System.IO.Compression;
using System.Text;

namespace TorneRel.Libraries.Compression
{
    public class CompressString
    {
        private readonly Encoding encoding;
        private string compressed = "";

        public CompressString(Encoding encoding)
        {
            this.encoding = encoding ?? Encoding.UTF8;
        }

        public string Passphrase { get; set; }

        public string Compressed
        {
            get { return compressed; }
            set { compressed = value ?? ""; }
        }

        public string UnCompressed
        {
            get
            {
                if (compressed.Length == 0)
                {
                    return "";
                }
                byte[] data = Mask(Convert.FromBase64String(compressed));
                using (var input = new GZipStream(new MemoryStream(data), CompressionMode.Decompress))
                using (var output = new MemoryStream())
                {
                    input.CopyTo(output);
                    return encoding.GetString(output.ToArray());
                }
            }
            set
            {
                var output = new MemoryStream();
                using (var gzip = new GZipStream(output, CompressionMode.Compress))
                {
                    byte[] data = encoding.GetBytes(value ?? "");
                    gzip.Write(data, 0, data.Length);
                }
                compressed = Convert.ToBase64String(Mask(output.ToArray()));
            }
        }

        private byte[] Mask(byte[] data)
        {
            byte[] key = encoding.GetBytes(Passphrase ?? "");
            if (key.Length > 0)
            {
                for (int i = 0; i < data.Length; i++)
                {
                    data[i] ^= key[i % key.Length];
                }
            }
            return data;
        }
    }
}
