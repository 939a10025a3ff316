using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace MSIEncryption
{
    /// <summary>
    /// The suite's cipher for stored connection strings and messages. The text is encrypted with
    /// AES-256-CBC under a key derived from the pass phrase (PBKDF2 with a random salt), and the
    /// result is Base64 of salt + IV + cipher text, so it travels in one line.
    /// </summary>
    public static class clsStringCipher
    {
        private const int m_iSaltSize = 16;
        private const int m_iIterations = 1000;

        public static string Encrypt(string plainText, string passPhrase)
        {
            byte[] arrSalt = new byte[m_iSaltSize];
            using (RandomNumberGenerator rng = RandomNumberGenerator.Create())
            {
                rng.GetBytes(arrSalt);
            }
            using (Aes aes = CreateAes(passPhrase, arrSalt))
            using (MemoryStream ms = new MemoryStream())
            {
                aes.GenerateIV();
                ms.Write(arrSalt, 0, arrSalt.Length);
                ms.Write(aes.IV, 0, aes.IV.Length);
                using (CryptoStream cs = new CryptoStream(ms, aes.CreateEncryptor(), CryptoStreamMode.Write))
                {
                    byte[] arrPlain = Encoding.UTF8.GetBytes(plainText);
                    cs.Write(arrPlain, 0, arrPlain.Length);
                }
                return Convert.ToBase64String(ms.ToArray());
            }
        }

        /// <summary>
        /// Throws when the text is not Base64, is too short, or was not made with this pass phrase.
        /// </summary>
        public static string Decrypt(string cipherText, string passPhrase)
        {
            byte[] arrAll = Convert.FromBase64String(cipherText.Trim());
            if (arrAll.Length < m_iSaltSize + 32)
            {
                throw new CryptographicException("The cipher text is too short.");
            }
            byte[] arrSalt = new byte[m_iSaltSize];
            byte[] arrIV = new byte[16];
            Buffer.BlockCopy(arrAll, 0, arrSalt, 0, m_iSaltSize);
            Buffer.BlockCopy(arrAll, m_iSaltSize, arrIV, 0, arrIV.Length);
            using (Aes aes = CreateAes(passPhrase, arrSalt))
            {
                aes.IV = arrIV;
                int iStart = m_iSaltSize + arrIV.Length;
                byte[] arrPlain = aes.CreateDecryptor().TransformFinalBlock(arrAll, iStart, arrAll.Length - iStart);
                return Encoding.UTF8.GetString(arrPlain);
            }
        }

        private static Aes CreateAes(string passPhrase, byte[] arrSalt)
        {
            Aes aes = Aes.Create();
            aes.Mode = CipherMode.CBC;
            aes.Padding = PaddingMode.PKCS7;
            using (Rfc2898DeriveBytes key = new Rfc2898DeriveBytes(passPhrase, arrSalt, m_iIterations))
            {
                aes.Key = key.GetBytes(32);
            }
            return aes;
        }
    }
}
