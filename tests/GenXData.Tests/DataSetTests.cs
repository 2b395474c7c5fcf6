using System;
using System.IO;
using System.Threading.Tasks;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GenXData.Tests
{
    public class DataSetTests : IDisposable
    {
        private readonly string _dir = Path.Combine(Path.GetTempPath(), "gxd" + Guid.NewGuid().ToString("N"));

        public DataSetTests()
        {
            Directory.CreateDirectory(_dir);
            ExceptionHelper.Silent = true;
        }

        public void Dispose()
        {
            BaseConnector.ConfigurationFileLocation = null;
            try { Directory.Delete(_dir, true); } catch (IOException) { }
        }

        [Fact]
        public async Task LasFileImportsAsASourceAndNullStaysNull()
        {
            var dm = new DataSourceManager();
            dm.CreateNewDataSet(Path.Combine(_dir, "set.xdb"));
            string errs = "";
            Assert.True(dm.CreateDataTable("Well", ref errs), errs);
            dm.ConnectDataSource("Well", new cLASConnector { FileOrURL = new FileSource { Path = Samples.WriteLas(_dir) } });
            await dm.RefreshDataSourceAsync("Well");
            var dt = await dm.GetDataTableAsync("Well", null);
            Assert.Equal(3, dt.Rows.Count);
            Assert.Equal(123.45, (double)dt.Rows[0]["DT"], 6);
            Assert.Equal(DBNull.Value, dt.Rows[1]["RHOB"]);
        }
    }
}
