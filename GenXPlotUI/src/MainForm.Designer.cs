using System;
using DevExpress.XtraBars.Docking2010;
using DevExpress.Utils.Svg;
using DevExpress.Utils;
using System.Drawing;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList;
using DevExpress.XtraBars.Docking;
using DevExpress.XtraVerticalGrid;
using DevExpress.XtraEditors;
using DevExpress.Utils.Menu;
using System.Windows.Forms;
using System.ComponentModel;
using DevExpress.XtraBars;
using SOLVEREX.Libraries.GenXToolsCommon;

namespace GenXPlotUI
{
    public partial class MainForm : DevExpress.XtraEditors.XtraForm
    {
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(MainForm));
            pnlAttributes = new System.Windows.Forms.Panel();
            spltAttr = new DevExpress.XtraEditors.SplitContainerControl();
            tlvAttributes = new DevExpress.XtraTreeList.TreeList();
            tlcName = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            tlcType = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            ripeDataType = new DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit();
            tlcFilter = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            riceFilter = new DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit();
            tlcColor = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            ricpeDefaultColor = new DevExpress.XtraEditors.Repository.RepositoryItemColorPickEdit();
            tlcIdent = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            riceIdent = new DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit();
            il = new System.Windows.Forms.ImageList(components);
            lblDSFilterNote = new DevExpress.XtraEditors.LabelControl();
            pg = new DevExpress.XtraVerticalGrid.PropertyGridControl();
            bmMain = new DevExpress.XtraBars.BarManager(components);
            barStatus = new DevExpress.XtraBars.Bar();
            barStatusLabel = new DevExpress.XtraBars.BarStaticItem();
            barLocked = new DevExpress.XtraBars.BarStaticItem();
            barUnlocked = new DevExpress.XtraBars.BarStaticItem();
            barFileSize = new DevExpress.XtraBars.BarStaticItem();
            barFileInfo = new DevExpress.XtraBars.BarStaticItem();
            barDataStatus = new DevExpress.XtraBars.BarStaticItem();
            barMain = new DevExpress.XtraBars.Bar();
            bbiNew = new DevExpress.XtraBars.BarButtonItem();
            bbiOpen = new DevExpress.XtraBars.BarButtonItem();
            bbiSave = new DevExpress.XtraBars.BarButtonItem();
            bbiRefresh = new DevExpress.XtraBars.BarButtonItem();
            bbiNewDatasource = new DevExpress.XtraBars.BarButtonItem();
            bbiGlobalFilter = new DevExpress.XtraBars.BarButtonItem();
            bbiAttributes = new DevExpress.XtraBars.BarCheckItem();
            bbiFavs = new DevExpress.XtraBars.BarCheckItem();
            bbiLogs = new DevExpress.XtraBars.BarCheckItem();
            bbiProps = new DevExpress.XtraBars.BarButtonItem();
            bbiEnterPassword = new DevExpress.XtraBars.BarButtonItem();
            barMainMenu = new DevExpress.XtraBars.Bar();
            bsiFile = new DevExpress.XtraBars.BarSubItem();
            bbiSaveAs = new DevExpress.XtraBars.BarButtonItem();
            bbiExit = new DevExpress.XtraBars.BarButtonItem();
            bsiView = new DevExpress.XtraBars.BarSubItem();
            sbiThemese = new DevExpress.XtraBars.SkinBarSubItem();
            bbiSkinPalette = new DevExpress.XtraBars.SkinPaletteDropDownButtonItem();
            bciDirectXOn = new DevExpress.XtraBars.BarCheckItem();
            bciOptimizeRemote = new DevExpress.XtraBars.BarCheckItem();
            bsiWindow = new DevExpress.XtraBars.BarSubItem();
            bbiResetLayout = new DevExpress.XtraBars.BarButtonItem();
            bbiTileHoriz = new DevExpress.XtraBars.BarButtonItem();
            bbiTileVert = new DevExpress.XtraBars.BarButtonItem();
            bbiCascade = new DevExpress.XtraBars.BarButtonItem();
            bbiCloseAll = new DevExpress.XtraBars.BarButtonItem();
            BarMdiChildrenListItem1 = new DevExpress.XtraBars.BarMdiChildrenListItem();
            bsiHelp = new DevExpress.XtraBars.BarSubItem();
            bbiContents = new DevExpress.XtraBars.BarButtonItem();
            bbiManageLic = new DevExpress.XtraBars.BarButtonItem();
            bbiAbout = new DevExpress.XtraBars.BarButtonItem();
            bsiLicenseInfo = new DevExpress.XtraBars.BarStaticItem();
            barDockControlTop = new DevExpress.XtraBars.BarDockControl();
            barDockControlBottom = new DevExpress.XtraBars.BarDockControl();
            barDockControlLeft = new DevExpress.XtraBars.BarDockControl();
            barDockControlRight = new DevExpress.XtraBars.BarDockControl();
            dmMain = new DevExpress.XtraBars.Docking.DockManager(components);
            hideContainerRight = new DevExpress.XtraBars.Docking.AutoHideContainer();
            dpTemplates = new DevExpress.XtraBars.Docking.DockPanel();
            DockPanel1_Container = new DevExpress.XtraBars.Docking.ControlContainer();
            ucTemplates = new SOLVEREX.Libraries.GenXToolsCommon.ucTemplates();
            dpAttributes = new DevExpress.XtraBars.Docking.DockPanel();
            DockPanel2_Container = new DevExpress.XtraBars.Docking.ControlContainer();
            BarDockControl2 = new DevExpress.XtraBars.BarDockControl();
            bmAttributeTools = new DevExpress.XtraBars.BarManager(components);
            barAttributes = new DevExpress.XtraBars.Bar();
            bbiViewData = new DevExpress.XtraBars.BarButtonItem();
            bbiClone = new DevExpress.XtraBars.BarButtonItem();
            bbiDSProps = new DevExpress.XtraBars.BarButtonItem();
            bbiDSDelete = new DevExpress.XtraBars.BarButtonItem();
            bsiNewMenu = new DevExpress.XtraBars.BarSubItem();
            bbiAutoReload = new DevExpress.XtraBars.BarCheckItem();
            bbiReloadFromDB = new DevExpress.XtraBars.BarButtonItem();
            bbiReloadAllFromDB = new DevExpress.XtraBars.BarButtonItem();
            bbiClearAllLocalFilters = new DevExpress.XtraBars.BarButtonItem();
            bbiDSGlobalFilter = new DevExpress.XtraBars.BarButtonItem();
            BarDockControl1 = new DevExpress.XtraBars.BarDockControl();
            BarDockControl3 = new DevExpress.XtraBars.BarDockControl();
            BarDockControl4 = new DevExpress.XtraBars.BarDockControl();
            RepositoryItemComboBox1 = new DevExpress.XtraEditors.Repository.RepositoryItemComboBox();
            dpMessages = new DevExpress.XtraBars.Docking.DockPanel();
            DockPanel3_Container = new DevExpress.XtraBars.Docking.ControlContainer();
            ucLogDisplay = new ucLogDisplay();
            BarButtonItem1 = new DevExpress.XtraBars.BarButtonItem();
            pnlDataSources = new System.Windows.Forms.Panel();
            kkcboTables = new DevExpress.XtraEditors.ComboBoxEdit();
            picDataSOurceInfo = new System.Windows.Forms.PictureBox();
            tsStatus = new System.Windows.Forms.ToolStripStatusLabel();
            tsProg = new System.Windows.Forms.ToolStripProgressBar();
            DfgdgfToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            tsslblStatus = new System.Windows.Forms.ToolStripStatusLabel();
            tsddImports = new System.Windows.Forms.ToolStripDropDownButton();
            ToolTip1 = new System.Windows.Forms.ToolTip(components);
            ttDataSourceInfo = new System.Windows.Forms.ToolTip(components);
            BarButtonItem8 = new DevExpress.XtraBars.BarButtonItem();
            DocumentManager1 = new DevExpress.XtraBars.Docking2010.DocumentManager(components);
            TabbedView1 = new DevExpress.XtraBars.Docking2010.Views.Tabbed.TabbedView(components);
            bbiDSProperties = new DevExpress.XtraBars.BarButtonItem();
            pnlAttributes.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)spltAttr).BeginInit();
            ((System.ComponentModel.ISupportInitialize)spltAttr.Panel1).BeginInit();
            spltAttr.Panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)spltAttr.Panel2).BeginInit();
            spltAttr.Panel2.SuspendLayout();
            spltAttr.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)tlvAttributes).BeginInit();
            ((System.ComponentModel.ISupportInitialize)ripeDataType).BeginInit();
            ((System.ComponentModel.ISupportInitialize)riceFilter).BeginInit();
            ((System.ComponentModel.ISupportInitialize)ricpeDefaultColor).BeginInit();
            ((System.ComponentModel.ISupportInitialize)riceIdent).BeginInit();
            ((System.ComponentModel.ISupportInitialize)pg).BeginInit();
            ((System.ComponentModel.ISupportInitialize)bmMain).BeginInit();
            ((System.ComponentModel.ISupportInitialize)dmMain).BeginInit();
            hideContainerRight.SuspendLayout();
            dpTemplates.SuspendLayout();
            DockPanel1_Container.SuspendLayout();
            dpAttributes.SuspendLayout();
            DockPanel2_Container.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)bmAttributeTools).BeginInit();
            ((System.ComponentModel.ISupportInitialize)RepositoryItemComboBox1).BeginInit();
            dpMessages.SuspendLayout();
            DockPanel3_Container.SuspendLayout();
            pnlDataSources.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)kkcboTables.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)picDataSOurceInfo).BeginInit();
            ((System.ComponentModel.ISupportInitialize)DocumentManager1).BeginInit();
            ((System.ComponentModel.ISupportInitialize)TabbedView1).BeginInit();
            SuspendLayout();
            // 
            // pnlAttributes
            // 
            pnlAttributes.Controls.Add(spltAttr);
            pnlAttributes.Controls.Add(pnlDataSources);
            pnlAttributes.Dock = DockStyle.Fill;
            pnlAttributes.Location = new Point(0, 28);
            pnlAttributes.Name = "pnlAttributes";
            pnlAttributes.Size = new Size(362, 567);
            pnlAttributes.TabIndex = 3;
            // 
            // spltAttr
            // 
            spltAttr.Dock = DockStyle.Fill;
            spltAttr.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2;
            spltAttr.Horizontal = false;
            spltAttr.Location = new Point(0, 26);
            spltAttr.Name = "spltAttr";
            // 
            // spltAttr.Panel1
            // 
            spltAttr.Panel1.Controls.Add(tlvAttributes);
            spltAttr.Panel1.Controls.Add(lblDSFilterNote);
            spltAttr.Panel1.Text = "Panel1";
            // 
            // spltAttr.Panel2
            // 
            spltAttr.Panel2.Controls.Add(pg);
            spltAttr.Panel2.Text = "Panel2";
            spltAttr.Size = new Size(362, 541);
            spltAttr.SplitterPosition = 431;
            spltAttr.TabIndex = 7;
            // 
            // tlvAttributes
            // 
            tlvAttributes.AllowDrop = true;
            tlvAttributes.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            tlvAttributes.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] { tlcName, tlcType, tlcFilter, tlcColor, tlcIdent });
            tlvAttributes.Dock = DockStyle.Fill;
            tlvAttributes.ImageIndexFieldName = "";
            tlvAttributes.Location = new Point(0, 25);
            tlvAttributes.Name = "tlvAttributes";
            tlvAttributes.OptionsCustomization.AllowFilter = false;
            tlvAttributes.OptionsDragAndDrop.DragNodesMode = DevExpress.XtraTreeList.DragNodesMode.Single;
            tlvAttributes.OptionsMenu.EnableColumnMenu = false;
            tlvAttributes.OptionsMenu.EnableFooterMenu = false;
            tlvAttributes.OptionsSelection.EnableAppearanceFocusedCell = false;
            tlvAttributes.OptionsSelection.SelectNodesOnRightClick = true;
            tlvAttributes.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFocus;
            tlvAttributes.OptionsView.ShowHorzLines = false;
            tlvAttributes.OptionsView.ShowIndicator = false;
            tlvAttributes.OptionsView.ShowRoot = false;
            tlvAttributes.OptionsView.ShowVertLines = false;
            tlvAttributes.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] { riceFilter, riceIdent, ricpeDefaultColor, ripeDataType });
            tlvAttributes.RowHeight = 24;
            tlvAttributes.SelectImageList = il;
            tlvAttributes.Size = new Size(362, 75);
            tlvAttributes.TabIndex = 42;
            tlvAttributes.ViewStyle = DevExpress.XtraTreeList.TreeListViewStyle.TreeView;
            tlvAttributes.CustomUnboundColumnData += new DevExpress.XtraTreeList.CustomColumnDataEventHandler(tlvAttributes_CustomUnboundColumnData);
            tlvAttributes.FocusedNodeChanged += new DevExpress.XtraTreeList.FocusedNodeChangedEventHandler(tlvAttributes_FocusedNodeChanged);
            tlvAttributes.CustomDrawColumnHeader += new DevExpress.XtraTreeList.CustomDrawColumnHeaderEventHandler(tlvAttributes_CustomDrawColumnHeader);
            tlvAttributes.DragObjectStart += new DevExpress.XtraTreeList.DragObjectStartEventHandler(tlvAttributes_DragObjectStart);
            tlvAttributes.MouseDoubleClick += new MouseEventHandler(tlvAttributes_MouseDoubleClick);
            tlvAttributes.MouseDown += new MouseEventHandler(tlvAttributes_MouseDown);
            tlvAttributes.MouseMove += new MouseEventHandler(tlvAttributes_MouseMove);
            // 
            // tlcName
            // 
            tlcName.Caption = "Name";
            tlcName.FieldName = "DisplayName";
            tlcName.Name = "tlcName";
            tlcName.OptionsColumn.AllowEdit = false;
            tlcName.OptionsFilter.AllowFilter = false;
            tlcName.SortOrder = SortOrder.Ascending;
            tlcName.Visible = true;
            tlcName.VisibleIndex = 0;
            tlcName.Width = 258;
            // 
            // tlcType
            // 
            tlcType.ColumnEdit = ripeDataType;
            tlcType.FieldName = "datatype";
            tlcType.MaxWidth = 32;
            tlcType.MinWidth = 32;
            tlcType.Name = "tlcType";
            tlcType.OptionsColumn.AllowEdit = false;
            tlcType.OptionsColumn.AllowSize = false;
            tlcType.UnboundDataType = typeof(object);
            tlcType.Visible = true;
            tlcType.VisibleIndex = 1;
            tlcType.Width = 32;
            // 
            // ripeDataType
            // 
            ripeDataType.Name = "ripeDataType";
            // 
            // tlcFilter
            // 
            tlcFilter.ColumnEdit = riceFilter;
            tlcFilter.FieldName = "HasFilter";
            tlcFilter.ImageOptions.Alignment = StringAlignment.Center;
            tlcFilter.ImageOptions.SvgImage = (SvgImage)resources.GetObject("tlcFilter.ImageOptions.SvgImage");
            tlcFilter.ImageOptions.SvgImageSize = new Size(14, 14);
            tlcFilter.MaxWidth = 32;
            tlcFilter.MinWidth = 32;
            tlcFilter.Name = "tlcFilter";
            tlcFilter.OptionsColumn.AllowEdit = false;
            tlcFilter.OptionsColumn.AllowSize = false;
            tlcFilter.OptionsColumn.AllowSort = false;
            tlcFilter.OptionsColumn.FixedWidth = true;
            tlcFilter.OptionsFilter.AllowFilter = false;
            tlcFilter.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value;
            tlcFilter.Visible = true;
            tlcFilter.VisibleIndex = 3;
            tlcFilter.Width = 32;
            // 
            // riceFilter
            // 
            riceFilter.AutoHeight = false;
            riceFilter.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle3;
            riceFilter.CheckBoxOptions.SvgColorChecked = DevExpress.LookAndFeel.DXSkinColors.ForeColors.Information;
            riceFilter.CheckBoxOptions.SvgColorUnchecked = Color.WhiteSmoke;
            riceFilter.CheckBoxOptions.SvgImageSize = new Size(14, 14);
            riceFilter.ImageOptions.SvgImageChecked = (SvgImage)resources.GetObject("riceFilter.ImageOptions.SvgImageChecked");
            riceFilter.ImageOptions.SvgImageSize = new Size(14, 14);
            riceFilter.Name = "riceFilter";
            // 
            // tlcColor
            // 
            tlcColor.ColumnEdit = ricpeDefaultColor;
            tlcColor.FieldName = "DefaultColor";
            tlcColor.ImageOptions.Alignment = StringAlignment.Center;
            tlcColor.ImageOptions.Image = (Image)resources.GetObject("tlcColor.ImageOptions.Image");
            tlcColor.MinWidth = 32;
            tlcColor.Name = "tlcColor";
            tlcColor.OptionsColumn.AllowEdit = false;
            tlcColor.OptionsColumn.AllowSize = false;
            tlcColor.OptionsColumn.AllowSort = false;
            tlcColor.OptionsColumn.FixedWidth = true;
            tlcColor.Visible = true;
            tlcColor.VisibleIndex = 2;
            tlcColor.Width = 35;
            // 
            // ricpeDefaultColor
            // 
            ricpeDefaultColor.AutoHeight = false;
            ricpeDefaultColor.AutomaticColor = Color.Black;
            ricpeDefaultColor.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] { new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo) });
            ricpeDefaultColor.Name = "ricpeDefaultColor";
            ricpeDefaultColor.CustomDisplayText += ricpeDefaultColor_CustomDisplayText;
            // 
            // tlcIdent
            // 
            tlcIdent.ColumnEdit = riceIdent;
            tlcIdent.FieldName = "Identity";
            tlcIdent.ImageOptions.Alignment = StringAlignment.Center;
            tlcIdent.ImageOptions.SvgImage = (SvgImage)resources.GetObject("tlcIdent.ImageOptions.SvgImage");
            tlcIdent.ImageOptions.SvgImageSize = new Size(14, 14);
            tlcIdent.MaxWidth = 32;
            tlcIdent.MinWidth = 32;
            tlcIdent.Name = "tlcIdent";
            tlcIdent.OptionsColumn.AllowEdit = false;
            tlcIdent.OptionsColumn.AllowSize = false;
            tlcIdent.OptionsColumn.AllowSort = false;
            tlcIdent.Visible = true;
            tlcIdent.VisibleIndex = 4;
            tlcIdent.Width = 32;
            // 
            // riceIdent
            // 
            riceIdent.AutoHeight = false;
            riceIdent.CheckBoxOptions.Style = DevExpress.XtraEditors.Controls.CheckBoxStyle.SvgToggle3;
            riceIdent.CheckBoxOptions.SvgColorChecked = DevExpress.LookAndFeel.DXSkinColors.ForeColors.Information;
            riceIdent.CheckBoxOptions.SvgColorUnchecked = Color.WhiteSmoke;
            riceIdent.ImageOptions.SvgImageChecked = (SvgImage)resources.GetObject("riceIdent.ImageOptions.SvgImageChecked");
            riceIdent.ImageOptions.SvgImageSize = new Size(14, 14);
            riceIdent.Name = "riceIdent";
            // 
            // il
            // 
            il.ImageStream = (System.Windows.Forms.ImageListStreamer)resources.GetObject("il.ImageStream");
            il.TransparentColor = Color.Transparent;
            il.Images.SetKeyName(0, "attribute3-16.png");
            il.Images.SetKeyName(1, "FilterAttribute.png");
            il.Images.SetKeyName(2, "filter_and_sort_16px.png");
            il.Images.SetKeyName(3, "lock-16.png");
            il.Images.SetKeyName(4, "unlock-16.png");
            il.Images.SetKeyName(5, "icons8-add-to-favorites-16.png");
            il.Images.SetKeyName(6, "EditInformationHS.png");
            il.Images.SetKeyName(7, "314756_key_icon.png");
            il.Images.SetKeyName(8, "integers-16.png");
            il.Images.SetKeyName(9, "string-16.png");
            il.Images.SetKeyName(10, "boolean16.png");
            // 
            // lblDSFilterNote
            // 
            lblDSFilterNote.Appearance.Options.UseTextOptions = true;
            lblDSFilterNote.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            lblDSFilterNote.AutoSizeMode = LabelAutoSizeMode.Vertical;
            lblDSFilterNote.Dock = DockStyle.Top;
            lblDSFilterNote.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftCenter;
            lblDSFilterNote.ImageOptions.Alignment = ContentAlignment.MiddleLeft;
            lblDSFilterNote.ImageOptions.SvgImage = (SvgImage)resources.GetObject("lblDSFilterNote.ImageOptions.SvgImage");
            lblDSFilterNote.ImageOptions.SvgImageSize = new Size(16, 16);
            lblDSFilterNote.LineLocation = DevExpress.XtraEditors.LineLocation.Center;
            lblDSFilterNote.LineOrientation = DevExpress.XtraEditors.LabelLineOrientation.Horizontal;
            lblDSFilterNote.LineStyle = System.Drawing.Drawing2D.DashStyle.Dash;
            lblDSFilterNote.Location = new Point(0, 0);
            lblDSFilterNote.Name = "lblDSFilterNote";
            lblDSFilterNote.Padding = new Padding(9, 0, 9, 0);
            lblDSFilterNote.Size = new Size(362, 25);
            lblDSFilterNote.TabIndex = 8;
            lblDSFilterNote.Text = "A Data Source Level filter is applied.";
            lblDSFilterNote.Visible = false;
            // 
            // pg
            // 
            pg.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            pg.Cursor = Cursors.Default;
            pg.Dock = DockStyle.Fill;
            pg.Location = new Point(0, 0);
            pg.MenuManager = bmMain;
            pg.Name = "pg";
            pg.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.Click;
            pg.OptionsView.AllowReadOnlyRowAppearance = DevExpress.Utils.DefaultBoolean.True;
            pg.OptionsView.FixRowHeaderPanelWidth = true;
            pg.OptionsView.MinRowAutoHeight = 24;
            pg.OptionsView.ShowRootLevelIndent = false;
            pg.RecordWidth = 145;
            pg.RowHeaderWidth = 55;
            pg.Size = new Size(362, 431);
            pg.TabIndex = 2;
            pg.CellValueChanged += new DevExpress.XtraVerticalGrid.Events.CellValueChangedEventHandler(pg_CellValueChanged);
            // 
            // bmMain
            // 
            bmMain.AllowCustomization = false;
            bmMain.AllowMoveBarOnToolbar = false;
            bmMain.AllowQuickCustomization = false;
            bmMain.AllowShowToolbarsPopup = false;
            bmMain.Bars.AddRange(new DevExpress.XtraBars.Bar[] { barStatus, barMain, barMainMenu });
            bmMain.DockControls.Add(barDockControlTop);
            bmMain.DockControls.Add(barDockControlBottom);
            bmMain.DockControls.Add(barDockControlLeft);
            bmMain.DockControls.Add(barDockControlRight);
            bmMain.DockManager = dmMain;
            bmMain.Form = this;
            bmMain.Items.AddRange(new DevExpress.XtraBars.BarItem[] { barStatusLabel, barLocked, barUnlocked, barFileSize, barFileInfo, barDataStatus, bbiNew, bbiOpen, bbiSave, bbiSaveAs, bbiExit, bbiRefresh, bbiAttributes, bbiFavs, bbiLogs, bbiProps, bbiEnterPassword, bbiTileHoriz, bbiTileVert, bbiCascade, bbiCloseAll, bbiResetLayout, bbiContents, bbiManageLic, bbiAbout, bbiNewDatasource, bbiGlobalFilter, bsiFile, bsiView, bsiWindow, bsiHelp, BarMdiChildrenListItem1, bsiLicenseInfo, sbiThemese, bciDirectXOn, BarButtonItem1, bbiSkinPalette, bciOptimizeRemote });
            bmMain.MainMenu = barMainMenu;
            bmMain.MaxItemId = 72;
            bmMain.StatusBar = barStatus;
            // 
            // barStatus
            // 
            barStatus.BarName = "Status Bar";
            barStatus.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom;
            barStatus.DockCol = 0;
            barStatus.DockRow = 0;
            barStatus.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom;
            barStatus.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] { new DevExpress.XtraBars.LinkPersistInfo(barStatusLabel), new DevExpress.XtraBars.LinkPersistInfo(barLocked), new DevExpress.XtraBars.LinkPersistInfo(barUnlocked), new DevExpress.XtraBars.LinkPersistInfo(barFileSize), new DevExpress.XtraBars.LinkPersistInfo(barFileInfo), new DevExpress.XtraBars.LinkPersistInfo(barDataStatus) });
            barStatus.OptionsBar.AllowQuickCustomization = false;
            barStatus.OptionsBar.DrawDragBorder = false;
            barStatus.OptionsBar.UseWholeRow = true;
            barStatus.Text = "Status Bar";
            // 
            // barStatusLabel
            // 
            barStatusLabel.AccessibleName = "sslblStatus";
            barStatusLabel.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            barStatusLabel.AutoSize = DevExpress.XtraBars.BarStaticItemSize.Spring;
            barStatusLabel.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            barStatusLabel.Hint = null;
            barStatusLabel.Id = 5;
            barStatusLabel.ImageOptions.Image = (Image)resources.GetObject("barStatusLabel.ImageOptions.Image");
            barStatusLabel.Name = "barStatusLabel";
            barStatusLabel.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            // 
            // barLocked
            // 
            barLocked.AccessibleName = "tsslblLocked";
            barLocked.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far;
            barLocked.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            barLocked.Hint = "This file is Protected. Click here to unlock this file.";
            barLocked.Id = 4;
            barLocked.ImageOptions.Image = (Image)resources.GetObject("barLocked.ImageOptions.Image");
            barLocked.Name = "barLocked";
            barLocked.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            barLocked.Visibility = DevExpress.XtraBars.BarItemVisibility.Never;
            barLocked.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(barLocked_ItemClick);
            // 
            // barUnlocked
            // 
            barUnlocked.AccessibleName = "tsslblUnLocked";
            barUnlocked.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far;
            barUnlocked.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            barUnlocked.Hint = "This file is not Protected.";
            barUnlocked.Id = 3;
            barUnlocked.ImageOptions.Image = (Image)resources.GetObject("barUnlocked.ImageOptions.Image");
            barUnlocked.Name = "barUnlocked";
            barUnlocked.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            barUnlocked.Visibility = DevExpress.XtraBars.BarItemVisibility.Never;
            barUnlocked.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(barUnlocked_ItemClick);
            // 
            // barFileSize
            // 
            barFileSize.AccessibleName = "ToolStripStatusLabel1";
            barFileSize.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far;
            barFileSize.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            barFileSize.Caption = "File Size";
            barFileSize.Hint = null;
            barFileSize.Id = 2;
            barFileSize.Name = "barFileSize";
            barFileSize.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            // 
            // barFileInfo
            // 
            barFileInfo.AccessibleName = "sslblFileInfo";
            barFileInfo.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far;
            barFileInfo.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            barFileInfo.Caption = "No File Loaded";
            barFileInfo.Hint = null;
            barFileInfo.Id = 1;
            barFileInfo.Name = "barFileInfo";
            barFileInfo.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            // 
            // barDataStatus
            // 
            barDataStatus.AccessibleName = "sslblDataStatus";
            barDataStatus.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far;
            barDataStatus.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            barDataStatus.Caption = "<<Unknown>>";
            barDataStatus.Hint = null;
            barDataStatus.Id = 0;
            barDataStatus.Name = "barDataStatus";
            barDataStatus.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            // 
            // barMain
            // 
            barMain.BarItemHorzIndent = 3;
            barMain.BarName = "Tool Bar";
            barMain.DockCol = 0;
            barMain.DockRow = 1;
            barMain.DockStyle = DevExpress.XtraBars.BarDockStyle.Top;
            barMain.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] { new DevExpress.XtraBars.LinkPersistInfo(bbiNew), new DevExpress.XtraBars.LinkPersistInfo(bbiOpen), new DevExpress.XtraBars.LinkPersistInfo(bbiSave), new DevExpress.XtraBars.LinkPersistInfo(bbiRefresh, true), new DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.KeyTip, bbiNewDatasource, "", true, true, true, 0, null, DevExpress.XtraBars.BarItemPaintStyle.Standard, "", ""), new DevExpress.XtraBars.LinkPersistInfo(bbiGlobalFilter), new DevExpress.XtraBars.LinkPersistInfo(bbiAttributes, true), new DevExpress.XtraBars.LinkPersistInfo(bbiFavs), new DevExpress.XtraBars.LinkPersistInfo(bbiLogs), new DevExpress.XtraBars.LinkPersistInfo(bbiProps), new DevExpress.XtraBars.LinkPersistInfo(bbiEnterPassword) });
            barMain.OptionsBar.DisableCustomization = true;
            barMain.OptionsBar.DrawDragBorder = false;
            barMain.OptionsBar.UseWholeRow = true;
            barMain.Text = "Main Tool Bar";
            // 
            // bbiNew
            // 
            bbiNew.AccessibleName = "NewToolStripMenuItem";
            bbiNew.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiNew.Caption = "&New";
            bbiNew.Hint = null;
            bbiNew.Id = 6;
            bbiNew.ImageOptions.Image = (Image)resources.GetObject("bbiNew.ImageOptions.Image");
            bbiNew.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiNew.Name = "bbiNew";
            bbiNew.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiNew_ItemClick);
            // 
            // bbiOpen
            // 
            bbiOpen.AccessibleName = "OpenToolStripMenuItem";
            bbiOpen.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiOpen.Caption = "&Open";
            bbiOpen.Hint = null;
            bbiOpen.Id = 7;
            bbiOpen.ImageOptions.Image = (Image)resources.GetObject("bbiOpen.ImageOptions.Image");
            bbiOpen.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiOpen.Name = "bbiOpen";
            bbiOpen.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiOpen_ItemClick);
            // 
            // bbiSave
            // 
            bbiSave.AccessibleName = "SaveToolStripMenuItem";
            bbiSave.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiSave.Caption = "Save";
            bbiSave.Hint = null;
            bbiSave.Id = 8;
            bbiSave.ImageOptions.Image = (Image)resources.GetObject("bbiSave.ImageOptions.Image");
            bbiSave.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiSave.Name = "bbiSave";
            bbiSave.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiSave_ItemClick);
            // 
            // bbiRefresh
            // 
            bbiRefresh.AccessibleName = "tsmiRefresh";
            bbiRefresh.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiRefresh.Caption = "&Refresh";
            bbiRefresh.Hint = "Refreshes all Plots.";
            bbiRefresh.Id = 12;
            bbiRefresh.ImageOptions.SvgImage = (SvgImage)resources.GetObject("bbiRefresh.ImageOptions.SvgImage");
            bbiRefresh.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiRefresh.Name = "bbiRefresh";
            bbiRefresh.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiRefresh_ItemClick);
            // 
            // bbiNewDatasource
            // 
            bbiNewDatasource.Caption = "New Datasouce";
            bbiNewDatasource.Hint = "Import a new Data Source";
            bbiNewDatasource.Id = 31;
            bbiNewDatasource.ImageOptions.SvgImage = (SvgImage)resources.GetObject("bbiNewDatasource.ImageOptions.SvgImage");
            bbiNewDatasource.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiNewDatasource.Name = "bbiNewDatasource";
            bbiNewDatasource.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiNewDatasource_ItemClick);
            // 
            // bbiGlobalFilter
            // 
            bbiGlobalFilter.Caption = "Global Filter";
            bbiGlobalFilter.Hint = "Choose Global Filter Attribute";
            bbiGlobalFilter.Id = 32;
            bbiGlobalFilter.ImageOptions.SvgImage = (SvgImage)resources.GetObject("bbiGlobalFilter.ImageOptions.SvgImage");
            bbiGlobalFilter.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiGlobalFilter.Name = "bbiGlobalFilter";
            bbiGlobalFilter.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiGlobalFilter_ItemClick);
            // 
            // bbiAttributes
            // 
            bbiAttributes.AccessibleName = "AttributesToolStripMenuItem";
            bbiAttributes.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiAttributes.BindableChecked = true;
            bbiAttributes.Caption = "&Attributes";
            bbiAttributes.Checked = true;
            bbiAttributes.Hint = null;
            bbiAttributes.Id = 13;
            bbiAttributes.ImageOptions.Image = (Image)resources.GetObject("bbiAttributes.ImageOptions.Image");
            bbiAttributes.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiAttributes.Name = "bbiAttributes";
            bbiAttributes.CheckedChanged += new DevExpress.XtraBars.ItemClickEventHandler(bbiAttributes_CheckedChanged);
            // 
            // bbiFavs
            // 
            bbiFavs.AccessibleName = "TemplatesToolStripMenuItem";
            bbiFavs.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiFavs.BindableChecked = true;
            bbiFavs.Caption = "&Templates";
            bbiFavs.Checked = true;
            bbiFavs.Hint = null;
            bbiFavs.Id = 14;
            bbiFavs.ImageOptions.Image = (Image)resources.GetObject("bbiFavs.ImageOptions.Image");
            bbiFavs.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiFavs.Name = "bbiFavs";
            bbiFavs.CheckedChanged += new DevExpress.XtraBars.ItemClickEventHandler(bbiFavs_CheckedChanged);
            // 
            // bbiLogs
            // 
            bbiLogs.AccessibleName = "tsmiLogs";
            bbiLogs.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiLogs.BindableChecked = true;
            bbiLogs.Caption = "Messages";
            bbiLogs.Checked = true;
            bbiLogs.Hint = null;
            bbiLogs.Id = 15;
            bbiLogs.ImageOptions.Image = (Image)resources.GetObject("bbiLogs.ImageOptions.Image");
            bbiLogs.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiLogs.Name = "bbiLogs";
            bbiLogs.CheckedChanged += new DevExpress.XtraBars.ItemClickEventHandler(bbiLogs_CheckedChanged);
            // 
            // bbiProps
            // 
            bbiProps.AccessibleName = "tsbProperties";
            bbiProps.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiProps.Caption = "&Properties";
            bbiProps.Hint = null;
            bbiProps.Id = 16;
            bbiProps.ImageOptions.SvgImage = (SvgImage)resources.GetObject("bbiProps.ImageOptions.SvgImage");
            bbiProps.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiProps.Name = "bbiProps";
            bbiProps.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiProps_ItemClick);
            // 
            // bbiEnterPassword
            // 
            bbiEnterPassword.AccessibleName = "EnterPasswordToolStripMenuItem";
            bbiEnterPassword.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiEnterPassword.Caption = "Enter Password";
            bbiEnterPassword.Hint = null;
            bbiEnterPassword.Id = 17;
            bbiEnterPassword.ImageOptions.SvgImage = (SvgImage)resources.GetObject("bbiEnterPassword.ImageOptions.SvgImage");
            bbiEnterPassword.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiEnterPassword.Name = "bbiEnterPassword";
            bbiEnterPassword.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiEnterPassword_ItemClick);
            // 
            // barMainMenu
            // 
            barMainMenu.BarName = "Custom 4";
            barMainMenu.DockCol = 0;
            barMainMenu.DockRow = 0;
            barMainMenu.DockStyle = DevExpress.XtraBars.BarDockStyle.Top;
            barMainMenu.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] { new DevExpress.XtraBars.LinkPersistInfo(bsiFile, true), new DevExpress.XtraBars.LinkPersistInfo(bsiView), new DevExpress.XtraBars.LinkPersistInfo(bsiWindow), new DevExpress.XtraBars.LinkPersistInfo(bsiHelp), new DevExpress.XtraBars.LinkPersistInfo(bsiLicenseInfo) });
            barMainMenu.OptionsBar.DisableCustomization = true;
            barMainMenu.OptionsBar.DrawDragBorder = false;
            barMainMenu.OptionsBar.MultiLine = true;
            barMainMenu.OptionsBar.UseWholeRow = true;
            barMainMenu.Text = "Main Menu";
            // 
            // bsiFile
            // 
            bsiFile.Caption = "&File";
            bsiFile.Id = 57;
            bsiFile.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] { new DevExpress.XtraBars.LinkPersistInfo(bbiNew), new DevExpress.XtraBars.LinkPersistInfo(bbiOpen), new DevExpress.XtraBars.LinkPersistInfo(bbiSave, true), new DevExpress.XtraBars.LinkPersistInfo(bbiSaveAs), new DevExpress.XtraBars.LinkPersistInfo(bbiExit, true) });
            bsiFile.Name = "bsiFile";
            // 
            // bbiSaveAs
            // 
            bbiSaveAs.AccessibleName = "SaveAsToolStripMenuItem";
            bbiSaveAs.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiSaveAs.Caption = "Save &As";
            bbiSaveAs.Hint = null;
            bbiSaveAs.Id = 9;
            bbiSaveAs.Name = "bbiSaveAs";
            bbiSaveAs.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            bbiSaveAs.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiSaveAs_ItemClick);
            // 
            // bbiExit
            // 
            bbiExit.AccessibleName = "ExitToolStripMenuItem";
            bbiExit.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiExit.Caption = "E&xit";
            bbiExit.Hint = null;
            bbiExit.Id = 10;
            bbiExit.Name = "bbiExit";
            bbiExit.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            bbiExit.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiExit_ItemClick);
            // 
            // bsiView
            // 
            bsiView.Caption = "&View";
            bsiView.Id = 58;
            bsiView.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] { new DevExpress.XtraBars.LinkPersistInfo(bbiRefresh), new DevExpress.XtraBars.LinkPersistInfo(bbiAttributes, true), new DevExpress.XtraBars.LinkPersistInfo(bbiFavs), new DevExpress.XtraBars.LinkPersistInfo(bbiLogs), new DevExpress.XtraBars.LinkPersistInfo(bbiProps, true), new DevExpress.XtraBars.LinkPersistInfo(bbiEnterPassword), new DevExpress.XtraBars.LinkPersistInfo(sbiThemese, true), new DevExpress.XtraBars.LinkPersistInfo(bbiSkinPalette), new DevExpress.XtraBars.LinkPersistInfo(bciDirectXOn, true), new DevExpress.XtraBars.LinkPersistInfo(bciOptimizeRemote) });
            bsiView.Name = "bsiView";
            // 
            // sbiThemese
            // 
            sbiThemese.Caption = "Interface Theme";
            sbiThemese.Id = 65;
            sbiThemese.Name = "sbiThemese";
            // 
            // bbiSkinPalette
            // 
            bbiSkinPalette.Id = 70;
            bbiSkinPalette.Name = "bbiSkinPalette";
            // 
            // bciDirectXOn
            // 
            bciDirectXOn.BindableChecked = true;
            bciDirectXOn.Caption = "Enable Hardware Acceleration";
            bciDirectXOn.Checked = Properties.Settings.Default.EnableDirectX;
            bciDirectXOn.DataBindings.Add(new System.Windows.Forms.Binding("Checked", Properties.Settings.Default, "EnableDirectX", true, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged));
            bciDirectXOn.Id = 67;
            bciDirectXOn.Name = "bciDirectXOn";
            bciDirectXOn.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bciDirectXOn_ItemClick);
            // 
            // bciOptimizeRemote
            // 
            bciOptimizeRemote.Caption = "Optimize for Remote Desktop";
            bciOptimizeRemote.Checked = Properties.Settings.Default.OptimizeRemoteDesktop;
            bciOptimizeRemote.DataBindings.Add(new System.Windows.Forms.Binding("Checked", Properties.Settings.Default, "OptimizeRemoteDesktop", true, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged));
            bciOptimizeRemote.Id = 71;
            bciOptimizeRemote.Name = "bciOptimizeRemote";
            bciOptimizeRemote.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bciOptimizeRemote_ItemClick);
            // 
            // bsiWindow
            // 
            bsiWindow.Caption = "Window";
            bsiWindow.Id = 59;
            bsiWindow.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] { new DevExpress.XtraBars.LinkPersistInfo(bbiResetLayout), new DevExpress.XtraBars.LinkPersistInfo(bbiTileHoriz, true), new DevExpress.XtraBars.LinkPersistInfo(bbiTileVert), new DevExpress.XtraBars.LinkPersistInfo(bbiCascade), new DevExpress.XtraBars.LinkPersistInfo(bbiCloseAll, true), new DevExpress.XtraBars.LinkPersistInfo(BarMdiChildrenListItem1, true) });
            bsiWindow.Name = "bsiWindow";
            // 
            // bbiResetLayout
            // 
            bbiResetLayout.AccessibleName = "ResetLayoutToolStripMenuItem";
            bbiResetLayout.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiResetLayout.Caption = "Reset Layout";
            bbiResetLayout.Hint = "Removes Windows customization and reverts to default layout.";
            bbiResetLayout.Id = 23;
            bbiResetLayout.Name = "bbiResetLayout";
            bbiResetLayout.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            bbiResetLayout.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiResetLayout_ItemClick);
            // 
            // bbiTileHoriz
            // 
            bbiTileHoriz.AccessibleName = "TileHorizontallyToolStripMenuItem";
            bbiTileHoriz.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiTileHoriz.Caption = "Tile &Horizontally";
            bbiTileHoriz.Hint = null;
            bbiTileHoriz.Id = 19;
            bbiTileHoriz.ImageOptions.Image = (Image)resources.GetObject("bbiTileHoriz.ImageOptions.Image");
            bbiTileHoriz.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiTileHoriz.Name = "bbiTileHoriz";
            bbiTileHoriz.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            bbiTileHoriz.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiTileHoriz_ItemClick);
            // 
            // bbiTileVert
            // 
            bbiTileVert.AccessibleName = "TileVerticallyToolStripMenuItem";
            bbiTileVert.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiTileVert.Caption = "Tile &Vertically";
            bbiTileVert.Hint = null;
            bbiTileVert.Id = 20;
            bbiTileVert.ImageOptions.Image = (Image)resources.GetObject("bbiTileVert.ImageOptions.Image");
            bbiTileVert.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiTileVert.Name = "bbiTileVert";
            bbiTileVert.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            bbiTileVert.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiTileVert_ItemClick);
            // 
            // bbiCascade
            // 
            bbiCascade.AccessibleName = "CascadeToolStripMenuItem";
            bbiCascade.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiCascade.Caption = "&Cascade";
            bbiCascade.Hint = null;
            bbiCascade.Id = 21;
            bbiCascade.ImageOptions.Image = (Image)resources.GetObject("bbiCascade.ImageOptions.Image");
            bbiCascade.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiCascade.Name = "bbiCascade";
            bbiCascade.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            bbiCascade.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiCascade_ItemClick);
            // 
            // bbiCloseAll
            // 
            bbiCloseAll.AccessibleName = "CloseAllToolStripMenuItem";
            bbiCloseAll.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiCloseAll.Caption = "Close &All";
            bbiCloseAll.Hint = null;
            bbiCloseAll.Id = 22;
            bbiCloseAll.Name = "bbiCloseAll";
            bbiCloseAll.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiCloseAll_ItemClick);
            // 
            // BarMdiChildrenListItem1
            // 
            BarMdiChildrenListItem1.Caption = "BarMdiChildrenListItem1";
            BarMdiChildrenListItem1.Id = 63;
            BarMdiChildrenListItem1.Name = "BarMdiChildrenListItem1";
            // 
            // bsiHelp
            // 
            bsiHelp.Caption = "Help";
            bsiHelp.Id = 60;
            bsiHelp.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] { new DevExpress.XtraBars.LinkPersistInfo(bbiContents), new DevExpress.XtraBars.LinkPersistInfo(bbiManageLic, true), new DevExpress.XtraBars.LinkPersistInfo(bbiAbout, true) });
            bsiHelp.Name = "bsiHelp";
            // 
            // bbiContents
            // 
            bbiContents.AccessibleName = "ContentsToolStripMenuItem";
            bbiContents.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiContents.Caption = "Contents";
            bbiContents.Hint = null;
            bbiContents.Id = 25;
            bbiContents.ImageOptions.Image = (Image)resources.GetObject("bbiContents.ImageOptions.Image");
            bbiContents.Name = "bbiContents";
            bbiContents.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            bbiContents.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiContents_ItemClick);
            // 
            // bbiManageLic
            // 
            bbiManageLic.AccessibleName = "tsbManageLics";
            bbiManageLic.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiManageLic.Caption = "Licensing";
            bbiManageLic.Hint = null;
            bbiManageLic.Id = 27;
            bbiManageLic.ImageOptions.Image = (Image)resources.GetObject("bbiManageLic.ImageOptions.Image");
            bbiManageLic.Name = "bbiManageLic";
            bbiManageLic.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            bbiManageLic.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiManageLic_ItemClick);
            // 
            // bbiAbout
            // 
            bbiAbout.AccessibleName = "AboutToolStripMenuItem";
            bbiAbout.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiAbout.Caption = "&About...";
            bbiAbout.Hint = null;
            bbiAbout.Id = 28;
            bbiAbout.ImageOptions.SvgImage = (SvgImage)resources.GetObject("bbiAbout.ImageOptions.SvgImage");
            bbiAbout.ImageOptions.SvgImageSize = new Size(24, 24);
            bbiAbout.Name = "bbiAbout";
            bbiAbout.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            bbiAbout.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiAbout_ItemClick);
            // 
            // bsiLicenseInfo
            // 
            bsiLicenseInfo.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far;
            bsiLicenseInfo.Caption = "License Info";
            bsiLicenseInfo.Id = 64;
            bsiLicenseInfo.ImageOptions.SvgImage = (SvgImage)resources.GetObject("bsiLicenseInfo.ImageOptions.SvgImage");
            bsiLicenseInfo.Name = "bsiLicenseInfo";
            bsiLicenseInfo.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            bsiLicenseInfo.RightIndent = 10;
            // 
            // barDockControlTop
            // 
            barDockControlTop.CausesValidation = false;
            barDockControlTop.Dock = DockStyle.Top;
            barDockControlTop.Location = new Point(0, 0);
            barDockControlTop.Manager = bmMain;
            barDockControlTop.Size = new Size(1284, 63);
            // 
            // barDockControlBottom
            // 
            barDockControlBottom.CausesValidation = false;
            barDockControlBottom.Dock = DockStyle.Bottom;
            barDockControlBottom.Location = new Point(0, 685);
            barDockControlBottom.Manager = bmMain;
            barDockControlBottom.Size = new Size(1284, 26);
            // 
            // barDockControlLeft
            // 
            barDockControlLeft.CausesValidation = false;
            barDockControlLeft.Dock = DockStyle.Left;
            barDockControlLeft.Location = new Point(0, 63);
            barDockControlLeft.Manager = bmMain;
            barDockControlLeft.Size = new Size(0, 622);
            // 
            // barDockControlRight
            // 
            barDockControlRight.CausesValidation = false;
            barDockControlRight.Dock = DockStyle.Right;
            barDockControlRight.Location = new Point(1284, 63);
            barDockControlRight.Manager = bmMain;
            barDockControlRight.Size = new Size(0, 622);
            // 
            // dmMain
            // 
            dmMain.AutoHideContainers.AddRange(new DevExpress.XtraBars.Docking.AutoHideContainer[] { hideContainerRight });
            dmMain.DockingOptions.ShowCloseButton = false;
            dmMain.Form = this;
            dmMain.LayoutVersion = "2";
            dmMain.MenuManager = bmMain;
            dmMain.RootPanels.AddRange(new DevExpress.XtraBars.Docking.DockPanel[] { dpAttributes, dpMessages });
            dmMain.Style = DevExpress.XtraBars.Docking2010.Views.DockingViewStyle.Light;
            dmMain.TopZIndexControls.AddRange(new string[] { "DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.StatusBar", "System.Windows.Forms.MenuStrip", "System.Windows.Forms.ToolStrip", "System.Windows.Forms.StatusStrip", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl", "DevExpress.XtraBars.Navigation.OfficeNavigationBar", "DevExpress.XtraBars.Navigation.TileNavPane", "DevExpress.XtraBars.TabFormControl" });
            // 
            // hideContainerRight
            // 
            hideContainerRight.BackColor = Color.FromArgb(242, 242, 242);
            hideContainerRight.Controls.Add(dpTemplates);
            hideContainerRight.Dock = DockStyle.Right;
            hideContainerRight.Location = new Point(1260, 63);
            hideContainerRight.Name = "hideContainerRight";
            hideContainerRight.Size = new Size(24, 622);
            // 
            // dpTemplates
            // 
            dpTemplates.Controls.Add(DockPanel1_Container);
            dpTemplates.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right;
            dpTemplates.FloatVertical = true;
            dpTemplates.ID = new Guid("f5600d0c-fa60-47f3-a680-36dd9b41f696");
            dpTemplates.Location = new Point(0, 0);
            dpTemplates.Name = "dpTemplates";
            dpTemplates.OriginalSize = new Size(363, 253);
            dpTemplates.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Right;
            dpTemplates.SavedIndex = 0;
            dpTemplates.SavedSizeFactor = 0.8135D;
            dpTemplates.Size = new Size(363, 625);
            dpTemplates.Text = "Templates";
            dpTemplates.Visibility = DevExpress.XtraBars.Docking.DockVisibility.AutoHide;
            // 
            // DockPanel1_Container
            // 
            DockPanel1_Container.Controls.Add(ucTemplates);
            DockPanel1_Container.Location = new Point(1, 23);
            DockPanel1_Container.Name = "DockPanel1_Container";
            DockPanel1_Container.Size = new Size(362, 602);
            DockPanel1_Container.TabIndex = 0;
            // 
            // ucTemplates
            // 
            ucTemplates.Dock = DockStyle.Fill;
            ucTemplates.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            ucTemplates.GroupOnlyMode = false;
            ucTemplates.Location = new Point(0, 0);
            ucTemplates.Margin = new Padding(3, 2, 3, 2);
            ucTemplates.Name = "ucTemplates";
            ucTemplates.Size = new Size(362, 602);
            ucTemplates.TabIndex = 0;
            ucTemplates.RestoreTemplate += new SOLVEREX.Libraries.GenXToolsCommon.ucTemplates.RestoreTemplateEventHandler(ucTemplates_RestoreGenericTemplate);
            // 
            // dpAttributes
            // 
            dpAttributes.Controls.Add(DockPanel2_Container);
            dpAttributes.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left;
            dpAttributes.FloatVertical = true;
            dpAttributes.ID = new Guid("5f9e9360-be04-4d64-ad7d-484d4c3e92a6");
            dpAttributes.Location = new Point(0, 63);
            dpAttributes.Name = "dpAttributes";
            dpAttributes.OriginalSize = new Size(363, 200);
            dpAttributes.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Left;
            dpAttributes.SavedIndex = 0;
            dpAttributes.SavedSizeFactor = 1.1865D;
            dpAttributes.Size = new Size(363, 622);
            dpAttributes.Text = "Attributes";
            // 
            // DockPanel2_Container
            // 
            DockPanel2_Container.Controls.Add(pnlAttributes);
            DockPanel2_Container.Controls.Add(BarDockControl2);
            DockPanel2_Container.Controls.Add(BarDockControl4);
            DockPanel2_Container.Controls.Add(BarDockControl3);
            DockPanel2_Container.Controls.Add(BarDockControl1);
            DockPanel2_Container.Location = new Point(0, 27);
            DockPanel2_Container.Name = "DockPanel2_Container";
            DockPanel2_Container.Size = new Size(362, 595);
            DockPanel2_Container.TabIndex = 0;
            // 
            // BarDockControl2
            // 
            BarDockControl2.CausesValidation = false;
            BarDockControl2.Dock = DockStyle.Left;
            BarDockControl2.Location = new Point(0, 28);
            BarDockControl2.Manager = bmAttributeTools;
            BarDockControl2.Size = new Size(0, 567);
            // 
            // bmAttributeTools
            // 
            bmAttributeTools.AllowCustomization = false;
            bmAttributeTools.AllowMoveBarOnToolbar = false;
            bmAttributeTools.AllowShowToolbarsPopup = false;
            bmAttributeTools.Bars.AddRange(new DevExpress.XtraBars.Bar[] { barAttributes });
            bmAttributeTools.DockControls.Add(BarDockControl1);
            bmAttributeTools.DockControls.Add(BarDockControl3);
            bmAttributeTools.DockControls.Add(BarDockControl2);
            bmAttributeTools.DockControls.Add(BarDockControl4);
            bmAttributeTools.Form = dpAttributes;
            bmAttributeTools.Items.AddRange(new DevExpress.XtraBars.BarItem[] { bbiViewData, bbiClone, bbiDSDelete, bsiNewMenu, bbiAutoReload, bbiReloadAllFromDB, bbiClearAllLocalFilters, bbiDSGlobalFilter, bbiReloadFromDB, bbiDSProps });
            bmAttributeTools.MaxItemId = 17;
            bmAttributeTools.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] { RepositoryItemComboBox1 });
            // 
            // barAttributes
            // 
            barAttributes.BarItemHorzIndent = 3;
            barAttributes.BarName = "Custom 2";
            barAttributes.DockCol = 0;
            barAttributes.DockRow = 0;
            barAttributes.DockStyle = DevExpress.XtraBars.BarDockStyle.Top;
            barAttributes.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] { new DevExpress.XtraBars.LinkPersistInfo(bbiViewData), new DevExpress.XtraBars.LinkPersistInfo(bbiClone, true), new DevExpress.XtraBars.LinkPersistInfo(bbiDSProps), new DevExpress.XtraBars.LinkPersistInfo(bbiDSDelete, true), new DevExpress.XtraBars.LinkPersistInfo(bsiNewMenu, true), new DevExpress.XtraBars.LinkPersistInfo(bbiAutoReload, true), new DevExpress.XtraBars.LinkPersistInfo(bbiReloadFromDB), new DevExpress.XtraBars.LinkPersistInfo(bbiReloadAllFromDB), new DevExpress.XtraBars.LinkPersistInfo(bbiClearAllLocalFilters, true), new DevExpress.XtraBars.LinkPersistInfo(bbiDSGlobalFilter) });
            barAttributes.OptionsBar.AllowQuickCustomization = false;
            barAttributes.OptionsBar.DisableCustomization = true;
            barAttributes.OptionsBar.DrawDragBorder = false;
            barAttributes.OptionsBar.MultiLine = true;
            barAttributes.OptionsBar.UseWholeRow = true;
            barAttributes.Text = "Attributes Tools";
            // 
            // bbiViewData
            // 
            bbiViewData.AccessibleName = "";
            bbiViewData.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiViewData.Caption = "View";
            bbiViewData.Hint = "View and Filter imported Data";
            bbiViewData.Id = 0;
            bbiViewData.ImageOptions.Image = (Image)resources.GetObject("bbiViewData.ImageOptions.Image");
            bbiViewData.Name = "bbiViewData";
            bbiViewData.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiEditData_ItemClick);
            // 
            // bbiClone
            // 
            bbiClone.AccessibleName = "tsbClone";
            bbiClone.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiClone.Caption = "Clone";
            bbiClone.Hint = "Clone Data Source";
            bbiClone.Id = 1;
            bbiClone.ImageOptions.Image = (Image)resources.GetObject("bbiClone.ImageOptions.Image");
            bbiClone.Name = "bbiClone";
            bbiClone.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiClone_ItemClick);
            // 
            // bbiDSProps
            // 
            bbiDSProps.Caption = "Properties";
            bbiDSProps.Hint = "Data Source Properties";
            bbiDSProps.Id = 16;
            bbiDSProps.ImageOptions.SvgImage = (SvgImage)resources.GetObject("bbiDSProps.ImageOptions.SvgImage");
            bbiDSProps.Name = "bbiDSProps";
            bbiDSProps.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiDSProperties_ItemClick);
            // 
            // bbiDSDelete
            // 
            bbiDSDelete.AccessibleName = "tsbDelete";
            bbiDSDelete.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiDSDelete.Caption = "Delete";
            bbiDSDelete.Hint = "Deletes this Data Source";
            bbiDSDelete.Id = 3;
            bbiDSDelete.ImageOptions.SvgImage = (SvgImage)resources.GetObject("bbiDSDelete.ImageOptions.SvgImage");
            bbiDSDelete.Name = "bbiDSDelete";
            bbiDSDelete.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiDSDelete_ItemClick);
            // 
            // bsiNewMenu
            // 
            bsiNewMenu.AccessibleName = "tsbPlotAnythingPlugin";
            bsiNewMenu.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bsiNewMenu.Caption = "New";
            bsiNewMenu.Hint = "Creates new plot from one of the available types.";
            bsiNewMenu.Id = 4;
            bsiNewMenu.ImageOptions.SvgImage = (SvgImage)resources.GetObject("bsiNewMenu.ImageOptions.SvgImage");
            bsiNewMenu.Name = "bsiNewMenu";
            bsiNewMenu.PaintStyle = BarItemPaintStyle.CaptionGlyph;
            // 
            // bbiAutoReload
            // 
            bbiAutoReload.AccessibleName = "tsbAutoReloadEnabled";
            bbiAutoReload.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiAutoReload.Hint = "Enable Auto Reloading on this data source.";
            bbiAutoReload.Id = 5;
            bbiAutoReload.ImageOptions.Image = (Image)resources.GetObject("bbiAutoReload.ImageOptions.Image");
            bbiAutoReload.Name = "bbiAutoReload";
            bbiAutoReload.CheckedChanged += new DevExpress.XtraBars.ItemClickEventHandler(bbiAutoReload_CheckedChanged);
            // 
            // bbiReloadFromDB
            // 
            bbiReloadFromDB.Caption = "Reload";
            bbiReloadFromDB.Id = WM_SETREDRAW;
            bbiReloadFromDB.ImageOptions.Image = (Image)resources.GetObject("bbiReloadFromDB.ImageOptions.Image");
            bbiReloadFromDB.Name = "bbiReloadFromDB";
            bbiReloadFromDB.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiReload_ItemClickAsync);
            // 
            // bbiReloadAllFromDB
            // 
            bbiReloadAllFromDB.AccessibleName = "tsbRefreshAllFromDb";
            bbiReloadAllFromDB.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiReloadAllFromDB.Caption = "Reload All";
            bbiReloadAllFromDB.Hint = "Reloads ALL Data from its original source.";
            bbiReloadAllFromDB.Id = 6;
            bbiReloadAllFromDB.ImageOptions.Image = (Image)resources.GetObject("bbiReloadAllFromDB.ImageOptions.Image");
            bbiReloadAllFromDB.Name = "bbiReloadAllFromDB";
            bbiReloadAllFromDB.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiReloadAllFromDB_ItemClick);
            // 
            // bbiClearAllLocalFilters
            // 
            bbiClearAllLocalFilters.AccessibleName = "tsbClearAllLocalFilters";
            bbiClearAllLocalFilters.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiClearAllLocalFilters.Caption = "Clear all Local Filters";
            bbiClearAllLocalFilters.Hint = "Clear all Local Filters";
            bbiClearAllLocalFilters.Id = 8;
            bbiClearAllLocalFilters.ImageOptions.Image = (Image)resources.GetObject("bbiClearAllLocalFilters.ImageOptions.Image");
            bbiClearAllLocalFilters.Name = "bbiClearAllLocalFilters";
            bbiClearAllLocalFilters.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiClearAllLocalFilters_ItemClick);
            // 
            // bbiDSGlobalFilter
            // 
            bbiDSGlobalFilter.AccessibleName = "tsbGlobalFilter";
            bbiDSGlobalFilter.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiDSGlobalFilter.Caption = "Global Filter";
            bbiDSGlobalFilter.Hint = "Global Filter";
            bbiDSGlobalFilter.Id = 9;
            bbiDSGlobalFilter.ImageOptions.Image = (Image)resources.GetObject("bbiDSGlobalFilter.ImageOptions.Image");
            bbiDSGlobalFilter.Name = "bbiDSGlobalFilter";
            bbiDSGlobalFilter.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiDSGlobalFilter_ItemClick);
            // 
            // BarDockControl1
            // 
            BarDockControl1.CausesValidation = false;
            BarDockControl1.Dock = DockStyle.Top;
            BarDockControl1.Location = new Point(0, 0);
            BarDockControl1.Manager = bmAttributeTools;
            BarDockControl1.Size = new Size(362, 28);
            // 
            // BarDockControl3
            // 
            BarDockControl3.CausesValidation = false;
            BarDockControl3.Dock = DockStyle.Bottom;
            BarDockControl3.Location = new Point(0, 595);
            BarDockControl3.Manager = bmAttributeTools;
            BarDockControl3.Size = new Size(362, 0);
            // 
            // BarDockControl4
            // 
            BarDockControl4.CausesValidation = false;
            BarDockControl4.Dock = DockStyle.Right;
            BarDockControl4.Location = new Point(362, 28);
            BarDockControl4.Manager = bmAttributeTools;
            BarDockControl4.Size = new Size(0, 567);
            // 
            // RepositoryItemComboBox1
            // 
            RepositoryItemComboBox1.AutoHeight = false;
            RepositoryItemComboBox1.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] { new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo) });
            RepositoryItemComboBox1.Name = "RepositoryItemComboBox1";
            // 
            // dpMessages
            // 
            dpMessages.Controls.Add(DockPanel3_Container);
            dpMessages.Dock = DevExpress.XtraBars.Docking.DockingStyle.Bottom;
            dpMessages.ID = new Guid("fdfb743b-976b-4175-b1ae-8a552921f186");
            dpMessages.Location = new Point(363, 437);
            dpMessages.Name = "dpMessages";
            dpMessages.OriginalSize = new Size(200, 248);
            dpMessages.Size = new Size(897, 248);
            dpMessages.Text = "Message Log";
            // 
            // DockPanel3_Container
            // 
            DockPanel3_Container.Controls.Add(ucLogDisplay);
            DockPanel3_Container.Location = new Point(0, 28);
            DockPanel3_Container.Name = "DockPanel3_Container";
            DockPanel3_Container.Size = new Size(897, 220);
            DockPanel3_Container.TabIndex = 0;
            // 
            // ucLogDisplay
            // 
            ucLogDisplay.BackColor = Color.Transparent;
            ucLogDisplay.Dock = DockStyle.Fill;
            ucLogDisplay.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            ucLogDisplay.Location = new Point(0, 0);
            ucLogDisplay.Margin = new Padding(3, 4, 3, 4);
            ucLogDisplay.Name = "ucLogDisplay";
            ucLogDisplay.ShowErrors = false;
            ucLogDisplay.ShowMessages = false;
            ucLogDisplay.ShowWarnings = false;
            ucLogDisplay.Size = new Size(897, 220);
            ucLogDisplay.TabIndex = 4;
            // 
            // BarButtonItem1
            // 
            BarButtonItem1.Caption = "About";
            BarButtonItem1.Id = 68;
            BarButtonItem1.Name = "BarButtonItem1";
            // 
            // pnlDataSources
            // 
            pnlDataSources.AutoSize = true;
            pnlDataSources.Controls.Add(kkcboTables);
            pnlDataSources.Controls.Add(picDataSOurceInfo);
            pnlDataSources.Dock = DockStyle.Top;
            pnlDataSources.Location = new Point(0, 0);
            pnlDataSources.Name = "pnlDataSources";
            pnlDataSources.Size = new Size(362, 26);
            pnlDataSources.TabIndex = 4;
            // 
            // kkcboTables
            // 
            kkcboTables.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            kkcboTables.Location = new Point(37, 3);
            kkcboTables.Name = "kkcboTables";
            kkcboTables.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] { new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.DropDown) });
            kkcboTables.Properties.DropDownItemHeight = 24;
            kkcboTables.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            kkcboTables.Size = new Size(319, 20);
            kkcboTables.TabIndex = 5;
            kkcboTables.SelectedValueChanged += new EventHandler(kcboTables_SelectedValueChanged);
            // 
            // picDataSOurceInfo
            // 
            picDataSOurceInfo.BackColor = Color.Transparent;
            picDataSOurceInfo.Dock = DockStyle.Left;
            picDataSOurceInfo.Image = (Image)resources.GetObject("picDataSOurceInfo.Image");
            picDataSOurceInfo.Location = new Point(0, 0);
            picDataSOurceInfo.Name = "picDataSOurceInfo";
            picDataSOurceInfo.Size = new Size(31, 26);
            picDataSOurceInfo.SizeMode = PictureBoxSizeMode.CenterImage;
            picDataSOurceInfo.TabIndex = 2;
            picDataSOurceInfo.TabStop = false;
            ttDataSourceInfo.SetToolTip(picDataSOurceInfo, "Temp");
            // 
            // tsStatus
            // 
            tsStatus.Name = "tsStatus";
            tsStatus.Size = new Size(605, 17);
            tsStatus.Spring = true;
            tsStatus.Text = "Ready...";
            tsStatus.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // tsProg
            // 
            tsProg.Name = "tsProg";
            tsProg.Size = new Size(250, 16);
            // 
            // DfgdgfToolStripMenuItem
            // 
            DfgdgfToolStripMenuItem.Name = "DfgdgfToolStripMenuItem";
            DfgdgfToolStripMenuItem.Size = new Size(51, 20);
            DfgdgfToolStripMenuItem.Text = "dfgdgf";
            // 
            // tsslblStatus
            // 
            tsslblStatus.AutoSize = false;
            tsslblStatus.Image = (Image)resources.GetObject("tsslblStatus.Image");
            tsslblStatus.ImageAlign = ContentAlignment.MiddleLeft;
            tsslblStatus.ImageTransparentColor = Color.Fuchsia;
            tsslblStatus.Name = "tsslblStatus";
            tsslblStatus.Size = new Size(687, 17);
            tsslblStatus.Spring = true;
            tsslblStatus.Text = "Ready...";
            tsslblStatus.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // tsddImports
            // 
            tsddImports.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            tsddImports.Image = (Image)resources.GetObject("tsddImports.Image");
            tsddImports.ImageTransparentColor = Color.Magenta;
            tsddImports.Name = "tsddImports";
            tsddImports.Size = new Size(170, 20);
            tsddImports.Text = "No Files are Available to Import";
            // 
            // ToolTip1
            // 
            ToolTip1.IsBalloon = true;
            ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info;
            ToolTip1.ToolTipTitle = "Quick Help";
            // 
            // ttDataSourceInfo
            // 
            ttDataSourceInfo.IsBalloon = true;
            ttDataSourceInfo.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info;
            ttDataSourceInfo.ToolTipTitle = "Quick Help";
            // 
            // BarButtonItem8
            // 
            BarButtonItem8.AccessibleName = "tsbRefreshFromDB";
            BarButtonItem8.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            BarButtonItem8.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown;
            BarButtonItem8.Caption = "Reload";
            BarButtonItem8.Hint = "Reloads the Data from its original source.";
            BarButtonItem8.Id = 7;
            BarButtonItem8.ImageOptions.Image = (Image)resources.GetObject("BarButtonItem8.ImageOptions.Image");
            BarButtonItem8.Name = "BarButtonItem8";
            BarButtonItem8.PaintStyle = BarItemPaintStyle.CaptionInMenu;
            // 
            // DocumentManager1
            // 
            DocumentManager1.MdiParent = this;
            DocumentManager1.MenuManager = bmMain;
            DocumentManager1.View = TabbedView1;
            DocumentManager1.ViewCollection.AddRange(new DevExpress.XtraBars.Docking2010.Views.BaseView[] { TabbedView1 });
            // 
            // TabbedView1
            // 
            TabbedView1.EnableFreeLayoutMode = DevExpress.Utils.DefaultBoolean.True;
            // 
            // bbiDSProperties
            // 
            bbiDSProperties.AccessibleName = "tsbDSProps";
            bbiDSProperties.ActAsDropDown = true;
            bbiDSProperties.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near;
            bbiDSProperties.Caption = "Properties";
            bbiDSProperties.Hint = "Data Source Properties";
            bbiDSProperties.Id = 2;
            bbiDSProperties.ImageOptions.Image = (Image)resources.GetObject("bbiDSProperties.ImageOptions.Image");
            bbiDSProperties.Name = "bbiDSProperties";
            bbiDSProperties.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiDSProperties_ItemClick);
            // 
            // MainForm
            // 
            this.Appearance.Options.UseFont = true;
            AutoScaleBaseSize = new Size(5, 15);
            ClientSize = new Size(1284, 711);
            Controls.Add(dpAttributes);
            Controls.Add(dpMessages);
            Controls.Add(hideContainerRight);
            Controls.Add(barDockControlLeft);
            Controls.Add(barDockControlRight);
            Controls.Add(barDockControlBottom);
            Controls.Add(barDockControlTop);
            DoubleBuffered = true;
            Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            IsMdiContainer = true;
            Name = "MainForm";
            Text = "GenXPlot";
            WindowState = FormWindowState.Maximized;
            FormClosing += new System.Windows.Forms.FormClosingEventHandler(frmMain_FormClosing);
            FormClosed += new System.Windows.Forms.FormClosedEventHandler(frmMain_FormClosed);
            Load += new EventHandler(frmMain_Load);
            MdiChildActivate += new EventHandler(frmMain_MdiChildActivate);
            Shown += new EventHandler(frmMain_Shown);
            pnlAttributes.ResumeLayout(false);
            pnlAttributes.PerformLayout();
            ((ISupportInitialize)spltAttr.Panel1).EndInit();
            spltAttr.Panel1.ResumeLayout(false);
            ((ISupportInitialize)spltAttr.Panel2).EndInit();
            spltAttr.Panel2.ResumeLayout(false);
            ((ISupportInitialize)spltAttr).EndInit();
            spltAttr.ResumeLayout(false);
            ((ISupportInitialize)tlvAttributes).EndInit();
            ((ISupportInitialize)ripeDataType).EndInit();
            ((ISupportInitialize)riceFilter).EndInit();
            ((ISupportInitialize)ricpeDefaultColor).EndInit();
            ((ISupportInitialize)riceIdent).EndInit();
            ((ISupportInitialize)pg).EndInit();
            ((ISupportInitialize)bmMain).EndInit();
            ((ISupportInitialize)dmMain).EndInit();
            hideContainerRight.ResumeLayout(false);
            dpTemplates.ResumeLayout(false);
            DockPanel1_Container.ResumeLayout(false);
            dpAttributes.ResumeLayout(false);
            DockPanel2_Container.ResumeLayout(false);
            DockPanel2_Container.PerformLayout();
            ((ISupportInitialize)bmAttributeTools).EndInit();
            ((ISupportInitialize)RepositoryItemComboBox1).EndInit();
            dpMessages.ResumeLayout(false);
            DockPanel3_Container.ResumeLayout(false);
            pnlDataSources.ResumeLayout(false);
            ((ISupportInitialize)kkcboTables.Properties).EndInit();
            ((ISupportInitialize)picDataSOurceInfo).EndInit();
            ((ISupportInitialize)DocumentManager1).EndInit();
            ((ISupportInitialize)TabbedView1).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
