/*
 * Drives the plotting library's forms against the Wells data: the data viewer, the data source
 * properties dialog, the attribute filter dialog, the start dialog, the password form and the demo
 * plugin's form. Each modal dialog is answered through UI.OnDialog. The steps are registered
 * before ShowDialog and run once the dialog is idle, and the returned check is called after
 * ShowDialog returns so that a failure inside the steps fails the test. Controls are found by
 * designer name with UI.Find, and items that are not controls with UI.Field.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using DevExpress.XtraBars;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraVerticalGrid;
using Melvevan.Libraries.VelviTia.Encryption;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.PlotAnythingCommon;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;
using SOLVEREX.Libraries.PlotAnythingCommon.Security;
using SOLVEREX.Libraries.PlotAnythingCommon.UI;
using Xunit;

namespace PlotCommon.Tests
{
    public class FormTests : WellsTestBase
    {
        /// <summary>
        /// Row i gets zone A when i is even and B when it is odd, well "W"+i, Depth i and Rate 2i;
        /// 500 rows therefore give 250 A rows with even depths.
        /// </summary>
        private static string ManyWells(int count)
        {
            var sb = new StringBuilder("Zone,Well,Depth,Rate\n");
            for (int i = 0; i < count; i++) sb.Append(i % 2 == 0 ? "A" : "B").Append(",W").Append(i).Append(',').Append(i).Append(',').Append(i * 2).Append('\n');
            return sb.ToString();
        }

        [Fact]
        public async Task ViewDataPagesTheFilteredRowsAndAppliesAFilterBack()
        {
            var dm = await WellsAsync(ManyWells(500));
            // A data-source-level filter set before the form opens; the form is expected to show
            // only its 250 rows.
            dm.DataSourceLevelFilter(Table, "[Zone] = 'A'");
            using (var frm = new frmEditData())
            {
                frm.Show();
                frm.ApplyDataSource(dm, Table);
                var view = (GridView)UI.Find<GridControl>(frm, "grdResults").MainView;

                Assert.Equal(250, view.DataRowCount);
                Assert.Equal("Record Count : 250 of 250", UI.Field<BarStaticItem>(frm, "bbiRecordCount").Caption);

                string applied = null;
                frm.ApplyFilter += (s, name, sql, dx) => applied = name + ": " + sql + " / " + dx;
                // Zone B with Depth below 100 gives the odd depths 1 to 99, which is 50 rows. This
                // count only appears if the earlier zone A filter no longer applies once the new
                // one is applied.
                UI.Find<FilterControl>(frm, "fcMain").FilterString = "[Depth] < 100 And [Zone] = 'B'";
                UI.Field<BarButtonItem>(frm, "bbiApplyFilter").PerformClick();

                // The event carries the data source name, the generated SQL and the DevExpress
                // filter text.
                Assert.Equal("Wells: (([Depth] < 100) and ([Zone] = 'B')) / [Depth] < 100 And [Zone] = 'B'", applied);
                Assert.Equal(50, view.DataRowCount);
                // The grid's row type is only known at run time, so Depth is read by reflection
                // from each of the 50 rows.
                Assert.True(Enumerable.Range(0, 50).Select(i => Convert.ToInt64(view.GetRow(i).GetType().GetProperty("Depth").GetValue(view.GetRow(i)))).All(d => d < 100 && d % 2 == 1));
            }
        }

        [Fact]
        public async Task DataSourcePropertiesOpenOnTheConnectorAndReturnTheEdits()
        {
            var dm = await WellsAsync();
            var types = BaseConnector.GetConnectorTypes();
            using (var frm = new frmDataSourceProperties(types, false))
            {
                frm.DataSourceName = Table;
                frm.DataSourceConnectorType = dm.DataSourceConnectorType(Table);
                frm.DataSourceConnectorProperties = dm.DataSourceConnectorProperties(Table);
                // 1 day, 2 hours, 3 minutes and 4 seconds, which is the same span as the 26:03:04
                // expected back.
                frm.AutoReloadInterval = new TimeSpan(1, 2, 3, 4);
                object shown = null;
                // Captures the object shown in the property grid, renames the data source and
                // confirms with OK.
                var check = UI.OnDialog(f =>
                {
                    shown = UI.Find<PropertyGridControl>(f, "pg").SelectedObject;
                    UI.Find<TextEdit>(f, "txtDataSourceName").Text = "Wells 2";
                    UI.Find<Button>(f, "cmdOk").PerformClick();
                });
                var result = frm.ShowDialog();
                check();
                Assert.Equal(DialogResult.OK, result);

                // The property grid shows the connector of the data source, still holding the
                // imported CSV.
                Assert.Equal(Csv, ((cTextClipBoardConnector)shown).OriginalData);
                Assert.Equal("Wells 2", frm.DataSourceName);
                Assert.Equal(typeof(cTextClipBoardConnector).FullName, frm.DataSourceConnectorType);
                Assert.Equal(new TimeSpan(26, 3, 4), frm.AutoReloadInterval);
            }
        }

        [Fact]
        public async Task AttributeFilterDialogListsTheValuesAndReturnsTheFilterOfTheColumn()
        {
            var dm = await WellsAsync();
            var zone = dm.DisplayAttributeFromColumn(Table, "Zone");
            using (var frm = new frmAttributeFilter(zone, null, true, true, true, true))
            {
                int before = 0, after = 0;
                var check = UI.OnDialog(f =>
                {
                    var view = (GridView)UI.Find<GridControl>(f, "grdResults").MainView;
                    // The value list holds one row per distinct zone: A, B, C and D.
                    before = view.DataRowCount;
                    var filter = UI.Find<AttributeFilter>(f, "attributeFilter");
                    // The filter is written against the list's [Data] column, while the
                    // FilterDefinition read back names [Zone].
                    filter.CurrentFilterString = "[Data] In ('A', 'C')";
                    UI.Find<SimpleButton>(filter, "cmdApply").PerformClick();
                    after = view.DataRowCount;
                    UI.Find<Button>(f, "_cmdOK").PerformClick();
                });
                var result = frm.ShowDialog();
                check();
                Assert.Equal(DialogResult.OK, result);

                Assert.Equal(4, before);
                Assert.Equal(2, after);
                Assert.Equal("[Zone] In ('A', 'C')", frm.FilterDefinition.ConfigurationString);
                // Zones A and C select W1, W2, W4 and W5.
                Assert.Equal(4, new ViewingDataManager(dm, Table).TotalRows(frm.FilterDefinition.SQL));
            }
        }

        [Fact]
        public void StartDialogOffersTheRecentFileThatExists()
        {
            // An empty file is enough, since the test only needs the file to exist.
            string recent = Path.Combine(Dir, "recent.xdb");
            File.WriteAllText(recent, "");
            using (var frm = new frmSpecialOpen2 { MostRecentFile = recent })
            {
                string label = null;
                var check = UI.OnDialog(f =>
                {
                    label = UI.Find<Label>(f, "lblRecent").Text;
                    var link = UI.Find<LinkLabel>(f, "lnkRecent");
                    Assert.True(link.Enabled);
                    // LinkLabel has no public way to click a link, so its protected OnLinkClicked
                    // is invoked by reflection with the first link.
                    typeof(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance | BindingFlags.NonPublic)
                        .Invoke(link, new object[] { new LinkLabelLinkClickedEventArgs(link.Links[0]) });
                });
                var result = frm.ShowDialog();
                check();
                Assert.Equal(DialogResult.OK, result);

                Assert.Contains(recent, label);
                Assert.Equal(frmSpecialOpen2.eLoadType.elt_Recent, frm.LoadType);
                Assert.Equal(recent, frm.FileName);
            }
        }

        [Fact]
        public void StartDialogDisablesARecentFileThatIsGone()
        {
            // gone.xdb is never created in the test folder.
            using (var frm = new frmSpecialOpen2 { MostRecentFile = Path.Combine(Dir, "gone.xdb") })
            {
                frm.Show();
                Assert.False(UI.Find<LinkLabel>(frm, "lnkRecent").Enabled);
            }
        }

        [Fact]
        public void PasswordFormRefusesAMismatchAndReturnsTheEncryptedPassword()
        {
            using (var frm = new frmPassword(frmPassword.ePasswordFormState.Create))
            {
                bool openAfterMismatch = false;
                var check = UI.OnDialog(f =>
                {
                    UI.Find<TextBox>(f, "_txtPassword").Text = "s3cret";
                    // The confirmation differs by one character, so the first OK click is expected
                    // to leave the dialog open with no DialogResult.
                    UI.Find<TextBox>(f, "_txtConfirmPassword").Text = "s3cre";
                    // Runs validation on the visible fields before OK, as leaving the text boxes
                    // would.
                    f.ValidateChildren(ValidationConstraints.Visible);
                    UI.Find<Button>(f, "_OK_Button").PerformClick();
                    openAfterMismatch = f.Visible && f.DialogResult == DialogResult.None;
                    UI.Find<TextBox>(f, "_txtConfirmPassword").Text = "s3cret";
                    f.ValidateChildren(ValidationConstraints.Visible);
                    UI.Find<Button>(f, "_OK_Button").PerformClick();
                });
                var result = frm.ShowDialog();
                check();
                Assert.Equal(DialogResult.OK, result);

                Assert.True(openAfterMismatch);
                // Password holds the encrypted form, compared with the encryption of the same
                // text.
                Assert.Equal(SOLVEREXSecurity.EncryptPassword("s3cret"), frm.Password);
            }
        }

        [Fact]
        public void PasswordInputNeedsNoConfirmation()
        {
            using (var frm = new frmPassword(frmPassword.ePasswordFormState.Input))
            {
                var check = UI.OnDialog(f =>
                {
                    UI.Find<TextBox>(f, "_txtPassword").Text = "s3cret";
                    f.ValidateChildren(ValidationConstraints.Visible);
                    UI.Find<Button>(f, "_OK_Button").PerformClick();
                });
                var result = frm.ShowDialog();
                check();
                Assert.Equal(DialogResult.OK, result);
                Assert.Equal(SOLVEREXSecurity.EncryptPassword("s3cret"), frm.Password);
            }
        }

        [Fact]
        public async Task DemoPluginMakesItsFormThatAsksForARefresh()
        {
            var dm = await WellsAsync();
            var plugin = new cPAPDemo();
            // CreateMainForm is given this MDI host, and the host is expected to become the new
            // form's MdiParent.
            using (var host = new Form { IsMdiContainer = true })
            {
                host.Show();
                var frm = plugin.CreateMainForm(host, Table, dm, dm.TemplateManager, false);
                frmPlotAnythingBase asked = null;
                frm.RequestRefresh += f => asked = f;
                // A null template is restored before Show; afterwards Loading is expected to be
                // false.
                frm.RestoreTemplate(null);
                frm.Show();

                Assert.Same(host, frm.MdiParent);
                Assert.False(frm.Loading);
                Assert.Equal("Demo Plugin - Wells", frm.Text);
                Assert.Equal(Table, plugin.DataSourceName);
                // The refresh button raises RequestRefresh with the form itself as the argument.
                UI.Find<Button>(frm, "cmdRefresh").PerformClick();
                Assert.Same(frm, asked);
            }
        }
    }
}
