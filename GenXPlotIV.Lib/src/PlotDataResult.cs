/*
 * Represents one plotted data row. The key, X, Y, count and sort values go to the base result, and
 * the values that drive color, symbol and size are kept here as untyped objects.
 */
using System;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using System.Windows.Forms;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;

namespace GenXPlotIV
{
    public class PlotDataResult : BasePlotDataResult
    {
        public PlotDataResult(long pk, Object x, Object y, Object yCount, Object sort, Object colorValue, Object symbolValue, Object sizeValue) : base(pk, x, y, yCount, sort)
        {
            Color = colorValue;
            Symbol = symbolValue;
            Size = sizeValue;
        }

        public object Color { get; set; }
        public object Symbol { get; set; }
        public object Size { get; set; }
    }
}
