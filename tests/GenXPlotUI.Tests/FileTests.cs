/*
 * Drives the main window's file commands (New, Open, Save As, Exit and close) and answers the
 * dialogs they raise with Ui helpers. Each helper is armed before its click and called afterwards
 * to confirm the dialog was answered. Each test then checks the data manager's filename, the
 * source list or the rows in the file.
 */
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace GenXPlotUI.Tests
{
    public class FileTests : MainFormTestBase
    {
        [Fact]
        public void NewStartsAnUntitledDataSetThatTakesSources()
        {
            // Starting on a saved set shows that New replaces an open set. The empty filename
            // marks the new set as untitled.
            Start(MakeSet("sales.xdb", "Sales", Sales));
            Main.bbiNew.PerformClick();
            Assert.True(Data.DataSetIsReady());
            Assert.Equal("", Data.Filename);
            Assert.True(Main.bbiNewDatasource.Enabled);
            Assert.Empty(Sources);

            // Adding a source is what turns on View Data and Refresh. The null callbacks skip the
            // checks on offered connectors and refusals, and a single name means no refusal is
            // expected.
            AddClipboardSource(Sales, null, null, "Sales");
            Assert.True(Main.bbiViewData.Enabled);
            Assert.True(Main.bbiRefresh.Enabled);
        }

        [Fact]
        public void OpenTakesTheFileFromTheDialogAndSelectsItsFirstSource()
        {
            string file = MakeSet("fruit.xdb", "Fruit", Fruit, "Sales", Sales);
            Start();
            // The answerer must be armed before the click, because the modal dialog blocks
            // PerformClick until it is answered. Calling dialog() afterwards rethrows anything
            // that failed inside it.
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
            // The disabled item must raise no dialog. DoEvents gives any dialog that would appear
            // the chance to show before the open forms are searched.
            Main.bbiSaveAs.PerformClick();
            Application.DoEvents();
            Assert.DoesNotContain(Application.OpenForms.Cast<Form>(), f => f.GetType().FullName.Contains("CommonDialog"));
            Assert.Equal(file, Data.Filename);
        }

        [Fact]
        public void ExitAsksFirstAndStaysOpenOnNo()
        {
            Start();
            // The first answer is No, with its text checked to mention exit, so the window stays
            // visible. The second answer is Yes, after which the window may be disposed or only
            // hidden.
            var no = Ui.Message("No", text => Assert.Contains("exit", text));
            Main.bbiExit.PerformClick();
            no();
            Assert.True(Main.Visible);
            var yes = Ui.Message("Yes");
            Main.bbiExit.PerformClick();
            yes();
            Assert.True(Main.IsDisposed || !Main.Visible);
        }

        [Fact]
        public void AFileThatIsNoDataSetLeavesTheOpenSetAsItIs()
        {
            string file = MakeSet("fruit.xdb", "Fruit", Fruit);
            // Plain text saved under the data set extension makes the open fail after the dialog
            // has returned.
            System.IO.File.WriteAllText(PathOf("notes.xdb"), "not a data set");
            Start(file);
            var dialog = Ui.FileDialog(PathOf("notes.xdb"), "Open");
            Main.bbiOpen.PerformClick();
            dialog();
            Assert.Contains("does not appear to be a valid", LastError);
            Assert.Equal(file, Data.Filename);
            Assert.Equal(new[] { "Fruit" }, Sources);
        }

        [Fact]
        public void ASetKeepingNoDataDropsItAtCloseAndOffersToReloadItWhenOpened()
        {
            string file = MakeSet("fruit.xdb", "Fruit", Fruit);
            Start(file);
            // With NoLinkedData set, closing empties the source tables. The raw SQLite count of
            // zero checks that the rows are gone while the table itself remains.
            Data.GlobalProperties.NoLinkedData = true;
            var yes = Ui.Message("Yes");
            Main.Close();
            yes();
            using (var cn = new System.Data.SQLite.SQLiteConnection("Data Source=" + file))
            {
                cn.Open();
                Assert.Equal(0L, new System.Data.SQLite.SQLiteCommand("SELECT COUNT(*) FROM [Fruit]", cn).ExecuteScalar());
            }
            bool reloaded = false;
            // Reloading finishes outside the click, so the log message with this prefix sets the
            // flag that Pump waits on.
            Melvevan.Libraries.VelviTia.GenericEventBus.EventBus.Instance.Subscribe<Melvevan.Libraries.VelviTia.GenericEventBus.LogEvent>(e => reloaded |= e.Message.StartsWith("Finished Importing data for Fruit"));
            var reload = Ui.When<frmReloadEntities>(f => { Assert.Equal(new[] { "Fruit" }, f.Entities); return Ui.Click(f, "Reload"); });
            Start(file);
            reload();
            Ui.Pump(() => reloaded);
            Application.DoEvents();
            // The three rows are the Fruit text's three data lines after its header line.
            Assert.Equal(3, Ui.Wait(Data.GetDataTableAsync("Fruit", "")).Rows.Count);
        }
    }
}
