/*
 * Demonstration plug-in with a fixed identifier, a description, the default icon, type None and
 * non-legacy status; its form factory creates a frmPAPDemo as an MDI child of the parent passed
 * in.
 */
using System.Windows.Forms;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates;
using SOLVEREX.Libraries.PlotAnythingCommon.My.Resources;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;

namespace SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
{
    public class cPAPDemo : cPluginBase
    {
        #region IPlotAnythingPlugin Members

        public override string PluginId
        {
            get { return "14BA5BCA-0972-4300-80CE-DB4C8C788F20"; } // Do not localize!!
        }

        public override ePluginType PluginType
        {
            get { return ePluginType.None; }
        }

        public override string Description
        {
            get { return "A Demonstration of the implementing a PlotAnything Plugin"; }
        }

        public override string DisplayName
        {
            get { return "Demo Plugin"; }
        }

        public override System.Drawing.Image ToolboxIcon
        {
            get
            {
                return Resources.DefaultPlotAnythingIcon;
            }
        }

        public override bool IsLegacy
        {
            get
            {
                return false;
            }
        }

        public override void InternalCreateMainForm(
            ref frmPlotAnythingBase oMainForm,
            Form frmParent,
            string sSelectedTableName,
            DataSourceManager oDataMan,
            TemplateManagerBase oTemplateMan,
            bool bDemoMode)
        {
            // The form receives this plug-in instance along with the table, managers and demo
            // flag.
            oMainForm = new frmPAPDemo(
                sSelectedTableName,
                oDataMan,
                this,
                oTemplateMan,
                bDemoMode);

            // Windows Forms throws when frmParent is not an MDI container.
            oMainForm.MdiParent = frmParent;
        }

        #endregion

    }
}
