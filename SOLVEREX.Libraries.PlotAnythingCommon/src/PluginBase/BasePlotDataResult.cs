/*
 * Base for the results returned by CreatePlotDataResult, holding the key, X, Y, quantity and sort
 * values passed to the constructor; all of them can be set again later.
 */
using SOLVEREX.Libraries.PlotAnythingCommon;
namespace SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
{
    public abstract class BasePlotDataResult : IPlotDataResult
    {
        public BasePlotDataResult(long pk, object x, object y, object qty, object sort)
        {
            PK = pk;
            X = x;
            Y = y;
            Qty = qty;
            Sort = sort;
        }

        public long PK { get; set; }

        public object X { get; set; }

        public object Y { get; set; }

        public object Qty { get; set; }

        public object Sort { get; set; }



    }
}
