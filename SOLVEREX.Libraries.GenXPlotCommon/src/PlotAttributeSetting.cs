/*
 * One attribute a plot uses in a role (X, Y, colour, ...) with the role's own filter and whether
 * that filter applies. Templates store the attribute by its column name: setting AttributeName
 * looks the attribute up through PlotSettingsBase.AttributeGetter, which the plot sets before it
 * reads a template.
 */
using Melvevan.Libraries.VelviTia;
using Newtonsoft.Json;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;

namespace SOLVEREX.Libraries.GenXPlotCommon
{
    public class PlotAttributeSetting : NotifyPropertyChangedHelper
    {
        private cDisplayAttribute _attribute;
        private string _attributeName;
        private FilterDefinition _filterDefinition;
        private bool _applyLocalFilter;

        [JsonIgnore]
        public cDisplayAttribute Attribute { get => _attribute; set => SetField(ref _attribute, value); }

        public string AttributeName
        {
            get => _attribute?.ColumnName ?? _attributeName;
            set
            {
                _attributeName = value;
                Attribute = string.IsNullOrEmpty(value) ? null : PlotSettingsBase.AttributeGetter?.Invoke(value);
            }
        }

        public FilterDefinition FilterDefinition { get => _filterDefinition; set => SetField(ref _filterDefinition, value); }
        public bool ApplyLocalFilter { get => _applyLocalFilter; set => SetField(ref _applyLocalFilter, value); }
    }
}
