' Shows a pie chart of one data source inside the plot plugin window, driven by a single
' cPlotSettings object that the control panel, menus and dialogs edit in place. Templates are
' restored by deserializing that object from JSON and wiring its PropertyChanged events. Each
' event marks the form dirty and, when auto refresh is on and the form is not loading, either
' rebuilds the whole chart or asks cChartCreator to update one part. InternalRebuild replaces
' cChartCreator with a new one on every rebuild, handing it callbacks that create the axis data
' manager and supply colours. The results grid and the legend and image exports all read from the
' most recently built creator.
Imports SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
Imports SOLVEREX.Libraries.GenXPlotCommon
Imports System.ComponentModel
Imports DevExpress.XtraCharts
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsBandPassFilters
Imports DevExpress.XtraEditors
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
Imports Melvevan.Libraries.VelviTia.ApplicationFeedback
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates
Imports GenPlotToolsCommon.XToolsDataEngines
Imports Newtonsoft.Json
Imports SOLVEREX.Controls.DevExpressExtensions
Imports SOLVEREX.Controls.DevExpressExtensions.Chart

Public Class frmMain

    Inherits SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.frmPlotAnythingBase

    ''' <summary>
    ''' Replaced on every InternalRebuild; Nothing until the first rebuild, which several handlers
    ''' check before use.
    ''' </summary>
    Private m_oChartCreator As cChartCreator
    ''' <summary>
    ''' Shared by reference with the control panel and the title, label and legend dialogs, so their
    ''' edits land here directly.
    ''' </summary>
    Private m_oPlotSettings As cPlotSettings
    ''' <summary>
    ''' Captured after each rebuild and used as the name when saving a favourite.
    ''' </summary>
    Private m_sChartTitle As String

#Region "Constructor"


    Public Sub New(sSelectedTableName As String, oDataMan As DataSourceManager, oPlugin As cPluginBase, oTemplateMan As TemplateManagerBase, bDemoMode As Boolean)

        MyBase.New(sSelectedTableName, oDataMan, oPlugin, oTemplateMan, bDemoMode)

        ' Raised for the whole setup so that property notifications fired while controls are built
        ' are ignored by the change handlers.
        m_bLoading = True

        m_oPlotSettings = New cPlotSettings

        ' This call is required by the designer.
        InitializeComponent()

        ' The constructor's settings object is replaced in InternalRestoreTemplate, and
        ' SyncUIFromSettings hands the new one to the panel again.
        ucControlPanel.PlotSettings = m_oPlotSettings


        bsiDataSource.Caption = "Data Source : " & m_sDataSourceName

        GenerateAdditionalFilterControls()


        dpProps.Show()

        ' Puts a blank chart in place until the first rebuild.
        cChartCreator.ShowEmptyChart(chrt)

        ' Only the title-change callback is supplied, so title edits made on the chart flow back
        ' into the settings through ChartTitleChanged.
        chrt.EnableChartExtensions(Nothing, Nothing, AddressOf ChartTitleChanged, Nothing, True)

        m_bLoading = False

    End Sub

    Private Sub frmPlot_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Both the results panel and the chart-properties panel start hidden; the Grid button and
        ' a double-click on the data source caption reveal them.
        dpData.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        dpChartProps.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden

    End Sub


    ''' <summary>
    ''' Stores the title as the custom title so it is saved with the template, and marks the plot as
    ''' changed.
    ''' </summary>
    Private Sub ChartTitleChanged(newTitle As String)

        m_oPlotSettings.TitleSettings.ChartCustomTitle = newTitle
        m_bIsDirty = True

    End Sub

    Public Overrides ReadOnly Property AutoRefresh As Boolean
        Get
            Return bbiAutoRefresh.Checked
        End Get
    End Property

    ''' <summary>
    ''' Shows the rows behind the current chart; before the first rebuild there is no creator, so
    ''' the grid is left as it is.
    ''' </summary>
    Protected Overrides Sub RebuildGrid()

        dpData.Text = "Results"

        If IsNothing(m_oChartCreator) Then
            Exit Sub
        End If

        With m_oChartCreator.AxisDataManager
            ucResultsViewer.Populate(.PlotDataSchema, .RowCount, .GetPlotData(Of PlotDataResult), DataSourceName)
        End With


    End Sub


    Protected Overrides Sub SaveFavorite()
        bbiFavs.PerformClick()
    End Sub

    ''' <summary>
    ''' Returns Nothing, so this plot offers no rows for text replacement.
    ''' </summary>
    Public Overrides Function GetTextReplacementData() As DataView

        Dim oView As DataView = Nothing

        Return oView


    End Function


    ''' <summary>
    ''' A pie needs both a slice attribute and a value attribute; with either one missing the plot
    ''' is not ready.
    ''' </summary>
    Protected Overrides Function IsReadyForPlotting() As Boolean

        If IsNothing(m_oPlotSettings.Slice.Attribute) OrElse IsNothing(m_oPlotSettings.Value.Attribute) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Builds a fresh chart creator each time, passing CreateNewAxisDataManager and RequestColor as
    ''' callbacks, then refreshes the stored title and window caption from the result.
    ''' </summary>
    Protected Overrides Sub InternalRebuild(bUseExternal As Boolean)

        m_oChartCreator = New cChartCreator(chrt, m_oPlotSettings, m_bDemoMode, AddressOf CreateNewAxisDataManager, AddressOf RequestColor)
        m_oChartCreator.RebuildPlot()
        m_sChartTitle = m_oChartCreator.ChartTitle
        SetWindowCaption()

    End Sub

    ''' <summary>
    ''' Callback that returns the new manager through the ByRef argument; it is built for the value
    ''' attribute of the settings passed in but configured from the form's own settings field.
    ''' </summary>
    Private Sub CreateNewAxisDataManager(oPlotSettings As cPlotSettings, ByRef oAxisDataManager As cAxisDataManager)
        oAxisDataManager = New cAxisDataManager(m_oDataMan, m_sDataSourceName, oPlotSettings.Value.AttributeName)
        m_oPlotSettings.ConfigureAxisDataManager(oAxisDataManager)
    End Sub


    Private Function AttributeGetter(sName As String) As cDisplayAttribute

        Return m_oDataMan.AttributeFromColumn(m_sDataSourceName, sName)

    End Function

    ''' <summary>
    ''' Auto refresh is disabled while settings are replaced, so the new object is in place and
    ''' wired before any refresh can be started.
    ''' </summary>
    Protected Overrides Sub InternalRestoreTemplate(sTemplateData As String)

        bbiAutoRefresh.Enabled = False

        ' Assigned before DeserializeObject runs, so any attribute lookup made while the settings
        ' are rebuilt from JSON resolves against this form's data source.
        PlotSettingsBase.AttributeGetter = AddressOf AttributeGetter

        If Not String.IsNullOrEmpty(sTemplateData) Then
            ' TypeNameHandling.Auto reads the type names written by InternalGetTemplate, letting
            ' derived setting types round-trip.
            Dim oJsonSettings = New JsonSerializerSettings With {.TypeNameHandling = TypeNameHandling.Auto, .SerializationBinder = New Melvevan.Libraries.VelviTia.Serialization.DefaultSerializationBinder(GetType(cPlotSettings))}
            m_oPlotSettings = JsonConvert.DeserializeObject(Of cPlotSettings)(sTemplateData, oJsonSettings)
        End If

        ' An empty template, or JSON that deserializes to Nothing, falls back to default settings.
        If IsNothing(m_oPlotSettings) Then
            m_oPlotSettings = New cPlotSettings
        End If

        ' The change handlers are attached here only, so notifications reach this form from the
        ' settings object created or loaded at this step.
        With m_oPlotSettings
            AddHandler .PropertyChanged, AddressOf PlotSettings_PropertyChanged
            AddHandler .TitleSettings.PropertyChanged, AddressOf TitleSettings_PropertyChanged
            AddHandler .LegendSettings.PropertyChanged, AddressOf LegendSettings_PropertyChanged
            AddHandler .LabelSettings.PropertyChanged, AddressOf LabelSettings_PropertyChanged
        End With

        bbiAutoRefresh.Enabled = True

    End Sub

    ''' <summary>
    ''' Serializes the current settings as indented JSON; on failure the error is reported and an
    ''' empty string is returned.
    ''' </summary>
    Protected Overrides Function InternalGetTemplate(oObject As Object) As String

        Dim sTemplate As String = ""

        Try

            Dim oJsonSettings = New JsonSerializerSettings With {.TypeNameHandling = TypeNameHandling.Auto}
            sTemplate = JsonConvert.SerializeObject(m_oPlotSettings, Formatting.Indented, oJsonSettings)

        Catch ex As Exception
            ExceptionHelper.HandleError(ex, Nothing, True)
        End Try

        Return sTemplate

    End Function


    Protected Overrides Sub SyncAdditionalFilters()

    End Sub

    Protected Overrides Sub SyncUIToSettings()

    End Sub

    ''' <summary>
    ''' Pushes the restored settings into the control panel, legend menu checks and filter control.
    ''' </summary>
    Protected Overrides Sub SyncUIFromSettings()

        If Not IsNothing(m_oPlotSettings) Then
            ucControlPanel.PlotSettings = m_oPlotSettings
            SetLegendMenuChecks()
            ucAttributeFilter.CurrentFilterString = m_oPlotSettings.JITDXFilter
        End If

    End Sub

    Protected Overrides Sub SyncSettingsToAxisDataManager()

    End Sub

#End Region

#Region "Private Methods"


    ''' <summary>
    ''' Fills the filter control with every attribute of the data source; applying a filter stores
    ''' both the SQL and the display forms of the filter string.
    ''' </summary>
    Private Sub GenerateAdditionalFilterControls()

        ucAttributeFilter.Initialize(m_oDataMan.Attributes(m_sDataSourceName).Values.ToList)

        AddHandler ucAttributeFilter.ApplyFilter, Sub(sql As String, dx As String)
                                                      With m_oPlotSettings
                                                          ' BeginUpdate and EndUpdate group the two filter
                                                          ' assignments into one update.
                                                          .BeginUpdate()
                                                          .JITDXFilter = dx
                                                          .JITFilter = sql
                                                          .EndUpdate(False)
                                                      End With

                                                  End Sub

    End Sub


#End Region

#Region "Command Toolstrip"


    Private Sub tsbLabels_Click(sender As Object, e As EventArgs)

        Dim oDataLabels As New frmDataLabels
        With CType(sender, ToolStripButton).Bounds
            ' Places the dialog just below the clicked button, two pixels to the left.
            oDataLabels.Location = PointToScreen(New Point(.Left - 2, .Top + .Height))
        End With
        oDataLabels.Initialize(m_oPlotSettings.LabelSettings)
        oDataLabels.ShowDialog()

    End Sub


    Private Sub tsbRefresh_Click(sender As Object, e As EventArgs)
        RaiseRequestRefresh(Me)
    End Sub

    Private Sub tsbGrid_Click(sender As Object, e As EventArgs)

        ' Same show or hide logic as bbiGrid_CheckedChanged, followed by a grid rebuild so the
        ' panel shows current rows.
        If bbiGrid.Checked Then
            dpData.Show()
        Else
            dpData.Hide()
        End If

        RebuildGrid()

    End Sub

    Private Sub TitleSetupToolStripButton_Click(sender As Object, e As EventArgs)
        Dim oTitle = New frmTitle()
        Dim oButton As ToolStripButton = CType(sender, ToolStripButton)
        With oButton.Bounds
            oTitle.Location = PointToScreen(New Point(.Left - 2, .Top + .Height))
        End With
        oTitle.Initialize(m_oPlotSettings.TitleSettings)
        oTitle.ShowDialog()

        ' Rebuilds the chart after the modal title dialog closes, regardless of what was changed.
        RebuildChart(False)

    End Sub

    Private Sub UpdateChartOptions()
        m_bIsDirty = True
        If Not IsNothing(m_oChartCreator) Then
            m_oChartCreator.UpdateChartOptions()
        End If
    End Sub

    ''' <summary>
    ''' Alignment checks are set only while the legend is visible, so a hidden legend clears all
    ''' four; the Inside check follows Position whatever the visibility.
    ''' </summary>
    Private Sub SetLegendMenuChecks()

        bbiShowLegend.Checked = m_oPlotSettings.LegendSettings.Visible
        bbiTopLegend.Checked = (m_oPlotSettings.LegendSettings.Visible AndAlso m_oPlotSettings.LegendSettings.Alignment = SOLVEREX.Libraries.GenXPlotCommon.LegendSettings.AlignmentEnum.Top)
        bbiBottomLegend.Checked = (m_oPlotSettings.LegendSettings.Visible AndAlso m_oPlotSettings.LegendSettings.Alignment = SOLVEREX.Libraries.GenXPlotCommon.LegendSettings.AlignmentEnum.Bottom)
        bbiLeftLegend.Checked = (m_oPlotSettings.LegendSettings.Visible AndAlso m_oPlotSettings.LegendSettings.Alignment = SOLVEREX.Libraries.GenXPlotCommon.LegendSettings.AlignmentEnum.Left)
        bbiRightLegend.Checked = (m_oPlotSettings.LegendSettings.Visible AndAlso m_oPlotSettings.LegendSettings.Alignment = SOLVEREX.Libraries.GenXPlotCommon.LegendSettings.AlignmentEnum.Right)
        bbiInsideLegend.Checked = (m_oPlotSettings.LegendSettings.Position = SOLVEREX.Libraries.GenXPlotCommon.LegendSettings.PositionEnum.Inside)

    End Sub

    Private Sub bbiShowLegend_CheckedChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiShowLegend.ItemClick

        ' The setting changes here; if auto refresh is on, LegendSettings_PropertyChanged updates
        ' the chart and the checks.
        m_oPlotSettings.LegendSettings.Visible = bbiShowLegend.Checked

    End Sub

    Private Sub bbiTopLegend_CheckedChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiTopLegend.ItemClick
        ' Choosing any side also makes the legend visible, so picking a position never leaves it
        ' hidden.
        m_oPlotSettings.LegendSettings.Visible = True
        m_oPlotSettings.LegendSettings.Alignment = SOLVEREX.Libraries.GenXPlotCommon.LegendSettings.AlignmentEnum.Top
    End Sub

    Private Sub bbiBottomLegend_CheckedChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiBottomLegend.ItemClick
        m_oPlotSettings.LegendSettings.Visible = True
        m_oPlotSettings.LegendSettings.Alignment = SOLVEREX.Libraries.GenXPlotCommon.LegendSettings.AlignmentEnum.Bottom
    End Sub

    Private Sub bbiLeftLegend_CheckedChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiLeftLegend.ItemClick
        m_oPlotSettings.LegendSettings.Visible = True
        m_oPlotSettings.LegendSettings.Alignment = SOLVEREX.Libraries.GenXPlotCommon.LegendSettings.AlignmentEnum.Left
    End Sub

    Private Sub bbiRightLegend_CheckedChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiRightLegend.ItemClick
        m_oPlotSettings.LegendSettings.Visible = True
        m_oPlotSettings.LegendSettings.Alignment = SOLVEREX.Libraries.GenXPlotCommon.LegendSettings.AlignmentEnum.Right
    End Sub

    Private Sub bbiInsideLegend_CheckedChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiInsideLegend.ItemClick
        ' Checked means Inside and unchecked means Outside.
        If bbiInsideLegend.Checked Then
            m_oPlotSettings.LegendSettings.Position = SOLVEREX.Libraries.GenXPlotCommon.LegendSettings.PositionEnum.Inside
        Else
            m_oPlotSettings.LegendSettings.Position = SOLVEREX.Libraries.GenXPlotCommon.LegendSettings.PositionEnum.Outside
        End If
    End Sub


#End Region

#Region "Control Event Handlers"

    Private Sub ucControlPanel_ShowClassifierProperties(oAttribute As cDisplayAttribute) Handles ucControlPanel.ShowClassifierProperties

        ShowClassifier(oAttribute)

    End Sub

    ''' <summary>
    ''' Reports back through bAllowable whether the control panel may use the attribute; only
    ''' attributes from this plot's data source are accepted, and any other is refused with a
    ''' message naming both sources.
    ''' </summary>
    Private Sub CheckAttribute(oAttribute As cDisplayAttribute, ByRef bAllowable As Boolean) Handles ucControlPanel.CheckAttribute

        Dim sMessage As String = "The attribute '{0}' from '{1}' cannot be added to this Plot. The plot is based on the '{2}' Data Source, all attributes must belong to the same Data Source."

        bAllowable = oAttribute.DataSourceName = m_sDataSourceName

        If Not bAllowable Then
            MsgBox(String.Format(sMessage, oAttribute.DisplayName, oAttribute.DataSourceName, m_sDataSourceName), vbInformation, "Conflicting Data Sources")
        End If

    End Sub

#End Region

#Region "Property Change Notifications"


    Private Sub TitleSettings_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)

        ' The dirty flag is set before the loading and auto-refresh checks, so a change always
        ' counts as unsaved even when the chart is not redrawn.
        m_bIsDirty = True
        If m_bLoading Then
            Exit Sub
        End If

        If Not bbiAutoRefresh.Checked Then
            Exit Sub
        End If

        Select Case e.PropertyName
            Case "TitleSettings"
                If Not IsNothing(m_oChartCreator) Then
                    m_oChartCreator.UpdateChartTitles()
                End If
        End Select

    End Sub


    Private Sub LegendSettings_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)

        m_bIsDirty = True
        If m_bLoading Then
            Exit Sub
        End If

        If Not bbiAutoRefresh.Checked Then
            Exit Sub
        End If

        ' Only the legend properties that change its placement trigger a chart update, followed by
        ' a resync of the menu checks.
        Select Case e.PropertyName
            Case "Visible", "Alignment", "Position"
                If Not IsNothing(m_oChartCreator) Then
                    m_oChartCreator.UpdateLegendOptions()
                End If
                SetLegendMenuChecks()
        End Select

    End Sub

    Private Sub LabelSettings_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)

        m_bIsDirty = True
        If m_bLoading Then
            Exit Sub
        End If

        If Not bbiAutoRefresh.Checked Then
            Exit Sub
        End If

        ' Any label setting change redraws the label mode; there is no per-property filter.
        If Not IsNothing(m_oChartCreator) Then
            m_oChartCreator.UpdateLabelMode()
        End If

    End Sub

    Private Sub PlotSettings_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)

        m_bIsDirty = True
        If m_bLoading Then
            Exit Sub
        End If

        If Not bbiAutoRefresh.Checked Then
            Exit Sub
        End If

        ' Changes to the data being plotted, such as Slice, Value, Group or Nested, need a full
        ' rebuild; explode and inner-radius changes only restyle the existing chart; other
        ' properties just mark the form dirty.
        Select Case e.PropertyName
            Case "cPlotSettings", "Slice", "Value", "Group", "Nested"
                RebuildChart(False)
            Case "ExplodePercentage", "InsideRadius"
                If Not IsNothing(m_oChartCreator) Then
                    m_oChartCreator.UpdateChartOptions()
                End If
        End Select


    End Sub

    Private Sub PreFilter_Changed()

        ' Rebuilds only when auto refresh is on; otherwise the change waits for a manual refresh.
        If AutoRefresh Then
            RebuildChart(False)
        End If

    End Sub


#End Region


    Private Sub bbiRefresh_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiRefresh.ItemClick
        RaiseRequestRefresh(Me)
    End Sub

    Private Sub bbiFavs_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiFavs.ItemClick

        'https://www.devexpress.com/Support/Center/Question/Details/T397111/dynamically-change-visibility-of-all-legends

        Dim legendVisibility = chrt.Legend.Visibility
        Dim iconSize As New Size(128, 128)

        ' The 128 by 128 favourite icon is rendered without the legend, which would crowd an image
        ' that small.
        chrt.Legend.Visibility = DevExpress.Utils.DefaultBoolean.False
        Dim image As Image = chrt.GetChartVectorImage(iconSize)
        chrt.Legend.Visibility = legendVisibility

        ' Saves the template under the title captured at the last rebuild, with the icon attached.
        SaveTemplate(Nothing, m_sChartTitle, image)

    End Sub

    Private Sub bbiSaveToFile_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiSaveToFile.ItemClick

        ' The first chart title is used as the suggested file name.
        SOLVEREX.Controls.DevExpressExtensions.Utils.Imaging.SaveImageWithDialog(chrt.GetChartVectorImage(), chrt.Titles(0).Text)

    End Sub

    Private Sub bbiCopyToClipboard_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiCopyToClipboard.ItemClick

        Using oImage = chrt.GetChartVectorImage()
            ' Passing True keeps the image on the clipboard after the application exits; the Using
            ' block then disposes the local copy.
            Clipboard.SetDataObject(oImage, True)
        End Using

    End Sub

    Private Sub bbiCopyLegendToClipboard_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiCopyLegendToClipboard.ItemClick

        ' Draws the legend alone: a colour box and the name of each slice of the first series.
        If IsNothing(m_oChartCreator) OrElse chrt.Series.Count = 0 Then Exit Sub
        Dim oPoints = chrt.Series(0).Points
        Dim oFont As Font = chrt.Legend.Font
        ' Row height is the font height plus four pixels of spacing; the swatch is a square one
        ' font height wide.
        Dim iRow As Integer = oFont.Height + 4
        ' Width is the widest slice name plus one row height for the swatch plus eight pixels of
        ' margin. For example a 16 pixel font gives 20 pixel rows, and a longest name of 100
        ' pixels gives a width of 128.
        Dim iWidth As Integer = oPoints.Select(Function(p) TextRenderer.MeasureText(CStr(p.Argument), oFont).Width).DefaultIfEmpty(0).Max() + iRow + 8
        ' Height is one row per point plus a four pixel top margin, so five slices at 20 pixels
        ' give 104.
        Dim oImage As New Bitmap(iWidth, oPoints.Count * iRow + 4)
        Using g = Graphics.FromImage(oImage)
            g.Clear(Color.White)
            For i = 0 To oPoints.Count - 1
                ' Colours come from the slice attribute through the same RequestColor callback the
                ' chart uses, so the swatches match the pie.
                Using oBrush As New SolidBrush(m_oChartCreator.AxisDataManager.XAttribute.GetDataColor(oPoints(i).Argument, AddressOf RequestColor))
                    g.FillRectangle(oBrush, 4, 4 + i * iRow, oFont.Height, oFont.Height)
                End Using
                ' Text starts four pixels right of the swatch, at x 8 plus the font height, on the
                ' same row top.
                g.DrawString(CStr(oPoints(i).Argument), oFont, Brushes.Black, 8 + oFont.Height, 4 + i * iRow)
            Next
        End Using
        ' Copied with True so the bitmap can be disposed right after.
        Clipboard.SetDataObject(oImage, True)
        oImage.Dispose()

    End Sub

    Private Sub bbiPrint_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiPrint.ItemClick

        chrt.ShowPrintPreview()

    End Sub

    Private Sub bbiGrid_CheckedChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiGrid.CheckedChanged

        If bbiGrid.Checked Then
            dpData.Show()
        Else
            dpData.Hide()
        End If

        RebuildGrid()

    End Sub

    ''' <summary>
    ''' Opens the title dialog just below the clicked menu link; unlike the toolbar version it does
    ''' not rebuild afterwards, leaving updates to the title change handler.
    ''' </summary>
    Private Sub bbiTitle_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiTitle.ItemClick
        Dim oTitle = New frmTitle()
        With e.Link.Bounds
            oTitle.Location = PointToScreen(New Point(.Left - 2, .Top + .Height))
        End With
        oTitle.Initialize(m_oPlotSettings.TitleSettings)
        oTitle.ShowDialog()
        oTitle.Dispose()
    End Sub

    ''' <summary>
    ''' The labels dialog edits the label settings in place, and the dialog is disposed once it
    ''' closes.
    ''' </summary>
    Private Sub bbiLabels_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiLabels.ItemClick
        Dim oDataLabels As New frmDataLabels
        With e.Link.Bounds
            oDataLabels.Location = PointToScreen(New Point(.Left - 2, .Top + .Height))
        End With
        oDataLabels.Initialize(m_oPlotSettings.LabelSettings)
        oDataLabels.ShowDialog()
        oDataLabels.Dispose()

    End Sub

    Private Sub pgPlotMan_PropertyValueChanged(s As Object, e As PropertyValueChangedEventArgs) Handles pgPlotMan.PropertyValueChanged
        ' Repaints the chart so property grid edits show at once.
        chrt.Invalidate()
    End Sub

    Private Sub bsiDataSource_ItemDoubleClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bsiDataSource.ItemDoubleClick

        ' Double-clicking the data source caption toggles the chart-properties panel, which
        ' otherwise stays hidden.
        If dpChartProps.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden Then
            dpChartProps.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible
        Else
            dpChartProps.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        End If

    End Sub


End Class
