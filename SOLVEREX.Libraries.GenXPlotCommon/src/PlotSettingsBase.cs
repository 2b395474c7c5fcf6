/*
 * Base of a plug-in's plot settings: the title, the just-in-time filter of the plot's filter panel
 * (as SQL for the data and as criteria text for the panel) and extra attribute filters.
 * AttributeGetter resolves attribute names read from templates (see PlotAttributeSetting).
 */
using System.Collections.Generic;
using Melvevan.Libraries.VelviTia;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;

namespace SOLVEREX.Libraries.GenXPlotCommon
{
    public abstract class PlotSettingsBase : NotifyPropertyChangedHelper
    {
        private TitleSettings _titleSettings = new TitleSettings();
        private string _jitFilter;
        private string _jitDXFilter;

        public static BasePlotDataManager.GetAttributeFromName AttributeGetter { get; set; }

        public TitleSettings TitleSettings { get => _titleSettings; set => SetField(ref _titleSettings, value); }
        public string JITFilter { get => _jitFilter; set => SetField(ref _jitFilter, value); }
        public string JITDXFilter { get => _jitDXFilter; set => SetField(ref _jitDXFilter, value); }
        public List<PlotAttributeSetting> AdditionalFilters { get; set; } = new List<PlotAttributeSetting>();
    }
}
