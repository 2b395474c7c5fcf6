/*
 * Describes a data-source location plus request headers, and turns it into a readable local file.
 * The location is saved only as a relative, tokenized path and is expanded on every read, using
 * BaseConnector's path helpers and its shared ConfigurationFileLocation. GetLocalFile returns
 * local paths directly, or downloads sftp and other URIs into one reused temporary file. Dispose
 * deletes that file when the last fetch produced it.
 */
using Melvevan.Libraries.VelviTia.TypeInference;
using Newtonsoft.Json;
using Renci.SshNet;
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Net;


namespace SOLVEREX.Libraries.GenXConnectors
{
    /// <summary>
    /// A name/value pair, sent as an HTTP request header for web downloads and searched for
    /// username and password entries for SFTP.
    /// </summary>
    [Serializable]
    public class Header
    {
        public string Key { get; set; }
        public string Value { get; set; }
    }
    [Serializable]
    public class FileSource : IDisposable
    {
        private bool disposedValue = false; // To detect redundant calls

        /// <summary>
        /// Created on the first remote fetch, then overwritten by later fetches.
        /// </summary>
        string _tempFile = string.Empty;
        List<Header> _headers = new List<Header>();
        public FileSource()
        {
        }

        //used when a serialization of the object is needed
        public override string ToString()
        {
            return Path;
        }

        /// <summary>
        /// The getter expands RelativePath on every read, so the result follows the current
        /// ConfigurationFileLocation and user folders; an unset path reads as null.
        /// </summary>
        [JsonIgnore]
        public string Path
        {
            get
            {
                string sPath = RelativePath;
                if (!string.IsNullOrEmpty(sPath))
                {
                    sPath = BaseConnector.MakePathFull(sPath);
                }
                return sPath;
            }
            set
            {
                // With ConfigurationFileLocation C:\Proj, setting C:\Proj\data\a.csv stores
                // .\data\a.csv.
                RelativePath = BaseConnector.MakePathRelative(value);
            }
        }

        [JsonProperty]
        private string RelativePath { get; set; }
        public List<Header> Headers
        {
            get
            {
                return _headers;
            }
            set { _headers = value;  }
        }

        public bool IsLocalFile
        {
            get
            {
                // False for a null, empty or relative path, because none of these parse as an
                // absolute URI.
                if (System.Uri.TryCreate(Path, UriKind.Absolute, out Uri uriResult))
                {
                    return uriResult.IsFile;
                }
                else
                    return false;
            }
        }
        /// <summary>
        /// Set by GetLocalFile to tell Dispose whether the returned file is a download it may
        /// delete.
        /// </summary>
        public bool _isTempFile { get; set; } = false;



        public string GetLocalFile()
        {
            string fn = null;
            // A Path that is not an absolute URI yields null.
            if (System.Uri.TryCreate(Path, UriKind.Absolute, out Uri uriResult))
            {
                if (uriResult.IsFile)
                {
                    fn = Path;
                    _isTempFile = false;
                }
                else if(uriResult.Scheme == "sftp")
                {
                    if (string.IsNullOrEmpty(_tempFile)) _tempFile = System.IO.Path.GetTempFileName();

                    // Credentials come from the first header whose lowercased key matches; the URI
                    // host is used for the connection, and its absolute path names the remote
                    // file.
                    string username = Types.SafeCStr(Headers?.FirstOrDefault(h => h.Key.ToLower() == "username")?.Value, "", "", null, false);
                    string password = Types.SafeCStr(Headers?.FirstOrDefault(h => h.Key.ToLower() == "password")?.Value, "", "", null, false);
                    

                    try
                    {
                        using (var sftp = uriResult.Port > 0
                            ? new SftpClient(uriResult.Host, uriResult.Port, username, password)
                            : new SftpClient(uriResult.Host, username, password))
                        {
                            sftp.HostKeyReceived += (sender, e) => e.CanTrust = IsKnownHostKey(uriResult.Host, uriResult.Port, e.HostKeyName, e.HostKey);
                            sftp.Connect();
                            using (Stream fileStream = File.Create(_tempFile))
                            {
                                sftp.DownloadFile(Uri.UnescapeDataString(uriResult.AbsolutePath), fileStream);
                            }
                            sftp.Disconnect();
                        }
                    }
                    catch(Exception e)
                    {
                        File.WriteAllText(_tempFile, "");
                        throw new ConnectorException(e.Message);
                    }


                    _isTempFile = true;
                    fn = _tempFile;



                }
                else
                {//non-file.  Assume to be a web-based file download
                    // Any other scheme, such as http or https, is fetched with WebClient with
                    // every header added, and download errors propagate as WebClient throws them.
                    if (string.IsNullOrEmpty(_tempFile)) _tempFile = System.IO.Path.GetTempFileName();
                    using (WebClient webClient = new WebClient())
                    {
                        if(Headers!=null)
                        {
                            foreach (var header in Headers)
                                webClient.Headers.Add(header.Key, header.Value);
                        }
                        webClient.DownloadFile(Path, _tempFile);
                    }
                    _isTempFile = true;
                    fn = _tempFile;
                }

               
            }
            return fn;
        }

        /// <summary>
        /// Checks an sftp server's key against the user's known_hosts file as ssh does: a host
        /// listed with a key of this type must show that key, and a new host's key is added.
        /// </summary>
        private static bool IsKnownHostKey(string host, int port, string keyType, byte[] key)
        {
            string knownHosts = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".ssh", "known_hosts");
            string name = port > 0 && port != 22 ? "[" + host + "]:" + port : host;
            string keyText = Convert.ToBase64String(key);
            var entries = (File.Exists(knownHosts) ? File.ReadAllLines(knownHosts) : new string[0])
                .Select(l => l.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries))
                .Where(f => f.Length >= 3 && f[1] == keyType && f[0].Split(',').Any(h => IsHostName(h, name)))
                .ToList();
            if (entries.Count > 0)
                return entries.Any(f => f[2] == keyText);

            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(knownHosts));
            File.AppendAllText(knownHosts, name + " " + keyType + " " + keyText + "\n");
            return true;
        }

        /// <summary>
        /// A known_hosts host field is the name itself or, hashed, |1|salt|HMAC-SHA1 of the name.
        /// </summary>
        private static bool IsHostName(string field, string name)
        {
            if (!field.StartsWith("|1|"))
                return field == name;
            string[] parts = field.Split('|');
            using (var hmac = new System.Security.Cryptography.HMACSHA1(Convert.FromBase64String(parts[2])))
            {
                return Convert.ToBase64String(hmac.ComputeHash(System.Text.Encoding.ASCII.GetBytes(name))) == parts[3];
            }
        }

        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    // Only the temporary file this instance created is deleted; a local source path
                    // returned by GetLocalFile is left in place.
                    if (!string.IsNullOrEmpty(_tempFile) && File.Exists(_tempFile))
                    {
                        File.Delete(_tempFile);
                    }
                }
                disposedValue = true;
            }
        }
        public void Dispose()
        {
            // Do not change this code.  Put cleanup code in Dispose(bool disposing) above.
            Dispose(true);
        }
    }
}
