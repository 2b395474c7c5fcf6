/*
 * Drives the main form's data-set commands: the properties dialog with notes, palette, linked
 * data, refresh errors and shrinking; password locking and unlocking; the global filter column and
 * its values; and clearing every local filter of a source. Each test registers handlers for the
 * dialogs it expects with Ui.When or Ui.Message, presses a bar button, then calls the returned
 * actions in the order the dialogs appear before asserting on the data set and the form.
 */
using System.Linq;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.PlotAnythingCommon;
using SOLVEREX.Libraries.PlotAnythingCommon.Security;
using Xunit;

namespace GenXPlotUI.Tests
{
    public class DataSetTests : MainFormTestBase
    {
        [Fact]
        public void PropertiesAreWrittenToTheDataSetAndTheFileShrunk()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit));
            string shrunk = null;
            // Fills every option of frmDataProperties; choosing the last palette index selects a
            // palette other than the default.
            var props = Ui.When<frmDataProperties>(f =>
            {
                f.txtNotes.Text = "Harvest 2024";
                f.cboPalette.SelectedIndex = f.cboPalette.Items.Count - 1;
                f.chkNoLinkedData.Checked = true;
                f.chkDontShowRefreshErrors.Checked = true;
                f.chkShrink.Checked = true;
                Assert.True(Ui.Click(f, "OK"));
            });
            // After shrinking, a message box reports the sizes, and its text is captured in
            // shrunk.
            var message = Ui.Message("OK", t => shrunk = t);
            Main.bbiProps.PerformClick();
            props(); message();
            Assert.Equal("Harvest 2024", Data.GlobalProperties.Notes);
            Assert.True(Data.GlobalProperties.NoLinkedData);
            // This option goes to the application settings instead of the data set, so the final
            // line of the test resets it to keep other tests unaffected.
            Assert.True(Properties.Settings.Default.DontShowRefreshErrors);
            Assert.Contains("Size After", shrunk);
            // The status caption reflects NoLinkedData being set.
            Assert.Equal("Data is Not Stored", Main.barDataStatus.Caption);
            Properties.Settings.Default.DontShowRefreshErrors = false;
        }

        [Fact]
        public void APasswordLocksTheSetUntilItIsEntered()
        {
            string file = MakeSet("fruit.xdb", "Fruit", Fruit);
            Start(file);
            // The properties dialog opens the password dialog; the new password is typed twice to
            // confirm it.
            var props = Ui.When<frmDataProperties>(f => f.cmdPassword.PerformClick());
            var create = Ui.When<frmPassword>(f => { Ui.Type(f, "_txtPassword", "secret"); Ui.Type(f, "_txtConfirmPassword", "secret"); return Ui.Click(f, "OK"); });
            // OK is clicked only once the label reads Password set, so the properties dialog
            // closes after the password is in place.
            var ok = Ui.When<frmDataProperties>(f => f.lblPassword.Text == "Password set" && Ui.Click(f, "OK"));
            Main.bbiProps.PerformClick();
            props(); create(); ok();
            Assert.False(Data.IsReadOnly);
            // Disposing the form and starting again reopens the same file, which now asks for the
            // password.
            Main.Dispose();

            // Armed before Start because opening the locked file shows frmPassword at once.
            var wrong = Ui.When<frmPassword>(f => { Ui.Type(f, "_txtPassword", "guess"); return Ui.Click(f, "OK"); });
            Start(file);
            wrong();
            // With a wrong password the set stays read-only, viewing is disabled, and entering the
            // password stays available.
            Assert.True(Data.IsReadOnly);
            Assert.True(Main.bbiEnterPassword.Enabled);
            Assert.False(Main.bbiViewData.Enabled);
            Assert.Equal(DevExpress.XtraBars.BarItemVisibility.Always, Main.barLocked.Visibility);

            var right = Ui.When<frmPassword>(f => { Ui.Type(f, "_txtPassword", "secret"); return Ui.Click(f, "OK"); });
            // The locked indicator asks for the password again; the right one unlocks the set.
            Main.barLocked.PerformClick();
            right();
            Assert.False(Data.IsReadOnly);
            Assert.True(Main.bbiViewData.Enabled);
            Assert.Equal(DevExpress.XtraBars.BarItemVisibility.Always, Main.barUnlocked.Visibility);
        }

        [Fact]
        public void TheGlobalFilterAttributeIsChosenFromTheColumnsOfAllSources()
        {
            // Both sources have a Name column; selecting Stock checks that the column list is not
            // limited to the first source.
            Start(MakeSet("fruit.xdb", "Fruit", Fruit, "Stock", "Name\tCount\napple\t4\n"));
            Main.kkcboTables.SelectedItem = "Stock";
            var pick = Ui.When<frmGlobalFilter>(f => { f.cboColumn.SelectedItem = "Name"; Assert.True(Ui.Click(f, "OK")); });
            Main.bbiGlobalFilter.PerformClick();
            pick();
            Assert.Equal("Name", Data.GlobalProperties.GlobalFilterColumnName);
        }

        [Fact]
        public void ASourcesGlobalFilterValuesAreChosenInTheAttributeFilter()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit));
            // Set directly so that the source's global filter applies to Name.
            Data.GlobalProperties.GlobalFilterColumnName = "Name";
            var filter = Ui.When<frmAttributeFilter>(f =>
            {
                Ui.Field<DevExpress.XtraGrid.Views.Grid.GridView>(f, "grvResults").ActiveFilterString = "[Data] = 'apple'";
                Assert.True(Ui.Click(f, "OK"));
            });
            Main.bbiDSGlobalFilter.PerformClick();
            filter();
            // The filter chosen on the dialog's Data column is stored against the global filter
            // column, Name.
            Assert.Equal("[Name] = 'apple'", Data.GlobalProperties.GlobalFilterDefinition.ConfigurationString);
            Assert.Contains("Name", Data.GlobalProperties.GlobalFilterDefinition.SQL);
        }

        [Fact]
        public void ClearingLocalFiltersDropsTheFilterOfEveryAttributeOfTheSource()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit));
            var attributes = Data.Attributes("Fruit").Values.ToList();
            // Gives every attribute a filter so the clear has something to drop on each one.
            foreach (var a in attributes) a.FilterDefinition = new FilterDefinition { ConfigurationString = "x", SQL = "1=1" };
            // The clear asks for confirmation; Yes lets it go ahead.
            var yes = Ui.Message("Yes");
            Main.bbiClearAllLocalFilters.PerformClick();
            yes();
            Assert.All(attributes, a => Assert.False(a.HasFilter));
        }
    }
}
