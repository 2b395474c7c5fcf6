Partial Class frmPlot
	Inherits SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.frmPlotAnythingBase

	Friend WithEvents dmDockMan As DevExpress.XtraBars.Docking.DockManager
    Friend WithEvents dpAxesCurves As DevExpress.XtraBars.Docking.DockPanel
	Friend WithEvents DockPanel1_Container As DevExpress.XtraBars.Docking.ControlContainer
	Friend WithEvents dpAdditionalFilter As DevExpress.XtraBars.Docking.DockPanel
	Friend WithEvents DockPanel2_Container As DevExpress.XtraBars.Docking.ControlContainer
	Friend WithEvents dpData As DevExpress.XtraBars.Docking.DockPanel
	Friend WithEvents DockPanel3_Container As DevExpress.XtraBars.Docking.ControlContainer
	Friend WithEvents panelContainer1 As DevExpress.XtraBars.Docking.DockPanel
	Friend WithEvents chrt As DevExpress.XtraCharts.ChartControl
	Friend WithEvents ucXControl As GenXPlotIV.ucXControl
	Friend WithEvents ucResultsViewer As SOLVEREX.Libraries.GenXPlotCommon.ResultsViewer
	Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
	Friend WithEvents bmMain As DevExpress.XtraBars.BarManager
	Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
	Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
	Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
	Friend WithEvents barToolStrip As DevExpress.XtraBars.Bar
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
    Friend WithEvents bbiResetZoom As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bbiAutoRefresh As DevExpress.XtraBars.BarCheckItem
	Friend WithEvents bsiDataSource As DevExpress.XtraBars.BarStaticItem
	Friend WithEvents dpChartProps As DevExpress.XtraBars.Docking.DockPanel
	Friend WithEvents ControlContainer1 As DevExpress.XtraBars.Docking.ControlContainer
	Friend WithEvents pgPlotMan As System.Windows.Forms.PropertyGrid
    Friend WithEvents ucAttributeFilter As SOLVEREX.Libraries.PlotAnythingCommon.AttributeFilter
	Friend WithEvents bciCrosshairs As DevExpress.XtraBars.BarCheckItem
	Friend WithEvents bciRotated As DevExpress.XtraBars.BarCheckItem
	Friend WithEvents dpArgumentAxis As DevExpress.XtraBars.Docking.DockPanel
	Friend WithEvents ControlContainer2 As DevExpress.XtraBars.Docking.ControlContainer
	Friend WithEvents NavBarGroup3 As DevExpress.XtraNavBar.NavBarGroup
	Friend WithEvents NavBarGroup1 As DevExpress.XtraNavBar.NavBarGroup
	Friend WithEvents NavBarGroup2 As DevExpress.XtraNavBar.NavBarGroup

End Class
