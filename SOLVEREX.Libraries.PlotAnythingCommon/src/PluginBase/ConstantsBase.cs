/*
 * Column names of the plot table; PK matches the alias given to X_PK_ in the select.
 */
namespace SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
{
    public abstract class ConstantsBase
    {
        public const string PK = "PK";
        public const string DATA_SORT = "Sort";
        public const string DATA_X = "X";
        public const string DATA_Y = "Y";
        public const string DATA_COUNT = "Qty";


    }
}
