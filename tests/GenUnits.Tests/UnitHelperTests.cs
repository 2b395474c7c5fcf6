/*
 * Tests the unit registry, conversions between units and the property-grid unit picker. Code turns
 * a caption into the numeric unit code that the conversion calls take together with a group code.
 * The picker tests hand DisplayUnitsUIEditor a DialogService that shows the form modally and runs
 * a callback on it once shown. The callback checks the controls, changes them and presses OK,
 * after which the test checks the cDisplayUnits edited in place.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using SOLVEREX.Libraries.GenUnits;
using Xunit;

namespace GenUnits.Tests
{
    public class UnitHelperTests
    {
        /// <summary>
        /// xUnit builds a new instance for each test, so the units are initialized before every
        /// test.
        /// </summary>
        public UnitHelperTests() => UnitHelper.InitializeUnits("tester");

        private static int Code(string caption) => UnitHelper.GetUnit(caption).Code;

        [Fact]
        public void ConvertsToAndFromSIAndBetweenUnitsOfAGroup()
        {
            // 10 ft is 3.048 m and 100 deg C is 212 deg F. The -40 case is equal in both scales,
            // which checks the offset as well as the factor.
            Assert.Equal(3.048, UnitHelper.ToSIFrom(10, GroupCodeEnum.Depth_Length_Distance, Code("ft")), 9);
            Assert.Equal(212, UnitHelper.FromSITo(100, GroupCodeEnum.Temperature, Code("deg F")), 9);
            Assert.Equal(-40, UnitHelper.ToSIFrom(-40, GroupCodeEnum.Temperature, Code("deg F")), 9);
            // With IN internal and MM for display, 8.5 * 25.4 = 215.9.
            var units = new cDisplayUnits(GroupCodeEnum.Diameter_Bit_BHA_Casing, Code("IN"), Code("MM"));
            Assert.Equal(215.9, units.Convert(8.5), 9);
            // The target unit comes first and the source second: 1 M is 1000 MM.
            Assert.Equal(1000, units.ConvertToFrom(1, Code("MM"), Code("M")), 9);
            Assert.Equal("Diameter (Bit, BHA, Casing) [IN => MM]", units.ToString());
        }

        [Fact]
        public void FormulaChainsFieldToSIToDisplay()
        {
            // Each formula holds a {0} slot, so formatting one into the other nests them: x - 32,
            // times 5 / 9, then plus 273.15 for kelvin.
            string formula = string.Format(UnitHelper.FormulaToSIFrom(GroupCodeEnum.Temperature, Code("deg F")), "x");
            formula = string.Format(UnitHelper.FormulaFromSITo(GroupCodeEnum.Temperature, Code("K")), formula);
            Assert.Equal(string.Format("((x - 32) * {0} / 1) + 273.15", 0.5555555555555556), formula);
        }

        [Fact]
        public void ConnectorAndLasCaptionsResolveToTheirGroups()
        {
            foreach (var caption in new[] { "Wh", "W", "V", "A", "Hz", "sec", "deg C", "M", "FT", "GAPI", "OHMM", "G/C3", "V/V", "US/F", "IN" })
                Assert.NotNull(UnitHelper.GetUnit(caption));
            Assert.Equal(GroupCodeEnum.Depth_Length_Distance, UnitHelper.GetGroupFromUnit(Code("m")));
            Assert.Equal(GroupCodeEnum.Power, UnitHelper.GetGroupFromUnit(Code("W")));
            // Wh resolves to a unit but belongs to no group, and a caption such as "1A" resolves
            // to nothing.
            Assert.Equal(GroupCodeEnum.None, UnitHelper.GetGroupFromUnit(Code("Wh")));
            Assert.Null(UnitHelper.GetUnit("1A"));
        }

        [Fact]
        public void UnknownGroupOrUnitIsRefused()
        {
            // A unit outside the given group, an unknown code and the None group are each refused
            // with ArgumentException.
            Assert.Throws<ArgumentException>(() => UnitHelper.ToSIFrom(1, GroupCodeEnum.Salinity, Code("FT")));
            Assert.Throws<ArgumentException>(() => UnitHelper.FromSITo(1, GroupCodeEnum.Depth_Length_Distance, 999));
            Assert.Throws<ArgumentException>(() => UnitHelper.FormulaToSIFrom(GroupCodeEnum.None, Code("FT")));
        }

        [Fact]
        public void ConvertingAMissingValueFails()
        {
            // Assert.Throws matches the exact type, so a null value must raise a plain Exception,
            // not an ArgumentException.
            var ex = Assert.Throws<Exception>(() => UnitHelper.ToSIFrom(null, GroupCodeEnum.Depth_Length_Distance, Code("FT")));
            Assert.Contains("Field Value has not been set", ex.Message);
        }

        [Fact]
        public void UnitPickerOpensWithTheUnitsOfTheAttributesGroup()
        {
            // The dialog is expected to list only the Temperature units with deg C selected as
            // internal. Picking K and pressing OK changes the display unit.
            var value = new cDisplayUnits(GroupCodeEnum.Temperature, Code("deg C"), Code("deg F"));
            var service = new DialogService(form =>
            {
                var internalUnits = (ComboBox)form.Controls.Find("cboInternalUnit", true)[0];
                var displayUnits = (ComboBox)form.Controls.Find("cboDisplayUnit", true)[0];
                Assert.Equal(new[] { "deg C", "deg F", "K" }, internalUnits.Items.Cast<Unit>().Select(u => u.Caption));
                Assert.Equal("deg C", ((Unit)internalUnits.SelectedItem).Caption);
                Assert.True(displayUnits.Enabled);
                displayUnits.SelectedItem = UnitHelper.GetUnit("K");
                ((Button)form.Controls.Find("cmdOK", true)[0]).PerformClick();
            });
            // EditValue returns the very object it was given, changed in place.
            var result = (cDisplayUnits)new DisplayUnitsUIEditor().EditValue(new Context(), service, value);
            Assert.Same(value, result);
            Assert.Equal(Code("K"), result.DisplayUnitId);
            Assert.Equal(GroupCodeEnum.Temperature, result.UnitTypeId);
        }

        [Fact]
        public void UnitPickerNoConversionClearsTheUnits()
        {
            var value = new cDisplayUnits(GroupCodeEnum.Time, Code("sec"), Code("hr"));
            var service = new DialogService(form =>
            {
                ((RadioButton)form.Controls.Find("optNoUnit", true)[0]).Checked = true;
                Assert.False(form.Controls.Find("cboUnitType", true)[0].Enabled);
                ((Button)form.Controls.Find("cmdOK", true)[0]).PerformClick();
            });
            new DisplayUnitsUIEditor().EditValue(new Context(), service, value);
            Assert.Equal(GroupCodeEnum.None, value.UnitTypeId);
            Assert.Equal(-1, value.DisplayUnitId);
        }

        /// <summary>
        /// Serves both as the service provider and as the editor service it returns, so the editor
        /// finds it through GetService.
        /// </summary>
        private class DialogService : IWindowsFormsEditorService, IServiceProvider
        {
            private readonly Action<Form> _onShown;
            public DialogService(Action<Form> onShown) => _onShown = onShown;
            public object GetService(Type serviceType) => serviceType == typeof(IWindowsFormsEditorService) ? this : null;
            public DialogResult ShowDialog(Form dialog)
            {
                Exception failure = null;
                // The callback is posted with BeginInvoke from Shown so it runs once the modal
                // loop is pumping. A failure inside it closes the dialog and is rethrown after
                // ShowDialog returns, so the test fails instead of hanging on an open form.
                dialog.Shown += (s, e) => dialog.BeginInvoke(new Action(() =>
                {
                    try { _onShown(dialog); } catch (Exception ex) { failure = ex; dialog.Close(); }
                }));
                var result = dialog.ShowDialog();
                if (failure != null) throw failure;
                return result;
            }
            public void CloseDropDown() { }
            public void DropDownControl(Control control) { }
        }

        /// <summary>
        /// A minimal descriptor context: no container or property descriptor, and component changes
        /// are always allowed.
        /// </summary>
        private class Context : ITypeDescriptorContext
        {
            public IContainer Container => null;
            public object Instance => this;
            public PropertyDescriptor PropertyDescriptor => null;
            public object GetService(Type serviceType) => null;
            public bool OnComponentChanging() => true;
            public void OnComponentChanged() { }
        }
    }
}
