<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmStatisitcalAnalysis
	Inherits DevExpress.XtraEditors.XtraForm

	''' <summary>
	''' Clean up any resources being used.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If Not (components Is Nothing) Then components.Dispose()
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
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatisitcalAnalysis))
		Dim XyDiagram1 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
		Dim SecondaryAxisY1 As DevExpress.XtraCharts.SecondaryAxisY = New DevExpress.XtraCharts.SecondaryAxisY()
		Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
		Dim SplineAreaSeriesView1 As DevExpress.XtraCharts.SplineAreaSeriesView = New DevExpress.XtraCharts.SplineAreaSeriesView()
		Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
		Dim StepAreaSeriesView1 As DevExpress.XtraCharts.StepAreaSeriesView = New DevExpress.XtraCharts.StepAreaSeriesView()
		Dim RangeAreaSeriesView1 As DevExpress.XtraCharts.RangeAreaSeriesView = New DevExpress.XtraCharts.RangeAreaSeriesView()
		Dim ChartTitle1 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
		Dim ChartTitle2 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
		Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
		Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
		Me.lvStats = New System.Windows.Forms.ListView()
		Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.cmnuEdit = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.dmMain = New DevExpress.XtraBars.Docking.DockManager(Me.components)
		Me.bmMain = New DevExpress.XtraBars.BarManager(Me.components)
		Me.barTools = New DevExpress.XtraBars.Bar()
		Me.bbiRefresh = New DevExpress.XtraBars.BarButtonItem()
		Me.bsiAnalysisStype = New DevExpress.XtraBars.BarSubItem()
		Me.bbiSaveToFile = New DevExpress.XtraBars.BarButtonItem()
		Me.bbiCopyToClipBaord = New DevExpress.XtraBars.BarButtonItem()
		Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem()
		Me.bbiNormal = New DevExpress.XtraBars.BarButtonItem()
		Me.bbiLogNormal = New DevExpress.XtraBars.BarButtonItem()
		Me.BarStaticItem2 = New DevExpress.XtraBars.BarStaticItem()
		Me.beiMinValue = New DevExpress.XtraBars.BarEditItem()
		Me.BarStaticItem4 = New DevExpress.XtraBars.BarStaticItem()
		Me.beiMaxValue = New DevExpress.XtraBars.BarEditItem()
		Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
		Me.BarStaticItem3 = New DevExpress.XtraBars.BarStaticItem()
		Me.beiIntervalSize = New DevExpress.XtraBars.BarEditItem()
		Me.bbiReset = New DevExpress.XtraBars.BarButtonItem()
		Me.bciRemoveOutliers = New DevExpress.XtraBars.BarCheckItem()
		Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
		Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
		Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
		Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
		Me.RepositoryItemRadioGroup1 = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup()
		Me.panelContainer1 = New DevExpress.XtraBars.Docking.DockPanel()
		Me.dpPopulation = New DevExpress.XtraBars.Docking.DockPanel()
		Me.ControlContainer1 = New DevExpress.XtraBars.Docking.ControlContainer()
		Me.popPlot = New PopulationAnalysis.PlotSurface()
		Me.dpParameters = New DevExpress.XtraBars.Docking.DockPanel()
		Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer()
		Me.dpHistoGram = New DevExpress.XtraBars.Docking.DockPanel()
		Me.DockPanel3_Container = New DevExpress.XtraBars.Docking.ControlContainer()
		Me.grdHisto = New DevExpress.XtraGrid.GridControl()
		Me.grvHisto = New DevExpress.XtraGrid.Views.Grid.GridView()
		Me.colFreq = New DevExpress.XtraGrid.Columns.GridColumn()
		Me.ripbFreq = New DevExpress.XtraEditors.Repository.RepositoryItemProgressBar()
		Me.colinterval = New DevExpress.XtraGrid.Columns.GridColumn()
		Me.colRange = New DevExpress.XtraGrid.Columns.GridColumn()
		Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
		Me.beiType = New DevExpress.XtraBars.BarEditItem()
		Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
		Me.chrt2 = New DevExpress.XtraCharts.ChartControl()
		Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
		Me.bbiSaveVector = New DevExpress.XtraBars.BarButtonItem()
		Me.bsiAnalysis = New DevExpress.XtraBars.BarSubItem()
		Me.bsiPopulation = New DevExpress.XtraBars.BarSubItem()
		Me.bbiPopToImage = New DevExpress.XtraBars.BarButtonItem()
		Me.bbiPopToClip = New DevExpress.XtraBars.BarButtonItem()
		CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.cmnuEdit.SuspendLayout()
		CType(Me.dmMain, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.bmMain, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.panelContainer1.SuspendLayout()
		Me.dpPopulation.SuspendLayout()
		Me.ControlContainer1.SuspendLayout()
		Me.dpParameters.SuspendLayout()
		Me.DockPanel1_Container.SuspendLayout()
		Me.dpHistoGram.SuspendLayout()
		Me.DockPanel3_Container.SuspendLayout()
		CType(Me.grdHisto, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.grvHisto, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ripbFreq, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.chrt2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(XyDiagram1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(SecondaryAxisY1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(SplineAreaSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Series2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(StepAreaSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(RangeAreaSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'RepositoryItemTextEdit3
		'
		Me.RepositoryItemTextEdit3.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
		Me.RepositoryItemTextEdit3.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
		Me.RepositoryItemTextEdit3.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
		Me.RepositoryItemTextEdit3.Name = "RepositoryItemTextEdit3"
		'
		'RepositoryItemTextEdit1
		'
		Me.RepositoryItemTextEdit1.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
		Me.RepositoryItemTextEdit1.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
		Me.RepositoryItemTextEdit1.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
		Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
		'
		'lvStats
		'
		Me.lvStats.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
		Me.lvStats.ContextMenuStrip = Me.cmnuEdit
		Me.lvStats.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lvStats.FullRowSelect = True
		Me.lvStats.HideSelection = False
		Me.lvStats.Location = New System.Drawing.Point(0, 0)
		Me.lvStats.Name = "lvStats"
		Me.lvStats.Size = New System.Drawing.Size(317, 510)
		Me.lvStats.TabIndex = 1
		Me.lvStats.UseCompatibleStateImageBehavior = False
		Me.lvStats.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader1
		'
		Me.ColumnHeader1.Text = "Name"
		Me.ColumnHeader1.Width = 125
		'
		'ColumnHeader2
		'
		Me.ColumnHeader2.Text = "Value"
		Me.ColumnHeader2.Width = 147
		'
		'cmnuEdit
		'
		Me.cmnuEdit.Font = New System.Drawing.Font("Segoe UI", 9.0!)
		Me.cmnuEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem})
		Me.cmnuEdit.Name = "cmnuEdit"
		Me.cmnuEdit.Size = New System.Drawing.Size(103, 26)
		'
		'CopyToolStripMenuItem
		'
		Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
		Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(102, 22)
		Me.CopyToolStripMenuItem.Text = "Copy"
		'
		'dmMain
		'
		Me.dmMain.DockingOptions.ShowCloseButton = False
		Me.dmMain.Form = Me
		Me.dmMain.MenuManager = Me.bmMain
		Me.dmMain.RootPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.panelContainer1})
		Me.dmMain.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.StatusBar", "System.Windows.Forms.MenuStrip", "System.Windows.Forms.StatusStrip", "System.Windows.Forms.ToolStrip", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl", "DevExpress.XtraBars.Navigation.OfficeNavigationBar", "DevExpress.XtraBars.Navigation.TileNavPane", "DevExpress.XtraBars.TabFormControl"})
		'
		'bmMain
		'
		Me.bmMain.AllowCustomization = False
		Me.bmMain.AllowMoveBarOnToolbar = False
		Me.bmMain.AllowQuickCustomization = False
		Me.bmMain.AllowShowToolbarsPopup = False
		Me.bmMain.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.barTools})
		Me.bmMain.DockControls.Add(Me.barDockControlTop)
		Me.bmMain.DockControls.Add(Me.barDockControlBottom)
		Me.bmMain.DockControls.Add(Me.barDockControlLeft)
		Me.bmMain.DockControls.Add(Me.barDockControlRight)
		Me.bmMain.DockManager = Me.dmMain
		Me.bmMain.Form = Me
		Me.bmMain.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.bbiRefresh, Me.bbiSaveToFile, Me.bbiCopyToClipBaord, Me.bsiAnalysisStype, Me.BarStaticItem2, Me.beiMinValue, Me.BarStaticItem3, Me.beiIntervalSize, Me.bbiReset, Me.bciRemoveOutliers, Me.BarSubItem2, Me.bbiNormal, Me.bbiLogNormal, Me.BarStaticItem4, Me.beiMaxValue, Me.bbiSaveVector, Me.bsiAnalysis, Me.bsiPopulation, Me.bbiPopToImage, Me.bbiPopToClip})
		Me.bmMain.MaxItemId = 25
		Me.bmMain.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemRadioGroup1, Me.RepositoryItemTextEdit2})
		'
		'barTools
		'
		Me.barTools.BarName = "Toolbar"
		Me.barTools.DockCol = 0
		Me.barTools.DockRow = 0
		Me.barTools.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.barTools.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiRefresh), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.bsiAnalysisStype, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubItem2, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem2, True), New DevExpress.XtraBars.LinkPersistInfo(Me.beiMinValue), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem4), New DevExpress.XtraBars.LinkPersistInfo(Me.beiMaxValue), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem3), New DevExpress.XtraBars.LinkPersistInfo(Me.beiIntervalSize), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiReset), New DevExpress.XtraBars.LinkPersistInfo(Me.bciRemoveOutliers)})
		Me.barTools.OptionsBar.DrawBorder = False
		Me.barTools.OptionsBar.UseWholeRow = True
		Me.barTools.Text = "Toolbar"
		'
		'bbiRefresh
		'
		Me.bbiRefresh.AccessibleName = "tsRefresh"
		Me.bbiRefresh.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
		Me.bbiRefresh.Caption = "Refresh"
		Me.bbiRefresh.Hint = "Refresh"
		Me.bbiRefresh.Id = 0
		Me.bbiRefresh.ImageOptions.SvgImage = CType(resources.GetObject("bbiRefresh.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
		Me.bbiRefresh.Name = "bbiRefresh"
		Me.bbiRefresh.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
		'
		'bsiAnalysisStype
		'
		Me.bsiAnalysisStype.AccessibleName = "tsbSaveImage"
		Me.bsiAnalysisStype.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
		Me.bsiAnalysisStype.Caption = "Export"
		Me.bsiAnalysisStype.Hint = "Image capture options."
		Me.bsiAnalysisStype.Id = 1
		Me.bsiAnalysisStype.ImageOptions.SvgImage = CType(resources.GetObject("bsiAnalysisStype.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
		Me.bsiAnalysisStype.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bsiAnalysis), New DevExpress.XtraBars.LinkPersistInfo(Me.bsiPopulation)})
		Me.bsiAnalysisStype.Name = "bsiAnalysisStype"
		Me.bsiAnalysisStype.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionInMenu
		'
		'bbiSaveToFile
		'
		Me.bbiSaveToFile.AccessibleName = "SaveToFileToolStripMenuItem"
		Me.bbiSaveToFile.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
		Me.bbiSaveToFile.Caption = "To Image"
		Me.bbiSaveToFile.Hint = Nothing
		Me.bbiSaveToFile.Id = 2
		Me.bbiSaveToFile.ImageOptions.Image = CType(resources.GetObject("bbiSaveToFile.ImageOptions.Image"), System.Drawing.Image)
		Me.bbiSaveToFile.ImageOptions.LargeImage = CType(resources.GetObject("bbiSaveToFile.ImageOptions.LargeImage"), System.Drawing.Image)
		Me.bbiSaveToFile.Name = "bbiSaveToFile"
		Me.bbiSaveToFile.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
		'
		'bbiCopyToClipBaord
		'
		Me.bbiCopyToClipBaord.AccessibleName = "CopyToClipboardToolStripMenuItem"
		Me.bbiCopyToClipBaord.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
		Me.bbiCopyToClipBaord.Caption = "To Clipboard"
		Me.bbiCopyToClipBaord.Hint = Nothing
		Me.bbiCopyToClipBaord.Id = 3
		Me.bbiCopyToClipBaord.ImageOptions.Image = CType(resources.GetObject("bbiCopyToClipBaord.ImageOptions.Image"), System.Drawing.Image)
		Me.bbiCopyToClipBaord.Name = "bbiCopyToClipBaord"
		Me.bbiCopyToClipBaord.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
		'
		'BarSubItem2
		'
		Me.BarSubItem2.Caption = "Analysis Type"
		Me.BarSubItem2.Id = 13
		Me.BarSubItem2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiNormal), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiLogNormal)})
		Me.BarSubItem2.Name = "BarSubItem2"
		'
		'bbiNormal
		'
		Me.bbiNormal.Caption = "Normal Distribution"
		Me.bbiNormal.Id = 14
		Me.bbiNormal.Name = "bbiNormal"
		'
		'bbiLogNormal
		'
		Me.bbiLogNormal.Caption = "Log Normal Distribution"
		Me.bbiLogNormal.Id = 15
		Me.bbiLogNormal.Name = "bbiLogNormal"
		'
		'BarStaticItem2
		'
		Me.BarStaticItem2.AccessibleName = "ToolStripLabel3"
		Me.BarStaticItem2.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
		Me.BarStaticItem2.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.BarStaticItem2.Caption = "Minimum"
		Me.BarStaticItem2.Hint = Nothing
		Me.BarStaticItem2.Id = 6
		Me.BarStaticItem2.Name = "BarStaticItem2"
		Me.BarStaticItem2.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
		'
		'beiMinValue
		'
		Me.beiMinValue.AccessibleName = "tstxtMinValue"
		Me.beiMinValue.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
		Me.beiMinValue.Edit = Me.RepositoryItemTextEdit3
		Me.beiMinValue.EditValue = ""
		Me.beiMinValue.Hint = Nothing
		Me.beiMinValue.Id = 7
		Me.beiMinValue.Name = "beiMinValue"
		Me.beiMinValue.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
		'
		'BarStaticItem4
		'
		Me.BarStaticItem4.Caption = "Maximum"
		Me.BarStaticItem4.Id = 17
		Me.BarStaticItem4.Name = "BarStaticItem4"
		'
		'beiMaxValue
		'
		Me.beiMaxValue.Edit = Me.RepositoryItemTextEdit2
		Me.beiMaxValue.Id = 18
		Me.beiMaxValue.Name = "beiMaxValue"
		'
		'RepositoryItemTextEdit2
		'
		Me.RepositoryItemTextEdit2.AutoHeight = False
		Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
		'
		'BarStaticItem3
		'
		Me.BarStaticItem3.AccessibleName = "ToolStripLabel2"
		Me.BarStaticItem3.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
		Me.BarStaticItem3.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.BarStaticItem3.Caption = "Interval Size"
		Me.BarStaticItem3.Hint = Nothing
		Me.BarStaticItem3.Id = 8
		Me.BarStaticItem3.Name = "BarStaticItem3"
		Me.BarStaticItem3.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
		'
		'beiIntervalSize
		'
		Me.beiIntervalSize.AccessibleName = "tstxtIntervals"
		Me.beiIntervalSize.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
		Me.beiIntervalSize.Edit = Me.RepositoryItemTextEdit1
		Me.beiIntervalSize.Hint = Nothing
		Me.beiIntervalSize.Id = 9
		Me.beiIntervalSize.Name = "beiIntervalSize"
		Me.beiIntervalSize.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
		'
		'bbiReset
		'
		Me.bbiReset.AccessibleName = "tsbReset"
		Me.bbiReset.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
		Me.bbiReset.Caption = "Reset"
		Me.bbiReset.Hint = "Reset"
		Me.bbiReset.Id = 10
		Me.bbiReset.Name = "bbiReset"
		Me.bbiReset.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
		'
		'bciRemoveOutliers
		'
		Me.bciRemoveOutliers.Caption = "Remove Outliers"
		Me.bciRemoveOutliers.Id = 12
		Me.bciRemoveOutliers.Name = "bciRemoveOutliers"
		'
		'barDockControlTop
		'
		Me.barDockControlTop.CausesValidation = False
		Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
		Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
		Me.barDockControlTop.Manager = Me.bmMain
		Me.barDockControlTop.Size = New System.Drawing.Size(1272, 28)
		'
		'barDockControlBottom
		'
		Me.barDockControlBottom.CausesValidation = False
		Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.barDockControlBottom.Location = New System.Drawing.Point(0, 600)
		Me.barDockControlBottom.Manager = Me.bmMain
		Me.barDockControlBottom.Size = New System.Drawing.Size(1272, 0)
		'
		'barDockControlLeft
		'
		Me.barDockControlLeft.CausesValidation = False
		Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
		Me.barDockControlLeft.Location = New System.Drawing.Point(0, 28)
		Me.barDockControlLeft.Manager = Me.bmMain
		Me.barDockControlLeft.Size = New System.Drawing.Size(0, 572)
		'
		'barDockControlRight
		'
		Me.barDockControlRight.CausesValidation = False
		Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
		Me.barDockControlRight.Location = New System.Drawing.Point(1272, 28)
		Me.barDockControlRight.Manager = Me.bmMain
		Me.barDockControlRight.Size = New System.Drawing.Size(0, 572)
		'
		'RepositoryItemRadioGroup1
		'
		Me.RepositoryItemRadioGroup1.Name = "RepositoryItemRadioGroup1"
		'
		'panelContainer1
		'
		Me.panelContainer1.ActiveChild = Me.dpPopulation
		Me.panelContainer1.Controls.Add(Me.dpParameters)
		Me.panelContainer1.Controls.Add(Me.dpPopulation)
		Me.panelContainer1.Controls.Add(Me.dpHistoGram)
		Me.panelContainer1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
		Me.panelContainer1.ID = New System.Guid("60843061-e43c-4157-91bc-1d5540a4ae2e")
		Me.panelContainer1.Location = New System.Drawing.Point(948, 28)
		Me.panelContainer1.Name = "panelContainer1"
		Me.panelContainer1.OriginalSize = New System.Drawing.Size(324, 200)
		Me.panelContainer1.Size = New System.Drawing.Size(324, 572)
		Me.panelContainer1.Tabbed = True
		Me.panelContainer1.Text = "panelContainer1"
		'
		'dpPopulation
		'
		Me.dpPopulation.Controls.Add(Me.ControlContainer1)
		Me.dpPopulation.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
		Me.dpPopulation.ID = New System.Guid("e5ae980c-75bf-40ce-ae3a-232986eca39e")
		Me.dpPopulation.Location = New System.Drawing.Point(4, 30)
		Me.dpPopulation.Name = "dpPopulation"
		Me.dpPopulation.OriginalSize = New System.Drawing.Size(248, 200)
		Me.dpPopulation.Size = New System.Drawing.Size(317, 510)
		Me.dpPopulation.Text = "Population"
		'
		'ControlContainer1
		'
		Me.ControlContainer1.Controls.Add(Me.popPlot)
		Me.ControlContainer1.Location = New System.Drawing.Point(0, 0)
		Me.ControlContainer1.Name = "ControlContainer1"
		Me.ControlContainer1.Size = New System.Drawing.Size(317, 510)
		Me.ControlContainer1.TabIndex = 0
		'
		'popPlot
		'
		Me.popPlot.Dock = System.Windows.Forms.DockStyle.Fill
		Me.popPlot.Location = New System.Drawing.Point(0, 0)
		Me.popPlot.Name = "popPlot"
		Me.popPlot.Size = New System.Drawing.Size(317, 510)
		Me.popPlot.TabIndex = 1
		'
		'dpParameters
		'
		Me.dpParameters.Controls.Add(Me.DockPanel1_Container)
		Me.dpParameters.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
		Me.dpParameters.ID = New System.Guid("c12b0dab-2dd3-4282-a91e-772c85b1d1d1")
		Me.dpParameters.Location = New System.Drawing.Point(4, 30)
		Me.dpParameters.Name = "dpParameters"
		Me.dpParameters.OriginalSize = New System.Drawing.Size(365, 510)
		Me.dpParameters.Size = New System.Drawing.Size(317, 510)
		Me.dpParameters.Text = "Parameters"
		'
		'DockPanel1_Container
		'
		Me.DockPanel1_Container.Controls.Add(Me.lvStats)
		Me.DockPanel1_Container.Location = New System.Drawing.Point(0, 0)
		Me.DockPanel1_Container.Name = "DockPanel1_Container"
		Me.DockPanel1_Container.Size = New System.Drawing.Size(317, 510)
		Me.DockPanel1_Container.TabIndex = 0
		'
		'dpHistoGram
		'
		Me.dpHistoGram.Controls.Add(Me.DockPanel3_Container)
		Me.dpHistoGram.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
		Me.dpHistoGram.ID = New System.Guid("f88fcd03-229a-4c60-8f9e-f300c713c93a")
		Me.dpHistoGram.Location = New System.Drawing.Point(4, 30)
		Me.dpHistoGram.Name = "dpHistoGram"
		Me.dpHistoGram.OriginalSize = New System.Drawing.Size(365, 510)
		Me.dpHistoGram.Size = New System.Drawing.Size(317, 510)
		Me.dpHistoGram.Text = "Histogram"
		'
		'DockPanel3_Container
		'
		Me.DockPanel3_Container.Controls.Add(Me.grdHisto)
		Me.DockPanel3_Container.Location = New System.Drawing.Point(0, 0)
		Me.DockPanel3_Container.Name = "DockPanel3_Container"
		Me.DockPanel3_Container.Size = New System.Drawing.Size(317, 510)
		Me.DockPanel3_Container.TabIndex = 0
		'
		'grdHisto
		'
		Me.grdHisto.Dock = System.Windows.Forms.DockStyle.Fill
		Me.grdHisto.Location = New System.Drawing.Point(0, 0)
		Me.grdHisto.MainView = Me.grvHisto
		Me.grdHisto.MenuManager = Me.bmMain
		Me.grdHisto.Name = "grdHisto"
		Me.grdHisto.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.ripbFreq})
		Me.grdHisto.Size = New System.Drawing.Size(317, 510)
		Me.grdHisto.TabIndex = 4
		Me.grdHisto.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.grvHisto})
		'
		'grvHisto
		'
		Me.grvHisto.AutoFillColumn = Me.colFreq
		Me.grvHisto.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colinterval, Me.colRange, Me.colFreq})
		Me.grvHisto.GridControl = Me.grdHisto
		Me.grvHisto.Name = "grvHisto"
		Me.grvHisto.OptionsCustomization.AllowColumnMoving = False
		Me.grvHisto.OptionsCustomization.AllowFilter = False
		Me.grvHisto.OptionsFilter.AllowFilterEditor = False
		'
		'colFreq
		'
		Me.colFreq.Caption = "Frequency"
		Me.colFreq.ColumnEdit = Me.ripbFreq
		Me.colFreq.FieldName = "Frequency"
		Me.colFreq.Name = "colFreq"
		Me.colFreq.Visible = True
		Me.colFreq.VisibleIndex = 2
		'
		'ripbFreq
		'
		Me.ripbFreq.EndColor = System.Drawing.Color.Peru
		Me.ripbFreq.Name = "ripbFreq"
		Me.ripbFreq.PercentView = False
		Me.ripbFreq.ShowTitle = True
		Me.ripbFreq.StartColor = System.Drawing.Color.Peru
		'
		'colinterval
		'
		Me.colinterval.Caption = "Bin"
		Me.colinterval.FieldName = "Bin"
		Me.colinterval.Name = "colinterval"
		Me.colinterval.Visible = True
		Me.colinterval.VisibleIndex = 0
		'
		'colRange
		'
		Me.colRange.Caption = "Range"
		Me.colRange.FieldName = "DisplayName"
		Me.colRange.Name = "colRange"
		Me.colRange.Visible = True
		Me.colRange.VisibleIndex = 1
		'
		'BarStaticItem1
		'
		Me.BarStaticItem1.AccessibleName = "ToolStripLabel1"
		Me.BarStaticItem1.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
		Me.BarStaticItem1.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.BarStaticItem1.Caption = "Analysis Type"
		Me.BarStaticItem1.Hint = Nothing
		Me.BarStaticItem1.Id = 4
		Me.BarStaticItem1.Name = "BarStaticItem1"
		Me.BarStaticItem1.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
		'
		'beiType
		'
		Me.beiType.AccessibleName = "tscboType"
		Me.beiType.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
		Me.beiType.Edit = Me.RepositoryItemComboBox1
		Me.beiType.Hint = Nothing
		Me.beiType.Id = 5
		Me.beiType.Name = "beiType"
		Me.beiType.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
		Me.beiType.Size = New System.Drawing.Size(180, 0)
		'
		'RepositoryItemComboBox1
		'
		Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
		Me.RepositoryItemComboBox1.Items.AddRange(New Object() {"Normal", "Log Normal"})
		Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
		'
		'chrt2
		'
		Me.chrt2.BorderOptions.Visibility = DevExpress.Utils.DefaultBoolean.[False]
		Me.chrt2.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[False]
		XyDiagram1.AxisX.GridLines.Visible = True
		XyDiagram1.AxisX.NumericScaleOptions.AutoGrid = False
		XyDiagram1.AxisX.VisibleInPanesSerializable = "-1"
		XyDiagram1.AxisX.WholeRange.AutoSideMargins = False
		XyDiagram1.AxisX.WholeRange.EndSideMargin = 0R
		XyDiagram1.AxisX.WholeRange.StartSideMargin = 0R
		XyDiagram1.AxisY.GridLines.MinorVisible = True
		XyDiagram1.AxisY.Title.Font = New System.Drawing.Font("Tahoma", 10.0!)
		XyDiagram1.AxisY.Title.Text = "Frequency"
		XyDiagram1.AxisY.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
		XyDiagram1.AxisY.VisibleInPanesSerializable = "-1"
		XyDiagram1.EnableAxisXScrolling = True
		XyDiagram1.EnableAxisXZooming = True
		XyDiagram1.EnableAxisYScrolling = True
		XyDiagram1.EnableAxisYZooming = True
		SecondaryAxisY1.AxisID = 0
		SecondaryAxisY1.Name = "Density Function f(x)"
		SecondaryAxisY1.Title.Font = New System.Drawing.Font("Tahoma", 10.0!)
		SecondaryAxisY1.Title.Text = "Density Function f(x)"
		SecondaryAxisY1.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
		SecondaryAxisY1.Visibility = DevExpress.Utils.DefaultBoolean.[True]
		SecondaryAxisY1.VisibleInPanesSerializable = "-1"
		SecondaryAxisY1.WholeRange.AutoSideMargins = False
		SecondaryAxisY1.WholeRange.EndSideMargin = 1.0486666666666666R
		SecondaryAxisY1.WholeRange.StartSideMargin = 1.0486666666666666R
		XyDiagram1.SecondaryAxesY.AddRange(New DevExpress.XtraCharts.SecondaryAxisY() {SecondaryAxisY1})
		Me.chrt2.Diagram = XyDiagram1
		Me.chrt2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.chrt2.Legend.AlignmentHorizontal = DevExpress.XtraCharts.LegendAlignmentHorizontal.Right
		Me.chrt2.Legend.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
		Me.chrt2.Legend.Name = "Default Legend"
		Me.chrt2.Location = New System.Drawing.Point(0, 28)
		Me.chrt2.Name = "chrt2"
		Series1.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Numerical
		Series1.Name = "PDF"
		SplineAreaSeriesView1.AxisYName = "Density Function f(x)"
		SplineAreaSeriesView1.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
		Series1.View = SplineAreaSeriesView1
		Series2.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.Numerical
		Series2.Name = "Histogram"
		Series2.View = StepAreaSeriesView1
		Me.chrt2.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series1, Series2}
		RangeAreaSeriesView1.Transparency = CType(0, Byte)
		Me.chrt2.SeriesTemplate.View = RangeAreaSeriesView1
		Me.chrt2.Size = New System.Drawing.Size(948, 572)
		Me.chrt2.TabIndex = 11
		ChartTitle1.Font = New System.Drawing.Font("Tahoma", 12.0!)
		ChartTitle1.Text = "Main Title"
		ChartTitle2.Font = New System.Drawing.Font("Tahoma", 10.0!)
		ChartTitle2.Text = "Sub Title"
		Me.chrt2.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle1, ChartTitle2})
		'
		'BarEditItem1
		'
		Me.BarEditItem1.AccessibleName = "tstxtMinValue"
		Me.BarEditItem1.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Far
		Me.BarEditItem1.Edit = Me.RepositoryItemTextEdit3
		Me.BarEditItem1.EditValue = ""
		Me.BarEditItem1.Hint = Nothing
		Me.BarEditItem1.Id = 7
		Me.BarEditItem1.Name = "BarEditItem1"
		Me.BarEditItem1.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
		'
		'bbiSaveVector
		'
		Me.bbiSaveVector.Caption = "To Vector"
		Me.bbiSaveVector.Id = 19
		Me.bbiSaveVector.ImageOptions.Image = CType(resources.GetObject("bbiSaveVector.ImageOptions.Image"), System.Drawing.Image)
		Me.bbiSaveVector.Name = "bbiSaveVector"
		'
		'bsiAnalysis
		'
		Me.bsiAnalysis.Caption = "Analysis"
		Me.bsiAnalysis.Id = 20
		Me.bsiAnalysis.ImageOptions.SvgImage = CType(resources.GetObject("bsiAnalysis.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
		Me.bsiAnalysis.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSaveToFile), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSaveVector), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCopyToClipBaord)})
		Me.bsiAnalysis.Name = "bsiAnalysis"
		'
		'bsiPopulation
		'
		Me.bsiPopulation.Caption = "Population"
		Me.bsiPopulation.Id = 22
		Me.bsiPopulation.ImageOptions.Image = CType(resources.GetObject("BarSubItem1.ImageOptions.Image"), System.Drawing.Image)
		Me.bsiPopulation.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPopToImage), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPopToClip)})
		Me.bsiPopulation.Name = "bsiPopulation"
		'
		'bbiPopToImage
		'
		Me.bbiPopToImage.Caption = "To Image"
		Me.bbiPopToImage.Id = 23
		Me.bbiPopToImage.ImageOptions.Image = CType(resources.GetObject("bbiPopToImage.ImageOptions.Image"), System.Drawing.Image)
		Me.bbiPopToImage.ImageOptions.LargeImage = CType(resources.GetObject("bbiPopToImage.ImageOptions.LargeImage"), System.Drawing.Image)
		Me.bbiPopToImage.Name = "bbiPopToImage"
		'
		'bbiPopToClip
		'
		Me.bbiPopToClip.Caption = "To Clipboard"
		Me.bbiPopToClip.Id = 24
		Me.bbiPopToClip.Name = "bbiPopToClip"
		'
		'frmStatisitcalAnalysis
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1272, 600)
		Me.Controls.Add(Me.chrt2)
		Me.Controls.Add(Me.panelContainer1)
		Me.Controls.Add(Me.barDockControlLeft)
		Me.Controls.Add(Me.barDockControlRight)
		Me.Controls.Add(Me.barDockControlBottom)
		Me.Controls.Add(Me.barDockControlTop)
		Me.IconOptions.Icon = CType(resources.GetObject("frmStatisitcalAnalysis.IconOptions.Icon"), System.Drawing.Icon)
		Me.Name = "frmStatisitcalAnalysis"
		Me.Text = "Statistical Analysis"
		CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.cmnuEdit.ResumeLayout(False)
		CType(Me.dmMain, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.bmMain, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.RepositoryItemRadioGroup1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.panelContainer1.ResumeLayout(False)
		Me.dpPopulation.ResumeLayout(False)
		Me.ControlContainer1.ResumeLayout(False)
		Me.dpParameters.ResumeLayout(False)
		Me.DockPanel1_Container.ResumeLayout(False)
		Me.dpHistoGram.ResumeLayout(False)
		Me.DockPanel3_Container.ResumeLayout(False)
		CType(Me.grdHisto, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.grvHisto, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ripbFreq, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(SecondaryAxisY1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(XyDiagram1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(SplineAreaSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(StepAreaSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Series2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(RangeAreaSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.chrt2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents lvStats As System.Windows.Forms.ListView
	Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
	Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
	Friend WithEvents cmnuEdit As System.Windows.Forms.ContextMenuStrip
	Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents dmMain As DevExpress.XtraBars.Docking.DockManager
	Friend WithEvents panelContainer1 As DevExpress.XtraBars.Docking.DockPanel
	Friend WithEvents dpParameters As DevExpress.XtraBars.Docking.DockPanel
	Friend WithEvents DockPanel1_Container As DevExpress.XtraBars.Docking.ControlContainer
	Friend WithEvents dpHistoGram As DevExpress.XtraBars.Docking.DockPanel
	Friend WithEvents DockPanel3_Container As DevExpress.XtraBars.Docking.ControlContainer
	Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
	Friend WithEvents bmMain As DevExpress.XtraBars.BarManager
	Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
	Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
	Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
	Friend WithEvents barTools As DevExpress.XtraBars.Bar
	Friend WithEvents bbiRefresh As DevExpress.XtraBars.BarButtonItem
	Friend WithEvents bsiAnalysisStype As DevExpress.XtraBars.BarSubItem
	Friend WithEvents bbiSaveToFile As DevExpress.XtraBars.BarButtonItem
	Friend WithEvents bbiCopyToClipBaord As DevExpress.XtraBars.BarButtonItem
	Friend WithEvents BarStaticItem2 As DevExpress.XtraBars.BarStaticItem
	Friend WithEvents beiMinValue As DevExpress.XtraBars.BarEditItem
	Friend WithEvents BarStaticItem3 As DevExpress.XtraBars.BarStaticItem
	Friend WithEvents beiIntervalSize As DevExpress.XtraBars.BarEditItem
	Friend WithEvents bbiReset As DevExpress.XtraBars.BarButtonItem
	Friend WithEvents bciRemoveOutliers As DevExpress.XtraBars.BarCheckItem
	Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
	Friend WithEvents beiType As DevExpress.XtraBars.BarEditItem
	Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
	Friend WithEvents BarSubItem2 As DevExpress.XtraBars.BarSubItem
	Friend WithEvents bbiNormal As DevExpress.XtraBars.BarButtonItem
	Friend WithEvents bbiLogNormal As DevExpress.XtraBars.BarButtonItem
	Friend WithEvents RepositoryItemRadioGroup1 As DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
	Friend WithEvents RepositoryItemTextEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
	Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
	Protected Friend WithEvents chrt2 As DevExpress.XtraCharts.ChartControl
	Friend WithEvents BarStaticItem4 As DevExpress.XtraBars.BarStaticItem
	Friend WithEvents beiMaxValue As DevExpress.XtraBars.BarEditItem
	Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
	Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
	Friend WithEvents grdHisto As DevExpress.XtraGrid.GridControl
	Friend WithEvents grvHisto As DevExpress.XtraGrid.Views.Grid.GridView
	Friend WithEvents colinterval As DevExpress.XtraGrid.Columns.GridColumn
	Friend WithEvents colFreq As DevExpress.XtraGrid.Columns.GridColumn
	Friend WithEvents ripbFreq As DevExpress.XtraEditors.Repository.RepositoryItemProgressBar
	Friend WithEvents colRange As DevExpress.XtraGrid.Columns.GridColumn
	Friend WithEvents dpPopulation As DevExpress.XtraBars.Docking.DockPanel
	Friend WithEvents ControlContainer1 As DevExpress.XtraBars.Docking.ControlContainer
	Friend WithEvents popPlot As PopulationAnalysis.PlotSurface
	Friend WithEvents bbiSaveVector As DevExpress.XtraBars.BarButtonItem
	Friend WithEvents bsiAnalysis As DevExpress.XtraBars.BarSubItem
	Friend WithEvents bsiPopulation As DevExpress.XtraBars.BarSubItem
	Friend WithEvents bbiPopToImage As DevExpress.XtraBars.BarButtonItem
	Friend WithEvents bbiPopToClip As DevExpress.XtraBars.BarButtonItem
End Class
