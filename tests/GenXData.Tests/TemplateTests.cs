/*
 * Takes one template through its whole life using the template manager and the ucTemplates
 * control: it is saved through frmNewFav, listed, restored, exported to a file, deleted and
 * imported again. A second test checks that a name already used in the group cannot be saved a
 * second time. Every dialog is answered by a Ui.WhenShown handler armed before the call that opens
 * it. The control's private tree and bar buttons are reached by reflection through Ui.Field and
 * clicked directly, so the test needs no mouse input.
 */
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using DevExpress.XtraBars;
using DevExpress.XtraTreeList;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates;
using Xunit;

namespace GenXData.Tests
{
    public class TemplateTests : DataSetTestBase
    {
        [Fact]
        public async Task TemplatesAreSavedListedRestoredExportedDeletedAndImported()
        {
            var dm = NewSet();
            await AddLas(dm);
            string title = "Depth plot";
            // SaveTemplate opens frmNewFav modally, so the handler is armed first; the title is
            // passed by ref because the dialog can change it.
            Ui.WhenShown(f => f is frmNewFav, f => Ui.Click(f, "OK"));
            cTemplate saved = dm.TemplateManager.SaveTemplate("Well", ref title, null, "XPLOT", new Bitmap(200, 100), "<Plot/>");
            Assert.Equal(new[] { "Default/Depth plot" }, dm.TemplateManager.Templates().Select(t => t.GroupName + "/" + t.TemplateName));
            // The 200×100 bitmap is stored as a 64×64 screenshot.
            Assert.Equal(new Size(64, 64), saved.ScreenShot.Size);

            // A host form gives the control a parent so that its handle and child controls are
            // created.
            using (var host = new Form())
            using (var uc = new ucTemplates())
            {
                host.Controls.Add(uc);
                uc.InitializeTemplates(dm, () => { });
                uc.RefreshTemplates();
                var tree = Ui.Field<TreeList>(uc, "tlvTemplates");
                // Focuses the only template node under the only group node, so the bar buttons act
                // on that template.
                tree.FocusedNode = tree.Nodes.Single().Nodes.Single();
                cTemplate restored = null;
                uc.RestoreTemplate += t => restored = t;
                Ui.Field<BarButtonItem>(uc, "bbiRestore").PerformClick();
                Assert.Equal("<Plot/>", restored.XMLTemplateDefinition);

                // The save dialog is armed before the export click and gets the path typed into
                // its combo box.
                Ui.FileDialog(PathOf("plot.xpp"), "Save");
                Ui.Field<BarButtonItem>(uc, "bbiExport").PerformClick();
                Assert.Contains("\"PluginId\": \"XPLOT\"", File.ReadAllText(PathOf("plot.xpp")));

                Ui.WhenShown(f => f.Text == "Confirm Delete", f => Ui.Click(f, "Yes"));
                Ui.Field<BarButtonItem>(uc, "bbiDelete").PerformClick();
                Assert.Empty(dm.TemplateManager.Templates());

                // Imports the file that was just exported, after the delete has left the manager
                // empty.
                Ui.FileDialog(PathOf("plot.xpp"), "Open");
                Ui.Field<BarButtonItem>(uc, "bbiImport").PerformClick();
            }
            cTemplate imported = dm.TemplateManager.Templates().Single();
            Assert.Equal("Depth plot", imported.TemplateName);
            // The import is given a fresh UniqueId instead of reusing the one from the saved
            // template.
            Assert.NotEqual(saved.UniqueId, imported.UniqueId);
            Assert.Equal("<Plot/>", dm.TemplateManager.GetTemplate(imported.UniqueId).XMLTemplateDefinition);
        }

        [Fact]
        public async Task ANameAlreadyUsedInTheGroupCannotBeSavedAgain()
        {
            var dm = NewSet();
            await AddLas(dm);
            string title = "Depth plot";
            Ui.WhenShown(f => f is frmNewFav, f => Ui.Click(f, "OK"));
            dm.TemplateManager.SaveTemplate("Well", ref title, null, "XPLOT", new Bitmap(8, 8), "<Plot/>");
            bool okEnabled = true;
            // The second dialog records whether OK is enabled for the duplicate name, then
            // cancels.
            Ui.WhenShown(f => f is frmNewFav, f => { okEnabled = Ui.Find<Button>(f, b => b.Text == "OK").Enabled; return Ui.Click(f, "Cancel"); });
            // A cancelled save returns null and leaves only the first template stored.
            Assert.Null(dm.TemplateManager.SaveTemplate("Well", ref title, null, "XPLOT", new Bitmap(8, 8), "<Other/>"));
            Assert.False(okEnabled);
            Assert.Single(dm.TemplateManager.Templates());
        }
    }
}
