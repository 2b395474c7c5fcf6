/*
 * Provides static helpers for file paths and access. One rewrites paths into extended-length form,
 * and another replaces characters not allowed in file names. Others stream text lines in or append
 * them while still sharing the file with other processes, and one tests whether a file can be
 * opened for reading.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

namespace Melvevan.Libraries.VelviTia.Files
{
    public class FileHelpers
    {

        /// <summary>
        /// Paths already starting with a double backslash stay unchanged. Others get the
        /// extended-length prefix, so C:\a.txt becomes \\?\C:\a.txt.
        /// </summary>
        public static string APIPrefixFileName(string sFileName)
        {
            string s = sFileName;

            if (!sFileName.StartsWith(@"\\"))
            {
                if (!sFileName.StartsWith(@"\\?\"))
                    s = @"\\?\" + s;
            }

            return s;
        }
        /// <summary>
        /// Colon is added to the invalid set. Trailing dots, together with any invalid characters
        /// before them, collapse into one underscore, and every other run of invalid characters
        /// becomes one underscore. For example, "a:b?.." becomes "a_b_".
        /// </summary>
        public static string CleanFileName(string name)
        {
            var invalidChars = Regex.Escape(new string(Path.GetInvalidFileNameChars()));
            invalidChars += ":";
            var invalidReStr = string.Format(@"([{0}]*\.+$)|([{0}]+)", invalidChars);

            return Regex.Replace(name, invalidReStr, "_");
        }
        /// <summary>
        /// Read a file without locking the file for others and without loading the WHOLE file into memory
        /// </summary>
        /// <param name="path"></param>
        /// <returns></returns>
        public static System.Collections.Generic.IEnumerable<string> ReadLines(string path)
        {
            // The file opens only when enumeration starts and closes when it ends or the
            // enumerator is disposed. ReadWrite sharing lets other writers keep the file open.
            using (FileStream fs = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 4096, FileOptions.SequentialScan))
            using (StreamReader sr = new StreamReader(fs, Encoding.UTF8))
            {
                string line;
                while ((line = sr.ReadLine()) != null)
                {
                    yield return line;
                }
            }
        }

        public static void WriteLine(string path, string line)
        {
            // Seeking to the end after OpenOrCreate turns the write into an append. ReadWrite
            // sharing lets readers such as ReadLines stay open.
            using (FileStream fs = new FileStream(path, FileMode.OpenOrCreate, FileAccess.Write, FileShare.ReadWrite))
            {
                fs.Seek(0, SeekOrigin.End);
                using (StreamWriter sr = new StreamWriter(fs, Encoding.UTF8))
                {
                    sr.WriteLine(line);
                }
            }
        }
        public static bool CanOpenFileNormaly(string sFileName)
        {
            try
            {
                // Opening with FileShare.Read fails if another handle already has write access. A
                // missing file or any other exception also gives false.
                using (FileStream fs = new FileStream(sFileName, FileMode.Open, FileAccess.Read, FileShare.Read))
                {
                    return true;
                }
            }
            catch (Exception ex)
            {
                return false;
            }

        }
    }
}
