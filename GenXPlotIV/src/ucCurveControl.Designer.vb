Imports DevExpress.XtraEditors

Partial Class ucCurveControl
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucCurveControl))
        Me.KryptonContextMenuHeading1 = New Krypton.Toolkit.KryptonContextMenuHeading()
        Me.KryptonContextMenuItems1 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuHeading5 = New Krypton.Toolkit.KryptonContextMenuHeading()
        Me.KryptonContextMenuLinkLabel1 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel2 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuSeparator1 = New Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.KryptonContextMenuLinkLabel3 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel9 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel10 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuSeparator3 = New Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.KryptonContextMenuLinkLabel11 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel4 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel5 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel6 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel12 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel13 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel14 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel15 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel16 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel17 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel18 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel19 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel20 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel21 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel22 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel23 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel24 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel25 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuItems2 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuHeading6 = New Krypton.Toolkit.KryptonContextMenuHeading()
        Me.KryptonContextMenuItems3 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem1 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuHeading2 = New Krypton.Toolkit.KryptonContextMenuHeading()
        Me.KryptonContextMenuLinkLabel52 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuLinkLabel53 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuCheckBox1 = New Krypton.Toolkit.KryptonContextMenuCheckBox()
        Me.KryptonContextMenuCheckBox2 = New Krypton.Toolkit.KryptonContextMenuCheckBox()
        Me.KryptonContextMenuCheckBox3 = New Krypton.Toolkit.KryptonContextMenuCheckBox()
        Me.KryptonContextMenuCheckBox4 = New Krypton.Toolkit.KryptonContextMenuCheckBox()
        Me.KryptonContextMenuCheckBox5 = New Krypton.Toolkit.KryptonContextMenuCheckBox()
        Me.KryptonContextMenuCheckBox6 = New Krypton.Toolkit.KryptonContextMenuCheckBox()
        Me.KryptonContextMenuRadioButton2 = New Krypton.Toolkit.KryptonContextMenuRadioButton()
        Me.KryptonContextMenuRadioButton3 = New Krypton.Toolkit.KryptonContextMenuRadioButton()
        Me.KryptonContextMenuRadioButton4 = New Krypton.Toolkit.KryptonContextMenuRadioButton()
        Me.KryptonContextMenuRadioButton5 = New Krypton.Toolkit.KryptonContextMenuRadioButton()
        Me.KryptonContextMenuRadioButton6 = New Krypton.Toolkit.KryptonContextMenuRadioButton()
        Me.KryptonContextMenuItems7 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItems8 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItems9 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItems10 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItems11 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem17 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem18 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuHeading8 = New Krypton.Toolkit.KryptonContextMenuHeading()
        Me.KryptonContextMenuItems15 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem31 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItems12 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem19 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem20 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem32 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuSeparator5 = New Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.KryptonContextMenuItem21 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItems13 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem22 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem23 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuSeparator2 = New Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.KryptonContextMenuItem24 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItems14 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem25 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuSeparator4 = New Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.KryptonContextMenuItem26 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem27 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem28 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem29 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem30 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.acbY = New SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel()
        Me.pmCustomYMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.bhiSorting = New DevExpress.XtraBars.BarHeaderItem()
        Me.bciSortNone = New DevExpress.XtraBars.BarCheckItem()
        Me.bciSortAsc = New DevExpress.XtraBars.BarCheckItem()
        Me.bciSortDescending = New DevExpress.XtraBars.BarCheckItem()
        Me.bhiYAggregate = New DevExpress.XtraBars.BarHeaderItem()
        Me.bciYAggNone = New DevExpress.XtraBars.BarCheckItem()
        Me.bciYAggCount = New DevExpress.XtraBars.BarCheckItem()
        Me.bciYAggSum = New DevExpress.XtraBars.BarCheckItem()
        Me.bciYAggAverage = New DevExpress.XtraBars.BarCheckItem()
        Me.bciYAggMin = New DevExpress.XtraBars.BarCheckItem()
        Me.bciYAggMax = New DevExpress.XtraBars.BarCheckItem()
        Me.bciYAggAccum = New DevExpress.XtraBars.BarCheckItem()
        Me.bmMain = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.bbiPlotScatter = New DevExpress.XtraBars.BarButtonItem()
        Me.BarHeaderItem1 = New DevExpress.XtraBars.BarHeaderItem()
        Me.bbiPlotLine = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPlotCurves = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPlotArea = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPlotCurvedArea = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPlotBars = New DevExpress.XtraBars.BarButtonItem()
        Me.BarHeaderItem2 = New DevExpress.XtraBars.BarHeaderItem()
        Me.bbiStatAnalysis = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiTrends = New DevExpress.XtraBars.BarButtonItem()
        Me.BarHeaderItem3 = New DevExpress.XtraBars.BarHeaderItem()
        Me.bbiColorColors = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiColorVis = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiColorClass = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiColorDisplayOrder = New DevExpress.XtraBars.BarButtonItem()
        Me.BarHeaderItem4 = New DevExpress.XtraBars.BarHeaderItem()
        Me.bciSizeNoAgg = New DevExpress.XtraBars.BarCheckItem()
        Me.bciSizeCount = New DevExpress.XtraBars.BarCheckItem()
        Me.bciSizeSum = New DevExpress.XtraBars.BarCheckItem()
        Me.bciSizeMin = New DevExpress.XtraBars.BarCheckItem()
        Me.bciSizeMax = New DevExpress.XtraBars.BarCheckItem()
        Me.bciSizeAverage = New DevExpress.XtraBars.BarCheckItem()
        Me.BarHeaderItem5 = New DevExpress.XtraBars.BarHeaderItem()
        Me.bbiSymSymbols = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSymbolVis = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiSymbolClass = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiTracks = New DevExpress.XtraBars.BarButtonItem()
        Me.riseTrackAssignment = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.pmAggregate = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.acbColor = New SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel()
        Me.pmColor = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.acbSymbol = New SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel()
        Me.pmSymbol = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.pacSizeAttr = New SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel()
        Me.pmSize = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.ddbAgg = New DevExpress.XtraEditors.DropDownButton()
        Me.pmGraphType = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.ddbGraphType = New DevExpress.XtraEditors.DropDownButton()
        Me.ddbAnalysisOpts = New DevExpress.XtraEditors.DropDownButton()
        Me.pmAnalysisOpts = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.pmSorting = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.ddbSorting = New DevExpress.XtraEditors.DropDownButton()
        Me.grpTracks = New DevExpress.XtraEditors.GroupControl()
        Me.seTrackIndex = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.grpProperties = New DevExpress.XtraEditors.GroupControl()
        Me.lstOptions = New DevExpress.XtraEditors.CheckedListBoxControl()
        CType(Me.pmCustomYMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bmMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riseTrackAssignment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pmAggregate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pmColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pmSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pmSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pmGraphType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pmAnalysisOpts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pmSorting, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpTracks, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTracks.SuspendLayout()
        CType(Me.seTrackIndex.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProperties.SuspendLayout()
        CType(Me.lstOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KryptonContextMenuHeading1
        '
        Me.KryptonContextMenuHeading1.ExtraText = ""
        '
        'KryptonContextMenuHeading5
        '
        Me.KryptonContextMenuHeading5.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel1
        '
        Me.KryptonContextMenuLinkLabel1.ExtraText = ""
        Me.KryptonContextMenuLinkLabel1.Text = "Shape"
        '
        'KryptonContextMenuLinkLabel2
        '
        Me.KryptonContextMenuLinkLabel2.ExtraText = ""
        Me.KryptonContextMenuLinkLabel2.Text = "Visi"
        '
        'KryptonContextMenuLinkLabel3
        '
        Me.KryptonContextMenuLinkLabel3.ExtraText = ""
        Me.KryptonContextMenuLinkLabel3.Text = "CLassify"
        '
        'KryptonContextMenuLinkLabel9
        '
        Me.KryptonContextMenuLinkLabel9.ExtraText = ""
        Me.KryptonContextMenuLinkLabel9.Text = "Colors"
        '
        'KryptonContextMenuLinkLabel10
        '
        Me.KryptonContextMenuLinkLabel10.ExtraText = ""
        Me.KryptonContextMenuLinkLabel10.Text = "Visi"
        '
        'KryptonContextMenuLinkLabel11
        '
        Me.KryptonContextMenuLinkLabel11.ExtraText = ""
        Me.KryptonContextMenuLinkLabel11.Text = "Classify"
        '
        'KryptonContextMenuLinkLabel4
        '
        Me.KryptonContextMenuLinkLabel4.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel5
        '
        Me.KryptonContextMenuLinkLabel5.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel6
        '
        Me.KryptonContextMenuLinkLabel6.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel12
        '
        Me.KryptonContextMenuLinkLabel12.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel13
        '
        Me.KryptonContextMenuLinkLabel13.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel14
        '
        Me.KryptonContextMenuLinkLabel14.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel15
        '
        Me.KryptonContextMenuLinkLabel15.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel16
        '
        Me.KryptonContextMenuLinkLabel16.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel17
        '
        Me.KryptonContextMenuLinkLabel17.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel18
        '
        Me.KryptonContextMenuLinkLabel18.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel19
        '
        Me.KryptonContextMenuLinkLabel19.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel20
        '
        Me.KryptonContextMenuLinkLabel20.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel21
        '
        Me.KryptonContextMenuLinkLabel21.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel22
        '
        Me.KryptonContextMenuLinkLabel22.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel23
        '
        Me.KryptonContextMenuLinkLabel23.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel24
        '
        Me.KryptonContextMenuLinkLabel24.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel25
        '
        Me.KryptonContextMenuLinkLabel25.ExtraText = ""
        '
        'KryptonContextMenuHeading6
        '
        Me.KryptonContextMenuHeading6.ExtraText = ""
        '
        'KryptonContextMenuItems3
        '
        Me.KryptonContextMenuItems3.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItem1})
        '
        'KryptonContextMenuItem1
        '
        Me.KryptonContextMenuItem1.Text = "Menu Item"
        '
        'KryptonContextMenuHeading2
        '
        Me.KryptonContextMenuHeading2.ExtraText = ""
        Me.KryptonContextMenuHeading2.Text = "Aggregates"
        '
        'KryptonContextMenuLinkLabel52
        '
        Me.KryptonContextMenuLinkLabel52.ExtraText = ""
        '
        'KryptonContextMenuLinkLabel53
        '
        Me.KryptonContextMenuLinkLabel53.ExtraText = ""
        '
        'KryptonContextMenuCheckBox1
        '
        Me.KryptonContextMenuCheckBox1.ExtraText = ""
        '
        'KryptonContextMenuCheckBox2
        '
        Me.KryptonContextMenuCheckBox2.ExtraText = ""
        '
        'KryptonContextMenuCheckBox3
        '
        Me.KryptonContextMenuCheckBox3.ExtraText = ""
        '
        'KryptonContextMenuCheckBox4
        '
        Me.KryptonContextMenuCheckBox4.ExtraText = ""
        '
        'KryptonContextMenuCheckBox5
        '
        Me.KryptonContextMenuCheckBox5.ExtraText = ""
        '
        'KryptonContextMenuCheckBox6
        '
        Me.KryptonContextMenuCheckBox6.ExtraText = ""
        '
        'KryptonContextMenuRadioButton2
        '
        Me.KryptonContextMenuRadioButton2.ExtraText = ""
        '
        'KryptonContextMenuRadioButton3
        '
        Me.KryptonContextMenuRadioButton3.ExtraText = ""
        '
        'KryptonContextMenuRadioButton4
        '
        Me.KryptonContextMenuRadioButton4.ExtraText = ""
        '
        'KryptonContextMenuRadioButton5
        '
        Me.KryptonContextMenuRadioButton5.ExtraText = ""
        '
        'KryptonContextMenuRadioButton6
        '
        Me.KryptonContextMenuRadioButton6.ExtraText = ""
        '
        'KryptonContextMenuItem17
        '
        Me.KryptonContextMenuItem17.Text = "Colors"
        '
        'KryptonContextMenuItem18
        '
        Me.KryptonContextMenuItem18.Text = "Colors"
        '
        'KryptonContextMenuHeading8
        '
        Me.KryptonContextMenuHeading8.ExtraText = ""
        Me.KryptonContextMenuHeading8.Text = "Display Options"
        '
        'KryptonContextMenuItems15
        '
        Me.KryptonContextMenuItems15.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItem31})
        '
        'KryptonContextMenuItem31
        '
        Me.KryptonContextMenuItem31.Text = "Class"
        '
        'KryptonContextMenuItems12
        '
        Me.KryptonContextMenuItems12.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItem19, Me.KryptonContextMenuItem20, Me.KryptonContextMenuItem32, Me.KryptonContextMenuSeparator5, Me.KryptonContextMenuItem21})
        '
        'KryptonContextMenuItem19
        '
        Me.KryptonContextMenuItem19.Text = "Colors"
        '
        'KryptonContextMenuItem20
        '
        Me.KryptonContextMenuItem20.Text = "ColorVis"
        '
        'KryptonContextMenuItem32
        '
        Me.KryptonContextMenuItem32.Text = "ColorDisplayOrder"
        '
        'KryptonContextMenuItem21
        '
        Me.KryptonContextMenuItem21.Text = "ColorsClass"
        '
        'KryptonContextMenuItems13
        '
        Me.KryptonContextMenuItems13.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItem22, Me.KryptonContextMenuItem23, Me.KryptonContextMenuSeparator2, Me.KryptonContextMenuItem24})
        '
        'KryptonContextMenuItem22
        '
        Me.KryptonContextMenuItem22.Text = "Shape"
        '
        'KryptonContextMenuItem23
        '
        Me.KryptonContextMenuItem23.Text = "Visi"
        '
        'KryptonContextMenuItem24
        '
        Me.KryptonContextMenuItem24.Text = "Class"
        '
        'KryptonContextMenuItems14
        '
        Me.KryptonContextMenuItems14.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItem25, Me.KryptonContextMenuSeparator4, Me.KryptonContextMenuItem26, Me.KryptonContextMenuItem27, Me.KryptonContextMenuItem28, Me.KryptonContextMenuItem29, Me.KryptonContextMenuItem30})
        '
        'KryptonContextMenuItem25
        '
        Me.KryptonContextMenuItem25.Text = "None"
        '
        'KryptonContextMenuItem26
        '
        Me.KryptonContextMenuItem26.Text = "Average"
        '
        'KryptonContextMenuItem27
        '
        Me.KryptonContextMenuItem27.Text = "Count"
        '
        'KryptonContextMenuItem28
        '
        Me.KryptonContextMenuItem28.Text = "Max"
        '
        'KryptonContextMenuItem29
        '
        Me.KryptonContextMenuItem29.Text = "Min"
        '
        'KryptonContextMenuItem30
        '
        Me.KryptonContextMenuItem30.Text = "Sum"
        '
        'acbY
        '
        Me.acbY.AcceptsDates = False
        Me.acbY.AcceptsNumbers = True
        Me.acbY.AcceptsString = True
        Me.acbY.AllowDrop = True
        Me.acbY.AllowFiltering = True
        Me.acbY.AllowRemove = False
        Me.acbY.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.acbY.AttributeCaption = ">> Drag Attributes here <<"
        Me.acbY.CanToggleFilterStatus = False
        Me.acbY.Caption = "Y Attribute"
        Me.acbY.CustomAccepts = ""
        Me.acbY.CustomDropDownControl = Me.pmCustomYMenu
        Me.acbY.FilterDefinition = Nothing
        Me.acbY.FilterEnabled = False
        Me.acbY.HideDisplayOptionsHeader = True
        Me.acbY.Location = New System.Drawing.Point(3, 3)
        Me.acbY.MaximumSize = New System.Drawing.Size(900, 55)
        Me.acbY.MinimumSize = New System.Drawing.Size(70, 55)
        Me.acbY.Name = "acbY"
        Me.acbY.ShowClearButton = False
        Me.acbY.Size = New System.Drawing.Size(293, 55)
        Me.acbY.TabIndex = 12
        '
        'pmCustomYMenu
        '
        Me.pmCustomYMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bhiSorting), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSortNone), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSortAsc), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSortDescending), New DevExpress.XtraBars.LinkPersistInfo(Me.bhiYAggregate), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggNone), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggCount), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggSum), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggAverage), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggMin), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggMax), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggAccum)})
        Me.pmCustomYMenu.Manager = Me.bmMain
        Me.pmCustomYMenu.Name = "pmCustomYMenu"
        '
        'bhiSorting
        '
        Me.bhiSorting.Caption = "Sorting"
        Me.bhiSorting.Id = 42
        Me.bhiSorting.ImageOptions.Image = CType(resources.GetObject("bhiSorting.ImageOptions.Image"), System.Drawing.Image)
        Me.bhiSorting.ImageOptions.LargeImage = CType(resources.GetObject("bhiSorting.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bhiSorting.Name = "bhiSorting"
        '
        'bciSortNone
        '
        Me.bciSortNone.Caption = "None"
        Me.bciSortNone.GroupIndex = 1
        Me.bciSortNone.Id = 44
        Me.bciSortNone.Name = "bciSortNone"
        '
        'bciSortAsc
        '
        Me.bciSortAsc.Caption = "Ascending"
        Me.bciSortAsc.GroupIndex = 1
        Me.bciSortAsc.Id = 45
        Me.bciSortAsc.ImageOptions.Image = CType(resources.GetObject("bciSortAsc.ImageOptions.Image"), System.Drawing.Image)
        Me.bciSortAsc.ImageOptions.LargeImage = CType(resources.GetObject("bciSortAsc.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bciSortAsc.Name = "bciSortAsc"
        '
        'bciSortDescending
        '
        Me.bciSortDescending.Caption = "Descending"
        Me.bciSortDescending.GroupIndex = 1
        Me.bciSortDescending.Id = 46
        Me.bciSortDescending.ImageOptions.Image = CType(resources.GetObject("bciSortDescending.ImageOptions.Image"), System.Drawing.Image)
        Me.bciSortDescending.ImageOptions.LargeImage = CType(resources.GetObject("bciSortDescending.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bciSortDescending.Name = "bciSortDescending"
        '
        'bhiYAggregate
        '
        Me.bhiYAggregate.Caption = "Y Aggregation"
        Me.bhiYAggregate.ContentHorizontalAlignment = DevExpress.XtraBars.BarItemContentAlignment.Far
        Me.bhiYAggregate.Id = 7
        Me.bhiYAggregate.ImageOptions.Image = CType(resources.GetObject("bhiYAggregate.ImageOptions.Image"), System.Drawing.Image)
        Me.bhiYAggregate.ImageOptions.LargeImage = CType(resources.GetObject("bhiYAggregate.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bhiYAggregate.Name = "bhiYAggregate"
        '
        'bciYAggNone
        '
        Me.bciYAggNone.Caption = "None"
        Me.bciYAggNone.GroupIndex = 2
        Me.bciYAggNone.Id = 0
        Me.bciYAggNone.Name = "bciYAggNone"
        '
        'bciYAggCount
        '
        Me.bciYAggCount.Caption = "Count"
        Me.bciYAggCount.GroupIndex = 2
        Me.bciYAggCount.Id = 1
        Me.bciYAggCount.Name = "bciYAggCount"
        '
        'bciYAggSum
        '
        Me.bciYAggSum.Caption = "Sum"
        Me.bciYAggSum.GroupIndex = 2
        Me.bciYAggSum.Id = 2
        Me.bciYAggSum.Name = "bciYAggSum"
        '
        'bciYAggAverage
        '
        Me.bciYAggAverage.Caption = "Average"
        Me.bciYAggAverage.GroupIndex = 2
        Me.bciYAggAverage.Id = 3
        Me.bciYAggAverage.Name = "bciYAggAverage"
        '
        'bciYAggMin
        '
        Me.bciYAggMin.Caption = "Minimum"
        Me.bciYAggMin.GroupIndex = 2
        Me.bciYAggMin.Id = 4
        Me.bciYAggMin.Name = "bciYAggMin"
        '
        'bciYAggMax
        '
        Me.bciYAggMax.Caption = "Maximum"
        Me.bciYAggMax.GroupIndex = 2
        Me.bciYAggMax.Id = 5
        Me.bciYAggMax.Name = "bciYAggMax"
        '
        'bciYAggAccum
        '
        Me.bciYAggAccum.Caption = "Accumulation"
        Me.bciYAggAccum.GroupIndex = 2
        Me.bciYAggAccum.Id = 6
        Me.bciYAggAccum.Name = "bciYAggAccum"
        '
        'bmMain
        '
        Me.bmMain.AllowCustomization = False
        Me.bmMain.AllowQuickCustomization = False
        Me.bmMain.DockControls.Add(Me.barDockControlTop)
        Me.bmMain.DockControls.Add(Me.barDockControlBottom)
        Me.bmMain.DockControls.Add(Me.barDockControlLeft)
        Me.bmMain.DockControls.Add(Me.barDockControlRight)
        Me.bmMain.Form = Me
        Me.bmMain.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.bciYAggNone, Me.bciYAggCount, Me.bciYAggSum, Me.bciYAggAverage, Me.bciYAggMin, Me.bciYAggMax, Me.bciYAggAccum, Me.bhiYAggregate, Me.bbiPlotScatter, Me.BarHeaderItem1, Me.bbiPlotLine, Me.bbiPlotCurves, Me.bbiPlotArea, Me.bbiPlotCurvedArea, Me.bbiPlotBars, Me.BarHeaderItem2, Me.bbiStatAnalysis, Me.bbiTrends, Me.BarHeaderItem3, Me.bbiColorColors, Me.bbiColorVis, Me.bbiColorClass, Me.bbiColorDisplayOrder, Me.BarHeaderItem4, Me.bciSizeNoAgg, Me.bciSizeCount, Me.bciSizeSum, Me.bciSizeMin, Me.bciSizeMax, Me.bciSizeAverage, Me.BarHeaderItem5, Me.bbiSymSymbols, Me.bbiSymbolVis, Me.bbiSymbolClass, Me.bhiSorting, Me.bciSortNone, Me.bciSortAsc, Me.bciSortDescending, Me.bbiTracks})
        Me.bmMain.MaxItemId = 49
        Me.bmMain.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.riseTrackAssignment})
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.bmMain
        Me.barDockControlTop.Size = New System.Drawing.Size(299, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 545)
        Me.barDockControlBottom.Manager = Me.bmMain
        Me.barDockControlBottom.Size = New System.Drawing.Size(299, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Manager = Me.bmMain
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 545)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(299, 0)
        Me.barDockControlRight.Manager = Me.bmMain
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 545)
        '
        'bbiPlotScatter
        '
        Me.bbiPlotScatter.Caption = "Scatter Plot"
        Me.bbiPlotScatter.Id = 8
        Me.bbiPlotScatter.ImageOptions.SvgImage = CType(resources.GetObject("bbiPlotScatter.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiPlotScatter.ImageOptions.SvgImageSize = New System.Drawing.Size(32, 32)
        Me.bbiPlotScatter.Name = "bbiPlotScatter"
        '
        'BarHeaderItem1
        '
        Me.BarHeaderItem1.Caption = "Graph Type"
        Me.BarHeaderItem1.Id = 9
        Me.BarHeaderItem1.Name = "BarHeaderItem1"
        '
        'bbiPlotLine
        '
        Me.bbiPlotLine.Caption = "Line"
        Me.bbiPlotLine.Id = 10
        Me.bbiPlotLine.ImageOptions.SvgImage = CType(resources.GetObject("bbiPlotLine.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiPlotLine.ImageOptions.SvgImageSize = New System.Drawing.Size(32, 32)
        Me.bbiPlotLine.Name = "bbiPlotLine"
        '
        'bbiPlotCurves
        '
        Me.bbiPlotCurves.Caption = "Curves"
        Me.bbiPlotCurves.Id = 11
        Me.bbiPlotCurves.ImageOptions.SvgImage = CType(resources.GetObject("bbiPlotCurves.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiPlotCurves.ImageOptions.SvgImageSize = New System.Drawing.Size(32, 32)
        Me.bbiPlotCurves.Name = "bbiPlotCurves"
        '
        'bbiPlotArea
        '
        Me.bbiPlotArea.Caption = "Area"
        Me.bbiPlotArea.Id = 12
        Me.bbiPlotArea.ImageOptions.SvgImage = CType(resources.GetObject("bbiPlotArea.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiPlotArea.ImageOptions.SvgImageSize = New System.Drawing.Size(32, 32)
        Me.bbiPlotArea.Name = "bbiPlotArea"
        '
        'bbiPlotCurvedArea
        '
        Me.bbiPlotCurvedArea.Caption = "Curved Area"
        Me.bbiPlotCurvedArea.Id = 13
        Me.bbiPlotCurvedArea.ImageOptions.SvgImage = CType(resources.GetObject("bbiPlotCurvedArea.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiPlotCurvedArea.ImageOptions.SvgImageSize = New System.Drawing.Size(32, 32)
        Me.bbiPlotCurvedArea.Name = "bbiPlotCurvedArea"
        '
        'bbiPlotBars
        '
        Me.bbiPlotBars.Caption = "Bars"
        Me.bbiPlotBars.Id = 14
        Me.bbiPlotBars.ImageOptions.SvgImage = CType(resources.GetObject("bbiPlotBars.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.bbiPlotBars.ImageOptions.SvgImageSize = New System.Drawing.Size(32, 32)
        Me.bbiPlotBars.Name = "bbiPlotBars"
        '
        'BarHeaderItem2
        '
        Me.BarHeaderItem2.Caption = "Analysis Options"
        Me.BarHeaderItem2.Id = 15
        Me.BarHeaderItem2.Name = "BarHeaderItem2"
        '
        'bbiStatAnalysis
        '
        Me.bbiStatAnalysis.Caption = "Statistical Analysis"
        Me.bbiStatAnalysis.Id = 16
        Me.bbiStatAnalysis.ImageOptions.Image = CType(resources.GetObject("bbiStatAnalysis.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiStatAnalysis.ImageOptions.LargeImage = CType(resources.GetObject("bbiStatAnalysis.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiStatAnalysis.Name = "bbiStatAnalysis"
        '
        'bbiTrends
        '
        Me.bbiTrends.Caption = "Trends"
        Me.bbiTrends.Id = 17
        Me.bbiTrends.ImageOptions.Image = CType(resources.GetObject("bbiTrends.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiTrends.ImageOptions.LargeImage = CType(resources.GetObject("bbiTrends.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiTrends.Name = "bbiTrends"
        '
        'BarHeaderItem3
        '
        Me.BarHeaderItem3.Caption = "Display Options"
        Me.BarHeaderItem3.Id = 18
        Me.BarHeaderItem3.Name = "BarHeaderItem3"
        '
        'bbiColorColors
        '
        Me.bbiColorColors.Caption = "Colors"
        Me.bbiColorColors.Id = 19
        Me.bbiColorColors.ImageOptions.Image = CType(resources.GetObject("bbiColorColors.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiColorColors.ImageOptions.LargeImage = CType(resources.GetObject("bbiColorColors.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiColorColors.Name = "bbiColorColors"
        '
        'bbiColorVis
        '
        Me.bbiColorVis.Caption = "Visibility"
        Me.bbiColorVis.Id = 20
        Me.bbiColorVis.ImageOptions.Image = CType(resources.GetObject("bbiColorVis.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiColorVis.ImageOptions.LargeImage = CType(resources.GetObject("bbiColorVis.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiColorVis.Name = "bbiColorVis"
        '
        'bbiColorClass
        '
        Me.bbiColorClass.Caption = "Classification"
        Me.bbiColorClass.Id = 21
        Me.bbiColorClass.ImageOptions.Image = CType(resources.GetObject("bbiColorClass.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiColorClass.Name = "bbiColorClass"
        '
        'bbiColorDisplayOrder
        '
        Me.bbiColorDisplayOrder.Caption = "Display Order"
        Me.bbiColorDisplayOrder.Id = 23
        Me.bbiColorDisplayOrder.ImageOptions.Image = CType(resources.GetObject("bbiColorDisplayOrder.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiColorDisplayOrder.ImageOptions.LargeImage = CType(resources.GetObject("bbiColorDisplayOrder.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiColorDisplayOrder.Name = "bbiColorDisplayOrder"
        '
        'BarHeaderItem4
        '
        Me.BarHeaderItem4.Caption = "Aggregation"
        Me.BarHeaderItem4.Id = 24
        Me.BarHeaderItem4.ImageOptions.Image = CType(resources.GetObject("BarHeaderItem4.ImageOptions.Image"), System.Drawing.Image)
        Me.BarHeaderItem4.ImageOptions.LargeImage = CType(resources.GetObject("BarHeaderItem4.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarHeaderItem4.Name = "BarHeaderItem4"
        '
        'bciSizeNoAgg
        '
        Me.bciSizeNoAgg.Caption = "None"
        Me.bciSizeNoAgg.Id = 31
        Me.bciSizeNoAgg.Name = "bciSizeNoAgg"
        '
        'bciSizeCount
        '
        Me.bciSizeCount.Caption = "Count"
        Me.bciSizeCount.Id = 32
        Me.bciSizeCount.Name = "bciSizeCount"
        '
        'bciSizeSum
        '
        Me.bciSizeSum.Caption = "Sum"
        Me.bciSizeSum.Id = 33
        Me.bciSizeSum.Name = "bciSizeSum"
        '
        'bciSizeMin
        '
        Me.bciSizeMin.Caption = "Minimum"
        Me.bciSizeMin.Id = 35
        Me.bciSizeMin.Name = "bciSizeMin"
        '
        'bciSizeMax
        '
        Me.bciSizeMax.Caption = "Maximum"
        Me.bciSizeMax.Id = 36
        Me.bciSizeMax.Name = "bciSizeMax"
        '
        'bciSizeAverage
        '
        Me.bciSizeAverage.Caption = "Average"
        Me.bciSizeAverage.Id = 37
        Me.bciSizeAverage.Name = "bciSizeAverage"
        '
        'BarHeaderItem5
        '
        Me.BarHeaderItem5.Caption = "Display Options"
        Me.BarHeaderItem5.Id = 38
        Me.BarHeaderItem5.Name = "BarHeaderItem5"
        '
        'bbiSymSymbols
        '
        Me.bbiSymSymbols.Caption = "Symbols"
        Me.bbiSymSymbols.Id = 39
        Me.bbiSymSymbols.ImageOptions.Image = CType(resources.GetObject("bbiSymSymbols.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiSymSymbols.Name = "bbiSymSymbols"
        '
        'bbiSymbolVis
        '
        Me.bbiSymbolVis.Caption = "Visibility"
        Me.bbiSymbolVis.Id = 40
        Me.bbiSymbolVis.ImageOptions.Image = CType(resources.GetObject("bbiSymbolVis.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiSymbolVis.ImageOptions.LargeImage = CType(resources.GetObject("bbiSymbolVis.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiSymbolVis.Name = "bbiSymbolVis"
        '
        'bbiSymbolClass
        '
        Me.bbiSymbolClass.Caption = "Classification"
        Me.bbiSymbolClass.Id = 41
        Me.bbiSymbolClass.Name = "bbiSymbolClass"
        '
        'bbiTracks
        '
        Me.bbiTracks.Caption = "Tracks"
        Me.bbiTracks.Id = 47
        Me.bbiTracks.ImageOptions.Image = CType(resources.GetObject("bbiTracks.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiTracks.ImageOptions.LargeImage = CType(resources.GetObject("bbiTracks.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.bbiTracks.Name = "bbiTracks"
        '
        'riseTrackAssignment
        '
        Me.riseTrackAssignment.AutoHeight = False
        Me.riseTrackAssignment.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis)})
        Me.riseTrackAssignment.Name = "riseTrackAssignment"
        '
        'pmAggregate
        '
        Me.pmAggregate.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bhiYAggregate), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggNone), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggCount), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggSum), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggAverage), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggMin), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggMax), New DevExpress.XtraBars.LinkPersistInfo(Me.bciYAggAccum)})
        Me.pmAggregate.Manager = Me.bmMain
        Me.pmAggregate.Name = "pmAggregate"
        '
        'acbColor
        '
        Me.acbColor.AcceptsDates = True
        Me.acbColor.AcceptsNumbers = True
        Me.acbColor.AcceptsString = True
        Me.acbColor.AllowDrop = True
        Me.acbColor.AllowFiltering = True
        Me.acbColor.AllowRemove = True
        Me.acbColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.acbColor.AttributeCaption = ">> Drag Attributes here <<"
        Me.acbColor.CanToggleFilterStatus = False
        Me.acbColor.Caption = "Color Attribute"
        Me.acbColor.CustomAccepts = ""
        Me.acbColor.CustomDropDownControl = Me.pmColor
        Me.acbColor.FilterDefinition = Nothing
        Me.acbColor.FilterEnabled = False
        Me.acbColor.HideDisplayOptionsHeader = False
        Me.acbColor.Location = New System.Drawing.Point(3, 296)
        Me.acbColor.MaximumSize = New System.Drawing.Size(900, 55)
        Me.acbColor.MinimumSize = New System.Drawing.Size(70, 55)
        Me.acbColor.Name = "acbColor"
        Me.acbColor.ShowClearButton = True
        Me.acbColor.Size = New System.Drawing.Size(293, 55)
        Me.acbColor.TabIndex = 13
        '
        'pmColor
        '
        Me.pmColor.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarHeaderItem3), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiColorColors), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiColorVis), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiColorClass), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiColorDisplayOrder), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiTracks)})
        Me.pmColor.Manager = Me.bmMain
        Me.pmColor.Name = "pmColor"
        '
        'acbSymbol
        '
        Me.acbSymbol.AcceptsDates = False
        Me.acbSymbol.AcceptsNumbers = False
        Me.acbSymbol.AcceptsString = True
        Me.acbSymbol.AllowDrop = True
        Me.acbSymbol.AllowFiltering = True
        Me.acbSymbol.AllowRemove = True
        Me.acbSymbol.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.acbSymbol.AttributeCaption = ">> Drag Attributes here <<"
        Me.acbSymbol.CanToggleFilterStatus = False
        Me.acbSymbol.Caption = "Symbol Attribute"
        Me.acbSymbol.CustomAccepts = ""
        Me.acbSymbol.CustomDropDownControl = Me.pmSymbol
        Me.acbSymbol.FilterDefinition = Nothing
        Me.acbSymbol.FilterEnabled = False
        Me.acbSymbol.HideDisplayOptionsHeader = False
        Me.acbSymbol.Location = New System.Drawing.Point(3, 359)
        Me.acbSymbol.MaximumSize = New System.Drawing.Size(900, 55)
        Me.acbSymbol.MinimumSize = New System.Drawing.Size(70, 55)
        Me.acbSymbol.Name = "acbSymbol"
        Me.acbSymbol.ShowClearButton = True
        Me.acbSymbol.Size = New System.Drawing.Size(293, 55)
        Me.acbSymbol.TabIndex = 16
        '
        'pmSymbol
        '
        Me.pmSymbol.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarHeaderItem5), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSymSymbols), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSymbolVis), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSymbolClass)})
        Me.pmSymbol.Manager = Me.bmMain
        Me.pmSymbol.Name = "pmSymbol"
        '
        'pacSizeAttr
        '
        Me.pacSizeAttr.AcceptsDates = False
        Me.pacSizeAttr.AcceptsNumbers = True
        Me.pacSizeAttr.AcceptsString = False
        Me.pacSizeAttr.AllowDrop = True
        Me.pacSizeAttr.AllowFiltering = True
        Me.pacSizeAttr.AllowRemove = True
        Me.pacSizeAttr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pacSizeAttr.AttributeCaption = ">> Drag Attributes here <<"
        Me.pacSizeAttr.CanToggleFilterStatus = False
        Me.pacSizeAttr.Caption = "Size Attribute"
        Me.pacSizeAttr.CustomAccepts = ""
        Me.pacSizeAttr.CustomDropDownControl = Me.pmSize
        Me.pacSizeAttr.FilterDefinition = Nothing
        Me.pacSizeAttr.FilterEnabled = False
        Me.pacSizeAttr.HideDisplayOptionsHeader = True
        Me.pacSizeAttr.Location = New System.Drawing.Point(3, 420)
        Me.pacSizeAttr.MaximumSize = New System.Drawing.Size(900, 55)
        Me.pacSizeAttr.MinimumSize = New System.Drawing.Size(70, 55)
        Me.pacSizeAttr.Name = "pacSizeAttr"
        Me.pacSizeAttr.ShowClearButton = True
        Me.pacSizeAttr.Size = New System.Drawing.Size(293, 55)
        Me.pacSizeAttr.TabIndex = 19
        '
        'pmSize
        '
        Me.pmSize.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarHeaderItem4), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSizeNoAgg), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSizeCount), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSizeSum), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSizeAverage), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSizeMin), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSizeMax)})
        Me.pmSize.Manager = Me.bmMain
        Me.pmSize.Name = "pmSize"
        '
        'ddbAgg
        '
        Me.ddbAgg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddbAgg.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.ddbAgg.DropDownControl = Me.pmAggregate
        Me.ddbAgg.ImageOptions.Image = CType(resources.GetObject("ddbAgg.ImageOptions.Image"), System.Drawing.Image)
        Me.ddbAgg.Location = New System.Drawing.Point(160, 64)
        Me.ddbAgg.Name = "ddbAgg"
        Me.ddbAgg.Size = New System.Drawing.Size(136, 28)
        Me.ddbAgg.TabIndex = 38
        Me.ddbAgg.Text = "None"
        '
        'pmGraphType
        '
        Me.pmGraphType.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarHeaderItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPlotScatter), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPlotBars), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPlotLine), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPlotCurves), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPlotArea), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPlotCurvedArea)})
        Me.pmGraphType.Manager = Me.bmMain
        Me.pmGraphType.Name = "pmGraphType"
        '
        'ddbGraphType
        '
        Me.ddbGraphType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddbGraphType.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.ddbGraphType.DropDownControl = Me.pmGraphType
        Me.ddbGraphType.ImageOptions.Image = CType(resources.GetObject("ddbGraphType.ImageOptions.Image"), System.Drawing.Image)
        Me.ddbGraphType.Location = New System.Drawing.Point(3, 64)
        Me.ddbGraphType.Name = "ddbGraphType"
        Me.ddbGraphType.Size = New System.Drawing.Size(148, 28)
        Me.ddbGraphType.TabIndex = 38
        Me.ddbGraphType.Text = "Graph Type"
        '
        'ddbAnalysisOpts
        '
        Me.ddbAnalysisOpts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddbAnalysisOpts.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.ddbAnalysisOpts.DropDownControl = Me.pmAnalysisOpts
        Me.ddbAnalysisOpts.ImageOptions.SvgImage = CType(resources.GetObject("ddbAnalysisOpts.ImageOptions.SvgImage"), DevExpress.Utils.Svg.SvgImage)
        Me.ddbAnalysisOpts.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.ddbAnalysisOpts.Location = New System.Drawing.Point(3, 262)
        Me.ddbAnalysisOpts.Name = "ddbAnalysisOpts"
        Me.ddbAnalysisOpts.Size = New System.Drawing.Size(293, 28)
        Me.ddbAnalysisOpts.TabIndex = 38
        Me.ddbAnalysisOpts.Text = "Analysis Options"
        '
        'pmAnalysisOpts
        '
        Me.pmAnalysisOpts.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarHeaderItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiStatAnalysis), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiTrends)})
        Me.pmAnalysisOpts.Manager = Me.bmMain
        Me.pmAnalysisOpts.Name = "pmAnalysisOpts"
        '
        'pmSorting
        '
        Me.pmSorting.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bhiSorting), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSortNone), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSortAsc), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSortDescending)})
        Me.pmSorting.Manager = Me.bmMain
        Me.pmSorting.Name = "pmSorting"
        '
        'ddbSorting
        '
        Me.ddbSorting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddbSorting.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show
        Me.ddbSorting.DropDownControl = Me.pmSorting
        Me.ddbSorting.ImageOptions.Image = CType(resources.GetObject("ddbSorting.ImageOptions.Image"), System.Drawing.Image)
        Me.ddbSorting.Location = New System.Drawing.Point(3, 98)
        Me.ddbSorting.Name = "ddbSorting"
        Me.ddbSorting.Size = New System.Drawing.Size(148, 28)
        Me.ddbSorting.TabIndex = 43
        Me.ddbSorting.Text = "None"
        '
        'grpTracks
        '
        Me.grpTracks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTracks.Controls.Add(Me.seTrackIndex)
        Me.grpTracks.Controls.Add(Me.LabelControl1)
        Me.grpTracks.CustomHeaderButtonsLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.grpTracks.Location = New System.Drawing.Point(3, 481)
        Me.grpTracks.Name = "grpTracks"
        Me.grpTracks.Size = New System.Drawing.Size(293, 57)
        Me.grpTracks.TabIndex = 48
        Me.grpTracks.Text = "Tracks"
        '
        'seTrackIndex
        '
        Me.seTrackIndex.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.seTrackIndex.Location = New System.Drawing.Point(115, 29)
        Me.seTrackIndex.MenuManager = Me.bmMain
        Me.seTrackIndex.Name = "seTrackIndex"
        Me.seTrackIndex.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis)})
        Me.seTrackIndex.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.seTrackIndex.Properties.EditValueChangedDelay = 100
        Me.seTrackIndex.Properties.IsFloatValue = False
        Me.seTrackIndex.Properties.MaskSettings.Set("mask", "N00")
        Me.seTrackIndex.Properties.MaxValue = New Decimal(New Integer() {50, 0, 0, 0})
        Me.seTrackIndex.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.seTrackIndex.Size = New System.Drawing.Size(121, 20)
        Me.seTrackIndex.TabIndex = 2
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(5, 32)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(90, 13)
        Me.LabelControl1.TabIndex = 1
        Me.LabelControl1.Text = "Track Index (1-50)"
        '
        'grpProperties
        '
        Me.grpProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpProperties.Controls.Add(Me.lstOptions)
        Me.grpProperties.Location = New System.Drawing.Point(3, 132)
        Me.grpProperties.Name = "grpProperties"
        Me.grpProperties.Size = New System.Drawing.Size(293, 126)
        Me.grpProperties.TabIndex = 63
        Me.grpProperties.Text = "Axis Options"
        '
        'lstOptions
        '
        Me.lstOptions.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lstOptions.CheckOnClick = True
        Me.lstOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstOptions.Location = New System.Drawing.Point(2, 27)
        Me.lstOptions.Name = "lstOptions"
        Me.lstOptions.Size = New System.Drawing.Size(289, 97)
        Me.lstOptions.TabIndex = 14
        '
        'ucCurveControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.grpProperties)
        Me.Controls.Add(Me.grpTracks)
        Me.Controls.Add(Me.ddbSorting)
        Me.Controls.Add(Me.ddbAnalysisOpts)
        Me.Controls.Add(Me.ddbGraphType)
        Me.Controls.Add(Me.ddbAgg)
        Me.Controls.Add(Me.acbY)
        Me.Controls.Add(Me.acbColor)
        Me.Controls.Add(Me.acbSymbol)
        Me.Controls.Add(Me.pacSizeAttr)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "ucCurveControl"
        Me.Size = New System.Drawing.Size(299, 545)
        CType(Me.pmCustomYMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bmMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riseTrackAssignment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmAggregate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmGraphType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmAnalysisOpts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmSorting, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpTracks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTracks.ResumeLayout(False)
        Me.grpTracks.PerformLayout()
        CType(Me.seTrackIndex.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpProperties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProperties.ResumeLayout(False)
        CType(Me.lstOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
