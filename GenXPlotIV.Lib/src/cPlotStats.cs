/*
 * Adds the Color, Symbol and Size attributes to the statistics the base stats class gathers;
 * AxisDataManager supplies this object.
 */
using GenXPlotIV;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;

namespace GenXPlotIV
{
    ///<summary>Plot statistics</summary>

    public class cPlotStats : cPlotStatsBase
    {
        protected override void BuildRequiredAttributes()
        {
            AddAttributeStat("Color");
            AddAttributeStat("Symbol");
            AddAttributeStat("Size");
        }
    }
}
