/*
 * Base of the plug-ins' axis data managers. It holds the attribute of each plot role (X, Y, Sort
 * and whatever other roles the plug-in names) with the role's filter, the Y aggregate and sort
 * order, and the just-in-time SQL filter of the plot's filter panel. Before classification the
 * source rows are filtered by that JIT filter and by every role filter that is switched on; after
 * classification nothing more is filtered.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;

namespace SOLVEREX.Libraries.GenXPlotCommon
{
    public abstract class CommonPlotDataManager : BasePlotDataManager
    {
        private readonly Dictionary<string, (cDisplayAttribute Attribute, FilterDefinition Filter, bool ApplyLocalFilter)> _plotAttributes = new();

        protected EnumsBase.AggregateType m_eYAggregateType = EnumsBase.AggregateType.None;
        protected EnumsBase.SortOrderEnum m_eYSortType = EnumsBase.SortOrderEnum.None;

        protected CommonPlotDataManager(DataSourceManager oDataMan, string sTableName, string column) : base(oDataMan, sTableName, column)
        {
        }

        public string JITSQLFilter { get; set; }
        public EnumsBase.AggregateType YAggregateType { get => m_eYAggregateType; set => m_eYAggregateType = value; }
        public EnumsBase.SortOrderEnum YSortOrder { get => m_eYSortType; set => m_eYSortType = value; }

        public cDisplayAttribute XAttribute => FindAttribute("X");
        public cDisplayAttribute YAttribute => FindAttribute("Y");
        public cDisplayAttribute SortAttribute => FindAttribute("Sort");

        public void ClearAllAttributes() => _plotAttributes.Clear();

        /// <summary>
        /// Sets (or replaces) the attribute of a role; a null attribute leaves the role empty.
        /// </summary>
        public void CreatePlotAttribute(string sRole, cDisplayAttribute oAttr, FilterDefinition oFilter, bool bApplyLocalFilter)
        {
            _plotAttributes[sRole] = (oAttr, oFilter, bApplyLocalFilter);
        }

        protected cDisplayAttribute FindAttribute(string sRole) => _plotAttributes.TryGetValue(sRole, out var p) ? p.Attribute : null;

        protected abstract void InternalCustomizeTable(DataTable dt);

        protected override void CustomizeTable(DataTable dt) => InternalCustomizeTable(dt);

        protected override List<string> GetPreClassificationFilters()
        {
            var lstFilters = new List<string>();
            if (!string.IsNullOrEmpty(JITSQLFilter)) lstFilters.Add(JITSQLFilter);
            lstFilters.AddRange(_plotAttributes.Values
                .Where(p => p.Attribute != null && p.ApplyLocalFilter && !string.IsNullOrEmpty(p.Filter?.SQL))
                .Select(p => p.Filter.SQL));
            return lstFilters;
        }

        protected override List<string> GetPostClassificationFilters() => new List<string>();
    }
}
