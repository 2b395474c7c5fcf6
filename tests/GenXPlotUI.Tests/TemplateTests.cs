/*
 * Exercises the templates panel and a plot window's favourites. Most tests open a one-source set,
 * register a pie plug-in in the window's private plug-in dictionary, import one template and focus
 * its tree node. They then click the panel's private bar items and answer the resulting dialogs
 * with armed Ui helpers, reading the template manager's names as the result. One test temporarily
 * hooks the program's own exception handler and the default error dialog, so that an error inside
 * a dialog is shown instead of only recorded.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DevExpress.XtraTreeList;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using Melvevan.Libraries.VelviTia.UI.ErrorHandling;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;
using Xunit;

namespace GenXPlotUI.Tests
{
    /// <summary>The templates panel on a set with one pie template (the pie plug-in registered as LoadPlugins does).</summary>
    public class TemplateTests : MainFormTestBase
    {
        /// <summary>
        /// A fresh plug-in instance for each test. Its PluginId is both the key it is registered
        /// under and the id a template may name.
        /// </summary>
        private readonly cPluginBase _pies = new PiesCharts.cGenXplotPies();

        private TreeList Tree => Ui.Field<TreeList>(Main.ucTemplates, "tlvTemplates");
        private List<string> Names => Data.TemplateManager.Templates().Select(t => t.TemplateName).OrderBy(n => n).ToList();

        private void StartWithTemplate(string pluginId)
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit));
            // Registers the plug-in under its own id, so that a template naming that id can find
            // it and any other id cannot.
            Field<Dictionary<string, cPluginBase>>("_plugins")[_pies.PluginId] = _pies;
            // The template is bound to the Fruit source with an empty definition and an 8 by 8
            // screenshot. The pluginId passed in decides whether restoring finds a plug-in.
            Data.TemplateManager.ImportTemplate(new cTemplate { GroupName = "Default", TemplateName = "Fruit pie", PluginId = pluginId, DataSourceName = "Fruit", XMLTemplateDefinition = "", ScreenShot = new Bitmap(8, 8) });
            // The panel's Restore, Export, Delete and Properties items are clicked with this
            // template node focused.
            Tree.FocusedNode = Tree.FindNode(n => n.Tag is cTemplate);
        }

        [Fact]
        public void RestoringATemplateOpensItsPlotWithThePlugInThatSavedIt()
        {
            StartWithTemplate(_pies.PluginId);
            Ui.Field<DevExpress.XtraBars.BarItem>(Main.ucTemplates, "bbiRestore").PerformClick();
            var plot = Assert.IsAssignableFrom<frmPlotAnythingBase>(Assert.Single(Main.MdiChildren));
            Assert.Equal("Fruit", plot.DataSourceName);
        }

        [Fact]
        public void ATemplateOfAMissingPlugInOpensNothing()
        {
            StartWithTemplate("not-installed");
            string text = null;
            // With no plug-in registered for the id, Restore reports this in a message box whose
            // text is captured, and it opens no child window.
            var message = Ui.Message("OK", t => text = t);
            Ui.Field<DevExpress.XtraBars.BarItem>(Main.ucTemplates, "bbiRestore").PerformClick();
            message();
            Assert.Contains("not available", text);
            Assert.Empty(Main.MdiChildren);
        }

        [Fact]
        public void AnErrorWhileTheFavouriteDialogOpensEndsInTheErrorDialogAndTheMainWindowGoesOn()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit));
            // Opens a pie plot directly through the window's private method, so that its
            // favourites button is available.
            Call("SetupNewPlot", null, _pies);
            var plot = Assert.Single(Main.MdiChildren);
            // As Program.Main hooks them; the new plot has no title yet, which the favourite dialog's Shown adds to its list.
            var programHandler = (ThreadExceptionEventHandler)Delegate.CreateDelegate(typeof(ThreadExceptionEventHandler), typeof(MainForm).Assembly.GetType("GenXPlotUI.Program").GetMethod("Application_ThreadException", BindingFlags.Static | BindingFlags.NonPublic));
            // The program's private handler is reached by reflection. With Silent off and the
            // default error dialog handler added, the exception shows the error dialog instead of
            // only setting LastError.
            Application.ThreadException += programHandler;
            ExceptionHelper.CustomErrorHandler += DefaultErrorDialog.DefaultErrorDialogHandler;
            ExceptionHelper.Silent = false;
            string message = null;
            try
            {
                // Both answerers are armed before the click. The cancel step matches only while no
                // error dialog is open, so the favourite dialog is cancelled after the error
                // dialog's OK.
                var ok = Ui.When<DefaultErrorDialog>(f => { message = Ui.Find<Label>(f, l => l.Name == "lblMessage").Text; return Ui.Click(f, "OK"); });
                var cancel = Ui.When(f => f is frmNewFav && !Application.OpenForms.OfType<DefaultErrorDialog>().Any(), f => Ui.Click(f, "Cancel"));
                Ui.Field<DevExpress.XtraBars.BarItem>(plot, "_bbiFavs").PerformClick();
                ok();
                cancel();
            }
            finally
            {
                // Removing the hooks and restoring Silent in finally keeps the shared static
                // handlers as the other tests expect, even when an answer fails.
                Application.ThreadException -= programHandler;
                ExceptionHelper.CustomErrorHandler -= DefaultErrorDialog.DefaultErrorDialogHandler;
                ExceptionHelper.Silent = true;
            }
            Assert.StartsWith("Value cannot be null", message);
            // An enabled main window with no modal form left shows that both dialogs closed and
            // the window went on.
            Assert.True(Main.Enabled);
            Assert.Empty(Application.OpenForms.Cast<Form>().Where(f => f.Modal));
        }

        [Fact]
        public void TemplatesAreExportedDeletedImportedAndRenamed()
        {
            StartWithTemplate(_pies.PluginId);
            // Export writes the focused template to the path typed into the save dialog. Importing
            // that same file after the delete must bring back the template's name.
            var export = Ui.FileDialog(PathOf("pie.xpp"), "Save");
            Ui.Field<DevExpress.XtraBars.BarItem>(Main.ucTemplates, "bbiExport").PerformClick();
            export();
            Assert.True(File.Exists(PathOf("pie.xpp")));

            var yes = Ui.Message("Yes");
            Ui.Field<DevExpress.XtraBars.BarItem>(Main.ucTemplates, "bbiDelete").PerformClick();
            yes();
            Assert.Empty(Names);

            var import = Ui.FileDialog(PathOf("pie.xpp"), "Open");
            Ui.Field<DevExpress.XtraBars.BarItem>(Main.ucTemplates, "bbiImport").PerformClick();
            import();
            Assert.Equal(new[] { "Fruit pie" }, Names);

            // The tree is rebuilt by the delete and the import, so the imported template's node
            // has to be focused again before Properties.
            Tree.FocusedNode = Tree.FindNode(n => n.Tag is cTemplate);
            // Properties opens the favourite dialog. A new name typed into its box and accepted
            // with OK renames the template.
            var rename = Ui.When<frmNewFav>(f => { Ui.Field<System.Windows.Forms.ComboBox>(f, "cboName").Text = "Apple pie"; return Ui.Click(f, "OK"); });
            Ui.Field<DevExpress.XtraBars.BarItem>(Main.ucTemplates, "bbiProperties").PerformClick();
            rename();
            Assert.Equal(new[] { "Apple pie" }, Names);
        }
    }
}
