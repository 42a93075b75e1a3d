using System;
using System.IO;
using System.Security.Cryptography;

namespace CYSADEX.Data.Utils
{
    /// <summary>
    /// Decrypts the connection strings of the data library's configuration with the same AES key and
    /// IV as the core's CryptoService. Returns null when the bytes cannot be decrypted.
    /// </summary>
    internal class CryptoService
    {
        private const string CrpIV = "<AES_IV_BASE64>";
        private const string CrpKey = "<AES_KEY_BASE64>";

        public string Decrypt(byte[] encryptedBytes)
        {
            if (encryptedBytes == null || encryptedBytes.Length == 0)
                return null;
            try
            {
                using (var aesAlg = new RijndaelManaged { Key = Convert.FromBase64String(CrpKey), IV = Convert.FromBase64String(CrpIV) })
                using (var reader = new StreamReader(new CryptoStream(new MemoryStream(encryptedBytes), aesAlg.CreateDecryptor(), CryptoStreamMode.Read)))
                {
                    return reader.ReadToEnd();
                }
            }
            catch (Exception)
            {
                return null;
            }
        }
    }
}
