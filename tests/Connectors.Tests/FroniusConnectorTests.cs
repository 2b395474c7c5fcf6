/*
 * Runs the connector's three import types against an InverterServer on a free loopback port, and
 * also the failure path when nothing answers. xUnit makes a new instance for each test, so each
 * test gets its own port and server. The constructor starts that server before any test body runs,
 * and Dispose stops it before the base cleanup. Connector returns a connector already pointed at
 * the server with a chosen import type. The archive test fills the settings panel instead, so the
 * path from panel to connector is covered too. In these tests, import type 0 is the archive, 1 the
 * power flow and 2 the realtime readings.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using FronuisAPI;
using FroniusInverter;
using Xunit;

namespace Connectors.Tests
{
    /// <summary>The three imports of the Fronius connector against the inverter stand-in on a free loopback port.</summary>
    public class FroniusConnectorTests : ConnectorTestBase
    {
        /// <summary>
        /// The port is picked when the instance is created, before the constructor body starts the
        /// server on it.
        /// </summary>
        private readonly int _port = FreePort();
        private readonly InverterServer _inverter;

        public FroniusConnectorTests()
        {
            _inverter = new InverterServer(_port);
            _inverter.Start();
        }

        public override void Dispose()
        {
            _inverter.Dispose();
            base.Dispose();
        }

        private FroniusConnector Connector(int importType)
        {
            var c = Offered<FroniusConnector>();
            c.InverterAddress = "127.0.0.1:" + _port;
            c.ImportType = importType;
            return c;
        }

        [Fact]
        public async Task ArchiveChannelsOverTheDaysSetInThePanelAreImported()
        {
            var dm = NewSet();
            var connector = Offered<FroniusConnector>();
            var ui = await connector.GetPropertiesControlAsync();
            ui.SetConnector(connector);
            Find<TextBox>(ui, "txtAddress").Text = "127.0.0.1:" + _port;
            Find<ComboBox>(ui, "cboImportType").SelectedIndex = 0;
            Find<DateTimePicker>(ui, "dtpEndDate").Value = new DateTime(2024, 6, 2, 15, 0, 0);
            Find<NumericUpDown>(ui, "nudDays").Value = 1;
            Assert.True(await ui.ConfigurationSuccessAsync());
            // The address, end date and day count reach this connector only through the panel.
            // GetConnector has to run before AddSource, or the import would not reach the server.
            ui.GetConnector();

            Assert.True(await AddSource(dm, "Archive", connector));
            var dt = await dm.GetDataTableAsync("Archive", null);
            // 1.6.2024 to 2.6.2024 in 5 minute steps: two days of 288 rows.
            Assert.Equal(576, dt.Rows.Count);
            // Row 144 is 144 × 5 = 720 minutes after midnight on the first day, which is 12:00 on
            // 1 June.
            var noon = dt.Rows[144];
            Assert.Equal(new DateTime(2024, 6, 1, 12, 0, 0), Convert.ToDateTime(noon["Timestamp"]));
            Assert.Equal("inverter/1", noon["InverterId"]);
            // The power is compared with the same function the server uses, so the connector must
            // pass the value through unchanged.
            Assert.Equal(InverterServer.Power(new DateTime(2024, 6, 1, 12, 0, 0)), Convert.ToDouble(noon["PowerReal_PAC_Sum"]));
            // A channel the server gives no value for still gets a column, filled with DBNull.
            Assert.Equal(DBNull.Value, noon["Radiation"]);
        }

        [Fact]
        public async Task PowerFlowIsImportedAsInverterRowsAndASiteRow()
        {
            var dm = NewSet();
            Assert.True(await AddSource(dm, "Flow", Connector(1)));
            var dt = await dm.GetDataTableAsync("Flow", null);
            // The inverter row comes first and the site row second. The site row has an empty DT,
            // and its PowerBalance equals P_Load + P_PV to six decimal places.
            Assert.Equal(2, dt.Rows.Count);
            Assert.Equal("Inverter/1", dt.Rows[0]["Scope"]);
            var site = dt.Rows[1];
            Assert.Equal("Site", site["Scope"]);
            Assert.Equal(DBNull.Value, site["DT"]);
            Assert.Equal(Convert.ToDouble(site["P_Load"]) + Convert.ToDouble(site["P_PV"]), Convert.ToDouble(site["PowerBalance"]), 6);
        }

        [Fact]
        public async Task InverterRealtimeReadingsAreImportedAsOneRow()
        {
            var dm = NewSet();
            Assert.True(await AddSource(dm, "Now", Connector(2)));
            var dt = await dm.GetDataTableAsync("Now", null);
            var row = Assert.Single(dt.Rows.Cast<System.Data.DataRow>());
            // The realtime row is stamped with the time of the import, so one minute either side
            // is allowed.
            Assert.InRange(Convert.ToDateTime(row["Timestamp"]), DateTime.Now.AddMinutes(-1), DateTime.Now.AddMinutes(1));
            Assert.True(Convert.ToDouble(row["TOTAL_ENERGY"]) >= Convert.ToDouble(row["YEAR_ENERGY"]));
            Assert.True(Convert.ToDouble(row["YEAR_ENERGY"]) >= Convert.ToDouble(row["DAY_ENERGY"]));
        }

        [Fact]
        public async Task UnreachableInverterEndsInTheRefreshErrorPath()
        {
            var dm = NewSet();
            var connector = Connector(2);
            // A second free port has nothing listening on it. AddSource reports false, but the
            // table still exists with no rows.
            connector.InverterAddress = "127.0.0.1:" + FreePort();
            Assert.False(await AddSource(dm, "Nothing", connector));
            Assert.Equal(0, (await dm.GetDataTableAsync("Nothing", null)).Rows.Count);
        }
    }
}
