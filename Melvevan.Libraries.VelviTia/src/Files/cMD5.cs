/*
 * Computes the MD5 digest of a file's contents by streaming it, and formats the digest as
 * lowercase hexadecimal text.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace Melvevan.Libraries.VelviTia.Files
{
    public class cMD5
    {
        public static string MD5OfFile(string filepath)
        {
            using (var md5 = new FileStream(filepath, FileMode.Open, FileAccess.Read))
            {
                using (var csp = new MD5CryptoServiceProvider())
                {
                    byte[] hash = csp.ComputeHash(md5);
                    return ByteArrayToHexString(hash);
                }
            }
        }
        public static string ByteArrayToHexString(byte[] byteArray)
        {
            StringBuilder hex = new StringBuilder();
            for (var i = 0; i < byteArray.Length; i++)
            {
                // Each byte becomes two lowercase hex digits, so 0xAB becomes "ab" and a 16-byte
                // MD5 digest yields 32 characters.
                hex.Append(byteArray[i].ToString("X2").ToLower());
            }
            return hex.ToString();
        }
    }
}
