using System;
using System.Text;

namespace CyviTia.AddinUtils.Encryption
{
    /// <summary>
    /// Bytes to be encrypted or decrypted, set and read as text (UTF-8) or as Base64.
    /// </summary>
    public class Data
    {
        private byte[] bytes = new byte[0];

        public Data()
        {
        }

        public Data(string text)
        {
            bytes = Encoding.UTF8.GetBytes(text ?? string.Empty);
        }

        internal Data(byte[] bytes)
        {
            this.bytes = bytes;
        }

        internal byte[] Bytes { get => bytes; }

        public string Base64
        {
            get => Convert.ToBase64String(bytes);
            set => bytes = Convert.FromBase64String(value ?? string.Empty);
        }

        /// <summary>
        /// The bytes as UTF-8 text.
        /// </summary>
        public override string ToString()
        {
            return Encoding.UTF8.GetString(bytes);
        }
    }
}
