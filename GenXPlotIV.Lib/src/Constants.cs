/*
 * Shared names for the Size, Symbol and Color data columns, the trend split key and the axis key
 * prefix, plus a fixed grey for disabled items.
 */
using SOLVEREX.Libraries.GenXPlotCommon;
using System.Drawing;
using System.Runtime.CompilerServices;

namespace GenXPlotIV
{
    public class Constants : XPlotConstantsCommon
    {
        public const string DATA_SIZE = "Size";
        public const string DATA_SYMBOL = "Symbol";
        public const string DATA_COLOR = "Color";
        public const string TREND_SPLIT = "TrendSplit";
        public const string AXISKEY_PREFIX = "_G_";


        public static Color DisabledColor => Color.FromArgb(211,211,211);
    }
}
