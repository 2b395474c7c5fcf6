/*
 * Checks that the SQLite connector can import a file named by a FileSource path over http and over
 * sftp. Over http the entries in FileSource.Headers go out as an HTTP header; over sftp they serve
 * as the login. ImportWellsFrom holds the shared import and its checks. The http test serves the
 * file from an HttpListener on a background thread. The sftp tests need an SSH server on loopback
 * port 22 with the SftpUser account. The sftp import records the server's key in the user's
 * known_hosts file, so the test saves and restores that file around its own edits.
 */
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Threading.Tasks;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.Database;
using SQLServerConnector;
using Xunit;

namespace Connectors.Tests
{
    /// <summary>A SQLite file fetched by FileSource over http (a listener in the test) and over sftp (OpenSSH on 127.0.0.1:22).</summary>
    public class RemoteFileSourceTests : ConnectorTestBase
    {
        // The account .ci/run creates for the loopback OpenSSH server (see README).
        private const string SftpUser = "genxsftp", SftpPassword = "genxsftp-test";

        /// <summary>
        /// Both transports serve a file made by MakeSqliteFile, so three rows with "A-1" first are
        /// expected either way.
        /// </summary>
        private async Task ImportWellsFrom(FileSource source)
        {
            var dm = NewSet();
            var connector = Offered<SQLiteConnector>();
            connector.FileOrURL = source;
            connector.ImportType = BaseDatabaseConnector.ImportTypeEnum.TablesOrViews;
            connector.SelectedObjectName = "wells";
            Assert.True(await AddSource(dm, "Wells", connector));
            var dt = await dm.GetDataTableAsync("Wells", null);
            Assert.Equal(3, dt.Rows.Count);
            Assert.Equal("A-1", dt.Rows[0]["name"]);
        }

        [Fact]
        public async Task SqliteFileIsReadFromHttp()
        {
            byte[] db = File.ReadAllBytes(MakeSqliteFile());
            int port = FreePort();
            // The listener thread writes this value, and the test reads it only after the import
            // has finished.
            string auth = null;
            var listener = new HttpListener();
            listener.Prefixes.Add($"http://127.0.0.1:{port}/");
            listener.Start();
            // A background thread does not keep the test process alive. listener.Close in the
            // finally makes GetContext throw, and that ends the loop.
            new Thread(() =>
            {
                while (listener.IsListening)
                {
                    HttpListenerContext ctx;
                    try { ctx = listener.GetContext(); } catch (Exception) { return; }
                    auth = ctx.Request.Headers["X-Api-Key"];
                    // Only /data/plant.db is answered with the file; any other path gets 404, so a
                    // wrong URL in the FileSource makes the import fail.
                    ctx.Response.StatusCode = ctx.Request.Url.AbsolutePath == "/data/plant.db" ? 200 : 404;
                    if (ctx.Response.StatusCode == 200) ctx.Response.OutputStream.Write(db, 0, db.Length);
                    ctx.Response.Close();
                }
            }) { IsBackground = true }.Start();
            try
            {
                var source = new FileSource { Path = $"http://127.0.0.1:{port}/data/plant.db" };
                source.Headers.Add(new Header { Key = "X-Api-Key", Value = "k1" });
                await ImportWellsFrom(source);
                Assert.Equal("k1", auth);
            }
            finally
            {
                listener.Close();
            }
        }

        private FileSource SftpSource(string password)
        {
            using (var probe = new TcpClient())
            {
                // Probing the port first turns a missing server into a plain failure message
                // rather than a connector error.
                try { probe.Connect(IPAddress.Loopback, 22); }
                catch (SocketException) { Assert.Fail("No SSH server on 127.0.0.1:22: .ci/run installs and starts OpenSSH there with the account " + SftpUser + " (see README)."); }
            }
            // The local path of the new file is appended straight after the host, so the loopback
            // server reads the same file the test just made.
            var source = new FileSource { Path = "sftp://127.0.0.1" + MakeSqliteFile() };
            source.Headers.Add(new Header { Key = "Username", Value = SftpUser });
            source.Headers.Add(new Header { Key = "Password", Value = password });
            return source;
        }

        [Fact]
        public async Task SqliteFileIsReadFromSftp()
        {
            string knownHosts = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".ssh", "known_hosts");
            string saved = File.Exists(knownHosts) ? File.ReadAllText(knownHosts) : null;
            try
            {
                var source = SftpSource(SftpPassword);
                await ImportWellsFrom(source);

                // The server's key is now known; a server on that address with another key is refused.
                string[] entry = File.ReadLines(knownHosts).Last(l => l.StartsWith("127.0.0.1 ")).Split(' ');
                File.WriteAllText(knownHosts, "127.0.0.1 " + entry[1] + " " + Convert.ToBase64String(new byte[51]) + "\n");
                Assert.Throws<ConnectorException>(() => source.GetLocalFile());
            }
            finally
            {
                // Puts the file back as it was, or removes it if there was none before.
                if (saved == null) File.Delete(knownHosts); else File.WriteAllText(knownHosts, saved);
            }
        }

        [Fact]
        public void RefusedSftpLoginIsAConnectorError()
        {
            var source = SftpSource("wrong");
            var e = Assert.Throws<ConnectorException>(() => source.GetLocalFile());
            // A wrong password surfaces as a ConnectorException whose message contains "denied".
            Assert.Contains("denied", e.Message);
        }
    }
}
