<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.frmPlotAnythingBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim NestedDoughnutSeriesLabel1 As DevExpress.XtraCharts.NestedDoughnutSeriesLabel = New DevExpress.XtraCharts.NestedDoughnutSeriesLabel()
        Dim NestedDoughnutSeriesView1 As DevExpress.XtraCharts.NestedDoughnutSeriesView = New DevExpress.XtraCharts.NestedDoughnutSeriesView()
        Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim NestedDoughnutSeriesLabel2 As DevExpress.XtraCharts.NestedDoughnutSeriesLabel = New DevExpress.XtraCharts.NestedDoughnutSeriesLabel()
        Dim NestedDoughnutSeriesView2 As DevExpress.XtraCharts.NestedDoughnutSeriesView = New DevExpress.XtraCharts.NestedDoughnutSeriesView()
        Dim NestedDoughnutSeriesLabel3 As DevExpress.XtraCharts.NestedDoughnutSeriesLabel = New DevExpress.XtraCharts.NestedDoughnutSeriesLabel()
        Dim NestedDoughnutSeriesView3 As DevExpress.XtraCharts.NestedDoughnutSeriesView = New DevExpress.XtraCharts.NestedDoughnutSeriesView()
        Dim ChartTitle1 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.pgPlotMan = New System.Windows.Forms.PropertyGrid()
        Me.chrt = New DevExpress.XtraCharts.ChartControl()
        Me.ucControlPanel = New PiesCharts.ucControlPanel()
        Me.dmPlot = New DevExpress.XtraBars.Docking.DockManager(Me.components)
        Me.panelContainer1 = New DevExpress.XtraBars.Docking.DockPanel()
        Me.dpProps = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.dpAdditionalFilters = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel2_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.ucAttributeFilter = New SOLVEREX.Libraries.PlotAnythingCommon.AttributeFilter()
        Me.dpData = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel3_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.ucResultsViewer = New SOLVEREX.Libraries.GenXPlotCommon.ResultsViewer()
        Me.dpChartProps = New DevExpress.XtraBars.Docking.DockPanel()
        Me.ControlContainer1 = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.bmMain = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barToolStrip = New DevExpress.XtraBars.Bar()
        Me.bbiAutoRefresh = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiRefresh = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiFavs = New DevExpress.XtraBars.BarButtonItem()
        Me.bsiExport = New DevExpress.XtraBars.BarSubItem()
        Me.bbiSaveToFile = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCopyToClipboard = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiCopyLegendToClipboard = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiGrid = New DevExpress.XtraBars.BarCheckItem()
        Me.bsiLegend = New DevExpress.XtraBars.BarSubItem()
        Me.bbiShowLegend = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiTopLegend = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiBottomLegend = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiLeftLegend = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiRightLegend = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiInsideLegend = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiTitle = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiLabels = New DevExpress.XtraBars.BarButtonItem()
        Me.bsiDataSource = New DevExpress.XtraBars.BarStaticItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.bbiResetZoom = New DevExpress.XtraBars.BarButtonItem()
        CType(Me.chrt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(NestedDoughnutSeriesLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(NestedDoughnutSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(NestedDoughnutSeriesLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(NestedDoughnutSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(NestedDoughnutSeriesLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(NestedDoughnutSeriesView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dmPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelContainer1.SuspendLayout()
        Me.dpProps.SuspendLayout()
        Me.DockPanel1_Container.SuspendLayout()
        Me.dpAdditionalFilters.SuspendLayout()
        Me.DockPanel2_Container.SuspendLayout()
        Me.dpData.SuspendLayout()
        Me.DockPanel3_Container.SuspendLayout()
        Me.dpChartProps.SuspendLayout()
        Me.ControlContainer1.SuspendLayout()
        CType(Me.bmMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pgPlotMan
        '
        Me.pgPlotMan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgPlotMan.LineColor = System.Drawing.SystemColors.ControlDark
        Me.pgPlotMan.Location = New System.Drawing.Point(0, 0)
        Me.pgPlotMan.Name = "pgPlotMan"
        Me.pgPlotMan.SelectedObject = Me.chrt
        Me.pgPlotMan.Size = New System.Drawing.Size(258, 433)
        Me.pgPlotMan.TabIndex = 37
        '
        'chrt
        '
        Me.chrt.AllowDrop = True
        Me.chrt.AllowGesture = False
        Me.chrt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chrt.Legend.Name = "Default Legend"
        Me.chrt.Location = New System.Drawing.Point(293, 28)
        Me.chrt.Name = "chrt"
        Me.chrt.RuntimeHitTesting = True
        NestedDoughnutSeriesLabel1.Position = DevExpress.XtraCharts.PieSeriesLabelPosition.Outside
        Series1.Label = NestedDoughnutSeriesLabel1
        Series1.Name = "Series 1"
        Series1.View = NestedDoughnutSeriesView1
        NestedDoughnutSeriesLabel2.Position = DevExpress.XtraCharts.PieSeriesLabelPosition.Outside
        Series2.Label = NestedDoughnutSeriesLabel2
        Series2.Name = "Series 2"
        Series2.View = NestedDoughnutSeriesView2
        Me.chrt.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series1, Series2}
        NestedDoughnutSeriesLabel3.Position = DevExpress.XtraCharts.PieSeriesLabelPosition.Outside
        Me.chrt.SeriesTemplate.Label = NestedDoughnutSeriesLabel3
        Me.chrt.SeriesTemplate.View = NestedDoughnutSeriesView3
        Me.chrt.Size = New System.Drawing.Size(652, 466)
        Me.chrt.TabIndex = 38
        Me.chrt.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle1})
        '
        'ucControlPanel
        '
        Me.ucControlPanel.AllowDrop = True
        Me.ucControlPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucControlPanel.Location = New System.Drawing.Point(0, 0)
        Me.ucControlPanel.Name = "ucControlPanel"
        Me.ucControlPanel.Padding = New System.Windows.Forms.Padding(3)
        Me.ucControlPanel.Size = New System.Drawing.Size(286, 622)
        Me.ucControlPanel.TabIndex = 1
        '
        'dmPlot
        '
        Me.dmPlot.DockingOptions.ShowCloseButton = False
        Me.dmPlot.Form = Me
        Me.dmPlot.RootPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.panelContainer1, Me.dpData, Me.dpChartProps})
        Me.dmPlot.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.StatusBar", "System.Windows.Forms.MenuStrip", "System.Windows.Forms.StatusStrip", "System.Windows.Forms.ToolStrip", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl", "DevExpress.XtraBars.Navigation.OfficeNavigationBar", "DevExpress.XtraBars.Navigation.TileNavPane", "DevExpress.XtraBars.TabFormControl"})
        '
        'panelContainer1
        '
        Me.panelContainer1.ActiveChild = Me.dpProps
        Me.panelContainer1.Controls.Add(Me.dpProps)
        Me.panelContainer1.Controls.Add(Me.dpAdditionalFilters)
        Me.panelContainer1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left
        Me.panelContainer1.ID = New System.Guid("de1ed1ab-f883-48a2-ba9b-fa4dee1b5c1d")
        Me.panelContainer1.Location = New System.Drawing.Point(0, 28)
        Me.panelContainer1.Name = "panelContainer1"
        Me.panelContainer1.OriginalSize = New System.Drawing.Size(293, 200)
        Me.panelContainer1.Size = New System.Drawing.Size(293, 685)
        Me.panelContainer1.Tabbed = True
        Me.panelContainer1.Text = "panelContainer1"
        '
        'dpProps
        '
        Me.dpProps.Controls.Add(Me.DockPanel1_Container)
        Me.dpProps.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.dpProps.ID = New System.Guid("51e1d2fa-48c2-4fed-a755-3f229d74b86f")
        Me.dpProps.ImageOptions.Image = My.Resources.Resources.PropertiesHS
        Me.dpProps.Location = New System.Drawing.Point(3, 30)
        Me.dpProps.Name = "dpProps"
        Me.dpProps.OriginalSize = New System.Drawing.Size(286, 622)
        Me.dpProps.Size = New System.Drawing.Size(286, 622)
        Me.dpProps.Text = "Properties"
        '
        'DockPanel1_Container
        '
        Me.DockPanel1_Container.Controls.Add(Me.ucControlPanel)
        Me.DockPanel1_Container.Location = New System.Drawing.Point(0, 0)
        Me.DockPanel1_Container.Name = "DockPanel1_Container"
        Me.DockPanel1_Container.Size = New System.Drawing.Size(286, 622)
        Me.DockPanel1_Container.TabIndex = 0
        '
        'dpAdditionalFilters
        '
        Me.dpAdditionalFilters.Appearance.BackColor = System.Drawing.Color.White
        Me.dpAdditionalFilters.Appearance.Options.UseBackColor = True
        Me.dpAdditionalFilters.Controls.Add(Me.DockPanel2_Container)
        Me.dpAdditionalFilters.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.dpAdditionalFilters.ID = New System.Guid("4fc4fcdf-9635-4681-8cd5-cec2d67f3527")
        Me.dpAdditionalFilters.ImageOptions.Image = CType(resources.GetObject("dpAdditionalFilters.ImageOptions.Image"), System.Drawing.Image)
        Me.dpAdditionalFilters.Location = New System.Drawing.Point(3, 30)
        Me.dpAdditionalFilters.Name = "dpAdditionalFilters"
        Me.dpAdditionalFilters.OriginalSize = New System.Drawing.Size(286, 622)
        Me.dpAdditionalFilters.Size = New System.Drawing.Size(286, 622)
        Me.dpAdditionalFilters.Text = "Aditional Filters"
        '
        'DockPanel2_Container
        '
        Me.DockPanel2_Container.Controls.Add(Me.ucAttributeFilter)
        Me.DockPanel2_Container.Location = New System.Drawing.Point(0, 0)
        Me.DockPanel2_Container.Name = "DockPanel2_Container"
        Me.DockPanel2_Container.Size = New System.Drawing.Size(286, 622)
        Me.DockPanel2_Container.TabIndex = 0
        '
        'ucAttributeFilter
        '
        Me.ucAttributeFilter.CurrentFilterString = ""
        Me.ucAttributeFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucAttributeFilter.Location = New System.Drawing.Point(0, 0)
        Me.ucAttributeFilter.Name = "ucAttributeFilter"
        Me.ucAttributeFilter.Size = New System.Drawing.Size(286, 622)
        Me.ucAttributeFilter.TabIndex = 4
        '
        'dpData
        '
        Me.dpData.Controls.Add(Me.DockPanel3_Container)
        Me.dpData.Dock = DevExpress.XtraBars.Docking.DockingStyle.Bottom
        Me.dpData.ID = New System.Guid("59c9459f-c3a7-4ba8-a3b8-795e894b051d")
        Me.dpData.ImageOptions.Image = My.Resources.Resources.ShowData
        Me.dpData.Location = New System.Drawing.Point(293, 494)
        Me.dpData.Name = "dpData"
        Me.dpData.OriginalSize = New System.Drawing.Size(200, 219)
        Me.dpData.Size = New System.Drawing.Size(917, 219)
        Me.dpData.Text = "Data"
        '
        'DockPanel3_Container
        '
        Me.DockPanel3_Container.Controls.Add(Me.ucResultsViewer)
        Me.DockPanel3_Container.Location = New System.Drawing.Point(3, 31)
        Me.DockPanel3_Container.Name = "DockPanel3_Container"
        Me.DockPanel3_Container.Size = New System.Drawing.Size(911, 185)
        Me.DockPanel3_Container.TabIndex = 0
        '
        'ucResultsViewer
        '
        Me.ucResultsViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ucResultsViewer.Location = New System.Drawing.Point(0, 0)
        Me.ucResultsViewer.Name = "ucResultsViewer"
        Me.ucResultsViewer.Size = New System.Drawing.Size(911, 185)
        Me.ucResultsViewer.TabIndex = 0
        '
        'dpChartProps
        '
        Me.dpChartProps.Controls.Add(Me.ControlContainer1)
        Me.dpChartProps.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.dpChartProps.ID = New System.Guid("7873164a-f216-4ded-aee2-a3bacd45d595")
        Me.dpChartProps.Location = New System.Drawing.Point(945, 28)
        Me.dpChartProps.Name = "dpChartProps"
        Me.dpChartProps.OriginalSize = New System.Drawing.Size(265, 200)
        Me.dpChartProps.Size = New System.Drawing.Size(265, 466)
        Me.dpChartProps.Text = "Advanced Chart Properties"
        '
        'ControlContainer1
        '
        Me.ControlContainer1.Controls.Add(Me.pgPlotMan)
        Me.ControlContainer1.Location = New System.Drawing.Point(4, 30)
        Me.ControlContainer1.Name = "ControlContainer1"
        Me.ControlContainer1.Size = New System.Drawing.Size(258, 433)
        Me.ControlContainer1.TabIndex = 0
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
        Me.bmMain.Form = Me
        Me.bmMain.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.bbiAutoRefresh, Me.bbiRefresh, Me.bbiFavs, Me.bbiSaveToFile, Me.bbiCopyToClipboard, Me.bbiCopyLegendToClipboard, Me.bsiExport, Me.bbiPrint, Me.bbiGrid, Me.bbiShowLegend, Me.bbiTopLegend, Me.bbiBottomLegend, Me.bbiLeftLegend, Me.bbiRightLegend, Me.bbiInsideLegend, Me.bsiLegend, Me.bbiTitle, Me.bbiLabels, Me.bsiDataSource})
        Me.bmMain.MaxItemId = 27
        '
        'barToolStrip
        '
        Me.barToolStrip.BarName = "Custom 4"
        Me.barToolStrip.DockCol = 0
        Me.barToolStrip.DockRow = 0
        Me.barToolStrip.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barToolStrip.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiAutoRefresh), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiRefresh, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiFavs, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bsiExport), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPrint), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiGrid, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bsiLegend, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiTitle), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiLabels), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bsiDataSource, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.barToolStrip.OptionsBar.DrawBorder = False
        Me.barToolStrip.OptionsBar.UseWholeRow = True
        Me.barToolStrip.Text = "Main Tools"
        '
        'bbiAutoRefresh
        '
        Me.bbiAutoRefresh.AccessibleName = "tsAutoRefresh"
        Me.bbiAutoRefresh.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiAutoRefresh.BindableChecked = True
        Me.bbiAutoRefresh.Caption = "Auto Refresh"
        Me.bbiAutoRefresh.Checked = True
        Me.bbiAutoRefresh.Hint = "Toggles the Auto Refresh status. Turn this off when using Large amounts of Data."
        Me.bbiAutoRefresh.Id = 1
        Me.bbiAutoRefresh.ImageOptions.Image = CType(resources.GetObject("bbiAutoRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiAutoRefresh.Name = "bbiAutoRefresh"
        Me.bbiAutoRefresh.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.Caption
        '
        'bbiRefresh
        '
        Me.bbiRefresh.AccessibleName = "tsbRefresh"
        Me.bbiRefresh.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiRefresh.Caption = "Refresh the current Plot."
        Me.bbiRefresh.Hint = "Refresh the current Plot."
        Me.bbiRefresh.Id = 2
        Me.bbiRefresh.ImageOptions.Image = CType(resources.GetObject("bbiRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiRefresh.Name = "bbiRefresh"
        Me.bbiRefresh.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'bbiFavs
        '
        Me.bbiFavs.AccessibleName = "tsbFavs"
        Me.bbiFavs.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiFavs.Caption = "Create a Favourite"
        Me.bbiFavs.Hint = "Create a Favourite"
        Me.bbiFavs.Id = 3
        Me.bbiFavs.ImageOptions.Image = CType(resources.GetObject("bbiFavs.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiFavs.Name = "bbiFavs"
        Me.bbiFavs.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'bsiExport
        '
        Me.bsiExport.AccessibleName = "tsbSaveImage"
        Me.bsiExport.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bsiExport.Hint = "Image capture options."
        Me.bsiExport.Id = 4
        Me.bsiExport.ImageOptions.Image = CType(resources.GetObject("bsiExport.ImageOptions.Image"), System.Drawing.Image)
        Me.bsiExport.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSaveToFile), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCopyToClipboard), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCopyLegendToClipboard)})
        Me.bsiExport.Name = "bsiExport"
        Me.bsiExport.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'bbiSaveToFile
        '
        Me.bbiSaveToFile.AccessibleName = "SaveToFileToolStripMenuItem"
        Me.bbiSaveToFile.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiSaveToFile.Caption = "Save to file"
        Me.bbiSaveToFile.Hint = Nothing
        Me.bbiSaveToFile.Id = 5
        Me.bbiSaveToFile.ImageOptions.Image = CType(resources.GetObject("bbiSaveToFile.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiSaveToFile.Name = "bbiSaveToFile"
        Me.bbiSaveToFile.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiCopyToClipboard
        '
        Me.bbiCopyToClipboard.AccessibleName = "CopyToClipboardToolStripMenuItem"
        Me.bbiCopyToClipboard.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiCopyToClipboard.Caption = "Copy to Clipboard"
        Me.bbiCopyToClipboard.Hint = Nothing
        Me.bbiCopyToClipboard.Id = 6
        Me.bbiCopyToClipboard.ImageOptions.Image = CType(resources.GetObject("bbiCopyToClipboard.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiCopyToClipboard.Name = "bbiCopyToClipboard"
        Me.bbiCopyToClipboard.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiCopyLegendToClipboard
        '
        Me.bbiCopyLegendToClipboard.AccessibleName = "CopyLegendToClipboardToolStripMenuItem"
        Me.bbiCopyLegendToClipboard.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiCopyLegendToClipboard.Caption = "Copy Legend to Clipboard"
        Me.bbiCopyLegendToClipboard.Hint = Nothing
        Me.bbiCopyLegendToClipboard.Id = 7
        Me.bbiCopyLegendToClipboard.Name = "bbiCopyLegendToClipboard"
        Me.bbiCopyLegendToClipboard.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.bbiCopyLegendToClipboard.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        '
        'bbiPrint
        '
        Me.bbiPrint.AccessibleName = "tsbReport"
        Me.bbiPrint.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiPrint.Caption = "Reporting"
        Me.bbiPrint.Hint = "Reporting"
        Me.bbiPrint.Id = 8
        Me.bbiPrint.ImageOptions.Image = CType(resources.GetObject("bbiPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiPrint.Name = "bbiPrint"
        Me.bbiPrint.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'bbiGrid
        '
        Me.bbiGrid.AccessibleName = "tsbGrid"
        Me.bbiGrid.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiGrid.Caption = "Show Data"
        Me.bbiGrid.Hint = "Toggles the table of Data at the bottom of the screen"
        Me.bbiGrid.Id = 9
        Me.bbiGrid.ImageOptions.Image = CType(resources.GetObject("bbiGrid.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiGrid.Name = "bbiGrid"
        Me.bbiGrid.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'bsiLegend
        '
        Me.bsiLegend.AccessibleName = "tsLegendType"
        Me.bsiLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bsiLegend.Caption = "Legend"
        Me.bsiLegend.Hint = "Legend"
        Me.bsiLegend.Id = 11
        Me.bsiLegend.ImageOptions.Image = CType(resources.GetObject("bsiLegend.ImageOptions.Image"), System.Drawing.Image)
        Me.bsiLegend.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiShowLegend), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiTopLegend, True), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiBottomLegend), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiLeftLegend), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiRightLegend), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiInsideLegend, True)})
        Me.bsiLegend.Name = "bsiLegend"
        Me.bsiLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiShowLegend
        '
        Me.bbiShowLegend.AccessibleName = "ShowLegendToolStripMenuItem"
        Me.bbiShowLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiShowLegend.Caption = "Visible"
        Me.bbiShowLegend.Hint = Nothing
        Me.bbiShowLegend.Id = 12
        Me.bbiShowLegend.ImageOptions.Image = CType(resources.GetObject("bbiShowLegend.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiShowLegend.Name = "bbiShowLegend"
        Me.bbiShowLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiTopLegend
        '
        Me.bbiTopLegend.AccessibleName = "TopLegendToolStripMenuItem"
        Me.bbiTopLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiTopLegend.Caption = "Top"
        Me.bbiTopLegend.Hint = Nothing
        Me.bbiTopLegend.Id = 13
        Me.bbiTopLegend.ImageOptions.Image = CType(resources.GetObject("bbiTopLegend.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiTopLegend.Name = "bbiTopLegend"
        Me.bbiTopLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiBottomLegend
        '
        Me.bbiBottomLegend.AccessibleName = "BottomLegendToolStripMenuItem"
        Me.bbiBottomLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiBottomLegend.Caption = "Bottom"
        Me.bbiBottomLegend.Hint = Nothing
        Me.bbiBottomLegend.Id = 14
        Me.bbiBottomLegend.ImageOptions.Image = CType(resources.GetObject("bbiBottomLegend.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiBottomLegend.Name = "bbiBottomLegend"
        Me.bbiBottomLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiLeftLegend
        '
        Me.bbiLeftLegend.AccessibleName = "LeftLegendToolStripMenuItem"
        Me.bbiLeftLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiLeftLegend.Caption = "Left"
        Me.bbiLeftLegend.Hint = Nothing
        Me.bbiLeftLegend.Id = 15
        Me.bbiLeftLegend.ImageOptions.Image = CType(resources.GetObject("bbiLeftLegend.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiLeftLegend.Name = "bbiLeftLegend"
        Me.bbiLeftLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiRightLegend
        '
        Me.bbiRightLegend.AccessibleName = "RightLegendToolStripMenuItem"
        Me.bbiRightLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiRightLegend.Caption = "Right"
        Me.bbiRightLegend.Hint = Nothing
        Me.bbiRightLegend.Id = 16
        Me.bbiRightLegend.ImageOptions.Image = CType(resources.GetObject("bbiRightLegend.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiRightLegend.Name = "bbiRightLegend"
        Me.bbiRightLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiInsideLegend
        '
        Me.bbiInsideLegend.AccessibleName = "InsideChartToolStripMenuItem"
        Me.bbiInsideLegend.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiInsideLegend.Caption = "Inside Chart"
        Me.bbiInsideLegend.Hint = Nothing
        Me.bbiInsideLegend.Id = 17
        Me.bbiInsideLegend.ImageOptions.Image = CType(resources.GetObject("bbiInsideLegend.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiInsideLegend.Name = "bbiInsideLegend"
        Me.bbiInsideLegend.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiTitle
        '
        Me.bbiTitle.AccessibleName = "tsddOtoptopns"
        Me.bbiTitle.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiTitle.Caption = "Title"
        Me.bbiTitle.Hint = "Title"
        Me.bbiTitle.Id = 18
        Me.bbiTitle.ImageOptions.Image = CType(resources.GetObject("bbiTitle.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiTitle.Name = "bbiTitle"
        Me.bbiTitle.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiLabels
        '
        Me.bbiLabels.AccessibleName = "tsbLabels"
        Me.bbiLabels.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiLabels.Caption = "Labels"
        Me.bbiLabels.Hint = "Labels"
        Me.bbiLabels.Id = 19
        Me.bbiLabels.ImageOptions.Image = CType(resources.GetObject("bbiLabels.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiLabels.Name = "bbiLabels"
        Me.bbiLabels.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bsiDataSource
        '
        Me.bsiDataSource.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
        Me.bsiDataSource.Caption = "DataSOurce"
        Me.bsiDataSource.Id = 24
        Me.bsiDataSource.Name = "bsiDataSource"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.bmMain
        Me.barDockControlTop.Size = New System.Drawing.Size(1210, 28)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 713)
        Me.barDockControlBottom.Manager = Me.bmMain
        Me.barDockControlBottom.Size = New System.Drawing.Size(1210, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 28)
        Me.barDockControlLeft.Manager = Me.bmMain
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 685)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1210, 28)
        Me.barDockControlRight.Manager = Me.bmMain
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 685)
        '
        'bbiResetZoom
        '
        Me.bbiResetZoom.AccessibleName = ""
        Me.bbiResetZoom.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Near
        Me.bbiResetZoom.Caption = "Removes all Zoom Levels."
        Me.bbiResetZoom.Hint = "Removes all Zoom Levels."
        Me.bbiResetZoom.Id = 20
        Me.bbiResetZoom.ImageOptions.Image = CType(resources.GetObject("bbiResetZoom.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiResetZoom.Name = "bbiResetZoom"
        Me.bbiResetZoom.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1210, 713)
        Me.Controls.Add(Me.chrt)
        Me.Controls.Add(Me.panelContainer1)
        Me.Controls.Add(Me.dpChartProps)
        Me.Controls.Add(Me.dpData)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.IconOptions.Icon = CType(resources.GetObject("frmMain.IconOptions.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmMain"
        Me.Text = "Plot"
        CType(NestedDoughnutSeriesLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(NestedDoughnutSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(NestedDoughnutSeriesLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(NestedDoughnutSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(NestedDoughnutSeriesLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(NestedDoughnutSeriesView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chrt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dmPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelContainer1.ResumeLayout(False)
        Me.dpProps.ResumeLayout(False)
        Me.DockPanel1_Container.ResumeLayout(False)
        Me.dpAdditionalFilters.ResumeLayout(False)
        Me.DockPanel2_Container.ResumeLayout(False)
        Me.dpData.ResumeLayout(False)
        Me.DockPanel3_Container.ResumeLayout(False)
        Me.dpChartProps.ResumeLayout(False)
        Me.ControlContainer1.ResumeLayout(False)
        CType(Me.bmMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pgPlotMan As PropertyGrid
    Friend WithEvents ucControlPanel As ucControlPanel
    Friend WithEvents dpData As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel3_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents dpAdditionalFilters As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel2_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents dpProps As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel1_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents dmPlot As DevExpress.XtraBars.Docking.DockManager
    Friend WithEvents ucResultsViewer As SOLVEREX.Libraries.GenXPlotCommon.ResultsViewer
    Friend WithEvents chrt As DevExpress.XtraCharts.ChartControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents bmMain As DevExpress.XtraBars.BarManager
    Friend WithEvents barToolStrip As DevExpress.XtraBars.Bar
    Friend WithEvents bbiAutoRefresh As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiRefresh As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiFavs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bsiExport As DevExpress.XtraBars.BarSubItem
    Friend WithEvents bbiSaveToFile As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCopyToClipboard As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiCopyLegendToClipboard As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiPrint As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiGrid As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bsiLegend As DevExpress.XtraBars.BarSubItem
    Friend WithEvents bbiShowLegend As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiTopLegend As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiBottomLegend As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiLeftLegend As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiRightLegend As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiInsideLegend As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiTitle As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiLabels As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bsiDataSource As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents bbiResetZoom As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents dpChartProps As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents ControlContainer1 As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents panelContainer1 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents ucAttributeFilter As SOLVEREX.Libraries.PlotAnythingCommon.AttributeFilter
End Class
