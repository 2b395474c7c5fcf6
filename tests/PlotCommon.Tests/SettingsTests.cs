/*
 * Round-trips a PlotSettingsBase subclass through Json.NET and checks that the attribute comes
 * back as the very object of the data set, looked up by name through the static
 * PlotSettingsBase.AttributeGetter. It also checks that frmTitle writes its edits into
 * TitleSettings and raises a single change for them.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Threading.Tasks;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using Krypton.Toolkit;
using Newtonsoft.Json;
using SOLVEREX.Libraries.GenXPlotCommon;
using SOLVEREX.Libraries.GenXToolsCommon;
using Xunit;

namespace PlotCommon.Tests
{
    public class SettingsTests : WellsTestBase
    {
        private class Settings : PlotSettingsBase
        {
            /// <summary>
            /// Extra settings on top of the base ones, so nested attribute, filter and legend
            /// values travel through the template.
            /// </summary>
            public PlotAttributeSetting X { get; set; } = new PlotAttributeSetting();
            public LegendSettings Legend { get; set; } = new LegendSettings();
        }

        [Fact]
        public async Task SettingsSurviveATemplateWithTheAttributeLookedUpByName()
        {
            var dm = await WellsAsync();
            var depth = dm.DisplayAttributeFromColumn(Table, "Depth");
            var settings = new Settings { JITFilter = "([Zone] = 'A')", JITDXFilter = "[Zone] = 'A'" };
            settings.X.Attribute = depth;
            settings.X.FilterDefinition = new FilterDefinition { ConfigurationString = "[Depth] > 1", SQL = "([Depth] > 1)" };
            settings.Legend.Alignment = LegendSettings.AlignmentEnum.Left;
            settings.TitleSettings.TitleFont.Size = 20;
            // Auto writes type names only where the runtime type differs from the declared one.
            var json = new JsonSerializerSettings { TypeNameHandling = TypeNameHandling.Auto };

            string template = JsonConvert.SerializeObject(settings, json);
            Settings back;
            // AttributeGetter is static, so it is set only around deserialization and cleared in
            // finally to keep it from leaking into other tests. Assert.Same below shows that the
            // name is resolved to the data set's own attribute object.
            PlotSettingsBase.AttributeGetter = name => dm.DisplayAttributeFromColumn(Table, name);
            try { back = JsonConvert.DeserializeObject<Settings>(template, json); }
            finally { PlotSettingsBase.AttributeGetter = null; }

            Assert.Same(depth, back.X.Attribute);
            Assert.Equal("([Depth] > 1)", back.X.FilterDefinition.SQL);
            Assert.Equal(LegendSettings.AlignmentEnum.Left, back.Legend.Alignment);
            Assert.Equal(20, back.TitleSettings.TitleFont.Size);
            Assert.Equal("[Zone] = 'A'", back.JITDXFilter);
        }

        [Fact]
        public void TitleFormWritesTheSettingsBackAsOneTitleSettingsChange()
        {
            var settings = new TitleSettings();
            var changes = new List<string>();
            settings.PropertyChanged += (s, e) => changes.Add(e.PropertyName);
            using (var frm = new frmTitle())
            {
                frm.Initialize(settings);
                frm.Show();
                UI.Find<KryptonTextBox>(frm, "ktxtLabel").Text = "Rates by zone";
                // Bold off and italic on should leave exactly FontStyle.Italic.
                UI.Find<KryptonCheckBox>(frm, "kchkBold").Checked = false;
                UI.Find<KryptonCheckBox>(frm, "kchkItalic").Checked = true;
                UI.Find<SimpleButton>(frm, "btnOK").PerformClick();
            }
            // Three edits and OK are expected to raise one PropertyChanged, named TitleSettings,
            // rather than one per field.
            Assert.Equal(new[] { "TitleSettings" }, changes);
            Assert.Equal("Rates by zone", settings.ChartCustomTitle);
            Assert.Equal(FontStyle.Italic, settings.TitleFont.Style);
            // GetFont is expected to build a font with the same style as the stored one.
            Assert.Equal(FontStyle.Italic, settings.TitleFont.GetFont().Style);
        }
    }
}
