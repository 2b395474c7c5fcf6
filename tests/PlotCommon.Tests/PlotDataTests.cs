/*
 * Checks CommonPlotDataManager through ZoneManager, a minimal subclass that plots Zone against
 * Rate, grouped and sorted by X. Manager sets up a classification that merges zones A and B into
 * AB, a JIT filter Depth < 500, a Sum aggregate for Y, and a role filter Rate <> 20 on the Y
 * attribute that can be switched off. BuildPlotData must run before GetPlotData, RowCount or
 * PlotDataSchema are read. ResultsViewer then shows the built rows and exports them to CSV and
 * JSON through its save dialogs.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using DevExpress.XtraBars;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Grid;
using Newtonsoft.Json.Linq;
using SOLVEREX.Libraries.GenXPlotCommon;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;
using Xunit;
using static SOLVEREX.Libraries.GenXToolsCommon.cDataClassifier.cClassificationRule;

namespace PlotCommon.Tests
{
    public class PlotDataTests : WellsTestBase
    {
        /// <summary>A plug-in's data manager in its plainest form: X against Y, grouped by X, in X order.</summary>
        private class ZoneManager : CommonPlotDataManager
        {
            public ZoneManager(DataSourceManager dm) : base(dm, Table, "Zone") { }
            /// <summary>
            /// Both plotted attributes take part in classification, so the AB rule on Zone applies
            /// to X.
            /// </summary>
            protected override cDisplayAttribute[] GetClassificationAttributes() => new[] { XAttribute, YAttribute };
            protected override string GetGroupByString() { var l = new List<string>(); GetGroupBy(l, XAttribute); return string.Join(", ", l); }
            protected override string GetSortString() => GetSortBy("X", EnumsBase.SortOrderEnum.Ascending);
            protected override string GetSelectString()
            {
                var l = new List<string>();
                // X is selected without an aggregate, Y with the aggregate chosen by the caller,
                // and Qty as the count of Y.
                GetSelect(l, XAttribute, EnumsBase.AggregateType.None, "X");
                GetSelect(l, YAttribute, m_eYAggregateType, "Y");
                GetSelect(l, YAttribute, EnumsBase.AggregateType.Count, "Qty");
                return string.Join(", ", l);
            }
            /// <summary>
            /// A constant null Sort column, so the Row constructor always finds r["Sort"].
            /// </summary>
            protected override string GetSortSelect(string sSelect, string sFilter) => ", null [Sort]";
            protected override cPlotStatsBase GetPlotStatsObject() => null;
            protected override void InternalCustomizeTable(DataTable dt) => SetTableCaption(dt, "Y", YAttribute, m_eYAggregateType);
            protected override IPlotDataResult CreatePlotDataResult(Dictionary<string, object> row) => new Row(row);
        }

        private class Row : BasePlotDataResult
        {
            /// <summary>
            /// The base class takes the key, X, Y, quantity and sort value; the schema is expected
            /// to mark PK as hidden.
            /// </summary>
            public Row(Dictionary<string, object> r) : base(Convert.ToInt64(r["PK"]), r["X"], r["Y"], r["Qty"], r["Sort"]) { }
        }

        /// <summary>
        /// Builds a single string rule that replaces each value in the semicolon-separated list
        /// with the replacement, and returns the classifier as the string that is stored on the
        /// attribute.
        /// </summary>
        private static string Classify(string values, string replacement)
        {
            var rule = new cDataClassifier.cClassificationRule(eVariableType.vt_String) { ReplacementData = replacement };
            rule.SetValuesList(values);
            var dc = new cDataClassifier("");
            dc.AddRule(rule);
            return dc.ToString();
        }

        private static ZoneManager Manager(DataSourceManager dm, bool applyRateFilter)
        {
            var zone = dm.DisplayAttributeFromColumn(Table, "Zone");
            zone.DataClassificationRules = Classify("A;B", "AB");
            // Depth < 500 drops only O'Hara 6 (900).
            var m = new ZoneManager(dm) { JITSQLFilter = "[Depth] < 500", YAggregateType = EnumsBase.AggregateType.Sum };
            m.CreatePlotAttribute("X", zone, null, false);
            // The role filter Rate <> 20 applies only when applyRateFilter is true.
            m.CreatePlotAttribute("Y", dm.DisplayAttributeFromColumn(Table, "Rate"), new FilterDefinition { SQL = "[Rate] <> 20" }, applyRateFilter);
            return m;
        }

        [Fact]
        public async Task BuildPlotDataGivesClassifiedFilteredGroupedRows()
        {
            var dm = await WellsAsync();
            var m = Manager(dm, true);

            m.BuildPlotData();

            var rows = m.GetPlotData<Row>().Select(r => (r.X, Convert.ToDouble(r.Y), Convert.ToInt64(r.Qty))).ToList();
            // W2 (20) fails the rate filter, so AB sums W1 and W3 (10 + 30 = 40, 2 rows). C keeps
            // only W5 (5), because W4's empty Rate fails the filter.
            Assert.Equal(new[] { ((object)"AB", 40.0, 2L), ("C", 5.0, 1L) }, rows);
            Assert.Equal(2, m.RowCount);
            Assert.Equal("Rate (Sum) - [Y]", m.PlotDataSchema.Columns["Y"].Caption);
            Assert.Equal(MappingType.Hidden, m.PlotDataSchema.Columns["PK"].ColumnMapping);
        }

        [Fact]
        public async Task RoleFilterThatIsSwitchedOffIsNotApplied()
        {
            var dm = await WellsAsync();
            var m = Manager(dm, false);

            m.BuildPlotData();

            // Without the rate filter AB sums 10 + 20 + 30 = 60 over 3 rows. C still counts 1, so
            // W4's empty Rate is not counted.
            Assert.Equal(new[] { ((object)"AB", 60.0, 3L), ("C", 5.0, 1L) },
                m.GetPlotData<Row>().Select(r => (r.X, Convert.ToDouble(r.Y), Convert.ToInt64(r.Qty))).ToList());
        }

        [Fact]
        public async Task ResultsViewerShowsThePlotRowsAndExportsThem()
        {
            var dm = await WellsAsync();
            var m = Manager(dm, true);
            m.BuildPlotData();
            string csv = Path.Combine(Dir, "rows.csv"), json = Path.Combine(Dir, "rows.json");
            using (var host = new Form())
            {
                var viewer = new ResultsViewer { Dock = DockStyle.Fill };
                host.Controls.Add(viewer);
                host.Show();
                viewer.Populate(m.PlotDataSchema, m.RowCount, m.GetPlotData<Row>(), Table);
                var view = (GridView)UI.Find<GridControl>(viewer, "grdResults").MainView;

                Assert.Equal(2, view.DataRowCount);
                Assert.False(view.Columns["PK"].Visible);
                Assert.Equal("Rate (Sum) - [Y]", view.Columns["Y"].Caption);

                // The save dialog is expected to propose the table name; the steps type the export
                // path instead.
                var check = UI.OnDialog(f => UI.SaveAs(f, Table, csv));
                UI.Field<BarButtonItem>(viewer, "bbiCSV").PerformClick();
                check();
                check = UI.OnDialog(f => UI.SaveAs(f, Table, json));
                UI.Field<BarButtonItem>(viewer, "bbiJSON").PerformClick();
                check();
            }
            Assert.Contains("AB", File.ReadAllText(csv));
            // The JSON is an array of row objects in X order.
            Assert.Equal(new[] { "AB", "C" }, JArray.Parse(File.ReadAllText(json)).Select(r => (string)r["X"]));
        }
    }
}
