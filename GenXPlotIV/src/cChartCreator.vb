Imports System.Text
Imports DevExpress.Charts.Native
Imports DevExpress.XtraCharts
Imports Melvevan.Libraries.VelviTia
Imports SOLVEREX.Controls.DevExpressExtensions.Chart
Imports SOLVEREX.Libraries.GenXPlotCommon
Imports SOLVEREX.Libraries.GenXToolsCommon.CustomProperties
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
Imports SOLVEREX.Libraries.PlotAnythingCommon

Public Class cChartCreator
    Inherits Progress.ProgressReporterBase

    Protected m_fRequestColor As cDisplayAttribute.RequestColor_Delegate
    Protected m_fRequestSymbol As cDisplayAttribute.RequestSymbol_Delegate
    Protected WithEvents m_oChart As ChartControl
    Protected m_bDemoMode As Boolean
    Private m_oPlotSettings As PlotSettings
    Private _axisDataManagers As Dictionary(Of String, AxisDataManager)
    Private Const MIN_SIZE As Integer = 1
    Private Const MAX_SIZE As Integer = 2

    Public Sub New(ByVal oChart As ChartControl, oPlotSettings As PlotSettings, ByVal bDemoMode As Boolean, ByVal fRequestAxisDataManger As RequestAxisDataManger_Delegate, ByVal fRequestColor As cDisplayAttribute.RequestColor_Delegate, ByVal fRequestSymbol As cDisplayAttribute.RequestSymbol_Delegate, ByVal fDataAvailable As Action(Of AxisDataManager))
        m_oChart = oChart
        m_oPlotSettings = oPlotSettings
        m_bDemoMode = bDemoMode
        m_fRequestColor = fRequestColor
        m_fRequestAxisDataManger = fRequestAxisDataManger
        m_fDataAvailable = fDataAvailable
        m_fRequestSymbol = fRequestSymbol
    End Sub

    Public Shared Sub ShowEmptyChart(chrt As ChartControl)
        DirectCast(chrt.EmptyChartText, Title).Text = "To get started, Drag attributes to the Argument Axis and Axes and Curves Tree."
        chrt.Series.Clear()
        DirectCast(chrt.Titles(0), Title).Text = ""
        chrt.Invalidate()
    End Sub


    ''' <summary>
    ''' Starts each rebuild from a clean diagram: it removes constant lines, secondary Y axes,
    ''' panes, annotations and series, then applies fixed crosshair, legend, title and caching
    ''' options between BeginInit and EndInit. The diagram can be Nothing here when the chart holds
    ''' no series, which is why the first clean-up is guarded.
    ''' </summary>
    Protected Sub SetChartOptions()
        m_oChart.BeginInit()

        If ChartDiagram() IsNot Nothing Then
            ' Only the primary axis keeps its constant lines between rebuilds, so they are cleared
            ' here. ApplyYAxisOptions then adds a new zero line on every rebuild, as the axis
            ' starts without one. Secondary axes need no such step because they are
            ' removed whole on the next line.
            ChartDiagram.AxisY.ConstantLines.Clear()
            ChartDiagram.SecondaryAxesY.Clear()
            ' Panes are rebuilt by UpdateTracks, which RebuildPlot calls straight after this
            ' method.
            ChartDiagram.Panes.Clear()
        End If

        ' Removes the trend label annotations that CreateTrendData added on the previous build.
        m_oChart.ClearAnnotations()
        m_oChart.Series.Clear()

        ' -- CROSSHAIRS ------------------------------------------------------------
        m_oChart.CrosshairOptions.ShowArgumentLabels = True
        m_oChart.CrosshairOptions.ShowValueLabels = False
        m_oChart.CrosshairOptions.ShowValueLine = True
        m_oChart.CrosshairOptions.ShowOnlyInFocusedPane = False
        ' Crosshair labels follow only the series nearest the cursor. Value labels stay off
        ' because each series' CrosshairLabelPattern already shows the full point hint.
        m_oChart.CrosshairOptions.CrosshairLabelMode = DevExpress.XtraCharts.CrosshairLabelMode.ShowForNearestSeries

        ' This sets only the starting state; SetCrosshairs can toggle the crosshair later without
        ' a rebuild.
        If m_oPlotSettings.ShowCrosshairs = True Then
            m_oChart.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[True]
        Else
            m_oChart.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[False]
        End If

        ' -- ToolTips ---------------------------------------------------------------
        m_oChart.ToolTipEnabled = DevExpress.Utils.DefaultBoolean.False

        ' -- LEGEND ---------------------------------------------------------------
        With m_oChart.Legend
            .AlignmentHorizontal = LegendAlignmentHorizontal.Center
            .AlignmentVertical = LegendAlignmentVertical.BottomOutside
            .Direction = LegendDirection.LeftToRight


        End With

        ' -- TITLES ---------------------------------------------------------------
        With m_oChart.Titles(0)
            .Alignment = StringAlignment.Center
            ' The font family is fixed to Tahoma and only size and style come from the settings.
            ' UpdateChartTitles later replaces this with the full font from the settings.
            .Font = New Font("Tahoma", m_oPlotSettings.TitleSettings.TitleFont.Size, m_oPlotSettings.TitleSettings.TitleFont.Style)
        End With

        ' -- TURN OFF MARKERS ANIMATION -----------------------------------------

        m_oChart.RefreshDataOnRepaint = False
        ' Along with the two lines around it, this keeps the chart from reloading data and doing
        ' runtime hit tests on each repaint.
        m_oChart.CacheToMemory = True
        m_oChart.RuntimeHitTesting = False

        ' This is a work around. For some strange reason when the first interaction by the user is a zoom 
        ' the has zoom capability is not set. It doesn't need to be attach to the control for the annotations to appear.
        ' (crosshair does required this call otherwise it doesn't work)
        ' adding this not dudes the below and now annotations work
        m_oChart.SelectionMode = ElementSelectionMode.None


        ' A placeholder series, so the chart holds a series while it is being set up. RebuildPlot
        ' removes it by the name "DUMMY" once the real series exist. On the empty path,
        ' ShowEmptyChart clears it along with everything else.
        Dim oSer As Series = New Series("DUMMY", ViewType.Line)

        m_oChart.Series.Add(oSer)


        m_oChart.EndInit()
        ' Turns the X visual range back to automatic after EndInit, so a zoom left over from the
        ' previous plot does not carry into the new one.
        ChartDiagram.AxisX.VisualRange.Auto = True
    End Sub

    ''' <summary>
    ''' A non-empty custom title always wins. Otherwise the title is the X display name, then " vs
    ''' ", then the distinct main display names of the Y axes. Example: X "Depth" with axes "Rate",
    ''' "Pressure", "Rate" gives "Depth vs Rate vs Pressure". Duplicates are caught with a substring
    ''' test, so a name that already appears inside earlier text is also skipped: "Rate" after "Flow
    ''' Rate" is dropped.
    ''' </summary>
    Public ReadOnly Property ChartTitle() As String
        Get

            Dim sCurveTitle As String = ""
            Dim sAxisTitle As String = ""

            If Me.m_oPlotSettings.TitleSettings.ChartCustomTitle <> "" Then
                sCurveTitle = Me.m_oPlotSettings.TitleSettings.ChartCustomTitle
            Else

                For Each oY In m_oPlotSettings.GetYAxisSettings()
                    If sAxisTitle.Contains(oY.Main.Attribute?.DisplayName) = False Then
                        If sAxisTitle <> "" Then
                            sAxisTitle &= " vs "
                        End If
                        sAxisTitle &= oY.Main.Attribute?.DisplayName
                    End If
                Next

                ' XAttribute is read without a null check here. RebuildPlot only reaches
                ' UpdateChartTitles after confirming that it is set.
                sCurveTitle = Me.XAttribute.DisplayName

                If sAxisTitle <> "" Then
                    sCurveTitle &= " vs " & sAxisTitle
                End If
            End If


            Return sCurveTitle
        End Get
    End Property

    ''' <summary>
    ''' Holds the managers gathered during the last RebuildPlot, keyed by curve UUID. It is Nothing
    ''' until RebuildPlot has run once.
    ''' </summary>
    Public ReadOnly Property AxisDataManagers As Dictionary(Of String, AxisDataManager)
        Get
            Return Me._axisDataManagers
        End Get
    End Property

    ''' <summary>
    ''' The callback fills oAxisDataManager through its ByRef parameter. If it leaves the value
    ''' Nothing, GetAxisDataManager throws.
    ''' </summary>
    Public Delegate Sub RequestAxisDataManger_Delegate(ByVal oYSettings As CurveProperties, ByRef oAxisDataManager As AxisDataManager)
    Private m_fRequestAxisDataManger As RequestAxisDataManger_Delegate
    Private m_fDataAvailable As Action(Of AxisDataManager)

    ''' <summary>
    ''' Rebuilds the whole chart from the plot settings, and the order of steps matters. Options and
    ''' clearing come first, then panes, because series and trends look panes up by index. Next, for
    ''' each Y axis, the axis is set up and then each curve's data, series and trends are built.
    ''' Last come the X axis, titles, labels, legend and date grouping, which act on the finished
    ''' series.
    ''' </summary>
    Public Sub RebuildPlot()
        Try



            ' A fresh dictionary means every manager is requested again through the callback on
            ' each rebuild, and then at most once per curve UUID.
            _axisDataManagers = New Dictionary(Of String, AxisDataManager)


            SetChartOptions()

            UpdateTracks()

            ' The chart needs an X attribute and at least one Y axis. Without them it falls back
            ' to the placeholder text.
            If Not IsNothing(XAttribute) AndAlso m_oPlotSettings.YAxes.Count > 0 Then

                For i = 0 To m_oPlotSettings.YAxes.Count - 1
                    Dim oY As YAxisProperties = m_oPlotSettings.YAxes(i)
                    Dim oAxisY As AxisYBase

                    ' The first Y axis is always the diagram's primary axis. It is renamed to the
                    ' axis UUID so that FindAxisYByName in the public Apply methods can find it
                    ' later.
                    If i = 0 Then
                        oAxisY = ChartDiagram.AxisY
                        oAxisY.Name = oY.UUID
                    Else
                        ' Secondary axes are matched by UUID name and created only when missing.
                        ' SingleOrDefault would throw if two secondary axes shared a name.
                        oAxisY = ChartDiagram.SecondaryAxesY.Cast(Of AxisYBase).Where(Function(x) x.Name = oY.UUID).SingleOrDefault
                        If oAxisY Is Nothing Then
                            oAxisY = New SecondaryAxisY(oY.UUID)
                            ChartDiagram.SecondaryAxesY.Add(oAxisY)
                        End If
                    End If

                    ConfigureAxisYProperties(oAxisY, oY)

                    ApplyYAxisOptions(oAxisY, oY)


                    For Each oTrackY As CurveProperties In oY.Curves
                        If IsNothing(oTrackY.Main) = False Then
                            ' The manager is fetched before the PlotCurve flag is checked. A curve
                            ' with that flag off still gets a manager stored in AxisDataManagers,
                            ' but no series.
                            Dim oAxisDM As AxisDataManager = GetAxisDataManager(oTrackY)
                            If oTrackY.Options.HasFlag(Enums.CurveOptions.Visible) = True Then

                                ' The manager prepares its plot data in these two calls before
                                ' AddPlotData reads CurrentPlotData and ManagedData from it.
                                oAxisDM.BuildPlotData(Nothing)
                                oAxisDM.GatherAllData(oTrackY, oAxisDM)

                                AddPlotData(oAxisY, oTrackY, oAxisDM)

                                ' Trends come after the curve series because split-data trends are
                                ' computed from the points of series already on the chart.
                                CreateTrends(oAxisY, oTrackY, oAxisDM)
                            End If

                        End If
                    Next

                Next

                ConfigureAxisXProperties()


                ' These passes work over every series on the chart, so they run only after all
                ' curves and trends have been added.
                UpdateChartTitles()
                UpdateChartSeriesLabels()
                UpdateLegendOptions()
                UpdateDateGrouping()

                ' The placeholder is removed last, once the real series exist.
                m_oChart.Series.Remove(m_oChart.GetSeriesByName("DUMMY"))

            Else
                ShowEmptyChart(m_oChart)
            End If
        Catch ex As Exception
            ' Any failure in the rebuild, including a missing data manager, is sent to the shared
            ' error handler. The chart is left as far as the build got.
            ApplicationFeedback.ExceptionHelper.HandleError(ex, Nothing, True)
        End Try

    End Sub

    ''' <summary>
    ''' Applies legend visibility and placement from the settings. MarkerAndCheckBox gives each
    ''' legend entry a check box, and its starting state comes from CheckedInLegend in CreateSeries.
    ''' </summary>
    Public Sub UpdateLegendOptions()
        m_oChart.Legend.MarkerMode = LegendMarkerMode.MarkerAndCheckBox


        If m_oPlotSettings.LegendSettings.Visible = True Then
            m_oChart.Legend.Visibility = DevExpress.Utils.DefaultBoolean.[True]
        Else
            m_oChart.Legend.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        End If

        ' In every alignment, Left_MoreTop places the legend inside the plot and Right_MoreBottom
        ' places it outside. For example, Top_Bottom gives Top or TopOutside, always centred
        ' horizontally. An unmatched Position keeps the earlier setting, which starts as
        ' BottomOutside from SetChartOptions.
        Select Case Me.m_oPlotSettings.LegendSettings.Alignment
            Case LegendSettings.AlignmentEnum.Top
                m_oChart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Center
                Select Case m_oPlotSettings.LegendSettings.Position
                    Case LegendSettings.PositionEnum.Inside
                        m_oChart.Legend.AlignmentVertical = LegendAlignmentVertical.Top
                    Case LegendSettings.PositionEnum.Outside
                        m_oChart.Legend.AlignmentVertical = LegendAlignmentVertical.TopOutside
                End Select



            Case LegendSettings.AlignmentEnum.Bottom
                m_oChart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Center
                Select Case m_oPlotSettings.LegendSettings.Position
                    Case LegendSettings.PositionEnum.Inside
                        m_oChart.Legend.AlignmentVertical = LegendAlignmentVertical.Bottom
                    Case LegendSettings.PositionEnum.Outside
                        m_oChart.Legend.AlignmentVertical = LegendAlignmentVertical.BottomOutside
                End Select

            ' For the side alignments the legend is centred vertically, and only the horizontal
            ' side changes.
            Case LegendSettings.AlignmentEnum.Left
                m_oChart.Legend.AlignmentVertical = LegendAlignmentVertical.Center
                Select Case m_oPlotSettings.LegendSettings.Position
                    Case LegendSettings.PositionEnum.Inside
                        m_oChart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Left
                    Case LegendSettings.PositionEnum.Outside
                        m_oChart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.LeftOutside
                End Select


            Case LegendSettings.AlignmentEnum.Right
                m_oChart.Legend.AlignmentVertical = LegendAlignmentVertical.Center
                Select Case m_oPlotSettings.LegendSettings.Position
                    Case LegendSettings.PositionEnum.Inside
                        m_oChart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Right
                    Case LegendSettings.PositionEnum.Outside
                        m_oChart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.RightOutside
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Sets the first title's visibility, text and font, and adds demo markers around the text in
    ''' demo mode. Exceptions are swallowed, so a failure while building ChartTitle leaves the
    ''' previous title in place.
    ''' </summary>
    Public Sub UpdateChartTitles()
        Try
            With m_oChart.Titles(0)
                If m_oPlotSettings.TitleSettings.ShowTitle = True Then
                    m_oChart.Titles(0).Visibility = DevExpress.Utils.DefaultBoolean.[True]
                Else
                    m_oChart.Titles(0).Visibility = DevExpress.Utils.DefaultBoolean.[False]
                End If

                .Text = ChartTitle
                .Font = m_oPlotSettings.TitleSettings.TitleFont.GetFont()

                ' Example: "Depth vs Rate" becomes "**DEMO** Depth vs Rate **DEMO**".
                If m_bDemoMode Then .Text = "**DEMO** " & .Text & " **DEMO**"
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Applies the label position, orientation and font from the settings to each series that the
    ''' ForEachSeries extension visits. Bar labels get a named position, while point labels stay
    ''' inside and are turned by an angle instead. Series whose label is neither type only get the
    ''' font.
    ''' </summary>
    Public Sub UpdateChartSeriesLabels()

        m_oChart.ForEachSeries("_t_", Sub(oChartDiagram, oSeries)

                                          ' Bar mapping: Top becomes TopInside for stacked bars,
                                          ' since a stacked segment has no free space above it,
                                          ' and Top otherwise. Right becomes Center, Bottom
                                          ' becomes BottomInside, and TopRight becomes Auto.
                                          If TypeOf oSeries.Label Is DevExpress.XtraCharts.BarSeriesLabel Then

                                              With DirectCast(oSeries.Label, BarSeriesLabel)

                                                  Select Case m_oPlotSettings.LabelSettings.Position
                                                      Case LabelSettings.LabelPositionEnum.Top
                                                          If TypeOf (oSeries.View) Is DevExpress.XtraCharts.StackedBarSeriesView Then
                                                              .Position = BarSeriesLabelPosition.TopInside
                                                          Else
                                                              .Position = BarSeriesLabelPosition.Top
                                                          End If


                                                      Case LabelSettings.LabelPositionEnum.Center
                                                          .Position = BarSeriesLabelPosition.Center

                                                      Case LabelSettings.LabelPositionEnum.Bottom
                                                          .Position = BarSeriesLabelPosition.BottomInside

                                                      Case LabelSettings.LabelPositionEnum.Auto
                                                          .Position = BarSeriesLabelPosition.Auto

                                                  End Select

                                                  ' Vertical reads bottom to top and VerticalRotated
                                                  ' reads top to bottom.
                                                  Select Case m_oPlotSettings.LabelSettings.Orientation
                                                      Case LabelSettings.LabelOrientationEnum.Horizontal
                                                          .TextOrientation = TextOrientation.Horizontal
                                                      Case LabelSettings.LabelOrientationEnum.VerticalBottomToTop
                                                          .TextOrientation = TextOrientation.BottomToTop
                                                      Case LabelSettings.LabelOrientationEnum.VerticalTopToBottom
                                                          .TextOrientation = TextOrientation.TopToBottom
                                                  End Select

                                              End With

                                          ElseIf TypeOf oSeries.Label Is DevExpress.XtraCharts.PointSeriesLabel Then

                                              ' Point labels sit inside, and the position setting
                                              ' becomes an angle: Top is 90, Right is 0, Bottom is
                                              ' -90 and TopRight is 45.
                                              With DirectCast(oSeries.Label, PointSeriesLabel)
                                                  .Position = DevExpress.XtraCharts.PointLabelPosition.Inside

                                                  Select Case m_oPlotSettings.LabelSettings.Position
                                                      Case LabelSettings.LabelPositionEnum.Top
                                                          .Angle = 90


                                                      Case LabelSettings.LabelPositionEnum.Center
                                                          .Angle = 0

                                                      Case LabelSettings.LabelPositionEnum.Bottom
                                                          .Angle = -90

                                                      Case LabelSettings.LabelPositionEnum.Auto
                                                          .Angle = 45
                                                  End Select

                                                  Select Case m_oPlotSettings.LabelSettings.Orientation
                                                      Case LabelSettings.LabelOrientationEnum.Horizontal
                                                          .TextOrientation = TextOrientation.Horizontal
                                                      Case LabelSettings.LabelOrientationEnum.VerticalBottomToTop
                                                          .TextOrientation = TextOrientation.BottomToTop
                                                      Case LabelSettings.LabelOrientationEnum.VerticalTopToBottom
                                                          .TextOrientation = TextOrientation.TopToBottom
                                                  End Select
                                              End With


                                          End If
                                          oSeries.Label.Font = m_oPlotSettings.LabelSettings.LabelFont.GetFont()
                                          ' The stacked total font is set only on the default
                                          ' pane, so panes for tracks 2 and up keep their own
                                          ' font.
                                          CType(CType(ChartDiagram, XYDiagram2D).DefaultPane, XYDiagramPane).StackedBarTotalLabel.Font = m_oPlotSettings.LabelSettings.LabelFont.GetFont()
                                      End Sub)
    End Sub

    ''' <summary>
    ''' Re-styles the existing series of one curve after its graph type changes, without rebuilding
    ''' any data. The symbol is passed as Circle, so symbols chosen per split series are replaced by
    ''' circles.
    ''' </summary>
    Public Sub UpdateChartType(curveSettings As CurveProperties)
        Me.m_oChart.ForEachMatchingSeries(curveSettings.Main.Attribute.ColumnName, "_t_", Sub(oChartDiagram, oSeries)
                                                                                              ConfigureSeries(oSeries, curveSettings, MarkerKind.Circle, Nothing)

                                                                                              ' Above 1000 points, label overlap is always
                                                                                              ' resolved. At or below that, Bar_misc turns
                                                                                              ' resolution off so every bar keeps its label. For
                                                                                              ' example, 500 bar points give None and 1500 give
                                                                                              ' Default.
                                                                                              If oSeries.Points.Count > 1000 Then
                                                                                                  oSeries.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                                                                                              Else
                                                                                                  If curveSettings.GraphType = Enums.GraphType.Bars Then
                                                                                                      oSeries.Label.ResolveOverlappingMode = ResolveOverlappingMode.None
                                                                                                  Else
                                                                                                      oSeries.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                                                                                                  End If
                                                                                              End If
                                                                                          End Sub)

        CType(CType(ChartDiagram, XYDiagram2D).DefaultPane, XYDiagramPane).StackedBarTotalLabel.Visible = curveSettings.ShowStackedTotals
        ' Example: a display format of "N2" gives the pattern "{TV:N2}".
        CType(CType(ChartDiagram, XYDiagram2D).DefaultPane, XYDiagramPane).StackedBarTotalLabel.TextPattern = "{TV:" & curveSettings.Main.Attribute.DisplayFormat & "}"

    End Sub

    ''' <summary>
    ''' Returns every axis to its automatic visual range, which undoes user zooming. The cast to
    ''' SecondaryAxisY holds because RebuildPlot only ever adds SecondaryAxisY instances.
    ''' </summary>
    Public Sub UndoZoom()
        ChartDiagram.AxisX.VisualRange.Auto = True
        ChartDiagram.AxisY.VisualRange.Auto = True
        For Each oAxisY In ChartDiagram.SecondaryAxesY.Cast(Of SecondaryAxisY)
            oAxisY.VisualRange.Auto = True
        Next

    End Sub

    ''' <summary>
    ''' Changes only the chart; the ShowCrosshairs setting is left as it is.
    ''' </summary>
    Friend Sub SetCrosshairs(checked As Boolean)

        Me.m_oChart.CrosshairEnabled = If(checked = True, DevExpress.Utils.DefaultBoolean.[True], DevExpress.Utils.DefaultBoolean.[False])
    End Sub

    ''' <summary>
    ''' Rotated diagrams lay their panes out side by side, and unrotated ones lay them top to
    ''' bottom. Each track therefore keeps the same argument direction as the main pane.
    ''' </summary>
    Friend Sub SetRotation(checked As Boolean)
        If Me.m_oChart.Diagram Is Nothing Then Exit Sub

        With Me.ChartDiagram
            .Rotated = checked

            If .Rotated = True Then
                .PaneLayout.Direction = PaneLayoutDirection.Horizontal
            Else
                .PaneLayout.Direction = PaneLayoutDirection.Vertical
            End If

        End With
    End Sub

    ''' <summary>
    ''' With no grouping, the X axis uses automatic scaling with no aggregation, and any custom Y
    ''' labels are shown. With grouping, the auto grid and minor ticks are turned off, the chosen
    ''' aggregate function is applied, and the custom Y labels added for string curves are hidden.
    ''' The grouping unit is then written to both MeasureUnit and GridAlignment.
    ''' </summary>
    Public Sub UpdateDateGrouping()
        If Me.m_oChart.Diagram Is Nothing Then Exit Sub

        Dim oChartDiagram As XYDiagram
        oChartDiagram = ChartDiagram()

        If m_oPlotSettings.XAxis.DateGrouping = Enums.DateGroupingType.None Then
            oChartDiagram.AxisX.DateTimeScaleOptions.ScaleMode = ScaleMode.Automatic
            oChartDiagram.AxisX.DateTimeScaleOptions.AggregateFunction = DevExpress.XtraCharts.AggregateFunction.None
            oChartDiagram.AxisX.DateTimeScaleOptions.AutoGrid = True
            oChartDiagram.AxisY.LabelVisibilityMode = AxisLabelVisibilityMode.Default

            For Each oLabel As CustomAxisLabel In oChartDiagram.AxisY.CustomLabels
                oLabel.Visible = True
            Next
        Else
            oChartDiagram.AxisX.DateTimeScaleOptions.ScaleMode = ScaleMode.Manual
            oChartDiagram.AxisX.Tickmarks.MinorVisible = False
            oChartDiagram.AxisX.DateTimeScaleOptions.AutoGrid = False
            ' The mapping is one to one. An aggregate value not listed here leaves the previous
            ' function on the axis.
            Select Case m_oPlotSettings.XAxis.DateAggregateType
                Case PluginBase.EnumsBase.AggregateType.None
                    oChartDiagram.AxisX.DateTimeScaleOptions.AggregateFunction = DevExpress.XtraCharts.AggregateFunction.None
                Case PluginBase.EnumsBase.AggregateType.Average
                    oChartDiagram.AxisX.DateTimeScaleOptions.AggregateFunction = DevExpress.XtraCharts.AggregateFunction.Average
                Case PluginBase.EnumsBase.AggregateType.Count
                    oChartDiagram.AxisX.DateTimeScaleOptions.AggregateFunction = DevExpress.XtraCharts.AggregateFunction.Count
                Case PluginBase.EnumsBase.AggregateType.Min
                    oChartDiagram.AxisX.DateTimeScaleOptions.AggregateFunction = DevExpress.XtraCharts.AggregateFunction.Minimum
                Case PluginBase.EnumsBase.AggregateType.Sum
                    oChartDiagram.AxisX.DateTimeScaleOptions.AggregateFunction = DevExpress.XtraCharts.AggregateFunction.Sum
                Case PluginBase.EnumsBase.AggregateType.Max
                    oChartDiagram.AxisX.DateTimeScaleOptions.AggregateFunction = DevExpress.XtraCharts.AggregateFunction.Maximum
            End Select

            For Each oLabel As CustomAxisLabel In oChartDiagram.AxisY.CustomLabels
                oLabel.Visible = False
            Next

        End If

        ' None writes nothing here, so MeasureUnit and GridAlignment keep whatever value they last
        ' had.
        Select Case Me.m_oPlotSettings.XAxis.DateGrouping
            Case Enums.DateGroupingType.None

            Case Enums.DateGroupingType.Seconds
                oChartDiagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Second
                oChartDiagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Second
            Case Enums.DateGroupingType.Minutes
                oChartDiagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Minute
                oChartDiagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Minute
            Case Enums.DateGroupingType.Hours
                oChartDiagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Hour
                oChartDiagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Hour
            Case Enums.DateGroupingType.Days
                oChartDiagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Day
                oChartDiagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Day
            Case Enums.DateGroupingType.Weeks
                oChartDiagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Week
                oChartDiagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Week
            Case Enums.DateGroupingType.Months
                oChartDiagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Month
                oChartDiagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Month
            Case Enums.DateGroupingType.Quarters
                oChartDiagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Quarter
                oChartDiagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Quarter
            Case Enums.DateGroupingType.Years
                oChartDiagram.AxisX.DateTimeScaleOptions.MeasureUnit = DateTimeMeasureUnit.Year
                oChartDiagram.AxisX.DateTimeScaleOptions.GridAlignment = DateTimeGridAlignment.Year
        End Select

    End Sub

    ''' <summary>
    ''' This can be Nothing when no X attribute is assigned. RebuildPlot and
    ''' ConfigureAxisXProperties check for that before use.
    ''' </summary>
    Private ReadOnly Property XAttribute() As cDisplayAttribute
        Get
            Return m_oPlotSettings.XAxis.Main.Attribute
        End Get
    End Property

    ''' <summary>
    ''' Optional. When it is set, CreateSeries turns off point sorting by SortOrder, and each point
    ''' hint gets a sort line.
    ''' </summary>
    Private ReadOnly Property SortAttribute() As cDisplayAttribute
        Get
            Return m_oPlotSettings.XAxis.Sort.Attribute
        End Get
    End Property

    ''' <summary>
    ''' Returns the cached manager for the curve UUID, or asks the owner for one on first use. A new
    ''' manager is given GetDataColor and GetDataSymbol, so it can call back here to colour and mark
    ''' values, plus the data-available action. A Nothing result throws ApplicationException, which
    ''' RebuildPlot catches.
    ''' </summary>
    Private Function GetAxisDataManager(ByVal oY As CurveProperties) As AxisDataManager
        Dim oAxisDataManager As AxisDataManager = Nothing
        If _axisDataManagers.TryGetValue(oY.UUID, oAxisDataManager) = False Then
            m_fRequestAxisDataManger.Invoke(oY, oAxisDataManager)

            If IsNothing(oAxisDataManager) Then
                Throw New ApplicationException($"An Axis Data Manager was not suppplied for Attribute {oY.Main.Attribute.ColumnName}")
            End If
            oAxisDataManager.InitializeDelegates(AddressOf GetDataColor, AddressOf GetDataSymbol, m_fDataAvailable)

            _axisDataManagers.Add(oY.UUID, oAxisDataManager)
        End If

        Return oAxisDataManager
    End Function

    Friend Sub ApplyCurveOptions(options As Enums.CurveOptions)

    End Sub

    ''' <summary>
    ''' The X value is converted through XAttribute, so trend arguments have the same type as the
    ''' curve's arguments on the shared scale. NaN values are skipped, so the trend series can end
    ''' up with fewer points than the inputs.
    ''' </summary>
    Private Sub AddTrendPoint(oSer As DevExpress.XtraCharts.Series, ByVal xValue As Object, ByVal yValue As Double)
        Dim oXValue = XAttribute.GetTypedValue(xValue)
        Dim oYValue As Double = yValue


        If Double.IsNaN(oYValue) Then Exit Sub

        Dim oPoint As SeriesPoint = New SeriesPoint(oXValue, {oYValue})
        oSer.Points.Add(oPoint)

    End Sub

    ''' <summary>
    ''' Fills a trend series. Fewer than two X values add no points and no label. A straight-line
    ''' trend needs only its two end points. Any other trend takes every pair and requires the X and
    ''' Y lists to have equal counts.
    ''' </summary>
    Private Sub CreateTrendData(oSer As Series, oTrend As Trends.BaseLineTrend, ByVal xValues As List(Of Object), yValues As List(Of Double))
        Dim oLabelledPoint As SeriesPoint = Nothing

        If xValues.Count > 1 Then

            If oTrend.IsStraightLine = True Then

                AddTrendPoint(oSer, xValues.First, yValues.First)
                AddTrendPoint(oSer, xValues.Last, yValues.Last)

            Else
                If xValues.Count <> yValues.Count Then Throw New ApplicationException("X Values and Y Value counts to plot a Trend must be equal. It is the responsibility of th eTrend Calculator to do this.")

                For i = 0 To xValues.Count - 1
                    AddTrendPoint(oSer, xValues(i), yValues(i))
                Next
            End If

            ' Min labels the first added point and Max labels the last. Any other labelling adds
            ' no annotation.
            Select Case oTrend.LineLabelling
                Case Trends.BaseLineTrend.eLineLabelling.FirstElement
                    oLabelledPoint = oSer.Points.First
                Case Trends.BaseLineTrend.eLineLabelling.LastElement
                    oLabelledPoint = oSer.Points.Last
            End Select

            If IsNothing(oLabelledPoint) = False Then

                ' The annotation is named by the trend's unique name, and its Tag holds the trend,
                ' so code reading the annotation can reach it. SetChartOptions clears all
                ' annotations on the next rebuild.
                Dim sCurveTag As String = oTrend.UniqueName
                Dim oLabelText As TextAnnotation = New TextAnnotation(sCurveTag, oTrend.CurveLabel)
                oLabelText.AnchorPoint = New DevExpress.XtraCharts.SeriesPointAnchorPoint(oLabelledPoint)
                ' The label box sits at a -45 degree angle, 50 units from the anchored point. No
                ' connector is drawn, and RuntimeMoving lets the user drag it.
                oLabelText.ShapePosition = New RelativePosition(-45, 50)
                oLabelText.BackColor = SystemColors.Info
                oLabelText.TextColor = SystemColors.InfoText
                oLabelText.ConnectorStyle = AnnotationConnectorStyle.None
                oLabelText.RuntimeMoving = True
                oLabelText.Tag = oTrend

                m_oChart.AnnotationRepository.Add(oLabelText)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a line series for one trend on the curve's Y axis. The colour comes from the trend's
    ''' own colour, then from the colour passed in, then from the attribute default. The legend text
    ''' is "prefix | trend label", for example "Rate | Linear". The Tag is the curve, so later code
    ''' that looks for CurveProperties tags treats trend series as curve series too.
    ''' </summary>
    Private Function CreateTrendSeries(yAxis As AxisYBase, oTrend As Trends.BaseLineTrend, curve As CurveProperties, oOptionalColor As Drawing.Color?, pane As XYDiagramPaneBase, sLegendPrefix As String) As Series
        Dim oSer As Series
        Dim sColor As System.Drawing.Color
        Dim oSymbol As MarkerKind = MarkerKind.Circle

        If oTrend.Color.HasValue Then
            sColor = oTrend.Color.Value
        Else
            sColor = If(oOptionalColor, curve.Main.Attribute.DefaultColor)
        End If

        Dim sName As String = oTrend.UniqueName
        Dim sLegend As String = $"{sLegendPrefix} | {oTrend.LegendLabel()}"
        oSer = New Series(sName, ViewType.Line)
        oSer.LegendText = sLegend

        oSer.ShowInLegend = oTrend.ShowInLegend
        oSer.Visible = True
        oSer.View.Color = sColor
        oSer.Label.TextPattern = "{V:" & curve.Main.Attribute.DisplayFormat & "}"

        oSer.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
        oSer.Tag = curve

        ' The argument scale follows the X attribute type, so the trend shares the X axis with the
        ' curve series.
        oSer.ArgumentScaleType = GetXArgumentTypes(XAttribute)

        oSer.ValueScaleType = ScaleType.Numerical
        Dim oView As LineSeriesView = oSer.View

        CType(oView, XYDiagramSeriesViewBase).AxisY = yAxis
        oView.LineMarkerOptions.Color = sColor
        oView.LineMarkerOptions.Kind = MarkerKind.Square
        oView.LineMarkerOptions.Size = 2
        oView.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[True]
        oView.LineStyle.Thickness = oTrend.Thickness
        oView.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[False]

        ' A Nothing pane leaves the trend in the default pane, which is Track 1.
        If Not pane Is Nothing Then
            CType(oView, XYDiagramSeriesViewBase).Pane = pane
        End If

        If oTrend.Smooth = True Then
            oSer.ChangeView(ViewType.Spline)
            oView = oSer.View
        End If

        ' Only the five common GDI+ dash styles are mapped. Any other style keeps the view's
        ' default.
        Select Case oTrend.LineType
            Case System.Drawing.Drawing2D.DashStyle.Dash
                oView.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Dash
            Case System.Drawing.Drawing2D.DashStyle.DashDotDot
                oView.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.DashDotDot
            Case System.Drawing.Drawing2D.DashStyle.DashDot
                oView.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.DashDot
            Case System.Drawing.Drawing2D.DashStyle.Dot
                oView.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Dot
            Case System.Drawing.Drawing2D.DashStyle.Solid
                oView.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Solid


        End Select

        m_oChart.Series.Add(oSer)

        Return oSer

    End Function

    ''' <summary>
    ''' Builds the enabled trends of one curve. Trends without split data are computed once over the
    ''' whole CurrentPlotData. Split-data trends are computed separately for each series of this
    ''' curve that was on the chart before its trends were added, and each such trend is coloured and placed like
    ''' its source series. A curve with no trends returns at once.
    ''' </summary>
    Private Sub CreateTrends(yAxis As AxisYBase, oY As CurveProperties, oAxisDataManager As AxisDataManager)
        If oY.Trends.Count = 0 Then
            Return
        End If

        Dim plotData As IEnumerable(Of PlotDataResult) = oAxisDataManager.CurrentPlotData
        Dim curveSeries As List(Of Series) = m_oChart.Series.Cast(Of Series).Where(Function(s) s.Tag Is oY).ToList
        Dim oEnabledTrends = From oT In oY.Trends Where oT.Enabled = True
        For Each oT In From oI In oEnabledTrends Where oI.SplitData = False
            Dim xVals As List(Of Object)
            ' Y values are converted with CDbl, so each plot Y must convert to Double or the
            ' conversion throws.
            Dim yvals = oT.CalculateTrend(From r In plotData Select CDbl(r.Y))
            xVals = (From r In plotData Select r.X).ToList

            oT.DisplayFormat = oY.Main.Attribute.DisplayFormat

            Dim pane As XYDiagramPaneBase = Nothing
            ' Track 1 is the default pane, and Panes holds tracks 2 and up, so track n sits at
            ' index n-2. Example: TrackIndex 3 gives Panes(1), which UpdateTracks named "Track 3".
            ' A missing or 1 index keeps the default pane.
            If oT.TrackIndex.GetValueOrDefault(1) > 1 Then
                pane = ChartDiagram().Panes.GetElementByIndex(oT.TrackIndex.Value - 2)
            End If

            Dim oSer As Series = CreateTrendSeries(yAxis, oT, oY, oY.Main.Attribute.DefaultColor, pane, oY.Main.Attribute.DisplayName)
            CreateTrendData(oSer, oT, xVals, yvals)
        Next

        For Each oT In From oI In oEnabledTrends Where oI.SplitData = True
            ' Split Series Type


            For Each oSer As Series In curveSeries
                If TypeOf oSer.Tag Is CurveProperties Then
                    Dim yvals = oT.CalculateTrend((From pt In oSer.Points Select pt.NumericalValue))
                    Dim xValus = (From pt In oSer.Points Select pt.Argument).ToList

                    Dim color = oSer.View.Color

                    oT.DisplayFormat = oY.Main.Attribute.DisplayFormat

                    ' The trend goes into whichever pane holds its source series, read from the
                    ' view through the GetProperty extension.
                    Dim pane As XYDiagramPaneBase = TryCast(oSer.View, XYDiagramSeriesViewBase)?.Pane
                    ' The series name becomes the legend prefix: "RATE_Red" becomes "RATE | Red".
                    Dim oTrendSer = CreateTrendSeries(yAxis, oT, oY, color, pane, oSer.Name.Replace("_", " | "))

                    CreateTrendData(oTrendSer, oT, xValus, yvals)

                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' The symbol callback given to each data manager. It defaults to Circle. With a symbol
    ''' attribute, the attribute maps the value, and Omit values are forced to Square while Marker
    ''' values keep their mapped symbol. The result is returned as Object, boxing the MarkerKind.
    ''' </summary>
    Private Function GetDataSymbol(curveSetting As CurveProperties, symbolData As Object) As Object
        Dim oSymbol As MarkerKind = MarkerKind.Circle
        If Not curveSetting.Symbol.Attribute Is Nothing Then
            oSymbol = curveSetting.Symbol.Attribute.GetDataSymbol(symbolData, m_fRequestSymbol)
            Dim oVisibility As cDisplayAttribute.DataVisibilityOption = curveSetting.Symbol.Attribute.GetDataVisibility(symbolData)

            Select Case oVisibility
                Case cDisplayAttribute.DataVisibilityOption.Disabled
                Case cDisplayAttribute.DataVisibilityOption.Invisible
                    oSymbol = MarkerKind.Square
            End Select
        End If
        Return oSymbol
    End Function

    ''' <summary>
    ''' The colour callback given to each data manager, and also used for points and legend items.
    ''' It defaults to the main attribute's colour. With a colour attribute, the attribute maps the
    ''' value, Marker values show DisabledColor, and Omit values become Transparent. CreateSeries
    ''' uses a Transparent common colour to start such a series unchecked in the legend when no
    ''' symbol is set.
    ''' </summary>
    Private Function GetDataColor(curveSetting As CurveProperties, colorData As Object) As Color
        Dim oColor As Color = curveSetting.Main.Attribute.DefaultColor

        If Not curveSetting.Color.Attribute Is Nothing Then
            oColor = curveSetting.Color.Attribute.GetDataColor(colorData, m_fRequestColor)
            Dim oVisibility As cDisplayAttribute.DataVisibilityOption = curveSetting.Color.Attribute.GetDataVisibility(colorData)

            Select Case oVisibility
                Case cDisplayAttribute.DataVisibilityOption.Disabled
                    oColor = Constants.DisabledColor
                Case cDisplayAttribute.DataVisibilityOption.Invisible
                    oColor = Color.Transparent
            End Select
        End If

        Return oColor
    End Function

    ''' <summary>
    ''' Plots one curve. It first clears the X custom labels, this Y axis's custom labels and the
    ''' legend's custom items. Because it runs once per curve, the X labels and legend items left at
    ''' the end belong to the last curve plotted. Whether series are split is decided inside
    ''' GenerateSeries, so all four branches below make the same call.
    ''' </summary>
    Private Sub AddPlotData(yAxis As AxisYBase, oY As CurveProperties, oAxisDataManager As AxisDataManager)
        ' IF color exists, then create one series for each color
        ' IF color doesn't exist, then create one seriese only

        Dim bShowColor As Boolean = Not (oY.Color.Attribute Is Nothing)
        Dim bShowSymbol As Boolean = Not oY.Symbol.Attribute Is Nothing

        With ChartDiagram()
            .AxisX.CustomLabels.Clear()
        End With
        yAxis.CustomLabels.Clear()
        m_oChart.Legend.CustomItems.Clear()

        If Not bShowColor AndAlso Not bShowSymbol Then
            ' One Y & One Color
            GenerateSeries(oAxisDataManager, yAxis, oY)
        ElseIf bShowColor AndAlso Not bShowSymbol Then
            ' One Y & Colored Colors
            GenerateSeries(oAxisDataManager, yAxis, oY)
        ElseIf Not bShowColor AndAlso bShowSymbol Then
            ' One Y & Special Symbols
            GenerateSeries(oAxisDataManager, yAxis, oY)

        Else
            ' One Y & Colored Colors
            GenerateSeries(oAxisDataManager, yAxis, oY)
        End If
        ' A string Y attribute has no numeric scale. Each distinct Y value is labelled on the Y
        ' axis at its numeric position, and a null value is labelled "<<NULL>>".
        ' UpdateDateGrouping hides these labels when dates are grouped.
        If TypeOf oY.Main.Attribute Is cStringAttribute Then
            ' visible each line with its attribute on the Y axis

            Dim oOptions = oAxisDataManager.GetPlotDataDistinctValues("Y")
            ' AssignLineToDistinctOptions
            For Each i In oOptions
                Dim sLabel = TypeInference.Types.SafeCStr(i, "<<NULL>>", "", Nothing, False)

                Dim oValue = oY.Main.Attribute.GetNumericValue(i)

                yAxis.CustomLabels.Add(New CustomAxisLabel(sLabel, oValue))
            Next

        End If

    End Sub

    ''' <summary>
    ''' Turns plot rows into series points, in the same order as the rows. X is typed through
    ''' XAttribute and Y is made numeric through the curve's main attribute. A second value is added
    ''' as bubble weight when quantity or size data exists. An empty commonColor means the series
    ''' has no single colour, so each point gets its own colour and the legend gets one custom item
    ''' per distinct colour value.
    ''' </summary>
    Private Function ConvertDataToPoints(oAxisDataManager As AxisDataManager, curveSetting As CurveProperties, plotData As IEnumerable(Of PlotDataResult), commonColor As Color) As SeriesPoint()
        Dim x As Object
        Dim sort As Object
        Dim y As Object
        Dim yOrg As Object
        Dim size As Object
        Dim symbol As Object

        Dim oPoint As SeriesPoint
        ' The array is sized from plotData.Count, and the loop fills it through the index i.
        Dim oArrayPoints(plotData.Count - 1) As SeriesPoint
        Dim i As Integer

        If commonColor.IsEmpty Then
            ' The distinct colour values come from the whole manager, not just this subset of
            ' rows.
            For Each oColorValue In oAxisDataManager.GetPlotDataDistinctValues("Color")
                Dim dColor As Color = GetDataColor(curveSetting, oColorValue)
                Dim customItem As CustomLegendItem = New CustomLegendItem(oColorValue.ToString)
                customItem.MarkerColor = dColor
                m_oChart.Legend.CustomItems.Add(customItem)
            Next
        End If

        For Each oRow As PlotDataResult In plotData

            x = XAttribute.GetTypedValue(oRow.X)
            sort = SortAttribute?.GetTypedValue(oRow.Sort)
            y = curveSetting.Main.Attribute.GetNumericValue(oRow.Y)
            yOrg = curveSetting.Main.Attribute.GetTypedValue(oRow.Y)

            If curveSetting.UseQuantityAsSize Then
                ' The quantity is converted with the main attribute, not a size attribute. A null
                ' weight becomes 1, so the point still draws at the smallest bubble size.
                size = curveSetting.Main.Attribute.GetNumericValue(oRow.Qty)

                If TypeInference.Types.IsAnyNull(size) Then
                    size = 1
                End If

                oPoint = New SeriesPoint(x, {y, size})
            Else
                If curveSetting.Size.Attribute IsNot Nothing Then

                    size = curveSetting.Size.Attribute.GetNumericValue(oRow.Size)
                    If TypeInference.Types.IsAnyNull(size) Then
                        size = 1
                    End If

                    oPoint = New SeriesPoint(x, {y, size})
                Else
                    oPoint = New SeriesPoint(x, {y})
                End If
            End If


            symbol = curveSetting.Symbol.Attribute?.GetNumericValue(oRow.Symbol)

            ' Per-point colour is used only when the series has no common colour.
            If commonColor.IsEmpty Then
                Dim oPointColor As Color = GetDataColor(curveSetting, oRow.Color)
                oPoint.Color = oPointColor
            End If

            ' The hint shows one line per attribute in use, for example "[X] Depth : 1500". A null
            ' value prints as "<<NULL>>". CreateSeries shows this text through the {HINT} pattern
            ' in the crosshair, the tooltip and string-value labels.
            Dim sb As StringBuilder = New StringBuilder()

            sb.AppendLine($"[X] {XAttribute.DisplayName} : {XAttribute.GetFormattedValue(oRow.X, "<<NULL>>")}")
            sb.AppendLine($"[Y] {curveSetting.Main.Attribute.DisplayName} : {curveSetting.Main.Attribute.GetFormattedValue(oRow.Y, "<<NULL>>")}")
            If Not SortAttribute Is Nothing Then sb.AppendLine($"[↕] {SortAttribute.DisplayName} : {SortAttribute.GetFormattedValue(oRow.Sort, "<<NULL>>")}")
            If Not curveSetting.Color.Attribute Is Nothing Then sb.AppendLine($"[C] {curveSetting.Color.Attribute.DisplayName} : {curveSetting.Color.Attribute.GetFormattedValue(oRow.Color, "<<NULL>>")}")
            If Not curveSetting.Symbol.Attribute Is Nothing Then sb.AppendLine($"[M] {curveSetting.Symbol.Attribute.DisplayName} : {curveSetting.Symbol.Attribute.GetFormattedValue(oRow.Symbol, "<<NULL>>")}")
            If Not curveSetting.Size.Attribute Is Nothing Then sb.AppendLine($"[S] {curveSetting.Size.Attribute.DisplayName} : {curveSetting.Size.Attribute.GetFormattedValue(oRow.Size, "<<NULL>>")}")

            oPoint.ToolTipHint = sb.ToString
            oArrayPoints(i) = oPoint

            i += 1
        Next
        Return oArrayPoints
    End Function

    ''' <summary>
    ''' Decides whether a curve becomes one series per data group. A symbol attribute always splits,
    ''' since markers are set per series. Otherwise, Scatter, Bar_misc, HistogramVertical and
    ''' BarStacked_misc stay as one series with per-point colours. Other types, such as Line, split
    ''' only when a colour attribute exists, so each colour gets its own line.
    ''' </summary>
    Private Function MustSplitSeries(yAxisSettings As CurveProperties) As Boolean
        ' Colors always get split, if they exist separate colors should be generated, must have setting
        If Not yAxisSettings.Symbol.Attribute Is Nothing Then
            Return True
        Else
            Select Case yAxisSettings.GraphType
                Case Enums.GraphType.Scatter, Enums.GraphType.Bars, Enums.GraphType.HorizontalBars
                    Return False
            End Select
            Return Not yAxisSettings.Color.Attribute Is Nothing
        End If
    End Function

    ''' <summary>
    ''' Adds series for one curve. An unsplit curve gives a single series built from a basic
    ''' description and all of CurrentPlotData. A split curve gives one series for each ManagedData
    ''' entry, with that entry's rows and common colour. The point count and elapsed time are
    ''' logged; the rate is a Double division, so a zero elapsed time logs infinity instead of
    ''' throwing.
    ''' </summary>
    Private Sub GenerateSeries(oAxisDataManager As AxisDataManager, yAxis As AxisYBase, curveSetting As CurveProperties)
        Dim oSer As Series
        Dim oPoints As SeriesPoint()
        Dim lTotalPoints As Long = 0
        Dim oSW As Stopwatch = Stopwatch.StartNew
        Dim dSec As Double


        ApplicationFeedback.Logging.LogInfo("Generating Data Points...")

        Dim bSplitSeries As Boolean = MustSplitSeries(curveSetting)

        If bSplitSeries = False Then

            Dim oDataDesc = DataDescription.CreateBasic(curveSetting)

            oSer = CreateSeries(yAxis, oDataDesc, Nothing, curveSetting)
            oPoints = ConvertDataToPoints(oAxisDataManager, curveSetting, oAxisDataManager.CurrentPlotData, oDataDesc.CommonColor)

            oSer.Points.AddRange(oPoints)
            lTotalPoints += oSer.Points.Count
            ApplicationFeedback.Logging.LogInfo($"Data created for {oSer.Name}")
        Else


            For Each kvp In oAxisDataManager.ManagedData
                oSer = CreateSeries(yAxis, kvp.Key, Nothing, curveSetting)
                oPoints = ConvertDataToPoints(oAxisDataManager, curveSetting, kvp.Value, kvp.Key.CommonColor)


                oSer.Points.AddRange(oPoints)
                lTotalPoints += oSer.Points.Count
                ApplicationFeedback.Logging.LogInfo($"Data created for {oSer.Name}")
            Next
        End If

        oSW.Stop()
        dSec = oSW.Elapsed.TotalSeconds

        ApplicationFeedback.Logging.LogInfo($"Data Points created {lTotalPoints,0:N0} in {dSec,0:N2} s. {lTotalPoints / dSec,0:N0} points per second.")

    End Sub

    ''' <summary>
    ''' Creates a Point series, named by the description key and labelled by its display name, adds
    ''' it to the chart, then lets ConfigureSeries switch the view for the graph type. The colour is
    ''' drawn at alpha 200 so overlapping points stay visible. The legend check box starts cleared
    ''' only when the common colour is Transparent and a symbol is set.
    ''' </summary>
    Private Function CreateSeries(yAxis As AxisYBase, ByVal dataDescription As DataDescription, ByVal oSymbolData As Object, ByVal curve As CurveProperties) As Series
        Dim sName As String = dataDescription.Key
        Dim sLegend As String = dataDescription.DisplayName


        ' IIf evaluates both branches and returns Object. Without a colour attribute the attribute
        ' default is used. With one, the description's common colour is used; when that colour is
        ' empty, the points carry their own colours instead.
        Dim oColor = IIf(curve.Color.Attribute Is Nothing, curve.Main.Attribute.DefaultColor, dataDescription.CommonColor)
        Dim bShowInLegend As Boolean = dataDescription.CommonColor <> Drawing.Color.Transparent

        Dim oSymbol As MarkerKind = IIf(dataDescription.Symbol Is Nothing, MarkerKind.Circle, dataDescription.Symbol)

        bShowInLegend = bShowInLegend OrElse dataDescription.Symbol Is Nothing

        Dim oSer As Series = New Series(sName, ViewType.Point)
        oSer.SeriesPointsSortingKey = SeriesPointKey.Argument
        oSer.LegendText = sLegend

        oSer.CheckedInLegend = bShowInLegend
        oSer.Visible = True
        oSer.View.Color = Color.FromArgb(200, oColor)
        If curve.Main.Attribute.DisplayDataType <> AttributeDataTypeEnum.[String] Then
            oSer.Label.TextPattern = "{V:" & curve.Main.Attribute.DisplayFormat & "}"
        Else
            oSer.Label.TextPattern = "{HINT}"
        End If

        ' {HINT} shows the multi-line text that ConvertDataToPoints built for each point.
        oSer.CrosshairLabelPattern = "{HINT}"
        oSer.ToolTipPointPattern = "{HINT}"

        If curve.GraphType = Enums.GraphType.Bars Then
            oSer.Label.ResolveOverlappingMode = ResolveOverlappingMode.None
        Else
            oSer.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
        End If
        oSer.Tag = curve

        ' Points are sorted by argument in the order of curve.SortOrder: -1 for descending, 0 for
        ' none, 1 for ascending. When a sort attribute is set, sorting is turned off and points
        ' keep the order they were added in.
        If SortAttribute Is Nothing Then
            Select Case CInt(curve.SortOrder)
                Case -1
                    oSer.SeriesPointsSorting = SortingMode.Descending
                Case 0
                    oSer.SeriesPointsSorting = SortingMode.None
                Case 1
                    oSer.SeriesPointsSorting = SortingMode.Ascending
            End Select
        Else
            oSer.SeriesPointsSorting = SortingMode.None
        End If

        ' AxisY is set through the SetProperty extension, because the view type differs between
        ' graph types.
        oSer.View.SetProperty("AxisY", yAxis, False)

        oSer.ArgumentScaleType = GetXArgumentTypes(XAttribute)
        oSer.ValueScaleType = ScaleType.Numerical

        m_oChart.Series.Add(oSer)

        ConfigureSeries(oSer, curve, oSymbol, dataDescription.TrackIndex)

        Return oSer
    End Function

    ''' <summary>
    ''' Builds a series key from the column name plus any colour and symbol values. Example: "RATE"
    ''' with colour "Red" and symbol "Square" gives "RATE_Red_Square". Only colour gives "RATE_Red".
    ''' </summary>
    Private Function GetSeriesName(oColorData As Object, oSymbolData As Object, oY As CurveProperties) As String
        Dim bColor As Boolean = Not IsNothing(oColorData)
        Dim bSymbol As Boolean = Not IsNothing(oSymbolData)

        Dim sReturn As String = oY.Main.Attribute.ColumnName
        Dim sColor As String = TypeInference.Types.SafeCStr(oColorData, "<<Empty>>", "", Nothing, False)
        Dim sSymbol As String = TypeInference.Types.SafeCStr(oSymbolData, "<<Empty>>", "", Nothing, False)

        If bColor = True AndAlso bSymbol = False Then
            sReturn &= "_" & sColor
        ElseIf bColor = False AndAlso bSymbol = True Then
            sReturn &= "_" & sSymbol
        ElseIf bColor = True AndAlso bSymbol = True Then
            sReturn &= "_" & sColor & "_" & sSymbol
        End If

        Return sReturn


    End Function
    ''' <summary>
    ''' Unlike GetSeriesName, the attribute name is dropped whenever a colour or symbol value
    ''' exists. Example: colour "Red" and symbol "Square" give "Red \ Square".
    ''' </summary>
    Private Function GetSeriesDisplayName(oColorData As Object, oSymbolData As Object, oY As CurveProperties) As String
        Dim bColor As Boolean = Not IsNothing(oColorData)
        Dim bSymbol As Boolean = Not IsNothing(oSymbolData)

        Dim sReturn As String = oY.Main.Attribute.DisplayName
        Dim sColor As String = TypeInference.Types.SafeCStr(oColorData, "<<Empty>>", "", Nothing, False)
        Dim sSymbol As String = TypeInference.Types.SafeCStr(oSymbolData, "<<Empty>>", "", Nothing, False)

        If bColor = True AndAlso bSymbol = False Then
            sReturn = sColor
        ElseIf bColor = False AndAlso bSymbol = True Then
            sReturn = sSymbol
        ElseIf bColor = True AndAlso bSymbol = True Then
            sReturn = sColor & " \ " & sSymbol
        End If

        Return sReturn


    End Function
    ''' <summary>
    ''' Time_ values are treated as categories, not as a continuous scale. Any type not listed also
    ''' falls back to a qualitative scale.
    ''' </summary>
    Private Function GetXArgumentTypes(oAttribute As cBaseAttribute) As ScaleType
        Select Case oAttribute.DisplayDataType
            Case AttributeDataTypeEnum.[String]
                Return ScaleType.Qualitative
            Case AttributeDataTypeEnum.Float, AttributeDataTypeEnum.Integer
                Return ScaleType.Numerical
            Case AttributeDataTypeEnum.[Date]
                Return ScaleType.DateTime
            Case Else
                Return ScaleType.Qualitative
        End Select

    End Function

    ''' <summary>
    ''' Returns Nothing when the chart has no diagram. CType throws if the diagram is not an
    ''' XYDiagram.
    ''' </summary>
    Private Function ChartDiagram() As XYDiagram
        Return CType(m_oChart.Diagram, XYDiagram)
    End Function

    ''' <summary>
    ''' Switches the series view to match the graph type, then sets label visibility, pane, marker
    ''' visibility and the stacked total label. Each case also sets rotation from the settings,
    ''' except HistogramVertical, which always rotates the whole diagram. Graph types not listed,
    ''' such as BarStacked_misc, keep the Point view from CreateSeries.
    ''' </summary>
    Private Sub ConfigureSeries(oSer As DevExpress.XtraCharts.Series, yAxisSettings As CurveProperties, oSymbol As MarkerKind, ByVal trackIndex As Integer?)
        Select Case yAxisSettings.GraphType

            Case Enums.GraphType.Area
                ConfigureAreaSeries(oSer, yAxisSettings, oSymbol, False)
                Me.SetRotation(Me.m_oPlotSettings.Rotated)

            Case Enums.GraphType.CurvedArea
                ConfigureAreaSeries(oSer, yAxisSettings, oSymbol, True)
                Me.SetRotation(Me.m_oPlotSettings.Rotated)

            Case Enums.GraphType.Bars
                ConfigureBarSeries(oSer, yAxisSettings)
                Me.SetRotation(Me.m_oPlotSettings.Rotated)

            Case Enums.GraphType.HorizontalBars
                ConfigureBarSeries(oSer, yAxisSettings)
                Me.SetRotation(True)

            Case Enums.GraphType.Lines
                ConfigureLineSeries(oSer, yAxisSettings, oSymbol)
                Me.SetRotation(Me.m_oPlotSettings.Rotated)

            Case Enums.GraphType.Curves
                ConfigureSplineSeries(oSer, yAxisSettings, oSymbol)
                Me.SetRotation(Me.m_oPlotSettings.Rotated)

            Case Enums.GraphType.Scatter
                ConfigureScatterSeries(oSer, yAxisSettings, oSymbol)
                Me.SetRotation(Me.m_oPlotSettings.Rotated)

        End Select
        If yAxisSettings.ShowPointLabels Then oSer.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[True] Else oSer.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]

        ' The curve's assigned track takes priority over the track in the data description. Track
        ' n maps to Panes(n-2), as in CreateTrends.
        If yAxisSettings.AssignedTrackIndex > 1 Then
            oSer.View.SetProperty("Pane", ChartDiagram.Panes.GetElementByIndex(yAxisSettings.AssignedTrackIndex - 2), False)
        ElseIf trackIndex.GetValueOrDefault(1) > 1 Then
            oSer.View.SetProperty("Pane", ChartDiagram.Panes.GetElementByIndex(trackIndex.Value - 2), False)
        End If

        If yAxisSettings.ShowMarkers = True Then
            oSer.View.SetProperty("MarkerVisibility", DevExpress.Utils.DefaultBoolean.[True], True)
        Else
            oSer.View.SetProperty("MarkerVisibility", DevExpress.Utils.DefaultBoolean.[False], True)
        End If
        ' This is written for every series configured, so the last configured curve decides the
        ' total label on the default pane.
        CType(CType(ChartDiagram, XYDiagram2D).DefaultPane, XYDiagramPane).StackedBarTotalLabel.Visible = yAxisSettings.ShowStackedTotals
        CType(CType(ChartDiagram, XYDiagram2D).DefaultPane, XYDiagramPane).StackedBarTotalLabel.TextPattern = "{TV:" & yAxisSettings.Main.Attribute.DisplayFormat & "}"
    End Sub

    ''' <summary>
    ''' Moves a curve's existing series to its assigned pane. An assigned track of 1 or less is
    ''' ignored, so this does not move series back to the default pane.
    ''' </summary>
    Friend Sub ReAssignTracks(yAxisSettings As CurveProperties)
        Me.m_oChart.ForEachMatchingSeries(yAxisSettings, Sub(oChartArea, oSeries)
                                                             If yAxisSettings.AssignedTrackIndex > 1 Then
                                                                 oSeries.View.SetProperty("Pane", ChartDiagram.Panes.GetElementByIndex(yAxisSettings.AssignedTrackIndex - 2), False)
                                                             End If

                                                         End Sub)
    End Sub

    ''' <summary>
    ''' Sizes the pane list to the highest track index used by any colour lookup, trend or assigned
    ''' track; a trend with no TrackIndex counts as 0. Track 1 is the default pane, so a highest
    ''' index of 3 leaves two extra panes, "Track 2" and "Track 3". Panes are added or removed only
    ''' at the end of the list.
    ''' </summary>
    Friend Sub UpdateTracks()
        If m_oPlotSettings.YAxes.Count = 0 Then Exit Sub

        Dim curveColorsDouble As New List(Of String())
        Dim trackCount As Integer = Integer.MinValue
        For Each oYAxis In m_oPlotSettings.YAxes
            For Each curve In oYAxis.Curves
                If Not curve.Color.Attribute Is Nothing AndAlso curve.Color.Attribute.TrackIndexLookup.Count > 0 Then
                    ' The lookup's values are CustomProperty objects, and each Value is converted
                    ' with CInt to a track number.
                    trackCount = Math.Max(trackCount, (From p As CustomProperty In curve.Color.Attribute.TrackIndexLookup.Values Select CInt(p.Value)).Max)
                End If
                If curve.Trends.Count > 0 Then
                    trackCount = Math.Max(trackCount, (From t In curve.Trends Select t.TrackIndex.GetValueOrDefault(0)).Max)
                End If

                trackCount = Math.Max(trackCount, curve.AssignedTrackIndex)

            Next

        Next

        If trackCount <= 1 Then
            ChartDiagram.Panes.Clear()
            ChartDiagram.DefaultPane.Name = "Track 1"
        Else
            While ChartDiagram.Panes.Count < trackCount - 1
                ' The name is based on the pane count before adding, so the first added pane
                ' becomes "Track 2".
                ChartDiagram.Panes.Add(New XYDiagramPane($"Track {ChartDiagram.Panes.Count + 2}"))
            End While
            While ChartDiagram.Panes.Count > trackCount - 1
                ChartDiagram.Panes.RemoveAt(ChartDiagram.Panes.Count - 1)
            End While
        End If

    End Sub

    ''' <summary>
    ''' Stacked and curved pick one of four area views. When markers are shown they are always
    ''' circles, whatever oSymbol holds.
    ''' </summary>
    Private Sub ConfigureAreaSeries(oSer As DevExpress.XtraCharts.Series, yAxisSettings As CurveProperties, oSymbol As MarkerKind, ByVal curved As Boolean)
        Dim oView As AreaSeriesView

        If yAxisSettings.Stacked Then
            If curved Then
                oSer.ChangeView(ViewType.SplineStackedArea)
            Else
                oSer.ChangeView(ViewType.StackedArea)
            End If
        Else
            If curved Then
                oSer.ChangeView(ViewType.SplineArea)
            Else
                oSer.ChangeView(ViewType.Area)
            End If
        End If

        oView = oSer.View
        If yAxisSettings.ShowMarkers Then
            oView.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[True]
            oView.PointMarkerOptions.Kind = MarkerKind.Circle

        Else
            oView.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[False]
        End If
    End Sub

    Private Sub ConfigureBarSeries(oSer As DevExpress.XtraCharts.Series, yAxisSettings As CurveProperties)

        If yAxisSettings.Stacked Then
            oSer.ChangeView(ViewType.StackedBar)

        Else
            oSer.ChangeView(ViewType.Bar)
            ' The DirectCast holds because ViewType.Bar produces a side-by-side bar view. Borders
            ' are hidden on unstacked bars only.
            Dim oBarView = DirectCast(oSer.View, SideBySideBarSeriesView)
            oBarView.Border.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        End If

    End Sub

    ''' <summary>
    ''' With quantity or size data, the series becomes a bubble series: labels show the weight
    ''' through {W}, and auto sizing is off with bubble sizes fixed between MIN_SIZE and 15.
    ''' Otherwise it is a plain point series with borderless markers of size 8.
    ''' </summary>
    Private Sub ConfigureScatterSeries(oSer As DevExpress.XtraCharts.Series, yAxisSettings As CurveProperties, oSymbol As MarkerKind)
        Dim oView As PointSeriesView

        If yAxisSettings.UseQuantityAsSize OrElse yAxisSettings.Size.Attribute IsNot Nothing Then
            oSer.ChangeView(ViewType.Bubble)
            oSer.Label.TextPattern = "{W}"
            Dim oBubbleView As BubbleSeriesView = oSer.View
            oBubbleView.BubbleMarkerOptions.BorderVisible = False
            oBubbleView.BubbleMarkerOptions.Kind = oSymbol
            oBubbleView.AutoSize = False
            oBubbleView.MaxSize = 15
            oBubbleView.MinSize = MIN_SIZE
        Else
            oSer.ChangeView(ViewType.Point)
            oView = oSer.View

            oView.PointMarkerOptions.BorderVisible = False
            oView.PointMarkerOptions.Kind = oSymbol
            oView.PointMarkerOptions.Size = 8
        End If
    End Sub

    Private Sub ConfigureLineSeries(oSer As DevExpress.XtraCharts.Series, yAxisSettings As CurveProperties, oSymbol As MarkerKind)
        Dim oView As LineSeriesView


        If yAxisSettings.Stacked Then
            oSer.ChangeView(ViewType.StackedLine)
        Else
            oSer.ChangeView(ViewType.Line)
        End If
        oView = oSer.View

        ' Isolated points are drawn, so a single point with no neighbours still shows up on the
        ' line.
        oView.ShowIsolatedPoints = True

        oView.LineStyle.LineJoin = Drawing2D.LineJoin.Bevel
        oView.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[False]
        If yAxisSettings.ShowMarkers Then
            oView.LineMarkerOptions.Kind = oSymbol
            oView.LineMarkerOptions.Size = 5
            oView.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Else
            oView.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[False]
        End If
    End Sub

    Private Sub ConfigureSplineSeries(oSer As DevExpress.XtraCharts.Series, yAxisSettings As CurveProperties, oSymbol As MarkerKind)
        Dim view As SplineSeriesView
        oSer.ChangeView(ViewType.Spline)
        view = oSer.View
        If yAxisSettings.ShowMarkers Then

            view.LineMarkerOptions.Kind = oSymbol
            view.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Else
            view.MarkerVisibility = DevExpress.Utils.DefaultBoolean.[False]
        End If
    End Sub

    ''' <summary>
    ''' The custom title wins, and it is used as written. Otherwise the X display name is used, with
    ''' a unit caption in brackets when the attribute has a unit, for example "Depth (ft)". Axis
    ''' labels use the X attribute's display format.
    ''' </summary>
    Public Sub ApplyXAxisTitle(oX As XAxisSettings)

        Dim sXAxisTitle As String

        ' Get the Title
        If oX.CustomXProperties.Title <> "" Then
            sXAxisTitle = oX.CustomXProperties.Title
        Else
            sXAxisTitle = XAttribute.DisplayName

            ' Add IN to the X-Axis title
            If XAttribute.HasUnit() Then
                sXAxisTitle &= " (" & XAttribute.GetUnitCaption(False) & ")"
            End If
        End If


        With ChartDiagram()
            .AxisX.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
            .AxisX.Title.Text = sXAxisTitle
            .AxisX.Title.Font = m_oPlotSettings.XAxis.CustomXProperties.TitleFont.GetFont
            .AxisX.Label.TextPattern = "{V:" & oX.Main.Attribute.DisplayFormat & "}"

        End With

    End Sub
    ''' <summary>
    ''' The range is automatic only when both Min and Max are Nothing. When either is given, side
    ''' margins and auto range are turned off and only the given bounds are written. The label
    ''' rotation is negated, so a setting of 45 gives Angle -45. String X attributes get a gridline
    ''' at every category.
    ''' </summary>
    Public Sub ApplyXAxisScaleProperties(xAxisProps As XAxisProperties)

        Dim oX As AxisX = ChartDiagram().AxisX

        Dim oMin As Object = xAxisProps.Min
        Dim oMax As Object = xAxisProps.Max

        If oMin Is Nothing AndAlso oMax Is Nothing Then
            oX.WholeRange.AutoSideMargins = True
            oX.WholeRange.Auto = True
        Else
            oX.WholeRange.AutoSideMargins = False
            oX.WholeRange.SideMarginsValue = 0
            oX.WholeRange.Auto = False
        End If

        oX.Reverse = m_oPlotSettings.XAxis.HasFlag(Enums.XAxisOptions.Inverted)
        oX.Alignment = xAxisProps.Alignment

        If Not IsNothing(oMin) Then
            oX.WholeRange.MinValue = oMin
        End If

        If Not IsNothing(oMax) Then
            oX.WholeRange.MaxValue = oMax
        End If

        If xAxisProps.LabelRotation.HasValue Then
            oX.Label.Angle = -xAxisProps.LabelRotation
        Else
            oX.Label.Angle = 0
        End If

        ' Numeric, Identity, Time, File Paths, URL, dbread/write 
        If XAttribute.DisplayDataType = AttributeDataTypeEnum.[String] Then
            oX.Tickmarks.MinorVisible = False
            oX.NumericScaleOptions.GridSpacing = 1
            oX.QualitativeScaleOptions.AutoGrid = False
            oX.QualitativeScaleOptions.GridSpacing = 1
        Else
            oX.Tickmarks.MinorVisible = True
            oX.NumericScaleOptions.AutoGrid = True
        End If
    End Sub

    Private Sub ConfigureAxisXProperties()
        If Not IsNothing(XAttribute) Then
            ApplyXAxisTitle(m_oPlotSettings.XAxis)
            ApplyXAxisScaleProperties(m_oPlotSettings.XAxis.CustomXProperties)
        End If
    End Sub


    ''' <summary>
    ''' Sets the title, then resets the title colour and gridline colour to an empty Color. Only an
    ''' axis with exactly one curve and no colour attribute gets its title in that curve's colour.
    ''' Labels use the first curve's display format, and the visual range is reset, which drops any
    ''' zoom. Curves.First throws if the axis has no curves.
    ''' </summary>
    Private Sub ConfigureAxisYProperties(oAxisY As AxisYBase, yAxisProps As YAxisProperties)

        ApplyYAxisTitle(oAxisY, yAxisProps)

        ' this should eval to the title color and the axis values to match the curve color.
        oAxisY.Title.TextColor = New Color()
        oAxisY.GridLines.Color = New Color()

        If yAxisProps.Curves.Count = 1 Then
            ' only the first trackY will control the color of the single y Axis.
            If yAxisProps.Curves(0).Color.Attribute Is Nothing AndAlso Not yAxisProps.Curves(0).Main.Attribute Is Nothing Then
                oAxisY.Title.TextColor = yAxisProps.Curves(0).Main.Attribute.DefaultColor
            End If
        End If

        oAxisY.Label.TextPattern = "{V:" & yAxisProps.Curves.First.Main.Attribute?.DisplayFormat & "}"

        oAxisY.VisualRange.Auto = True

    End Sub

    ''' <summary>
    ''' The public overloads find the axis by the UUID that RebuildPlot stored as its Name, so
    ''' single settings can be changed without a full rebuild.
    ''' </summary>
    Public Sub ApplyYAxisOptions(oY As YAxisProperties)
        Dim oAxisY As AxisYBase = ChartDiagram.FindAxisYByName(oY.UUID)
        ApplyYAxisOptions(oAxisY, oY)
    End Sub

    ''' <summary>
    ''' Each option flag maps straight to an axis property. Every call also makes sure the axis has
    ''' a black zero line behind the series, hidden from the legend.
    ''' </summary>
    Private Sub ApplyYAxisOptions(oAxisY As AxisYBase, oY As YAxisProperties)
        oAxisY.WholeRange.AlwaysShowZeroLevel = oY.Options.HasFlag(Enums.YAxisOptions.ZeroBased)
        oAxisY.AutoScaleBreaks.Enabled = oY.Options.HasFlag(Enums.YAxisOptions.ScaleBreaks)
        oAxisY.Logarithmic = oY.Options.HasFlag(Enums.YAxisOptions.UseLogarithmicScale)
        oAxisY.Reverse = oY.Options.HasFlag(Enums.YAxisOptions.Inverted)
        oAxisY.GridLines.Visible = oY.Options.HasFlag(Enums.YAxisOptions.HorizontalGrid)
        oAxisY.Tickmarks.MinorVisible = False
        If oY.Options.HasFlag(Enums.YAxisOptions.Visible) Then
            oAxisY.Visibility = DevExpress.Utils.DefaultBoolean.[True]
        Else
            oAxisY.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        End If


        If oY.Options.HasFlag(Enums.YAxisOptions.RightAligned) Then
            oAxisY.Alignment = AxisAlignment.Far
        Else
            oAxisY.Alignment = AxisAlignment.Near
        End If

        If Not oAxisY.ConstantLines.Cast(Of ConstantLine).Any(Function(c) Equals(c.AxisValue, 0)) Then
            oAxisY.ConstantLines.Add(New ConstantLine() With {.AxisValue = 0, .ShowBehind = True, .Color = Color.Black, .ShowInLegend = False})
        End If

    End Sub

    ''' <summary>
    ''' RebuildPlot does not apply the Y range; it is applied only through this overload.
    ''' </summary>
    Public Sub ApplyYAxisScaleProperties(oY As YAxisProperties)
        Dim oAxisY As AxisYBase = ChartDiagram.FindAxisYByName(oY.UUID)
        ApplyYAxisScaleProperties(oAxisY, oY)

    End Sub
    ''' <summary>
    ''' This mirrors the X scale logic, except the label rotation is used as given, not negated: a
    ''' setting of 30 gives Angle 30.
    ''' </summary>
    Private Sub ApplyYAxisScaleProperties(oAxisY As AxisYBase, oY As YAxisProperties)
        Dim oYAx As AxisYBase = oAxisY
        Dim oMin As Object = oY.Min
        Dim oMax As Object = oY.Max

        If IsNothing(oMin) AndAlso IsNothing(oMax) Then
            oYAx.WholeRange.AutoSideMargins = True
            oYAx.WholeRange.Auto = True
        Else
            oYAx.WholeRange.AutoSideMargins = False
            oYAx.WholeRange.SideMarginsValue = 0
            oYAx.WholeRange.Auto = False
        End If

        If Not IsNothing(oMin) Then
            oYAx.WholeRange.MinValue = oMin
        End If

        If Not IsNothing(oMax) Then
            oYAx.WholeRange.MaxValue = oMax
        End If

        If oY.LabelRotation.HasValue Then
            oYAx.Label.Angle = oY.LabelRotation
        Else
            oYAx.Label.Angle = 0
        End If
    End Sub

    Public Sub ApplyYAxisTitle(oY As YAxisProperties)
        Dim oAxisY As AxisYBase = ChartDiagram.FindAxisYByName(oY.UUID)
        ApplyYAxisTitle(oAxisY, oY)
    End Sub

    ''' <summary>
    ''' The custom title wins, otherwise the first curve's display name is used. The unit caption is
    ''' added in either case, for example "Pressure (psi)". The title text and font are set here,
    ''' but the title is always left hidden.
    ''' </summary>
    Private Sub ApplyYAxisTitle(oAxisY As AxisYBase, oY As YAxisProperties)

        Dim sYAxisTitle As String
        ' Get the Title
        If oY.Title <> "" Then
            sYAxisTitle = oY.Title
        Else
            sYAxisTitle = oY.Curves.First.Main.Attribute?.DisplayName
        End If
        If oY.Curves.First.Main.Attribute?.HasUnit = True Then
            sYAxisTitle &= " (" & oY.Curves.First.Main.Attribute.GetUnitCaption(False) & ")"
        End If
        oAxisY.Title.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        oAxisY.Title.Text = sYAxisTitle
        oAxisY.Title.Font = oY.TitleFont.GetFont()
    End Sub

    Private Sub SetDataTableNames(oY As CurveProperties, oDataMan As AxisDataManager)

    End Sub

End Class
