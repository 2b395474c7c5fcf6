Imports System.ComponentModel
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraCharts
Imports DevExpress.XtraTreeList.Nodes
Imports SOLVEREX.Controls.DevExpressExtensions.Chart
Imports SOLVEREX.Libraries.GenXPlotCommon

''' <summary>
''' The toolbar handlers and the settings listeners that the other frmPlot files name. Settings
''' changes mark the plot dirty; a rebuild follows only while auto refresh is on and nothing loads.
''' </summary>
Partial Public Class frmPlot

#Region "Toolbar"

    Private Sub bbiRefresh_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiRefresh.ItemClick
        RaiseRequestRefresh(Me)
    End Sub

    ''' <summary>
    ''' Saves the settings as a template with a 128 pixel picture of the chart, drawn without its
    ''' legend.
    ''' </summary>
    Private Sub bbiFavs_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiFavs.ItemClick
        Dim legendVisibility = chrt.Legend.Visibility
        chrt.Legend.Visibility = DevExpress.Utils.DefaultBoolean.False
        Dim image As Image = chrt.GetChartVectorImage(New Size(128, 128))
        chrt.Legend.Visibility = legendVisibility

        SaveTemplate(Nothing, _chartTitle, image)
    End Sub

    Private Sub bbiSaveToFile_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiSaveToFile.ItemClick
        SOLVEREX.Controls.DevExpressExtensions.Utils.Imaging.SaveImageWithDialog(chrt.GetChartVectorImage(), chrt.Titles(0).Text)
    End Sub

    Private Sub bbiSaveVector_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiSaveVector.ItemClick
        Using sFile As New SaveFileDialog With {.Filter = "SVG (*.svg)|*.svg|All files (*.*)|*.*",
                                                .FileName = Melvevan.Libraries.VelviTia.Files.FileHelpers.CleanFileName(chrt.Titles(0).Text)}
            If sFile.ShowDialog() = DialogResult.OK Then chrt.SaveChartVector(sFile.FileName)
        End Using
    End Sub

    Private Sub bbiCopyToClipboard_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiCopyToClipboard.ItemClick
        Using oImage = chrt.GetChartVectorImage()
            Clipboard.SetDataObject(oImage, True)
        End Using
    End Sub

    Private Sub bbiPrint_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiPrint.ItemClick
        chrt.ShowPrintPreview()
    End Sub

    Private Sub bbiGrid_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles bbiGrid.CheckedChanged
        If bbiGrid.Checked Then dpData.Show() Else dpData.Hide()
        RebuildGrid()
    End Sub

    ''' <summary>
    ''' RebuildGrid also fills the SQL text of the focused curve.
    ''' </summary>
    Private Sub bbiSQLDebugging_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles bbiSQLDebugging.CheckedChanged
        If bbiSQLDebugging.Checked Then dpSQLDebugging.Show() Else dpSQLDebugging.Hide()
        RebuildGrid()
    End Sub

    Private Sub bbiPopulation_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles bbiPopulation.CheckedChanged
        If bbiPopulation.Checked Then dpPopulation.Show() Else dpPopulation.Hide()
        RebuldPopulation()
    End Sub

    Private Sub bciRange_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bciRange.ItemClick
        _plotSettings.ShowRange = bciRange.Checked
    End Sub

    Private Sub bciCrosshairs_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles bciCrosshairs.CheckedChanged
        _plotSettings.ShowCrosshairs = bciCrosshairs.Checked
    End Sub

    Private Sub bciRotated_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles bciRotated.CheckedChanged
        _plotSettings.Rotated = bciRotated.Checked
    End Sub

    Private Sub bbiTitle_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiTitle.ItemClick
        ChartTitleChanged(Nothing)
    End Sub

    Private Sub bbiLabels_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiLabels.ItemClick
        Using frm As New frmDataLabels
            frm.Initialize(_plotSettings.LabelSettings)
            frm.ShowDialog()
        End Using
    End Sub

    Private Sub bbiResetZoom_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiResetZoom.ItemClick
        m_oChartCreator?.UndoZoom()
    End Sub

    ''' <summary>
    ''' Standard Cartesian: the argument axis runs along the bottom, left to right.
    ''' </summary>
    Private Sub bbiConfigCartesian_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiConfigCartesian.ItemClick
        bciRotated.Checked = False
        _plotSettings.XAxis.SetFlag(Enums.XAxisOptions.Inverted, False)
    End Sub

    ''' <summary>
    ''' Log Browser: the argument axis (depth) runs down the side, increasing downwards, and the
    ''' tracks stand side by side.
    ''' </summary>
    Private Sub bbiConfigLogBrowser_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiConfigLogBrowser.ItemClick
        bciRotated.Checked = True
        _plotSettings.XAxis.SetFlag(Enums.XAxisOptions.Inverted, True)
    End Sub

#End Region

#Region "Settings listeners"

    Private Sub XAxisSettings_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        m_bIsDirty = True
        If m_bLoading OrElse Not bbiAutoRefresh.Checked Then Return
        Select Case e.PropertyName
            Case "CustomXProperties"
                ' XAxisCustomProperties_Changed applies these.
            Case "DateGrouping", "DateAggregateType"
                m_oChartCreator?.UpdateDateGrouping()
            Case "Options"
                If m_oChartCreator IsNot Nothing AndAlso IsReadyForPlotting() Then m_oChartCreator.ApplyXAxisScaleProperties(_plotSettings.XAxis.CustomXProperties)
            Case Else
                RebuildChart(False)
        End Select
    End Sub

    Private Sub XAxisCustomProperties_Changed(sender As Object, e As PropertyChangedEventArgs)
        m_bIsDirty = True
        If m_bLoading OrElse m_oChartCreator Is Nothing OrElse Not IsReadyForPlotting() Then Return
        m_oChartCreator.ApplyXAxisTitle(_plotSettings.XAxis)
        m_oChartCreator.ApplyXAxisScaleProperties(_plotSettings.XAxis.CustomXProperties)
    End Sub

    Private Sub TitleSettings_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        m_bIsDirty = True
        If m_bLoading OrElse m_oChartCreator Is Nothing Then Return
        m_oChartCreator.UpdateChartTitles()
        _chartTitle = m_oChartCreator.ChartTitle
    End Sub

    Private Sub LabelSettings_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        m_bIsDirty = True
        If m_bLoading OrElse m_oChartCreator Is Nothing Then Return
        m_oChartCreator.UpdateChartSeriesLabels()
    End Sub

    Private Sub LegendSettings_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        m_bIsDirty = True
        SetLegendMenuChecks()
        If m_bLoading OrElse m_oChartCreator Is Nothing Then Return
        m_oChartCreator.UpdateLegendOptions()
    End Sub

    ''' <summary>
    ''' Axes added or removed. Item changes are left to the axis and curve listeners.
    ''' </summary>
    Private Sub YAxesChanged(sender As Object, e As ListChangedEventArgs)
        If e.ListChangedType = ListChangedType.ItemChanged Then Return
        m_bIsDirty = True
        lblTip.Visible = _plotSettings.YAxes.Count = 0
        For Each oY As YAxisProperties In _plotSettings.YAxes
            SetYPropertyHandlers(oY)
        Next
        If bbiAutoRefresh.Checked Then RebuildChart(False)
    End Sub

    ''' <summary>
    ''' Axis options, scale and title are applied to the drawn axis without reading the data again.
    ''' </summary>
    Private Sub YAxisProperties_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        m_bIsDirty = True
        If m_bLoading OrElse m_oChartCreator Is Nothing OrElse Not bbiAutoRefresh.Checked Then Return
        Dim oY = DirectCast(sender, YAxisProperties)
        Select Case e.PropertyName
            Case "Options"
                m_oChartCreator.ApplyYAxisOptions(oY)
            Case "Min", "Max", "LabelRotation"
                m_oChartCreator.ApplyYAxisScaleProperties(oY)
            Case Else
                m_oChartCreator.ApplyYAxisTitle(oY)
        End Select
    End Sub

    Private Sub Curves_ListChanged(sender As Object, e As ListChangedEventArgs)
        YAxesChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Option flags are handled by CurveOptions_PropertyChanged; every other curve change reads the
    ''' data again.
    ''' </summary>
    Private Sub CurveProperties_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        m_bIsDirty = True
        If e.PropertyName = "Options" OrElse Not bbiAutoRefresh.Checked Then Return
        RebuildChart(False)
    End Sub

    Private Sub CurveOptions_PropertyChanged(sender As Object, whichOption As Enums.CurveOptions, isSet As Boolean)
        m_bIsDirty = True
        If bbiAutoRefresh.Checked Then RebuildChart(False)
    End Sub

    ''' <summary>
    ''' Whoever changes the trends redraws (the trend dialogs, the remove button); a rebuild itself
    ''' writes results into the trends, so item changes must not start another one.
    ''' </summary>
    Private Sub TrendsChanged(sender As Object, e As ListChangedEventArgs)
        m_bIsDirty = True
    End Sub

#End Region

#Region "Tree menu"

    ''' <summary>
    ''' The item's Tag holds the curve node or a trend node under it.
    ''' </summary>
    Private Sub Trends_Click(sender As Object, e As EventArgs)
        Dim node = DirectCast(DirectCast(sender, DXMenuItem).Tag, TreeListNode)
        Dim curve = TryCast(tlAxisStructure.GetRow(node.Id), CurveProperties)
        If curve Is Nothing Then curve = DirectCast(tlAxisStructure.GetRow(node.ParentNode.Id), CurveProperties)
        Using frm As New frmAppliedTrends
            AddHandler frm.TrendsChanged, Sub() RebuildChart(False)
            frm.ExistingTrends = curve.Trends
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The "All" item has no Tag; the menu belongs to the focused curve.
    ''' </summary>
    Private Sub analysisMenu_AnalyzeAll(sender As Object, e As EventArgs)
        Dim curve = DirectCast(tlAxisStructure.GetRow(tlAxisStructure.FocusedNode.Id), CurveProperties)
        Dim axisDataMan = GetAxisDataManager(curve.UUID)
        If axisDataMan IsNot Nothing Then ShowStatisticalAnalysis(DataDescription.CreateBasic(curve), axisDataMan.CurrentPlotData)
    End Sub

#End Region

    ''' <summary>
    ''' UpgradeJSONData names every saved type after the C# library; the types this plug-in holds
    ''' itself (the user function trend) are found here first; any other type must be one that a
    ''' template holds.
    ''' </summary>
    Private Class PluginTypeBinder
        Inherits Newtonsoft.Json.Serialization.DefaultSerializationBinder
        Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
            Return If(GetType(frmPlot).Assembly.GetType(typeName), New Melvevan.Libraries.VelviTia.Serialization.DefaultSerializationBinder(GetType(PlotSettings)).BindToType(assemblyName, typeName))
        End Function
    End Class

End Class
