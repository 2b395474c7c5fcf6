/*
 * Ribbon and bar-button handlers of the main window, each forwarding a command to the shared data
 * manager `_dataMan`, the data-source combo `kkcboTables` or a modal dialog, then calling
 * SetUIState, RefreshAttributes or RefreshPlots to bring the window back in line. Dialog handlers
 * copy current values into the dialog, show it, and write values back only when it returns OK.
 * Commands that edit or remove a data source first need CloseAllWindowWarning to return true and a
 * selected combo item. The licence level decides whether professional connector options are
 * offered and caps unlicensed use at four data sources.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Extensions.Logging;
using DevExpress.ClipboardSource.SpreadsheetML;
using DevExpress.Customization;
using DevExpress.Utils;
using DevExpress.XtraBars;
using DevExpress.XtraBars.Docking;
using DevExpress.XtraBars.Docking2010;
using DevExpress.XtraBars.Docking2010.Customization;
using DevExpress.XtraBars.Docking2010.Views.Widget;
using DevExpress.XtraEditors;
using DevExpress.XtraLayout;
using DevExpress.XtraTab;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using DevExpress.XtraGrid.Views.Layout;
using DevExpress.XtraGrid.Views.Card;
using SOLVEREX.Libraries.GenXConnectors.UI;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using SOLVEREX.Libraries.PlotAnythingCommon;
using SOLVEREX.Libraries.PlotAnythingCommon.UI;
using Melvevan.Libraries.VelviTia;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using Melvevan.Libraries.VelviTia.GenericEventBus;
using Melvevan.Libraries.VelviTia.UI;
using System.Reflection;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.FileIO;
using System.Diagnostics;
using GenXPlotUI.Properties;

namespace GenXPlotUI
{
	public partial class MainForm : XtraForm
	{
        /// <summary>
        /// Fills the properties dialog from the data store's global properties, the
        /// DontShowRefreshErrors user setting and the read-only flag; IsReadOnly is passed in but
        /// never read back, while the other values are copied back only on OK.
        /// </summary>
        private void bbiProps_ItemClick(object sender, ItemClickEventArgs e)
		{
			frmDataProperties f = new frmDataProperties(_connectorTypes, Globals.LicenseLevel() == Globals.LicenseLevelEnum.Professional);
			f.ConnectorType = _dataMan.GlobalProperties.DefaultConnectorType;
			f.ConnectorProperties = _dataMan.GlobalProperties.DefaultConnectorProperties;
			f.DontShowRefreshErrors = Settings.Default.DontShowRefreshErrors;
			f.Password = _dataMan.GlobalProperties.Password;
			f.IsReadOnly = _dataMan.IsReadOnly;
			f.NoLinkedData = _dataMan.GlobalProperties.NoLinkedData;
			f.ColorPalette = _dataMan.GlobalProperties.ColorPalette;
			f.Notes = _dataMan.GlobalProperties.Notes;
			if (f.ShowDialog(this) == DialogResult.OK)
			{
				_dataMan.GlobalProperties.DefaultConnectorType = f.ConnectorType;
				_dataMan.GlobalProperties.DefaultConnectorProperties = f.ConnectorProperties;
				Settings.Default.DontShowRefreshErrors = f.DontShowRefreshErrors;
				_dataMan.GlobalProperties.Password = f.Password;
				// Setting EnteredPassword to the new password along with the stored one keeps the
				// two equal right after a change, so the password just chosen counts as already
				// entered.
				_dataMan.EnteredPassword = f.Password;
				_dataMan.GlobalProperties.NoLinkedData = f.NoLinkedData;
				_dataMan.GlobalProperties.ColorPalette = f.ColorPalette;
				_dataMan.GlobalProperties.Notes = f.Notes;

				if (f.ShrinkOnClose)
				{
					// FileSize is read as a string before and after ShrinkDataStore, and both are
					// shown together so the user can compare them.
					string s1 = _dataMan.FileSize;
					_dataMan.ShrinkDataStore();
					string s2 = _dataMan.FileSize;
					Interaction.MsgBox("The Data File has been reduced in size as much as possible." +
													"\r\n\r\nSize Before : " + s1 + "\r\nSize After : " + s2, MsgBoxStyle.Information, "Shrink Database");
				}

				// SetUIState runs only on OK; cancelling the dialog leaves data, settings and UI
				// untouched.
				SetUIState();
			}
		}

		private void bbiEnterPassword_ItemClick(object sender, ItemClickEventArgs e)
		{
			// The args carry the stored password and the password entered so far; whatever
			// RequestPassword leaves in EnteredPassword is stored back, even when unchanged.
			RequestPasswordEventArgs args = new RequestPasswordEventArgs(_dataMan.GlobalProperties.Password);
			args.EnteredPassword = _dataMan.EnteredPassword;
			RequestPassword(this, args);
			_dataMan.EnteredPassword = args.EnteredPassword;
			SetUIState();
		}

		private void bbiResetLayout_ItemClick(object sender, ItemClickEventArgs e)
		{
			// Only the _clearLayout flag is set here and nothing is reset now; disabling the
			// button stops the request from being repeated in this session.
			_clearLayout = true;
			Interaction.MsgBox("Please restart the Application, to reset the Window Layout", MsgBoxStyle.Information, "Reset Layout");
			bbiResetLayout.Enabled = false;
		}

		private void bbiTileHoriz_ItemClick(object sender, ItemClickEventArgs e)
		{
			LayoutMdi(MdiLayout.TileVertical);
		}

		private void bbiTileVert_ItemClick(object sender, ItemClickEventArgs e)
		{
			LayoutMdi(MdiLayout.TileHorizontal);
		}

		private void bbiCascade_ItemClick(object sender, ItemClickEventArgs e)
		{
			LayoutMdi(MdiLayout.Cascade);
		}

		private void bbiCloseAll_ItemClick(object sender, ItemClickEventArgs e)
		{
			CLoseAllForms();
		}

		private void bbiContents_ItemClick(object sender, ItemClickEventArgs e)
		{
			try
			{
				// The search root is the parent of the startup folder: running from ...\Tool\bin
				// searches ...\Tool and every folder below it, so a manual in ...\Tool\Docs is
				// found.
				var hInfo = new DirectoryInfo(Path.GetDirectoryName(Application.StartupPath));
				EventBus.Instance.Publish(new LogEvent(LogLevel.Information,"Searching for " + _helpFileName + " from " + hInfo.FullName));
				FileSystemInfo[] fInfo = hInfo.GetFiles(_helpFileName, System.IO.SearchOption.AllDirectories);
				if (fInfo.Length == 0)
					throw new ApplicationException("Searching for " + _helpFileName + " from " + hInfo.FullName + " did not return any files.");
				// When several files match, the first one GetFiles returned is opened through the
				// shell; any failure, including no match, ends in the message box below.
				Process.Start(fInfo[0].FullName);
			}
			catch (Exception ex)
			{
				Interaction.MsgBox("The was an error while trying to launch the Help Manual. See below for details.\r\n\r\n" + ex.Message, MsgBoxStyle.Exclamation, "Cannot Start Help");
			}
		}

    /// <summary>
    /// Both status-bar lock items replay the password command, so locked and unlocked clicks behave
    /// identically.
    /// </summary>
    private void barLocked_ItemClick(object sender, ItemClickEventArgs e)
    {
      bbiEnterPassword.PerformClick();
    }

    private void barUnlocked_ItemClick(object sender, ItemClickEventArgs e)
    {
      bbiEnterPassword.PerformClick();
    }

		private async void bbiNewDatasource_ItemClick(object sender, ItemClickEventArgs e)
		{
			// Count > 3 refuses a fifth source only at licence level None: with four sources Count
			// is 4 and the warning shows, with three the dialog opens.
			if (_dataMan.DataSources().Count > 3 && Globals.LicenseLevel() == Globals.LicenseLevelEnum.None)
				XtraMessageBox.Show("This software is not Licensed and is limited to 4 Data Sources", "Not Licensed",
					MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
			else
			{
				using (var f = new frmCreateConnector(_connectorTypes, Globals.LicenseLevel() == Globals.LicenseLevelEnum.Professional))
				{
					// The connector dialog starts from the global default connector type and
					// properties; an import is awaited only on OK with a non-null connector.
					f.SetCurrentConnector(_dataMan.GlobalProperties.DefaultConnectorType, _dataMan.GlobalProperties.DefaultConnectorProperties);
					if (f.ShowDialog() == DialogResult.OK)
						if (f.Connector != null)
							await ImportFromConnectorAsync(f.Connector);
				}
			}
		}

		private void bbiGlobalFilter_ItemClick(object sender, ItemClickEventArgs e)
		{

			// The global filter dialog edits the data manager directly; SetUIState runs only if it
			// closes without error, while RefreshAttributes in finally always runs.
			frmGlobalFilter f = new frmGlobalFilter();
			try
			{
				f.DataManager = _dataMan;
				f.ShowDialog(this);
				SetUIState();
			}
			catch (Exception ex)
			{
				ExceptionHelper.HandleError(ex);
			}
			finally
			{
				RefreshAttributes();
			}
		}

		private void bbiEditData_ItemClick(object sender, ItemClickEventArgs e)
		{
			// Each click opens a new maximized, non-modal MDI child for the source named by the
			// combo text, and its ApplyFilter event routes filters picked in the grid to
			// ApplyFilterFromGrid.
			frmEditData f = new frmEditData();
			f.MdiParent = this;
      f.DemoMode = Settings.Default.DemoMode;
			f.ApplyDataSource(_dataMan, kkcboTables.Text);
			f.Text = "Viewing data for : " + kkcboTables.Text;
			f.ApplyFilter += ApplyFilterFromGrid;
			f.WindowState = System.Windows.Forms.FormWindowState.Maximized;
			f.Show();
		}

		private async void bbiClone_ItemClick(object sender, ItemClickEventArgs e)
		{
			bool bCancelled = false;
			var result = new RefreshTableResult();
			if (kkcboTables.SelectedIndex != -1)
			{
				var sOldName = Conversions.ToString(kkcboTables.SelectedItem);
				// Asks for a name, starting from the old one and checked by
				// ValidateDataSourceName, until a clone succeeds or the user cancels; each failure
				// shows and logs the errors, then asks again.
				while (!result.Success && !bCancelled)
				{
					var inputResult = InputBox.Show("Enter the Name of the new Data Source", "Data Source Name", sOldName, ValidateDataSourceName);
					if (!inputResult.OK)
						bCancelled = true;
					else
					{
						result = await _dataMan.CloneDataAsync(sOldName, inputResult.Text);
						if (result.Success)
						{
							// The new name is added to the combo and selected only after
							// CloneDataAsync reports success.
							kkcboTables.Properties.Items.Add(inputResult.Text);
							kkcboTables.SelectedItem = inputResult.Text;
						}
						else
						{
							Interaction.MsgBox(result.Errors.ToString(), MsgBoxStyle.Exclamation, "Cannot Clone Data Source");
							EventBus.Instance.Publish(new LogEvent(LogLevel.Error, result.Errors.ToString()));
						}
					}
				}
			}
		}

		private void bbiDSProperties_ItemClick(object sender, ItemClickEventArgs e)
		{
			string sOldName;
			string sNewName;
			string sError = "";

			if (CloseAllWindowWarning())
				if (kkcboTables.SelectedIndex != -1)
				{
					sOldName = Conversions.ToString(kkcboTables.SelectedItem);
					using (var f = new frmDataSourceProperties(_connectorTypes, Globals.LicenseLevel() == Globals.LicenseLevelEnum.Professional))
					{

						// The dialog is filled from the current source's settings, all looked up
						// under the selected name.
						f.LastUpdated = _dataMan.LastUpdated(sOldName).ToString();
						f.DataSourceName = sOldName;
						f.DataSourceConnectorType = _dataMan.DataSourceConnectorType(sOldName);
						f.DataSourceConnectorProperties = _dataMan.DataSourceConnectorProperties(sOldName);
						f.AutoReloadEnabled = _dataMan.AutoReload(sOldName);
						f.AutoReloadInterval = _dataMan.AutoReloadInterval(sOldName);
						f.DataValidityPeriod = _dataMan.DataValidityPeriod(sOldName);
						if (f.ShowDialog(this) == DialogResult.OK)
						{
							sNewName = f.DataSourceName;
							// Every setting is written under the old name before any rename, so
							// the new values belong to the source whatever the rename outcome;
							// UpdateAutoReloadTimer follows the writes so it sees the new flag and
							// interval.
							_dataMan.DataSourceConnectorProperties(sOldName, f.DataSourceConnectorProperties);
							_dataMan.DataSourceConnectorType(sOldName, f.DataSourceConnectorType);
							_dataMan.AutoReload(sOldName, f.AutoReloadEnabled);
							_dataMan.AutoReloadInterval(sOldName, f.AutoReloadInterval);
							_dataMan.DataValidityPeriod(sOldName, f.DataValidityPeriod);
							_dataMan.UpdateAutoReloadTimer(sOldName);
							bbiAutoReload.Checked = _dataMan.AutoReload(sOldName);

							// A rename is tried only for a non-empty, different name; on success
							// the combo item is replaced in place, EditValue reselects it and
							// templates are moved to the new name and redrawn, otherwise the
							// sError text filled by RenameDataSource is shown.
							if (!string.IsNullOrEmpty(sNewName) && sNewName != sOldName)
								if (_dataMan.RenameDataSource(sOldName, sNewName, ref sError))
								{

									kkcboTables.Properties.Items[kkcboTables.SelectedIndex] = sNewName;
									kkcboTables.EditValue = sNewName;
                  _dataMan.TemplateManager.UpdateDataSourceName(sOldName, sNewName);
									ucTemplates.RefreshTemplates();
								}
								else
									Interaction.MsgBox(sError, MsgBoxStyle.Exclamation, "Cannot Rename Table");
							// A reload is triggered by clicking bbiReloadFromDB whenever
							// AutoRefresh is set, whether or not a rename was tried or succeeded.
							if (f.AutoRefresh)
								bbiReloadFromDB.PerformClick();
						}
					}
				}
		}

		private void bbiDSDelete_ItemClick(object sender, ItemClickEventArgs e)
		{
			if (CloseAllWindowWarning())
				if (kkcboTables.SelectedIndex != -1)
				{
					string sOldName = Conversions.ToString(kkcboTables.SelectedItem);
					if (MsgBoxResult.Yes == Interaction.MsgBox("Are you sure you want to remove the Data Source : " + sOldName, MsgBoxStyle.YesNo | MsgBoxStyle.Question, "Confirm Delete"))
					{
						// The name leaves the combo before the data manager deletes the table and
						// its plot windows close; the last remaining item is then selected, which
						// gives index -1 once the list is empty.
						kkcboTables.Properties.Items.Remove(sOldName);
						_dataMan.DeleteDataTable(sOldName, false);
						ClosePlotWindows(sOldName);
						kkcboTables.SelectedIndex = kkcboTables.Properties.Items.Count - 1;
						RefreshAttributes();
						SetUIState();
					}
				}
		}

    private void bbiAutoReload_CheckedChanged(object sender, ItemClickEventArgs e)
    {
      // Stores the button's checked state for the selected source and re-arms its timer; with no
      // selection, or while the set is busy (SetUIState then clears the check), nothing changes.
      if (kkcboTables.SelectedIndex != -1 && IsReady)
      {
        string sName = Conversions.ToString(kkcboTables.SelectedItem);
        _dataMan.AutoReload(sName, bbiAutoReload.Checked);
        _dataMan.UpdateAutoReloadTimer(sName);
      }
    }

    private async void bbiReload_ItemClickAsync(object sender, ItemClickEventArgs e)
    {
      // _iAmBusy is set and SetUIState called before the await and again after it, so the UI is
      // updated at both ends of the refresh.
      _iAmBusy = true;
      SetUIState();

			_dataMan.FinalizeDataSources(true, false);
      await _dataMan.RefreshDataSourceAsync(SelectedDataSource);
      _iAmBusy = false;
      SetUIState();
    }

    private async void bbiReloadAllFromDB_ItemClick(object sender, ItemClickEventArgs e)
		{
			_iAmBusy = true;
			SetUIState();
			// Same sequence as the single reload, but RefreshDataSourcesAsync receives null
			// instead of a source name.
			_dataMan.FinalizeDataSources(true, false);
			await _dataMan.RefreshDataSourcesAsync(null);
			_iAmBusy = false;
			SetUIState();
		}

		private void bbiClearAllLocalFilters_ItemClick(object sender, ItemClickEventArgs e)
		{
			if (MsgBoxResult.Yes == Interaction.MsgBox("All filters on the Attributes shown below will be cleared. Are you sure you want to continue?", MsgBoxStyle.YesNo | MsgBoxStyle.Question, "Confirm"))
			{
				// After confirmation, every attribute of the source named in the combo loses its
				// FilterDefinition, then attributes and plots are redrawn.
				foreach (cBaseAttribute ba in _dataMan.Attributes(kkcboTables.Text).Values)
					ba.FilterDefinition = null;
				RefreshAttributes();
				RefreshPlots(null, false, "");
			}
		}

    private void bbiDSGlobalFilter_ItemClick(object sender, ItemClickEventArgs e)
    {
      try
      {
        // Must have a Global Filter defined already
	      if (!string.IsNullOrEmpty(_dataMan.GlobalProperties.GlobalFilterColumnName))
	      {
				// Candidates come from the attributes of all sources whose column name equals
				// GlobalFilterColumnName, with null names on either side compared as empty
				// strings.
				var attributes = _dataMan.AllAttributes();
		        var filterAttributes = attributes.Where(a => (a.ColumnName ?? "") == (_dataMan.GlobalProperties.GlobalFilterColumnName ?? ""));

		        // Cast<cDisplayAttribute> throws if a matching attribute is of another type; the
		        // catch below then clears the global filter definition.
		        using (frmAttributeFilter frm = new frmAttributeFilter(filterAttributes.Cast<cDisplayAttribute>(),
		          _dataMan.GlobalProperties.GlobalFilterDefinition, _dataMan.GlobalProperties.GlobalFilterColumnName))
		        {
			        if (frm.ShowDialog(this) == DialogResult.OK)
			        {
				        _dataMan.GlobalProperties.GlobalFilterDefinition = frm.FilterDefinition;
					      // On OK the plots of the selected source get a forced refresh; the
					      // finally block then refreshes attributes and all plots without forcing.
					      RefreshPlots(null, forceRefresh:true, dsName:SelectedDataSource);
			        }
		        }
	        }
      }
      catch (Exception ex)
      {
        ExceptionHelper.HandleError(ex);
        // Any error while editing discards the global filter definition, so plots are never left
        // with a half-applied filter.
        _dataMan.GlobalProperties.GlobalFilterDefinition = null;
      }
      finally
      {
        RefreshAttributes();
	      RefreshPlots(null, false, "");
      }
    }

    private void bbiColorScheme_ItemClick(object sender, ItemClickEventArgs e)
    {
      using (SvgSkinPaletteSelector f = new SvgSkinPaletteSelector(this))
      {
        f.ShowDialog();
      }
    }

    /// <summary>
    /// The setting is saved immediately from the item's checked state, but as the message says it
    /// applies only after restart; the remote-desktop option below works the same way.
    /// </summary>
    private void bciDirectXOn_ItemClick(object sender, ItemClickEventArgs e)
    {
      XtraMessageBox.Show("This option will not take effect until the Application is restarted", "Restart Required", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
      Settings.Default.EnableDirectX = bciDirectXOn.Checked;
    }

    private void bciOptimizeRemote_ItemClick(object sender, ItemClickEventArgs e)
		{
			XtraMessageBox.Show("This option will not take effect until the Application is restarted", "Restart Required", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			Settings.Default.OptimizeRemoteDesktop = bciOptimizeRemote.Checked;
		}

		private void bbiManageLic_ItemClick(object sender, ItemClickEventArgs e)
    {
      using (ManageLicense f = new ManageLicense())
      {
        f.ShowDialog();
        // SetLicenseUI runs however the licence dialog closes, so a licence change shows at once.
        SetLicenseUI();
      }
    }

    private void bbiAbout_ItemClick(object sender, ItemClickEventArgs e)
    {
      // The About dialog reads its details from the executing assembly.
      using (frmAbout f = new frmAbout(Assembly.GetExecutingAssembly()))
      {
        f.ShowDialog();
      }

    }

		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			// Disposes the designer components only when disposing; base.Dispose sits in finally
			// so it still runs if component disposal throws.
			try
			{
				if (disposing && components != null)
					components.Dispose();
			}
			finally
			{
				base.Dispose(disposing);
			}
		}
	}
}
