/*
 * Gives each test class instance its own temporary folder and a DataSourceManager whose table
 * Wells is imported from delimited text through a clipboard-text connector. The folder is deleted
 * on Dispose. Parallel test runs are switched off for the whole assembly.
 */
using System;
using System.IO;
using System.Threading.Tasks;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace PlotCommon.Tests
{
    /// <summary>A data set in a temporary folder holding the table Wells, imported from delimited text.</summary>
    public abstract class WellsTestBase : IDisposable
    {
        protected const string Table = "Wells";
        /// <summary>
        /// Six wells: W4 has an empty Rate and O'Hara 6 has an apostrophe and a depth of 900, which
        /// the filter and plot tests rely on.
        /// </summary>
        protected const string Csv = "Zone,Well,Depth,Rate,Spud\nA,W1,100,10,2020-01-05\nA,W2,200,20,2020-02-05\nB,W3,300,30,2020-03-05\n"
            + "C,W4,400,,2020-04-05\nC,W5,450,5,2020-05-05\nD,O'Hara 6,900,60,2020-06-05\n";
        /// <summary>
        /// A new GUID per instance keeps each test's data set apart, since xUnit creates one
        /// instance per test.
        /// </summary>
        protected readonly string Dir = Path.Combine(Path.GetTempPath(), "pct" + Guid.NewGuid().ToString("N"));

        protected WellsTestBase()
        {
            Directory.CreateDirectory(Dir);
            ExceptionHelper.Silent = true;
        }

        protected async Task<DataSourceManager> WellsAsync(string csv = Csv)
        {
            var dm = new DataSourceManager();
            dm.CreateNewDataSet(Path.Combine(Dir, "set.xdb"));
            string errs = "";
            // CreateDataTable reports its errors in errs, which becomes the assertion message.
            Assert.True(dm.CreateDataTable(Table, ref errs), errs);
            dm.ConnectDataSource(Table, new cTextClipBoardConnector { OriginalData = csv });
            // Awaiting the refresh imports the CSV into the table before any test reads it.
            await dm.RefreshDataSourceAsync(Table);
            return dm;
        }

        public void Dispose()
        {
            // A folder that cannot be deleted because of an IOException is left behind without
            // failing the test.
            try { Directory.Delete(Dir, true); } catch (IOException) { }
        }
    }
}
