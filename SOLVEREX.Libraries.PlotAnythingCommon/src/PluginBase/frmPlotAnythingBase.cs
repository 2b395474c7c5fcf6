/*
 * Provides a maximised window that chart plug-ins extend, keeping the shared workflow while
 * drawing, template serialisation and UI syncing are left to virtual hooks that show an error box
 * unless overridden. RebuildChart draws only when Loading is false and the subclass reports it is
 * ready. It copies UI values into settings, filters and the axis data manager, then calls
 * InternalRebuild. RestoreTemplate loads a saved definition into settings and the UI with loading
 * switched on, then rebuilds once. SaveTemplate serialises through GetTemplate and hands the
 * result to the template manager. A dirty flag, set by every rebuild and cleared by save or
 * restore, decides whether closing asks first.
 */
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraSplashScreen;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using Melvevan.Libraries.VelviTia.Extensions;
using Melvevan.Libraries.VelviTia.TypeInference;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
{
    /// <summary>
    /// Subclasses must override the virtual hooks below; the base versions only report that they
    /// were not overridden, and some return placeholder values.
    /// </summary>
    public class frmPlotAnythingBase : XtraForm
    {


        protected StringBuilder m_sbWarnings;
        protected bool m_bUseThreading;
        /// <summary>
        /// Starts true, so no rebuild runs until Loading is set false or RestoreTemplate finishes;
        /// this keeps control events raised during setup from drawing a half-configured plot.
        /// </summary>
        protected bool m_bLoading = true;
        protected bool m_bDemoMode;
        protected string m_sDataSourceName;
        protected DataSourceManager m_oDataMan;
        protected TemplateManagerBase m_oTemplateMan;
        protected cPluginBase m_oPlugin;
        protected cTemplate m_oPlotTemplate;
        /// <summary>
        /// Set by every rebuild that reaches the subclass and cleared after a save or restore;
        /// FormClosing reads it to decide whether to prompt.
        /// </summary>
        protected bool m_bIsDirty = false;
        /// <summary>
        /// Fallback caption text taken from the plug-in's display name, used while no template is
        /// loaded and as the default title when saving.
        /// </summary>
        protected string _chartTitle;
        private System.ComponentModel.IContainer components;

        public delegate void RequestRefreshEventHandler(frmPlotAnythingBase sender);
        public event RequestRefreshEventHandler RequestRefresh;


        /// <summary>
        /// False by default, so ShowClassifier redraws after OK only in subclasses that override
        /// this to true.
        /// </summary>
        public virtual bool AutoRefresh
        {
            get
            {
                return false;
            }
        }

        /// <summary>
        /// Parameterless constructor so the designer can create the form; the manager fields stay
        /// null.
        /// </summary>
        public frmPlotAnythingBase() : base()
        {
            this.InitializeComponent();
        }
        public frmPlotAnythingBase(string sSelectedTableName, DataSourceManager oDataMan, cPluginBase oPlugin, TemplateManagerBase oTemplateMan, bool bDemoMode) : base()
        {
            this.InitializeComponent();
            m_bDemoMode = bDemoMode;
            m_oDataMan = oDataMan;
            m_oTemplateMan = oTemplateMan;
            m_sDataSourceName = sSelectedTableName;
            m_oPlugin = oPlugin;
            _chartTitle = m_oPlugin.DisplayName;

            // The caption is set before any template exists, so it shows the plug-in name plus the
            // data source, e.g. "Scatter - Sales".
            SetWindowCaption();
            // Starts the import status check for the selected table without waiting for it, so the
            // constructor returns at once.
            oDataMan.CheckTableImportStatusAsync(sSelectedTableName);
        }

        private void frmPlotBase_FormClosing(object sender, FormClosingEventArgs e)
        {
            string sMessage = "";
            MessageBoxButtons oButtons = MessageBoxButtons.OK;
            // In C# `|` binds tighter than `&&`, so the four close reasons are grouped together.
            // The prompt appears only for a dirty form whose caller has not set
            // DoNotAskToSaveTemplate, and only when one of those four reasons is closing it.
            if (m_bIsDirty && !this.DoNotAskToSaveTemplate && e.CloseReason == CloseReason.UserClosing | e.CloseReason == CloseReason.FormOwnerClosing | e.CloseReason == CloseReason.MdiFormClosing | e.CloseReason == CloseReason.ApplicationExitCall)
            {
                // A read-only source cannot save, so the user is only offered OK to discard or
                // Cancel to keep the window open.
                if (m_oDataMan.IsReadOnly)
                {
                    sMessage = "This Template has changed, however the current File is in Read-Only Mode and cannot be saved. You can unlock the file by clicking the Password icon on the Main Toolbar. \n\nBy clicking OK your changes will be lost.";
                    oButtons = MessageBoxButtons.OKCancel;
                }
                else
                {

                    // Brings this window to the front so the prompt is shown over the plot it
                    // refers to.
                    this.Activate();
                    oButtons = MessageBoxButtons.YesNoCancel;
                    if (m_oPlotTemplate is not null)
                        sMessage = $"Would you like to update the Template '{m_oPlotTemplate.TemplateName}' with the changes you have made?";
                    else
                        sMessage = "Would you like to save the current Configuration configuration as a Template?";
                }
                if (!string.IsNullOrEmpty(sMessage))
                {
                    // OK has no case, so a read-only close goes ahead and drops the changes. No
                    // also closes without saving, Yes saves through the subclass and then closes,
                    // and Cancel stops the close.
                    switch (XtraMessageBox.Show(sMessage, "Confirm", oButtons, MessageBoxIcon.Question))
                    {
                        case DialogResult.Cancel:
                            {
                                e.Cancel = true;
                                break;
                            }

                        case DialogResult.Yes:
                            {
                                SaveFavorite(); //each Plugin will handle this differently
                                break;
                            }

                        case DialogResult.No:
                            {
                                break;
                            }
                    }
                }
            }
        }




        // MUST BE OVERRIDEN
        protected virtual void RebuildGrid()
        {
            XtraMessageBox.Show("This method [RebuildGrid] should be Overriden, not set as MustOverride due to design time issues.", "Do your Job!", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
        // MUST BE OVERRIDEN
        protected virtual void SaveFavorite()
        {
            XtraMessageBox.Show("This method [SaveFavorite] should be Overriden, not set as MustOverride due to design time issues.", "Do your Job!", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
        // MUST BE OVERRIDEN
        protected virtual bool IsReadyForPlotting()
        {
            XtraMessageBox.Show("This method [IsReadyForPlotting] should be Overriden, not set as MustOverride due to design time issues.", "Do your Job!", MessageBoxButtons.OK, MessageBoxIcon.Error);
            // Returning false makes RebuildChart skip every sync step and the draw.
            return false;
        }
        // MUST BE OVERRIDEN
        protected virtual void InternalRebuild(bool bUseExternal)
        {
            XtraMessageBox.Show("This method [InternalRebuild] should be Overriden, not set as MustOverride due to design time issues.", "Do your Job!", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
        // MUST BE OVERRIDEN
        protected virtual void InternalRestoreTemplate(string sTemplateXMLData)
        {
            XtraMessageBox.Show("This method [InternalRestoreTemplate] should be Overriden, not set as MustOverride due to design time issues.", "Do your Job!", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
        // MUST BE OVERRIDEN
        public virtual Image GetReportingBitmap(Size? sz)
        {
            XtraMessageBox.Show("This method [GetReportingBitmap] should be Overriden, not set as MustOverride due to design time issues.", "Do your Job!", MessageBoxButtons.OK, MessageBoxIcon.Error);
            // Returns a small blank bitmap so callers get a non-null image.
            return new Bitmap(10, 10);
        }
        // MUST BE OVERRIDEN
        public virtual List<DataTable> GetPlotDatas()
        {
            XtraMessageBox.Show("This method [GetPlotDatas] should be Overriden, not set as MustOverride due to design time issues.", "Do your Job!", MessageBoxButtons.OK, MessageBoxIcon.Error);
            return null;
        }

        public virtual DataView GetTextReplacementData()
        {
            XtraMessageBox.Show("This method [GetTextReplacementData] should be Overriden, not set as MustOverride due to design time issues.", "Do your Job!", MessageBoxButtons.OK, MessageBoxIcon.Error);
            return null;
        }
        // MUST BE OVERRIDEN
        protected virtual void SyncAdditionalFilters()
        {
            XtraMessageBox.Show("This method [SyncAdditionalFilters] should be Overriden, not set as MustOverride due to design time issues.", "Do your Job!", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
        // MUST BE OVERRIDEN
        protected virtual void SyncUIToSettings()
        {
            XtraMessageBox.Show("This method [SyncUIToSettings] should be Overriden, not set as MustOverride due to design time issues.", "Do your Job!", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
        // MUST BE OVERRIDEN
        protected virtual void SyncUIFromSettings()
        {
            XtraMessageBox.Show("This method [SyncUIFromSettings] should be Overriden, not set as MustOverride due to design time issues.", "Do your Job!", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
        // MUST BE OVERRIDEN
        protected virtual void SyncSettingsToAxisDataManager()
        {
            XtraMessageBox.Show("This method [SyncSettingsToAxisDataManager] should be Overriden, not set as MustOverride due to design time issues.", "Do your Job!", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
        // MUST BE OVERRIDEN
        protected virtual string InternalGetTemplate(object oObject)
        {
            XtraMessageBox.Show("This method [InternalGetTemplate] should be Overriden, not set as MustOverride due to design time issues.", "Do your Job!", MessageBoxButtons.OK, MessageBoxIcon.Error);
            return "";
        }


        public void ExternalRebuild()
        {
            RebuildChart(true);
        }
        /// <summary>
        /// When bUseExternal is true it is passed on to InternalRebuild; ExternalRebuild and
        /// RestoreTemplate pass true, while the classifier preview and refresh pass false.
        /// </summary>
        protected void RebuildChart(bool bUseExternal = false)
        {
            IOverlaySplashScreenHandle oSplash = null;
            try
            {
                // While loading, nothing else in the try runs, but the finally block still
                // re-enables the form and resets the cursor.
                if (!m_bLoading)
                {
                    this.Enabled = false;
                    Cursor.Current = Cursors.AppStarting;
                    // A fresh builder for each rebuild, so warnings from an earlier draw are not
                    // shown again.
                    m_sbWarnings = new StringBuilder();
                    // The view must exist
                    if (IsReadyForPlotting())
                    {
                        // Any completed rebuild counts as a change, so the close prompt appears
                        // even if the settings match the loaded template.
                        m_bIsDirty = true;
                        // Stick the current selected values into our Template Data Transfer Object
                        SyncUIToSettings();
                        // The order matters: settings are filled from the UI first, so filters and
                        // the axis data manager read current values before InternalRebuild draws.
                        SyncAdditionalFilters();
                        SyncSettingsToAxisDataManager();
                        // Displays the Template
                        InternalRebuild(bUseExternal);
                    }
                }
            }
            catch (Exception ex)
            {
                // Errors are reported and not rethrown, and the finally block still re-enables the
                // window.
                ExceptionHelper.HandleError(ex);
            }
            finally
            {
                this.Enabled = true;
                Cursor.Current = Cursors.Default;
            }
        }

        protected string GetTemplate(object oObject)
        {
            string sTemplate = "";
            try
            {
                // Builds a Template String for later Saving
                SyncUIToSettings(); // Just to be sure!
                // Because the UI is synced just before, the subclass serialises what the controls
                // show now. On an exception the error is reported and null is returned.
                sTemplate = InternalGetTemplate(oObject);
            }
            catch (Exception ex)
            {
                ExceptionHelper.HandleError(ex);
                sTemplate = null;
            }

            return sTemplate;
        }

        /// <summary>
        /// Lets subclasses ask the host to refresh this plot; if no handler is attached, nothing
        /// happens.
        /// </summary>
        protected void RaiseRequestRefresh(frmPlotAnythingBase sender)
        {
            RequestRefresh?.Invoke(sender);
        }
        /// <summary>
        /// Setting this false is what allows RebuildChart to draw; RestoreTemplate also changes it.
        /// </summary>
        public bool Loading
        {
            get
            {
                return m_bLoading;
            }

            set
            {
                m_bLoading = value;
            }
        }

        public string DataSourceName
        {
            // The Name of the data source being passed to us, not necesarily our configured data source.
            get
            {
                return m_sDataSourceName;
            }
        }
        protected void ShowClassifier(cDisplayAttribute oAttr)
        {
            frmDataClassificationRules oForm = new();
            string sBefore = "";

            // The dialog can call this to redraw the chart while the user edits rules, before OK
            // or Cancel.
            oForm.PreviewOnPlot = () => RebuildChart();
            oForm.RuleDefinition = oAttr.DataClassificationRules;
            oForm.Attribute = oAttr;
            sBefore = oForm.RuleDefinition;

            if (oForm.ShowDialog() == DialogResult.OK)
            {
                // Null and empty rule strings are treated as equal, so clearing an already empty
                // rule does not count as a change.
                if ((sBefore ?? "") != (oForm.RuleDefinition ?? ""))
                {
                    // The rules have changed, which have now potentially orphaned 
                    // Colours in the Colour Lookup, we need to remove these Colours
                    // so that we don't cause issues when switching from Template to
                    // Template before the Colours Become Orphaned.
                    cDataClassifier oBefore = new(oAttr.DataClassificationRules);
                    cDataClassifier oAfter = new(oForm.RuleDefinition);
                    GenXToolsCommon.CustomProperties.CustomPropertyCollection oColorLookup = oAttr.ColorLookup;
                    foreach (var sKey in oBefore.GetRuleReplacementDataList())
                    {
                        if (!oAfter.GetRuleReplacementDataList().Contains(sKey))
                        {
                            if (oColorLookup.ContainsKey(sKey))
                                oColorLookup.Remove(sKey);
                        }
                    }
                    // Stored only after the colour cleanup, because oBefore must be built from the
                    // old rules.
                    oAttr.DataClassificationRules = oForm.RuleDefinition;
                }

                if (AutoRefresh)
                    RebuildChart();
            }
        }

        public Color RequestColor(string sKey, int iDefinedColors)
        {
            // Picks a colour from the global palette using the defined-colour count. The count is
            // passed by value into this method, so the caller's variable is never changed.
            return GenXToolsCommon.Palettes.PaletteManager.GetColour(m_oDataMan.GlobalProperties.ColorPalette, ref iDefinedColors, true);
        }
        protected void SetWindowCaption()
        {
            // A loaded template's name takes priority over the plug-in title. Example: template
            // "Q1 Sales" and source "Orders" give "Q1 Sales - Orders".
            this.Text = m_oPlotTemplate is null ? _chartTitle : m_oPlotTemplate.TemplateName;
            this.Text = this.Text + " - " + m_sDataSourceName;
        }
        // Expects a desired Column Name
        protected bool FindComboPosition(string sColumnName, ToolStripComboBox cbo)
        {
            cDisplayAttribute oAttr;
            var bSuccess = false;

            // An empty combo returns false and its selection is left unchanged.
            if (cbo.Items.Count > 0)
            {
                if (!string.IsNullOrEmpty(sColumnName))
                {
                    oAttr = (cDisplayAttribute)m_oDataMan.AttributeFromColumn(m_sDataSourceName, sColumnName);
                    // A column with no attribute falls back to the first item but returns false,
                    // so the caller can tell the requested column was not found.
                    if (oAttr is null)
                        cbo.SelectedIndex = 0;
                    else
                    {
                        cbo.SelectedItem = oAttr;
                        bSuccess = true;
                    }
                }
                else
                {
                    // An empty column name counts as success and selects the first item.
                    cbo.SelectedIndex = 0;
                    bSuccess = true;
                }
            }
            return bSuccess;
        }

        private string GetDataForField(string sFieldName, DataView dvPlotData)
        {
            string sResult = "";
            string sValue;
            DateTime oValue;
            double dValue;
            List<string> oSummaryVals = new();

            if (dvPlotData.Table.Columns.Contains(sFieldName))
            {
                // The summary depends on the column type: string columns give their distinct
                // values joined with commas, dates give "min to max", and every other type is
                // converted to a double and given as "min to max".
                DataColumn togoColumn = dvPlotData.Table.Columns[sFieldName];
                if (togoColumn.DataType == typeof(string))
                {
                    foreach (DataRowView row_loopVariable in dvPlotData)
                    {
                        var row = row_loopVariable;
                        sValue = Types.SafeCStr(row[sFieldName]);
                        // Keeps first-seen order and skips repeats, e.g. rows "A", "B", "A" give
                        // "A, B" assuming the helper joins with commas.
                        if (!oSummaryVals.Contains(sValue))
                            oSummaryVals.Add(sValue);
                    }
                    sResult = oSummaryVals.AsCommaSeparated();
                }
                else if (togoColumn.DataType == typeof(DateTime))
                {
                    // The bounds start at the opposite extremes so the first row sets both. With
                    // no rows they are never touched, and the text reads from DateTime.MaxValue to
                    // DateTime.MinValue.
                    var dtmMin = DateTime.MaxValue;
                    var dtmMax = DateTime.MinValue;
                    foreach (DataRowView row_loopVariable in dvPlotData)
                    {
                        var row = row_loopVariable;
                        oValue = Types.SafeCDate(row[sFieldName]);
                        if (oValue < dtmMin)
                            dtmMin = oValue;
                        if (oValue > dtmMax)
                            dtmMax = oValue;
                    }
                    sResult = dtmMin + " to " + dtmMax;
                }
                else
                {
                    double dblMin = double.MaxValue;
                    double dblMax = double.MinValue;
                    foreach (DataRowView row_loopVariable in dvPlotData)
                    {
                        var row = row_loopVariable;
                        // Values are read through SafeCDbl, so rows 3, 7 and 5 give "3 to 7".
                        dValue = Types.SafeCDbl(row[sFieldName]);
                        if (dValue < dblMin)
                            dblMin = dValue;
                        if (dValue > dblMax)
                            dblMax = dValue;
                    }
                    // An empty view leaves the bounds at double.MaxValue and double.MinValue, and
                    // those are formatted as they are.
                    sResult = dblMin + " to " + dblMax;
                }
            }
            return sResult;
        }
        /// <summary>
        /// When true, FormClosing skips the unsaved-changes prompt completely.
        /// </summary>
        public bool DoNotAskToSaveTemplate { get; set; }


        protected void SaveTemplate(object oPlotHostObject, Image imgPlotImage)
        {
            SaveTemplate(oPlotHostObject, this._chartTitle, imgPlotImage);
        }

        /// <summary>
        /// Pass the current template to update it, or null to create one. The returned template
        /// becomes current, so later saves update it and the caption switches to its name.
        /// </summary>
        protected void SaveTemplate(object oPlotHostObject, string sChartTitle, Image imgPlotImage)
        {
            string sData;

            // Builds a Template String for later Saving
            sData = GetTemplate(oPlotHostObject);
            if (sData == null)
                return;

            // Saves it to the Database
            m_oPlotTemplate = m_oTemplateMan.SaveTemplate(m_sDataSourceName, ref sChartTitle, m_oPlotTemplate, m_oPlugin.PluginId, imgPlotImage, sData);

            SetWindowCaption();
            // Cleared after saving so closing right away does not prompt again.
            m_bIsDirty = false;
        }
        public void RestoreTemplate(cTemplate oTemplate)
        {
            // Loading stays true while settings and controls are filled, so UI events that would
            // start a rebuild do nothing until the single rebuild at the end.
            m_bLoading = true;
            try
            {
                m_oPlotTemplate = oTemplate;
                if (oTemplate is not null)
                {
                    // Restore Template Settings
                    InternalRestoreTemplate(oTemplate.XMLTemplateDefinition);
                }
                else
                {
                    // With no template, an empty definition is passed so the subclass hook and
                    // both sync steps still run.
                    InternalRestoreTemplate("");
                }

                // Push Template Settings to our UI
                SyncUIFromSettings();

                SyncSettingsToAxisDataManager();
                // Cleared just before the rebuild, since RebuildChart draws nothing while loading.
                // If an earlier step throws, Loading stays true and later rebuilds are skipped
                // until it is set false.
                m_bLoading = false;
                RebuildChart(true);
            }
            catch (Exception ex)
            {
                ExceptionHelper.HandleError(ex);
            }
            finally
            {
                // RebuildChart marks the form dirty, so this runs in finally to leave a freshly
                // restored template counted as unchanged, even after an error.
                m_bIsDirty = false;
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                // Disposes components created by the designer only on an explicit dispose;
                // base.Dispose always runs through the finally block.
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Maximises the window and connects the FormClosing handler that handles the
        /// unsaved-changes prompt.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(506, 478);
            this.Name = "frmPlotAnythingBase";
            this.WindowState = FormWindowState.Maximized;
            this.FormClosing += new FormClosingEventHandler(this.frmPlotBase_FormClosing);
            this.ResumeLayout(false);
        }
    }
}
