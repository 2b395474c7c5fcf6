/*
 * Shared plot constants built on ConstantsBase. Adds one data constant, the label key.
 */
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;

namespace SOLVEREX.Libraries.GenXPlotCommon
{
    public abstract class XPlotConstantsCommon : ConstantsBase
    {
        #region Data

        public const string DATA_LABEL = "Label";

        #endregion    

    }
}
