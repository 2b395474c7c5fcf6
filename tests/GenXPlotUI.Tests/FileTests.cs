using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace GenXPlotUI.Tests
{
    public class FileTests : MainFormTestBase
    {
        [Fact]
        public void NewStartsAnUntitledDataSet()
        {
            Start();
            Main.bbiNew.PerformClick();
            Assert.True(Data.DataSetIsReady());
            Assert.Equal("", Data.Filename);
            Assert.True(Main.bbiNewDatasource.Enabled);
            Assert.Empty(Sources);
        }

        [Fact]
        public void OpenTakesTheFileFromTheDialogAndSelectsItsFirstSource()
        {
            string file = MakeSet("fruit.xdb", "Fruit", Fruit, "Sales", Sales);
            Start();
            var dialog = Ui.FileDialog(file, "Open");
            Main.bbiOpen.PerformClick();
            dialog();
            Assert.Equal(file, Data.Filename);
            Assert.Equal(new[] { "Fruit", "Sales" }, Sources);
            Assert.Equal("Fruit", Main.kkcboTables.SelectedItem);
        }

        [Fact]
        public void SaveAndSaveAsStayOffWithoutALicence()
        {
            string file = MakeSet("fruit.xdb", "Fruit", Fruit);
            Start(file);
            Assert.False(Main.bbiSave.Enabled);
            Assert.False(Main.bbiSaveAs.Enabled);
            Main.bbiSaveAs.PerformClick();
            Application.DoEvents();
            Assert.DoesNotContain(Application.OpenForms.Cast<Form>(), f => f.GetType().FullName.Contains("CommonDialog"));
            Assert.Equal(file, Data.Filename);
        }

        [Fact]
        public void ExitAsksFirstAndStaysOpenOnNo()
        {
            Start();
            var no = Ui.Message("No", text => Assert.Contains("exit", text));
            Main.bbiExit.PerformClick();
            no();
            Assert.True(Main.Visible);
            var yes = Ui.Message("Yes");
            Main.bbiExit.PerformClick();
            yes();
            Assert.True(Main.IsDisposed || !Main.Visible);
        }
    }
}
