/*
 * Tests connector discovery, the connector picker and the properties dialogs, and imports through
 * connectors built in those dialogs. Each dialog test queues its Ui.WhenShown steps before calling
 * ShowDialog, because ShowDialog blocks until a queued step closes the form. The last tests check
 * type inference in a preview and how file paths are serialized once a set is loaded.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using Newtonsoft.Json;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.UI;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using Xunit;

namespace GenXData.Tests
{
    public class ConnectorTests : DataSetTestBase
    {
        [Fact]
        public void DiscoveryFindsTheLasAndClipboardConnectors()
        {
            // The map is keyed by full type name. CreateConnector also accepts a name under the
            // GenXToolsCommon namespace for the LAS connector, and gives null when the property
            // string cannot be read.
            var types = BaseConnector.GetConnectorTypes();
            Assert.Equal(typeof(cLASConnector), types["SOLVEREX.Libraries.GenXConnectors.cLASConnector"]);
            Assert.Equal(typeof(cTextClipBoardConnector), types["SOLVEREX.Libraries.GenXConnectors.cTextClipBoardConnector"]);
            Assert.IsType<cLASConnector>(BaseConnector.CreateConnector("SOLVEREX.Libraries.GenXToolsCommon.XToolsConnector.cLASConnector", ""));
            Assert.Null(BaseConnector.CreateConnector(typeof(cLASConnector).FullName, "not a property bag"));
        }

        [Fact]
        public void PickerOffersProfessionalConnectorsOnlyWhenAllowedAndRestoresTheCurrentOne()
        {
            var types = BaseConnector.GetConnectorTypes();
            // Without the second flag the LAS connector is held back; with it, the LAS connector
            // is offered.
            using (var basic = new frmCreateConnector(types, false))
            {
                var offered = Ui.Field<ListView>(basic, "lvConnectors").Items.Cast<ListViewItem>().Select(i => i.Text).ToList();
                Assert.Contains("Clipboard", offered);
                Assert.DoesNotContain("LAS 2.0 File", offered);
            }
            var current = new cTextClipBoardConnector { OriginalData = "a\n1" };
            using (var pro = new frmCreateConnector(types, true))
            {
                Assert.Contains("LAS 2.0 File", Ui.Field<ListView>(pro, "lvConnectors").Items.Cast<ListViewItem>().Select(i => i.Text));
                // Pressing OK straight away must return a clipboard connector with the same
                // original data, which shows the current connector was restored.
                pro.SetCurrentConnector(current.TypeName, current.Properties.GetSerializedString());
                Ui.WhenShown(f => f == pro, f => Ui.Click(f, "OK"));
                Assert.Equal(DialogResult.OK, pro.ShowDialog());
                Assert.Equal("a\n1", Assert.IsType<cTextClipBoardConnector>(pro.Connector).OriginalData);
            }
        }

        [Fact]
        public async Task LasFileIsPickedThroughThePropertiesDialogAndImportedWithNullsKept()
        {
            // The LAS text is written to disk so the browse step in the dialog can pick it.
            File.WriteAllText(PathOf("well.las"), Las);
            var connector = new cLASConnector();
            Ui.OnOwnThread(() =>
            {
                using (var frm = frmConnectorProperties.CreatePropertiesFormAsync(connector, "Well").Result)
                {
                    Ui.WhenShown(f => f == frm, f => Ui.Click(f, "Browse..."));
                    Ui.FileDialog(PathOf("well.las"), "Open");
                    Ui.WhenShown(f => f is FileSourceEditor, f => Ui.Click(f, "OK"));
                    // Finish is pressed only once the path box shows the chosen file, so the
                    // connector is built with its path set.
                    Ui.WhenShown(f => f == frm && Ui.Find<TextBox>(f, t => t.Text == PathOf("well.las")) != null, f => Ui.Click(f, "Finish"));
                    Assert.Equal(DialogResult.OK, frm.ShowDialog());
                    connector = (cLASConnector)frm.Connector;
                }
            });
            var dm = NewSet();
            await AddSource(dm, "Well", connector);
            var dt = await dm.GetDataTableAsync("Well", null);
            Assert.Equal(3, dt.Rows.Count);
            Assert.Single(connector.GetData(1));                    // a preview keeps to its row limit
            // DT is read as a number, and the null value in the file's second row comes through as
            // DBNull.
            Assert.Equal(123.45, (double)dt.Rows[0]["DT"], 6);
            Assert.Equal(DBNull.Value, dt.Rows[1]["RHOB"]);
        }

        [Fact]
        public async Task ClipboardTextIsTakenThroughThePropertiesDialogAndImported()
        {
            var connector = new cTextClipBoardConnector();
            Ui.OnOwnThread(() =>
            {
                using (var frm = frmConnectorProperties.CreatePropertiesFormAsync(connector, "Fruit").Result)
                {
                    Ui.WhenShown(f => f == frm, f => Ui.Click(f, "Finish"));
                    // The clipboard is filled after Finish is queued but before the dialog is
                    // shown.
                    Clipboard.SetText(Clip);
                    Assert.Equal(DialogResult.OK, frm.ShowDialog());
                    connector = (cTextClipBoardConnector)frm.Connector;
                }
            });
            // The clipboard text may come back with CRLF line ends, so these are folded to LF
            // before comparing.
            Assert.Equal(Clip, connector.OriginalData.Replace("\r\n", "\n"));
            var dm = NewSet();
            await AddSource(dm, "Fruit", connector);
            Assert.IsType<cDateAttribute>(dm.AttributeFromColumn("Fruit", "Picked"));
            // The filter keeps apple and apricot by name and the third row by its empty weight,
            // all three rows.
            Assert.Equal(3, (await dm.GetDataTableAsync("Fruit", "Name LIKE 'ap%' OR Weight IS NULL")).Rows.Count);
        }

        [Fact]
        public async Task PreviewStopsAtTheRowLimitAndTextThatFitsNoOtherTypeStaysText()
        {
            // "007" would lose its leading zero and "A1" is no number, so Code stays text; Amount
            // holds only integers and becomes long. The preview is asked for two of the three
            // rows.
            var connector = new cTextClipBoardConnector { OriginalData = "Code,Amount\n007,1\nA1,2\n,3\n" };
            var ui = await connector.GetPropertiesControlAsync();
            ui.SetConnector(connector);
            var dt = await ui.GeneratePreviewAsync(2);
            Assert.Equal(2, dt.Rows.Count);
            Assert.Equal(typeof(string), dt.Columns["Code"].DataType);
            Assert.Equal(typeof(long), dt.Columns["Amount"].DataType);
            Assert.Equal("007", dt.Rows[0]["Code"]);
        }

        [Fact]
        public void FilePathsSetAfterLoadingAreStoredRelativeToTheDataSet()
        {
            NewSet();
            Assert.True(new DataSourceManager().LoadDataSet(PathOf("set.xdb")), LastError);
            var fs = new FileSource { Path = PathOf(Path.Combine("logs", "well.las")) };
            // JSON doubles each backslash, so pairs are collapsed before looking for the relative
            // path under the set's folder.
            Assert.Contains("\"RelativePath\":\"." + Path.DirectorySeparatorChar + "logs" + Path.DirectorySeparatorChar + "well.las\"", JsonConvert.SerializeObject(fs).Replace("\\\\", "\\"));
            Assert.Equal(PathOf(Path.Combine("logs", "well.las")), fs.Path);
            Assert.True(fs.IsLocalFile);
        }
    }
}
