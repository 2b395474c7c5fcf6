/*
 * Drives the attributes tree by sending mouse events at pixel positions and checks what each
 * column does. A click in the name area puts the attribute in the property grid, and the icon
 * columns toggle identity, set or clear a filter, and pick a colour. Each test starts the main
 * form on a set with one source named Fruit. Dialog handlers are registered with Ui.When before
 * the click that opens the dialog, and the action it returns is called after the click.
 */
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.PlotAnythingCommon;
using Xunit;

namespace GenXPlotUI.Tests
{
    /// <summary>The attributes tree: rows in a tree view style (no header), the icon columns at the right edge.</summary>
    public class AttributeTests : MainFormTestBase
    {
        /// <summary>
        /// Maps the visible node at that index to its bound attribute through the node's Id.
        /// </summary>
        private cDisplayAttribute Attribute(int row) => (cDisplayAttribute)Main.tlvAttributes.GetRow(Main.tlvAttributes.Nodes[row].Id);

        /// <summary>A left click on a row, in the column whose right edge is the given distance from the tree's right edge.</summary>
        private void ClickCell(int row, int fromRight, int clicks = 1)
        {
            // The x position is measured from the right edge, so the icon columns are found
            // whatever the tree's width; y lands 5 px into the row, so with 20 px rows, row 1
            // gives y = 25.
            var at = new MouseEventArgs(MouseButtons.Left, clicks, Main.tlvAttributes.ClientSize.Width - fromRight, row * Main.tlvAttributes.RowHeight + 5, 0);
            // Calls the protected handlers directly; a double click uses OnMouseDoubleClick in
            // place of OnMouseDown, and both are followed by OnMouseUp.
            Ui.Call(Main.tlvAttributes, clicks == 2 ? "OnMouseDoubleClick" : "OnMouseDown", at);
            Ui.Call(Main.tlvAttributes, "OnMouseUp", at);
        }

        [Fact]
        public void ASelectedAttributeIsEditedInThePropertyGrid()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit));
            // 200 px from the right falls outside the icon columns, so the click only selects row
            // 1.
            ClickCell(1, 200);
            var pg = Field<DevExpress.XtraVerticalGrid.PropertyGridControl>("pg");
            Assert.Same(Attribute(1), pg.SelectedObject);
            Assert.True(pg.Height > 100, $"the grid is squeezed to {pg.Height} px");
            System.ComponentModel.TypeDescriptor.GetProperties(pg.SelectedObject)["DisplayName"].SetValue(pg.SelectedObject, "Mass");
            // Raises the grid's value-changed event by hand so the tree picks up the new display
            // name.
            Ui.Call(Ui.Find<PropertyGrid>(pg), "OnPropertyValueChanged", new PropertyValueChangedEventArgs(null, "Weight"));
            Assert.Contains("Mass", Main.tlvAttributes.Nodes.Select(n => n.GetValue(Main.tlcName)));
        }

        [Fact]
        public void TheIdentityAndFilterColumnsToggleOnAClick()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit));
            var name = Attribute(0);
            Assert.Equal("Name", name.ColumnName);
            // 16 px from the right is the identity column; a second click turns it off again.
            ClickCell(0, 16);
            Assert.True(name.Identity);
            ClickCell(0, 16);
            Assert.False(name.Identity);

            var filter = Ui.When<frmAttributeFilter>(f => { Ui.Field<DevExpress.XtraGrid.Views.Grid.GridView>(f, "grvResults").ActiveFilterString = "[Data] = 'apple'"; Assert.True(Ui.Click(f, "OK")); });
            // 48 px from the right is the filter column: the first click opens the filter dialog,
            // and the filter set on its Data column is stored on the attribute against Name.
            ClickCell(0, 48);
            filter();
            Assert.Equal("[Name] = 'apple'", name.FilterDefinition.ConfigurationString);
            // A click on an attribute that already has a filter clears it without showing a
            // dialog.
            ClickCell(0, 48);
            Assert.False(name.HasFilter);
        }

        [Fact]
        public void TheColourColumnPicksTheDefaultColour()
        {
            Start(MakeSet("fruit.xdb", "Fruit", Fruit));
            var name = Attribute(0);
            Color before = name.DefaultColor;
            var dialog = Ui.When(f => f.GetType().FullName.Contains("CommonDialog"), f => Assert.True(Ui.Click(f, "OK")));
            // 82 px from the right opens the colour dialog; pressing OK without choosing keeps the
            // same ARGB value.
            ClickCell(0, 82);
            dialog();
            Assert.Equal(before.ToArgb(), name.DefaultColor.ToArgb());
        }
    }
}
