' Partial class of the plot form that owns a single PlotSettings object and keeps the chart, the
' docking panels and the template store in step with it. InternalRestoreTemplate builds the
' settings from template JSON and attaches change handlers. SyncUIFromSettings pushes those values
' into the menu checks, the X-axis control and the Y-axis tree. InternalRebuild hands the same
' settings to a fresh cChartCreator and then refreshes the results grid. Restore and sync both
' switch the auto-refresh button off while they work and back on at the end.
#Region "Imports"

Imports Newtonsoft.Json

Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraTreeList

Imports MelvevanCS.WinForms.Utility.Common.MRUMenuHandler
Imports MelvevanCS.WinForms.Utility.Common.FormatListHandler
Imports MelvevanCS.Core.Win.WinFormsUtilities

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.InteropServices 'DLLImport
Imports System.Runtime.CompilerServices 'ExtensionAttribute

Imports GenXPlotIV.Lib
Imports GenXPlotIV.Lib.PlotSettings
Imports GenXPlotIV.Lib.AxisDataLabelHandling
Imports GenXPlotIV.Lib.LegendFormatHandling
Imports GenXPlotIV.Lib.cChartCreator
Imports GenXPlotIV.Lib.cChartCreator.cCurveInfo.CurveCategory

Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsObjects
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates
Imports SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
Imports SOLVEREX.Libraries.GenXPlotCommon
Imports GenAnalysis.Lib
Imports Melvevan.Libraries
Imports MelvevanCS.WinForms.Utility.WinFormControls
Imports PopulationAnalysis
Imports SOLVEREX.Controls.DevExpressExtensions.Chart

#End Region

Partial Public Class frmPlot : Inherits frmPlotAnythingBase
    Private _analysisForms As New Dictionary(Of String, frmStatisitcalAnalysis)
    ''' <summary>
    ''' The one settings instance read by the chart creator, the title dialog and template saving;
    ''' restore replaces it wholesale and FormClosed sets it to Nothing.
    ''' </summary>
    Private _plotSettings As New PlotSettings

    ''' <summary>
    ''' The base constructor runs before InitializeComponent, so the base values such as
    ''' m_sDataSourceName are available when the status caption is set below.
    ''' </summary>
    Public Sub New(ByVal sSelectedTableName As String, ByVal oDataMan As DataSourceManager, ByVal oPlugin As cPluginBase, ByVal oTemplateMan As TemplateManagerBase, ByVal bDemoMode As Boolean)
        MyBase.New(sSelectedTableName, oDataMan, oPlugin, oTemplateMan, bDemoMode)
        InitializeComponent()

        GenerateAdditionalFilterControls()

        bsiDataSource.Caption = "Data Source : " & m_sDataSourceName

        cChartCreator.ShowEmptyChart(chrt)
        ' The predicate accepts every string, and ChartTitleChanged is the callback for title
        ' edits made on the chart.
        chrt.EnableChartExtensions(Nothing, Function(s As String) True, AddressOf ChartTitleChanged, Nothing, True)
        ' m_bLoading is cleared only after the controls and the empty chart exist.
        m_bLoading = False
    End Sub
    Private Sub frmPlot_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'Make sure all the DockingPanels are hidden at start-up
        'They stay unhidden in the designer, otherwise they are not visible in the VS designer which could result in lost changes!
        dpData.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        dpSQLDebugging.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        dpChartProps.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        dpPopulation.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
    End Sub

    ''' <summary>
    ''' Drops the color lookup, the chart creator and the settings, then clears the chart's series
    ''' before disposing the chart.
    ''' </summary>
    Private Sub frmPlot_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If Not IsNothing(m_ccColorLookup) Then
            m_ccColorLookup.Clear()
        End If
        m_ccColorLookup = Nothing
        m_oChartCreator = Nothing

        _plotSettings = Nothing

        'Clear any data from the chart
        chrt.Series.Clear()

        'Make sure everything is removed
        chrt.Dispose()
    End Sub

    ''' <summary>
    ''' newTitle is not used; the dialog opens at the mouse on the current TitleSettings and is
    ''' shown modally, and Using disposes it afterwards.
    ''' </summary>
    Private Sub ChartTitleChanged(ByVal newTitle As String)
        Using frm As New frmTitle
            frm.Location = MousePosition
            frm.Initialize(_plotSettings.TitleSettings)
            frm.ShowDialog()
        End Using
    End Sub

    'protected members
#Region "Template Storage"
    ''' <summary>
    ''' Restore and sync turn this button off temporarily, so it reads False while they run.
    ''' </summary>
    Public Overrides ReadOnly Property AutoRefresh() As Boolean
        Get
            Return bbiAutoRefresh.Checked
        End Get
    End Property

    Protected Overrides Sub SaveFavorite()
        ' Clicking the favorites button routes saving through that button's own handler.
        bbiFavs.PerformClick()
    End Sub

    Public Overrides Function GetTextReplacementData() As DataView
        ' No replacement data is offered; the result is always Nothing.
        Dim dvRes As DataView = Nothing
        Return dvRes
    End Function

    Protected Overrides Sub SyncAdditionalFilters()
        'for this don't return anything...
    End Sub

    Protected Overrides Function IsReadyForPlotting() As Boolean
        ' With no settings, the null-conditional gives Nothing and the test is False, as it is
        ' when no X attribute is chosen.
        Return _plotSettings?.XAxis.Main.Attribute IsNot Nothing
    End Function

    Protected Overrides Sub InternalRebuild(ByVal bUseExternal As Boolean)
        ' A new creator is built on every rebuild and wired to the current settings and the color,
        ' symbol, data-manager and new-data callbacks; bUseExternal is not used.
        m_oChartCreator = New cChartCreator(chrt, _plotSettings, m_bDemoMode, AddressOf CreateNewAxisDataManager,
                                            AddressOf MyBase.RequestColor, AddressOf RequestSymbol, AddressOf NewDataAvailable)
        m_oChartCreator.RebuildPlot()
        _chartTitle = m_oChartCreator.ChartTitle

        ' Cleared so the rebuilt chart starts with no remembered Y-axis change.
        _lastChangedYAxisProps = Nothing

        'Rebuild data as well
        RebuildGrid()
        MyBase.SetWindowCaption()
    End Sub
    ''' <summary>
    ''' Builds the list of every MarkerKind value once, then cycles through it by count: with N
    ''' kinds, iDefinedSymbols = N + 2 picks index 2. sKey is not used.
    ''' </summary>
    Private Function RequestSymbol(sKey As String, iDefinedSymbols As Integer)
        If m_lstSymbols Is Nothing Then
            m_lstSymbols = New List(Of MarkerKind)
            m_lstSymbols.AddRange([Enum].GetValues(GetType(MarkerKind)))
        End If
        Dim index As Integer = iDefinedSymbols Mod m_lstSymbols.Count
        Dim sy As MarkerKind = m_lstSymbols(index)
        Return sy
    End Function
    Private Function AttributeGetter(ByVal sName As String) As cDisplayAttribute
        Return m_oDataMan.AttributeFromColumn(m_sDataSourceName, sName)
    End Function

    Protected Overrides Sub InternalRestoreTemplate(ByVal sTemplateData As String)
        bbiAutoRefresh.Checked = False
        ' Set before deserializing so that settings objects can resolve column attributes of the
        ' current data source while they load.
        PlotSettingsBase.AttributeGetter = AddressOf AttributeGetter
        If Not String.IsNullOrEmpty(sTemplateData) Then
            ' TypeNameHandling.Auto writes and reads $type names for derived types, and
            ' PluginTypeBinder resolves those names during loading.
            Dim oConfig As New JsonSerializerSettings With {.TypeNameHandling = TypeNameHandling.Auto, .SerializationBinder = New PluginTypeBinder}
            sTemplateData = UpgradeJSONData(sTemplateData)
            _plotSettings = JsonConvert.DeserializeObject(Of PlotSettings)(sTemplateData, oConfig)
        End If
        ' Covers both an empty template and a deserializer result of Nothing, so the handlers
        ' below always get an object.
        If IsNothing(_plotSettings) Then
            _plotSettings = New PlotSettings
        End If
        AddHandler _plotSettings.PropertyChanged, AddressOf PlotSettings_PropertyChanged
        AddHandler _plotSettings.XAxis.PropertyChanged, AddressOf XAxisSettings_PropertyChanged
        AddHandler _plotSettings.XAxis.CustomXProperties.PropertyChanged, AddressOf XAxisCustomProperties_Changed
        'TitleSettings
        AddHandler _plotSettings.TitleSettings.PropertyChanged, AddressOf TitleSettings_PropertyChanged
        AddHandler _plotSettings.LabelSettings.PropertyChanged, AddressOf LabelSettings_PropertyChanged
        'Legend
        AddHandler _plotSettings.LegendSettings.PropertyChanged, AddressOf LegendSettings_PropertyChanged
        'Y-axis
        AddHandler _plotSettings.YAxes.ListChanged, AddressOf YAxesChanged

        ' The tip shows only while there is no Y axis.
        lblTip.Visible = _plotSettings.YAxes.Count = 0

        ' Opens the argument-axis panel when no X attribute is chosen yet; otherwise it opens the
        ' axes and curves panel.
        If _plotSettings.XAxis.Main.Attribute Is Nothing Then
            dmDockMan.ActivePanel = dpArgumentAxis
        Else
            dmDockMan.ActivePanel = dpAxesCurves
        End If

        bbiAutoRefresh.Checked = True
    End Sub
    ''' <summary>
    ''' Plain text replacement that maps older template JSON onto current names, for example a type
    ''' string ending ", GenXPlotIV.plugin" becomes ", GenXPlotIV.Lib"; it matches anywhere in the
    ''' text, including inside values.
    ''' </summary>
    Private Function UpgradeJSONData(ByVal sTemplateData As String) As String
        Dim s As String = sTemplateData
        s = s.Replace("""YAxesSettings""", """Curves""")
        s = s.Replace(", GenXPlotIV.plugin", ", GenXPlotIV.Lib")
        Return s

    End Function

    ''' <summary>
    ''' oObject is not used; the output carries $type names for InternalRestoreTemplate to read, and
    ''' any failure goes to the error handler and returns an empty string.
    ''' </summary>
    Protected Overrides Function InternalGetTemplate(ByVal oObject As Object) As String
        Dim sTemplateData As String = ""
        Try
            Dim oConfig As New JsonSerializerSettings With {.TypeNameHandling = TypeNameHandling.Auto}
            sTemplateData = JsonConvert.SerializeObject(_plotSettings, Formatting.Indented, oConfig)
        Catch ex As Exception
            Melvevan.Libraries.VelviTia.ApplicationFeedback.ExceptionHelper.HandleError(ex, Nothing, True)
        End Try
        Return sTemplateData
    End Function
#End Region


#Region "Interface sync"
    Protected Overrides Sub SyncUIToSettings()
    End Sub
    Protected Overrides Sub SyncUIFromSettings() 'This is the master settings pull
        'Turning off autorefresh so it won't try to rebuild every
        ' time something is changed on the chart
        bbiAutoRefresh.Checked = False
        ' Favorites cannot be saved into a read-only data manager.
        bbiFavs.Enabled = Not m_oDataMan.IsReadOnly
        'Legend options

        SetLegendMenuChecks()
        bciCrosshairs.Checked = _plotSettings.ShowCrosshairs
        bciRotated.Checked = _plotSettings.Rotated
        bciRange.Checked = _plotSettings.ShowRange
        ' The range control is shown only when the settings ask for a range.
        rngMain.Visible = _plotSettings.ShowRange

        ucXControl.AxisSettings = _plotSettings.XAxis
        ucAttributeFilter.CurrentFilterString = _plotSettings.JITDXFilter

        tlAxisStructure.BeginUpdate()
        ' Clearing the source first lets the child-list and image field names apply on the fresh
        ' bind.
        tlAxisStructure.DataSource = Nothing
        tlAxisStructure.ChildListFieldName = "Children"
        tlAxisStructure.ImageIndexFieldName = "ImageIndex"
        tlAxisStructure.DataSource = _plotSettings.YAxes
        ' Builds the nodes now, so the handler setup, ExpandAll and the first-node focus below see
        ' the full tree.
        tlAxisStructure.ForceInitialize()
        For Each oYAxisProperties As YAxisProperties In _plotSettings.YAxes
            SetYPropertyHandlers(oYAxisProperties)
        Next
        tlAxisStructure.ExpandAll()
        tlAxisStructure.EndUpdate()

        ' Focuses the first Y axis and shows its editor control; with no axes, nothing is focused.
        If tlAxisStructure.Nodes.Count > 0 Then
            tlAxisStructure.FocusedNode = tlAxisStructure.Nodes.First
            Dim oTemp As Object = tlAxisStructure.GetRow(tlAxisStructure.FocusedNode.Id)
            AddNewYAxisControl(oTemp)
        End If
        bbiAutoRefresh.Checked = True 'Lets start everything up again!!?? I think this is similar to above comment
    End Sub
    ''' <summary>
    ''' Each handler is removed before it is added, so calling this again for the same axis leaves
    ''' one subscription rather than two. It covers the axis, its curve list, and the property,
    ''' option and trend events of the curves present at the time of the call.
    ''' </summary>
    Private Sub SetYPropertyHandlers(ByVal oY As YAxisProperties)
        RemoveHandler oY.PropertyChanged, AddressOf YAxisProperties_PropertyChanged
        AddHandler oY.PropertyChanged, AddressOf YAxisProperties_PropertyChanged
        'Y curves
        RemoveHandler oY.Curves.ListChanged, AddressOf Curves_ListChanged
        AddHandler oY.Curves.ListChanged, AddressOf Curves_ListChanged

        For Each oCurveProps As CurveProperties In oY.Curves
            RemoveHandler oCurveProps.PropertyChanged, AddressOf CurveProperties_PropertyChanged
            AddHandler oCurveProps.PropertyChanged, AddressOf CurveProperties_PropertyChanged

            RemoveHandler oCurveProps.OptionChanged, AddressOf CurveOptions_PropertyChanged
            AddHandler oCurveProps.OptionChanged, AddressOf CurveOptions_PropertyChanged

            RemoveHandler oCurveProps.Trends.ListChanged, AddressOf TrendsChanged
            AddHandler oCurveProps.Trends.ListChanged, AddressOf TrendsChanged
        Next
    End Sub

    Protected Overrides Sub SyncSettingsToAxisDataManager()
    End Sub
    Protected Overrides Sub RebuildGrid()
        ' Level 1 nodes are curves under a Y axis; with no focus or an axis node focused, the grid
        ' and SQL text are left unchanged.
        If tlAxisStructure.FocusedNode IsNot Nothing AndAlso tlAxisStructure.FocusedNode.Level = 1 Then
            Dim oCurve As CurveProperties = tlAxisStructure.GetRow(tlAxisStructure.FocusedNode.Id)
            ' Axis data is looked up by the curve's UUID.
            Dim oYAxisData = Me.GetAxisDataManager(oCurve.UUID)

            ' The panel title is set even when no data manager is found for the curve.
            dpData.Text = String.Format("Results [{0}]", oCurve.DisplayName)
            If oYAxisData IsNot Nothing Then
                ucResultsViewer.Populate(oYAxisData.PlotDataSchema, oYAxisData.RowCount, oYAxisData.GetPlotData(Of PlotDataResult), DataSourceName)
                txtSQL.Text = oYAxisData.CurrentSQL
            End If
        End If
    End Sub

#End Region

#Region "Controls"

    'Panels
    'Tree List
    'Main menu
    'Comes from form parent
#End Region

End Class
