/*
 * Tests that the property-grid type editors open their dialogs on the value being edited and hand
 * back the right value, and that a newly added numeric attribute takes its colour from the data
 * set's palette. Each dialog test arms Ui.WhenShown before calling EditValue, because EditValue
 * blocks inside the modal dialog. The timer callback then inspects the open form and clicks its
 * closing button, and the asserts run after the dialog has returned. Context stands in for the
 * property grid: it supplies the edited attribute as Instance and itself as the editor service
 * that shows dialogs.
 */
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.Attributes;
using SOLVEREX.Libraries.GenXToolsCommon.CustomProperties;
using SOLVEREX.Libraries.GenXToolsCommon.Palettes;
using Xunit;
using Rule = SOLVEREX.Libraries.GenXToolsCommon.cDataClassifier.cClassificationRule;

namespace GenXData.Tests
{
    public class EditorTests : DataSetTestBase
    {
        [Fact]
        public void CustomPropertiesEditorOpensOnTheLookupTableAndEditsItsEntries()
        {
            var table = new CustomPropertyCollection();
            table.Add(new CustomProperty("apple", Color.Red));
            table.Add(new CustomProperty("banana", Color.Yellow));
            object shown = null;
            string[] rows = null;
            // Armed before EditValue, which does not return until frmCustomCollection closes; the
            // callback runs on that dialog's message loop.
            Ui.WhenShown(f => f is frmCustomCollection, f =>
            {
                var grid = Ui.Find<PropertyGrid>(f);
                shown = grid.SelectedObject;
                // Climbs to the top grid item so that rows can be read from the whole grid, not
                // just the selected branch.
                GridItem root = grid.SelectedGridItem;
                while (root?.Parent != null) root = root.Parent;
                // Takes the items one level below the root's children, which flattens a single
                // level of grouping; the labels are sorted so the grid's display order does not
                // affect the assert.
                rows = root.GridItems.Cast<GridItem>().SelectMany(c => c.GridItems.Cast<GridItem>()).Select(g => g.Label).OrderBy(l => l).ToArray();
                // Changes the value through the grid's browsable property descriptor, so the
                // assert on table["banana"] checks that grid edits land in the table entry itself.
                TypeDescriptor.GetProperties(shown, new System.Attribute[] { BrowsableAttribute.Yes })["banana"].SetValue(null, Color.Gold);
                // Returning true stops the timer; if no enabled Close button is found, polling
                // continues until the 200-tick limit closes every open form.
                return Ui.Click(f, "Close");
            });
            // The editor edits the collection in place, so it returns the same instance it was
            // given.
            Assert.Same(table, new CustomPropertyUIEditor().EditValue(null, null, table));
            Assert.Same(table, shown);
            Assert.Equal(new[] { "apple", "banana" }, rows);
            Assert.Equal(Color.Gold, ((CustomProperty)table["banana"]).Value);
        }

        [Fact]
        public async Task ClassificationRulesEditorOpensOnTheAttributesRules()
        {
            var dm = NewSet();
            await AddClip(dm);
            var name = dm.DisplayAttributeFromColumn("Fruit", "Name");
            var rule = new Rule(Rule.eVariableType.vt_String) { ReplacementData = "Fruit" };
            string listed = null;
            Ui.WhenShown(f => f is frmDataClassificationRules, f =>
            {
                listed = string.Join("|", Ui.Find<ListView>(f).Items.Cast<ListViewItem>().Select(i => i.Text));
                return Ui.Click(f, "OK");
            });
            // Both the context and the provider are a Context on the Name attribute; GetService
            // returns the Context itself as the editor service, which shows the rules dialog.
            object edited = new DataClassificationRulesUIEditor().EditValue(new Context(name), new Context(name), rule.RuleString());
            Assert.Equal("Use Fruit where is in  (<<VALUE>>)", listed);
            // Pressing OK without changes returns the incoming rule string unchanged.
            Assert.Equal(rule.RuleString(), edited);
            // LastTitle is taken from the Text of the form the timer found.
            Assert.Equal("Data Classification Rules for Name", Ui.LastTitle);
        }

        [Fact]
        public async Task ANewAttributeTakesItsColourFromTheDataSetsPalette()
        {
            var dm = NewSet();
            await AddLas(dm);
            // Colours are compared by ARGB because Color equality also compares the colour's name,
            // not just its value.
            Assert.Contains(dm.NumericAttributeFromColumn("Well", "DT").DefaultColor.ToArgb(), PaletteManager.GetPalette(dm.GlobalProperties.ColorPalette).Select(c => c.ToArgb()));
        }

        /// <summary>What a property grid hands a UITypeEditor: the edited object and the editor service.</summary>
        private class Context : ITypeDescriptorContext, IWindowsFormsEditorService
        {
            public Context(object instance) { Instance = instance; }
            public object Instance { get; }
            public IContainer Container => null;
            public PropertyDescriptor PropertyDescriptor => null;
            /// <summary>
            /// Only the editor service is available; a request for any other service gets null.
            /// </summary>
            public object GetService(System.Type t) => t == typeof(IWindowsFormsEditorService) ? this : null;
            public bool OnComponentChanging() => true;
            public void OnComponentChanged() { }
            public void CloseDropDown() { }
            public void DropDownControl(Control control) { }
            /// <summary>
            /// Shows the dialog modally, so the editor blocks here while the WhenShown timer drives
            /// the form.
            /// </summary>
            public DialogResult ShowDialog(Form dialog) => dialog.ShowDialog();
        }
    }
}
