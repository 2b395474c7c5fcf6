/*
 * Main window that opens and saves data sets held by a DataSourceManager, lists their data sources
 * in a combo box and turns commands on or off to match readiness, licence and read-only state. On
 * load it subscribes to the event bus and the manager's events, then fills the plugin menu and the
 * connector type list on background tasks; IsReady stays false until connector types arrive. On
 * first show it restores the docking layout and picks a start action from the command line or a
 * start dialog. OpenFile, ReloadEntitiesAsync and most handlers end in SetUIState, so button state
 * always follows the manager. On close it saves or deletes the layout and records the skin.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;

using DevExpress.XtraBars;
using DevExpress.XtraBars.Docking;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;
using DevExpress.XtraVerticalGrid;

using Melvevan.Libraries.VelviTia.GenericEventBus;

using SOLVEREX.Controls.DevExpressExtensions.PropertyGrid;
using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates;
using SOLVEREX.Libraries.PlotAnythingCommon;
using SOLVEREX.Libraries.PlotAnythingCommon.UI;
using PluginBase = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase;

using Microsoft.Extensions.Logging;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
#pragma warning disable IDE0130 // Namespace does not match folder structure

namespace GenXPlotUI
#pragma warning restore IDE0130 // Namespace does not match folder structure
{
    [DesignerGenerated]
    public partial class MainForm : XtraForm
    {

#region Members
        /// <summary>
        /// Win32 message id for SendMessage that turns a window's redrawing off or on, depending on
        /// wParam.
        /// </summary>
        private const int WM_SETREDRAW = 11;
        [DllImport("user32", EntryPoint = "SendMessageA")]

        private static extern IntPtr SendMessage(IntPtr hwnd, int wMsg, IntPtr wParam, IntPtr lParam);

        /// <summary>
        /// Holds the open data set and its sources. Created in the constructor before
        /// InitializeComponent, so it already exists when any designer-wired handler runs.
        /// </summary>
        private DataSourceManager _dataMan;
        private bool _loading;
        private bool _forcedClose;
        private bool _clearLayout;
        private string _helpFileName;

        /// <summary>
        /// When true, IsReady is false, which disables almost every data command in SetUIState.
        /// </summary>
        private bool _iAmBusy;
        /// <summary>
        /// Plugins by PluginId, rebuilt on each LoadPlugins call. It holds toolbox and scripted
        /// plugins, including legacy ones that get no menu item.
        /// </summary>
        private Dictionary<string, PluginBase.cPluginBase> _plugins = new Dictionary<string, PluginBase.cPluginBase>();
        /// <summary>
        /// Connector types from BaseConnector.GetConnectorTypes. The dictionary is empty until the
        /// background task in frmMain_Load finishes, and IsReady needs at least one entry.
        /// </summary>
        private Dictionary<string, Type> _connectorTypes = new Dictionary<string, System.Type>();
        private readonly List<double> _times = new List<double>();
        /// <summary>
        /// Set only at the end of LoadPlugins, after every plugin file has been tried. The task
        /// continuation in frmMain_Load copies it to the New menu's Enabled state.
        /// </summary>
        private bool _pluginsReady = false;
        private TreeListHitInfo _dragStartHitInfo;

        private IContainer components;
        internal ImageList il;
        internal Panel pnlAttributes;
        internal ToolStripStatusLabel tsStatus;
        internal ToolStripProgressBar tsProg;
        internal ToolStripStatusLabel tsslblStatus;
        internal ToolStripDropDownButton tsddImports;
        internal ToolStripMenuItem DfgdgfToolStripMenuItem;
        internal SOLVEREX.Libraries.GenXToolsCommon.ucTemplates ucTemplates;
        internal ucLogDisplay ucLogDisplay;
        internal ToolTip ToolTip1;
        internal ComboBoxEdit kkcboTables;
        internal Panel pnlDataSources;
        internal PictureBox picDataSOurceInfo;
        internal ToolTip ttDataSourceInfo;
        internal DockPanel dpTemplates;
        internal ControlContainer DockPanel1_Container;
        internal DockManager dmMain;
        internal DockPanel dpMessages;
        internal ControlContainer DockPanel3_Container;
        internal DockPanel dpAttributes;
        internal ControlContainer DockPanel2_Container;
        internal BarDockControl barDockControlLeft;
        internal BarManager bmMain;
        internal Bar barStatus;
        internal BarStaticItem barStatusLabel;
        internal BarStaticItem barLocked;
        internal BarStaticItem barUnlocked;
        internal BarStaticItem barFileSize;
        internal BarStaticItem barFileInfo;
        internal BarStaticItem barDataStatus;
        internal BarDockControl barDockControlTop;
        internal BarDockControl barDockControlBottom;
        internal BarDockControl barDockControlRight;
        internal BarButtonItem bbiNew;
        internal BarButtonItem bbiOpen;
        internal BarButtonItem bbiSave;
        internal BarButtonItem bbiSaveAs;
        internal BarButtonItem bbiExit;
        internal BarButtonItem bbiRefresh;
        internal BarCheckItem bbiAttributes;
        internal BarCheckItem bbiFavs;
        internal BarCheckItem bbiLogs;
        internal BarButtonItem bbiProps;
        internal BarButtonItem bbiEnterPassword;
        internal BarButtonItem bbiTileHoriz;
        internal BarButtonItem bbiTileVert;
        internal BarButtonItem bbiCascade;
        internal BarButtonItem bbiCloseAll;
        internal BarButtonItem bbiResetLayout;
        internal BarButtonItem bbiContents;
        internal BarButtonItem bbiManageLic;
        internal BarButtonItem bbiAbout;
        internal Bar barMain;
        internal BarButtonItem bbiNewDatasource;
        internal BarButtonItem bbiGlobalFilter;
        internal Bar barMainMenu;
        internal BarSubItem bsiFile;
        internal BarSubItem bsiView;
        internal BarSubItem bsiWindow;
        internal BarSubItem bsiHelp;
        internal SkinBarSubItem sbiThemese;
        internal DevExpress.XtraBars.Docking2010.DocumentManager DocumentManager1;
        internal DevExpress.XtraBars.Docking2010.Views.Tabbed.TabbedView TabbedView1;
        internal BarCheckItem bciDirectXOn;
        internal BarButtonItem bbiDSProps;
        internal BarButtonItem bbiDSProperties;
        internal BarButtonItem BarButtonItem1;
        internal BarMdiChildrenListItem BarMdiChildrenListItem1;
        internal BarStaticItem bsiLicenseInfo;
        internal BarDockControl BarDockControl3;
        internal BarManager bmAttributeTools;
        internal Bar barAttributes;
        internal BarButtonItem bbiViewData;
        internal BarButtonItem bbiClone;
        internal BarButtonItem bbiDSDelete;
        internal BarSubItem bsiNewMenu;
        internal BarCheckItem bbiAutoReload;
        internal BarButtonItem bbiReloadAllFromDB;
        internal BarButtonItem bbiClearAllLocalFilters;
        internal BarButtonItem bbiDSGlobalFilter;
        internal BarDockControl BarDockControl1;
        internal BarButtonItem bbiReloadFromDB;
        internal BarButtonItem BarButtonItem8;
        internal BarDockControl BarDockControl2;
        internal BarDockControl BarDockControl4;
        internal RepositoryItemComboBox RepositoryItemComboBox1;
        private SkinPaletteDropDownButtonItem bbiSkinPalette;
        private BarCheckItem bciOptimizeRemote;
        internal TreeList tlvAttributes;
        internal TreeListColumn tlcName;
        private TreeListColumn tlcFilter;
        private RepositoryItemCheckEdit riceFilter;
        private TreeListColumn tlcColor;
        private TreeListColumn tlcIdent;
        private RepositoryItemCheckEdit riceIdent;
        private PropertyGridControl pg;
        private RepositoryItemColorPickEdit ricpeDefaultColor;
        private SplitContainerControl spltAttr;
        private TreeListColumn tlcType;
        private RepositoryItemPictureEdit ripeDataType;
        private AutoHideContainer hideContainerRight;
        private LabelControl lblDSFilterNote;
        #endregion

        /// <summary>
        /// Restores the skin and then the SVG palette saved in settings. The palette is found by
        /// name among the current skin's custom palettes and copied into the default palette.
        /// ForceDefaultLookAndFeelChanged then makes open controls repaint with it. An empty
        /// setting leaves the default skin or palette as it is.
        /// </summary>
        public MainForm()
        {
            _dataMan = new SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources.DataSourceManager();
            InitializeComponent();
            if (!string.IsNullOrEmpty(Properties.Settings.Default.UserSkin))
                DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName = Properties.Settings.Default.UserSkin;
            if (!string.IsNullOrEmpty(Properties.Settings.Default.UserSkinPalette))
            {
                DevExpress.Skins.Skin skin = DevExpress.Skins.CommonSkins.GetSkin(DevExpress.LookAndFeel.UserLookAndFeel.Default);
                DevExpress.Utils.Svg.SvgPalette sp = skin.CustomSvgPalettes[Properties.Settings.Default.UserSkinPalette];
                skin.SvgPalettes[DevExpress.Skins.Skin.DefaultSkinPaletteName].SetCustomPalette(sp, false);
                DevExpress.LookAndFeel.LookAndFeelHelper.ForceDefaultLookAndFeelChanged();
            }

        }
        /// <summary>
        /// Finalizes the data set, then saves or deletes the docking layout and puts the current
        /// skin and palette names into settings. When _clearLayout is set, the saved layout file is
        /// deleted, so the next frmMain_Shown finds none and keeps the designer layout. Otherwise
        /// the folder is created first, because SaveLayoutToXml needs it to exist.
        /// </summary>
        private void frmMain_FormClosed(object sender, FormClosedEventArgs e)
        {


            FinalizeDataSet(true, false, false);

            if (_clearLayout)
            {
                if (File.Exists(Globals.LAYOUTFILE2))
                {
                    File.Delete(Globals.LAYOUTFILE2);
                }
            }
            else
            {
                Directory.CreateDirectory(Path.GetDirectoryName(Globals.LAYOUTFILE2));
                dmMain.SaveLayoutToXml(Globals.LAYOUTFILE2);
            }



            Properties.Settings.Default.UserSkin = DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName;
            Properties.Settings.Default.UserSkinPalette = DevExpress.LookAndFeel.UserLookAndFeel.Default.ActiveSvgPaletteName;
        }

        /// <summary>
        /// Asks for confirmation unless Windows is shutting down or Task Manager is ending the
        /// process. In those two cases the close always goes ahead. Any answer other than Yes sets
        /// e.Cancel and keeps the window open.
        /// </summary>
        private void frmMain_FormClosing(object sender, FormClosingEventArgs e)
        {
            var style = System.Windows.Forms.MessageBoxButtons.YesNoCancel;
            if (_forcedClose) style = System.Windows.Forms.MessageBoxButtons.YesNo;

            switch (e.CloseReason)
            {
                case CloseReason.WindowsShutDown:
                case CloseReason.TaskManagerClosing:
                    {
                        break;
                    }

                default:
                    {

                        var qrslt = XtraMessageBox.Show("Are you sure you wish to exit the application?", "Confirm", MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question);
                        var loopTo = DialogResult.Yes;
                        var arg1 = qrslt;
                        var argr2 = loopTo;
                        if (arg1 == argr2)
                        {
                        }
                        else
                        {
                            e.Cancel = true;
                        }

                        break;
                    }
            }
        }

        /// <summary>
        /// Subscribes to progress and log events, wires the data manager's events, then starts two
        /// background loads. The New plot menu stays disabled until plugin loading finishes. The
        /// data source, properties and reload buttons stay disabled until connector types arrive,
        /// and are then enabled only if IsReady holds.
        /// </summary>
        private void frmMain_Load(object sender, EventArgs e)
        {
            EventBus.Instance.Subscribe<IProgressEvent>(OnProgressEvent);
            EventBus.Instance.Subscribe<LogEvent>(OnLogEvent);

            _dataMan.AllConnectorRefreshComplete += AllConnectorsRefreshComplete;
            _dataMan.DataSetFinalized += DataSetFinalized;
            _dataMan.RequestPassword += RequestPassword;
            // DoAutoReload is handled by an async lambda, so the manager's event returns before
            // the reload completes.
            _dataMan.DoAutoReload += async (s, a) => await DoAutoReloadAsync(s, a);
            _dataMan.ConnectorRefreshComplete += ConnectorRefreshComplete;

            bsiNewMenu.Enabled = false;
 
            // The continuation runs even if LoadPlugins throws. In that case _pluginsReady stays
            // false and the menu stays disabled.
            _ = Task.Run(LoadPlugins).ContinueWith((t) => bsiNewMenu.Enabled = _pluginsReady, TaskScheduler.FromCurrentSynchronizationContext());

            pg.ApplyDefaultOptions();

            bbiNewDatasource.Enabled = false;
            bbiDSProps.Enabled = false;
            bbiReloadAllFromDB.Enabled =false;
            bbiReloadFromDB.Enabled = false;
            Task.Run(BaseConnector.GetConnectorTypes).ContinueWith((t) =>
            {
                // Reading t.Result rethrows any failure from GetConnectorTypes inside this
                // continuation.
                _connectorTypes = t.Result;
                bbiNewDatasource.Enabled = IsReady;
                bbiDSProps.Enabled = bbiNewDatasource.Enabled;
                bbiReloadAllFromDB.Enabled = bbiNewDatasource.Enabled;
                bbiReloadFromDB.Enabled = bbiNewDatasource.Enabled;
                // A data set opened before the connector types arrived is now ready.
                SetUIState();
            }, TaskScheduler.FromCurrentSynchronizationContext());

        }


        /// <summary>
        /// Rebuilds the plugin menu and registry from every *.plugin.dll in the startup folder. A
        /// type is taken when it is public, not abstract, and has an interface named
        /// IPlotAnythingPlugin (name matched ignoring case); its instance is cast to cPluginBase.
        /// Only Toolbox, ScriptedPlugin, Plot and AnalysisTool types are kept. Any exception in a file is swallowed,
        /// which skips the rest of that file while keeping plugins already added from it. A
        /// repeated PluginId makes Dictionary.Add throw, so this skipping also happens then.
        /// </summary>
        private void LoadPlugins()
{
    var ToolboxPlugins = new ArrayList();

    // Remove existing plugin menu entries
    var pluginMenuItems = ((System.Collections.CollectionBase)bsiNewMenu.ItemLinks).Cast<DevExpress.XtraBars.BarItemLink>().ToList();
    // Menu items from an earlier load are removed from the bar manager first, so calling this
    // again does not leave duplicate entries.
    foreach (var itm in pluginMenuItems)
        bmAttributeTools.Items.Remove(itm.Item);

    _plugins = new Dictionary<string, PluginBase.cPluginBase>();

    // Load Plugins
    var files = Directory.GetFileSystemEntries(Application.StartupPath, "*.plugin.dll");
    foreach (var f in files)
    {
        try
        {
            Assembly a = Assembly.LoadFrom(f);
            foreach (var t in a.GetTypes())
            {
                if (!t.IsPublic) continue;
                if ((t.Attributes & TypeAttributes.Abstract) == TypeAttributes.Abstract) continue;

                var interfaceType = t.GetInterface("IPlotAnythingPlugin", true);
                if (interfaceType != null)
                {
                                    PluginBase.cPluginBase plugin = (PluginBase.cPluginBase)a.CreateInstance(t.FullName);
                    bool isToolBoxPlugin = (plugin.PluginType == PluginBase.ePluginType.Toolbox || plugin.PluginType == PluginBase.ePluginType.ScriptedPlugin || plugin.PluginType == PluginBase.ePluginType.Plot || plugin.PluginType == PluginBase.ePluginType.AnalysisTool);
                  


                        if (isToolBoxPlugin)
                        {
                            // Create a BarButtonItem
                            if (!plugin.IsLegacy)
                            {
                                BarButtonItem barPluginMenu = new BarButtonItem(bmAttributeTools, plugin.DisplayName);
                                barPluginMenu.Hint = plugin.Description;
                                barPluginMenu.ImageOptions.Image = plugin.ToolboxIcon;
                                barPluginMenu.PaintStyle = BarItemPaintStyle.CaptionGlyph;
                                // The click handler reads the plugin back from Tag.
                                barPluginMenu.Tag = plugin;
                                barPluginMenu.ItemClick += PluginMenuItem_ItemClick;
                                bsiNewMenu.AddItem(barPluginMenu);
                            }
                            _plugins.Add(plugin.PluginId, plugin);
                            EventBus.Instance.Publish(new LogEvent(LogLevel.Information, "Loaded Plugin : " + plugin.DisplayName));
                        }


                    }
            }
        }
        catch (Exception)
        {
        }
    }

    _pluginsReady = true;
}

        /// <summary>
        /// Starts a new plot from the clicked plugin with no template, using the plugin stored in
        /// the item's Tag by LoadPlugins.
        /// </summary>
        private void PluginMenuItem_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e)
        {
            PluginBase.cPluginBase al = (PluginBase.cPluginBase)e.Item.Tag;
            SetupNewPlot(default(cTemplate), al);
        }

        /// <summary>
        /// Sets the title, icon and licence UI, restores the saved layout (a broken layout file is
        /// ignored), then picks a start action. GetCommandLineArgs puts the executable path at
        /// index 0, so a length of 1 means no arguments and shows the start dialog. With 2 entries,
        /// args[1] is opened as a data set. With 3, args[1] is opened and args[2] is passed to
        /// SetupNewPlot. Four or more arguments do nothing.
        /// </summary>
        private void frmMain_Shown(object sender, EventArgs e)
        {
            string sMostRecent;
            var frm = new SOLVEREX.Libraries.PlotAnythingCommon.UI.frmSpecialOpen2();
            bciDirectXOn.Checked = Properties.Settings.Default.EnableDirectX;
            Text = Application.ProductName;
            Icon = Properties.Resources.genxplot;
            _helpFileName = "SoltanoDataAnalyticsSuite.hlp";
            SetLicenseUI();


            // restore the saved layout
            if (File.Exists(Globals.LAYOUTFILE2))
            {
                try
                {
                    dmMain.RestoreLayoutFromXml(Globals.LAYOUTFILE2);
                }
                catch (Exception)
                {
                }
            }

            var args = Environment.GetCommandLineArgs();
            switch (args.Length)
            {
                case 1:
                    {
                        // The last file name is read from the per-user VB settings store under the
                        // product name, with an empty default.
                        sMostRecent = Interaction.GetSetting(Application.ProductName, "Options", "LastFileName", "");
                        frm.MostRecentFile = sMostRecent;
                        _ = frm.ShowDialog(this);
                        switch (frm.LoadType)
                        {
                            case SOLVEREX.Libraries.PlotAnythingCommon.UI.frmSpecialOpen2.eLoadType.elt_New:
                                {
                                    bbiNew.PerformClick();
                                    SetUIState();
                                    break;
                                }

                            case SOLVEREX.Libraries.PlotAnythingCommon.UI.frmSpecialOpen2.eLoadType.elt_Browse:
                                {
                                    bbiOpen.PerformClick();
                                    break;
                                }

                            case SOLVEREX.Libraries.PlotAnythingCommon.UI.frmSpecialOpen2.eLoadType.elt_Recent:
                                {
                                    // An empty or missing recent file makes OpenFile do nothing
                                    // but refresh the UI state.
                                    OpenFile(sMostRecent);
                                    break;
                                }

                            case SOLVEREX.Libraries.PlotAnythingCommon.UI.frmSpecialOpen2.eLoadType.elt_Close:
                                {
                                    // Marks the close as forced; the FormClosing prompt still runs
                                    // when the window is closed.
                                    _forcedClose = true;
                                    SetUIState();
                                    Close();
                                    break;
                                }
                        }

                        break;
                    }

                case 2:
                    {
                        OpenFile(args[1]);
                        break;
                    }

                case 3:
                    {
                        OpenFile(args[1]);
                        SetupNewPlot(args[2]);
                        break;
                    }


                case 4:
                    {
                        break;
                    }
            }
        }

        /// <summary>
        /// Demo mode is on exactly when the licence level is None, and Save and Save As are
        /// disabled in that case. SetUIState recomputes both buttons later from readiness and
        /// read-only state.
        /// </summary>
        private void SetLicenseUI()
        {
            bsiLicenseInfo.Caption = Globals.GetLicenseInfo();
            Properties.Settings.Default.DemoMode = Globals.LicenseLevel() == Globals.LicenseLevelEnum.None;
            bbiSave.Enabled = Globals.LicenseLevel() != Globals.LicenseLevelEnum.None;
            bbiSaveAs.Enabled = bbiSave.Enabled;
        }


        /// <summary>
        /// Name of the data source chosen in the combo box. Setting it assigns EditValue, so a name
        /// missing from the list does not pick an existing entry.
        /// </summary>
        private string SelectedDataSource
        {
            get => Conversions.ToString(kkcboTables.SelectedItem);
            set
            {
                kkcboTables.EditValue = value;

            }
        }

        /// <summary>
        /// True only when the manager reports a ready data set, no busy flag is set and at least
        /// one connector type is loaded. For example, before the connector task completes,
        /// _connectorTypes is empty and every command that depends on IsReady stays disabled.
        /// </summary>
        private bool IsReady => _dataMan.DataSetIsReady() && !_iAmBusy && _connectorTypes.Any();
        /// <summary>
        /// Recomputes every command from three inputs: IsReady, whether a data source is selected,
        /// and the manager's read-only flag. Editing commands need all three conditions. Viewing
        /// and filtering commands allow read-only sets. Enter Password is enabled only when the set
        /// is read-only. The lock and unlock status items show whichever state applies.
        /// </summary>
        private void SetUIState()
        {
            bool IsReadOnly = _dataMan.IsReadOnly;
            bool SourceSelected = kkcboTables.SelectedIndex != -1;
            bbiViewData.Enabled = IsReady && SourceSelected && !IsReadOnly;
            bbiClone.Enabled = IsReady && SourceSelected && !IsReadOnly;
            bbiDSProps.Enabled = IsReady && SourceSelected && !IsReadOnly;
            bbiDSProperties.Enabled = IsReady && SourceSelected && !IsReadOnly;
            bbiDSDelete.Enabled = IsReady && SourceSelected && !IsReadOnly;
            // Reload from DB also needs the selected source to be bound to a data connector.
            bbiReloadFromDB.Enabled = IsReady && SourceSelected && _dataMan.TableUsesDataConnector(SelectedDataSource) && !IsReadOnly;
            bbiClearAllLocalFilters.Enabled = IsReady && SourceSelected;
            bbiDSGlobalFilter.Enabled = IsReady && SourceSelected;
            bsiNewMenu.Enabled = IsReady && SourceSelected;
            ucTemplates.Enabled = SourceSelected;





            bbiReloadAllFromDB.Enabled = IsReady && !IsReadOnly;

            // The auto-reload check shows the selected source's setting, and is cleared whenever
            // the set is not ready.
            bbiAutoReload.Checked = IsReady && _dataMan.AutoReload(SelectedDataSource);
            bbiSave.Enabled = IsReady && !IsReadOnly && Globals.LicenseLevel() != Globals.LicenseLevelEnum.None;
            bbiRefresh.Enabled = IsReady && SourceSelected;
            bbiNewDatasource.Enabled = IsReady && !IsReadOnly;
            bbiGlobalFilter.Enabled = IsReady;
            bbiSaveAs.Enabled = IsReady && !IsReadOnly && Globals.LicenseLevel() != Globals.LicenseLevelEnum.None;
            bbiProps.Enabled = IsReady && !IsReadOnly;
            bbiEnterPassword.Enabled = IsReadOnly;
            barLocked.Visibility = IsReadOnly ? BarItemVisibility.Always : BarItemVisibility.Never;
            barUnlocked.Visibility = IsReadOnly ? BarItemVisibility.Never : BarItemVisibility.Always;

            ucTemplates.IsReadOnly = IsReadOnly;


            barFileInfo.Caption = _dataMan.FileSize;
            if (IsReady)
                barDataStatus.Caption = Conversions.ToString(Interaction.IIf(_dataMan.GlobalProperties.NoLinkedData, "Data is Not Stored", "Data is Stored"));
            else
                barDataStatus.Caption = "Not Ready";


            // The data-source filter is queried only when the set is ready. Otherwise it stays
            // null and the filter note is hidden.
            string DSFilter = null;
            if (IsReady)
                DSFilter = _dataMan.DataSourceLevelFilter(kkcboTables.Text);
            
            lblDSFilterNote.Visible = !string.IsNullOrEmpty(DSFilter);

            SetDataSourceInfo();
            Text = Application.ProductName + " [" + Path.GetFileName(_dataMan.Filename) + "]";

        }

        /// <summary>
        /// Shows the selected source's last update time as the tooltip of the info picture. With
        /// nothing selected the tooltip is cleared.
        /// </summary>
        private void SetDataSourceInfo()
        {

            if (!string.IsNullOrEmpty(SelectedDataSource))
            {
                ttDataSourceInfo.ToolTipTitle = SelectedDataSource;
                ttDataSourceInfo.SetToolTip(picDataSOurceInfo, "Last Updated : " + _dataMan.LastUpdated(SelectedDataSource).ToString());
            }
            else
                ttDataSourceInfo.SetToolTip(picDataSOurceInfo, "");

        }

        /// <summary>
        /// Returns true when no MDI child windows are open, or when the user agrees and all of them
        /// are closed. Returns false if the user answers No. The caller may go ahead only on true.
        /// </summary>
        private bool CloseAllWindowWarning()
        {

            bool CloseAllWindowWarningRet = default;
            if (MdiChildren.Length != 0)
            {

                var sl = Interaction.MsgBox("All open Windows must be closed before continuing." + ControlChars.CrLf + ControlChars.CrLf + "Would you like to close all Windows now?", MsgBoxStyle.YesNo | MsgBoxStyle.Question, "Open Data");
                if (sl == MsgBoxResult.Yes)
                {
                    CLoseAllForms();
                    CloseAllWindowWarningRet = true;
                }
            }
            else
            {

                CloseAllWindowWarningRet = true;
            }

            return CloseAllWindowWarningRet;
        }

        /// <summary>
        /// Loads a data set and rebuilds the UI around it. A missing or empty path, or LoadDataSet
        /// returning false, leaves the current UI untouched apart from the final SetUIState. Any
        /// exception is shown as an invalid file message. SetUIState runs in every case.
        /// </summary>
        private void OpenFile(string sFilename)
        {
            try
            {

                if (!string.IsNullOrEmpty(sFilename) && File.Exists(sFilename))
                {
                    if (_dataMan.LoadDataSet(sFilename))
                    {
                        // Templates are bound to the manager before the tables are listed, and the
                        // previous selection is restored only after the combo box is filled, so
                        // the default table can be found in it.
                        ucTemplates.InitializeTemplates(_dataMan,TemplateChangeHandler);
                        RefreshTables();
                        ucTemplates.RefreshTemplates();
                        ReloadPreviousState();
                        // When the file holds no linked data, the user is offered a choice of
                        // entities to load now.
                        if (_dataMan.GlobalProperties.NoLinkedData)
                            ShowReloadEntities();
                    }
                }

            }
            catch (Exception ex)
            {
                var sb = new StringBuilder();
                sb.AppendLine("The file :");
                sb.AppendLine();
                sb.AppendLine(sFilename);
                sb.AppendLine();
                sb.AppendLine("is not a valid " + Application.ProductName + " file");
                sb.AppendLine();
                sb.AppendLine("Details :");
                sb.AppendLine(ex.Message);
                MessageBox.Show(sb.ToString(), "Error Loading File", MessageBoxButtons.OK, MessageBoxIcon.Error);


            }
            finally
            {
                SetUIState();
            }
        }

        /// <summary>
        /// Refreshes only the named data sources. An empty list adds a warning to the log and does
        /// not touch the manager. Data sources are finalized before RefreshDataSourcesAsync runs.
        /// An error is shown as a warning box, and SetUIState runs after the await in every case.
        /// </summary>
        private async Task ReloadEntitiesAsync(List<string>  Entities)
        {
            try
            {
                if (Entities.Count == 0)
                    this.ucLogDisplay.AddLog(new LogEvent(LogLevel.Warning, "No additional Data has been reloaded at this time."));
                else
                {
                    Cursor.Current = Cursors.WaitCursor;
               
                    _dataMan.FinalizeDataSources(true, false);
                    await _dataMan.RefreshDataSourcesAsync(Entities);

       
                    Cursor.Current = Cursors.Default;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("A Problem was encountered when reloading data, Actual Error Message is : " + ex.Message, "Error Loading Entities", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            finally
            {
              SetUIState();
            }
        }

        /// <summary>
        /// Opens the reload dialog with all data source names. Each ApplyRefresh from the dialog
        /// starts ReloadEntitiesAsync with the chosen names. The dialog is modal and disposed when
        /// it closes.
        /// </summary>
        private void ShowReloadEntities()
        {
            using (var frm = new frmReloadEntities())
            {
                frm.ApplyRefresh +=async ( List<string> entities) => await ReloadEntitiesAsync(entities);
                frm.Entities = _dataMan.DataSources();
                _ = frm.ShowDialog(this);
            }
        }

        /// <summary>
        /// Selects the data set's default table if one is set, otherwise the first listed source.
        /// An empty list leaves nothing selected, which disables the source-dependent commands.
        /// </summary>
        private void ReloadPreviousState()
        {
            if (!string.IsNullOrEmpty(_dataMan.GlobalProperties.DefaultTable))
                SelectedDataSource = _dataMan.GlobalProperties.DefaultTable;
            else if (kkcboTables.Properties.Items.Count > 0)
                kkcboTables.SelectedIndex = 0;
        }

        /// <summary>
        /// Lists every data source except those cDbUtils marks as special tables, then refreshes
        /// the attribute view. Clearing the items first keeps sources from the previous file from
        /// staying in the list.
        /// </summary>
        private void RefreshTables()
        {

            kkcboTables.Properties.Items.Clear();
            foreach (string DS in _dataMan.DataSources())
            {
                if (!cDbUtils.IsSpecialTable(DS))
                    kkcboTables.Properties.Items.Add(DS);
            }

            RefreshAttributes();

        }

    }
}
