Imports System.ComponentModel
Imports Melvevan.Libraries.VelviTia
Imports SOLVEREX.Libraries.GenXPlotCommon
Imports SOLVEREX.Libraries.GenXToolsCommon
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
Imports SOLVEREX.Libraries.PlotAnythingCommon
Imports SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase
Imports Row = SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cDisplayAttribute

''' <summary>
''' Binds the panel to one XAxisSettings object: each handler writes a user choice straight into it,
''' and the BeforePopup handlers copy the stored values back onto the menu check items each time a
''' menu opens. AxisSettings must be assigned before any panel or menu event fires, because every
''' handler here dereferences _xAxisSettings without a guard.
''' </summary>
Public Class ucXControl
    ''' <summary>
    ''' Raised with the current data attribute when the Classification menu item is clicked; the
    ''' listener decides what to show.
    ''' </summary>
    Public Event ShowClassifierProperties(ByVal oAttribute As cDisplayAttribute)
    ''' <summary>
    ''' Both attribute panels forward their acceptance query through this event; bAllowable is
    ''' ByRef, so a listener's answer flows back through the forwarding handler to the panel that
    ''' asked.
    ''' </summary>
    Public Event CheckAttribute(ByVal sender As Object, ByVal oXAttribute As cDisplayAttribute, ByRef bAllowable As Boolean)

    ''' <summary>
    ''' Nothing until the AxisSettings setter runs.
    ''' </summary>
    Private _xAxisSettings As XAxisSettings

    ''' <summary>
    ''' Copies the data panel's filter definition and its enabled flag into Main between BeginUpdate
    ''' and EndUpdate, so both values are written as one update rather than two separate ones.
    ''' </summary>
    Private Sub pacXAttr_FilterChanged() Handles pacXAttr.FilterChanged
        With _xAxisSettings.Main
            .BeginUpdate()
            .FilterDefinition = pacXAttr.FilterDefinition
            .ApplyLocalFilter = pacXAttr.FilterEnabled
            .EndUpdate(False)
        End With
    End Sub

    ''' <summary>
    ''' The same for the sort panel's filter, into Sort.
    ''' </summary>
    Private Sub pacSortAttr_FilterChanged() Handles pacSortAttr.FilterChanged
        With _xAxisSettings.Sort
            .BeginUpdate()
            .FilterDefinition = pacSortAttr.FilterDefinition
            .ApplyLocalFilter = pacSortAttr.FilterEnabled
            .EndUpdate(False)
        End With
    End Sub

    ''' <summary>
    ''' Hidden from designer serialization, so the settings object is never written into
    ''' InitializeComponent and must be supplied at run time.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property AxisSettings() As XAxisSettings
        Get
            Return _xAxisSettings
        End Get
        Set(ByVal value As XAxisSettings)
            ' The field is assigned first because SetGroupingButtonCaption, called at the end of
            ' this setter, reads it. The setter then subscribes to PropertyChanged and pushes the
            ' stored attributes, filters, Invert flag and date grouping caption into the controls.
            _xAxisSettings = value
            AddHandler _xAxisSettings.PropertyChanged, AddressOf XAxisPropertyChanged
            pacXAttr.InitializeButton(_xAxisSettings.Main.Attribute, _xAxisSettings.Main.FilterDefinition, _xAxisSettings.Main.ApplyLocalFilter)
            bciInvertX.Checked = _xAxisSettings.Options.HasFlag(Enums.XAxisOptions.Inverted)
            pacSortAttr.InitializeButton(_xAxisSettings.Sort.Attribute, _xAxisSettings.Sort.FilterDefinition, _xAxisSettings.Sort.ApplyLocalFilter)
            SetGroupingButtonCaption()
        End Set
    End Property

    ''' <summary>
    ''' Read live from the data panel, so it can differ from Main.Attribute until
    ''' pacXAttr_AttributeChanged has copied it across.
    ''' </summary>
    Public ReadOnly Property XAttribute() As Row
        Get
            Return pacXAttr.Attribute
        End Get
    End Property

    ''' <summary>
    ''' Passes the panel's query on with this control as sender; any value a listener assigns to
    ''' bAllowable is returned through the ByRef parameter.
    ''' </summary>
    Private Sub pacXAttr_CheckAttribute(ByVal oAttribute As cDisplayAttribute, ByRef bAllowable As Boolean) Handles pacXAttr.CheckAttribute
        RaiseEvent CheckAttribute(Me, oAttribute, bAllowable)
    End Sub

    ''' <summary>
    ''' Clears the custom Min and Max before storing the new data attribute, so scale limits chosen
    ''' for the previous attribute are not kept. All three writes sit inside one
    ''' BeginUpdate/EndUpdate pair.
    ''' </summary>
    Private Sub pacXAttr_AttributeChanged() Handles pacXAttr.AttributeChanged
        _xAxisSettings.BeginUpdate()
        _xAxisSettings.CustomXProperties.Min = Nothing
        _xAxisSettings.CustomXProperties.Max = Nothing
        _xAxisSettings.Main.Attribute = pacXAttr.Attribute
        _xAxisSettings.EndUpdate(False)
    End Sub

    ''' <summary>
    ''' Sends the attribute currently held by the data panel, read through XAttribute.
    ''' </summary>
    Private Sub bbiClassificationX_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiClassificationX.ItemClick
        RaiseEvent ShowClassifierProperties(XAttribute)
    End Sub

    ''' <summary>
    ''' Copies the check item's current Checked state into the Invert option flag through SetFlag.
    ''' </summary>
    Private Sub bciInvertX_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciInvertX.ItemClick
        _xAxisSettings.SetFlag(Enums.XAxisOptions.Inverted, bciInvertX.Checked)
    End Sub

    ''' <summary>
    ''' Opens the title and scale dialog modally, with the same width as the button and directly
    ''' below it. With the button's Left at 3, as laid out in the designer, the point is (0, Height)
    ''' in the button's own coordinates, which is its bottom-left corner. The dialog receives
    ''' CustomXProperties, the object whose Min and Max pacXAttr_AttributeChanged clears.
    ''' </summary>
    Private Sub ddbTitleandScale_Click(sender As Object, e As EventArgs) Handles ddbTitleandScale.Click
        Dim frm As New frmTitlesandScale
        frm.Width = ddbTitleandScale.Width
        frm.Location = ddbTitleandScale.PointToScreen(New Point(ddbTitleandScale.Left - 3, ddbTitleandScale.Size.Height))
        frm.Initialize("Argument", _xAxisSettings.CustomXProperties)
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Read live from the sort panel.
    ''' </summary>
    Public ReadOnly Property SortAttribute() As Row
        Get
            Return pacSortAttr.Attribute
        End Get
    End Property

    ''' <summary>
    ''' Stores the sort panel's attribute in Sort; this is the only handler that writes
    ''' Sort.Attribute.
    ''' </summary>
    Private Sub pacSortAttr_AttributeChanged() Handles pacSortAttr.AttributeChanged
        _xAxisSettings.Sort.Attribute = pacSortAttr.Attribute
    End Sub

    Private Sub pacSortAttr_CheckAttribute(ByVal oAttribute As cDisplayAttribute, ByRef bAllowable As Boolean) Handles pacSortAttr.CheckAttribute
        RaiseEvent CheckAttribute(Me, oAttribute, bAllowable)
    End Sub

    ''' <summary>
    ''' Maps the check state to the stored sort order: checked gives Desc and unchecked gives Asc.
    ''' </summary>
    Private Sub kcmSortDescending_Execute(sender As Object, e As EventArgs) Handles bciSortXDesc.ItemClick
        If bciSortXDesc.Checked Then
            _xAxisSettings.SortOrder = SortOrderEnum.Descending
        Else
            _xAxisSettings.SortOrder = SortOrderEnum.Ascending
        End If
    End Sub

    ''' <summary>
    ''' Appends the sort aggregate and the sort order to the caption text the panel passes in. For
    ''' example, with Sum and Desc the text gets " (Sum) (Desc)"; with None and Asc the aggregate
    ''' part is empty and only " (Asc)" is added.
    ''' </summary>
    Private Sub pacSortAttr_GetCustomText(ByRef sText As String) Handles pacSortAttr.GetCustomText
        Dim sXAgg As String

        Select Case _xAxisSettings.SortAggregateType
            Case Is = AggregateType.None
                sXAgg = ""
            Case Else
                sXAgg = " (" & _xAxisSettings.SortAggregateType.ToString & ")"
        End Select

        sText += sXAgg & " (" & CStr(IIf(_xAxisSettings.SortOrder = SortOrderEnum.Ascending, "Asc", "Desc")) & ")"
    End Sub

    ''' <summary>
    ''' Each sort aggregate item stores its AggregateType and then calls SetButtonState on the sort
    ''' panel; the Count, Sum, Min, Max and Average handlers below follow the same two steps.
    ''' </summary>
    Private Sub bciSortNoAgg_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSortNoAgg.ItemClick
        _xAxisSettings.SortAggregateType = AggregateType.None
        pacSortAttr.SetButtonState()
    End Sub

    Private Sub kcmSortAggCount_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSortCount.ItemClick
        _xAxisSettings.SortAggregateType = AggregateType.Count
        pacSortAttr.SetButtonState()
    End Sub

    Private Sub kcmSortAggSum_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSortSum.ItemClick
        _xAxisSettings.SortAggregateType = AggregateType.Sum
        pacSortAttr.SetButtonState()
    End Sub

    Private Sub kcmSortAggMin_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSortMin.ItemClick
        _xAxisSettings.SortAggregateType = AggregateType.Min
        pacSortAttr.SetButtonState()
    End Sub

    Private Sub kcmSortAggMax_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSortMax.ItemClick
        _xAxisSettings.SortAggregateType = AggregateType.Max
        pacSortAttr.SetButtonState()
    End Sub

    Private Sub kcmSortAggAverage_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSortAverage.ItemClick
        _xAxisSettings.SortAggregateType = AggregateType.Average
        pacSortAttr.SetButtonState()
    End Sub

    ''' <summary>
    ''' Rebuilds the aggregate checks from the stored SortAggregateType every time the menu opens,
    ''' so exactly one item is checked even if the value was changed elsewhere, for example through
    ''' AxisSettings.
    ''' </summary>
    Private Sub pmSortAgg_BeforePopup(sender As Object, e As CancelEventArgs) Handles pmSortAgg.BeforePopup
        bciSortNoAgg.Checked = _xAxisSettings.SortAggregateType = AggregateType.None
        bciSortAverage.Checked = _xAxisSettings.SortAggregateType = AggregateType.Average
        bciSortCount.Checked = _xAxisSettings.SortAggregateType = AggregateType.Count
        bciSortMax.Checked = _xAxisSettings.SortAggregateType = AggregateType.Max
        bciSortMin.Checked = _xAxisSettings.SortAggregateType = AggregateType.Min
        bciSortSum.Checked = _xAxisSettings.SortAggregateType = AggregateType.Sum
    End Sub
    ''' <summary>
    ''' Resets the caption to its base text before appending, so repeated calls never stack
    ''' suffixes. With no aggregate and grouping Days it reads "Date Grouping (Days)"; with Sum and
    ''' Months it reads "Date Grouping (Sum by Months)".
    ''' </summary>
    Private Sub SetGroupingButtonCaption()
        ddbDateGrouping.Text = "Date Grouping"
        Select Case _xAxisSettings.DateAggregateType
            Case Is = AggregateType.None
                ddbDateGrouping.Text &= String.Format(" ({0})", _xAxisSettings.DateGrouping.ToString)
            Case Else
                ddbDateGrouping.Text &= String.Format(" ({0} by {1})", _xAxisSettings.DateAggregateType.ToString, _xAxisSettings.DateGrouping.ToString)
        End Select

    End Sub

    ''' <summary>
    ''' Every time-bucket item first replaces an aggregate of None with Sum and then sets the
    ''' grouping, so choosing a bucket never leaves the aggregate at None. An aggregate the user
    ''' already chose is kept.
    ''' </summary>
    Private Sub HoursToolStripMenuItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiHours.ItemClick
        If _xAxisSettings.DateAggregateType = AggregateType.None Then _xAxisSettings.DateAggregateType = AggregateType.Sum
        _xAxisSettings.DateGrouping = Enums.DateGroupingType.Hours

    End Sub

    Private Sub MinutesToolStripMenuItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiMinutes.ItemClick
        If _xAxisSettings.DateAggregateType = AggregateType.None Then _xAxisSettings.DateAggregateType = AggregateType.Sum
        _xAxisSettings.DateGrouping = Enums.DateGroupingType.Minutes
    End Sub

    Private Sub bbiSeconds_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiSeconds.ItemClick
        If _xAxisSettings.DateAggregateType = AggregateType.None Then _xAxisSettings.DateAggregateType = AggregateType.Sum
        _xAxisSettings.DateGrouping = Enums.DateGroupingType.Seconds
    End Sub

    Private Sub DailyToolStripMenuItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiDays.ItemClick
        If _xAxisSettings.DateAggregateType = AggregateType.None Then _xAxisSettings.DateAggregateType = AggregateType.Sum
        _xAxisSettings.DateGrouping = Enums.DateGroupingType.Days
    End Sub

    Private Sub WeeklyToolStripMenuItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiWeeks.ItemClick
        If _xAxisSettings.DateAggregateType = AggregateType.None Then _xAxisSettings.DateAggregateType = AggregateType.Sum
        _xAxisSettings.DateGrouping = Enums.DateGroupingType.Weeks
    End Sub

    Private Sub MonthlyToolStripMenuItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiMonths.ItemClick
        If _xAxisSettings.DateAggregateType = AggregateType.None Then _xAxisSettings.DateAggregateType = AggregateType.Sum
        _xAxisSettings.DateGrouping = Enums.DateGroupingType.Months
    End Sub

    Private Sub QuaterlyToolStripMenuItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiQuarters.ItemClick
        If _xAxisSettings.DateAggregateType = AggregateType.None Then _xAxisSettings.DateAggregateType = AggregateType.Sum
        _xAxisSettings.DateGrouping = Enums.DateGroupingType.Quarters
    End Sub

    Private Sub YearlyToolStripMenuItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiYears.ItemClick
        If _xAxisSettings.DateAggregateType = AggregateType.None Then _xAxisSettings.DateAggregateType = AggregateType.Sum
        _xAxisSettings.DateGrouping = Enums.DateGroupingType.Years
    End Sub

    ''' <summary>
    ''' Clearing the grouping leaves DateAggregateType as it was.
    ''' </summary>
    Private Sub bbiNone_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiNone.ItemClick
        _xAxisSettings.DateGrouping = Enums.DateGroupingType.None
    End Sub

    ''' <summary>
    ''' The aggregate items change only DateAggregateType and never touch DateGrouping, so choosing
    ''' No Aggregation keeps the current bucket.
    ''' </summary>
    Private Sub CountToolStripMenuItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiCount.ItemClick
        _xAxisSettings.DateAggregateType = AggregateType.Count
    End Sub

    Private Sub AverageToolStripMenuItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiAverage.ItemClick
        _xAxisSettings.DateAggregateType = AggregateType.Average
    End Sub

    Private Sub MinimumToolStripMenuItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiMin.ItemClick
        _xAxisSettings.DateAggregateType = AggregateType.Min
    End Sub

    Private Sub MaximumToolStripMenuItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiMax.ItemClick
        _xAxisSettings.DateAggregateType = AggregateType.Max
    End Sub

    Private Sub SumToolStripMenuItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiSum.ItemClick
        _xAxisSettings.DateAggregateType = AggregateType.Sum
    End Sub

    Private Sub NoAggregationToolStripMenuItem_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiNoAgg.ItemClick
        _xAxisSettings.DateAggregateType = AggregateType.None
    End Sub

    ''' <summary>
    ''' Recomputes both check groups from the stored settings when the menu opens. The grouping
    ''' items share GroupIndex 2 and the aggregate items share GroupIndex 1, so each group shows a
    ''' single checked entry.
    ''' </summary>
    Private Sub pmDateGrouping_BeforePopup(sender As Object, e As CancelEventArgs) Handles pmDateGrouping.BeforePopup
        bbiNone.Checked = _xAxisSettings.DateGrouping = Enums.DateGroupingType.None
        bbiSeconds.Checked = _xAxisSettings.DateGrouping = Enums.DateGroupingType.Seconds
        bbiMinutes.Checked = _xAxisSettings.DateGrouping = Enums.DateGroupingType.Minutes
        bbiHours.Checked = _xAxisSettings.DateGrouping = Enums.DateGroupingType.Hours
        bbiDays.Checked = _xAxisSettings.DateGrouping = Enums.DateGroupingType.Days
        bbiWeeks.Checked = _xAxisSettings.DateGrouping = Enums.DateGroupingType.Weeks
        bbiMonths.Checked = _xAxisSettings.DateGrouping = Enums.DateGroupingType.Months
        bbiQuarters.Checked = _xAxisSettings.DateGrouping = Enums.DateGroupingType.Quarters
        bbiYears.Checked = _xAxisSettings.DateGrouping = Enums.DateGroupingType.Years

        bbiNoAgg.Checked = _xAxisSettings.DateAggregateType = AggregateType.None
        bbiAverage.Checked = _xAxisSettings.DateAggregateType = AggregateType.Average
        bbiCount.Checked = _xAxisSettings.DateAggregateType = AggregateType.Count
        bbiMax.Checked = _xAxisSettings.DateAggregateType = AggregateType.Max
        bbiMin.Checked = _xAxisSettings.DateAggregateType = AggregateType.Min
        bbiSum.Checked = _xAxisSettings.DateAggregateType = AggregateType.Sum
    End Sub
    ''' <summary>
    ''' Keeps the invert check, the date grouping caption and the sort caption in step with the settings.
    ''' </summary>
    Private Sub XAxisPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case "Options"
                bciInvertX.Checked = _xAxisSettings.Options.HasFlag(Enums.XAxisOptions.Inverted)
            Case "DateGrouping", "DateAggregateType"
                SetGroupingButtonCaption()
            Case "SortOrder", "SortAggregateType"
                pacSortAttr.SetButtonState()
        End Select
    End Sub
End Class
