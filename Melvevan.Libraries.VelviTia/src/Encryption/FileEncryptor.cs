/*
 * Encrypts and decrypts files with Rijndael, using a key and IV both taken from the SHA-512 hash
 * of a password. Progress and errors are reported through the inherited ApplicationEvents.
 * EncryptFile and DecryptFile derive the key and IV, then share EncryptOrDecryptFile, which
 * streams the input in 4096-byte chunks through a CryptoStream into the output file.
 * GetEncryptionStream applies the same derivation to wrap a caller's stream instead. Password must
 * be set before any of these calls, because the derivation dereferences it.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using Melvevan.Libraries.VelviTia.Extensions;

namespace Melvevan.Libraries.VelviTia.Encryption
{
    public class FileEncryptor : ApplicationEventEnabler
    {
        private string m_sPassword;

        public FileEncryptor(ApplicationEvents oEventHandler)
            : base(oEventHandler)
        {
        }

        public FileEncryptor(string sPassword, ApplicationEvents oEventHandler)
            : base(oEventHandler)
        {
            this.m_sPassword = sPassword;
        }

        public string Password
        {
            get { return this.m_sPassword; }
            set { this.m_sPassword = value; }
        }

        /// <summary>
        /// Characters up to 255 map one-to-one to bytes, so "é" becomes the single byte 0xE9; if
        /// any character is above 255, the whole password is re-encoded as UTF-8 instead. The key
        /// is the first 32 bytes of the 64-byte SHA-512 hash, giving a 256-bit key.
        /// </summary>
        private byte[] CreateKey(string strPassword)
        {
            char[] chrPass = strPassword.ToCharArray();
            Int32 intPassLen = chrPass.GetUpperBound(0);
            byte[] bytPass = new byte[(intPassLen + 1)];
            for (int i = 0; i <= chrPass.GetUpperBound(0); i++)
            {
                if (chrPass[i] > 255)
                {
                    bytPass = Encoding.UTF8.GetBytes(strPassword);
                    break;
                }

                bytPass[i] = Convert.ToByte(Convert.ToInt32(chrPass[i]));
            }

            SHA512Managed hasher = new SHA512Managed();
            byte[] pwdhash = hasher.ComputeHash(bytPass);
            byte[] aesKey32 = new byte[32];
            for (int i = 0; i <= 31; i++)
            {
                aesKey32[i] = pwdhash[i];
            }

            return aesKey32;
        }

        /// <summary>
        /// Uses the same password-to-bytes rule as CreateKey but takes hash bytes 32 to 47, so the
        /// IV never overlaps the key bytes 0 to 31.
        /// </summary>
        private byte[] CreateIV(string strPassword)
        {
            char[] chrPass = strPassword.ToCharArray();
            Int32 intPassLen = chrPass.GetUpperBound(0);
            byte[] bytPass = new byte[(intPassLen + 1)];
            for (int i = 0; i <= chrPass.GetUpperBound(0); i++)
            {
                if (chrPass[i] > 255)
                {
                    bytPass = Encoding.UTF8.GetBytes(strPassword);
                    break;
                }

                bytPass[i] = Convert.ToByte(Convert.ToInt32(chrPass[i]));
            }

            SHA512Managed hasher = new SHA512Managed();
            byte[] pwdhash = hasher.ComputeHash(bytPass);
            byte[] aesIV32 = new byte[16];
            for (int i = 32; i <= 47; i++)
            {
                aesIV32[(i - 32)] = pwdhash[i];
            }

            return aesIV32;
        }

        public void EncryptFile(string strInputFile, string strOutputFile)
        {
            byte[] bytKey = CreateKey(this.m_sPassword);
            byte[] bytIV = CreateIV(this.m_sPassword);
            EncryptOrDecryptFile(strInputFile, strOutputFile, bytKey, bytIV, CryptoAction.ActionEncrypt);
        }

        public void DecryptFile(string strInputFile, string strOutputFile)
        {
            byte[] bytKey = CreateKey(this.m_sPassword);
            byte[] bytIV = CreateIV(this.m_sPassword);
            EncryptOrDecryptFile(strInputFile, strOutputFile, bytKey, bytIV, CryptoAction.ActionDecrypt);
        }

        /// <summary>
        /// The returned CryptoStream encrypts whatever is written to it into oStr. The final padded
        /// block is written only on FlushFinalBlock or disposal, and disposing it also disposes
        /// oStr.
        /// </summary>
        public Stream GetEncryptionStream(Stream oStr)
        {
            byte[] bytKey = CreateKey(this.m_sPassword);
            byte[] bytIV = CreateIV(this.m_sPassword);
            ICryptoTransform oCryptoTransform = null;
            RijndaelManaged oRijndael = new RijndaelManaged();
            oCryptoTransform = oRijndael.CreateEncryptor(bytKey, bytIV);
            return new CryptoStream(oStr, oCryptoTransform, CryptoStreamMode.Write);
        }

        private void EncryptOrDecryptFile(string strInputFile, string strOutputFile, byte[] bytKey, byte[] bytIV, CryptoAction Direction)
        {
            string sMessage = "";
            bool bAbort = false;
            const Int32 BLOCK_SIZE = 4096;
            byte[] bytBuffer = new byte[(BLOCK_SIZE + 1)];
            Int64 lngBytesProcessed = 0;
            Int64 lngFileLength = 0;
            FileStream srInputFileStream = null;
            FileStream swOutputFileStream = null;
            Int32 intBytesRead;
            ICryptoTransform cryptoTransform = null;
            try
            {
                // Any existing output file is deleted and the new one truncated, so earlier output
                // never mixes into the result.
                using (srInputFileStream = new FileStream(strInputFile, FileMode.Open, FileAccess.Read))
                {
                    lngFileLength = srInputFileStream.Length;
                    if (File.Exists(strOutputFile))
                    {
                        File.Delete(strOutputFile);
                    }

                    using (swOutputFileStream = new FileStream(strOutputFile, FileMode.OpenOrCreate, FileAccess.Write))
                    {
                        // Clear everything in the output file
                        swOutputFileStream.SetLength(0);
                        _eventHandler.StartProgress(TaskLevel.SubTask, "Encrypting...");

                        RijndaelManaged oRijndael = new RijndaelManaged();
                        switch (Direction)
                        {
                            case CryptoAction.ActionEncrypt:
                                cryptoTransform = oRijndael.CreateEncryptor(bytKey, bytIV);
                                sMessage = "Encryption Complete";
                                break;
                            case CryptoAction.ActionDecrypt:
                                cryptoTransform = oRijndael.CreateDecryptor(bytKey, bytIV);
                                sMessage = "Decryption Complete";
                                break;
                        }

                        // This CryptoStream must close before the file stream does, so that the
                        // final block reaches the output.
                        using (CryptoStream oCryptoStream = new CryptoStream(swOutputFileStream, cryptoTransform, CryptoStreamMode.Write))
                        {
                            while (lngBytesProcessed < lngFileLength)
                            {
                                intBytesRead = srInputFileStream.Read(bytBuffer, 0, BLOCK_SIZE);
                                oCryptoStream.Write(bytBuffer, 0, intBytesRead);
                                lngBytesProcessed = lngBytesProcessed + Convert.ToInt64(intBytesRead);
                                // The percentage is computed from input bytes read. A 10,000-byte
                                // file reports 40.96 after the first 4096-byte chunk, 81.92 after
                                // the second and 100 after the third. Handlers may set Abort to
                                // stop.
                                _eventHandler.UpdateProgress(TaskLevel.SubTask, "Encrypting...", (double)(lngBytesProcessed / (double)lngFileLength * 100), ref bAbort);
                                if (bAbort)
                                {
                                    // Cancellation is thrown as an exception, so the catch below
                                    // deletes the partial output and reports it like any other
                                    // failure.
                                    throw new OperationCanceledException();
                                }
                            }
                        }
                    }
                }

                // The byte count is input bytes read, not the size of the padded output.
                sMessage = sMessage + Environment.NewLine + Environment.NewLine + "Total bytes processed = " + lngBytesProcessed.AsByteString("0.00");
                // The output path is passed as the completion user data.
                _eventHandler.CompleteProgress(TaskLevel.SubTask, sMessage, true, strOutputFile);
            }
            catch (Exception ex)
            {
                // Failures are not rethrown: the output file is removed and only the exception
                // message goes to ErrorFeedback, so callers learn of errors only through the event
                // handlers.
                if (File.Exists(strOutputFile))
                {
                    File.Delete(strOutputFile);
                }

                _eventHandler.ErrorFeedback(ex.Message);
            }
        }

        /// <summary>
        /// Chooses which transform EncryptOrDecryptFile builds and which completion message it
        /// reports.
        /// </summary>
        public enum CryptoAction
        {
            ActionEncrypt = 1,
            ActionDecrypt = 2
        }
    }
}
