/*
 * Drives the main form's data-source commands: adding by source type, the unlicensed limit of four
 * sources, selection and its persistence in the file, properties with renaming and auto reload,
 * reloading one or all sources, cloning and deleting. Rows reads a table's row count
 * synchronously, and Feed swaps in a new connector text so that a reload has fresh data to fetch.
 * Dialogs are answered by handlers registered with Ui.When, Ui.Message or Ui.Name before the
 * button press, and the returned actions are called afterwards.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.PlotAnythingCommon.UI;
using Xunit;

namespace GenXPlotUI.Tests
{
    public class DataSourceTests : MainFormTestBase
    {
        /// <summary>
        /// Waits on the async table read so the count can be asserted directly.
        /// </summary>
        private int Rows(string source) => Ui.Wait(Data.GetDataTableAsync(source, "")).Rows.Count;

        /// <summary>Points the source's connector at new text, as if its origin had changed.</summary>
        private void Feed(string source, string text) =>
            Data.DataSourceConnectorProperties(source, new cTextClipBoardConnector { OriginalData = text }.Properties.GetSerializedString());

        [Fact]
        public void AddingBySourceTypeTakesThePickedConnectorItsSettingsAndACheckedName()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit));
            string[] offered = null;
            string refusal = null;
            // The name Fruit is already taken and is refused with a message; the source is then
            // added as Sales.
            AddClipboardSource(Sales, o => offered = o, r => refusal = r, "Fruit", "Sales");
            Assert.DoesNotContain("LAS 2.0 File", offered);
            Assert.Contains("already exists", refusal);
            Assert.Equal("Sales", Main.kkcboTables.SelectedItem);
            Assert.Equal(2, Rows("Sales"));
        }

        [Fact]
        public void WithoutALicenceAFifthSourceIsRefused()
        {
            // Four sources reach the limit without a licence, so the add button only shows a
            // message.
            Start(MakeSet("four.xdb", "A", Sales, "B", Sales, "C", Sales, "D", Sales));
            string text = null;
            var message = Ui.Message("OK", t => text = t);
            Main.bbiNewDatasource.PerformClick();
            message();
            Assert.Contains("limited to 4 Data Sources", text);
            Assert.Equal(4, Sources.Count);
        }

        [Fact]
        public void SelectingASourceListsItsAttributesAndIsRememberedInTheFile()
        {
            string file = MakeSet("fruit.xdb", "Fruit", Fruit, "Sales", Sales);
            Start(file);
            Main.kkcboTables.SelectedItem = "Sales";
            var names = Main.tlvAttributes.Nodes.Select(n => n.GetValue(Main.tlcName)).ToList();
            // The tree lists the selected source's attributes, here the two columns of Sales.
            Assert.Equal(new object[] { "Region", "Sales" }, names);
            Assert.StartsWith("Last Updated", Main.ttDataSourceInfo.GetToolTip(Main.picDataSOurceInfo));
            // Reopening the file restores the source that was selected last.
            Main.Dispose();
            Start(file);
            Assert.Equal("Sales", Main.kkcboTables.SelectedItem);
        }

        [Fact]
        public void PropertiesRenameTheSourceAndSetItsReloadInterval()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit));
            var props = Ui.When<frmDataSourceProperties>(f =>
            {
                // Renaming and enabling a five-minute reload both go through the one dialog.
                Ui.Field<Control>(f, "txtDataSourceName").Text = "Fruits";
                Ui.Field<DevExpress.XtraEditors.CheckEdit>(f, "chkAutoReloadEnabled").Checked = true;
                Ui.Field<NumericUpDown>(f, "nudMinutes").Value = 5;
                Assert.True(Ui.Click(f, "OK"));
            });
            Main.bbiDSProps.PerformClick();
            props();
            Assert.Equal(new[] { "Fruits" }, Sources);
            Assert.Equal("Fruits", Main.kkcboTables.SelectedItem);
            Assert.True(Data.AutoReload("Fruits"));
            Assert.Equal(TimeSpan.FromMinutes(5), Data.AutoReloadInterval("Fruits"));
            Assert.True(Main.bbiAutoReload.Checked);
        }

        [Fact]
        public void ReloadTakesTheSourcesDataAgain()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit, "Sales", Sales));
            // Each source gets one extra row, so the counts show which sources were reloaded.
            Feed("Fruit", Fruit + "cherry\t3\t2024-03-04\n");
            Feed("Sales", Sales + "East\t5\n");
            Main.bbiReloadFromDB.PerformClick();
            // The reload runs in the background; the pump runs until the form's busy flag clears.
            Ui.Pump(() => !Field<bool>("_iAmBusy"));
            Assert.Equal(4, Rows("Fruit"));
            // Reload affects only the selected source, Fruit, so Sales still has its original 2
            // rows until the reload of all sources.
            Assert.Equal(2, Rows("Sales"));
            Main.bbiReloadAllFromDB.PerformClick();
            Ui.Pump(() => !Field<bool>("_iAmBusy"));
            Assert.Equal(3, Rows("Sales"));
        }

        [Fact]
        public void AutoReloadReloadsTheSourceOnItsTimer()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit));
            // A one-second interval lets the timer fire within the test.
            Data.AutoReloadInterval("Fruit", TimeSpan.FromSeconds(1));
            Feed("Fruit", Fruit + "cherry\t3\t2024-03-04\n");
            bool reloaded = false;
            Data.ConnectorRefreshComplete += (s, e) => reloaded = true;
            Main.bbiAutoReload.PerformClick();
            Assert.True(Data.AutoReload("Fruit"));
            // Waits for the connector to report a finished refresh and for the form to stop being
            // busy before counting rows.
            Ui.Pump(() => reloaded && !Field<bool>("_iAmBusy"));
            Assert.Equal(4, Rows("Fruit"));
            Assert.True(Data.AutoReload("Fruit"));
            // The same button turns auto reload off again.
            Main.bbiAutoReload.PerformClick();
            Assert.False(Data.AutoReload("Fruit"));
        }

        [Fact]
        public void CloneCopiesTheSourceUnderACheckedName()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit));
            string refusal = null;
            // The name Fruit is refused as already in use; Fruit copy is then accepted.
            var name = Ui.Name("Data Source Name", r => refusal = r, "Fruit", "Fruit copy");
            Main.bbiClone.PerformClick();
            // The clone finishes asynchronously, so the pump waits until the new source is listed.
            Ui.Pump(() => Sources.Contains("Fruit copy"));
            name();
            Assert.Contains("already exists", refusal);
            Assert.Equal("Fruit copy", Main.kkcboTables.SelectedItem);
            Assert.Equal(3, Rows("Fruit copy"));
        }

        [Fact]
        public void DeleteRemovesTheSourceAfterAsking()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit, "Sales", Sales));
            // The confirmation text must name the source being deleted.
            var yes = Ui.Message("Yes", t => Assert.Contains("Fruit", t));
            Main.bbiDSDelete.PerformClick();
            yes();
            Assert.Equal(new[] { "Sales" }, Sources);
            Assert.DoesNotContain("Fruit", Data.DataSources());
        }
    }
}
