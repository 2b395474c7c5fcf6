using System;
using System.Data.SQLite;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading.Tasks;
using System.Windows.Forms;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Connectors.Tests
{
    /// <summary>A temporary folder per test, a data set in it, and sources added the way MainForm adds them.</summary>
    public abstract class ConnectorTestBase : IDisposable
    {
        protected readonly string Dir = Path.Combine(Path.GetTempPath(), "gxc" + Guid.NewGuid().ToString("N"));

        static ConnectorTestBase()
        {
            ExceptionHelper.Silent = true;
        }

        protected ConnectorTestBase()
        {
            Directory.CreateDirectory(Dir);
        }

        public virtual void Dispose()
        {
            BaseConnector.ConfigurationFileLocation = null;
            try { Directory.Delete(Dir, true); } catch (IOException) { }
        }

        protected string PathOf(string name) => Path.Combine(Dir, name);

        protected DataSourceManager NewSet()
        {
            var dm = new DataSourceManager();
            dm.CreateNewDataSet(PathOf("set.xdb"));
            return dm;
        }

        /// <summary>The connector type as the connector picker gets it: found among the DLLs beside GenXConnectors.</summary>
        protected static T Offered<T>() where T : BaseConnector
        {
            Assert.True(BaseConnector.GetConnectorTypes().TryGetValue(typeof(T).FullName, out Type t), typeof(T).FullName + " is not offered");
            return (T)Activator.CreateInstance(t);
        }

        /// <summary>CreateDataTable, ConnectDataSource and RefreshDataSourceAsync (which rebuilds the connector through
        /// BaseConnector.CreateConnector from its stored type and properties); returns whether the refresh reported success.</summary>
        protected static async Task<bool> AddSource(DataSourceManager dm, string name, BaseConnector connector)
        {
            string errs = "";
            Assert.True(dm.CreateDataTable(name, ref errs), errs);
            dm.ConnectDataSource(name, connector);
            bool? success = null;
            EventHandler<ConnectorRefreshCompleteEventArgs> done = (s, e) => success = e.Success;
            dm.ConnectorRefreshComplete += done;
            await dm.RefreshDataSourceAsync(name);
            dm.ConnectorRefreshComplete -= done;
            return success == true;
        }

        /// <summary>A SQLite file with a table and a view over it.</summary>
        protected string MakeSqliteFile()
        {
            string file = PathOf("plant.db");
            using (var cn = new SQLiteConnection("Data Source=" + file))
            {
                cn.Open();
                using (var cm = new SQLiteCommand("CREATE TABLE wells (name TEXT, depth REAL, drilled DATETIME);" +
                    "INSERT INTO wells VALUES ('A-1', 1250.5, '2024-03-01 00:00:00'), ('B-2', 980, '2024-04-15 00:00:00'), ('C-3', 2210.25, NULL);" +
                    "CREATE VIEW deep AS SELECT name, depth FROM wells WHERE depth > 1000;", cn))
                    cm.ExecuteNonQuery();
            }
            return file;
        }

        protected static int FreePort()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        /// <summary>The control of type T (with the given name, if one is given) inside root.</summary>
        protected static T Find<T>(Control root, string name = null) where T : Control
        {
            foreach (Control c in root.Controls)
            {
                if (c is T t && (name == null || c.Name == name)) return t;
                T found = Find<T>(c, name);
                if (found != null) return found;
            }
            return null;
        }
    }
}
