using System.IO;
using System.Security.Cryptography;

namespace CyviTia.AddinUtils.Encryption
{
    /// <summary>
    /// Symmetric encryption of a Data with a key given as a pass phrase. The key bytes are the
    /// SHA-256 hash of the pass phrase. With the default initialisation vector the vector is taken
    /// from the MD5 hash of the pass phrase, so the same text and pass phrase always give the same
    /// Base64; otherwise a new vector is made for each encryption and written ahead of the result.
    /// </summary>
    public class clsEncryption
    {
        public enum Provider { Rijndael };

        private readonly Provider provider;
        private readonly bool useDefaultInitializationVector;

        public clsEncryption(Provider provider, bool useDefaultInitializationVector)
        {
            this.provider = provider;
            this.useDefaultInitializationVector = useDefaultInitializationVector;
        }

        public Data Encrypt(Data d, Data key)
        {
            using (SymmetricAlgorithm crypto = NewAlgorithm(key))
            using (MemoryStream ms = new MemoryStream())
            {
                if (!useDefaultInitializationVector)
                {
                    crypto.GenerateIV();
                    ms.Write(crypto.IV, 0, crypto.IV.Length);
                }
                using (CryptoStream cs = new CryptoStream(ms, crypto.CreateEncryptor(), CryptoStreamMode.Write))
                {
                    cs.Write(d.Bytes, 0, d.Bytes.Length);
                    cs.FlushFinalBlock();
                }
                return new Data(ms.ToArray());
            }
        }

        public Data Decrypt(Data encrypted, Data key)
        {
            using (SymmetricAlgorithm crypto = NewAlgorithm(key))
            using (MemoryStream ms = new MemoryStream(encrypted.Bytes))
            {
                if (!useDefaultInitializationVector)
                {
                    byte[] iv = new byte[crypto.BlockSize / 8];
                    ms.Read(iv, 0, iv.Length);
                    crypto.IV = iv;
                }
                using (CryptoStream cs = new CryptoStream(ms, crypto.CreateDecryptor(), CryptoStreamMode.Read))
                using (MemoryStream plain = new MemoryStream())
                {
                    cs.CopyTo(plain);
                    return new Data(plain.ToArray());
                }
            }
        }

        private SymmetricAlgorithm NewAlgorithm(Data key)
        {
            SymmetricAlgorithm crypto;
            switch (provider)
            {
                case Provider.Rijndael:
                default:
                    crypto = new RijndaelManaged();
                    break;
            }
            crypto.Mode = CipherMode.CBC;
            crypto.Padding = PaddingMode.PKCS7;
            using (SHA256 sha = SHA256.Create())
            {
                crypto.Key = sha.ComputeHash(key.Bytes);
            }
            using (MD5 md5 = MD5.Create())
            {
                crypto.IV = md5.ComputeHash(key.Bytes);
            }
            return crypto;
        }
    }
}
