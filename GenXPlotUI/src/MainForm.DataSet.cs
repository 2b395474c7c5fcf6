/*
 * The main window's handlers and helpers that the designer and the other MainForm files call but
 * that came without a body: the file commands (new, open, save, save as, exit), the panel toggles,
 * the attributes tree and its property grid, plot windows (create from a plug-in or a template,
 * refresh, close) and the data manager's events. Events that may come from a worker thread are
 * handed to the window's thread through the *_Delegate types.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;

using DevExpress.XtraBars;
using DevExpress.XtraBars.Docking;
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList;

using Melvevan.Libraries.VelviTia.GenericEventBus;

using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates;
using SOLVEREX.Libraries.PlotAnythingCommon;
using SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;
using SOLVEREX.Libraries.PlotAnythingCommon.Security;

using Microsoft.Extensions.Logging;

namespace GenXPlotUI
{
    public partial class MainForm
    {
        private const string DATASET_FILTER = "Data Sets (*.xdb)|*.xdb|All Files (*.*)|*.*";
        private Point _dragStartPoint;

        #region File commands

        /// <summary>
        /// Starts an untitled data set in a temporary ".tmp.xdb" file, which Save turns into Save As.
        /// </summary>
        private void bbiNew_ItemClick(object sender, ItemClickEventArgs e)
        {
            if (!CloseAllWindowWarning()) return;
            FinalizeDataSet(true, false, false);
            _dataMan.CreateNewDataSet(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".tmp.xdb"));
            ucTemplates.InitializeTemplates(_dataMan, TemplateChangeHandler);
            RefreshTables();
            // The old set's selection is dropped, so that a new source of the same name is selected anew.
            SelectedDataSource = null;
            ucTemplates.RefreshTemplates();
            SetUIState();
        }

        private void bbiOpen_ItemClick(object sender, ItemClickEventArgs e)
        {
            if (!CloseAllWindowWarning()) return;
            using (var dlg = new OpenFileDialog { Filter = DATASET_FILTER, Title = "Open Data Set" })
            {
                if (dlg.ShowDialog(this) == DialogResult.OK)
                {
                    FinalizeDataSet(true, false, false);
                    OpenFile(dlg.FileName);
                }
            }
        }

        /// <summary>Saving needs a licence; an untitled set asks for a file name.</summary>
        private void bbiSave_ItemClick(object sender, ItemClickEventArgs e)
        {
            if (Globals.LicenseLevel() == Globals.LicenseLevelEnum.None) return;
            FinalizeDataSet(false, string.IsNullOrEmpty(_dataMan.Filename), true);
            SetUIState();
        }

        private void bbiSaveAs_ItemClick(object sender, ItemClickEventArgs e)
        {
            if (Globals.LicenseLevel() == Globals.LicenseLevelEnum.None) return;
            FinalizeDataSet(false, true, true);
            SetUIState();
        }

        private void bbiExit_ItemClick(object sender, ItemClickEventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Writes the open data set to disk (column properties kept, temporary plot tables dropped).
        /// bAskFileName asks where to save it, and a set saved under a new name is opened from there
        /// unless bSkipReload. Without bKeepData the data of a set marked "no linked data" is left
        /// out. Returns false when nothing was written.
        /// </summary>
        private bool FinalizeDataSet(bool bSkipReload, bool bAskFileName, bool bKeepData)
        {
            if (!_dataMan.DataSetIsReady()) return false;
            string sFile = _dataMan.Filename;
            if (bAskFileName)
            {
                using (var dlg = new SaveFileDialog { Filter = DATASET_FILTER, Title = "Save Data Set As", FileName = Path.GetFileName(sFile) })
                {
                    if (dlg.ShowDialog(this) != DialogResult.OK) return false;
                    sFile = dlg.FileName;
                }
            }

            bool bNoData = !bKeepData && _dataMan.GlobalProperties.NoLinkedData;
            bool bNewName = !string.IsNullOrEmpty(sFile) && sFile != _dataMan.Filename;
            bool rs = string.IsNullOrEmpty(sFile) ? _dataMan.FinalizeDataSources(bSkipReload, bNoData) : _dataMan.FinalizeDataSources(sFile, bSkipReload, bNoData);
            if (rs && bNewName && !bSkipReload)
            {
                // The manager now works on the new file: its templates and tables are read again.
                string sSelected = SelectedDataSource;
                ucTemplates.InitializeTemplates(_dataMan, TemplateChangeHandler);
                RefreshTables();
                ucTemplates.RefreshTemplates();
                SelectedDataSource = sSelected;
            }
            return rs;
        }

        private void bbiRefresh_ItemClick(object sender, ItemClickEventArgs e)
        {
            RefreshPlots(null, true, "");
        }

        #endregion

        #region Panels and windows

        private void bbiAttributes_CheckedChanged(object sender, ItemClickEventArgs e)
        {
            dpAttributes.Visibility = bbiAttributes.Checked ? DockVisibility.Visible : DockVisibility.Hidden;
        }

        private void bbiFavs_CheckedChanged(object sender, ItemClickEventArgs e)
        {
            dpTemplates.Visibility = bbiFavs.Checked ? DockVisibility.Visible : DockVisibility.Hidden;
        }

        private void bbiLogs_CheckedChanged(object sender, ItemClickEventArgs e)
        {
            dpMessages.Visibility = bbiLogs.Checked ? DockVisibility.Visible : DockVisibility.Hidden;
        }

        /// <summary>Activating a plot shows the attributes of its data source, ready to drag onto it.</summary>
        private void frmMain_MdiChildActivate(object sender, EventArgs e)
        {
            if (ActiveMdiChild is frmPlotAnythingBase f && !string.IsNullOrEmpty(f.DataSourceName) && kkcboTables.Properties.Items.Contains(f.DataSourceName))
                SelectedDataSource = f.DataSourceName;
        }

        private void CLoseAllForms()
        {
            foreach (Form f in MdiChildren)
                f.Close();
        }

        private void ClosePlotWindows(string sDataSourceName)
        {
            foreach (frmPlotAnythingBase f in MdiChildren.OfType<frmPlotAnythingBase>().Where(p => p.DataSourceName == sDataSourceName).ToList())
            {
                f.DoNotAskToSaveTemplate = true;
                f.Close();
            }
        }

        /// <summary>
        /// Rebuilds the plots of a data source (all plots for an empty name), except oExclude. Without
        /// forceRefresh only plots that refresh themselves automatically are rebuilt.
        /// </summary>
        private void RefreshPlots(frmPlotAnythingBase oExclude, bool forceRefresh, string dsName)
        {
            foreach (frmPlotAnythingBase f in MdiChildren.OfType<frmPlotAnythingBase>())
                if (f != oExclude && (string.IsNullOrEmpty(dsName) || f.DataSourceName == dsName) && (forceRefresh || f.AutoRefresh))
                    f.ExternalRebuild();
        }

        #endregion

        #region Data sources

        private void kcboTables_SelectedValueChanged(object sender, EventArgs e)
        {
            if (_dataMan.DataSetIsReady() && kkcboTables.SelectedIndex != -1 && !_dataMan.IsReadOnly)
                _dataMan.GlobalProperties.DefaultTable = SelectedDataSource;
            RefreshAttributes();
            SetUIState();
        }

        /// <summary>InputBox validator: the reason a name is refused, or an empty string.</summary>
        private string ValidateDataSourceName(string sName)
        {
            string sReason = "";
            _dataMan.TableNameIsValid(sName, ref sReason);
            return sReason;
        }

        /// <summary>The View Data window's filter becomes the data source level filter.</summary>
        private void ApplyFilterFromGrid(object sender, string dataSourceName, string sqlFilter, string dxFilter)
        {
            _dataMan.DataSourceLevelFilter(dataSourceName, dxFilter);
            _dataMan.DataSourceLevelSQLFilter(dataSourceName, sqlFilter);
            SetUIState();
            RefreshPlots(null, true, dataSourceName);
        }

        private async Task DoAutoReloadAsync(object sender, DoAutoReloadEventArgs e)
        {
            if (_iAmBusy) return;
            _iAmBusy = true;
            SetUIState();
            try
            {
                await _dataMan.RefreshDataSourceAsync(e.DataSourceName);
            }
            finally
            {
                _iAmBusy = false;
                SetUIState();
            }
        }

        private void ConnectorRefreshComplete(object sender, ConnectorRefreshCompleteEventArgs args)
        {
            if (InvokeRequired)
            {
                BeginInvoke(new ConnectorRefreshComplete_Delegate(ConnectorRefreshComplete), sender, args);
                return;
            }
            EventBus.Instance.Publish(new LogEvent(args.Success ? LogLevel.Information : LogLevel.Warning, (args.Success ? "Reloaded " : "Could not reload ") + args.DataSource));
            if (args.DataSource == SelectedDataSource)
                RefreshAttributes();
            RefreshPlots(null, false, args.DataSource);
            SetUIState();
        }

        private void AllConnectorsRefreshComplete(object sender, AllConnectorsRefreshCompleteEventArgs args)
        {
            if (InvokeRequired)
            {
                BeginInvoke(new AllConnectorsRefreshComplete_Delegate(AllConnectorsRefreshComplete), sender, args);
                return;
            }
            if (!args.Success && !Properties.Settings.Default.DontShowRefreshErrors)
                XtraMessageBox.Show("The following Data Sources could not be reloaded :" + Environment.NewLine + Environment.NewLine
                    + string.Join(Environment.NewLine, args.Errors.Select(kv => kv.Key + " : " + kv.Value)), "Reload", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            SetUIState();
        }

        private void DataSetFinalized(object sender, DataSetFinalizedEventArgs e)
        {
            EventBus.Instance.Publish(new LogEvent(LogLevel.Information, "Saved " + _dataMan.Filename));
        }

        /// <summary>
        /// Asks for the data set's password; the entry (encrypted like the stored one) unlocks the set
        /// when it matches. Cancelling leaves the entered password as it was.
        /// </summary>
        private void RequestPassword(object sender, RequestPasswordEventArgs args)
        {
            if (InvokeRequired)
            {
                Invoke(new ResquestPassword_Delegate(RequestPassword), sender, args);
                return;
            }
            using (var f = new frmPassword(frmPassword.ePasswordFormState.Input))
            {
                f.Caption = "This Data Set is protected. Enter its password to change it.";
                if (f.ShowDialog(this) == DialogResult.OK)
                    args.EnteredPassword = f.Password;
            }
            _dataMan.EnteredPassword = args.EnteredPassword;
            if (_dataMan.IsReadOnly)
                EventBus.Instance.Publish(new LogEvent(LogLevel.Warning, "The Data Set is Read-Only."));
        }

        #endregion

        #region Event bus

        private void OnProgressEvent(IProgressEvent e)
        {
            if (!IsDisposed)
                barStatusLabel.Caption = e.Message;
        }

        private void OnLogEvent(LogEvent e)
        {
            if (!IsDisposed)
                ucLogDisplay.AddLog(e);
        }

        #endregion

        #region Attributes

        private cDisplayAttribute AttributeOfNode(DevExpress.XtraTreeList.Nodes.TreeListNode node) => node == null ? null : tlvAttributes.GetRow(node.Id) as cDisplayAttribute;

        /// <summary>Lists the attributes of the selected data source.</summary>
        private void RefreshAttributes()
        {
            pg.SelectedObject = null;
            tlvAttributes.DataSource = _dataMan.DataSetIsReady() && kkcboTables.SelectedIndex != -1
                ? _dataMan.Attributes(SelectedDataSource).Values.ToList() : null;
            pg.SelectedObject = AttributeOfNode(tlvAttributes.FocusedNode);
        }

        private void tlvAttributes_FocusedNodeChanged(object sender, FocusedNodeChangedEventArgs e)
        {
            pg.SelectedObject = AttributeOfNode(e.Node);
        }

        private void pg_CellValueChanged(object sender, DevExpress.XtraVerticalGrid.Events.CellValueChangedEventArgs e)
        {
            tlvAttributes.Invalidate();
            RefreshPlots(null, false, SelectedDataSource);
        }

        /// <summary>The type column shows an icon for the attribute's data type.</summary>
        private void tlvAttributes_CustomUnboundColumnData(object sender, CustomColumnDataEventArgs e)
        {
            if (e.Column == tlcType && e.IsGetData && e.Row is cBaseAttribute a)
            {
                switch (a.DisplayDataType)
                {
                    case AttributeDataTypeEnum.Integer:
                    case AttributeDataTypeEnum.Float:
                        e.Value = il.Images[8];
                        break;
                    case AttributeDataTypeEnum.String:
                        e.Value = il.Images[9];
                        break;
                    case AttributeDataTypeEnum.Boolean:
                        e.Value = il.Images[10];
                        break;
                    default:
                        e.Value = il.Images[0];
                        break;
                }
            }
        }

        /// <summary>The icon columns carry no caption.</summary>
        private void tlvAttributes_CustomDrawColumnHeader(object sender, CustomDrawColumnHeaderEventArgs e)
        {
            if (e.Column == tlcFilter || e.Column == tlcColor || e.Column == tlcIdent || e.Column == tlcType)
                e.Caption = "";
        }

        private void ricpeDefaultColor_CustomDisplayText(object sender, DevExpress.XtraEditors.Controls.CustomDisplayTextEventArgs e)
        {
            e.DisplayText = "";
        }

        /// <summary>
        /// A click in the filter column edits the attribute's filter (or clears a set one), in the
        /// identity column toggles the identity flag, in the colour column picks the default colour.
        /// </summary>
        private void tlvAttributes_MouseDown(object sender, MouseEventArgs e)
        {
            _dragStartHitInfo = tlvAttributes.CalcHitInfo(e.Location);
            _dragStartPoint = e.Location;
            var oAttr = AttributeOfNode(_dragStartHitInfo.Node);
            if (e.Button != MouseButtons.Left || oAttr == null || _dataMan.IsReadOnly) return;

            if (_dragStartHitInfo.Column == tlcFilter)
            {
                if (oAttr.HasFilter)
                {
                    oAttr.FilterDefinition = null;
                    RefreshPlots(null, false, SelectedDataSource);
                }
                else
                    EditAttributeFilter(oAttr);
                _dragStartHitInfo = null;
            }
            else if (_dragStartHitInfo.Column == tlcIdent)
            {
                oAttr.Identity = !oAttr.Identity;
                _dragStartHitInfo = null;
            }
            else if (_dragStartHitInfo.Column == tlcColor)
            {
                using (var dlg = new ColorDialog { Color = oAttr.DefaultColor })
                    if (dlg.ShowDialog(this) == DialogResult.OK)
                        oAttr.DefaultColor = dlg.Color;
                _dragStartHitInfo = null;
            }
            tlvAttributes.Invalidate();
        }

        /// <summary>A double-click on an attribute edits its filter.</summary>
        private void tlvAttributes_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            var oAttr = AttributeOfNode(tlvAttributes.CalcHitInfo(e.Location).Node);
            if (oAttr != null && !_dataMan.IsReadOnly)
                EditAttributeFilter(oAttr);
        }

        private void EditAttributeFilter(cDisplayAttribute oAttr)
        {
            using (var frm = new frmAttributeFilter(oAttr, oAttr.FilterDefinition, true, true, true, true))
            {
                if (frm.ShowDialog(this) == DialogResult.OK)
                {
                    oAttr.FilterDefinition = frm.FilterDefinition;
                    tlvAttributes.Invalidate();
                    RefreshPlots(null, false, SelectedDataSource);
                }
            }
        }

        /// <summary>The tree's own node dragging is off: attributes are dragged onto plots instead.</summary>
        private void tlvAttributes_DragObjectStart(object sender, DragObjectStartEventArgs e)
        {
            e.Allow = false;
        }

        /// <summary>Dragging an attribute hands the attribute itself to the plot it is dropped on.</summary>
        private void tlvAttributes_MouseMove(object sender, MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Left || _dragStartHitInfo?.Node == null) return;
            Size sz = SystemInformation.DragSize;
            var rc = new Rectangle(_dragStartPoint.X - sz.Width / 2, _dragStartPoint.Y - sz.Height / 2, sz.Width, sz.Height);
            if (!rc.Contains(e.Location))
            {
                var oAttr = AttributeOfNode(_dragStartHitInfo.Node);
                _dragStartHitInfo = null;
                if (oAttr != null)
                    tlvAttributes.DoDragDrop(oAttr, DragDropEffects.Copy | DragDropEffects.Move);
            }
        }

        #endregion

        #region Plots and templates

        private void TemplateChangeHandler()
        {
            ucTemplates.RefreshTemplates();
        }

        /// <summary>Opens the plot a template describes, with the plug-in that saved it.</summary>
        private void ucTemplates_RestoreGenericTemplate(cTemplate oTemplate)
        {
            if (oTemplate != null && _plugins.TryGetValue(oTemplate.PluginId ?? "", out var plugin))
                SetupNewPlot(oTemplate, plugin);
            else
                XtraMessageBox.Show("The plug-in that made this Template is not available.", "Restore Template", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
        }

        /// <summary>Opens the template of the given name or id (the command line's second argument).</summary>
        private void SetupNewPlot(string sTemplate)
        {
            var oTemplate = _dataMan.TemplateManager?.Templates().FirstOrDefault(t => t.UniqueId == sTemplate || t.TemplateName == sTemplate);
            if (oTemplate != null)
                ucTemplates_RestoreGenericTemplate(oTemplate);
        }

        /// <summary>
        /// Opens a plot window of the plug-in on the template's data source (the selected one
        /// without a template), in demo mode when unlicensed.
        /// </summary>
        private void SetupNewPlot(cTemplate oTemplate, cPluginBase oPlugin)
        {
            string sTable = string.IsNullOrEmpty(oTemplate?.DataSourceName) ? SelectedDataSource : oTemplate.DataSourceName;
            if (string.IsNullOrEmpty(sTable)) return;
            try
            {
                frmPlotAnythingBase f = oPlugin.CreateMainForm(this, sTable, _dataMan, _dataMan.TemplateManager, Properties.Settings.Default.DemoMode);
                f.MdiParent = this;
                f.RequestRefresh += p => p.ExternalRebuild();
                f.RestoreTemplate(oTemplate);
                f.Show();
            }
            catch (Exception ex)
            {
                Melvevan.Libraries.VelviTia.ApplicationFeedback.ExceptionHelper.HandleError(ex);
            }
        }

        #endregion
    }
}
