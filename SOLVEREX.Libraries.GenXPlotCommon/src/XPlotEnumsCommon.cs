/*
 * Common base for the plot enum sets. It adds nothing to EnumsBase.
 */
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;

namespace SOLVEREX.Libraries.GenXPlotCommon
{
    public abstract class XPlotEnumsCommon : EnumsBase
    {
    }
}
