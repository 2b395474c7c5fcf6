' These tests drive the plot window through its real controls and settings objects, then check
' what the chart control actually drew. Each test opens a window through the base class helpers
' OpenCrossPlot or OpenPlot. It then changes the curve, axis or window settings directly, or
' clicks ribbon items with PerformClick, and asserts on the chart's series, diagram, legend and
' titles. Dialogs are answered by registering a WhenShown handler before the click that opens
' them, and file dialogs by queuing an answer with AnswerFileDialog. The shared test data gives
' six points per curve.
Imports System.IO
Imports DevExpress.XtraCharts
Imports GenXPlotIV.Trends
Imports SOLVEREX.Libraries.GenXToolsCommon
Imports SOLVEREX.Libraries.PlotAnythingCommon.PluginBase

''' <summary>
''' One test per job of the plot window, each on a window opened as the New menu opens it.
''' </summary>
Public Class PlotJobTests
    Inherits PlotTestBase

    <Fact>
    Public Sub CrossPlotOfYAgainstXInEachGraphType()
        ' The window opens with Depth on X and Rate as its only curve, titled "Depth vs Rate", so
        ' one series holds all six rows.
        Dim f = OpenCrossPlot("Rate")
        Assert.Equal(6, DataSeries(f).Single().Points.Count)
        ' Each graph type is paired with the chart view class it must produce. The loop reads the
        ' view right after each assignment, so setting GraphType on the curve rebuilds the series
        ' without a refresh click.
        Dim views As New Dictionary(Of Enums.GraphType, Type) From {
            {Enums.GraphType.Scatter, GetType(PointSeriesView)}, {Enums.GraphType.Lines, GetType(LineSeriesView)},
            {Enums.GraphType.Curves, GetType(SplineSeriesView)}, {Enums.GraphType.Area, GetType(AreaSeriesView)},
            {Enums.GraphType.CurvedArea, GetType(SplineAreaSeriesView)}, {Enums.GraphType.Bars, GetType(SideBySideBarSeriesView)}}
        For Each kv In views
            Curve(f).GraphType = kv.Key
            Assert.IsType(kv.Value, DataSeries(f).Single().View)
        Next
        ' A scatter draws its points whether Show Markers is on or off.
        Curve(f).GraphType = Enums.GraphType.Scatter
        ' Exporting the whole chart as PNG bytes lets two renderings be compared pixel for pixel
        ' as byte arrays.
        Dim picture = Function()
                          Using ms As New MemoryStream()
                              f.chrt.ExportToImage(ms, Imaging.ImageFormat.Png)
                              Return ms.ToArray()
                          End Using
                      End Function
        Dim shown = picture()
        ' Toggling rather than setting a fixed value keeps the check meaningful whichever state
        ' the curve started in.
        Curve(f).ShowMarkers = Not Curve(f).ShowMarkers
        Assert.Equal(shown, picture())
        Assert.Equal("Depth vs Rate", f.chrt.Titles(0).Text)
    End Sub

    <Fact>
    Public Sub ColourSymbolAndSizeByAttribute()
        Dim f = OpenCrossPlot("Rate")
        ' Colouring by Site splits the curve into one series per site value, with the site as
        ' legend text. Each site holds three of the six points.
        Curve(f).Color.Attribute = Attr("Site")
        Assert.Equal({"North", "South"}, DataSeries(f).Select(Function(s) s.LegendText).OrderBy(Function(x) x))
        Assert.All(DataSeries(f), Sub(s) Assert.Equal(3, s.Points.Count))
        ' Colour is cleared before symbol is set, so the two-series count that follows comes from
        ' the symbol attribute alone.
        Curve(f).Color.Attribute = Nothing
        Curve(f).Symbol.Attribute = Attr("Site")
        Assert.Equal(2, DataSeries(f).Count)
        Curve(f).Symbol.Attribute = Nothing
        ' Size by attribute is checked on a scatter curve, which is then drawn as a bubble series.
        Curve(f).GraphType = Enums.GraphType.Scatter
        Curve(f).Size.Attribute = Attr("Pressure")
        Dim bubbles = DataSeries(f).Single()
        Assert.IsType(Of BubbleSeriesView)(bubbles.View)
        ' In a bubble point the second value is the size, so here the point at Depth 100 must
        ' carry 20 from Pressure.
        Assert.Equal(20.0, bubbles.Points.Cast(Of SeriesPoint).First(Function(p) CDbl(p.Argument) = 100).Values(1))
        ' The size aggregate item on the focused curve's control switches the curve's
        ' SizeAggregate to Count.
        FocusCurve(f).bciSizeCount.PerformClick()
        Assert.Equal(EnumsBase.AggregateType.Count, Curve(f).SizeAggregate)
    End Sub

    <Fact>
    Public Sub SortAndClassification()
        Dim f = OpenCrossPlot("Rate")
        ' The points follow Pressure from high to low while their arguments stay Depth. The
        ' expected list is therefore the depths in that order: depth 140 has the highest pressure
        ' and depth 100 the lowest.
        Settings(f).XAxis.SortOrder = EnumsBase.SortOrderEnum.Descending
        Settings(f).XAxis.Sort.Attribute = Attr("Pressure")
        Assert.Equal({140.0, 150, 120, 130, 110, 100}, DataSeries(f).Single().Points.Cast(Of SeriesPoint).Select(Function(p) CDbl(p.Argument)))
        ' Picking the sort attribute and switching on its filter on the sort panel leave the main axis alone.
        Settings(f).XAxis.CustomXProperties.Max = 500
        f.ucXControl.pacSortAttr.InitializeButton(Attr("Pressure"), Nothing, False)
        ' ToggleFilter is called by name with True, the same step as switching on the sort
        ' attribute's filter.
        Invoke(f.ucXControl.pacSortAttr, "ToggleFilter", True)
        Assert.Equal(500, Settings(f).XAxis.CustomXProperties.Max)
        Assert.Equal("Depth", Settings(f).XAxis.Main.Attribute.ColumnName)
        Assert.True(Settings(f).XAxis.Sort.ApplyLocalFilter)
        Assert.False(Settings(f).XAxis.Main.ApplyLocalFilter)

        ' Both sites classified into one class: one colour series instead of two.
        Curve(f).Color.Attribute = Attr("Site")
        ' The rule maps both values in the semicolon-separated list, North and South, to "Field".
        ' It reaches the dialog as the rules object's ToString text, the form RuleDefinition
        ' takes.
        Dim rules As New cDataClassifier("")
        Dim rule As New cDataClassifier.cClassificationRule(cDataClassifier.cClassificationRule.eVariableType.vt_String) With {.ReplacementData = "Field"}
        rule.SetValuesList("North;South")
        rules.AddRule(rule)
        ' The handler must be registered before the click that shows the form. Setting
        ' DialogResult to OK makes the window take the accepted path.
        WhenShown(Function(x) TypeOf x Is frmDataClassificationRules,
                  Sub(frm)
                      DirectCast(frm, frmDataClassificationRules).RuleDefinition = rules.ToString()
                      frm.DialogResult = DialogResult.OK
                  End Sub)
        FocusCurve(f).bbiColorClass.PerformClick()
        Assert.Equal("Field", DataSeries(f).Single().LegendText)
    End Sub

    <Fact>
    Public Sub DateGroupingAndAggregation()
        ' OpenPlot starts with no curve. X is set to Day before Rate is dropped on the tree, so
        ' the new curve is grouped by date from the start.
        Dim f = OpenPlot()
        Settings(f).XAxis.Main.Attribute = Attr("Day")
        DropOnTree(f, "Rate")
        Curve(f).AggregateType = EnumsBase.AggregateType.Average
        ' Averaging per day gives three points, one per distinct day, ordered here by date before
        ' the values are compared.
        Assert.Equal({6.0, 7.5, 10}, DataSeries(f).Single().Points.Cast(Of SeriesPoint).OrderBy(Function(p) CDate(p.Argument)).Select(Function(p) p.NumericalValue))
        ' The Date Grouping button (its arrow hidden) opens its menu when clicked.
        Dim opened As Boolean = False
        ' The handler records that the menu was asked to open and cancels the popup, so no menu
        ' stays open during the test.
        AddHandler f.ucXControl.pmDateGrouping.BeforePopup, Sub(s, e)
                                                                opened = True
                                                                e.Cancel = True
                                                            End Sub
        f.ucXControl.ddbDateGrouping.PerformClick()
        Assert.True(opened)
        ' Choosing Days sets the X axis date unit to Day. The button caption then names both the
        ' aggregate function and the unit.
        f.ucXControl.bbiDays.PerformClick()
        Dim scale = Diagram(f).AxisX.DateTimeScaleOptions
        Assert.Equal(DateTimeMeasureUnit.Day, scale.MeasureUnit)
        Assert.Equal(AggregateFunction.Sum, scale.AggregateFunction)
        Assert.Equal("Date Grouping (Sum by Days)", f.ucXControl.ddbDateGrouping.Text)
    End Sub

    <Fact>
    Public Sub SeveralCurvesAndANewAxis()
        Dim f = OpenCrossPlot("Rate")
        ' A curve added to the first Y axis shares that axis. Dropping Pressure on the tree
        ' instead creates a second Y axis, bringing the series count to three.
        Settings(f).YAxes(0).AddNewCurveSetting(Attr("Pressure"), Nothing)
        Assert.Equal(2, DataSeries(f).Count)
        DropOnTree(f, "Pressure")
        Assert.Equal(2, Settings(f).YAxes.Count)
        Assert.Equal(3, DataSeries(f).Count)
        ' The new Y axis becomes the diagram's only secondary Y axis, and the last series is bound
        ' to it.
        Dim secondary = Diagram(f).SecondaryAxesY.Cast(Of SecondaryAxisY).Single()
        Assert.Same(secondary, DirectCast(DataSeries(f).Last().View, XYDiagramSeriesViewBase).AxisY)
        ' A curve assigned to track 2 gets a pane of its own.
        Curve(f, 1).AssignedTrackIndex = 2
        ' The diagram's Panes collection holds only extra panes, not the default one. A curve on
        ' track 2 therefore makes Panes(0) the single pane "Track 2", and its series is placed
        ' there.
        Assert.Equal("Track 2", Diagram(f).Panes.Cast(Of XYDiagramPane).Single().Name)
        Assert.Same(Diagram(f).Panes(0), DirectCast(DataSeries(f).Last().View, XYDiagramSeriesViewBase).Pane)
        ' Track 0, as an emptied track box gives, puts every curve back in the one default pane.
        For Each c In Settings(f).YAxes.SelectMany(Function(y) y.Curves)
            ' Track 0 removes every extra pane while keeping all three series.
            c.AssignedTrackIndex = 0
        Next
        Assert.Empty(Diagram(f).Panes)
        Assert.Equal(3, DataSeries(f).Count)
    End Sub

    <Fact>
    Public Sub TitleAndScale()
        Dim f = OpenCrossPlot("Rate")
        ' The handler fills label, min and max and presses OK itself, so after the button click
        ' below the axis title and whole range already hold the typed values.
        WhenShown(Function(x) TypeOf x Is frmTitlesandScale,
                  Sub(frm)
                      With DirectCast(frm, frmTitlesandScale)
                          .ktxtLabel.Text = "Measured Depth"
                          .ktxtMin.Text = "105"
                          .ktxtMax.Text = "145"
                          .btnOK.PerformClick()
                      End With
                  End Sub)
        f.ucXControl.ddbTitleandScale.PerformClick()
        Assert.Equal("Measured Depth", Diagram(f).AxisX.Title.Text)
        Assert.Equal(105.0, CDbl(Diagram(f).AxisX.WholeRange.MinValue))
        Assert.Equal(145.0, CDbl(Diagram(f).AxisX.WholeRange.MaxValue))

        WhenShown(Function(x) TypeOf x Is SOLVEREX.Libraries.GenXPlotCommon.frmTitle,
                  Sub(frm)
                      ' The title dialog is reached through its single text box, found by type,
                      ' and its button, found by the text "OK".
                      Find(Of Krypton.Toolkit.KryptonTextBox)(frm).Text = "Well test"
                      Click(frm, "OK")
                  End Sub)
        f.bbiTitle.PerformClick()
        Assert.Equal("Well test", f.chrt.Titles(0).Text)

        ' Setting the logarithmic flag on the first Y axis settings switches the diagram's Y axis
        ' to logarithmic.
        Settings(f).YAxes(0).SetFlag(Enums.YAxisOptions.UseLogarithmicScale, True)
        Assert.True(Diagram(f).AxisY.Logarithmic)
        ' Turning Auto off stands for a user zoom. Reset Zoom must turn it back on.
        Diagram(f).AxisX.VisualRange.Auto = False
        f.bbiResetZoom.PerformClick()
        Assert.True(Diagram(f).AxisX.VisualRange.Auto)
    End Sub

    <Fact>
    Public Sub DataLabels()
        Dim f = OpenCrossPlot("Rate")
        Curve(f).ShowPointLabels = True
        ' ShowPointLabels on the curve maps to the series' LabelsVisibility being True.
        Assert.Equal(DevExpress.Utils.DefaultBoolean.True, DataSeries(f).Single().LabelsVisibility)
        WhenShown(Function(x) TypeOf x Is frmDataLabels,
                  Sub(frm)
                      With DirectCast(frm, frmDataLabels)
                          ' These two selections are expected to give a label angle of 90 and
                          ' top-to-bottom text once OK applies them.
                          .cboLabelPos2.SelectedIndex = 0
                          .cboLabelOrientation.SelectedIndex = 1
                          .btnOK.PerformClick()
                      End With
                  End Sub)
        f.bbiLabels.PerformClick()
        Dim label = DirectCast(DataSeries(f).Single().Label, PointSeriesLabel)
        Assert.Equal(90, label.Angle)
        Assert.Equal(TextOrientation.TopToBottom, label.TextOrientation)
    End Sub

    <Fact>
    Public Sub LegendPositionAndVisibility()
        Dim f = OpenCrossPlot("Rate")
        ' The legend opens below the chart area, outside it.
        Assert.Equal(LegendAlignmentVertical.BottomOutside, f.chrt.Legend.AlignmentVertical)
        f.bbiTopLegend.PerformClick()
        Assert.Equal(LegendAlignmentVertical.TopOutside, f.chrt.Legend.AlignmentVertical)
        f.bbiInsideLegend.PerformClick()
        ' Inside keeps the legend at the top but moves it within the diagram, hence Top rather
        ' than TopOutside.
        Assert.Equal(LegendAlignmentVertical.Top, f.chrt.Legend.AlignmentVertical)
        f.bbiRightLegend.PerformClick()
        Assert.Equal(LegendAlignmentHorizontal.Right, f.chrt.Legend.AlignmentHorizontal)
        Assert.True(f.bbiRightLegend.Checked)
        ' Hiding the legend also unchecks the position item that was checked.
        f.bbiShowLegend.PerformClick()
        Assert.Equal(DevExpress.Utils.DefaultBoolean.False, f.chrt.Legend.Visibility)
        Assert.False(f.bbiRightLegend.Checked)
    End Sub

    <Fact>
    Public Sub CrosshairsRotatedAndRangeSelector()
        Dim f = OpenCrossPlot("Rate")
        f.bciCrosshairs.PerformClick()
        Assert.Equal(DevExpress.Utils.DefaultBoolean.True, f.chrt.CrosshairEnabled)
        f.bciRotated.PerformClick()
        Assert.True(Diagram(f).Rotated)
        ' The range selector strip is visible in the window as opened.
        Assert.True(f.rngMain.Visible)
        ' Dragging the selection's left edge to the middle of the strip narrows the chart's X range (Depth 100 to 150);
        ' a zoom reset widens the selection again.
        Dim rng = f.rngMain, x = Diagram(f).AxisX.VisualRange
        ' The helper builds a left-button event at a given pixel, vertically centred in the strip.
        ' Pixel 4 stands for the selection's left edge.
        Dim at = Function(px As Integer) New MouseEventArgs(MouseButtons.Left, 1, px, rng.Height \ 2, 0)
        ' The mouse handlers are invoked by name rather than through real input, so the drag needs
        ' no screen or focus.
        Invoke(rng, "OnMouseDown", at(4))
        Invoke(rng, "OnMouseMove", at(rng.Width \ 2))
        Invoke(rng, "OnMouseUp", at(rng.Width \ 2))
        Assert.False(x.Auto)
        ' Depth runs from 100 to 150, so moving the left edge to mid-strip should set the visible
        ' minimum near 125. The range allows for rounding of pixels.
        Assert.InRange(CDbl(x.MinValue), 120.0, 130.0)
        f.bbiResetZoom.PerformClick()
        ' Refresh makes the range control pick up the reset range before its selection is read.
        f.chrt.Refresh()
        ' After the reset, the selection starts at or just below the lowest depth, 100.
        Assert.InRange(CDbl(rng.SelectedRange.Minimum), 90.0, 100.0)
        f.bciRange.PerformClick()
        Assert.False(f.rngMain.Visible)
        Assert.False(Settings(f).ShowRange)
    End Sub

    <Fact>
    Public Sub StandardCartesianAndLogBrowserConfigurations()
        Dim f = OpenCrossPlot("Rate")
        ' The log browser layout rotates the diagram, reverses X and checks the invert-X item.
        ' Cartesian undoes the rotation and reversal.
        f.bbiConfigLogBrowser.PerformClick()
        Assert.True(Diagram(f).Rotated)
        Assert.True(Diagram(f).AxisX.Reverse)
        Assert.True(f.ucXControl.bciInvertX.Checked)
        f.bbiConfigCartesian.PerformClick()
        Assert.False(Diagram(f).Rotated)
        Assert.False(Diagram(f).AxisX.Reverse)
    End Sub

    <Fact>
    Public Sub EveryTrendIsDrawn()
        Dim f = OpenCrossPlot("Rate")
        ' A mean line applied in the trends dialog of the curve editor.
        WhenShown(Function(x) TypeOf x Is frmAppliedTrends,
                  Sub(frm)
                      With DirectCast(frm, frmAppliedTrends)
                          ' Mean is located by its short text, then applied and confirmed, the
                          ' same order a user would follow.
                          .klstTrends.SelectedIndex = .klstTrends.Items.Cast(Of Krypton.Toolkit.KryptonListItem).ToList().FindIndex(Function(i) i.ShortText = "Mean")
                          .kbtnApply.PerformClick()
                          .cmdOk.PerformClick()
                      End With
                  End Sub)
        FocusCurve(f).bbiTrends.PerformClick()
        Dim mean = Curve(f).Trends.OfType(Of MeanTrend).Single()
        Assert.Single(f.chrt.Series.Cast(Of Series), Function(x) x.Name = mean.UniqueName)
        Curve(f).Trends.Clear()
        ' Every BaseLineTrend type is created through reflection. The count of 16 fixes how many
        ' exist, so adding or removing a trend type changes this number.
        Dim trends = Melvevan.Libraries.VelviTia.Extensions.ReflectiveEnumerator.GetEnumerableOfType(Of BaseLineTrend)(False).ToList()
        Assert.Equal(16, trends.Count)
        ' The two trends that need input get it here: an expression doubling Y and a constant line
        ' at 7.
        DirectCast(trends.OfType(Of UserFunctionTrend).Single(), UserFunctionTrend).Expression = "Y * 2"
        DirectCast(trends.OfType(Of UserLineTrend).Single(), UserLineTrend).Value = 7
        For Each t In trends
            Curve(f).Trends.Add(t)
        Next
        ' Refresh draws every trend added to the curve's list.
        f.bbiRefresh.PerformClick()
        Dim names = String.Join(",", f.chrt.Series.Cast(Of Series).Select(Function(x) x.Name))
        For Each t In trends
            ' Each trend must be exactly one series, named by its UniqueName. The failure message
            ' lists all series names, so a failure shows what was drawn.
            Assert.True(f.chrt.Series.Cast(Of Series).Count(Function(x) x.Name = t.UniqueName) = 1, t.TrendName & " " & names)
            Dim s = f.chrt.Series.Cast(Of Series).Single(Function(x) x.Name = t.UniqueName)
            Assert.True(s.Points.Count >= 2, t.TrendName)
        Next
        Dim values = Function(ty As Type) f.chrt.Series.Cast(Of Series).Single(Function(x) x.Name = trends.Single(Function(t) t.GetType() Is ty).UniqueName).Points.Cast(Of SeriesPoint).Select(Function(p) p.NumericalValue).ToList()
        ' The rates in depth order are 5, 7, 6, 9, 8 and 12. Doubling them gives 10 to 24, the
        ' running sum climbs from 5 to 47, and the mean is 47/6, about 7.833, compared to six
        ' decimal places.
        Assert.Equal({10.0, 14, 12, 18, 16, 24}, values(GetType(UserFunctionTrend)))
        Assert.Equal({5.0, 12, 18, 27, 35, 47}, values(GetType(RunningSumTrend)))
        Assert.All(values(GetType(MeanTrend)), Sub(v) Assert.Equal(47 / 6, v, 6))
        Assert.All(values(GetType(UserLineTrend)), Sub(v) Assert.Equal(7.0, v))
    End Sub

    <Fact>
    Public Sub UserFunctionEditorAcceptsOnlyATestedExpression()
        Using frm As New frmExpressionEditor
            frm.Show()
            ' An incomplete expression makes Test report errors and keeps OK disabled. Only an
            ' expression that tests without error enables OK.
            frm.txtExpression.Text = "Y *"
            frm.cmdTest.PerformClick()
            Assert.StartsWith("The following errors occured", frm.txtResults.Text)
            Assert.False(frm.cmdOk.Enabled)
            frm.txtExpression.Text = "Sqrt(X * X)"
            frm.cmdTest.PerformClick()
            Assert.Contains("5.00|", frm.txtResults.Text)
            Assert.True(frm.cmdOk.Enabled)
        End Using
        ' A trend whose expression does not parse returns no points rather than throwing.
        Assert.Empty(New UserFunctionTrend With {.Expression = "Y *"}.CalculateTrend({1.0, 2.0}))
    End Sub

    <Fact>
    Public Sub StatisticalAnalysisWindow()
        Dim f = OpenCrossPlot("Rate")
        FocusCurve(f).bbiStatAnalysis.PerformClick()
        ' The analysis window is found among the open forms. DoEvents lets it handle pending
        ' messages before its chart series are read.
        Dim frm = Application.OpenForms.OfType(Of frmStatisitcalAnalysis).Single()
        Application.DoEvents()
        Assert.NotEmpty(frm.chrt2.Series("Histogram").Points)
        Assert.NotEmpty(frm.chrt2.Series("PDF").Points)
        Assert.Contains(frm.lvStats.Items.Cast(Of ListViewItem), Function(i) i.Text = "RMS")
        frm.bbiLogNormal.PerformClick()
        Assert.NotEmpty(frm.chrt2.Series("PDF").Points)
        frm.bciRemoveOutliers.PerformClick()
        Assert.NotEmpty(frm.chrt2.Series("Histogram").Points)
        ' The tree's "All" entry shows the same curve in the same window.
        Invoke(f, "analysisMenu_AnalyzeAll", Nothing, EventArgs.Empty)
        Assert.Single(Application.OpenForms.OfType(Of frmStatisitcalAnalysis))
        Dim file = Path.Combine(Dir, "population.png")
        ' The file dialog answer is queued before the click that opens the save dialog.
        AnswerFileDialog(file, "Save")
        frm.bbiPopToImage.PerformClick()
        Assert.True(IO.File.Exists(file))
        frm.Close()
    End Sub

    <Fact>
    Public Sub PopulationDataGridAndSqlPanels()
        Dim f = OpenCrossPlot("Rate")
        ' The curve is focused first so the population and grid panels have a curve to show.
        FocusCurve(f)
        f.bbiPopulation.PerformClick()
        Assert.Equal(DevExpress.XtraBars.Docking.DockVisibility.Visible, f.dpPopulation.Visibility)
        f.bbiGrid.PerformClick()
        Assert.Equal(DevExpress.XtraBars.Docking.DockVisibility.Visible, f.dpData.Visibility)
        Assert.StartsWith("Results [Rate", f.dpData.Text)
        f.bbiSQLDebugging.PerformClick()
        Assert.Contains("SELECT", f.txtSQL.Text.ToUpperInvariant())
        ' A second click on the grid item hides the data panel again.
        f.bbiGrid.PerformClick()
        Assert.NotEqual(DevExpress.XtraBars.Docking.DockVisibility.Visible, f.dpData.Visibility)
    End Sub

    <Fact>
    Public Sub AdditionalFilters()
        Dim f = OpenCrossPlot("Rate")
        ' The filter uses bracketed-column criteria syntax. Applying it leaves the three North
        ' rows and stores the same string as JITDXFilter.
        f.ucAttributeFilter.CurrentFilterString = "[Site] = 'North'"
        Click(f.ucAttributeFilter, "Apply Filter")
        Assert.Equal(3, DataSeries(f).Single().Points.Count)
        Assert.Equal("[Site] = 'North'", Settings(f).JITDXFilter)
    End Sub

    <Fact>
    Public Sub FavouriteIsSavedAsATemplateAndRestored()
        Dim f = OpenCrossPlot("Rate")
        ' A trend is added so that restoring the template shows that curve trends are saved with
        ' it.
        Curve(f).Trends.Add(New UserFunctionTrend With {.Expression = "Y + 1"})
        WhenShown(Function(x) x.GetType().Name = "frmNewFav", Sub(frm) Click(frm, "OK"))
        f.bbiFavs.PerformClick()
        ' Saving the favourite produces the only template, named after the chart title.
        Dim template = DataMan.TemplateManager.Templates().Single()
        Assert.Equal("Depth vs Rate", template.TemplateName)

        ' A window opened from the template gets back its X attribute, its trend expression and
        ' all six points.
        Dim g = OpenPlot(template)
        Assert.Equal("Depth", Settings(g).XAxis.Main.Attribute.ColumnName)
        Assert.Equal("Y + 1", DirectCast(Curve(g).Trends.Single(), UserFunctionTrend).Expression)
        Assert.Equal(6, DataSeries(g).Single().Points.Count)
    End Sub

    <Fact>
    Public Sub ImageVectorClipboardAndPrint()
        Dim f = OpenCrossPlot("Rate")
        Dim jpg = Path.Combine(Dir, "plot.jpg")
        ' The picture's size is asked first, then the file.
        WhenShown(Function(x) x.GetType().Name = "GetSize", Sub(frm)
                                                              Find(Of RadioButton)(frm, Function(r) r.Name = "optCustom").Checked = True
                                                              Find(Of NumericUpDown)(frm, Function(n) n.Name = "knudWidth").Value = 800
                                                              Find(Of NumericUpDown)(frm, Function(n) n.Name = "knudHeight").Value = 500
                                                              AnswerFileDialog(jpg, "Save")
                                                              Click(frm, "OK")
                                                          End Sub)
        f.bbiSaveToFile.PerformClick()
        Using img As New Bitmap(jpg)
            Assert.Equal(New Size(800, 500), img.Size)
            ' The chart's shape differs from the asked size: the corners are its white background, not black.
            For Each at In {New Point(0, 0), New Point(799, 0), New Point(0, 499), New Point(799, 499)}
                Dim c = img.GetPixel(at.X, at.Y)
                Assert.True(c.R > 240 AndAlso c.G > 240 AndAlso c.B > 240, c.ToString())
            Next
        End Using
        Dim svg = Path.Combine(Dir, "plot.svg")
        AnswerFileDialog(svg, "Save")
        f.bbiSaveVector.PerformClick()
        Assert.Contains("<svg", File.ReadAllText(svg))
        Dim asked As Boolean = False
        ' asked takes the value Click returns and stays False if the size dialog never appears.
        WhenShown(Function(x) x.GetType().Name = "GetSize", Sub(frm) asked = Click(frm, "OK"))
        f.bbiCopyToClipboard.PerformClick()
        Assert.True(asked)
        ' Mono's X11 clipboard holds text only, so the image can be read back on .NET alone.
        If Type.GetType("Mono.Runtime") Is Nothing Then Assert.True(Clipboard.ContainsImage())
        Dim previewed As Boolean = False
        ' The preview is matched by its title and closed, so the print click can finish.
        WhenShown(Function(x) x.Text = "Print Preview", Sub(frm)
                                                            previewed = True
                                                            frm.Close()
                                                        End Sub)
        f.bbiPrint.PerformClick()
        Assert.True(previewed)
    End Sub

    <Fact>
    Public Sub RefreshAndAutoRefresh()
        Dim f = OpenCrossPlot("Rate")
        ' This click turns auto refresh off. After it, a graph type change leaves the old view in
        ' place until Refresh is clicked.
        f.bbiAutoRefresh.PerformClick()
        Curve(f).GraphType = Enums.GraphType.Scatter
        Assert.IsType(Of LineSeriesView)(DataSeries(f).Single().View)
        f.bbiRefresh.PerformClick()
        Assert.IsType(Of PointSeriesView)(DataSeries(f).Single().View)
    End Sub

    <Fact>
    Public Sub DemoModeMarksTheTitle()
        ' With demo on, the title is wrapped in DEMO marks on both sides.
        Dim f = OpenCrossPlot("Rate", demo:=True)
        Assert.Equal("**DEMO** Depth vs Rate **DEMO**", f.chrt.Titles(0).Text)
    End Sub

End Class
