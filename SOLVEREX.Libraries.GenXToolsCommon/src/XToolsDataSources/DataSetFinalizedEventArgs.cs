/*
 * An empty event argument type that carries no data; it has meaning only through the event it
 * accompanies.
 */
using DevExpress.XtraTreeList.ViewInfo;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;

namespace SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
{
    public class DataSetFinalizedEventArgs
    {
        public DataSetFinalizedEventArgs() : base()
        {
        }
    }
}
