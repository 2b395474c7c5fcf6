/*
 * Base for plug-ins: CreateMainForm stores the demo flag, managers and selected table, then has
 * the subclass build the form through InternalCreateMainForm and marks it as no longer loading.
 * The subclass supplies identity, description, icon, type and legacy status.
 */
using System.Drawing;
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates;

namespace SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
{
    /// <summary>
    /// Implements Required Interfaces
    /// </summary>
    public abstract class cPluginBase : IPlotAnythingPlugin
    {
        protected bool m_bUseThreading = false;
        protected bool m_bDemoMode = false;
        protected string m_sDataSourceName;

        protected DataSourceManager m_oDataMan = null;
        protected TemplateManagerBase m_oTemplateMan = null;

        #region Plugin Form Creation
        /// <summary>
        /// Implementing required interface member i.e. creates an instance of YOUR Main Form
        /// </summary>
        /// <param name="frmParent">Plot Anything Main Form</param>
        /// <param name="sSelectedTableName"></param>
        public frmPlotAnythingBase CreateMainForm(
            Form frmParent,
            string sSelectedTableName,
            DataSourceManager oDataMan,
            TemplateManagerBase oTemplateMan,
            bool bDemoMode)
        {
            // InternalCreateMainForm must assign a form through the ref argument, because Loading
            // is set on the result straight after the call.
            frmPlotAnythingBase oMain = null;

            // These fields are set before the subclass is called, so its form creation can already
            // read DataSourceName and the managers.
            m_bDemoMode = bDemoMode;
            m_oDataMan = oDataMan;
            m_oTemplateMan = oTemplateMan;
            m_sDataSourceName = sSelectedTableName;

            InternalCreateMainForm(ref oMain, frmParent, sSelectedTableName, oDataMan, oTemplateMan, bDemoMode);
            // Loading is cleared only after the subclass has finished building the form.
            oMain.Loading = false;

            return oMain;
        }

        #endregion

        public abstract void InternalCreateMainForm(
            ref frmPlotAnythingBase oMainForm,
            Form frmParent,
            string sSelectedTableName,
            DataSourceManager oDataMan,
            TemplateManagerBase oTemplateMan,
            bool bDemoMode);

        #region IPlotAnythingPlugin Members

        /// <summary>
        /// Null until CreateMainForm has stored the selected table name.
        /// </summary>
        public string DataSourceName
        {
            get { return m_sDataSourceName; }
        }

        public abstract string PluginId { get; }

        public abstract string Description { get; }

        public abstract string DisplayName { get; }

        public abstract Image ToolboxIcon { get; }

        public abstract ePluginType PluginType { get; }

        #endregion

        public abstract bool IsLegacy { get; }

    }
}
