' Each test opens a pie plot through the base class, which loads the tab-separated sales text into
' a fresh data set and opens frmMain in an MDI host. The test then drives the window the way a
' user would, by dropping attributes on panels, clicking ribbon items and answering dialogs, and
' reads the result back from the chart. Slices renders a series' points as "Argument=Value". A
' dialog that a click opens modally is answered by a WhenShown timer, so that timer has to be
' armed before the click. LastError is shared and cleared by each test's constructor, so checking
' it for Nothing shows that this test reported no error.
Imports System.IO
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports SOLVEREX.Controls.DevExpressExtensions.Utils
Imports SOLVEREX.Libraries.GenXPlotCommon
Imports SOLVEREX.Libraries.GenXToolsCommon
Imports SOLVEREX.Libraries.GenXToolsCommon.CustomProperties
Imports Xunit

''' <summary>One test per job of the pie plug-in, each through frmMain and cChartCreator on a plot opened as from the New menu.</summary>
Public Class PieChartJobsTests
    Inherits PieTestBase

    <Fact>
    Public Async Function SlicesByAnAttributeWithTheValuesSummed() As Task
        ' Before any attribute is dropped, the plot has no series and only shows its
        ' getting-started text.
        Dim oPlot = Await OpenPlot()
        Assert.Empty(oPlot.chrt.Series)
        Assert.StartsWith("To get started", oPlot.chrt.EmptyChartText.Text)

        ' Drop wraps InitializeButton in BeginUpdate and EndUpdate(False), so each drop builds the
        ' chart once. Here Region gives the slices and Sales the summed values: North 10+5=15,
        ' South 20+7=27, East 3.
        Drop(oPlot.ucControlPanel.pacSliceAttr, Attr("Region"))
        Drop(oPlot.ucControlPanel.pacValues, Attr("Sales"))

        ' West has no sales value at all, so it gets no slice.
        Assert.Equal({"East=3", "North=15", "South=27"}, Slices(oPlot))
        Assert.Equal("Region vs Sales", oPlot.chrt.Titles(0).Text)
        Assert.Null(LastError)
    End Function

    <Fact>
    Public Async Function NestedRingsByAGroupAttribute() As Task
        ' Grouping by Year gives one ring per year. The 2023 rows give East 3, North 10 and South
        ' 20; the 2024 rows give North 5 and South 7, since West has no value.
        Dim oPlot = Await OpenRegionSales()
        Drop(oPlot.ucControlPanel.pacGroup, Attr("Year"))
        oPlot.ucControlPanel.tglNesting.IsOn = True

        Assert.IsType(Of NestedDoughnutSeriesView)(oPlot.chrt.SeriesTemplate.View)
        Assert.Equal({"Year: 2023", "Year: 2024"}, oPlot.chrt.Series.Select(Function(s) s.Name))
        Assert.Equal({"East=3", "North=10", "South=20"}, Slices(oPlot, 0))
        Assert.Equal({"North=5", "South=7"}, Slices(oPlot, 1))
        ' Slice names are listed once in the legend.
        Assert.Equal({True, False}, oPlot.chrt.Series.Select(Function(s) s.ShowInLegend))
        Assert.Equal("Region vs Sales per Year", oPlot.chrt.Titles(0).Text)
    End Function

    <Fact>
    Public Async Function LabelsTheirFontAndPosition() As Task
        Dim oPlot = Await OpenRegionSales()
        WhenShown(Of frmDataLabels)(Sub(f)
                                        f.chkShowName.Checked = True
                                        f.chkValues.Checked = True
                                        ' The combo's selected index is set straight from the enum
                                        ' value, which relies on the list order matching the
                                        ' enum's numbering.
                                        f.cboLabelPos.SelectedIndex = LabelSettings.SliceLabelModeEnum.Outside
                                        f.nudFontSize.Value = 11
                                        f.kchkBold.Checked = True
                                        f.btnOK.PerformClick()
                                    End Sub)
        oPlot.bbiLabels.PerformClick()

        Dim oLabel = CType(oPlot.chrt.SeriesTemplate.Label, DoughnutSeriesLabel)
        ' The pattern combines the slice name, the value in the Sales attribute's display format,
        ' and the percentage with no decimals.
        Assert.Equal("{A}: {V:" & Attr("Sales").DisplayFormat & "}: {VP:p0}", oLabel.TextPattern)
        Assert.Equal(PieSeriesLabelPosition.Outside, oLabel.Position)
        Assert.Equal(11.0F, oLabel.Font.Size)
        Assert.True(oLabel.Font.Bold)
        Assert.Equal(DefaultBoolean.True, oPlot.chrt.SeriesTemplate.LabelsVisibility)
    End Function

    <Fact>
    Public Async Function ExplosionAndInsideRadius() As Task
        Dim oPlot = Await OpenRegionSales()
        ' The explosion and radius track bars feed the series view directly: 20 becomes a 20%
        ' exploded distance for all slices, and 50 becomes a 50% hole.
        oPlot.ucControlPanel.tbExplosion.Value = 20
        oPlot.ucControlPanel.tbRadius.Value = 50

        Dim oView = CType(oPlot.chrt.Series(0).View, DoughnutSeriesView)
        Assert.Equal(20.0, oView.ExplodedDistancePercentage)
        Assert.Equal(PieExplodeMode.All, oView.ExplodeMode)
        Assert.Equal(50, oView.HoleRadiusPercent)
    End Function

    <Fact>
    Public Async Function LegendShownOnTheChosenSide() As Task
        Dim oPlot = Await OpenRegionSales()
        ' A new plot starts with its legend hidden.
        Assert.Equal(DefaultBoolean.False, oPlot.chrt.Legend.Visibility)

        oPlot.bbiShowLegend.PerformClick()
        oPlot.bbiLeftLegend.PerformClick()
        Assert.Equal(DefaultBoolean.True, oPlot.chrt.Legend.Visibility)
        Assert.Equal(LegendAlignmentHorizontal.LeftOutside, oPlot.chrt.Legend.AlignmentHorizontal)
        Assert.True(oPlot.bbiLeftLegend.Checked)
        Assert.False(oPlot.bbiBottomLegend.Checked)

        ' Moving the legend inside keeps it on the left side but changes the alignment from
        ' LeftOutside to Left.
        oPlot.bbiInsideLegend.PerformClick()
        Assert.Equal(LegendAlignmentHorizontal.Left, oPlot.chrt.Legend.AlignmentHorizontal)
    End Function

    <Fact>
    Public Async Function TitleSetInTheTitleDialog() As Task
        Dim oPlot = Await OpenRegionSales()
        WhenShown(Of frmTitle)(Sub(f)
                                   Find(Of Control)(f, "ktxtLabel").Text = "Sales share"
                                   Find(Of Button)(f, "btnOK").PerformClick()
                               End Sub)
        oPlot.bbiTitle.PerformClick()

        Assert.Equal("Sales share", oPlot.chrt.Titles(0).Text)
        Assert.Equal(DefaultBoolean.True, oPlot.chrt.Titles(0).Visibility)
    End Function

    <Fact>
    Public Async Function ClassificationAndColours() As Task
        Dim oPlot = Await OpenRegionSales()
        ' A List rule replaces the values North and South with the single name "North+South", so
        ' their sums merge: 15+27=42.
        Dim oRule As New cDataClassifier.cClassificationRule With {.RuleType = cDataClassifier.cClassificationRule.eRuleType.List, .ReplacementData = "North+South"}
        oRule.SetValuesList("North;South")
        WhenShown(Of frmDataClassificationRules)(Sub(f)
                                                     f.RuleDefinition = oRule.RuleString()
                                                     Find(Of Button)(f, "OK_Button").PerformClick()
                                                 End Sub)
        oPlot.ucControlPanel.bbiSliceClass.PerformClick()
        Assert.Equal({"East=3", "North+South=42"}, Slices(oPlot))

        ' Drawing assigns each slice its colour; the colour editor then changes East's.
        Using ms As New MemoryStream
            oPlot.chrt.ExportToImage(ms, System.Drawing.Imaging.ImageFormat.Png)
        End Using
        oPlot.ucControlPanel.bbiSliceColor.PerformClick()
        ' The colour editor is not modal. The click has already returned, and Single requires
        ' exactly one such editor to be open.
        Dim oEditor = Application.OpenForms.OfType(Of frmCustomCollection).Single()
        CType(oEditor.Properties("East"), CustomProperty).Value = Color.FromArgb(255, 0, 0)
        ' ApplyChanges_Handler pushes the edited properties to the chart without a button being
        ' clicked on the editor.
        AllControls(oEditor).OfType(Of ucCustomProperties).Single().ApplyChanges_Handler(oEditor.Properties)
        oEditor.Close()

        Using ms As New MemoryStream
            oPlot.chrt.ExportToImage(ms, System.Drawing.Imaging.ImageFormat.Png)
            Using oImage As New Bitmap(ms)
                ' Every pixel of the new image is scanned for the exact red given to East.
                Assert.Contains(Color.FromArgb(255, 0, 0).ToArgb(), Enumerable.Range(0, oImage.Width * oImage.Height).Select(Function(i) oImage.GetPixel(i Mod oImage.Width, i \ oImage.Width).ToArgb()))
            End Using
        End Using
    End Function

    <Fact>
    Public Async Function AdditionalFiltersLeaveRowsOut() As Task
        Dim oPlot = Await OpenRegionSales()
        ' This filter leaves out East's row, so only North and South keep their slices.
        oPlot.ucAttributeFilter.CurrentFilterString = "[Region] <> 'East'"
        Find(Of Button)(oPlot.ucAttributeFilter, "cmdApply").PerformClick()

        Assert.Equal({"North=15", "South=27"}, Slices(oPlot))
    End Function

    <Fact>
    Public Async Function ShowDataListsTheSlices() As Task
        Dim oPlot = Await OpenRegionSales()
        oPlot.bbiGrid.PerformClick()

        Assert.True(oPlot.dpData.Visible)
        Dim oView = CType(Find(Of GridControl)(oPlot.ucResultsViewer, "grdResults").MainView, GridView)
        ' Pump runs the message loop for up to 5 s until the grid shows the three slices.
        Assert.True(Pump(Function() oView.DataRowCount = 3))
        Assert.Equal({"X", "Y", "Qty"}, oView.Columns.Cast(Of DevExpress.XtraGrid.Columns.GridColumn).Where(Function(c) c.Visible).Select(Function(c) c.FieldName))
    End Function

    <Fact>
    Public Async Function SaveImageCopyCopyLegendAndPrint() As Task
        Dim oPlot = Await OpenRegionSales()
        Dim sFile = Path.Combine(Dir, "pie.jpg")
        ' Two timers are armed before one click: the size dialog is answered with a custom 800 by
        ' 500 size, and the file dialog with the target path.
        WhenShown(Of GetSize)(Sub(f)
                                  Find(Of RadioButton)(f, "optCustom").Checked = True
                                  Find(Of NumericUpDown)(f, "knudWidth").Value = 800
                                  Find(Of NumericUpDown)(f, "knudHeight").Value = 500
                                  Find(Of Button)(f, "OK_Button").PerformClick()
                              End Sub)
        WhenFileDialog(sFile, "Save")
        oPlot.bbiSaveToFile.PerformClick()
        Using oImage As New Bitmap(sFile)
            Assert.Equal(New Size(800, 500), oImage.Size)
            ' The chart's shape differs from the asked size: the corners are its white background, not black.
            For Each oAt In {New Point(0, 0), New Point(799, 0), New Point(0, 499), New Point(799, 499)}
                Dim c = oImage.GetPixel(oAt.X, oAt.Y)
                Assert.True(c.R > 240 AndAlso c.G > 240 AndAlso c.B > 240, c.ToString())
            Next
        End Using

        Dim bAsked As Boolean
        ' The flag shows that copying to the clipboard also asks for a size first.
        WhenShown(Of GetSize)(Sub(f)
                                  bAsked = True
                                  Find(Of Button)(f, "OK_Button").PerformClick()
                              End Sub)
        oPlot.bbiCopyToClipboard.PerformClick()
        Assert.True(bAsked)
        oPlot.bbiCopyLegendToClipboard.PerformClick()
        ' Mono's X11 clipboard holds text only, so the legend image can be read back on .NET alone.
        If Type.GetType("Mono.Runtime") Is Nothing Then Assert.Equal(3 * (oPlot.chrt.Legend.Font.Height + 4) + 4, Clipboard.GetImage().Height)

        Dim oPage As Image = Nothing
        ' The preview window is matched by its caption; its page image is kept before the window
        ' is closed.
        WhenShown(Of Form)(Sub(f)
                               oPage = AllControls(f).OfType(Of PictureBox).Single().Image
                               f.Close()
                           End Sub, Function(f) f.Text = "Print Preview")
        oPlot.bbiPrint.PerformClick()
        Assert.NotNull(oPage)
        Assert.Null(LastError)
    End Function

    <Fact>
    Public Async Function FavouriteSavedAndRestored() As Task
        Dim oPlot = Await OpenRegionSales()
        Drop(oPlot.ucControlPanel.pacGroup, Attr("Year"))
        oPlot.ucControlPanel.tbRadius.Value = 40
        WhenShown(Of frmNewFav)(Sub(f) Find(Of Button)(f, "OK_Button").PerformClick())
        oPlot.bbiFavs.PerformClick()

        ' Saving a favourite stores exactly one template, named after the current chart title.
        Dim oTemplate = Data.TemplateManager.Templates().Single()
        Assert.Equal("Region vs Sales per Year", oTemplate.TemplateName)
        ' The restored plot reuses the same data set and host window.
        Dim oRestored = Open(oTemplate)
        Assert.Equal("Region vs Sales per Year - Sales", oRestored.Text)
        Assert.Equal(oPlot.chrt.Series.Select(Function(s) s.Name), oRestored.chrt.Series.Select(Function(s) s.Name))
        ' The second ring, the 2024 one, must give the same slices after the restore.
        Assert.Equal(Slices(oPlot, 1), Slices(oRestored, 1))
        Assert.Equal(40, CType(oRestored.chrt.SeriesTemplate.View, DoughnutSeriesView).HoleRadiusPercent)
        Assert.Equal(40, oRestored.ucControlPanel.tbRadius.Value)
    End Function

    <Fact>
    Public Async Function RefreshRebuildsWhenAutoRefreshIsOff() As Task
        Dim oPlot = Await OpenRegionSales()
        ' Clicking once turns auto refresh off, so later drops do not rebuild the chart.
        oPlot.bbiAutoRefresh.PerformClick()
        Assert.False(oPlot.AutoRefresh)

        Drop(oPlot.ucControlPanel.pacGroup, Attr("Year"))
        ' Without auto refresh, the Year drop leaves the single ungrouped series in place.
        Assert.Single(oPlot.chrt.Series)

        oPlot.bbiRefresh.PerformClick()
        ' An explicit refresh rebuilds the chart with one ring per year, 2023 and 2024.
        Assert.Equal(2, oPlot.chrt.Series.Count)
    End Function

    <Fact>
    Public Async Function DemoModeMarksTheTitle() As Task
        Dim oPlot = Await OpenRegionSales(True)
        ' In demo mode the title is wrapped in markers on both sides.
        Assert.Equal("**DEMO** Region vs Sales **DEMO**", oPlot.chrt.Titles(0).Text)
    End Function

    <Fact>
    Public Async Function RemovingTheGroupGivesOnePieWithoutRingTitles() As Task
        Dim oPlot = Await OpenRegionSales()
        Drop(oPlot.ucControlPanel.pacGroup, Attr("Year"))
        ' With a group set, each ring's title is shown.
        Assert.Equal(DefaultBoolean.True, CType(oPlot.chrt.SeriesTemplate.View, DoughnutSeriesView).Titles(0).Visibility)

        ' Passing Nothing clears the group panel, the same way Drop fills it with an attribute.
        oPlot.ucControlPanel.pacGroup.InitializeButton(Nothing, Nothing, False)
        Assert.Equal({"East=3", "North=15", "South=27"}, Slices(oPlot))
        Assert.Single(oPlot.chrt.Series)
        Assert.Equal(DefaultBoolean.False, CType(oPlot.chrt.SeriesTemplate.View, DoughnutSeriesView).Titles(0).Visibility)
        Assert.Equal("Region vs Sales", oPlot.chrt.Titles(0).Text)
    End Function
End Class
