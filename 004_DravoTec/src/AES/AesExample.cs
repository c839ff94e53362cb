/*
 * Encrypts a string to AES ciphertext bytes and decrypts such bytes back, each with a
 * caller-supplied key and IV and the Aes.Create() defaults of CBC mode with PKCS7 padding. The two
 * methods undo each other only when given the same key and IV. Text passes through StreamWriter
 * and StreamReader, so it is encoded and decoded as UTF-8, their default.
 */
using System;
using System.IO;
using System.Linq;
using System.Security.Cryptography;

namespace AES
{
    public class AesExample
    {
        /// <summary>
        /// An empty string throws ArgumentNullException just as null does, so zero-length plaintext
        /// is never encrypted here; a key whose length is not a valid AES size makes the Key setter
        /// throw CryptographicException.
        /// </summary>
        public static byte[] EncryptStringToBytes_Aes(string plainText, byte[] Key, byte[] IV)
        {
            if ((plainText == null) || (plainText.Length <= 0))
                throw new ArgumentNullException("plainText");
            if ((Key == null) || (Key.Length == 0))
                throw new ArgumentNullException("Key");
            if ((IV == null) || (IV.Length == 0))
                throw new ArgumentNullException("IV");

            byte[] cipherText;

            using (Aes aes = Aes.Create())
            {
                aes.Key = Key;
                aes.IV = IV;
                ICryptoTransform encryptor = aes.CreateEncryptor(aes.Key, aes.IV);
                using (MemoryStream msEncrypt = new MemoryStream())
                {
                    using (CryptoStream csEncrypt = new CryptoStream(msEncrypt, encryptor, CryptoStreamMode.Write))
                    {
                        using (StreamWriter swEncrypt = new StreamWriter(csEncrypt))
                        {
                            swEncrypt.Write(plainText);
                        }
                        // ToArray runs only after disposing the StreamWriter has closed the
                        // CryptoStream, which writes the final padded block; reading the
                        // MemoryStream before that would miss that block.
                        cipherText = msEncrypt.ToArray();
                    }
                }
            }
            return cipherText;
        }

        public static string DecryptStringFromBytes_Aes(byte[] cipherText, byte[] Key, byte[] IV)
        {
            if ((cipherText == null) || (cipherText.Length == 0))
                throw new ArgumentNullException("cipherText");
            if ((Key == null) || (Key.Length == 0))
                throw new ArgumentNullException("Key");
            if ((IV == null) || (IV.Length == 0))
                throw new ArgumentNullException("IV");

            string plainText = null;

            using (Aes aes = Aes.Create())
            {
                aes.Key = Key;
                aes.IV = IV;

                ICryptoTransform decryptor = aes.CreateDecryptor(aes.Key, aes.IV);

                using (MemoryStream msDecrypt = new MemoryStream(cipherText))
                {
                    using (CryptoStream csDecrypt = new CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Read))
                    {
                        using (StreamReader srDecrypt = new StreamReader(csDecrypt))
                        {
                            // The whole stream is decrypted here, so a wrong key or IV, or
                            // truncated ciphertext, usually surfaces at this call as a
                            // CryptographicException about padding.
                            plainText = srDecrypt.ReadToEnd();
                        }
                    }
                }
            }
            return plainText;
        }
    }
}
