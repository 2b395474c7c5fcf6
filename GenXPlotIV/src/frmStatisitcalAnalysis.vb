''' <summary>
''' Builds the statistics window for a single population. RefreshAnalysis is the one entry point
''' that redraws everything: it reads the Y values, builds a StatisticalArray, then fills the chart
''' series, constant lines, population plot, stats list and histogram grid in that order. Every
''' toolbar change and the Shown event funnel back into RefreshAnalysis with the stored _popName and
''' _data.
''' </summary>
Public Class frmStatisitcalAnalysis

	Private m_oXAxisFont As System.Drawing.Font
	Private m_oYAxisFont As System.Drawing.Font
	Private m_oLegendFont As System.Drawing.Font
	Private m_oTitleFont As System.Drawing.Font
	''' <summary>
	''' Source rows held between refreshes, so toolbar handlers can redraw without the caller
	''' passing the data again.
	''' </summary>
	Private _data As IEnumerable(Of SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.IPlotDataResult)
	Private _popName As String
	''' <summary>
	''' Chooses the distribution model passed to StatisticalArray. Only the Normal and Log Normal
	''' toolbar buttons change it, and each then redraws.
	''' </summary>
	Private m_bUseLogNormal As Boolean = False
	Private m_oPDF As DevExpress.XtraCharts.Series
	Private m_oHisto As DevExpress.XtraCharts.Series
	''' <summary>
	''' Display pattern for numbers. For example, 3.14159 shows as "3.1416" and 2 shows as "2.0".
	''' </summary>
	Private Const NUMBER_FORMAT As String = "#0.0###"
	''' <summary>
	''' Constant-line keys for mean, mode and median. chrt2_LegendItemChecked matches line names
	''' against these, so a key and its Select Case entry must stay identical.
	''' </summary>
	Private Const MEAN_LINE As String = "_MEAN_"
	Private Const MODE_LINE As String = "_MODE_"
	Private Const MEDIAN_LINE As String = "_MEDI_"

	''' <summary>
	''' Re-entry guard. It starts True so RefreshAnalysis does nothing until the constructor ends,
	''' and RefreshAnalysis sets it again while drawing so that edit events raised mid-refresh
	''' return at once.
	''' </summary>
	Private m_bInitalising As Boolean = True

	Public Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Styling is applied before the chart extensions are enabled and before the guard is
		' lowered, so no refresh can run on an unstyled chart.
		SetPlotDefaults()
		SOLVEREX.Controls.DevExpressExtensions.Chart.ChartExtensions.EnableChartExtensions(chrt2)

		m_bInitalising = False

	End Sub

	''' <summary>
	''' Set the default plot style
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetPlotDefaults()

		' Resets the chart to a clean state. RefreshAnalysis calls it on every redraw, so anything
		' added in the previous pass (title, constant lines) is removed here first.
		Try
			' Clears the designer titles too, so Titles(0) only exists once RefreshAnalysis has
			' added the analysis title. The export handlers rely on that title.
			Me.chrt2.Titles.Clear()
			Me.chrt2.CrosshairOptions.ShowCrosshairLabels = False
			Me.chrt2.Legend.MarkerMode = DevExpress.XtraCharts.LegendMarkerMode.CheckBox
			'xy diagram
			With CType(Me.chrt2.Diagram, DevExpress.XtraCharts.XYDiagram)
				'x and y labels
				With .AxisX
					.Title.Visibility = DevExpress.Utils.DefaultBoolean.[True]
					' X labels show two to four decimals, e.g. 12.5 shows as "12.50".
					.Label.TextPattern = "{V:0.00##}"
					.NumericScaleOptions.AutoGrid = True
				End With
				' Removes the previous pass's mean, median, mode and percentile lines. Without
				' this, each refresh would stack duplicate lines on the axis.
				.AxisX.Strips.Clear()
				.AxisX.ConstantLines.Clear()
				With .AxisY
					'title
					.Title.Text = "Frequency"
					' Frequency axis gridlines fall on whole counts, one per unit, because
					' histogram frequencies are integers.
					.NumericScaleOptions.GridAlignment = DevExpress.XtraCharts.NumericGridAlignment.Ones
					.NumericScaleOptions.GridSpacing = 1
					.GridLines.MinorVisible = False
				End With
				'secondary axes
				For Each oDFAxis As DevExpress.XtraCharts.Axis In CType(Me.chrt2.Diagram, DevExpress.XtraCharts.XYDiagram).SecondaryAxesY
					' Density axis ranges itself from the curve. The start margin of 0 and end
					' margin of 1, in AxisRangePercentage units, leave 1% headroom at the top, and
					' AlwaysShowZeroLevel keeps the density baseline at zero.
					oDFAxis.WholeRange.Auto = True
					oDFAxis.WholeRange.AutoSideMargins = False
					oDFAxis.WholeRange.SideMarginSizeUnit = DevExpress.XtraCharts.SideMarginSizeUnit.AxisRangePercentage
					oDFAxis.WholeRange.StartSideMargin = 0
					oDFAxis.WholeRange.EndSideMargin = 1
					oDFAxis.WholeRange.AlwaysShowZeroLevel = True
					oDFAxis.GridLines.MinorVisible = False
				Next

			End With

		Catch ex As Exception
			' Any styling failure is handed to the shared error handler.
			Melvevan.Libraries.VelviTia.ApplicationFeedback.ExceptionHelper.HandleError(ex, Nothing, True)
		End Try

	End Sub

	''' <summary>
	''' Get the analysis selected yvalues
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function GetYValues() As Double()

		' Collects only usable numbers, skipping DBNull and non-numeric values. For example, Y
		' values {3, DBNull, "abc", "4.5"} yield {3.0, 4.5}. An empty result leads RefreshAnalysis
		' to skip all drawing.
		Dim oResult As New List(Of Double)
		Dim oVal As Object

		For Each oItem As SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.IPlotDataResult In _data
			'get the y column value
			oVal = oItem.Y
			' DBNull is checked before IsNumeric, so database nulls are dropped before any
			' conversion is attempted.
			If Not IsDBNull(oVal) Then
				'convert to doubel if possible
				If IsNumeric(oVal) Then oResult.Add(CDbl(oVal))
			End If
		Next
		'return
		Return oResult.ToArray

	End Function

	''' <summary>
	''' Ressign the source data and redraw the analysis
	''' </summary>
	''' <param name="populationName">The population name</param>
	''' <param name="data">The analysis data</param>
	''' <remarks></remarks>
	Public Sub RefreshAnalysis(populationName As String, data As IEnumerable(Of SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.IPlotDataResult))

		' Curve and histogram results are built inside the Count > 0 branch and used only there.
		Dim oDFCureveData As SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalBase.DFCurveData
		Dim oHistData As SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalBase.HistogramData

		Const sFormat As String = NUMBER_FORMAT
		' Data and name are stored before the guard check, so a call made while the guard is up
		' still records the latest input for the Shown handler or the Refresh button.
		_data = data
		_popName = populationName
		' Returns quietly during construction, during another refresh, or when no data has been
		' supplied.
		If m_bInitalising OrElse IsNothing(_data) Then Exit Sub 'exit the sub is not initalised
		m_bInitalising = True

		'begin the init
		chrt2.BeginInit()
		Try

		'set the chart defaults
		SetPlotDefaults()
		'configure the chart title
		chrt2.Titles.Add(New DevExpress.XtraCharts.ChartTitle() With {.Text = $"Analysis for {populationName}"})

		'get the data from the selected field
		Dim yVals = GetYValues()

		'create a new statitiscal array of the data
		Dim saData As New SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalArray(yVals, Me.RemoveOutLyers, Me.IsLogNormal)
		'check the item is OK
		If saData.Count > 0 Then
			'calculate the histogram data
			Dim oHistParams As SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalBase.HistorgramParams = saData.GetHistogramParams(Minimum, Maximum, IntervalSize, Nothing, 0)

			'set the grid properties
			With CType(Me.chrt2.Diagram, DevExpress.XtraCharts.XYDiagram)
				' X gridlines step by the bin width, so every line marks a bin edge. For example,
				' a BinSize of 5 puts lines at 0, 5, 10 and so on.
				.AxisX.NumericScaleOptions.GridSpacing = oHistParams.BinSize
				' If the user typed either bound, the X range is fixed to the histogram's own Min
				' and Max. If both are empty, the chart picks the range itself with margins.
				If Minimum.HasValue Or Maximum.HasValue Then
					.AxisX.WholeRange.AutoSideMargins = False
					.AxisX.WholeRange.Auto = False
					.AxisX.WholeRange.MinValue = oHistParams.Min
					.AxisX.WholeRange.MaxValue = oHistParams.Max
				Else
					.AxisX.WholeRange.AutoSideMargins = True
					.AxisX.WholeRange.Auto = True
				End If
			End With

			'generate the pdf curve
			oDFCureveData = saData.GenerateDFCurve(Math.Floor(oHistParams.Min), Math.Ceiling(oHistParams.Max), 200)
			'create the histogram
			oHistData = saData.GenerateHistogram(oHistParams)

			'add the pdf curve
			Dim oPDF As DevExpress.XtraCharts.Series = chrt2.Series("PDF")
			' Points are cleared because the PDF and Histogram series come from the designer and
			' persist across refreshes.
			oPDF.Points.Clear()
			Dim oPoint As DevExpress.XtraCharts.SeriesPoint
			Dim dY As Double
			' The curve is sampled at 200 points between floor(Min) and ceiling(Max). For example,
			' Min 2.3 and Max 7.8 are sampled over 2 to 8.
			For iIndex As Integer = 0 To oDFCureveData.X.Length - 1
				Dim dX = oDFCureveData.X(iIndex)
				' Cumulative always returns False, so this line always plots the density Y and
				' never YCumulative.
				dY = If(Me.Cumulative, oDFCureveData.YCumulative(iIndex), oDFCureveData.Y(iIndex))
				' Non-finite samples are dropped, so the spline is drawn from finite points only.
				If Double.IsNaN(dY) OrElse Double.IsInfinity(dY) Then Continue For
				'create a new point from the data
				oPoint = New DevExpress.XtraCharts.SeriesPoint(dX, dY)
				'add the point to the series
				oPDF.Points.Add(oPoint)
			Next
			'hide secondary y axis minor grid
			For Each oAxis As DevExpress.XtraCharts.Axis In CType(Me.chrt2.Diagram, DevExpress.XtraCharts.XYDiagram).SecondaryAxesY
				oAxis.GridLines.MinorVisible = False
			Next
			oPDF = Nothing

			'add histo
			Dim oHisto As DevExpress.XtraCharts.Series = chrt2.Series("Histogram")
			' Points are cleared first so the previous pass's bins do not stay on the chart.
			oHisto.Points.Clear()
			'add each histo item to the series
			For Each oHistoItem As SOLVEREX.Libraries.GenAnalysis.Statistics.HistorgramItem In oHistData.Items
				' Each bin becomes one step: argument Interval, value Frequency, plotted against
				' the primary Frequency axis.
				Dim oItem As New DevExpress.XtraCharts.SeriesPoint(oHistoItem.Interval, oHistoItem.Frequency)
				oHisto.Points.Add(oItem)
			Next
			oHisto = Nothing

			'draw the data
			popPlot.Initialize({New PopulationAnalysis.PopulationDefinition With {.Data = yVals, .DisplayName = "Population", .Color = Color.LightSteelBlue}})

			'add the plot visuals
			DrawVisuals(saData, saData.SampleData)

			'update the grid
			UpdateStats(saData, oDFCureveData, oHistData, sFormat)

		End If

		Finally
		'end the init
		chrt2.EndInit()

		'set the flag
		m_bInitalising = False
		End Try

	End Sub

	''' <summary>
	''' Draw the plot visuals
	''' </summary>
	''' <param name="saData">The statistical data array</param>
	''' <remarks></remarks>
	Private Sub DrawVisuals(saData As SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalArray, adData As IEnumerable(Of Double))

		'mean
		Me.CreateVerticalAnnotation(MEAN_LINE, saData.Mean, Color.Crimson, "Mean", True, ShowMean)
		'create the median lines
		Me.CreateVerticalAnnotation(MEDIAN_LINE, saData.Median, Color.DarkBlue, "Median", True, ShowMedian)
		'create the mode lines
		Me.CreateVerticalAnnotation(MODE_LINE, saData.Mode, Color.DarkKhaki, "Mode", True, ShowMode)
		'p values
		Me.CreateVerticalAnnotation("P25", saData.PValue(25, False), Color.SlateBlue, "P25", True, ShowPLow)
		' Percentile lines come from PValue with False as the second argument. Their keys "P25",
		' "P50" and "P75" must match the legend handler's cases.
		Me.CreateVerticalAnnotation("P50", saData.PValue(50, False), Color.SlateBlue, "P50", True, ShowPMid)
		Me.CreateVerticalAnnotation("P75", saData.PValue(75, False), Color.SlateBlue, "P75", True, ShowPHigh)

	End Sub

	''' <summary>
	''' Create a constant line
	''' </summary>
	''' <param name="sKey">The constant line Name</param>
	''' <param name="dX">The X axis location</param>
	''' <param name="oCol">The line color</param>
	''' <param name="sLabel">The line constant line label</param>
	''' <param name="bShowLabel">Whether to show the contant line label</param>
	''' <param name="bVisible">Whether the line is visisble or hidden from the legend</param>
	''' <remarks></remarks>
	Private Sub CreateVerticalAnnotation(sKey As String, dX As Double, oCol As System.Drawing.Color, sLabel As String, bShowLabel As Boolean, bVisible As Boolean)

		' Lines are created fresh on each refresh. Their visibility is taken from the Show*
		' properties, so a line the user unchecked stays hidden after a redraw.
		With CType(Me.chrt2.Diagram, DevExpress.XtraCharts.XYDiagram)
			Dim oCLine As New DevExpress.XtraCharts.ConstantLine
			'veritcal line
			oCLine.Name = sKey
			' A constant line on AxisX is vertical, sitting at x = dX in data units.
			oCLine.AxisValue = dX
			'color
			oCLine.Color = oCol
			oCLine.ShowBehind = False
			' Lines are drawn 2 pixels thick and dotted, so they read apart from the solid curve
			' and histogram.
			oCLine.LineStyle.Thickness = 2
			'dotted
			oCLine.LineStyle.DashStyle = DevExpress.XtraCharts.DashStyle.Dot
			'label
			oCLine.Title.Text = sLabel
			oCLine.Title.Visible = bShowLabel
			'make sure the line can be hidden
			oCLine.Visible = bVisible
			' Legend checkbox state mirrors visibility, so checking the box shows the line and
			' unchecking hides it. chrt2_LegendItemChecked records the change.
			oCLine.CheckedInLegend = bVisible
			oCLine.ShowInLegend = True
			oCLine.CheckableInLegend = True
			oCLine.LegendText = sLabel
			' The label is placed at the far end of the line.
			oCLine.Title.Alignment = DevExpress.XtraCharts.ConstantLineTitleAlignment.Far
			'add the line
			.AxisX.ConstantLines.Add(oCLine)

		End With
	End Sub

	''' <summary>
	''' Update the statitics grid
	''' </summary>
	''' <param name="saData">The statistical array</param>
	''' <param name="oDFData">The d/f data</param>
	''' <param name="oHistData">The histogram data</param>
	''' <param name="sFormat">The string pattern format to apply to numbers</param>
	''' <remarks></remarks>
	Private Sub UpdateStats(saData As SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalArray,
												oDFData As SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalBase.DFCurveData,
												oHistData As SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalBase.HistogramData,
												sFormat As String)

		'copy over the data
		PopulateStats(saData)

		'add the histo oHistData
		Me.ripbFreq.Maximum = oHistData.DataCount
		' Bins with zero frequency are hidden from the grid but still appear on the chart. Each
		' progress bar is scaled against DataCount, so a bin holding 10 of 40 values fills a
		' quarter.
		Me.grdHisto.DataSource = (From x As SOLVEREX.Libraries.GenAnalysis.Statistics.HistorgramItem In oHistData.Items Where x.Frequency > 0)
		' Columns are sized after the new data source is bound.
		Me.grvHisto.BestFitColumns()

	End Sub

	''' <summary>
	''' Update the stats list view
	''' </summary>
	''' <param name="saData">The statistical array</param>
	''' <remarks></remarks>
	Private Sub PopulateStats(saData As SOLVEREX.Libraries.GenAnalysis.Statistics.StatisticalArray)

		'clear the list
		Me.lvStats.Items.Clear()
		'clear the collection
		Me.lvStats.Groups.Clear()
		'create the groups
		Dim lvGeneralGroup As New ListViewGroup("General")
		' Groups are rebuilt each time because Groups.Clear removed the previous ones. Rows are
		' assigned to them below.
		Me.lvStats.Groups.Add(lvGeneralGroup)
		Dim lvArithemticGroup As New ListViewGroup("Arithmetic")
		Me.lvStats.Groups.Add(lvArithemticGroup)
		Dim lvDistributionGroup As New ListViewGroup("Distribution")
		Me.lvStats.Groups.Add(lvDistributionGroup)
		Dim lvSampleGroup As New ListViewGroup("Sample P Values")
		Me.lvStats.Groups.Add(lvSampleGroup)
		Dim lvPVGroup As New ListViewGroup("Distribution P Values")
		Me.lvStats.Groups.Add(lvPVGroup)

		' Sample count is converted to text first, so it goes through the String overload
		' unformatted rather than the Double one.
		CreateRow("Samples", CStr(saData.SampleData.Count), lvGeneralGroup)
		CreateRow("Max", saData.Max, lvGeneralGroup)
		CreateRow("Min", saData.Min, lvGeneralGroup)
		' Range is shown as an absolute value, so it never appears negative.
		CreateRow("Range", Math.Abs(saData.Range), lvGeneralGroup)
		CreateRow("μ(mu)", saData.Mu, lvGeneralGroup)
		CreateRow("σ (sigma)", saData.Sigma, lvGeneralGroup)
		' Empty row that spaces this group from the next.
		CreateRow(lvGeneralGroup)

		CreateRow("Arith. Mean", saData.ArithmeticMean, lvArithemticGroup)
		CreateRow("Arith. Std. Dev.", saData.ArithmeticStdDev, lvArithemticGroup)
		CreateRow("Arith. Variance", saData.ArithmeticVariance, lvArithemticGroup)
		CreateRow("Arith. Median", saData.ArithmeticMedian, lvArithemticGroup)
		CreateRow("Arith. Mode", saData.ArithmeticMode, lvArithemticGroup)
		CreateRow(lvArithemticGroup)

		CreateRow("Type", saData.DistributionName, lvDistributionGroup)
		CreateRow("Mean", saData.Mean, lvDistributionGroup)
		CreateRow("Std. Dev.", saData.StdDev, lvDistributionGroup)
		CreateRow("Variance", saData.Variance, lvDistributionGroup)
		CreateRow("Median", saData.Median, lvDistributionGroup)
		CreateRow("Mode", saData.Mode, lvDistributionGroup)
		CreateRow("Skewness", saData.Skewness, lvDistributionGroup)
		CreateRow("Kurtosis", saData.Kurtosis, lvDistributionGroup)
		CreateRow("Entropy", saData.Entropy, lvDistributionGroup)
		CreateRow("RMS", saData.RMS, lvDistributionGroup)
		CreateRow("IQR", saData.IQR, lvDistributionGroup)
		CreateRow(lvDistributionGroup)

		' Sample-position percentiles taken from the data itself. The next group shows the same
		' percentages from the fitted distribution through PValue.
		CreateRow("Pos.P 5%", saData.PositionalPValue(5), lvSampleGroup)
		CreateRow("Pos.P 10%", saData.PositionalPValue(10), lvSampleGroup)
		CreateRow("Pos.P 25% (Q1)", saData.PositionalPValue(25), lvSampleGroup)
		CreateRow("Pos.P 50%", saData.PositionalPValue(50), lvSampleGroup)
		CreateRow("Pos.P 75% (Q3)", saData.PositionalPValue(75), lvSampleGroup)
		CreateRow("Pos.P 90%", saData.PositionalPValue(90), lvSampleGroup)
		CreateRow("Pos.P 95%", saData.PositionalPValue(95), lvSampleGroup)
		CreateRow("Mean Match Pos.P", saData.PValueClosestToMean(True), lvSampleGroup)
		CreateRow(lvSampleGroup)

		CreateRow("PDF.P 5%", saData.PValue(5), lvPVGroup)
		CreateRow("PDF.P 10%", saData.PValue(10), lvPVGroup)
		CreateRow("PDF.P 25% (Q1)", saData.PValue(25), lvPVGroup)
		CreateRow("PDF.P 50%", saData.PValue(50), lvPVGroup)
		CreateRow("PDF.P 75% (Q3)", saData.PValue(75), lvPVGroup)
		CreateRow("PDF.P 90%", saData.PValue(90), lvPVGroup)
		CreateRow("PDF.P 95%", saData.PValue(95), lvPVGroup)
		CreateRow("Mean Match PDF.P", saData.PValueClosestToMean(False), lvPVGroup)

	End Sub

	''' <summary>
	''' Create a row in the stats listview
	''' </summary>
	''' <param name="sText">The row text</param>
	''' <param name="sValue">The value to associate with the text</param>
	''' <remarks></remarks>
	Private Overloads Sub CreateRow(sText As String, sValue As String, grp As ListViewGroup)

		' Column one holds the label and column two the value. Group assignment only decides where
		' the row appears.
		Dim item = Me.lvStats.Items.Add(sText)
		item.SubItems.Add(sValue)
		item.Group = grp

	End Sub

	''' <summary>
	''' Create a row in the stats listview
	''' </summary>
	''' <param name="sText">The row text</param>
	''' <param name="iValue">The value to associate with the text</param>
	''' <remarks></remarks>
	Private Overloads Sub CreateRow(sText As String, iValue As Integer, grp As ListViewGroup)

		Dim item = Me.lvStats.Items.Add(sText)
		item.SubItems.Add(iValue.ToString)
		item.Group = grp

	End Sub

	''' <summary>
	''' Create an empty row in the stats listview
	''' </summary>
	''' <param name="grp">The group to add the row to</param>
	''' <remarks></remarks>
	Private Overloads Sub CreateRow(grp As ListViewGroup)
		' Both cells are empty strings, so the spacer also shows up as an empty tab-separated line
		' in clipboard copies.
		CreateRow("", "", grp)
	End Sub

	''' <summary>
	''' Create a row in the stats listview
	''' </summary>
	''' <param name="sText">The row text</param>
	''' <param name="dValue">The value to associate with the text</param>
	''' <remarks></remarks>
	Private Overloads Sub CreateRow(sText As String, dValue As Double, grp As ListViewGroup)

		Dim item = Me.lvStats.Items.Add(sText)
		' Doubles always go through NUMBER_FORMAT, giving at least one and at most four decimals.
		item.SubItems.Add(Format(dValue, NUMBER_FORMAT))
		item.Group = grp

	End Sub

	Private Sub bbiPopToImage_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiPopToImage.ItemClick

		' The population plot is rendered at a fixed 800×800 pixels, whatever the panel size.
		Using bmImage = popPlot.GetBitmap(800, 800)
		' Uses the analysis title as the suggested name, which requires a completed refresh to
		' have added Titles(0).
		SOLVEREX.Controls.DevExpressExtensions.Utils.Imaging.SaveImageWithDialog(bmImage, CType(chrt2.Titles(0), DevExpress.XtraCharts.ChartTitle).Text)
		End Using

	End Sub

	Private Sub bbiPopToClip_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiPopToClip.ItemClick

		Using bmImage = popPlot.GetBitmap(800, 800)
		' Passing True keeps the image on the clipboard after the application exits.
		Clipboard.SetDataObject(bmImage, True)
		End Using

	End Sub

	Private Sub bbiRefresh_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiRefresh.ItemClick

		' Recomputes from the stored data with the current toolbar settings.
		Me.RefreshAnalysis(_popName, _data)

	End Sub

	Private Sub bbiSaveToFile_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiSaveToFile.ItemClick
		' Exports the whole chart, including titles and constant lines, through the shared save
		' dialog.
		SOLVEREX.Controls.DevExpressExtensions.Utils.Imaging.SaveImageWithDialog(SOLVEREX.Controls.DevExpressExtensions.Chart.ChartExtensions.GetChartVectorImage(chrt2, Nothing), CType(chrt2.Titles(0), DevExpress.XtraCharts.ChartTitle).Text)
	End Sub

	Private Sub bbiSaveVector_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiSaveVector.ItemClick

		Dim sFile As New SaveFileDialog
		sFile.Filter = "SVG (*.svg)|*.svg|All files (*.*)|*.*"
		' The default file name is the chart title passed through CleanFileName, so the title text
		' can seed the dialog.
		sFile.FileName = Melvevan.Libraries.VelviTia.Files.FileHelpers.CleanFileName(CType(chrt2.Titles(0), DevExpress.XtraCharts.ChartTitle).Text)
		' Nothing is written if the dialog is cancelled.
		If sFile.ShowDialog() = DialogResult.OK Then
			SOLVEREX.Controls.DevExpressExtensions.Chart.ChartExtensions.SaveChartVector(chrt2, sFile.FileName)
		End If

	End Sub

	Private Sub bbiCopyToClipBaord_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiCopyToClipBaord.ItemClick

		Dim oImage As Image
		oImage = SOLVEREX.Controls.DevExpressExtensions.Chart.ChartExtensions.GetChartVectorImage(chrt2, Nothing)
		Clipboard.SetDataObject(oImage, True)
		oImage.Dispose()

	End Sub

	Private Sub bbiNormal_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiNormal.ItemClick

		' The model flag is set before redrawing because RefreshAnalysis reads it through
		' IsLogNormal when building the StatisticalArray.
		Me.m_bUseLogNormal = False
		Me.RefreshAnalysis(_popName, _data)

	End Sub

	Private Sub bbiLogNormal_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiLogNormal.ItemClick

		m_bUseLogNormal = True
		Me.RefreshAnalysis(_popName, _data)

	End Sub

	''' <summary>
	''' Every bound or interval edit redraws at once. The guard drops these events while a refresh
	''' is already running.
	''' </summary>
	Private Sub beiMinValue_EditValueChanged(sender As Object, e As EventArgs) Handles beiMinValue.EditValueChanged

		Me.RefreshAnalysis(_popName, _data)

	End Sub

	Private Sub beiMaxValue_EditValueChanged(sender As Object, e As EventArgs) Handles beiMaxValue.EditValueChanged

		Me.RefreshAnalysis(_popName, _data)

	End Sub

	Private Sub beiIntervals_EditValueChanged(sender As Object, e As EventArgs) Handles beiIntervalSize.EditValueChanged

		Me.RefreshAnalysis(_popName, _data)

	End Sub

	Private Sub bbiReset_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiReset.ItemClick

		' Each assignment raises EditValueChanged, whose handler calls RefreshAnalysis, so a reset
		' redraws once per changed field and then once more below.
		Me.beiMinValue.EditValue = Nothing
		Me.beiMaxValue.EditValue = Nothing
		Me.beiIntervalSize.EditValue = Nothing
		Me.RefreshAnalysis(_popName, _data)

	End Sub

	''' <summary>
	''' Outlier removal is read at StatisticalArray construction, so toggling it needs a full
	''' redraw.
	''' </summary>
	Private Sub bciRemoveOutliers_CheckedChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciRemoveOutliers.CheckedChanged

		Me.RefreshAnalysis(_popName, _data)

	End Sub

	Private Sub frmAnalysis_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

		' Grid defaults are applied before the first draw. This refresh also draws any data
		' supplied before the form was shown.
		SOLVEREX.Controls.DevExpressExtensions.Grid.GridExtensions.ApplyDefaultOptions(Me.grvHisto)
		RefreshAnalysis(_popName, _data)

	End Sub

	Private Property Precision As Integer = 1

	Private Property TitleFont As System.Drawing.Font
		Get
			Return m_oTitleFont
		End Get
		Set(ByVal value As System.Drawing.Font)
			m_oTitleFont = value
		End Set
	End Property

	''' <summary>
	''' Getter is fixed at False and the setter stores nothing, so the density curve is always
	''' plotted rather than its cumulative form.
	''' </summary>
	Private Property Cumulative As Boolean
		Get
			Return False
		End Get
		Set(ByVal value As Boolean)
		End Set
	End Property

	Private ReadOnly Property IsLogNormal As Boolean
		Get
			Return m_bUseLogNormal
		End Get
	End Property

	''' <summary>
	''' Read live from the toolbar check item on every refresh.
	''' </summary>
	Private ReadOnly Property RemoveOutLyers As Boolean
		Get
			Return bciRemoveOutliers.Checked
		End Get
	End Property

	Private Property IntervalSize As Integer?
		Get
			' An empty or cleared editor counts as unset and is passed on as Nothing. Otherwise
			' the text is converted with CInt.
			If Me.beiIntervalSize.EditValue Is Nothing OrElse String.IsNullOrEmpty(CStr(Me.beiIntervalSize.EditValue)) Then Return Nothing
			Return CInt(Me.beiIntervalSize.EditValue)
		End Get
		Set(value As Integer?)
			Me.beiIntervalSize.EditValue = value
		End Set
	End Property

	Private Property Minimum As Double?
		Get
			' Same rule as IntervalSize: blank means no lower bound. The initial EditValue is an
			' empty string, so the bound starts unset.
			If Me.beiMinValue.EditValue Is Nothing OrElse String.IsNullOrEmpty(CStr(Me.beiMinValue.EditValue)) Then Return Nothing
			Return CDbl(Me.beiMinValue.EditValue)
		End Get
		Set(value As Double?)
			Me.beiMinValue.EditValue = value
		End Set
	End Property

	Private Property Maximum As Double?
		Get
			If Me.beiMaxValue.EditValue Is Nothing OrElse String.IsNullOrEmpty(CStr(Me.beiMaxValue.EditValue)) Then Return Nothing
			Return CDbl(Me.beiMaxValue.EditValue)
		End Get
		Set(value As Double?)
			Me.beiMaxValue.EditValue = value
		End Set
	End Property

	''' <summary>
	''' Mean, median and mode lines start hidden, while the three percentile lines start shown. The
	''' legend handler updates these values.
	''' </summary>
	Private Property ShowMean As Boolean = False

	Private Property ShowMedian As Boolean = False

	Private Property ShowMode As Boolean = False

	Public Property ShowPLow As Boolean = True

	Public Property ShowPMid As Boolean = True

	Public Property ShowPHigh As Boolean = True

	Private Sub CopyListViewToClipboard(lv As System.Windows.Forms.ListView)

		Dim s As String = ""
		' Writes a header row of column captions, then one line per item. Every cell is followed
		' by a tab, so each line ends with a trailing tab before CRLF.
		For c As Integer = 0 To lv.Columns.Count - 1
			s = s & lv.Columns(c).Text & vbTab
		Next
		s = s & vbCrLf

		For Each lviItem As ListViewItem In lv.Items
			For i As Integer = 0 To lviItem.SubItems.Count - 1
				s = s & lviItem.SubItems(i).Text & vbTab
			Next
			s = s & vbCrLf
		Next
		Clipboard.SetDataObject(s)

	End Sub

	Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click

		Dim i As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
		' The ListView is resolved from the menu's SourceControl, so this handler copies whichever
		' list view opened the menu.
		Dim cms As ContextMenuStrip = CType(i.Owner, ContextMenuStrip)
		Dim lv As ListView = CType(cms.SourceControl, ListView)

		CopyListViewToClipboard(lv)

	End Sub

	Private Sub chrt2_LegendItemChecked(sender As Object, e As DevExpress.XtraCharts.LegendItemCheckedEventArgs) Handles chrt2.LegendItemChecked

		' Only constant lines are handled. Series checkboxes fall through because the cast yields
		' Nothing.
		Dim line As DevExpress.XtraCharts.ConstantLine = TryCast(e.CheckedElement, DevExpress.XtraCharts.ConstantLine)

		If line IsNot Nothing Then
			' Stores the new check state under the line's key, so the next RefreshAnalysis
			' rebuilds the line with the same visibility.
			Select Case line.Name
				Case MEAN_LINE
					Me.ShowMean = e.NewCheckState
				Case MODE_LINE
					Me.ShowMode = e.NewCheckState
				Case MEDIAN_LINE
					Me.ShowMedian = e.NewCheckState
				Case "P25"
					Me.ShowPLow = e.NewCheckState
				Case "P50"
					Me.ShowPMid = e.NewCheckState
				Case "P75"
					Me.ShowPHigh = e.NewCheckState
			End Select
		End If

	End Sub

End Class
