/*
 * Checks the main window's View Data windows, window arrangement, dock panels, log panel, help,
 * About, licence dialog and display options. Layout and settings are saved at close and read by
 * the next Start, so those tests close through CloseAsked between starts. Log events go through
 * the shared event bus instance, and the licence dialog is driven from inside its own answerer
 * because it stays modal until closed. The settings test resets the saved defaults at its end.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraBars.Docking;
using Melvevan.Libraries.VelviTia.GenericEventBus;
using Melvevan.Libraries.VelviTia.UI.Licensing;
using Microsoft.Extensions.Logging;
using SOLVEREX.Libraries.PlotAnythingCommon.UI;
using Xunit;

namespace GenXPlotUI.Tests
{
    public class WindowTests : MainFormTestBase
    {
        /// <summary>
        /// Opens one more data window and checks that exactly one child was added. The grid may
        /// fill after the click, so the helper pumps until rows appear.
        /// </summary>
        private frmEditData ViewData()
        {
            int before = Main.MdiChildren.Length;
            Main.bbiViewData.PerformClick();
            var f = (frmEditData)Main.MdiChildren.Last();
            Assert.Equal(before + 1, Main.MdiChildren.Length);
            Ui.Pump(() => Ui.Field<DevExpress.XtraGrid.Views.Grid.GridView>(f, "grvResults").DataRowCount > 0);
            return f;
        }

        /// <summary>
        /// Closing asks for confirmation, so a Yes answer is armed first. Tests use this where the
        /// next Start must read what closing saved.
        /// </summary>
        private void CloseAsked()
        {
            var yes = Ui.Message("Yes");
            Main.Close();
            yes();
        }

        [Fact]
        public void ViewDataShowsTheRowsExportsThemAndAppliesItsFilterToTheSource()
        {
            // The time added to the first date shows how exported date-times are written:
            // 2024-03-01 13:05:00 comes out as 01/03/2024 13:05:00 in the CSV line checked below.
            Start(MakeSet("fruit.xdb", "Fruit", Fruit.Replace("2024-03-01", "2024-03-01 13:05:00")));
            var view = ViewData();
            Assert.Equal(3, Ui.Field<DevExpress.XtraGrid.Views.Grid.GridView>(view, "grvResults").DataRowCount);
            // The filter narrows the grid to the apple row. Both the CSV export and Apply Filter
            // then use it.
            Ui.Field<DevExpress.XtraEditors.FilterControl>(view, "fcMain").FilterString = "[Name] = 'apple'";
            var save = Ui.FileDialog(PathOf("apples.csv"), "Save");
            Ui.Field<DevExpress.XtraBars.BarItem>(view, "bbiCSV").PerformClick();
            save();
            Assert.Contains("apple,1.5,01/03/2024 13:05:00", File.ReadAllText(PathOf("apples.csv")));
            // Apply Filter stores the expression on the Fruit source. The SQL filter derived from
            // it is only checked to mention the column.
            Ui.Field<DevExpress.XtraBars.BarItem>(view, "bbiApplyFilter").PerformClick();
            Assert.Equal("[Name] = 'apple'", Data.DataSourceLevelFilter("Fruit"));
            Assert.Contains("Name", Data.get_DataSourceLevelSQLFilter("Fruit"));
        }

        [Fact]
        public void WindowsTileCascadeAndCloseAll()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit));
            var a = ViewData();
            // Positions are compared after arranging, so both windows are set to normal size
            // first.
            a.WindowState = FormWindowState.Normal;
            var b = ViewData();
            b.WindowState = FormWindowState.Normal;
            // Vertical tiling must give the two windows the same left edge and different tops.
            // Horizontal tiling must separate their left edges.
            Main.bbiTileVert.PerformClick();
            Assert.Equal(a.Left, b.Left);
            Assert.NotEqual(a.Top, b.Top);
            Main.bbiTileHoriz.PerformClick();
            Assert.NotEqual(a.Left, b.Left);
            Main.bbiCascade.PerformClick();
            Assert.NotEqual(a.Top, b.Top);
            Main.bbiCloseAll.PerformClick();
            Assert.Empty(Main.MdiChildren);
        }

        [Fact]
        public void TheLayoutIsSavedAtCloseRestoredAtStartAndResetOnRequest()
        {
            Start();
            // Hiding the messages panel differs from its default, so finding it still hidden after
            // a restart shows the saved layout was read.
            Main.bbiLogs.PerformClick();
            Assert.Equal(DockVisibility.Hidden, Main.dpMessages.Visibility);
            CloseAsked();
            Assert.True(File.Exists(Globals.LAYOUTFILE2));
            Start();
            Assert.Equal(DockVisibility.Hidden, Main.dpMessages.Visibility);
            var restart = Ui.Message("OK", t => Assert.Contains("restart", t));
            // Reset asks for a restart and then disables itself. The layout file is gone after the
            // next close, so the third start shows the messages panel visible again.
            Main.bbiResetLayout.PerformClick();
            restart();
            Assert.False(Main.bbiResetLayout.Enabled);
            CloseAsked();
            Assert.False(File.Exists(Globals.LAYOUTFILE2));
            Start();
            Assert.Equal(DockVisibility.Visible, Main.dpMessages.Visibility);
        }

        [Fact]
        public void PanelsAreShownAndHiddenFromTheViewMenu()
        {
            Start();
            // Each click toggles the attributes panel, starting from visible, so the first click
            // hides it and the second shows it again.
            Main.bbiAttributes.PerformClick();
            Assert.Equal(DockVisibility.Hidden, Main.dpAttributes.Visibility);
            Main.bbiAttributes.PerformClick();
            Assert.Equal(DockVisibility.Visible, Main.dpAttributes.Visibility);
            Main.bbiFavs.PerformClick();
            Assert.Equal(DockVisibility.Hidden, Main.dpTemplates.Visibility);
        }

        [Fact]
        public void TheLogPanelListsLogEventsAndFiltersThemByLevel()
        {
            Start();
            // One warning and one information event are published. The Warnings button caption
            // must then count exactly one.
            EventBus.Instance.Publish(new LogEvent(LogLevel.Warning, "Careful"));
            EventBus.Instance.Publish(new LogEvent(LogLevel.Information, "Fine"));
            var log = Main.ucLogDisplay;
            var grid = Ui.Field<DevExpress.XtraGrid.Views.Grid.GridView>(log, "grvLogs");
            Assert.StartsWith("Warnings [1]", Ui.Field<Control>(log, "btnWarnings").Text);
            Assert.Contains("Careful", Enumerable.Range(0, grid.DataRowCount).Select(i => ((ILogEvent)grid.GetRow(i)).Message));
            // Unchecking the Warnings button must take the warning's row out of the grid.
            Ui.Field<DevExpress.XtraEditors.CheckButton>(log, "btnWarnings").Checked = false;
            Assert.DoesNotContain("Careful", Enumerable.Range(0, grid.DataRowCount).Select(i => ((ILogEvent)grid.GetRow(i)).Message));
        }

        [Fact]
        public void HelpSaysWhenTheManualIsMissing()
        {
            Start();
            string text = null;
            var message = Ui.Message("OK", t => text = t);
            // With no manual present, Contents shows a message box whose text is captured for the
            // check after it is answered.
            Main.bbiContents.PerformClick();
            message();
            Assert.Contains("did not return any files", text);
        }

        [Fact]
        public void AboutShowsTheProgramAndItsLicence()
        {
            Start();
            string text = null;
            // The About form is closed directly, after its info text has been copied.
            var about = Ui.When<frmAbout>(f => { text = f.lblInfo.Text; f.Close(); });
            Main.bbiAbout.PerformClick();
            about();
            Assert.Contains("Not Licenced", text);
            Assert.Equal("Not Licenced", Main.bsiLicenseInfo.Caption);
        }

        [Fact]
        public void EveryLicenceServerRequestIsRefused()
        {
            Start();
            var messages = new System.Collections.Generic.List<string>();
            Action<string> seen = messages.Add;
            var manage = Ui.When<ManageLicense>(f =>
            {
                // A refused request clears the serial number box, so it is typed again each time.
                foreach (var (link, answer) in new[] { ("lnkCheck", "OK"), ("lnkActivate", "OK"), ("lnkDeactivate", "No"), ("lnkReset", "OK") })
                {
                    Ui.Field<Control>(f, "txtSerNo").Text = "SN-1";
                    // Each link raises one message box, answered with the paired button (No for
                    // Deactivate). Every text goes to the list, so the list ends with four
                    // entries: three refusals, then the text from Reset.
                    var message = Ui.Message(answer, seen);
                    // The links are clicked through their protected OnClick, reached by
                    // reflection.
                    Ui.Call(Ui.Field<Control>(f, link), "OnClick", EventArgs.Empty);
                    message();
                }
                Ui.Field<Control>(f, "txtSerNo").Text = "SN-1";
                Ui.Field<DevExpress.XtraEditors.CheckEdit>(f, "chkManual").Checked = true;
                // Checking the manual box makes Activate open the response form. Entering the
                // program's product code with a made-up response code must leave the licence name
                // empty.
                var manual = Ui.When<frmLicResponseForm>(r => { Ui.Type(r, "txtProductCode", Program.ProductCode); Ui.Type(r, "txtResponseCode", "FORGED"); return Ui.Click(r, "OK"); });
                Ui.Call(Ui.Field<Control>(f, "lnkActivate"), "OnClick", EventArgs.Empty);
                manual();
                Assert.Equal("", Ui.Field<Control>(f, "txtLicenseName").Text);
                f.Close();
            });
            Main.bbiManageLic.PerformClick();
            manage();
            Assert.Equal(4, messages.Count);
            Assert.All(new[] { messages[0], messages[1], messages[2] }, m => Assert.Contains("refused", m));
            Assert.Contains("No valid licence was found for 'SN-1'", messages[3]);
            // After every attempt the licence level is still None.
            Assert.Equal(Globals.LicenseLevelEnum.None, Globals.LicenseLevel());
        }

        [Fact]
        public void TheSkinAndTheDisplayOptionsAreSaved()
        {
            Start();
            var restart = Ui.Message("OK", t => Assert.Contains("restarted", t));
            // Switching DirectX on asks for a restart and stores the setting straight away. The
            // remote desktop option below behaves the same way.
            Main.bciDirectXOn.PerformClick();
            restart();
            Assert.True(Properties.Settings.Default.EnableDirectX);
            restart = Ui.Message("OK");
            Ui.Field<DevExpress.XtraBars.BarCheckItem>(Main, "bciOptimizeRemote").PerformClick();
            restart();
            Assert.True(Properties.Settings.Default.OptimizeRemoteDesktop);
            // The skin is set directly, and closing must write it to UserSkin.
            DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName = "Office 2019 Black";
            CloseAsked();
            Assert.Equal("Office 2019 Black", Properties.Settings.Default.UserSkin);
            // Resetting returns the saved settings to their defaults, so later tests start without
            // DirectX, the remote option or this skin.
            Properties.Settings.Default.Reset();
        }
    }
}
