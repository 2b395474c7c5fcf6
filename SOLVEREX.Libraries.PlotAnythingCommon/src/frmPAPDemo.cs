/*
 * A minimal plot window built on frmPlotAnythingBase. Every plotting override returns an empty
 * list, null or an empty string, or does nothing, so the window shows no data and never reports
 * itself ready. Its one button calls RaiseRequestRefresh, and a rebuild only stamps the window
 * title with the time, which makes each refresh round trip visible.
 */
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.PlotAnythingCommon
{
    public partial class frmPAPDemo : frmPlotAnythingBase
    {
        /// <summary>
        /// Fixed at false, so the window always reports that it does not refresh on its own.
        /// </summary>
        public override bool AutoRefresh
        {
            get
            {
                return false;
            }
        }

        public frmPAPDemo(string sSelectedTableName, DataSourceManager oDataMan, cPluginBase oPlugin, TemplateManagerBase oTemplateMan, bool bDemoMode)
            : base(sSelectedTableName, oDataMan, oPlugin, oTemplateMan, bDemoMode)
        {
            InitializeComponent();
        }

        public override List<DataTable> GetPlotDatas()
        {
            return new List<DataTable>();
        }

        public override Image GetReportingBitmap(Size? sz)
        {
            return null;
        }

        public override DataView GetTextReplacementData()
        {
            return null;
        }

        /// <summary>
        /// Writes the current local time into the title so that each rebuild can be seen.
        /// bUseExternal is ignored.
        /// </summary>
        protected override void InternalRebuild(bool bUseExternal)
        {
            Text = "Rebuilt at " + DateTime.Now.ToString();
        }


        protected override string InternalGetTemplate(object oObject)
        {
            return "";
        }

        /// <summary>
        /// Always false, so the window never reports that it has what it needs to plot.
        /// </summary>
        protected override bool IsReadyForPlotting()
        {
            return false;
        }

        protected override void InternalRestoreTemplate(string sTemplateDefinition)
        {
            
        }

        protected override void RebuildGrid()
        {
        }

        protected override void SaveFavorite()
        {
        }

        protected override void SyncAdditionalFilters()
        {
        }
 

        protected override void SyncSettingsToAxisDataManager()
        {
        }

        protected override void SyncUIFromSettings()
        {
        }

        protected override void SyncUIToSettings()
        {
        }

        /// <summary>
        /// Passes this window as the source of the refresh request, which is the demo's only way of
        /// asking for a rebuild.
        /// </summary>
        private void cmdRefresh_Click(object sender, EventArgs e)
        {
            RaiseRequestRefresh(this);
        }
    }
}
