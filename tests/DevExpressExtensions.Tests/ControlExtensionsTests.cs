/*
 * Tests extension methods for tree lists, grids, bar managers and property grids. Folder and Tree
 * build a virtual tree: XtraTreeListDataSourceWrapper shows the root object as the top node, and
 * the tree then asks each Folder for its children and its cell value. The two ShowInExcel tests
 * export with dialogs off, inside a new temporary directory that InTempDir makes current. They
 * then open the written xlsx as a zip and read the first sheet's XML. The bar and property grid
 * tests check the settings ApplyDefaultOptions leaves behind.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraBars;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;
using DevExpress.XtraVerticalGrid;
using SOLVEREX.Controls.DevExpressExtensions;
using SOLVEREX.Controls.DevExpressExtensions.Bars;
using SOLVEREX.Controls.DevExpressExtensions.Grid;
using SOLVEREX.Controls.DevExpressExtensions.PropertyGrid;
using SOLVEREX.Controls.DevExpressExtensions.TreeList;
using Xunit;

namespace DevExpressExtensions.Tests
{
    public class ControlExtensionsTests
    {
        /// <summary>
        /// Children come from the Items list, and every column's cell value is Name; edits are
        /// ignored.
        /// </summary>
        class Folder : DevExpress.XtraTreeList.TreeList.IVirtualTreeListData
        {
            public string Name;
            public List<object> Items = new List<object>();
            public void VirtualTreeGetChildNodes(VirtualTreeGetChildNodesInfo info) => info.Children = Items;
            public void VirtualTreeGetCellValue(VirtualTreeGetCellValueInfo info) => info.Value = Name;
            public void VirtualTreeSetCellValue(VirtualTreeSetCellValueInfo info) { }
        }

        static DevExpress.XtraTreeList.TreeList Tree(Folder root)
        {
            var tree = new DevExpress.XtraTreeList.TreeList();
            var col = tree.Columns.Add();
            col.FieldName = "Name";
            col.Caption = "Name";
            col.VisibleIndex = 0;
            tree.DataSource = new XtraTreeListDataSourceWrapper(root);
            return tree;
        }

        /// <summary>
        /// root has the children a and b, and b has one child, b1.
        /// </summary>
        static Folder Sample() => new Folder
        {
            Name = "root",
            Items = { new Folder { Name = "a" }, new Folder { Name = "b", Items = { new Folder { Name = "b1" } } } }
        };

        /// <summary>
        /// The export writes to a relative name, so the current directory moves to a fresh folder
        /// for the call. finally puts the old directory back even if the call throws. The result
        /// joins that folder with the name the action returns.
        /// </summary>
        static string InTempDir(Func<string> action)
        {
            var dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            var old = Environment.CurrentDirectory;
            Environment.CurrentDirectory = dir;
            try { return Path.Combine(dir, action()); }
            finally { Environment.CurrentDirectory = old; }
        }

        /// <summary>
        /// An xlsx file is a zip archive; the first entry whose name contains worksheets/sheet
        /// holds the cell XML.
        /// </summary>
        static string SheetXml(string path)
        {
            using (var zip = ZipFile.OpenRead(path))
            using (var r = new StreamReader(zip.Entries.First(e => e.FullName.Contains("worksheets/sheet")).Open()))
                return r.ReadToEnd();
        }

        [Fact]
        public void DataSourceWrapper_ShowsTheWrappedObjectAsTheOnlyTopNode()
        {
            var root = Sample();
            var tree = Tree(root);

            var top = Assert.Single(tree.Nodes);
            // The single top node is the root object itself, and its children follow the order of
            // Folder.Items.
            Assert.Same(root, tree.GetRow(top.Id));
            Assert.Equal(new[] { "a", "b" }, top.Nodes.Select(n => n.GetValue("Name")));
        }

        [Fact]
        public void TreeNodeWalks_VisitTheBranch_AndMatchOnlyBelowTheStartNode()
        {
            var top = Tree(Sample()).Nodes[0];
            List<TreeListNode> found = null;
            // The predicate also matches top, yet the result holds only b and b1, because the
            // start node is never tested. found starts null and is filled through ref.
            top.GetMatchingNodes(n => ((string)n.GetValue("Name")).StartsWith("b") || n == top, ref found);
            var visited = new List<object>();
            // The walk includes the start node and goes depth-first: root, a, b, b1.
            top.PerformOnBranch(n => visited.Add(n.GetValue("Name")));

            Assert.Equal(new[] { "b", "b1" }, found.Select(n => n.GetValue("Name")));
            Assert.Equal(new object[] { "root", "a", "b", "b1" }, visited);
        }

        [Fact]
        public void TreeShowInExcel_WritesEveryNode_UnderTheCleanedName()
        {
            var tree = Tree(Sample());
            // The slash in the file name becomes an underscore, giving tree_export.xlsx, a name
            // relative to the temporary directory.
            var args = new ShowInExcelArgs("tree/export.xlsx") { ShowSaveAsDialog = false, OpenAfterExport = false, WorkSheetName = "Nodes" };
            string returned = null;
            var path = InTempDir(() => returned = tree.ShowInExcel(args));

            Assert.Equal("tree_export.xlsx", returned);
            var xml = SheetXml(path);
            Assert.Contains("b1", xml);
            // The export also leaves AutoWidth set in the tree's print options.
            Assert.True(tree.OptionsPrint.AutoWidth);
        }

        [Fact]
        public void GridShowInExcel_PassesDataCellsThroughTheConverter()
        {
            var grid = new GridControl();
            var grv = new GridView();
            grid.MainView = grv;
            grid.DataSource = new List<Point> { new Point(1, 2), new Point(3, 4) };
            grv.ApplyDefaultOptions();
            // The converter multiplies every int cell by 10, so the point (3, 4) writes X as 30.
            var args = new ShowInExcelArgs("points", e => { if (e.Value is int i) e.Value = i * 10; }) { ShowSaveAsDialog = false, OpenAfterExport = false };

            string returned = null;
            var path = InTempDir(() => returned = grv.ShowInExcel(args));

            // A name with no extension comes back unchanged.
            Assert.Equal("points", returned);
            Assert.Contains("<v>30</v>", SheetXml(path));
            // ApplyDefaultOptions has left the view read-only and without sorting.
            Assert.False(grv.OptionsBehavior.Editable);
            Assert.False(grv.OptionsCustomization.AllowSort);
        }

        [Fact]
        public void BarExtensions_LockTheManager_AndDisableABar()
        {
            using (var form = new Form())
            {
                var barManager = new BarManager { Form = form };
                var bar = new Bar { BarName = "Tools", DockStyle = BarDockStyle.Top };
                barManager.Bars.Add(bar);
                bar.LinksPersistInfo.Add(new LinkPersistInfo(new BarButtonItem { Caption = "Go" }));
                barManager.EndInit();
                form.Show();

                // ApplyDefaultOptions turns off all three customization switches, and
                // SetEnabled(false) disables the bar's control.
                barManager.ApplyDefaultOptions();
                bar.SetEnabled(false);

                Assert.False(barManager.AllowCustomization || barManager.AllowQuickCustomization || barManager.AllowMoveBarOnToolbar);
                Assert.False(bar.GetBarControl().Enabled);
            }
        }

        [Fact]
        public void PropertyGridDefaults_MapColorsAndBools_WithoutDuplicatesOnRepeat()
        {
            var pg = new PropertyGridControl();
            pg.ApplyDefaultOptions();
            // A second call must not add entries. The editor list still holds one entry each for
            // Color, Color? and bool, and the bool entry is a check edit.
            pg.ApplyDefaultOptions();

            Assert.Equal(new[] { typeof(Color), typeof(Color?), typeof(bool) }, pg.DefaultEditors.Select(d => d.EditingType));
            Assert.IsType<RepositoryItemCheckEdit>(pg.DefaultEditors.Last().Editor);
            Assert.Equal(LayoutViewStyle.SingleRecordView, pg.LayoutStyle);
        }
    }
}
