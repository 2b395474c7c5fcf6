Imports System.Drawing
Imports DevExpress.Utils
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraCharts
Imports SOLVEREX.Libraries.GenXPlotCommon
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes

''' <summary>
''' Drives a DevExpress ChartControl as a pie or doughnut chart from a cPlotSettings object.
''' RebuildPlot is the entry point. It asks the host, through a delegate, for a cAxisDataManager and
''' has it build the data. It then binds that data to the chart's series template and applies view,
''' legend, label and title settings in that order. The Update methods can also be called alone
''' after a settings change, but UpdateLabelMode edits the series title that AddPlotData adds, so a
''' rebuild must have run first. A BoundDataChanged handler keeps slice names from repeating in the
''' legend across the per-group series.
''' </summary>
Public Class cChartCreator
    Public Delegate Sub DataUpdated_Delegate(oAttr As cDisplayAttribute)
    ''' <summary>
    ''' The host fills the ByRef argument with the data manager for the given settings; RebuildPlot
    ''' calls BuildPlotData on it right away, so it must not be left Nothing.
    ''' </summary>
    Public Delegate Sub RequestAxisDataManger_Delegate(oPlotSettings As cPlotSettings, ByRef oAxisDataManager As cAxisDataManager)

    ''' <summary>
    ''' Passed unchanged to each XColorizer that AddPlotData creates.
    ''' </summary>
    Protected m_fRequestColor As cDisplayAttribute.RequestColor_Delegate
    ReadOnly m_fRequestAxisDataManger As cChartCreator.RequestAxisDataManger_Delegate
    Protected WithEvents _chart As ChartControl
    Protected m_bDemoMode As Boolean
    Private m_oPlotSettings As cPlotSettings
    ''' <summary>
    ''' Nothing until the first RebuildPlot that gets past the attribute check; the AxisDataManager
    ''' property returns it as it is.
    ''' </summary>
    Private m_oAxisDataMan As cAxisDataManager

    ''' <summary>
    ''' ShowEmptyChart indexes Titles(0) without a guard, so the chart passed in is expected to
    ''' already carry at least one chart title.
    ''' </summary>
    Public Sub New(oChart As ChartControl, oPlotSettings As cPlotSettings, bDemoMode As Boolean,
                   fRequestAxisDataManger As cChartCreator.RequestAxisDataManger_Delegate, fRequestColor As cDisplayAttribute.RequestColor_Delegate)
        _chart = oChart
        m_oPlotSettings = oPlotSettings
        m_bDemoMode = bDemoMode
        m_fRequestColor = fRequestColor
        m_fRequestAxisDataManger = fRequestAxisDataManger

        ' Hooked for the chart's lifetime, so CustomizeSeries runs again each time the
        ' template-generated series are rebound.
        AddHandler _chart.BoundDataChanged, AddressOf CustomizeSeries
        m_oPlotSettings = oPlotSettings
    End Sub

    ''' <summary>
    ''' A non-empty custom title is used verbatim. Otherwise the title is built from display names:
    ''' slice Region, value Sales and group Year give "Region vs Sales per Year", and with no group
    ''' it is just "Region vs Sales". The Slice and Value attributes must be set in that case.
    ''' </summary>
    Public ReadOnly Property ChartTitle As String
        Get
            Dim sTitle As String = ""
            If m_oPlotSettings.TitleSettings.ChartCustomTitle <> "" Then
                sTitle = m_oPlotSettings.TitleSettings.ChartCustomTitle
            Else
                sTitle = m_oPlotSettings.Slice.Attribute.DisplayName & " vs " & m_oPlotSettings.Value.Attribute.DisplayName
                If Not (IsNothing(m_oPlotSettings.Group.Attribute)) Then
                    sTitle = sTitle & " per " & m_oPlotSettings.Group.Attribute.DisplayName
                End If
            End If
            Return sTitle
        End Get
    End Property

    Public ReadOnly Property AxisDataManager As cAxisDataManager
        Get
            Return m_oAxisDataMan
        End Get
    End Property

    ''' <summary>
    ''' Optional overrides pass straight to BuildPlotData. With no slice or value attribute the
    ''' chart is shown empty, and nothing else, including the data manager, is touched.
    ''' </summary>
    Public Sub RebuildPlot(Optional lstPreFilterOverrides As List(Of String) = Nothing)
        If IsNothing(m_oPlotSettings.Slice.Attribute) OrElse
           IsNothing(m_oPlotSettings.Value.Attribute) Then
            ShowEmptyChart(_chart)
            Exit Sub
        End If

        ' Old series are removed before the new data is bound.
        SetChartOptions()

        ' The delegate may replace m_oAxisDataMan with another instance through ByRef, so the
        ' field is only read after this call.
        m_fRequestAxisDataManger(m_oPlotSettings, m_oAxisDataMan)
        m_oAxisDataMan.BuildPlotData(lstPreFilterOverrides)

        ' Order matters: AddPlotData replaces the series view, so the option, legend, label and
        ' title updates must follow it or they would be applied to a view that is thrown away.
        AddPlotData()
        UpdateChartOptions()
        UpdateLegendOptions()
        UpdateLabelMode()
        UpdateChartTitles()
    End Sub

#Region "Update UI"

    ''' <summary>
    ''' Alignment picks the chart edge and Position picks inside or outside the plot area. For
    ''' example, Right plus Outside gives vertical Center, horizontal RightOutside and items stacked
    ''' TopToBottom.
    ''' </summary>
    Public Sub UpdateLegendOptions()
        If m_oPlotSettings.LegendSettings.Visible = True Then
            _chart.Legend.Visibility = DefaultBoolean.True
        Else
            _chart.Legend.Visibility = DefaultBoolean.False
        End If

        ' Top and bottom edges centre the legend horizontally and run items left to right; left
        ' and right edges centre it vertically and stack items. An unmatched Alignment or Position
        ' value leaves the earlier setting in place.
        Select Case m_oPlotSettings.LegendSettings.Alignment
            Case LegendSettings.AlignmentEnum.Top
                _chart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Center
                _chart.Legend.Direction = LegendDirection.LeftToRight

                Select Case m_oPlotSettings.LegendSettings.Position
                    Case LegendSettings.PositionEnum.Inside
                        _chart.Legend.AlignmentVertical = LegendAlignmentVertical.Top
                    Case LegendSettings.PositionEnum.Outside
                        _chart.Legend.AlignmentVertical = LegendAlignmentVertical.TopOutside
                End Select

            Case LegendSettings.AlignmentEnum.Bottom
                _chart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Center
                _chart.Legend.Direction = LegendDirection.LeftToRight

                Select Case m_oPlotSettings.LegendSettings.Position
                    Case LegendSettings.PositionEnum.Inside
                        _chart.Legend.AlignmentVertical = LegendAlignmentVertical.Bottom
                    Case LegendSettings.PositionEnum.Outside
                        _chart.Legend.AlignmentVertical = LegendAlignmentVertical.BottomOutside
                End Select

            Case LegendSettings.AlignmentEnum.Left
                _chart.Legend.AlignmentVertical = LegendAlignmentVertical.Center
                _chart.Legend.Direction = LegendDirection.TopToBottom

                Select Case m_oPlotSettings.LegendSettings.Position
                    Case LegendSettings.PositionEnum.Inside
                        _chart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Left
                    Case LegendSettings.PositionEnum.Outside
                        _chart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.LeftOutside
                End Select

            Case LegendSettings.AlignmentEnum.Right
                _chart.Legend.AlignmentVertical = LegendAlignmentVertical.Center
                _chart.Legend.Direction = LegendDirection.TopToBottom

                Select Case m_oPlotSettings.LegendSettings.Position
                    Case LegendSettings.PositionEnum.Inside
                        _chart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Right
                    Case LegendSettings.PositionEnum.Outside
                        _chart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.RightOutside
                End Select

        End Select
    End Sub

    ''' <summary>
    ''' Only doughnut-type views are changed; a view of any other type is left as it is.
    ''' </summary>
    Public Sub UpdateChartOptions()
        'Process nested doughnut option
        If TypeOf (_chart.SeriesTemplate.View) Is NestedDoughnutSeriesView Then
            With CType(_chart.SeriesTemplate.View, NestedDoughnutSeriesView)
                .InnerIndent = 5
            End With
        End If
        'Process regular doughnut option and inside radius size
        If TypeOf (_chart.SeriesTemplate.View) Is DoughnutSeriesView Then
            With CType(_chart.SeriesTemplate.View, DoughnutSeriesView)
                ' InsideRadius goes straight through as the hole size in percent.
                .HoleRadiusPercent = m_oPlotSettings.InsideRadius
                ' Explode values above 1 are used as given, so 10 separates every slice by 10
                ' percent. A value of 0 or 1 falls to the near-zero distance below, with all
                ' slices still in explode mode.
                If m_oPlotSettings.ExplodePercentage > 1 Then
                    .ExplodedDistancePercentage = m_oPlotSettings.ExplodePercentage
                    .ExplodeMode = PieExplodeMode.All
                Else
                    .ExplodedDistancePercentage = 0.0001
                    .ExplodeMode = PieExplodeMode.All
                End If
                ' Stops users from pulling slices out with the mouse, so the chart keeps the
                ' configured explode setting.
                .RuntimeExploding = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Builds the slice label pattern from the LabelSettings flags in the fixed order name, value,
    ''' percentage, joined by ": ". For example, names plus percentages give "{A}: {VP:p0}", and all
    ''' three flags with a value DisplayFormat of n2 give "{A}: {V:n2}: {VP:p0}". With no flag set,
    ''' the pattern stays empty.
    ''' </summary>
    Public Sub UpdateLabelMode()
        'reset label pattern
        _chart.SeriesTemplate.Label.TextPattern = ""
        ' Pattern and overlap settings are reset first because the template keeps them between
        ' calls, and the appends below would otherwise pile up.
        _chart.SeriesTemplate.Label.ResolveOverlappingMinIndent = 5
        _chart.SeriesTemplate.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
        'make it so user can only select both name and value
        If m_oPlotSettings.LabelSettings.HasFlag(LabelSettings.LabelFormatEnum.Names) Then
            _chart.SeriesTemplate.Label.TextPattern = "{A}"
        End If
        'add value to pattern if part of labelsettings
        If m_oPlotSettings.LabelSettings.HasFlag(LabelSettings.LabelFormatEnum.Values) Then
            If _chart.SeriesTemplate.Label.TextPattern <> "" Then
                _chart.SeriesTemplate.Label.TextPattern &= ": "
            End If
            ' Value.Attribute must be set here, because its DisplayFormat goes inside the value
            ' placeholder.
            _chart.SeriesTemplate.Label.TextPattern &= "{V:" & m_oPlotSettings.Value.Attribute.DisplayFormat & "}"
        End If
        'add percentage to pattern if part of labelsettings
        If m_oPlotSettings.LabelSettings.HasFlag(LabelSettings.LabelFormatEnum.Percentages) Then
            If _chart.SeriesTemplate.Label.TextPattern <> "" Then
                _chart.SeriesTemplate.Label.TextPattern &= ": "
            End If
            ' p0 shows each slice's share of its series as a whole-number percent.
            _chart.SeriesTemplate.Label.TextPattern &= "{VP:p0}"
        End If
        'set font here to apply label setting change
        _chart.SeriesTemplate.Label.Font = m_oPlotSettings.LabelSettings.LabelFont.GetFont
        'Hiding labels if user selects None
        If m_oPlotSettings.LabelSettings.SliceLabelMode = LabelSettings.SliceLabelModeEnum.None Then
            _chart.SeriesTemplate.LabelsVisibility = DefaultBoolean.False
        Else
            _chart.SeriesTemplate.LabelsVisibility = DefaultBoolean.True
        End If

        ' Label position and series title are set only for a doughnut label. The view cast below
        ' then expects a DoughnutSeriesView whose first title AddPlotData has already added.
        If TypeOf (_chart.SeriesTemplate.Label) Is DoughnutSeriesLabel Then
            'if series has doughnut label set setup position for label based on user input
            With CType(_chart.SeriesTemplate.Label, DoughnutSeriesLabel)
                'set position for index for the slice labels
                Select Case m_oPlotSettings.LabelSettings.SliceLabelMode
                    Case LabelSettings.SliceLabelModeEnum.None
                        'do nothing here, set above because logic is same for all elements
                    Case LabelSettings.SliceLabelModeEnum.Inside
                        .Position = PieSeriesLabelPosition.Inside
                    Case LabelSettings.SliceLabelModeEnum.Outside
                        .Position = PieSeriesLabelPosition.Outside
                    Case LabelSettings.SliceLabelModeEnum.TwoColumns
                        .Position = PieSeriesLabelPosition.TwoColumns
                    Case LabelSettings.SliceLabelModeEnum.Radial
                        .Position = PieSeriesLabelPosition.Radial
                End Select
            End With
            'if series has doughnut series set up the series title, shown only when grouping by something
            With CType(_chart.SeriesTemplate.View, DoughnutSeriesView).Titles(0)
                ' {S} shows the series name, which AddPlotData prefixes with the group display
                ' name. The title is hidden when no group attribute is set.
                .Text = "{S}"
                .Font = m_oPlotSettings.LabelSettings.LabelFont.GetFont(FontStyle.Bold)
                If m_oPlotSettings.Group.Attribute Is Nothing _
                    Then
                    .Visibility = DefaultBoolean.False
                Else
                    .Visibility = DefaultBoolean.True
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Any exception, for example from a chart with no title at index 0, is caught and ignored, and
    ''' the titles stay as they were.
    ''' </summary>
    Public Sub UpdateChartTitles()
        Try
            Dim oTitle As ChartTitle = _chart.Titles(0)
            'set visibility
            If m_oPlotSettings.TitleSettings.ShowTitle Then
                _chart.Titles(0).Visibility = DefaultBoolean.True
            Else
                _chart.Titles(0).Visibility = DefaultBoolean.False
            End If
            'set properties
            oTitle.Text = ChartTitle
            oTitle.Font = m_oPlotSettings.TitleSettings.TitleFont.GetFont
            'Add demo mode to chart title if is set to true
            If m_bDemoMode Then
                ' The markers are added after the text is reset from ChartTitle, so repeated calls
                ' never stack them.
                oTitle.Text = "**DEMO** " & oTitle.Text & " **DEMO**"
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Binds the data manager's rows to the series template between BeginInit and EndInit, so the
    ''' chart lays itself out once. The template spawns one series per distinct Group value, taking
    ''' slice names from X, sizes from Y and colour keys from X.
    ''' </summary>
    Private Sub AddPlotData()
        _chart.BeginInit()
        'Create AxisDataSource query.
        Dim oDataSource = m_oAxisDataMan.GetPlotData(Of PlotDataResult)
        _chart.DataSource = oDataSource

        'Names should always be shown in legend, but if user hides labels we will hide those in legend later
        _chart.SeriesTemplate.LegendTextPattern = "{A}"
        'override defined view for pie chart depending on user setting for nested doughnut
        If m_oPlotSettings.Nested Then
            'this means there is a subgroup attribute to apply and they want to show all of the data in one chart using nested doughnuts
            _chart.SeriesTemplate.View = New NestedDoughnutSeriesView
        Else
            'remove any nested charts from before and show on selected subgroup
            _chart.SeriesTemplate.View = New DoughnutSeriesView
        End If

        'set series title
        With CType(_chart.SeriesTemplate.View, PieSeriesViewBase)
            With .Titles
                ' The view is new on every call, so its title list holds only this title, which
                ' UpdateLabelMode later edits as Titles(0).
                Dim oTitle As New DevExpress.XtraCharts.SeriesTitle
                oTitle.Text = "{S}"
                oTitle.Font = m_oPlotSettings.LabelSettings.LabelFont.GetFont(FontStyle.Bold)
                .Add(oTitle)
            End With
        End With

        'Set the DataMember Property values.
        _chart.SeriesDataMember = "Group"
        'Scale the Series Name Template.

        If (Not (m_oAxisDataMan.GroupAttribute Is Nothing)) Then
            ' Series names become the group display name, ": " and the group value. With no group
            ' attribute, BeginText keeps whatever it held before.
            _chart.SeriesNameTemplate.BeginText = m_oAxisDataMan.GroupAttribute.DisplayName & ": "
        End If

        _chart.SeriesTemplate.ArgumentDataMember = "X"
        _chart.SeriesTemplate.ValueDataMembers.AddRange(New String() {"Y"})
        _chart.SeriesTemplate.ColorDataMember = "X"
        ' The colorizer receives the slice attribute and the colour delegate, and ColorDataMember
        ' feeds it each point's X value.
        _chart.SeriesTemplate.View.Colorizer = New XColorizer(m_oAxisDataMan.XAttribute, m_fRequestColor)
        _chart.EndInit()
    End Sub

    ''' <summary>
    ''' Shared, so callers can blank a chart without an instance. It shows the prompt text, clears
    ''' the series, empties the first title and forces a repaint.
    ''' </summary>
    Public Shared Sub ShowEmptyChart(chrt As ChartControl)
        chrt.EmptyChartText.Text = "To get started, Drag attributes to the Control Panel."
        chrt.DataSource = Nothing
        chrt.SeriesDataMember = ""
        chrt.Series.Clear()
        chrt.Titles(0).Text = ""
        chrt.Invalidate()
    End Sub

    Private Sub SetChartOptions()
        _chart.Series.Clear()
        _chart.CrosshairEnabled = DefaultBoolean.False
    End Sub

    Private Sub CustomizeSeries(sender As Object, e As EventArgs)
        ' Only the first series keeps legend entries, so slice names shared across groups are
        ' listed once; a chart with one series or none is left alone.
        Dim oSeries = _chart.Series.Cast(Of Series).Skip(1) 'skip the context series
        If Not (oSeries.Any()) Then Exit Sub

        oSeries.ForEach(Sub(s) s.ShowInLegend = False)
    End Sub
End Class
