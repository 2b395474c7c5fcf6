/*
 * One plotted row: its key, X and Y values, quantity and sort value.
 */
namespace SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
{
    public interface IPlotDataResult
    {
        long PK { get; set; }

        object X { get; set; }

        object Y { get; set; }

        object Qty { get; set; }

        object Sort { get; set; }
    }
}
