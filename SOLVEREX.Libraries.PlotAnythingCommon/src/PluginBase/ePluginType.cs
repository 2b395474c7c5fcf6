/*
 * Plug-in kinds reported by IPlotAnythingPlugin.PluginType, with None as zero.
 */
namespace SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
{
    public enum ePluginType
    {
        None = 0,
        Plot = 1,
        Map = 2,
        Table = 3,
        Updateable,
        Query,
        AnalysisTool,
        Toolbox,
        ScriptedPlugin,
    }
}
