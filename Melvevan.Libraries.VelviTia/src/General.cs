/*
 * Runs external programs and waits for their exit codes, turns file attribute flags into text, and
 * adds or removes trailing separators on folder paths. It also builds per-application data
 * folders, GZip-compresses text to Base64 and back, downloads text from a URI, and retries an
 * async check with pauses. Every member is a stateless static helper except the instance method
 * IsDirectoryWritable. The only links between members are the path helpers: GetApplicationPath
 * uses IsLinux to pick the base folder and QualifyPath to finish the result.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net;
using System.Net.Cache;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;

namespace Melvevan.Libraries.VelviTia
{
    public class General
    {
        /// <summary>
        /// Starts sFile with sArgs, blocks until it exits and returns its exit code. Output or
        /// error lines are redirected only when a handler is given for that stream. Any failure is
        /// rethrown: wrapped in an ApplicationException that names the file when bHandleExeptions
        /// is true, otherwise as the original exception.
        /// </summary>
        public static int ShellandWait(string sFile, string sArgs, bool bNoWindow = true, DataReceivedEventHandler fOutputHandler = null, DataReceivedEventHandler fErrorHandler = null, bool bHandleExeptions = true)
        {
            int iRetVal = -1;
            try
            {
                Process p = new Process();
                p.StartInfo.FileName = sFile;
                p.StartInfo.Arguments = sArgs;
                p.StartInfo.CreateNoWindow = bNoWindow;

                if (fOutputHandler != null)
                {
                    p.StartInfo.RedirectStandardOutput = true;
                    // Redirecting a stream requires UseShellExecute to be false, so it is switched
                    // off whenever either handler is set.
                    p.StartInfo.UseShellExecute = false;
                    p.OutputDataReceived += fOutputHandler;
                }

                if (fErrorHandler != null)
                {
                    p.StartInfo.RedirectStandardError = true;
                    p.StartInfo.UseShellExecute = false;
                    p.ErrorDataReceived += fErrorHandler;
                }

                p.EnableRaisingEvents = true;
                p.Start();

                // Asynchronous reading can only begin after Start, and only on streams that were
                // redirected above, which is why each call has the same null check as its setup.
                if (fOutputHandler != null)
                    p.BeginOutputReadLine();

                if (fErrorHandler != null)
                    p.BeginErrorReadLine();

                // The parameterless WaitForExit also waits for redirected asynchronous output to
                // reach end of stream, so every handler call has happened before the exit code is
                // read.
                p.WaitForExit();
                iRetVal = p.ExitCode;
                if (fOutputHandler != null)
                    p.CancelOutputRead();
                
                if (fErrorHandler != null)
                    p.CancelErrorRead();

                p.Close();
            }
            catch (System.Exception xEx)
            {
                if (bHandleExeptions)
                    throw new System.ApplicationException("Could not start process " + sFile + Environment.NewLine + Environment.NewLine + xEx.Message);
                else
                    throw xEx;
            }
            return iRetVal;
        }

        /// <summary>
        /// Return the set file attributes as a comma separated string.
        /// </summary>
        /// <returns></returns>
        public static string AttributesString(FileAttributes eAttr)
        {
            // Tests each flag in a fixed order and appends its enum name plus a comma; for
            // example, Hidden | ReadOnly gives "Hidden,ReadOnly,", which the trim below turns into
            // "Hidden,ReadOnly". A value with no matching flags gives an empty string.
            string sRetVal = "";
            if ((eAttr & FileAttributes.Archive) == FileAttributes.Archive)
                sRetVal += FileAttributes.Archive + ",";

            if ((eAttr & FileAttributes.Compressed) == FileAttributes.Compressed)
                sRetVal += FileAttributes.Compressed + ",";

            if ((eAttr & FileAttributes.Device) == FileAttributes.Device)
                sRetVal += FileAttributes.Device + ",";

            if ((eAttr & FileAttributes.Directory) == FileAttributes.Directory)
                sRetVal += FileAttributes.Directory + ",";

            if ((eAttr & FileAttributes.Encrypted) == FileAttributes.Encrypted)
                sRetVal += FileAttributes.Encrypted + ",";

            if ((eAttr & FileAttributes.Hidden) == FileAttributes.Hidden)
                sRetVal += FileAttributes.Hidden + ",";

            if ((eAttr & FileAttributes.Normal) == FileAttributes.Normal)
                sRetVal += FileAttributes.Normal + ",";

            if ((eAttr & FileAttributes.NotContentIndexed) == FileAttributes.NotContentIndexed)
                sRetVal += FileAttributes.NotContentIndexed + ",";

            if ((eAttr & FileAttributes.Offline) == FileAttributes.Offline)
                sRetVal += FileAttributes.Offline + ",";

            if ((eAttr & FileAttributes.ReadOnly) == FileAttributes.ReadOnly)
                sRetVal += FileAttributes.ReadOnly + ",";

            if ((eAttr & FileAttributes.ReparsePoint) == FileAttributes.ReparsePoint)
                sRetVal += FileAttributes.ReparsePoint + ",";

            if ((eAttr & FileAttributes.SparseFile) == FileAttributes.SparseFile)
                sRetVal += FileAttributes.SparseFile + ",";

            if ((eAttr & FileAttributes.System) == FileAttributes.System)
                sRetVal += FileAttributes.System + ",";

            if ((eAttr & FileAttributes.Temporary) == FileAttributes.Temporary)
                sRetVal += FileAttributes.Temporary + ",";

            //trim final comma...
            if (!string.IsNullOrEmpty(sRetVal))
                sRetVal = sRetVal.Remove(sRetVal.Length - 1, 1);

            return sRetVal;
        }

        /// <summary>
        /// Alwayes includes trailing backslash...
        /// </summary>
        /// <param name="sPath"></param>
        /// <returns></returns>
        public static string QualifyPath(string sPath)
        {
            // An empty string is returned unchanged, and a null path fails at EndsWith. On
            // Windows, "C:\Data" becomes "C:\Data\" and "C:\Data\" stays as it is.
            string sRetVal = sPath;
            if (sRetVal != "")
            {
                if (sRetVal.EndsWith(Path.DirectorySeparatorChar + ""))
                {
                    //already qualified, return as is.
                }
                else
                {
                    //add a trailing backslash...
                    sRetVal = sRetVal + Path.DirectorySeparatorChar;
                }
            }

            return sRetVal;
        }

        /// <summary>
        /// Removes at most one trailing separator, so on Windows "C:\Data\\" becomes "C:\Data\".
        /// </summary>
        public static string UnQualifyPath(string sPath)
        {
            string sRetVal = sPath;
            if (sRetVal != "")
            {
                if (sRetVal.EndsWith(Path.DirectorySeparatorChar + ""))
                {
                    //remove trailing backslash...
                    sRetVal = sRetVal.Remove(sRetVal.Length - 1, 1);
                }
            }

            return sRetVal;
        }

        public static string QualifyUNIXPath(string sPath)
        {
            // Trim runs first, so surrounding spaces are dropped before the ending is checked, and
            // a null path throws here.
            string sRetVal = sPath.Trim();
            if (sRetVal != "" && sRetVal.EndsWith(Path.DirectorySeparatorChar + "") == false && sRetVal.EndsWith("/") == false)
                sRetVal =  sRetVal + "/";
            return sRetVal;
        }

        public static string UNIXifyPath(string sPath)
        {
            // On Windows, "C:\dir\\sub" first becomes "C:/dir//sub", and the doubled slash then
            // collapses to give "C:/dir/sub".
            string sRetVal = sPath.Replace(Path.DirectorySeparatorChar, '/');
            sRetVal = sRetVal.Replace("//", "/");
            return sRetVal;
        }

        /// <summary>
        /// Path to all users application path.
        /// </summary>
        /// <returns></returns>
        public static string GetApplicationBasePath()
        {
            // Uses per-user local data when IsLinux reports a Unix platform, and the all-users
            // common data folder otherwise.
            string sRetVal = "";
            if (IsLinux())
                sRetVal = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            else
                sRetVal = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);
            
            return sRetVal;
        }

        public static string GetApplicationPath(string sCompany, string sProduct)
        {
            string sRetVal = "";
            if (IsLinux())
                sRetVal = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData); 
            else
                sRetVal = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);

            // The company and product become nested folders under the base folder, then a trailing
            // separator is added; on Windows this gives something like
            // "<CommonApplicationData>\sCompany\sProduct\".
            sRetVal = Path.Combine(sRetVal, sCompany);
            sRetVal = Path.Combine(sRetVal, sProduct);
            sRetVal = QualifyPath(sRetVal);

            return sRetVal;
        }

        public bool IsDirectoryWritable(string dirPath, bool throwIfFails = false)
        {
            try
            {
                // Creates a randomly named file with a one-byte buffer and DeleteOnClose, so
                // disposing it at the end of the using block removes the file and leaves the
                // folder unchanged.
                using (var fs = File.Create(Path.Combine(dirPath, Path.GetRandomFileName()), 1, FileOptions.DeleteOnClose))
                { }
                return true;
            }
            catch
            {
                // A bare throw keeps the original exception and its stack trace when the caller
                // asks for failures to surface.
                if (throwIfFails)
                    throw;
                else
                    return false;
            }
        }

        public static bool IsLinux()
        {
            // The check is case-insensitive because the version string is lower-cased before the
            // "unix" search.
            return Environment.OSVersion.VersionString.ToLower().Contains("unix");
        }

        public static string CompressString(string sInput)
        {
            MemoryStream msInput = new MemoryStream();

            // Text is encoded as UTF-16 (Encoding.Unicode), and DeCompressString must decode with
            // the same encoding.
            using (GZipStream stream = new GZipStream(msInput, CompressionMode.Compress))
            {
                byte[] bytesbuffer = Encoding.Unicode.GetBytes(sInput);
                stream.Write(bytesbuffer, 0, bytesbuffer.Length);
            }

            // The array is taken only after the GZipStream is disposed, because disposal writes
            // the final compressed block and footer; ToArray still works on the MemoryStream that
            // disposal closed.
            string sBase64 = Convert.ToBase64String(msInput.ToArray());
            return sBase64;
        }

        public static string DeCompressString(string sCompressedInput, bool bNoExceptions = false)
        {
            MemoryStream msInput;
            string sRetVal = "";

            // The decompressed data is copied in 1024-byte chunks until Read returns 0, which
            // marks the end of the GZip data.
            byte[] result = new byte[1024];
            try
            {
                msInput = new MemoryStream(Convert.FromBase64String(sCompressedInput));
                using (MemoryStream ms = new MemoryStream())
                {
                    using (GZipStream stream = new GZipStream(msInput, CompressionMode.Decompress))
                    {
                        while (true)
                        {
                            int iReadBytes = stream.Read(result, 0, result.Length);
                            if (iReadBytes == 0)
                            {
                                break;
                            }
                            ms.Write(result, 0, iReadBytes);
                        }
                    }
                    sRetVal = Encoding.Unicode.GetString(ms.ToArray());
                }
            }
            catch (Exception Ex)
            {
                // With bNoExceptions, input that is not valid Base64 or GZip comes back unchanged,
                // so plain text passes through as it is.
                if (bNoExceptions)
                    sRetVal = sCompressedInput;
                else
                    throw Ex;
            }

            return sRetVal;
        }

        public static async Task<string> ReadTextFromUrlAsync(Uri uri, bool ignoreErrors = true)
        {
            WebResponse response = null;
            string textData = string.Empty;
            try
            {
                WebRequest request = WebRequest.Create(uri);
                // NoCacheNoStore makes every call fetch from the server and never store the reply
                // in the cache.
                request.CachePolicy = new RequestCachePolicy(RequestCacheLevel.NoCacheNoStore);
                response = await request.GetResponseAsync();
                using (var data = response.GetResponseStream())
                using (var reader = new StreamReader(data))
                {
                    textData = reader.ReadToEnd();
                }
            }
            catch (Exception)
            {
                // By default, any failure is swallowed and the method returns an empty string, so
                // callers cannot tell a failed request from an empty body.
                if (!ignoreErrors)
                    throw;
            }
            finally
            {
                // The response is closed in finally so the connection is released on both success
                // and failure; it is still null if the request failed before a reply arrived.
                response?.Close();
            }

            return textData;
        }

        public static string ProductName
        {
            get
            {
                // Reads the product name from the AssemblyProduct attribute of the entry assembly,
                // not of this library.
                return ((AssemblyProductAttribute)Attribute.GetCustomAttribute(Assembly.GetEntryAssembly(), typeof(AssemblyProductAttribute), false))
                    .Product;
            }
        }

        public static Version ProductVersion
        {
            get
            {
                return Assembly.GetEntryAssembly().GetName().Version;
            }
        }

        /// <summary>
        /// Calls fFunction with a 1-based attempt number until it returns true or iRepeats attempts
        /// have been made, and returns whether any attempt succeeded. If iRepeats is 3 and every
        /// attempt fails, fFunction and fOnFailure get 1, 2 and 3, fOnWaiting gets 2, 3 and 4, and
        /// there are three delays, one of them after the last attempt. An iRepeats of zero or less
        /// returns false without calling anything.
        /// </summary>
        public static async Task<bool> TryWaitRepeat<T>(int iRepeats, int iWaitTime, T oStateObject, Func<int, T, Task<bool>> fFunction, Action<int, T> fOnFailure, Action<int, T> fOnWaiting)
        {
            bool bRet = false;

            int iTries = 1; //1-based iteration loop...
            while (bRet == false && iTries <= iRepeats)
            {
                //execute the function and hope for the best....
                bRet = await fFunction(iTries, oStateObject);

                //if the function didn't execute successfully, wait a bit and try again...
                if (bRet == false)
                {
                    //call the error handler for each failure
                    fOnFailure?.Invoke(iTries, oStateObject);

                    //wait a bit to try again... 
                    iTries++;
                    // iTries is raised before fOnWaiting runs, so the waiting callback receives
                    // the number of the next attempt.
                    fOnWaiting?.Invoke(iTries, oStateObject);
                    await Task.Delay(iWaitTime);
                }
                else
                    bRet = true;
            }

            return bRet;
        }

        public static async Task<bool> TryWaitRepeat<T>(int iRepeats, T oStateObject, Func<int, T, Task<bool>> fFunction, Action<int, T> fOnFailure, Action<int, T> fOnWaiting)
        {
            // Same retry loop as the overload above, with a fixed pause of 1000 milliseconds
            // between attempts.
            return await TryWaitRepeat<T>(iRepeats, 1000, oStateObject, fFunction, fOnFailure, fOnWaiting);
        }
    }
}
