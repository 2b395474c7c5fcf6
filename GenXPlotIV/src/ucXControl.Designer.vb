<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucXControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucXControl))
        Me.KryptonContextMenuItems2 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem3 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuHeading1 = New Krypton.Toolkit.KryptonContextMenuHeading()
        Me.KryptonContextMenuItems4 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem5 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuSeparator2 = New Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.KryptonContextMenuItem6 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem7 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem8 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem9 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem10 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItems1 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem1 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuSeparator1 = New Krypton.Toolkit.KryptonContextMenuSeparator()
        Me.KryptonContextMenuItem2 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItems3 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem4 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuLinkLabel2 = New Krypton.Toolkit.KryptonContextMenuLinkLabel()
        Me.KryptonContextMenuItems5 = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.pacSortAttr = New SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel()
        Me.pmSortAgg = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.BarHeaderItem2 = New DevExpress.XtraBars.BarHeaderItem()
        Me.bciSortXDesc = New DevExpress.XtraBars.BarCheckItem()
        Me.BarHeaderItem4 = New DevExpress.XtraBars.BarHeaderItem()
        Me.bciSortNoAgg = New DevExpress.XtraBars.BarCheckItem()
        Me.bciSortCount = New DevExpress.XtraBars.BarCheckItem()
        Me.bciSortSum = New DevExpress.XtraBars.BarCheckItem()
        Me.bciSortAverage = New DevExpress.XtraBars.BarCheckItem()
        Me.bciSortMin = New DevExpress.XtraBars.BarCheckItem()
        Me.bciSortMax = New DevExpress.XtraBars.BarCheckItem()
        Me.bmMain = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.bbiNone = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiSeconds = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiMinutes = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiHours = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiDays = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiWeeks = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiMonths = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiQuarters = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiYears = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiNoAgg = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiCount = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiSum = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiAverage = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiMin = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiMax = New DevExpress.XtraBars.BarCheckItem()
        Me.bciInvertX = New DevExpress.XtraBars.BarCheckItem()
        Me.bbiClassificationX = New DevExpress.XtraBars.BarButtonItem()
        Me.BarHeaderItem1 = New DevExpress.XtraBars.BarHeaderItem()
        Me.BarHeaderItem3 = New DevExpress.XtraBars.BarHeaderItem()
        Me.BarHeaderItem5 = New DevExpress.XtraBars.BarHeaderItem()
        Me.pacXAttr = New SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel()
        Me.pmXAttribute = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.xAttrMenuItems = New Krypton.Toolkit.KryptonContextMenuItems()
        Me.KryptonContextMenuItem11 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.KryptonContextMenuItem12 = New Krypton.Toolkit.KryptonContextMenuItem()
        Me.pmDateGrouping = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.ddbDateGrouping = New DevExpress.XtraEditors.DropDownButton()
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.ddbTitleandScale = New DevExpress.XtraEditors.DropDownButton()
        CType(Me.pmSortAgg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bmMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pmXAttribute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pmDateGrouping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KryptonContextMenuItems2
        '
        Me.KryptonContextMenuItems2.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItem3})
        '
        'KryptonContextMenuItem3
        '
        Me.KryptonContextMenuItem3.CheckOnClick = True
        Me.KryptonContextMenuItem3.Text = "Sort"
        '
        'KryptonContextMenuHeading1
        '
        Me.KryptonContextMenuHeading1.ExtraText = ""
        Me.KryptonContextMenuHeading1.Text = "Aggregates"
        '
        'KryptonContextMenuItems4
        '
        Me.KryptonContextMenuItems4.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItem5, Me.KryptonContextMenuSeparator2, Me.KryptonContextMenuItem6, Me.KryptonContextMenuItem7, Me.KryptonContextMenuItem8, Me.KryptonContextMenuItem9, Me.KryptonContextMenuItem10})
        '
        'KryptonContextMenuItem5
        '
        Me.KryptonContextMenuItem5.Text = "None"
        '
        'KryptonContextMenuItem6
        '
        Me.KryptonContextMenuItem6.Text = "Avg"
        '
        'KryptonContextMenuItem7
        '
        Me.KryptonContextMenuItem7.Text = "Count"
        '
        'KryptonContextMenuItem8
        '
        Me.KryptonContextMenuItem8.Text = "Max"
        '
        'KryptonContextMenuItem9
        '
        Me.KryptonContextMenuItem9.Text = "Min"
        '
        'KryptonContextMenuItem10
        '
        Me.KryptonContextMenuItem10.Text = "Sum"
        '
        'KryptonContextMenuItems1
        '
        Me.KryptonContextMenuItems1.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItem1, Me.KryptonContextMenuSeparator1, Me.KryptonContextMenuItem2})
        '
        'KryptonContextMenuItem1
        '
        Me.KryptonContextMenuItem1.CheckOnClick = True
        Me.KryptonContextMenuItem1.Text = "Invert"
        '
        'KryptonContextMenuItem2
        '
        Me.KryptonContextMenuItem2.Text = "Class"
        '
        'KryptonContextMenuItems3
        '
        Me.KryptonContextMenuItems3.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItem4})
        '
        'KryptonContextMenuItem4
        '
        Me.KryptonContextMenuItem4.Text = "Class"
        '
        'KryptonContextMenuLinkLabel2
        '
        Me.KryptonContextMenuLinkLabel2.ExtraText = ""
        Me.KryptonContextMenuLinkLabel2.Text = "Invert"
        '
        'pacSortAttr
        '
        Me.pacSortAttr.AcceptsDates = True
        Me.pacSortAttr.AcceptsNumbers = True
        Me.pacSortAttr.AcceptsString = True
        Me.pacSortAttr.AllowDrop = True
        Me.pacSortAttr.AllowFiltering = False
        Me.pacSortAttr.AllowRemove = True
        Me.pacSortAttr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pacSortAttr.AttributeCaption = ">> Drag Attributes here <<"
        Me.pacSortAttr.CanToggleFilterStatus = False
        Me.pacSortAttr.Caption = "Sort Attribute"
        Me.pacSortAttr.CustomAccepts = ""
        Me.pacSortAttr.CustomDropDownControl = Me.pmSortAgg
        Me.pacSortAttr.FilterDefinition = Nothing
        Me.pacSortAttr.FilterEnabled = False
        Me.pacSortAttr.HideDisplayOptionsHeader = False
        Me.pacSortAttr.Location = New System.Drawing.Point(3, 67)
        Me.pacSortAttr.MaximumSize = New System.Drawing.Size(900, 55)
        Me.pacSortAttr.MinimumSize = New System.Drawing.Size(70, 55)
        Me.pacSortAttr.Name = "pacSortAttr"
        Me.pacSortAttr.ShowClearButton = False
        Me.pacSortAttr.Size = New System.Drawing.Size(264, 55)
        Me.pacSortAttr.TabIndex = 1
        '
        'pmSortAgg
        '
        Me.pmSortAgg.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarHeaderItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSortXDesc), New DevExpress.XtraBars.LinkPersistInfo(Me.BarHeaderItem4), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSortNoAgg), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSortCount), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSortSum), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSortAverage), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSortMin), New DevExpress.XtraBars.LinkPersistInfo(Me.bciSortMax)})
        Me.pmSortAgg.Manager = Me.bmMain
        Me.pmSortAgg.Name = "pmSortAgg"
        '
        'BarHeaderItem2
        '
        Me.BarHeaderItem2.Caption = "Sort Order"
        Me.BarHeaderItem2.Id = 30
        Me.BarHeaderItem2.Name = "BarHeaderItem2"
        '
        'bciSortXDesc
        '
        Me.bciSortXDesc.Caption = "Sort Descending"
        Me.bciSortXDesc.Id = 28
        Me.bciSortXDesc.Name = "bciSortXDesc"
        '
        'BarHeaderItem4
        '
        Me.BarHeaderItem4.Caption = "Aggregation"
        Me.BarHeaderItem4.Id = 32
        Me.BarHeaderItem4.Name = "BarHeaderItem4"
        '
        'bciSortNoAgg
        '
        Me.bciSortNoAgg.Caption = "No Aggregation"
        Me.bciSortNoAgg.CategoryGuid = New System.Guid("49f9ff25-3a36-476c-a200-39e54325fa65")
        Me.bciSortNoAgg.Id = 19
        Me.bciSortNoAgg.Name = "bciSortNoAgg"
        '
        'bciSortCount
        '
        Me.bciSortCount.Caption = "Count"
        Me.bciSortCount.CategoryGuid = New System.Guid("49f9ff25-3a36-476c-a200-39e54325fa65")
        Me.bciSortCount.Id = 22
        Me.bciSortCount.Name = "bciSortCount"
        '
        'bciSortSum
        '
        Me.bciSortSum.Caption = "Sum"
        Me.bciSortSum.CategoryGuid = New System.Guid("49f9ff25-3a36-476c-a200-39e54325fa65")
        Me.bciSortSum.Id = 25
        Me.bciSortSum.Name = "bciSortSum"
        '
        'bciSortAverage
        '
        Me.bciSortAverage.Caption = "Average"
        Me.bciSortAverage.Id = 26
        Me.bciSortAverage.Name = "bciSortAverage"
        '
        'bciSortMin
        '
        Me.bciSortMin.Caption = "Minimum"
        Me.bciSortMin.CategoryGuid = New System.Guid("49f9ff25-3a36-476c-a200-39e54325fa65")
        Me.bciSortMin.Id = 24
        Me.bciSortMin.Name = "bciSortMin"
        '
        'bciSortMax
        '
        Me.bciSortMax.Caption = "Maximum"
        Me.bciSortMax.CategoryGuid = New System.Guid("49f9ff25-3a36-476c-a200-39e54325fa65")
        Me.bciSortMax.Id = 23
        Me.bciSortMax.Name = "bciSortMax"
        '
        'bmMain
        '
        Me.bmMain.AllowCustomization = False
        Me.bmMain.AllowQuickCustomization = False
        Me.bmMain.Categories.AddRange(New DevExpress.XtraBars.BarManagerCategory() {New DevExpress.XtraBars.BarManagerCategory("Date Grouping", New System.Guid("fff9e0a1-0458-4ada-bab6-5af830cb48d5")), New DevExpress.XtraBars.BarManagerCategory("X Attr", New System.Guid("a5a98ab8-b806-4811-992a-21c339778659")), New DevExpress.XtraBars.BarManagerCategory("Date Agg", New System.Guid("be920457-e220-4f10-ac85-1f6ccc14d9b4")), New DevExpress.XtraBars.BarManagerCategory("Sort Agg", New System.Guid("49f9ff25-3a36-476c-a200-39e54325fa65"))})
        Me.bmMain.DockControls.Add(Me.barDockControlTop)
        Me.bmMain.DockControls.Add(Me.barDockControlBottom)
        Me.bmMain.DockControls.Add(Me.barDockControlLeft)
        Me.bmMain.DockControls.Add(Me.barDockControlRight)
        Me.bmMain.Form = Me
        Me.bmMain.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.bbiNone, Me.bbiSeconds, Me.bbiMinutes, Me.bbiHours, Me.bbiDays, Me.bbiWeeks, Me.bbiMonths, Me.bbiQuarters, Me.bbiYears, Me.bbiNoAgg, Me.bbiCount, Me.bbiSum, Me.bbiAverage, Me.bbiMin, Me.bbiMax, Me.bciInvertX, Me.bbiClassificationX, Me.bciSortNoAgg, Me.bciSortCount, Me.bciSortMax, Me.bciSortMin, Me.bciSortSum, Me.bciSortAverage, Me.bciSortXDesc, Me.BarHeaderItem1, Me.BarHeaderItem2, Me.BarHeaderItem3, Me.BarHeaderItem4, Me.BarHeaderItem5})
        Me.bmMain.MaxItemId = 34
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(3, 3)
        Me.barDockControlTop.Manager = Me.bmMain
        Me.barDockControlTop.Size = New System.Drawing.Size(265, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(3, 200)
        Me.barDockControlBottom.Manager = Me.bmMain
        Me.barDockControlBottom.Size = New System.Drawing.Size(265, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(3, 3)
        Me.barDockControlLeft.Manager = Me.bmMain
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 197)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(268, 3)
        Me.barDockControlRight.Manager = Me.bmMain
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 197)
        '
        'bbiNone
        '
        Me.bbiNone.AccessibleName = "NoneToolStripMenuItem"
        Me.bbiNone.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiNone.Caption = "None"
        Me.bbiNone.CategoryGuid = New System.Guid("fff9e0a1-0458-4ada-bab6-5af830cb48d5")
        Me.bbiNone.GroupIndex = 2
        Me.bbiNone.Hint = Nothing
        Me.bbiNone.Id = 0
        Me.bbiNone.Name = "bbiNone"
        Me.bbiNone.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiSeconds
        '
        Me.bbiSeconds.AccessibleName = "SecondsToolStripMenuItem"
        Me.bbiSeconds.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiSeconds.Caption = "Seconds"
        Me.bbiSeconds.CategoryGuid = New System.Guid("fff9e0a1-0458-4ada-bab6-5af830cb48d5")
        Me.bbiSeconds.GroupIndex = 2
        Me.bbiSeconds.Hint = Nothing
        Me.bbiSeconds.Id = 1
        Me.bbiSeconds.Name = "bbiSeconds"
        Me.bbiSeconds.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiMinutes
        '
        Me.bbiMinutes.AccessibleName = "MinutesToolStripMenuItem"
        Me.bbiMinutes.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiMinutes.Caption = "Minutes"
        Me.bbiMinutes.CategoryGuid = New System.Guid("fff9e0a1-0458-4ada-bab6-5af830cb48d5")
        Me.bbiMinutes.GroupIndex = 2
        Me.bbiMinutes.Hint = Nothing
        Me.bbiMinutes.Id = 2
        Me.bbiMinutes.Name = "bbiMinutes"
        Me.bbiMinutes.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiHours
        '
        Me.bbiHours.AccessibleName = "HoursToolStripMenuItem"
        Me.bbiHours.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiHours.Caption = "Hours"
        Me.bbiHours.CategoryGuid = New System.Guid("fff9e0a1-0458-4ada-bab6-5af830cb48d5")
        Me.bbiHours.GroupIndex = 2
        Me.bbiHours.Hint = Nothing
        Me.bbiHours.Id = 3
        Me.bbiHours.Name = "bbiHours"
        Me.bbiHours.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiDays
        '
        Me.bbiDays.AccessibleName = "DailyToolStripMenuItem"
        Me.bbiDays.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiDays.Caption = "Days"
        Me.bbiDays.CategoryGuid = New System.Guid("fff9e0a1-0458-4ada-bab6-5af830cb48d5")
        Me.bbiDays.GroupIndex = 2
        Me.bbiDays.Hint = Nothing
        Me.bbiDays.Id = 4
        Me.bbiDays.Name = "bbiDays"
        Me.bbiDays.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.bbiDays.Tag = "1"
        '
        'bbiWeeks
        '
        Me.bbiWeeks.AccessibleName = "WeeklyToolStripMenuItem"
        Me.bbiWeeks.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiWeeks.Caption = "Weeks"
        Me.bbiWeeks.CategoryGuid = New System.Guid("fff9e0a1-0458-4ada-bab6-5af830cb48d5")
        Me.bbiWeeks.GroupIndex = 2
        Me.bbiWeeks.Hint = Nothing
        Me.bbiWeeks.Id = 5
        Me.bbiWeeks.Name = "bbiWeeks"
        Me.bbiWeeks.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.bbiWeeks.Tag = "7"
        '
        'bbiMonths
        '
        Me.bbiMonths.AccessibleName = "MonthlyToolStripMenuItem"
        Me.bbiMonths.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiMonths.Caption = "Months"
        Me.bbiMonths.CategoryGuid = New System.Guid("fff9e0a1-0458-4ada-bab6-5af830cb48d5")
        Me.bbiMonths.GroupIndex = 2
        Me.bbiMonths.Hint = Nothing
        Me.bbiMonths.Id = 6
        Me.bbiMonths.Name = "bbiMonths"
        Me.bbiMonths.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.bbiMonths.Tag = "30"
        '
        'bbiQuarters
        '
        Me.bbiQuarters.AccessibleName = "QuaterlyToolStripMenuItem"
        Me.bbiQuarters.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiQuarters.Caption = "Quarters"
        Me.bbiQuarters.CategoryGuid = New System.Guid("fff9e0a1-0458-4ada-bab6-5af830cb48d5")
        Me.bbiQuarters.GroupIndex = 2
        Me.bbiQuarters.Hint = Nothing
        Me.bbiQuarters.Id = 7
        Me.bbiQuarters.Name = "bbiQuarters"
        Me.bbiQuarters.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.bbiQuarters.Tag = "90"
        '
        'bbiYears
        '
        Me.bbiYears.AccessibleName = "YearlyToolStripMenuItem"
        Me.bbiYears.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiYears.Caption = "Years"
        Me.bbiYears.CategoryGuid = New System.Guid("fff9e0a1-0458-4ada-bab6-5af830cb48d5")
        Me.bbiYears.GroupIndex = 2
        Me.bbiYears.Hint = Nothing
        Me.bbiYears.Id = 8
        Me.bbiYears.Name = "bbiYears"
        Me.bbiYears.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.bbiYears.Tag = "365"
        '
        'bbiNoAgg
        '
        Me.bbiNoAgg.AccessibleName = "NoAggregationToolStripMenuItem"
        Me.bbiNoAgg.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiNoAgg.Caption = "No Aggregation"
        Me.bbiNoAgg.CategoryGuid = New System.Guid("be920457-e220-4f10-ac85-1f6ccc14d9b4")
        Me.bbiNoAgg.GroupIndex = 1
        Me.bbiNoAgg.Hint = Nothing
        Me.bbiNoAgg.Id = 9
        Me.bbiNoAgg.Name = "bbiNoAgg"
        Me.bbiNoAgg.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiCount
        '
        Me.bbiCount.AccessibleName = "CountToolStripMenuItem"
        Me.bbiCount.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiCount.Caption = "Count"
        Me.bbiCount.CategoryGuid = New System.Guid("be920457-e220-4f10-ac85-1f6ccc14d9b4")
        Me.bbiCount.GroupIndex = 1
        Me.bbiCount.Hint = Nothing
        Me.bbiCount.Id = 10
        Me.bbiCount.Name = "bbiCount"
        Me.bbiCount.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiSum
        '
        Me.bbiSum.AccessibleName = "SumToolStripMenuItem"
        Me.bbiSum.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiSum.Caption = "Sum"
        Me.bbiSum.CategoryGuid = New System.Guid("be920457-e220-4f10-ac85-1f6ccc14d9b4")
        Me.bbiSum.GroupIndex = 1
        Me.bbiSum.Hint = Nothing
        Me.bbiSum.Id = 11
        Me.bbiSum.Name = "bbiSum"
        Me.bbiSum.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiAverage
        '
        Me.bbiAverage.AccessibleName = "AverageToolStripMenuItem"
        Me.bbiAverage.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiAverage.Caption = "Average"
        Me.bbiAverage.CategoryGuid = New System.Guid("be920457-e220-4f10-ac85-1f6ccc14d9b4")
        Me.bbiAverage.GroupIndex = 1
        Me.bbiAverage.Hint = Nothing
        Me.bbiAverage.Id = 12
        Me.bbiAverage.Name = "bbiAverage"
        Me.bbiAverage.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiMin
        '
        Me.bbiMin.AccessibleName = "MinimumToolStripMenuItem"
        Me.bbiMin.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiMin.Caption = "Minimum"
        Me.bbiMin.CategoryGuid = New System.Guid("be920457-e220-4f10-ac85-1f6ccc14d9b4")
        Me.bbiMin.GroupIndex = 1
        Me.bbiMin.Hint = Nothing
        Me.bbiMin.Id = 13
        Me.bbiMin.Name = "bbiMin"
        Me.bbiMin.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bbiMax
        '
        Me.bbiMax.AccessibleName = "MaximumToolStripMenuItem"
        Me.bbiMax.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.bbiMax.Caption = "Maximum"
        Me.bbiMax.CategoryGuid = New System.Guid("be920457-e220-4f10-ac85-1f6ccc14d9b4")
        Me.bbiMax.GroupIndex = 1
        Me.bbiMax.Hint = Nothing
        Me.bbiMax.Id = 14
        Me.bbiMax.Name = "bbiMax"
        Me.bbiMax.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'bciInvertX
        '
        Me.bciInvertX.Caption = "Invert"
        Me.bciInvertX.CategoryGuid = New System.Guid("a5a98ab8-b806-4811-992a-21c339778659")
        Me.bciInvertX.Id = 16
        Me.bciInvertX.ImageOptions.Image = CType(resources.GetObject("bciInvertX.ImageOptions.Image"), System.Drawing.Image)
        Me.bciInvertX.Name = "bciInvertX"
        '
        'bbiClassificationX
        '
        Me.bbiClassificationX.Caption = "Classification"
        Me.bbiClassificationX.CategoryGuid = New System.Guid("a5a98ab8-b806-4811-992a-21c339778659")
        Me.bbiClassificationX.Id = 17
        Me.bbiClassificationX.ImageOptions.Image = CType(resources.GetObject("bbiClassificationX.ImageOptions.Image"), System.Drawing.Image)
        Me.bbiClassificationX.Name = "bbiClassificationX"
        '
        'BarHeaderItem1
        '
        Me.BarHeaderItem1.Caption = "Aggregation"
        Me.BarHeaderItem1.Id = 29
        Me.BarHeaderItem1.Name = "BarHeaderItem1"
        '
        'BarHeaderItem3
        '
        Me.BarHeaderItem3.Caption = "Grouping"
        Me.BarHeaderItem3.Id = 31
        Me.BarHeaderItem3.Name = "BarHeaderItem3"
        '
        'BarHeaderItem5
        '
        Me.BarHeaderItem5.Caption = "Display Options"
        Me.BarHeaderItem5.Id = 33
        Me.BarHeaderItem5.Name = "BarHeaderItem5"
        '
        'pacXAttr
        '
        Me.pacXAttr.AcceptsDates = True
        Me.pacXAttr.AcceptsNumbers = True
        Me.pacXAttr.AcceptsString = True
        Me.pacXAttr.AllowFiltering = True
        Me.pacXAttr.AllowRemove = False
        Me.pacXAttr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pacXAttr.AttributeCaption = ">> Drag Attributes here <<"
        Me.pacXAttr.CanToggleFilterStatus = False
        Me.pacXAttr.Caption = "Data Attribute"
        Me.pacXAttr.CustomAccepts = ""
        Me.pacXAttr.CustomDropDownControl = Me.pmXAttribute
        Me.pacXAttr.FilterDefinition = Nothing
        Me.pacXAttr.FilterEnabled = False
        Me.pacXAttr.HideDisplayOptionsHeader = False
        Me.pacXAttr.Location = New System.Drawing.Point(3, 6)
        Me.pacXAttr.MaximumSize = New System.Drawing.Size(900, 55)
        Me.pacXAttr.MinimumSize = New System.Drawing.Size(70, 55)
        Me.pacXAttr.Name = "pacXAttr"
        Me.pacXAttr.ShowClearButton = True
        Me.pacXAttr.Size = New System.Drawing.Size(264, 55)
        Me.pacXAttr.TabIndex = 2
        '
        'pmXAttribute
        '
        Me.pmXAttribute.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarHeaderItem5), New DevExpress.XtraBars.LinkPersistInfo(Me.bciInvertX), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiClassificationX)})
        Me.pmXAttribute.Manager = Me.bmMain
        Me.pmXAttribute.Name = "pmXAttribute"
        '
        'xAttrMenuItems
        '
        Me.xAttrMenuItems.Items.AddRange(New Krypton.Toolkit.KryptonContextMenuItemBase() {Me.KryptonContextMenuItem11, Me.KryptonContextMenuItem12})
        '
        'KryptonContextMenuItem11
        '
        Me.KryptonContextMenuItem11.CheckOnClick = True
        Me.KryptonContextMenuItem11.Text = "Invert"
        '
        'KryptonContextMenuItem12
        '
        Me.KryptonContextMenuItem12.Text = "Classification"
        '
        'pmDateGrouping
        '
        Me.pmDateGrouping.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarHeaderItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiNoAgg), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiCount), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSum), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiAverage), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiMin), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiMax), New DevExpress.XtraBars.LinkPersistInfo(Me.BarHeaderItem3), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiNone), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiSeconds), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiMinutes), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiHours), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiDays), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiWeeks), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiMonths), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiQuarters), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiYears)})
        Me.pmDateGrouping.Manager = Me.bmMain
        Me.pmDateGrouping.Name = "pmDateGrouping"
        '
        'ddbDateGrouping
        '
        Me.ddbDateGrouping.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddbDateGrouping.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Hide
        Me.ddbDateGrouping.DropDownControl = Me.pmDateGrouping
        Me.ddbDateGrouping.ImageOptions.Image = CType(resources.GetObject("ddbDateGrouping.ImageOptions.Image"), System.Drawing.Image)
        Me.ddbDateGrouping.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.ddbDateGrouping.Location = New System.Drawing.Point(3, 164)
        Me.ddbDateGrouping.MenuManager = Me.bmMain
        Me.ddbDateGrouping.Name = "ddbDateGrouping"
        Me.ddbDateGrouping.Size = New System.Drawing.Size(264, 30)
        Me.ddbDateGrouping.TabIndex = 38
        Me.ddbDateGrouping.Text = "Date Grouping"
        '
        'Bar1
        '
        Me.Bar1.BarName = "Custom 3"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 1
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.Text = "Custom 3"
        '
        'ddbTitleandScale
        '
        Me.ddbTitleandScale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddbTitleandScale.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Hide
        Me.ddbTitleandScale.ImageOptions.Image = CType(resources.GetObject("ddbTitleandScale.ImageOptions.Image"), System.Drawing.Image)
        Me.ddbTitleandScale.ImageOptions.SvgImageSize = New System.Drawing.Size(16, 16)
        Me.ddbTitleandScale.Location = New System.Drawing.Point(3, 128)
        Me.ddbTitleandScale.Name = "ddbTitleandScale"
        Me.ddbTitleandScale.Size = New System.Drawing.Size(264, 30)
        Me.ddbTitleandScale.TabIndex = 38
        Me.ddbTitleandScale.Text = "Custom Title and Scale"
        '
        'ucXControl
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ddbTitleandScale)
        Me.Controls.Add(Me.ddbDateGrouping)
        Me.Controls.Add(Me.pacSortAttr)
        Me.Controls.Add(Me.pacXAttr)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "ucXControl"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(271, 203)
        CType(Me.pmSortAgg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bmMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmXAttribute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pmDateGrouping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents KryptonContextMenuLinkLabel2 As Krypton.Toolkit.KryptonContextMenuLinkLabel
    Friend WithEvents KryptonContextMenuItems2 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItem3 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItems1 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItem1 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuSeparator1 As Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents KryptonContextMenuItem2 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItems3 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItem4 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuHeading1 As Krypton.Toolkit.KryptonContextMenuHeading
    Friend WithEvents KryptonContextMenuItems4 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItem5 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuSeparator2 As Krypton.Toolkit.KryptonContextMenuSeparator
    Friend WithEvents KryptonContextMenuItem6 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem7 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem8 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem9 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem10 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents pacXAttr As SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel
    Friend WithEvents KryptonContextMenuItems5 As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents pacSortAttr As SOLVEREX.Libraries.PlotAnythingCommon.PlotAttributeControlPanel
    Friend WithEvents ddbDateGrouping As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents pmDateGrouping As DevExpress.XtraBars.PopupMenu
    Friend WithEvents xAttrMenuItems As Krypton.Toolkit.KryptonContextMenuItems
    Friend WithEvents KryptonContextMenuItem11 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents KryptonContextMenuItem12 As Krypton.Toolkit.KryptonContextMenuItem
    Friend WithEvents pmXAttribute As DevExpress.XtraBars.PopupMenu
    Friend WithEvents pmSortAgg As DevExpress.XtraBars.PopupMenu
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents bmMain As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents bbiNone As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiSeconds As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiMinutes As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiHours As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiDays As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiWeeks As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiMonths As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiQuarters As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiYears As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiNoAgg As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiCount As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiSum As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiAverage As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiMin As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiMax As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciInvertX As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bbiClassificationX As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bciSortNoAgg As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciSortCount As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciSortMax As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciSortMin As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciSortSum As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciSortAverage As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents bciSortXDesc As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents BarHeaderItem1 As DevExpress.XtraBars.BarHeaderItem
    Friend WithEvents BarHeaderItem2 As DevExpress.XtraBars.BarHeaderItem
    Friend WithEvents BarHeaderItem3 As DevExpress.XtraBars.BarHeaderItem
    Friend WithEvents BarHeaderItem4 As DevExpress.XtraBars.BarHeaderItem
    Friend WithEvents BarHeaderItem5 As DevExpress.XtraBars.BarHeaderItem
    Friend WithEvents ddbTitleandScale As DevExpress.XtraEditors.DropDownButton

End Class
