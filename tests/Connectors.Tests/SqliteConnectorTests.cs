/*
 * Imports from a local SQLite file made by MakeSqliteFile in two ways: a view picked in the
 * connector's settings panel, and a custom SQL query set on the connector directly. Each connector
 * is added with AddSource, and the resulting table is read back and checked.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.Database;
using SQLServerConnector;
using Xunit;

namespace Connectors.Tests
{
    public class SqliteConnectorTests : ConnectorTestBase
    {
        [Fact]
        public async Task ViewChosenInTheSettingsPanelIsImported()
        {
            var dm = NewSet();
            var connector = Offered<SQLiteConnector>();
            connector.FileOrURL = new FileSource { Path = MakeSqliteFile() };

            // The panel opens the file and lists its tables and views; the user picks one.
            var ui = await connector.GetPropertiesControlAsync();
            ui.SetConnector(connector);
            var objects = Find<ComboBox>(ui, "cboTablesView");
            // The panel lists the file's objects in this order: wells, then deep.
            Assert.Equal(new object[] { "wells", "deep" }, objects.Items.Cast<object>());
            objects.SelectedItem = "deep";
            Assert.True(await ui.ConfigurationSuccessAsync());
            // GetConnector hands back the same instance, so the AddSource below uses the choice
            // made in the panel.
            Assert.Same(connector, ui.GetConnector());

            Assert.True(await AddSource(dm, "Deep", connector));
            var dt = await dm.GetDataTableAsync("Deep", null);
            Assert.Equal(2, dt.Rows.Count);
            Assert.Equal("C-3", dt.Rows[1]["name"]);
            Assert.Equal(2210.25, Convert.ToDouble(dt.Rows[1]["depth"]));
        }

        [Fact]
        public async Task CustomSqlResultIsImported()
        {
            var dm = NewSet();
            var connector = Offered<SQLiteConnector>();
            connector.FileOrURL = new FileSource { Path = MakeSqliteFile() };
            connector.ImportType = BaseDatabaseConnector.ImportTypeEnum.SQL;
            connector.CustomSQL = "SELECT name, depth * 2 AS twice FROM wells ORDER BY depth";

            Assert.True(await AddSource(dm, "Twice", connector));
            var dt = await dm.GetDataTableAsync("Twice", null);
            Assert.Equal(3, dt.Rows.Count);
            Assert.Equal("B-2", dt.Rows[0]["name"]);
            // ORDER BY depth puts B-2 first, and its depth doubled is 1960.
            Assert.Equal(1960.0, Convert.ToDouble(dt.Rows[0]["twice"]));
        }
    }
}
