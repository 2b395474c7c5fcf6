/*
 * Encrypts text with DES to base64 and reads it back, using the provider's default CBC mode and
 * PKCS7 padding. The key and IV are fixed, so equal text and key always give equal output. Decrypt
 * never throws: on any failure it returns its input as it was.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace Melvevan.Libraries.VelviTia.Encryption
{
    public class Utils
    {
        /// <summary>
        /// Only the first eight characters of this key are used.
        /// </summary>
        private const string DEF_ENC_LEY = "{ENCRYPTION-KEY-PLACEHOLDER}";

        public static string Encrypt(string strText)
        {
            return Encrypt(strText, DEF_ENC_LEY);
        }

        public static string Encrypt(string strText, string strEncrKey)
        {
            byte[] byKey = { };
            // Encrypt and Decrypt must use the same IV bytes; otherwise decryption fails and
            // Decrypt returns its input.
            byte[] IV = { 0x12, 0x34, 0x56, 0x78, 0x90, 0xAB, 0xCD, 0xEF };
            try
            {
                // Null or empty text gives an empty string without touching the key.
                if (string.IsNullOrEmpty(strText))
                {
                    return string.Empty;
                }

                // The key needs at least eight characters, or Substring throws. Those characters
                // must also make eight UTF-8 bytes, because DES takes a 64-bit key.
                byKey = Encoding.UTF8.GetBytes(strEncrKey.Substring(0, 8));
                byte[] inputByteArray = Encoding.UTF8.GetBytes(strText);
                DESCryptoServiceProvider des = new DESCryptoServiceProvider();
                MemoryStream ms = new MemoryStream();
                CryptoStream cs = new CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write);
                cs.Write(inputByteArray, 0, inputByteArray.Length);
                // Writes the padded final block; without this the last partial block would be
                // missing from the output.
                cs.FlushFinalBlock();
                return Convert.ToBase64String(ms.ToArray());
            }
            catch (Exception)
            {
                throw;
            }
        }

        public static string Decrypt(string strText)
        {
            return Decrypt(strText, DEF_ENC_LEY);
        }

        public static string Decrypt(string strText, string sDecrKey)
        {
            // Null, empty, non-base64 or undecryptable text comes back unchanged. For example, a
            // password that was never encrypted is returned as is.
            string retVal = strText;

            try
            {
                if (!string.IsNullOrEmpty(strText))
                {
                    byte[] byKey = { };
                    byte[] IV = { 0x12, 0x34, 0x56, 0x78, 0x90, 0xAB, 0xCD, 0xEF };
                    byte[] inputByteArray = new byte[strText.Length + 1];
                    byKey = Encoding.UTF8.GetBytes(sDecrKey.Substring(0, 8));
                    DESCryptoServiceProvider des = new DESCryptoServiceProvider();
                    inputByteArray = Convert.FromBase64String(strText);
                    MemoryStream ms = new MemoryStream();
                    CryptoStream cs = new CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write);
                    cs.Write(inputByteArray, 0, inputByteArray.Length);
                    cs.FlushFinalBlock();
                    Encoding encoding = Encoding.UTF8;
                    retVal = encoding.GetString(ms.ToArray());
                }
            }
            catch (Exception)
            {
            }

            return retVal;
        }
    }
}
