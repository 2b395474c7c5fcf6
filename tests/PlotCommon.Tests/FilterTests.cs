/*
 * Checks that SQLiteWhereGenerator turns DevExpress criteria strings into SQLite WHERE text, both
 * as exact text and by the number of Wells rows that ViewingDataManager counts with it. It also
 * checks that the Apply button of AttributeFilter raises ApplyFilter with the SQL and with the
 * criteria text as entered.
 */
using System.Linq;
using System.Threading.Tasks;
using DevExpress.Data.Filtering;
using SOLVEREX.Libraries.PlotAnythingCommon;
using SOLVEREX.Libraries.PlotAnythingCommon.UI;
using Xunit;

namespace PlotCommon.Tests
{
    public class FilterTests : WellsTestBase
    {
        /// <summary>
        /// Parses the criteria and converts the result; an empty string gives a null WHERE, as
        /// NoCriteriaGiveNoWhere expects.
        /// </summary>
        private static string Where(string criteria) => new SQLiteWhereGenerator().Process(CriteriaOperator.Parse(criteria));

        [Fact]
        public async Task CriteriaBecomeAnSQLiteWhereThatSelectsTheRows()
        {
            var dm = await WellsAsync();
            var viewing = new ViewingDataManager(dm, Table);

            string sql = Where("[Zone] In ('A', 'C') And [Rate] > 5");

            Assert.Equal("(([Zone] in ('A', 'C')) and ([Rate] > 5))", sql);
            // Zones A and C hold W1 (10), W2 (20), W4 (empty) and W5 (5); only W1 and W2 have a
            // Rate above 5.
            Assert.Equal(2, viewing.TotalRows(sql));
        }

        [Fact]
        public async Task DatesStartsWithAndEmptyTestsSelectTheRightRows()
        {
            var dm = await WellsAsync();
            var viewing = new ViewingDataManager(dm, Table);

            // From 2020-03-05 on there are W3, W4, W5 and O'Hara 6; W4 has no Rate, which leaves
            // 3.
            Assert.Equal(3, viewing.TotalRows(Where("[Spud] >= #2020-03-05# And [Rate] Is Not Null")));
            // The doubled quote escapes the apostrophe, so the prefix matches "O'Hara 6".
            Assert.Equal(1, viewing.TotalRows(Where("StartsWith([Well], 'O''Hara')")));
            Assert.Equal(0, viewing.TotalRows(Where("StartsWith([Well], 'W_')")));    // _ is no wildcard
            Assert.Equal(1, viewing.TotalRows(Where("EndsWith([Well], '4')")));
            // Only W4 has an empty Rate in the data.
            Assert.Equal(1, viewing.TotalRows(Where("IsNullOrEmpty([Rate])")));
        }

        [Fact]
        public void NoCriteriaGiveNoWhere()
        {
            Assert.Null(Where(""));
        }

        [Fact]
        public void AttributeFilterAppliesItsCriteriaAsSQLAndAsText()
        {
            string sql = null, dx = null;
            using (var filter = new AttributeFilter())
            {
                filter.ApplyFilter += (s, d) => { sql = s; dx = d; };
                filter.CurrentFilterString = "[Zone] = 'A' Or [Depth] Between(100, 300)";
                // The Apply button is found by its designer name inside the filter control, and
                // clicking it raises ApplyFilter.
                UI.Find<DevExpress.XtraEditors.SimpleButton>(filter, "cmdApply").PerformClick();
            }
            Assert.Equal("(([Zone] = 'A') or ([Depth] between 100 and 300))", sql);
            Assert.Equal("[Zone] = 'A' Or [Depth] Between(100, 300)", dx);
        }
    }
}
