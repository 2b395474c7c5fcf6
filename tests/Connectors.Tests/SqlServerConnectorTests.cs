/*
 * With no database server available, these tests check how the SQL Server connector is offered,
 * configured and rebuilt, and what connection and command it would open, without opening them. The
 * picker must list it, and its settings panel must write the connection string and the custom SQL
 * into the connector. A copy rebuilt from the stored type and properties must then produce the
 * expected SqlCommand text. The other test shows that a refused connection makes AddSource return
 * false and leaves an empty table.
 */
using System.Data.Common;
using System.Data.SqlClient;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.Database;
using SOLVEREX.Libraries.GenXConnectors.UI;
using Xunit;
using SqlServer = global::SQLServerConnector.SQLServerConnector;

namespace Connectors.Tests
{
    /// <summary>No SQL Server can be had here: the connector is followed through its code up to the connection.</summary>
    public class SqlServerConnectorTests : ConnectorTestBase
    {
        /// <summary>
        /// Calls the non-public GetConnection and GetCommand of BaseDatabaseConnector by
        /// reflection. Renaming either one, or changing its parameters, breaks this helper at run
        /// time rather than at compile time.
        /// </summary>
        private static DbCommand Command(BaseDatabaseConnector c, int? rowLimit)
        {
            const BindingFlags flags = BindingFlags.Instance | BindingFlags.NonPublic;
            var cn = (DbConnection)typeof(BaseDatabaseConnector).GetMethod("GetConnection", flags).Invoke(c, null);
            return (DbCommand)typeof(BaseDatabaseConnector).GetMethod("GetCommand", flags).Invoke(c, new object[] { cn, rowLimit });
        }

        [Fact]
        public async Task OfferedItsPanelBuildsTheConnectionStringAndTheSql()
        {
            // The picker is built from GetConnectorTypes, and the connector must show there under
            // its display name.
            using (var picker = new frmCreateConnector(BaseConnector.GetConnectorTypes(), false))
                Assert.Contains("Microsoft SQL Server", Find<ListView>(picker).Items.Cast<ListViewItem>().Select(i => i.Text));

            const string cs = "Data Source=127.0.0.1,1433;Initial Catalog=Plant;User ID=genx;Password=pw";
            var connector = Offered<SqlServer>();
            var ui = await connector.GetPropertiesControlAsync();
            ui.SetConnector(connector);
            Find<TextBox>(ui, "txtConString").Text = cs;
            Find<RadioButton>(ui, "optSQL").Checked = true;
            Find<TextBox>(ui, "txtSQL").Text = "SELECT name FROM dbo.wells";
            ui.GetConnector();

            // Stored with a data source and rebuilt from the stored type and properties, as a refresh does.
            var dm = NewSet();
            string errs = "";
            Assert.True(dm.CreateDataTable("Wells", ref errs), errs);
            dm.ConnectDataSource("Wells", connector);
            var restored = (SqlServer)BaseConnector.CreateConnector(dm.DataSourceConnectorType("Wells"), dm.DataSourceConnectorProperties("Wells"));

            Assert.Equal(cs, restored.ConnectionString);
            var cm = Assert.IsType<SqlCommand>(Command(restored, 10));
            Assert.Equal(cs, cm.Connection.ConnectionString);
            // A row limit of 10 wraps the custom SQL as a subquery named CustomQuery under SELECT
            // TOP (10).
            Assert.Equal("SELECT TOP (10) * FROM (SELECT name FROM dbo.wells) AS CustomQuery", cm.CommandText);

            restored.ImportType = BaseDatabaseConnector.ImportTypeEnum.TablesOrViews;
            restored.SelectedObjectName = "Well]s";
            // The object name goes in brackets with its ] doubled. With no row limit the TOP part
            // is left out, which leaves two spaces after SELECT.
            Assert.Equal("SELECT  * FROM [Well]]s]", Command(restored, null).CommandText);
        }

        [Fact]
        public async Task FailedConnectionEndsInTheRefreshErrorPath()
        {
            var dm = NewSet();
            var connector = Offered<SqlServer>();
            // Nothing listens on a fresh free port, and Connect Timeout=3 limits the wait for the
            // connection to three seconds.
            connector.ConnectionString = "Data Source=127.0.0.1," + FreePort() + ";Initial Catalog=Plant;Integrated Security=false;User ID=genx;Password=pw;Connect Timeout=3";
            connector.ImportType = BaseDatabaseConnector.ImportTypeEnum.TablesOrViews;
            connector.SelectedObjectName = "wells";
            Assert.False(await AddSource(dm, "Wells", connector));
            Assert.Equal(0, (await dm.GetDataTableAsync("Wells", null)).Rows.Count);
        }
    }
}
