/*
 * Contract a host uses to list and launch plot, map or table plug-ins. It covers identity and
 * toolbox metadata, the name of the data source the plug-in expects, and its kind. Two factory
 * methods build the main form from a parent form, the selected table, the data and template
 * managers and a demo flag, one by returning the form and one by filling a ref parameter.
 */
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates;
using System.Drawing;
using System.Windows.Forms;
using SOLVEREX.Libraries.PlotAnythingCommon.UI;

namespace SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
{
    public interface IPlotAnythingPlugin
    {
        string PluginId { get; }
        string DisplayName { get; }
        string Description { get; }
        Image ToolboxIcon { get; }

        string DataSourceName { get; } // whats the name of the data source this form connects to

        ePluginType PluginType { get; }

        bool IsLegacy { get; }

        frmPlotAnythingBase CreateMainForm(Form frmParent, string sSelectedTableName, DataSourceManager oDataMan, TemplateManagerBase oTemplateMan, bool bDemoMode);

        void InternalCreateMainForm(ref frmPlotAnythingBase oMainForm, Form frmParent, string sSelectedTableName, DataSourceManager oDataMan, TemplateManagerBase oTemplateMan, bool bDemoMode);



    }
}
