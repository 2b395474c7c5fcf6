Imports DevExpress.XtraNavBar

Partial Class frmPlot
    Inherits SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.frmPlotAnythingBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim RangeControlRange1 As DevExpress.XtraEditors.RangeControlRange = New DevExpress.XtraEditors.RangeControlRange()
        Dim XyDiagram3 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SideBySideBarSeriesView1 As DevExpress.XtraCharts.SideBySideBarSeriesView = New DevExpress.XtraCharts.SideBySideBarSeriesView()
        Dim ChartTitle1 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmPlot))
        Me.rngMain = New DevExpress.XtraEditors.RangeControl()
        Me.chrt = New DevExpress.XtraCharts.ChartControl()
        Me.dmDockMan = New DevExpress.XtraBars.Docking.DockManager(Me.components)
        Me.bmMain = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barToolStrip = New DevExpress.XtraBars.Bar()
        Me.bbiAutoRefresh = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiRefresh = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiFavs = New DevExpress.XtraBars.BarButtonItem()
        Me.bsiExport = New DevExpress.XtraBars.BarSubItem()
        Me.bbiSaveToFile = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSaveVector = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCopyToClipboard = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiGrid = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiSQLDebugging = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiPopulation = New DevExpress.XtraBars.BarCheckItem()
        Me.bciRange = New DevExpress.XtraBars.BarCheckItem()
        Me.bsiConfigs = New DevExpress.XtraBars.BarSubItem()
        Me.bbiConfigCartesian = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiConfigLogBrowser = New DevExpress.XtraBars.BarButtonItem()
        Me.bsiLegend = New DevExpress.XtraBars.BarSubItem()
        Me.bbiShowLegend = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiTopLegend = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiBottomLegend = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiLeftLegend = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiRightLegend = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiInsideLegend = New DevExpress.XtraBars.BarCheckItem()
        Me.bciCrosshairs = New DevExpress.XtraBars.BarCheckItem()
        Me.bciRotated = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiTitle = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiLabels = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiResetZoom = New DevExpress.XtraBars.BarButtonItem()
        Me.bsiDataSource = New DevExpress.XtraBars.BarStaticItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.bbiCopyLegendToClipboard = New DevExpress.XtraBars.BarButtonItem()
        Me.dpPopulation = New DevExpress.XtraBars.Docking.DockPanel()
        Me.ControlContainer4 = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.popPlot = New PopulationAnalysis.PlotSurface()
        Me.panelContainer1 = New DevExpress.XtraBars.Docking.DockPanel()
        Me.dpAxesCurves = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.scProps = New DevExpress.XtraEditors.SplitContainerControl()
        Me.tlAxisStructure = New DevExpress.XtraTreeList.TreeList()
        Me.tlcName = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.tlcAction = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ribeRemove = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.icImages = New DevExpress.Utils.ImageCollection(Me.components)
        Me.tcToolTips = New DevExpress.Utils.ToolTipController(Me.components)
        Me.pnlProps = New Panel()
        Me.lblTip = New Label()
        Me.dpArgumentAxis = New DevExpress.XtraBars.Docking.DockPanel()
        Me.ControlContainer2 = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.ucXControl = New GenXPlotIV.ucXControl()
        Me.dpAdditionalFilter = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel2_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.ucAttributeFilter = New SOLVEREX.Libraries.PlotAnythingCommon.AttributeFilter()
        Me.dpChartProps = New DevExpress.XtraBars.Docking.DockPanel()
        Me.ControlContainer1 = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.pgPlotMan = New PropertyGrid()
        Me.panelContainer2 = New DevExpress.XtraBars.Docking.DockPanel()
        Me.dpData = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel3_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.ucResultsViewer = New SOLVEREX.Libraries.GenXPlotCommon.ResultsViewer()
        Me.dpSQLDebugging = New DevExpress.XtraBars.Docking.DockPanel()
        Me.ControlContainer3 = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.txtSQL = New TextBox()
        Me.NavBarGroup1 = New NavBarGroup()
        Me.NavBarGroup2 = New NavBarGroup()
        Me.NavBarGroup3 = New NavBarGroup()
        CType(Me.rngMain, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chrt, ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram3, ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, ComponentModel.ISupportInitialize).BeginInit()
        CType(Series2, ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesView1, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dmDockMan, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bmMain, ComponentModel.ISupportInitialize).BeginInit()
        Me.dpPopulation.SuspendLayout()
        Me.ControlContainer4.SuspendLayout()
        Me.panelContainer1.SuspendLayout()
        Me.dpAxesCurves.SuspendLayout()
        Me.DockPanel1_Container.SuspendLayout()
        CType(Me.scProps, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.scProps.Panel1, ComponentModel.ISupportInitialize).BeginInit()
        Me.scProps.Panel1.SuspendLayout()
        CType(Me.scProps.Panel2, ComponentModel.ISupportInitialize).BeginInit()
        Me.scProps.Panel2.SuspendLayout()
        Me.scProps.SuspendLayout()
        CType(Me.tlAxisStructure, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ribeRemove, ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.icImages, ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProps.SuspendLayout()
        Me.dpArgumentAxis.SuspendLayout()
        Me.ControlContainer2.SuspendLayout()
        Me.dpAdditionalFilter.SuspendLayout()
        Me.DockPanel2_Container.SuspendLayout()
        Me.dpChartProps.SuspendLayout()
        Me.ControlContainer1.SuspendLayout()
        Me.panelContainer2.SuspendLayout()
        Me.dpData.SuspendLayout()
        Me.DockPanel3_Container.SuspendLayout()
        Me.dpSQLDebugging.SuspendLayout()
        Me.ControlContainer3.SuspendLayout()
        Me.SuspendLayout()
        '
        'rngMain
        '
        Me.rngMain.Client = Me.chrt
        Me.rngMain.Dock = Windows.Forms.DockStyle.Bottom
        Me.rngMain.Location = New Drawing.Point(334, 364)
        Me.rngMain.Name = "rngMain"
        RangeControlRange1.Maximum = 9.6R
        RangeControlRange1.Minimum = -0.6R
        RangeControlRange1.Owner = Me.rngMain
        Me.rngMain.SelectedRange = RangeControlRange1
        Me.rngMain.ShowZoomScrollBar = False
        Me.rngMain.Size = New Drawing.Size(434, 64)
        Me.rngMain.TabIndex = 30
        Me.rngMain.Text = "RangeControl1"
        Me.rngMain.VisibleRangeMaximumScaleFactor = 100R
        '
        'chrt
        '
        Me.chrt.AllowDrop = True
        Me.chrt.AllowGesture = False
        XyDiagram3.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram3.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram3.EnableAxisXScrolling = True
        XyDiagram3.EnableAxisXZooming = True
        XyDiagram3.EnableAxisYScrolling = True
        XyDiagram3.EnableAxisYZooming = True
        XyDiagram3.RangeControlNumericGridOptions.SnapMode = DevExpress.XtraCharts.ChartRangeControlClientSnapMode.ChartMeasureUnits
        Me.chrt.Diagram = XyDiagram3
        Me.chrt.Dock = Windows.Forms.DockStyle.Fill
        Me.chrt.Legend.Name = "Default Legend"
        Me.chrt.Location = New Drawing.Point(334, 25)
        Me.chrt.Name = "chrt"
        Me.chrt.RuntimeHitTesting = True
        Series1.Name = "Series 1"
        Series2.Name = "Series 2"
        Me.chrt.SeriesSerializable = {Series1, Series2}
        SideBySideBarSeriesView1.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Me.chrt.SeriesTemplate.View = SideBySideBarSeriesView1
        Me.chrt.Size = New Drawing.Size(434, 339)
        Me.chrt.TabIndex = 22
        Me.chrt.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle1})
        '
        'dmDockMan
        '
        Me.dmDockMan.DockingOptions.FloatOnDblClick = False
        Me.dmDockMan.DockingOptions.ShowCloseButton = False
        Me.dmDockMan.DockingOptions.ShowMaximizeButton = False
        Me.dmDockMan.Form = Me
        Me.dmDockMan.MenuManager = Me.bmMain
        Me.dmDockMan.RootPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.dpPopulation, Me.panelContainer1, Me.dpChartProps, Me.panelContainer2})
        Me.dmDockMan.Style = DevExpress.XtraBars.Docking2010.Views.DockingViewStyle.Light
        Me.dmDockMan.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.StatusBar", "System.Windows.Forms.MenuStrip", "System.Windows.Forms.StatusStrip", "System.Windows.Forms.ToolStrip", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl", "DevExpress.XtraBars.Navigation.OfficeNavigationBar", "DevExpress.XtraBars.Navigation.TileNavPane"})
        '
        'bmMain
        '
        Me.bmMain.AllowCustomization = False
        Me.bmMain.AllowMoveBarOnToolbar = False
        Me.bmMain.AllowQuickCustomization = False
        Me.bmMain.AllowShowToolbarsPopup = False
        Me.bmMain.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barToolStrip})
        Me.bmMain.DockControls.Add(Me.barDockControlTop)
        Me.bmMain.DockControls.Add(Me.barDockControlBottom)
        Me.bmMain.DockControls.Add(Me.barDockControlLeft)
        Me.bmMain.DockControls.Add(Me.barDockControlRight)
        Me.bmMain.DockManager = Me.dmDockMan
        Me.bmMain.Form = Me
        Me.bmMain.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.bbiAutoRefresh, Me.bbiRefresh, Me.bbiFavs, Me.bbiSaveToFile, Me.bbiCopyToClipboard, Me.bbiCopyLegendToClipboard, Me.bsiExport, Me.bbiPrint, Me.bbiGrid, Me.bbiShowLegend, Me.bbiTopLegend, Me.bbiBottomLegend, Me.bbiLeftLegend, Me.bbiRightLegend, Me.bbiInsideLegend, Me.bsiLegend, Me.bbiTitle, Me.bbiLabels, Me.bbiResetZoom, Me.bsiDataSource, Me.bciCrosshairs, Me.bciRotated, Me.bsiConfigs, Me.bbiConfigCartesian, Me.bbiConfigLogBrowser, Me.bciRange, Me.bbiSQLDebugging, Me.bbiSaveVector, Me.bbiPopulation})
        Me.bmMain.MaxItemId = 36
        '
        'barToolStrip
        '
        Me.barToolStrip.BarName = "Custom 4"
        Me.barToolStrip.DockCol = 0
        Me.barToolStrip.DockRow = 0
        Me.barToolStrip.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barToolStrip.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiAutoRefresh), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiRefresh, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiFavs, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bsiExport), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPrint), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiGrid, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSQLDebugging), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPopulation), New DevExpress.XtraBars.LinkPersistInfo(Me.bciRange), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bsiConfigs, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.bsiLegend), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bciCrosshairs, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bciRotated, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiTitle), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiLabels), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiResetZoom, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bsiDataSource, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.barToolStrip.OptionsBar.DrawBorder = False
        Me.barToolStrip.OptionsBar.UseWholeRow = True
        Me.barToolStrip.Text = "Main Tools"
        '
        'bbiAutoRefresh
        '
        Me.bbiAutoRefresh.AccessibleName = "tsAutoRefresh"
        Me.bbiAutoRefresh.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiAutoRefresh.BindableChecked = True
        Me.bbiAutoRefresh.Caption = "Auto Refresh"
        Me.bbiAutoRefresh.Checked = True
        Me.bbiAutoRefresh.Hint = "Toggles the Auto Refresh status. Turn this off when using Large amounts of Data."
        Me.bbiAutoRefresh.Id = 1
        Me.bbiAutoRefresh.ImageOptions.Image = CType(resources.GetObject("bbiAutoRefresh.ImageOptions.Image"), Drawing.Image)
        Me.bbiAutoRefresh.Name = "bbiAutoRefresh"
        Me.bbiAutoRefresh.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiRefresh
        '
        Me.bbiRefresh.AccessibleName = "tsbRefresh"
        Me.bbiRefresh.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiRefresh.Caption = "Refresh the current Plot."
        Me.bbiRefresh.Hint = "Refresh the current Plot."
        Me.bbiRefresh.Id = 2
        Me.bbiRefresh.ImageOptions.SvgImage = CType(resources.GetObject("bbiRefresh.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiRefresh.Name = "bbiRefresh"
        Me.bbiRefresh.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'bbiFavs
        '
        Me.bbiFavs.AccessibleName = "tsbFavs"
        Me.bbiFavs.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiFavs.Caption = "Create a Favourite"
        Me.bbiFavs.Hint = "Create a Favourite"
        Me.bbiFavs.Id = 3
        Me.bbiFavs.ImageOptions.Image = CType(resources.GetObject("bbiFavs.ImageOptions.Image"), Drawing.Image)
        Me.bbiFavs.ImageOptions.LargeImage = CType(resources.GetObject("bbiFavs.ImageOptions.LargeImage"), Drawing.Image)
        Me.bbiFavs.Name = "bbiFavs"
        Me.bbiFavs.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'bsiExport
        '
        Me.bsiExport.AccessibleName = "tsbSaveImage"
        Me.bsiExport.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bsiExport.Hint = "Image capture options"
        Me.bsiExport.Id = 4
        Me.bsiExport.ImageOptions.Image = CType(resources.GetObject("bsiExport.ImageOptions.Image"), Drawing.Image)
        Me.bsiExport.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSaveToFile), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSaveVector), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCopyToClipboard)})
        Me.bsiExport.Name = "bsiExport"
        Me.bsiExport.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'bbiSaveToFile
        '
        Me.bbiSaveToFile.AccessibleName = "SaveToImageToolStripMenuItem"
        Me.bbiSaveToFile.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiSaveToFile.Caption = "Save to Image"
        Me.bbiSaveToFile.Hint = Nothing
        Me.bbiSaveToFile.Id = 5
        Me.bbiSaveToFile.ImageOptions.Image = CType(resources.GetObject("bbiSaveToFile.ImageOptions.Image"), Drawing.Image)
        Me.bbiSaveToFile.Name = "bbiSaveToFile"
        Me.bbiSaveToFile.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiSaveVector
        '
        Me.bbiSaveVector.Caption = "Save to Vector"
        Me.bbiSaveVector.Id = 34
        Me.bbiSaveVector.ImageOptions.Image = CType(resources.GetObject("bbiSaveVector.ImageOptions.Image"), Drawing.Image)
        Me.bbiSaveVector.Name = "bbiSaveVector"
        '
        'bbiCopyToClipboard
        '
        Me.bbiCopyToClipboard.AccessibleName = "CopyToClipboardToolStripMenuItem"
        Me.bbiCopyToClipboard.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiCopyToClipboard.Caption = "Copy Image"
        Me.bbiCopyToClipboard.Hint = Nothing
        Me.bbiCopyToClipboard.Id = 6
        Me.bbiCopyToClipboard.ImageOptions.Image = CType(resources.GetObject("bbiCopyToClipboard.ImageOptions.Image"), Drawing.Image)
        Me.bbiCopyToClipboard.Name = "bbiCopyToClipboard"
        Me.bbiCopyToClipboard.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiPrint
        '
        Me.bbiPrint.AccessibleName = "tsbReport"
        Me.bbiPrint.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiPrint.Caption = "Reporting"
        Me.bbiPrint.Hint = "Reporting"
        Me.bbiPrint.Id = 8
        Me.bbiPrint.ImageOptions.Image = CType(resources.GetObject("bbiPrint.ImageOptions.Image"), Drawing.Image)
        Me.bbiPrint.Name = "bbiPrint"
        Me.bbiPrint.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'bbiGrid
        '
        Me.bbiGrid.AccessibleName = "tsbGrid"
        Me.bbiGrid.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiGrid.Caption = "Show Data"
        Me.bbiGrid.Hint = "Toggles the table of Data at the bottom of the screen"
        Me.bbiGrid.Id = 9
        Me.bbiGrid.ImageOptions.Image = CType(resources.GetObject("bbiGrid.ImageOptions.Image"), Drawing.Image)
        Me.bbiGrid.Name = "bbiGrid"
        Me.bbiGrid.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'bbiSQLDebugging
        '
        Me.bbiSQLDebugging.Caption = "SQL Debugging"
        Me.bbiSQLDebugging.Hint = "SQL Debugging"
        Me.bbiSQLDebugging.Id = 33
        Me.bbiSQLDebugging.ImageOptions.Image = CType(resources.GetObject("bbiSQLDebugging.ImageOptions.Image"), Drawing.Image)
        Me.bbiSQLDebugging.ImageOptions.LargeImage = CType(resources.GetObject("bbiSQLDebugging.ImageOptions.LargeImage"), Drawing.Image)
        Me.bbiSQLDebugging.Name = "bbiSQLDebugging"
        '
        'bbiPopulation
        '
        Me.bbiPopulation.Caption = "Population"
        Me.bbiPopulation.Hint = "Shows the Curve Population analysis Panel."
        Me.bbiPopulation.Id = 35
        Me.bbiPopulation.ImageOptions.Image = CType(resources.GetObject("bbiPopulation.ImageOptions.Image"), Drawing.Image)
        Me.bbiPopulation.Name = "bbiPopulation"
        '
        'bciRange
        '
        Me.bciRange.Caption = "Range"
        Me.bciRange.Id = 32
        Me.bciRange.ImageOptions.SvgImage = CType(resources.GetObject("bciRange.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bciRange.Name = "bciRange"
        '
        'bsiConfigs
        '
        Me.bsiConfigs.Caption = "Configurations"
        Me.bsiConfigs.Id = 28
        Me.bsiConfigs.ImageOptions.Image = CType(resources.GetObject("bsiConfigs.ImageOptions.Image"), Drawing.Image)
        Me.bsiConfigs.ImageOptions.LargeImage = CType(resources.GetObject("bsiConfigs.ImageOptions.LargeImage"), Drawing.Image)
        Me.bsiConfigs.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiConfigCartesian), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiConfigLogBrowser)})
        Me.bsiConfigs.Name = "bsiConfigs"
        '
        'bbiConfigCartesian
        '
        Me.bbiConfigCartesian.Caption = "Standard Cartesian"
        Me.bbiConfigCartesian.Id = 29
        Me.bbiConfigCartesian.ImageOptions.Image = CType(resources.GetObject("bbiConfigCartesian.ImageOptions.Image"), Drawing.Image)
        Me.bbiConfigCartesian.ImageOptions.LargeImage = CType(resources.GetObject("bbiConfigCartesian.ImageOptions.LargeImage"), Drawing.Image)
        Me.bbiConfigCartesian.Name = "bbiConfigCartesian"
        '
        'bbiConfigLogBrowser
        '
        Me.bbiConfigLogBrowser.Caption = "Log Browser"
        Me.bbiConfigLogBrowser.Id = 30
        Me.bbiConfigLogBrowser.ImageOptions.Image = CType(resources.GetObject("bbiConfigLogBrowser.ImageOptions.Image"), Drawing.Image)
        Me.bbiConfigLogBrowser.ImageOptions.LargeImage = CType(resources.GetObject("bbiConfigLogBrowser.ImageOptions.LargeImage"), Drawing.Image)
        Me.bbiConfigLogBrowser.Name = "bbiConfigLogBrowser"
        '
        'bsiLegend
        '
        Me.bsiLegend.AccessibleName = "tsLegendType"
        Me.bsiLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bsiLegend.Caption = "Legend"
        Me.bsiLegend.Hint = "Legend"
        Me.bsiLegend.Id = 11
        Me.bsiLegend.ImageOptions.SvgImage = CType(resources.GetObject("bsiLegend.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bsiLegend.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiShowLegend), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiTopLegend, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiBottomLegend), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiLeftLegend), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiRightLegend), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiInsideLegend, True)})
        Me.bsiLegend.Name = "bsiLegend"
        Me.bsiLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiShowLegend
        '
        Me.bbiShowLegend.AccessibleName = "ShowLegendToolStripMenuItem"
        Me.bbiShowLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiShowLegend.Caption = "Visible"
        Me.bbiShowLegend.Hint = Nothing
        Me.bbiShowLegend.Id = 12
        Me.bbiShowLegend.ImageOptions.SvgImage = CType(resources.GetObject("bbiShowLegend.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiShowLegend.Name = "bbiShowLegend"
        Me.bbiShowLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiTopLegend
        '
        Me.bbiTopLegend.AccessibleName = "TopLegendToolStripMenuItem"
        Me.bbiTopLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiTopLegend.Caption = "Top"
        Me.bbiTopLegend.Hint = Nothing
        Me.bbiTopLegend.Id = 13
        Me.bbiTopLegend.ImageOptions.SvgImage = CType(resources.GetObject("bbiTopLegend.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiTopLegend.Name = "bbiTopLegend"
        Me.bbiTopLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiBottomLegend
        '
        Me.bbiBottomLegend.AccessibleName = "BottomLegendToolStripMenuItem"
        Me.bbiBottomLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiBottomLegend.Caption = "Bottom"
        Me.bbiBottomLegend.Hint = Nothing
        Me.bbiBottomLegend.Id = 14
        Me.bbiBottomLegend.ImageOptions.SvgImage = CType(resources.GetObject("bbiBottomLegend.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiBottomLegend.Name = "bbiBottomLegend"
        Me.bbiBottomLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiLeftLegend
        '
        Me.bbiLeftLegend.AccessibleName = "LeftLegendToolStripMenuItem"
        Me.bbiLeftLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiLeftLegend.Caption = "Left"
        Me.bbiLeftLegend.Hint = Nothing
        Me.bbiLeftLegend.Id = 15
        Me.bbiLeftLegend.ImageOptions.SvgImage = CType(resources.GetObject("bbiLeftLegend.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiLeftLegend.Name = "bbiLeftLegend"
        Me.bbiLeftLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiRightLegend
        '
        Me.bbiRightLegend.AccessibleName = "RightLegendToolStripMenuItem"
        Me.bbiRightLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiRightLegend.Caption = "Right"
        Me.bbiRightLegend.Hint = Nothing
        Me.bbiRightLegend.Id = 16
        Me.bbiRightLegend.ImageOptions.SvgImage = CType(resources.GetObject("bbiRightLegend.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiRightLegend.Name = "bbiRightLegend"
        Me.bbiRightLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiInsideLegend
        '
        Me.bbiInsideLegend.AccessibleName = "InsideChartToolStripMenuItem"
        Me.bbiInsideLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiInsideLegend.Caption = "Inside Chart"
        Me.bbiInsideLegend.Hint = Nothing
        Me.bbiInsideLegend.Id = 17
        Me.bbiInsideLegend.ImageOptions.SvgImage = CType(resources.GetObject("bbiInsideLegend.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiInsideLegend.Name = "bbiInsideLegend"
        Me.bbiInsideLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bciCrosshairs
        '
        Me.bciCrosshairs.Caption = "Crosshairs"
        Me.bciCrosshairs.Id = 26
        Me.bciCrosshairs.ImageOptions.Image = CType(resources.GetObject("bciCrosshairs.ImageOptions.Image"), Drawing.Image)
        Me.bciCrosshairs.Name = "bciCrosshairs"
        '
        'bciRotated
        '
        Me.bciRotated.Caption = "Rotated"
        Me.bciRotated.Id = 27
        Me.bciRotated.ImageOptions.Image = CType(resources.GetObject("bciRotated.ImageOptions.Image"), Drawing.Image)
        Me.bciRotated.ImageOptions.LargeImage = CType(resources.GetObject("bciRotated.ImageOptions.LargeImage"), Drawing.Image)
        Me.bciRotated.Name = "bciRotated"
        '
        'bbiTitle
        '
        Me.bbiTitle.AccessibleName = "tsddOtoptopns"
        Me.bbiTitle.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiTitle.Caption = "Title"
        Me.bbiTitle.Hint = "Title"
        Me.bbiTitle.Id = 18
        Me.bbiTitle.Name = "bbiTitle"
        Me.bbiTitle.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiLabels
        '
        Me.bbiLabels.AccessibleName = "tsbLabels"
        Me.bbiLabels.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiLabels.Caption = "Labels"
        Me.bbiLabels.Hint = "Labels"
        Me.bbiLabels.Id = 19
        Me.bbiLabels.ImageOptions.Image = CType(resources.GetObject("bbiLabels.ImageOptions.Image"), Drawing.Image)
        Me.bbiLabels.Name = "bbiLabels"
        Me.bbiLabels.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiResetZoom
        '
        Me.bbiResetZoom.AccessibleName = ""
        Me.bbiResetZoom.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiResetZoom.Caption = "Removes all Zoom Levels."
        Me.bbiResetZoom.Hint = "Removes all Zoom Levels."
        Me.bbiResetZoom.Id = 20
        Me.bbiResetZoom.ImageOptions.Image = CType(resources.GetObject("bbiResetZoom.ImageOptions.Image"), Drawing.Image)
        Me.bbiResetZoom.Name = "bbiResetZoom"
        Me.bbiResetZoom.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'bsiDataSource
        '
        Me.bsiDataSource.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.bsiDataSource.Caption = "DataSource"
        Me.bsiDataSource.Id = 24
        Me.bsiDataSource.Name = "bsiDataSource"
        Me.bsiDataSource.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.bmMain
        Me.barDockControlTop.Size = New Drawing.Size(1271, 25)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New Drawing.Point(0, 732)
        Me.barDockControlBottom.Manager = Me.bmMain
        Me.barDockControlBottom.Size = New Drawing.Size(1271, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New Drawing.Point(0, 25)
        Me.barDockControlLeft.Manager = Me.bmMain
        Me.barDockControlLeft.Size = New Drawing.Size(0, 707)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New Drawing.Point(1271, 25)
        Me.barDockControlRight.Manager = Me.bmMain
        Me.barDockControlRight.Size = New Drawing.Size(0, 707)
        '
        'bbiCopyLegendToClipboard
        '
        Me.bbiCopyLegendToClipboard.AccessibleName = "CopyLegendToClipboardToolStripMenuItem"
        Me.bbiCopyLegendToClipboard.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiCopyLegendToClipboard.Caption = "Copy Legend to Clipboard"
        Me.bbiCopyLegendToClipboard.Hint = Nothing
        Me.bbiCopyLegendToClipboard.Id = 7
        Me.bbiCopyLegendToClipboard.Name = "bbiCopyLegendToClipboard"
        Me.bbiCopyLegendToClipboard.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.bbiCopyLegendToClipboard.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'dpPopulation
        '
        Me.dpPopulation.Controls.Add(Me.ControlContainer4)
        Me.dpPopulation.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.dpPopulation.ID = New Guid("fbb9e605-d179-48a1-918d-356602eddbcc")
        Me.dpPopulation.Location = New Drawing.Point(973, 25)
        Me.dpPopulation.Name = "dpPopulation"
        Me.dpPopulation.OriginalSize = New Drawing.Size(298, 200)
        Me.dpPopulation.Size = New Drawing.Size(298, 707)
        Me.dpPopulation.Text = "Population"
        '
        'ControlContainer4
        '
        Me.ControlContainer4.Controls.Add(Me.popPlot)
        Me.ControlContainer4.Location = New Drawing.Point(1, 23)
        Me.ControlContainer4.Name = "ControlContainer4"
        Me.ControlContainer4.Size = New Drawing.Size(297, 684)
        Me.ControlContainer4.TabIndex = 0
        '
        'popPlot
        '
        Me.popPlot.Dock = Windows.Forms.DockStyle.Fill
        Me.popPlot.Location = New Drawing.Point(0, 0)
        Me.popPlot.Name = "popPlot"
        Me.popPlot.Size = New Drawing.Size(297, 684)
        Me.popPlot.TabIndex = 0
        '
        'panelContainer1
        '
        Me.panelContainer1.ActiveChild = Me.dpAxesCurves
        Me.panelContainer1.Controls.Add(Me.dpArgumentAxis)
        Me.panelContainer1.Controls.Add(Me.dpAxesCurves)
        Me.panelContainer1.Controls.Add(Me.dpAdditionalFilter)
        Me.panelContainer1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left
        Me.panelContainer1.FloatVertical = True
        Me.panelContainer1.ID = New Guid("baad6635-9423-485a-a482-744196157979")
        Me.panelContainer1.Location = New Drawing.Point(0, 25)
        Me.panelContainer1.Name = "panelContainer1"
        Me.panelContainer1.OriginalSize = New Drawing.Size(334, 200)
        Me.panelContainer1.Size = New Drawing.Size(334, 707)
        Me.panelContainer1.Tabbed = True
        Me.panelContainer1.Text = "panelContainer1"
        '
        'dpAxesCurves
        '
        Me.dpAxesCurves.AllowDrop = True
        Me.dpAxesCurves.Controls.Add(Me.DockPanel1_Container)
        Me.dpAxesCurves.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.dpAxesCurves.FloatVertical = True
        Me.dpAxesCurves.ID = New Guid("7b2712ca-fefa-4415-8990-20797790bc92")
        Me.dpAxesCurves.ImageOptions.SvgImage = CType(resources.GetObject("dpAxesCurves.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.dpAxesCurves.ImageOptions.SvgImageSize = New Drawing.Size(16, 16)
        Me.dpAxesCurves.Location = New Drawing.Point(0, 23)
        Me.dpAxesCurves.Name = "dpAxesCurves"
        Me.dpAxesCurves.OriginalSize = New Drawing.Size(333, 645)
        Me.dpAxesCurves.Size = New Drawing.Size(333, 657)
        Me.dpAxesCurves.Text = "Axes & Curves"
        '
        'DockPanel1_Container
        '
        Me.DockPanel1_Container.Controls.Add(Me.scProps)
        Me.DockPanel1_Container.Location = New Drawing.Point(0, 0)
        Me.DockPanel1_Container.Name = "DockPanel1_Container"
        Me.DockPanel1_Container.Size = New Drawing.Size(333, 657)
        Me.DockPanel1_Container.TabIndex = 0
        '
        'scProps
        '
        Me.scProps.Dock = Windows.Forms.DockStyle.Fill
        Me.scProps.Horizontal = False
        Me.scProps.Location = New Drawing.Point(0, 0)
        Me.scProps.Name = "scProps"
        '
        'scProps.Panel1
        '
        Me.scProps.Panel1.Controls.Add(Me.tlAxisStructure)
        Me.scProps.Panel1.Padding = New Windows.Forms.Padding(3, 3, 3, 0)
        Me.scProps.Panel1.Text = "Panel1"
        '
        'scProps.Panel2
        '
        Me.scProps.Panel2.Controls.Add(Me.pnlProps)
        Me.scProps.Panel2.Text = "Panel2"
        Me.scProps.Size = New Drawing.Size(333, 657)
        Me.scProps.SplitterPosition = 225
        Me.scProps.TabIndex = 43
        '
        'tlAxisStructure
        '
        Me.tlAxisStructure.AllowDrop = True
        Me.tlAxisStructure.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.tlcName, Me.tlcAction})
        Me.tlAxisStructure.ColumnsImageList = Me.icImages
        Me.tlAxisStructure.Dock = Windows.Forms.DockStyle.Fill
        Me.tlAxisStructure.Location = New Drawing.Point(3, 3)
        Me.tlAxisStructure.Name = "tlAxisStructure"
        Me.tlAxisStructure.OptionsMenu.EnableColumnMenu = False
        Me.tlAxisStructure.OptionsMenu.EnableFooterMenu = False
        Me.tlAxisStructure.OptionsNavigation.AutoFocusNewNode = True
        Me.tlAxisStructure.OptionsSelection.SelectNodesOnRightClick = True
        Me.tlAxisStructure.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFocus
        Me.tlAxisStructure.OptionsView.ShowVertLines = True
        Me.tlAxisStructure.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.ribeRemove})
        Me.tlAxisStructure.RowHeight = 24
        Me.tlAxisStructure.SelectImageList = Me.icImages
        Me.tlAxisStructure.Size = New Drawing.Size(327, 222)
        Me.tlAxisStructure.TabIndex = 41
        Me.tlAxisStructure.ToolTipController = Me.tcToolTips
        Me.tlAxisStructure.ViewStyle = DevExpress.XtraTreeList.TreeListViewStyle.TreeView
        '
        'tlcName
        '
        Me.tlcName.Caption = "Name"
        Me.tlcName.FieldName = "DisplayName"
        Me.tlcName.Name = "tlcName"
        Me.tlcName.OptionsColumn.AllowEdit = False
        Me.tlcName.Visible = True
        Me.tlcName.VisibleIndex = 0
        Me.tlcName.Width = 277
        '
        'tlcAction
        '
        Me.tlcAction.ColumnEdit = Me.ribeRemove
        Me.tlcAction.FieldName = "action"
        Me.tlcAction.Name = "tlcAction"
        Me.tlcAction.OptionsColumn.AllowSize = False
        Me.tlcAction.OptionsColumn.FixedWidth = True
        Me.tlcAction.UnboundDataType = GetType(Object)
        Me.tlcAction.Visible = True
        Me.tlcAction.VisibleIndex = 1
        Me.tlcAction.Width = 24
        '
        'ribeRemove
        '
        Me.ribeRemove.AutoHeight = False
        EditorButtonImageOptions1.SvgImage = CType(resources.GetObject("EditorButtonImageOptions1.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        EditorButtonImageOptions1.SvgImageSize = New Drawing.Size(14, 14)
        Me.ribeRemove.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.ribeRemove.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.ribeRemove.Name = "ribeRemove"
        Me.ribeRemove.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'icImages
        '
        Me.icImages.ImageStream = CType(resources.GetObject("icImages.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.icImages.Images.SetKeyName(0, "verticalaxisbottomup_16x16.png")
        Me.icImages.Images.SetKeyName(1, "line2_16x16.png")
        Me.icImages.Images.SetKeyName(2, "calculatenow_16x16.png")
        Me.icImages.Images.SetKeyName(3, "linearforecast_16x16.png")
        Me.icImages.Images.SetKeyName(4, "show_16x16.png")
        Me.icImages.Images.SetKeyName(5, "hide_16x16.png")
        '
        'pnlProps
        '
        Me.pnlProps.Controls.Add(Me.lblTip)
        Me.pnlProps.Dock = Windows.Forms.DockStyle.Fill
        Me.pnlProps.Location = New Drawing.Point(0, 0)
        Me.pnlProps.Name = "pnlProps"
        Me.pnlProps.Padding = New Windows.Forms.Padding(2)
        Me.pnlProps.Size = New Drawing.Size(333, 422)
        Me.pnlProps.TabIndex = 42
        '
        'lblTip
        '
        Me.lblTip.BackColor = Drawing.SystemColors.Info
        Me.lblTip.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        Me.lblTip.Dock = Windows.Forms.DockStyle.Top
        Me.lblTip.Image = CType(resources.GetObject("lblTip.Image"), Drawing.Image)
        Me.lblTip.ImageAlign = Drawing.ContentAlignment.TopCenter
        Me.lblTip.Location = New Drawing.Point(2, 2)
        Me.lblTip.Name = "lblTip"
        Me.lblTip.Padding = New Windows.Forms.Padding(15)
        Me.lblTip.Size = New Drawing.Size(329, 101)
        Me.lblTip.TabIndex = 45
        Me.lblTip.Text = "Drag attributes to the tree above to generate Axes and Curves. Select items to ch" &
    "ange properties."
        Me.lblTip.TextAlign = Drawing.ContentAlignment.BottomCenter
        '
        'dpArgumentAxis
        '
        Me.dpArgumentAxis.AllowDrop = True
        Me.dpArgumentAxis.Controls.Add(Me.ControlContainer2)
        Me.dpArgumentAxis.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.dpArgumentAxis.ID = New Guid("063b3bfd-1654-4a5c-88d2-6b180e944955")
        Me.dpArgumentAxis.ImageOptions.SvgImage = CType(resources.GetObject("dpArgumentAxis.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.dpArgumentAxis.ImageOptions.SvgImageSize = New Drawing.Size(16, 16)
        Me.dpArgumentAxis.Location = New Drawing.Point(0, 23)
        Me.dpArgumentAxis.Name = "dpArgumentAxis"
        Me.dpArgumentAxis.OriginalSize = New Drawing.Size(333, 645)
        Me.dpArgumentAxis.Size = New Drawing.Size(333, 657)
        Me.dpArgumentAxis.Text = "Argument Axis"
        '
        'ControlContainer2
        '
        Me.ControlContainer2.Controls.Add(Me.ucXControl)
        Me.ControlContainer2.Location = New Drawing.Point(0, 0)
        Me.ControlContainer2.Name = "ControlContainer2"
        Me.ControlContainer2.Size = New Drawing.Size(333, 657)
        Me.ControlContainer2.TabIndex = 0
        '
        'ucXControl
        '
        Me.ucXControl.AllowDrop = True
        Me.ucXControl.AutoSize = True
        Me.ucXControl.AutoSizeMode = Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucXControl.BackColor = Drawing.Color.Transparent
        Me.ucXControl.Dock = Windows.Forms.DockStyle.Fill
        Me.ucXControl.Location = New Drawing.Point(0, 0)
        Me.ucXControl.Name = "ucXControl"
        Me.ucXControl.Padding = New Windows.Forms.Padding(3)
        Me.ucXControl.Size = New Drawing.Size(333, 657)
        Me.ucXControl.TabIndex = 1
        '
        'dpAdditionalFilter
        '
        Me.dpAdditionalFilter.AllowDrop = True
        Me.dpAdditionalFilter.Controls.Add(Me.DockPanel2_Container)
        Me.dpAdditionalFilter.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.dpAdditionalFilter.ID = New Guid("0e7e76d4-6bdd-4ac5-b7ff-b68a41b1b559")
        Me.dpAdditionalFilter.ImageOptions.SvgImage = CType(resources.GetObject("dpAdditionalFilter.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.dpAdditionalFilter.ImageOptions.SvgImageSize = New Drawing.Size(16, 16)
        Me.dpAdditionalFilter.Location = New Drawing.Point(0, 23)
        Me.dpAdditionalFilter.Name = "dpAdditionalFilter"
        Me.dpAdditionalFilter.OriginalSize = New Drawing.Size(333, 645)
        Me.dpAdditionalFilter.Size = New Drawing.Size(333, 657)
        Me.dpAdditionalFilter.Text = "Additional Filter"
        '
        'DockPanel2_Container
        '
        Me.DockPanel2_Container.Controls.Add(Me.ucAttributeFilter)
        Me.DockPanel2_Container.Location = New Drawing.Point(0, 0)
        Me.DockPanel2_Container.Name = "DockPanel2_Container"
        Me.DockPanel2_Container.Size = New Drawing.Size(333, 657)
        Me.DockPanel2_Container.TabIndex = 0
        '
        'ucAttributeFilter
        '
        Me.ucAttributeFilter.CurrentFilterString = ""
        Me.ucAttributeFilter.Dock = Windows.Forms.DockStyle.Fill
        Me.ucAttributeFilter.Location = New Drawing.Point(0, 0)
        Me.ucAttributeFilter.Name = "ucAttributeFilter"
        Me.ucAttributeFilter.Size = New Drawing.Size(333, 657)
        Me.ucAttributeFilter.TabIndex = 3
        '
        'dpChartProps
        '
        Me.dpChartProps.Controls.Add(Me.ControlContainer1)
        Me.dpChartProps.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.dpChartProps.ID = New Guid("ffd97619-c012-488e-99d1-074b8da2efae")
        Me.dpChartProps.Location = New Drawing.Point(1066, 25)
        Me.dpChartProps.Name = "dpChartProps"
        Me.dpChartProps.OriginalSize = New Drawing.Size(205, 200)
        Me.dpChartProps.Size = New Drawing.Size(205, 707)
        Me.dpChartProps.Text = "Chart Properties"
        '
        'ControlContainer1
        '
        Me.ControlContainer1.Controls.Add(Me.pgPlotMan)
        Me.ControlContainer1.Location = New Drawing.Point(1, 23)
        Me.ControlContainer1.Name = "ControlContainer1"
        Me.ControlContainer1.Size = New Drawing.Size(204, 684)
        Me.ControlContainer1.TabIndex = 0
        '
        'pgPlotMan
        '
        Me.pgPlotMan.Dock = Windows.Forms.DockStyle.Fill
        Me.pgPlotMan.Location = New Drawing.Point(0, 0)
        Me.pgPlotMan.Name = "pgPlotMan"
        Me.pgPlotMan.SelectedObject = Me.chrt
        Me.pgPlotMan.Size = New Drawing.Size(204, 684)
        Me.pgPlotMan.TabIndex = 38
        '
        'panelContainer2
        '
        Me.panelContainer2.Controls.Add(Me.dpData)
        Me.panelContainer2.Controls.Add(Me.dpSQLDebugging)
        Me.panelContainer2.Dock = DevExpress.XtraBars.Docking.DockingStyle.Bottom
        Me.panelContainer2.FloatVertical = True
        Me.panelContainer2.ID = New Guid("a4a77b48-b2b0-45f1-a8be-ca30199bd426")
        Me.panelContainer2.Location = New Drawing.Point(334, 428)
        Me.panelContainer2.Name = "panelContainer2"
        Me.panelContainer2.OriginalSize = New Drawing.Size(200, 304)
        Me.panelContainer2.Size = New Drawing.Size(434, 304)
        Me.panelContainer2.Text = "panelContainer2"
        '
        'dpData
        '
        Me.dpData.Controls.Add(Me.DockPanel3_Container)
        Me.dpData.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.dpData.FloatVertical = True
        Me.dpData.ID = New Guid("0216ae11-7875-4b02-a50c-615356c38506")
        Me.dpData.Location = New Drawing.Point(0, 0)
        Me.dpData.Name = "dpData"
        Me.dpData.OriginalSize = New Drawing.Size(317, 304)
        Me.dpData.Size = New Drawing.Size(217, 304)
        Me.dpData.Text = "Results"
        '
        'DockPanel3_Container
        '
        Me.DockPanel3_Container.Controls.Add(Me.ucResultsViewer)
        Me.DockPanel3_Container.Location = New Drawing.Point(0, 24)
        Me.DockPanel3_Container.Name = "DockPanel3_Container"
        Me.DockPanel3_Container.Size = New Drawing.Size(217, 280)
        Me.DockPanel3_Container.TabIndex = 0
        '
        'ucResultsViewer
        '
        Me.ucResultsViewer.Dock = Windows.Forms.DockStyle.Fill
        Me.ucResultsViewer.Location = New Drawing.Point(0, 0)
        Me.ucResultsViewer.Name = "ucResultsViewer"
        Me.ucResultsViewer.Size = New Drawing.Size(217, 280)
        Me.ucResultsViewer.TabIndex = 0
        '
        'dpSQLDebugging
        '
        Me.dpSQLDebugging.Controls.Add(Me.ControlContainer3)
        Me.dpSQLDebugging.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.dpSQLDebugging.FloatVertical = True
        Me.dpSQLDebugging.ID = New Guid("75c811a0-0e72-4848-816c-861f25f7c2f0")
        Me.dpSQLDebugging.ImageOptions.Image = CType(resources.GetObject("dpSQLDebugging.ImageOptions.Image"), Drawing.Image)
        Me.dpSQLDebugging.Location = New Drawing.Point(217, 0)
        Me.dpSQLDebugging.Name = "dpSQLDebugging"
        Me.dpSQLDebugging.OriginalSize = New Drawing.Size(317, 304)
        Me.dpSQLDebugging.Size = New Drawing.Size(217, 304)
        Me.dpSQLDebugging.Text = "Query Debugging"
        '
        'ControlContainer3
        '
        Me.ControlContainer3.Controls.Add(Me.txtSQL)
        Me.ControlContainer3.Location = New Drawing.Point(1, 24)
        Me.ControlContainer3.Name = "ControlContainer3"
        Me.ControlContainer3.Size = New Drawing.Size(216, 280)
        Me.ControlContainer3.TabIndex = 0
        '
        'txtSQL
        '
        Me.txtSQL.BackColor = Drawing.Color.White
        Me.txtSQL.BorderStyle = Windows.Forms.BorderStyle.None
        Me.txtSQL.Dock = Windows.Forms.DockStyle.Fill
        Me.txtSQL.Location = New Drawing.Point(0, 0)
        Me.txtSQL.Multiline = True
        Me.txtSQL.Name = "txtSQL"
        Me.txtSQL.ReadOnly = True
        Me.txtSQL.ScrollBars = Windows.Forms.ScrollBars.Both
        Me.txtSQL.Size = New Drawing.Size(216, 280)
        Me.txtSQL.TabIndex = 0
        '
        'NavBarGroup1
        '
        Me.NavBarGroup1.Caption = "Argument Axis"
        Me.NavBarGroup1.ImageOptions.SmallImageSize = New Drawing.Size(16, 16)
        Me.NavBarGroup1.ImageOptions.SvgImage = CType(resources.GetObject("NavBarGroup1.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.NavBarGroup1.Name = "NavBarGroup1"
        '
        'NavBarGroup2
        '
        Me.NavBarGroup2.Caption = "Axes & Curves"
        Me.NavBarGroup2.ImageOptions.SmallImageSize = New Drawing.Size(16, 16)
        Me.NavBarGroup2.ImageOptions.SvgImage = CType(resources.GetObject("NavBarGroup2.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.NavBarGroup2.Name = "NavBarGroup2"
        '
        'NavBarGroup3
        '
        Me.NavBarGroup3.Caption = "Additional Filters"
        Me.NavBarGroup3.ImageOptions.SmallImageSize = New Drawing.Size(16, 16)
        Me.NavBarGroup3.ImageOptions.SvgImage = CType(resources.GetObject("NavBarGroup3.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.NavBarGroup3.Name = "NavBarGroup3"
        '
        'frmPlot
        '
        Me.AutoScaleDimensions = New Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New Drawing.Size(1271, 732)
        Me.Controls.Add(Me.chrt)
        Me.Controls.Add(Me.rngMain)
        Me.Controls.Add(Me.dpPopulation)
        Me.Controls.Add(Me.panelContainer2)
        Me.Controls.Add(Me.dpChartProps)
        Me.Controls.Add(Me.panelContainer1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.IconOptions.Icon = CType(resources.GetObject("frmPlot.IconOptions.Icon"), Drawing.Icon)
        Me.Location = New Drawing.Point(0, 0)
        Me.Name = "frmPlot"
        Me.Text = "Plot 4"
        CType(Me.rngMain, ComponentModel.ISupportInitialize).EndInit()
        CType(XyDiagram3, ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, ComponentModel.ISupportInitialize).EndInit()
        CType(Series2, ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesView1, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chrt, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dmDockMan, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bmMain, ComponentModel.ISupportInitialize).EndInit()
        Me.dpPopulation.ResumeLayout(False)
        Me.ControlContainer4.ResumeLayout(False)
        Me.panelContainer1.ResumeLayout(False)
        Me.dpAxesCurves.ResumeLayout(False)
        Me.DockPanel1_Container.ResumeLayout(False)
        CType(Me.scProps.Panel1, ComponentModel.ISupportInitialize).EndInit()
        Me.scProps.Panel1.ResumeLayout(False)
        CType(Me.scProps.Panel2, ComponentModel.ISupportInitialize).EndInit()
        Me.scProps.Panel2.ResumeLayout(False)
        CType(Me.scProps, ComponentModel.ISupportInitialize).EndInit()
        Me.scProps.ResumeLayout(False)
        CType(Me.tlAxisStructure, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ribeRemove, ComponentModel.ISupportInitialize).EndInit()
        CType(Me.icImages, ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProps.ResumeLayout(False)
        Me.dpArgumentAxis.ResumeLayout(False)
        Me.ControlContainer2.ResumeLayout(False)
        Me.ControlContainer2.PerformLayout()
        Me.dpAdditionalFilter.ResumeLayout(False)
        Me.DockPanel2_Container.ResumeLayout(False)
        Me.dpChartProps.ResumeLayout(False)
        Me.ControlContainer1.ResumeLayout(False)
        Me.panelContainer2.ResumeLayout(False)
        Me.dpData.ResumeLayout(False)
        Me.DockPanel3_Container.ResumeLayout(False)
        Me.dpSQLDebugging.ResumeLayout(False)
        Me.ControlContainer3.ResumeLayout(False)
        Me.ControlContainer3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
