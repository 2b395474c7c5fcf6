/*
 * Tests the data source manager end to end. It imports clipboard text and a LAS file, saves and
 * reopens sets, and renames, clones and deletes sources. It also covers refreshing with and
 * without accumulation, password protection and tab-separated export.
 */
using System;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GenXData.Tests
{
    public class DataSetTests : DataSetTestBase
    {
        [Fact]
        public async Task ClipboardTextImportsWithInferredColumnTypes()
        {
            var dm = NewSet();
            await AddClip(dm);
            var dt = await dm.GetDataTableAsync("Fruit", null);
            // The third row has an empty weight, read back as DBNull, while Picked is parsed as a
            // date.
            Assert.Equal(3, dt.Rows.Count);
            Assert.IsType<cStringAttribute>(dm.AttributeFromColumn("Fruit", "Name"));
            Assert.IsType<cNumericAttribute>(dm.AttributeFromColumn("Fruit", "Weight"));
            Assert.IsType<cDateAttribute>(dm.AttributeFromColumn("Fruit", "Picked"));
            Assert.Equal("apple", dt.Rows[0]["Name"]);
            Assert.Equal(2.0, Convert.ToDouble(dt.Rows[1]["Weight"]));
            Assert.Equal(DBNull.Value, dt.Rows[2]["Weight"]);
            Assert.Equal(new DateTime(2024, 3, 3), Convert.ToDateTime(dt.Rows[2]["Picked"]));
        }

        [Fact]
        public async Task SaveAsWithoutDataThenReopenReimportsOnDemand()
        {
            var dm = NewSet();
            await AddLas(dm);
            // The copy is saved without its rows. Reopening it lists the source and re-imports the
            // three rows when the table is first asked for.
            Assert.True(dm.FinalizeDataSources(PathOf("copy.xdb"), true, true), LastError);

            var reopened = new DataSourceManager();
            Assert.True(reopened.LoadDataSet(PathOf("copy.xdb")), LastError);
            Assert.Equal(new[] { "Well" }, reopened.DataSources());
            Assert.Equal(3, (await reopened.GetDataTableAsync("Well", null)).Rows.Count);
        }

        [Fact]
        public async Task SourcesAreRenamedClonedAndDeleted()
        {
            var dm = NewSet();
            await AddLas(dm);
            string errs = "";
            // errs is passed by reference and collects the reason, so renaming onto an existing
            // name fails with "already exists".
            Assert.True(dm.RenameDataSource("Well", "Log", ref errs), errs);
            Assert.True((await dm.CloneDataAsync("Log", "Copy")).Success);
            Assert.False(dm.RenameDataSource("Copy", "Log", ref errs));
            Assert.Contains("already exists", errs);
            dm.DeleteDataTable("Log", false);
            Assert.Equal(new[] { "Copy" }, dm.DataSources());
            // The clone keeps its own three rows after the source it came from is deleted.
            Assert.Equal(3, (await dm.GetDataTableAsync("Copy", null)).Rows.Count);
        }

        [Fact]
        public async Task ReloadReplacesRowsUnlessTheConnectorAccumulates()
        {
            var dm = NewSet();
            await AddLas(dm);
            // A plain refresh replaces the rows and stays at 3. Once the connector accumulates, a
            // refresh appends, giving 3 + 3 = 6.
            await dm.RefreshDataSourceAsync("Well");
            Assert.Equal(3, (await dm.GetDataTableAsync("Well", null)).Rows.Count);

            var con = BaseConnector.CreateConnector(dm.DataSourceConnectorType("Well"), dm.DataSourceConnectorProperties("Well"));
            con.AccumulateData = true;
            dm.ConnectDataSource("Well", con);
            await dm.RefreshDataSourceAsync("Well");
            Assert.Equal(6, (await dm.GetDataTableAsync("Well", null)).Rows.Count);

            // With DT, not the first column, as the identity only the row without a DT comes again.
            dm.DisplayAttributeFromColumn("Well", "DT").Identity = true;
            await dm.RefreshDataSourceAsync("Well");
            // With DT as identity, only the row lacking a DT is added again, so 6 + 1 = 7.
            Assert.Equal(7, (await dm.GetDataTableAsync("Well", null)).Rows.Count);
        }

        [Fact]
        public async Task PasswordMakesTheSetReadOnlyUntilEntered()
        {
            var dm = NewSet();
            await AddLas(dm);
            dm.GlobalProperties.Password = "secret";
            Assert.True(dm.FinalizeDataSources(true, false), LastError);

            var reopened = new DataSourceManager();
            string asked = null;
            reopened.RequestPassword += (s, e) => asked = e.FilePassword;
            // Loading raises RequestPassword with the stored password, and the set stays
            // read-only, refusing a delete, until EnteredPassword matches it.
            Assert.True(reopened.LoadDataSet(PathOf("set.xdb")), LastError);
            Assert.Equal("secret", asked);
            Assert.True(reopened.IsReadOnly);
            Assert.ThrowsAny<ApplicationException>(() => reopened.DeleteDataTable("Well", false));
            reopened.EnteredPassword = "secret";
            Assert.False(reopened.IsReadOnly);
            reopened.DeleteDataTable("Well", false);
            Assert.Empty(reopened.DataSources());
        }

        [Fact]
        public async Task ExportWritesTabSeparatedTextWithQuotedStrings()
        {
            var dm = NewSet();
            await AddClip(dm);
            await dm.ExportDataAsync(PathOf("out.txt"), "Fruit", null);
            string[] lines = File.ReadAllLines(PathOf("out.txt"));
            // The header ends with a tab. The three data rows plus the header make four lines,
            // with strings quoted and numbers not.
            Assert.Equal("Name\tWeight\tPicked\t", lines[0]);
            Assert.Equal(4, lines.Length);
            Assert.StartsWith("\"apricot\"\t2\t", lines[2]);
        }
    }
}
