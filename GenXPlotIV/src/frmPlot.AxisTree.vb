Imports System.Drawing
Imports System.Linq
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Menu
Imports DevExpress.XtraTreeList.Nodes
Imports SOLVEREX.Controls.DevExpressExtensions.PropertyGrid
Imports SOLVEREX.Libraries.GenXPlotCommon
Imports SOLVEREX.Libraries.GenXPlotIV
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
Imports SOLVEREX.Libraries.PlotAnythingCommon
Imports SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
Imports PopulationAnalysis
Partial Public Class frmPlot
    Inherits frmPlotAnythingBase

    ''' <summary>
    ''' Rebuilds the population view from the curve node that has focus. The view is cleared first,
    ''' so every early exit leaves it empty. This happens when there is no chart creator, no focused
    ''' node, a focused axis or trend node (the TryCast gives Nothing), or no AxisDataManager under
    ''' the curve's UUID. Otherwise each ManagedData entry becomes one PopulationDefinition: its Y
    ''' values as a Double array, plus the key's DisplayName and CommonColor.
    ''' </summary>
    Private Sub RebuldPopulation()
        popPlot.Clear()
        If (m_oChartCreator Is Nothing) OrElse
                (tlAxisStructure.FocusedNode Is Nothing) Then
            Exit Sub
        End If
        Dim yAxisProperties = TryCast(tlAxisStructure.GetRow(tlAxisStructure.FocusedNode.[Id]), CurveProperties)
        If yAxisProperties Is Nothing Then
            Exit Sub
        End If
        Dim axisDataMan As AxisDataManager = Nothing
        If Not m_oChartCreator.AxisDataManagers.TryGetValue(yAxisProperties.UUID, axisDataMan) Then
            Exit Sub
        End If
        Dim managedData = axisDataMan.ManagedData
        ' This is a deferred LINQ query, so the per-series arrays are built when Initialize
        ' enumerates it, not at this point.
        Dim populationDefinitions = managedData.[Select](Function(x)
                                                             Dim result = New PopulationDefinition()
                                                             result.Data = x.Value.[Select](Function(d)
                                                                                                Return d.Y
                                                                                            End Function).Cast(Of Double)().ToArray()
                                                             result.DisplayName = x.Key.DisplayName
                                                             result.Color = x.Key.CommonColor
                                                             Return result
                                                         End Function)
        popPlot.Initialize(populationDefinitions)

    End Sub

    ''' <summary>
    ''' Looks up the manager under the given key. It returns Nothing when no chart creator exists
    ''' yet or the key is absent, because TryGetValue leaves result at its default on a miss.
    ''' </summary>
    Public Function GetAxisDataManager(yAxisSettingsGuid As String) As AxisDataManager
        Dim result As AxisDataManager = Nothing
        If m_oChartCreator IsNot Nothing Then
            m_oChartCreator.AxisDataManagers.TryGetValue(yAxisSettingsGuid, result)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Builds a manager tied to this plot's data manager and data source, for the curve's main
    ''' attribute, then lets the plot settings configure it. The caller receives it through the
    ''' ByRef argument.
    ''' </summary>
    Public Sub CreateNewAxisDataManager(oYSettings As CurveProperties, ByRef oAxisDataMain As AxisDataManager)
        oAxisDataMain = New AxisDataManager(m_oDataMan, m_sDataSourceName, oYSettings.Main.AttributeName)
        _plotSettings.ConfigureAxisDataManager(oAxisDataMain, oYSettings)
    End Sub

    Private Sub ucXControl_ShowClassifierProperties(oAttribute As cDisplayAttribute) Handles ucXControl.ShowClassifierProperties
        ShowClassifier(oAttribute)
    End Sub

    ''' <summary>
    ''' Creates a Y axis holding a single curve for the dragged attribute and appends it to the plot
    ''' settings. The FindNode search right after the Add expects the tree to show a node for the
    ''' new axis already. It matches that node by reference to the same YAxisProperties instance.
    ''' </summary>
    Private Sub CreateNewAxis(yAttribute As cDisplayAttribute)
        Dim yAxisProps As YAxisProperties
        yAxisProps = New YAxisProperties()
        yAxisProps.AddNewCurveSetting(yAttribute, Nothing)

        _plotSettings.YAxes.Add(yAxisProps)

        tlAxisStructure.FocusedNode = tlAxisStructure.FindNode(Function(n)
                                                                   Return ReferenceEquals(tlAxisStructure.GetRow(n.[Id]), yAxisProps)
                                                               End Function)
        tlAxisStructure.FocusedNode.ExpandAll()
        ' Expanding the axis and scrolling to its first child brings the new curve into view.
        tlAxisStructure.MakeNodeVisible(tlAxisStructure.FocusedNode.FirstNode)
    End Sub

    ''' <summary>
    ''' Empties the properties panel. Before the old editor is disposed, it detaches the handlers
    ''' that AddCurveControl and AddTrendPropertiesControl attached, so a disposed editor no longer
    ''' calls back into this form. The method does nothing when the panel is already empty, and it
    ''' assumes the panel holds only the editor at index zero.
    ''' </summary>
    Private Sub RemovePropertiesControl()
        If pnlProps.Controls.Count = 0 Then Exit Sub

        ' AddNewYAxisControl attaches no handlers, so the axis editor has nothing to detach.
        If TypeOf pnlProps.Controls(0) Is ucYAxisPropsControl Then
            Dim ctrl As ucYAxisPropsControl = DirectCast(pnlProps.Controls(0), ucYAxisPropsControl)
        ElseIf TypeOf pnlProps.Controls(0) Is ucCurveControl Then
            Dim ctrl As ucCurveControl = DirectCast(pnlProps.Controls(0), ucCurveControl)
            ' These four removals must match the four AddHandler calls in AddCurveControl one for
            ' one. An event added there must also be removed here.
            RemoveHandler ctrl.TrendsChanged, AddressOf RebuildChart
            RemoveHandler ctrl.ShowClassifierProperties, AddressOf ShowClassifier
            RemoveHandler ctrl.CheckAttribute, AddressOf CheckYAttribute
            RemoveHandler ctrl.ShowStatisticalAnalysis, AddressOf ShowStatisticalAnalysis
        ElseIf TypeOf pnlProps.Controls(0) Is DevExpress.XtraVerticalGrid.PropertyGridControl Then
            Dim ctrl As DevExpress.XtraVerticalGrid.PropertyGridControl = DirectCast(pnlProps.Controls(0), DevExpress.XtraVerticalGrid.PropertyGridControl)
            RemoveHandler ctrl.CellValueChanged, AddressOf TrendCellValueChanged
        End If

        pnlProps.Controls(0).Dispose()
        pnlProps.Controls.Clear()
    End Sub

    ''' <summary>
    ''' Replaces the panel content with an axis editor. m_bLoading stays True while AxisProperties
    ''' is assigned. As a result PlotSettings_PropertyChanged still marks the plot dirty, but it
    ''' skips any rebuild that the assignment would otherwise trigger.
    ''' </summary>
    Private Function AddNewYAxisControl(yAxisProps As YAxisProperties) As ucYAxisPropsControl
        Dim newYAxisControl As New ucYAxisPropsControl()

        ' Layout is suspended so the remove, add and dock steps cause one layout pass at
        ' ResumeLayout(True) instead of several.
        pnlProps.SuspendLayout()
        RemovePropertiesControl()
        m_bLoading = True

        newYAxisControl.AxisProperties = yAxisProps
        newYAxisControl.Visible = True
        pnlProps.Controls.Add(newYAxisControl)
        newYAxisControl.Dock = DockStyle.Fill

        pnlProps.ResumeLayout(True)
        m_bLoading = False
        Return newYAxisControl
    End Function

    ''' <summary>
    ''' Shows the curve editor, following the same suspend, remove, add, resume pattern as the axis
    ''' editor. Its trend, classifier, attribute-check and statistics events are routed back to this
    ''' form.
    ''' </summary>
    Private Sub AddCurveControl(yAxisSetting As CurveProperties)
        pnlProps.SuspendLayout()
        RemovePropertiesControl()

        Dim ctrlYAxis As New ucCurveControl()
        ctrlYAxis.Curve = yAxisSetting
        ctrlYAxis.Visible = True
        pnlProps.Controls.Add(ctrlYAxis)
        ctrlYAxis.Dock = DockStyle.Fill

        pnlProps.ResumeLayout(True)
        ' Handlers are attached only after the editor is in the panel. RemovePropertiesControl
        ' detaches exactly this set when the editor is replaced.
        AddHandler ctrlYAxis.TrendsChanged, AddressOf RebuildChart
        AddHandler ctrlYAxis.ShowClassifierProperties, AddressOf ShowClassifier
        AddHandler ctrlYAxis.CheckAttribute, AddressOf CheckYAttribute
        AddHandler ctrlYAxis.ShowStatisticalAnalysis, AddressOf ShowStatisticalAnalysis
    End Sub

    ''' <summary>
    ''' Shows a property grid bound directly to the trend object, so the grid edits that trend in
    ''' place.
    ''' </summary>
    Private Sub AddTrendPropertiesControl(trend As GenXPlotIV.Trends.BaseLineTrend)
        pnlProps.SuspendLayout()
        RemovePropertiesControl()

        Dim propGrid As New DevExpress.XtraVerticalGrid.PropertyGridControl()
        pnlProps.Controls.Add(propGrid)
        propGrid.Dock = DockStyle.Fill
        propGrid.SelectedObject = trend
        propGrid.Visible = True
        propGrid.ApplyDefaultOptions()
        pnlProps.ResumeLayout(True)

        ' This handler is detached again in RemovePropertiesControl before the grid is disposed.
        AddHandler propGrid.CellValueChanged, AddressOf TrendCellValueChanged
    End Sub

    ''' <summary>
    ''' Sets bAllowable through ByRef. An attribute is accepted only when its DataSourceName equals
    ''' this plot's source. In the message, {0} is the attribute, {1} its own source and {2} the
    ''' plot's source. When oAttribute is Nothing the flag is left unchanged. In DragDrop the flag
    ''' is a fresh local that starts as False, so such a drop is rejected.
    ''' </summary>
    Private Sub CheckYAttribute(sender As Object, oAttribute As cDisplayAttribute, ByRef bAllowable As Boolean) Handles ucXControl.CheckAttribute
        Dim sProDef As String = "The attribute '{0}' from '{1}' cannot be added to this Plot. The plot is based on the '{2}' Data Source, all attributes must belong to the same Data Source."

        If oAttribute IsNot Nothing Then
            bAllowable = (oAttribute.DataSourceName = m_sDataSourceName)

            If Not bAllowable Then
                MsgBox(String.Format(sProDef, oAttribute.DisplayName, oAttribute.DataSourceName, m_sDataSourceName), MsgBoxStyle.Information, "Conflicting Data Sources")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a click on the chart to the matching tree node and dock panel. Focusing a node raises
    ''' FocusedNodeChanged, which loads that item's editor.
    ''' </summary>
    Private Sub chrt_ObjectSelected(sender As Object, e As DevExpress.XtraCharts.HotTrackEventArgs) Handles chrt.ObjectSelected
        If e.HitInfo Is Nothing Then Exit Sub

        If e.HitInfo.InAxis Then
            ' The AxisX test must stay first, because X axes are also AxisBase and the next branch
            ' would otherwise take them.
            If TypeOf e.HitInfo.Axis Is AxisX Then
                dmDockMan.ActivePanel = dpArgumentAxis
            ElseIf TypeOf e.HitInfo.Axis Is AxisBase Then
                ' Y axes are matched by reference against both the text and the numeric axis that
                ' each YAxisProperties keeps.
                Dim selectedAxisProps = _plotSettings.YAxes.FirstOrDefault(Function(x) x.UUID = DirectCast(e.HitInfo.Axis, AxisBase).Name)
                If selectedAxisProps IsNot Nothing Then
                    tlAxisStructure.FocusedNode = GetAssociatedNode(selectedAxisProps)
                    dmDockMan.ActivePanel = dpAxesCurves
                End If
            End If

        ElseIf e.HitInfo.InSeries Then
            ' The series Tag holds the settings object the series was built from.
            ' GetAssociatedNode gives Nothing unless exactly one node shows that object.
            tlAxisStructure.FocusedNode = GetAssociatedNode(e.HitInfo.Series.Tag)
            dmDockMan.ActivePanel = dpAxesCurves
        End If
    End Sub

    ''' <summary>
    ''' Applies a legend check or uncheck to the classifier attributes behind the series, so
    ''' matching data is shown or hidden. The same value is applied to both the colour and the
    ''' symbol attribute when they exist.
    ''' </summary>
    Private Sub chrt_LegendItemChecked(sender As Object, e As LegendItemCheckedEventArgs) Handles chrt.LegendItemChecked
        Dim series = DirectCast(e.CheckedElement, Series)
        If series Is Nothing Then Exit Sub

        Dim oCurveProperties = DirectCast(series.Tag, CurveProperties)
        If oCurveProperties Is Nothing Then Exit Sub

        ' The legend element's text is split on underscores, and the second part is used as the
        ' data value. For example, text "A_B" gives "B".
        Dim aryCheckItemNames As String() = e.CheckedElement.ToString().Split("_".ToCharArray())

        Dim eState As cDisplayAttribute.DataVisibilityOption

        If e.NewCheckState Then
            eState = cDisplayAttribute.DataVisibilityOption.Visible
        Else
            eState = cDisplayAttribute.DataVisibilityOption.Invisible
        End If

        If oCurveProperties.Color.Attribute IsNot Nothing Then
            oCurveProperties.Color.Attribute.SetDataVisibility(aryCheckItemNames(1), eState)
        End If

        If oCurveProperties.Symbol.Attribute IsNot Nothing Then
            oCurveProperties.Symbol.Attribute.SetDataVisibility(aryCheckItemNames(1), eState)
        End If

    End Sub

    ''' <summary>
    ''' Keeps one statistics window per DataDescription.Key in _analysisForms. A second request for
    ''' the same key refreshes and re-shows the existing window instead of opening another one. The
    ''' window opens as an MDI child of the same parent as this plot.
    ''' </summary>
    Private Sub ShowStatisticalAnalysis(dataDescription As DataDescription, data As IEnumerable(Of IPlotDataResult))
        Dim frmAnal As frmStatisitcalAnalysis = Nothing
        If Not _analysisForms.TryGetValue(dataDescription.Key, frmAnal) Then
            frmAnal = New frmStatisitcalAnalysis()
            _analysisForms.Add(dataDescription.Key, frmAnal)
            ' On close, the key is read back from the form's Tag rather than from a captured
            ' variable. The entry is then removed and the form disposed, so the next request
            ' builds a fresh window.
            AddHandler frmAnal.FormClosed, Sub(s, e)
                                               Dim sourceForm = DirectCast(s, frmStatisitcalAnalysis)
                                               Dim sKey = CStr(sourceForm.Tag)
                                               _analysisForms.Remove(sKey)
                                               sourceForm.Dispose()
                                               sourceForm = Nothing
                                           End Sub
            frmAnal.MdiParent = Me.MdiParent
            frmAnal.Text = "Descriptive Statistics for " + dataDescription.DisplayName
            ' Tag must hold the key, since the FormClosed handler above uses it to find the
            ' dictionary entry.
            frmAnal.Tag = dataDescription.Key
        End If
        frmAnal.RefreshAnalysis(dataDescription.DisplayName, data)
        frmAnal.Show()
    End Sub

    ''' <summary>
    ''' Refreshes only the statistics windows that are already open, and never opens new ones. The
    ''' curve-level window, keyed by SourceCurveUUID, gets all current plot data. Each per-subset
    ''' window, keyed by its description's Key, gets only that subset's values.
    ''' </summary>
    Private Sub NewDataAvailable(axisDataManager As AxisDataManager)


        Dim frmAnal As frmStatisitcalAnalysis = Nothing
        If _analysisForms.TryGetValue(axisDataManager.SourceCurveUUID, frmAnal) Then
            frmAnal.RefreshAnalysis(axisDataManager.YAttribute.DisplayName, axisDataManager.CurrentPlotData)
        End If
        For Each dataDefinition In axisDataManager.ManagedData
            If _analysisForms.TryGetValue(dataDefinition.Key.Key, frmAnal) Then
                frmAnal.RefreshAnalysis(dataDefinition.Key.DisplayName, dataDefinition.Value)
            End If
        Next
    End Sub

    Private Sub TrendCellValueChanged(sender As Object, e As DevExpress.XtraVerticalGrid.Events.CellValueChangedEventArgs)
    End Sub

    ''' <summary>
    ''' Adds items to the tree's node context menu based on the focused node's object, while the hit
    ''' node is stored in the item Tags. Axis nodes get no extra items. Trend nodes get a Trends
    ''' item for their parent curve. Curve nodes always get a Statistical Analysis submenu; its
    ''' entries and the Trends item appear only when an AxisDataManager exists for the curve's UUID.
    ''' </summary>
    Private Sub tlAxisStructure_PopupMenuShowing(sender As Object, e As DevExpress.XtraTreeList.PopupMenuShowingEventArgs) Handles tlAxisStructure.PopupMenuShowing
        If e.MenuType <> TreeListMenuType.Node Then Exit Sub

        Dim oPropertyObject = tlAxisStructure.GetRow(tlAxisStructure.FocusedNode.Id)

        Dim oYAxis = TryCast(oPropertyObject, YAxisProperties)
        If oYAxis IsNot Nothing Then
            Exit Sub
        End If

        Dim oCurveSettings = TryCast(oPropertyObject, CurveProperties)
        If oCurveSettings IsNot Nothing Then
            Dim analysisMenu = New DXSubMenuItem("Statistical Analysis")
            analysisMenu.BeginGroup = True
            analysisMenu.ImageOptions.Image = icImages.Images(2)
            analysisMenu.Tag = e.HitInfo.Node
            DirectCast(e.Menu, DXSubMenuItem).Items.Add(analysisMenu)

            'Create the analysis menu
            Dim axisDataMan As AxisDataManager = Nothing
            If m_oChartCreator.AxisDataManagers.TryGetValue(oCurveSettings.UUID, axisDataMan) Then
                Dim allMenuItem = New DXMenuItem("All", AddressOf analysisMenu_AnalyzeAll)
                analysisMenu.Items.Add(allMenuItem)

                Dim dataDefinitions = axisDataMan.ManagedData
                ' Per-subset entries are listed only when there are at least two subsets. With a
                ' single subset, All already covers the same data.
                If dataDefinitions.Count > 1 Then
                    For Each dataDefinition In dataDefinitions
                        ' The local copy gives each lambda its own entry to capture, so every menu
                        ' item opens the statistics for its own subset.
                        Dim tempDataDefinition = dataDefinition
                        Dim columnAnalysisMenuItem = New DXMenuItem(tempDataDefinition.Key.DisplayName, Sub(sender2, arg) ShowStatisticalAnalysis(tempDataDefinition.Key, tempDataDefinition.Value))
                        analysisMenu.Items.Add(columnAnalysisMenuItem)
                    Next
                End If

                'Create the trend menu
                Dim trendMenuItem = CreateTrendMenuItem(oCurveSettings, e.HitInfo.Node)
                DirectCast(e.Menu, DXSubMenuItem).Items.Add(trendMenuItem)


            End If
            Exit Sub
        End If

        Dim trend = TryCast(oPropertyObject, GenXPlotIV.Trends.BaseLineTrend)
        If trend IsNot Nothing Then
            Dim oPropertySettings = DirectCast(tlAxisStructure.GetRow(tlAxisStructure.FocusedNode.ParentNode.Id), CurveProperties)

            Dim trendMenuItem = CreateTrendMenuItem(oPropertySettings, e.HitInfo.Node)
            DirectCast(e.Menu, DXSubMenuItem).Items.Add(trendMenuItem)

            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Builds the Trends item and keeps the target tree node in Tag for the click handler.
    ''' </summary>
    Private Function CreateTrendMenuItem(curveProps As CurveProperties, node As TreeListNode) As DXMenuItem
        'Create the trend menu
        Dim trendMenuItem = New DXMenuItem("Trends", AddressOf Trends_Click)
        trendMenuItem.ImageOptions.Image = icImages.Images(3)
        trendMenuItem.Tag = node
        Return trendMenuItem
    End Function

    ''' <summary>
    ''' Returns the single node whose row is the very same instance as searchObject. If no node
    ''' matches, or more than one does, it returns Nothing.
    ''' </summary>
    Private Function GetAssociatedNode(searchObject As Object) As TreeListNode
        Dim allNodes = tlAxisStructure.FindNodes(Function(n)
                                                     Dim oTest = tlAxisStructure.GetRow(n.[Id])
                                                     Return ReferenceEquals(oTest, searchObject)
                                                 End Function)
        If allNodes.Count = 1 Then
            Return allNodes.First()
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Removes whatever the focused node represents. An axis is removed together with its curves.
    ''' Removing the last curve of an axis removes the whole axis, so no empty axis is left behind;
    ''' for example, an axis with two curves keeps one, and removing that one drops the axis.
    ''' </summary>
    Private Sub ribeButtons_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ribeButtons.ButtonClick, ribeRemove.ButtonClick
        Dim oPropertyObject = tlAxisStructure.GetRow(tlAxisStructure.FocusedNode.Id)

        Dim oYAxisProperties = TryCast(oPropertyObject, YAxisProperties)
        If oYAxisProperties IsNot Nothing Then
            'Remove y axis
            _plotSettings.YAxes.Remove(oYAxisProperties)
            RemovePropertiesControl()
            Exit Sub
        End If

        Dim oCurveSettings = TryCast(oPropertyObject, CurveProperties)
        If oCurveSettings IsNot Nothing Then
            Dim parentAx = DirectCast(tlAxisStructure.GetRow(tlAxisStructure.FocusedNode.ParentNode.Id), YAxisProperties)
            If parentAx.Curves.Count = 1 Then
                _plotSettings.YAxes.Remove(parentAx)
            Else
                parentAx.Curves.Remove(oCurveSettings)
            End If
            RemovePropertiesControl()
            Exit Sub
        End If

        ' A trend is removed from its parent curve's Trends. Focus then moves to the curve, and
        ' the chart is rebuilt directly here.
        Dim trend = TryCast(oPropertyObject, GenXPlotIV.Trends.BaseLineTrend)
        If trend IsNot Nothing Then
            Dim oPropertySettings = DirectCast(tlAxisStructure.GetRow(tlAxisStructure.FocusedNode.ParentNode.Id), CurveProperties)
            oPropertySettings.Trends.Remove(trend)
            tlAxisStructure.FocusedNode = tlAxisStructure.FocusedNode.ParentNode
            RebuildChart(False)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Chooses the editor from the runtime type of the focused row: axis editor, curve editor plus
    ''' RebuildGrid, or trend grid. With no node, the panel is emptied. The population view is
    ''' rebuilt in every case, so it follows the focus and stays empty unless a curve is focused.
    ''' </summary>
    Private Sub tlAxisStructure_FocusedNodeChanged(sender As Object, e As FocusedNodeChangedEventArgs) Handles tlAxisStructure.FocusedNodeChanged
        If e.Node Is Nothing Then
            RemovePropertiesControl()
        Else
            Dim oPropertyObject = tlAxisStructure.GetRow(e.Node.Id)

            Dim oYAxisProperties = TryCast(oPropertyObject, YAxisProperties)
            If oYAxisProperties IsNot Nothing Then
                AddNewYAxisControl(oYAxisProperties)
            Else
                Dim curve = TryCast(oPropertyObject, CurveProperties)
                If curve IsNot Nothing Then
                    AddCurveControl(curve)
                    RebuildGrid()
                Else
                    Dim trend = TryCast(oPropertyObject, GenXPlotIV.Trends.BaseLineTrend)
                    If trend IsNot Nothing Then
                        AddTrendPropertiesControl(trend)
                    End If
                End If
            End If
        End If
        RebuldPopulation()
    End Sub


    ''' <summary>
    ''' Only the first data format offered decides how the drop is handled. Tree node moves are
    ''' ignored here. Any other payload is treated as a cDisplayAttribute and checked against the
    ''' plot's data source before use.
    ''' </summary>
    Private Sub tlAxisStructure_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles tlAxisStructure.DragDrop
        Dim sNameSpace As String = e.Data.GetFormats(False)(0)
        Select Case sNameSpace
            Case "DevExpress.XtraTreeList.IDragNodesProvider"

            Case Else
                Dim oAttribute As cDisplayAttribute = TryCast(e.Data.GetData(sNameSpace, True), cDisplayAttribute)
                Dim bAllowable As Boolean
                CheckYAttribute(Me, oAttribute, bAllowable)
                If bAllowable Then
                    Dim tlHitInfo As TreeListHitInfo = tlAxisStructure.CalcHitInfo(tlAxisStructure.PointToClient(New Point(e.X, e.Y)))
                    Dim row = If(tlHitInfo.Node Is Nothing, Nothing, tlAxisStructure.GetRow(tlHitInfo.Node.[Id]))
                    ' Holding Ctrl, or dropping on empty space, always creates a new axis.
                    ' Dropping on an axis adds a curve to it. Dropping on a curve adds a curve to
                    ' that curve's parent axis, cloning settings from the target curve. Dropping
                    ' on a trend node adds nothing.
                    Dim forceNew As Boolean = ModifierKeys.HasFlag(Keys.Control)
                    If forceNew OrElse row Is Nothing Then
                        CreateNewAxis(oAttribute)
                    Else
                        Dim yAxisProperties = TryCast(row, YAxisProperties)
                        If yAxisProperties IsNot Nothing Then
                            Dim newCurve = yAxisProperties.AddNewCurveSetting(oAttribute, Nothing)
                            tlAxisStructure.FocusedNode = tlAxisStructure.FindNode(Function(n)
                                                                                       Return ReferenceEquals(tlAxisStructure.GetRow(n.[Id]), newCurve)
                                                                                   End Function)
                        Else
                            Dim sourceCurve = TryCast(row, CurveProperties)
                            If sourceCurve IsNot Nothing Then
                                Dim parentAx = DirectCast(tlAxisStructure.GetRow(tlHitInfo.Node.ParentNode.[Id]), YAxisProperties)
                                Dim newCurve = parentAx.AddNewCurveSetting(oAttribute, sourceCurve)
                                tlAxisStructure.FocusedNode = tlAxisStructure.FindNode(Function(n)
                                                                                           Return ReferenceEquals(tlAxisStructure.GetRow(n.[Id]), newCurve)
                                                                                       End Function)
                            End If
                        End If
                    End If
                    tlAxisStructure.MakeNodeVisible(tlAxisStructure.FocusedNode)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Hides the hint that DragOver shows.
    ''' </summary>
    Private Sub tlAxisStructure_DragLeave(sender As Object, e As EventArgs) Handles tlAxisStructure.DragLeave
        tcToolTips.HideHint()
    End Sub

    ''' <summary>
    ''' Sets the drag effect and hint text before the drop. A new axis is always offered with Move.
    ''' On an existing axis, or on a curve's parent axis, a numeric attribute gets Copy only when
    ''' the axis holds no string attributes. A string attribute gets Copy only when the axis has no
    ''' curves. In every other case the effect stays None, while the hint text still shows.
    ''' </summary>
    Private Sub tlAxisStructure_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles tlAxisStructure.DragOver
        Dim parentAxisSettings As YAxisProperties = Nothing

        Dim sNameSpace As String = e.Data.GetFormats(False)(0)
        Select Case sNameSpace
            Case "DevExpress.XtraTreeList.IDragNodesProvider"
                e.Effect = DragDropEffects.Move
            Case Else
                e.Effect = Windows.Forms.DragDropEffects.None
                Dim tlHitInfo As TreeListHitInfo = tlAxisStructure.CalcHitInfo(tlAxisStructure.PointToClient(New Point(e.X, e.Y)))
                Dim row = If(tlHitInfo.Node Is Nothing, Nothing, tlAxisStructure.GetRow(tlHitInfo.Node.[Id]))
                Dim forceNew As Boolean = ModifierKeys.HasFlag(Keys.Control)
                If forceNew OrElse row Is Nothing Then
                    e.Effect = Windows.Forms.DragDropEffects.Move
                    Me.tcToolTips.ShowHint("Drop to create a new Axis")
                Else
                    Dim yAxisProperties = TryCast(row, YAxisProperties)
                    If yAxisProperties IsNot Nothing Then
                        parentAxisSettings = yAxisProperties
                        Me.tcToolTips.ShowHint("Drop to create a new Curve")
                    Else
                        Dim sourceCurve = TryCast(row, CurveProperties)
                        If sourceCurve IsNot Nothing Then
                            parentAxisSettings = DirectCast(tlAxisStructure.GetRow(tlHitInfo.Node.ParentNode.[Id]), YAxisProperties)
                            Me.tcToolTips.ShowHint("Drop to create a new Curve and clone properties")
                        Else
                            Me.tcToolTips.ShowHint("Cannot drop here.")
                        End If
                    End If
                End If

                If parentAxisSettings IsNot Nothing Then
                    If e.Data.GetDataPresent("SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cNumericAttribute") Then
                        If Not parentAxisSettings.HasAnyStringAttributes Then
                            e.Effect = Windows.Forms.DragDropEffects.Copy
                        End If
                    ElseIf e.Data.GetDataPresent("SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cStringAttribute") Then
                        If parentAxisSettings.Curves.Count = 0 Then
                            e.Effect = Windows.Forms.DragDropEffects.Copy
                        End If
                    End If
                End If
        End Select
    End Sub

#Region "Legend"

    ''' <summary>
    ''' Syncs the legend bar items with the settings. The alignment items are checked only while the
    ''' legend is visible. The Inside item reflects Position on its own, whether or not the legend
    ''' is visible.
    ''' </summary>
    Private Sub SetLegendMenuChecks()
        bbiShowLegend.Checked = _plotSettings.LegendSettings.Visible
        bbiTopLegend.Checked = _plotSettings.LegendSettings.Visible AndAlso _plotSettings.LegendSettings.Alignment = LegendSettings.AlignmentEnum.Top
        bbiBottomLegend.Checked = _plotSettings.LegendSettings.Visible AndAlso _plotSettings.LegendSettings.Alignment = LegendSettings.AlignmentEnum.Bottom
        bbiLeftLegend.Checked = _plotSettings.LegendSettings.Visible AndAlso _plotSettings.LegendSettings.Alignment = LegendSettings.AlignmentEnum.Left
        bbiRightLegend.Checked = _plotSettings.LegendSettings.Visible AndAlso _plotSettings.LegendSettings.Alignment = LegendSettings.AlignmentEnum.Right

        bbiInsideLegend.Checked = _plotSettings.LegendSettings.Position = LegendSettings.PositionEnum.Inside
    End Sub

    ''' <summary>
    ''' Copies the button's current Checked state into the legend visibility.
    ''' </summary>
    Private Sub bbiShowLegend_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles bbiShowLegend.ItemClick
        _plotSettings.LegendSettings.Visible = bbiShowLegend.Checked
    End Sub

    ''' <summary>
    ''' Choosing any alignment also turns the legend on, so picking a side while the legend is
    ''' hidden shows it there.
    ''' </summary>
    Private Sub bbiTopLegend_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles bbiTopLegend.ItemClick
        _plotSettings.LegendSettings.Visible = True
        _plotSettings.LegendSettings.Alignment = LegendSettings.AlignmentEnum.Top
    End Sub

    Private Sub bbiBottomLegend_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles bbiBottomLegend.ItemClick
        _plotSettings.LegendSettings.Visible = True
        _plotSettings.LegendSettings.Alignment = LegendSettings.AlignmentEnum.Bottom
    End Sub

    Private Sub bbiLeftLegend_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles bbiLeftLegend.ItemClick
        _plotSettings.LegendSettings.Visible = True
        _plotSettings.LegendSettings.Alignment = LegendSettings.AlignmentEnum.Left
    End Sub

    Private Sub bbiRightLegend_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles bbiRightLegend.ItemClick
        _plotSettings.LegendSettings.Visible = True
        _plotSettings.LegendSettings.Alignment = LegendSettings.AlignmentEnum.Right
    End Sub

    ''' <summary>
    ''' Turns the Inside item's checked state into an inside or outside legend position.
    ''' </summary>
    Private Sub bbiInsideLegend_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles bbiInsideLegend.ItemClick
        If bbiInsideLegend.Checked Then
            _plotSettings.LegendSettings.Position = LegendSettings.PositionEnum.Inside
        Else
            _plotSettings.LegendSettings.Position = LegendSettings.PositionEnum.Outside
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Fills the attribute filter with every attribute of this plot's data source. When a filter is
    ''' applied, its two forms are stored together inside one BeginUpdate/EndUpdate pair, so the
    ''' settings are changed as a single update.
    ''' </summary>
    Private Sub GenerateAdditionalFilterControls()
        ucAttributeFilter.Initialize(m_oDataMan.Attributes(m_sDataSourceName).Values.ToList())
        AddHandler ucAttributeFilter.ApplyFilter, Sub(sql, dx)
                                                      _plotSettings.BeginUpdate()
                                                      _plotSettings.JITDXFilter = dx
                                                      _plotSettings.JITFilter = sql
                                                      _plotSettings.EndUpdate(False)
                                                  End Sub
    End Sub


    ''' <summary>
    ''' Every settings change marks the plot dirty. Rebuilding is skipped while an editor is loading
    ''' or when auto refresh is off. Crosshairs and rotation are read from the bar check items,
    ''' while the range control's visibility is read from the settings.
    ''' </summary>
    Private Sub PlotSettings_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        m_bIsDirty = True
        If m_bLoading Then Return
        If Not bbiAutoRefresh.Checked Then
            Return
        End If
        Select Case e.PropertyName
            Case "PlotSettings"
                RebuildChart(False)
                RebuldPopulation()
            Case "ShowCrosshairs"
                m_oChartCreator.SetCrosshairs(bciCrosshairs.Checked)
            Case "Rotated"
                m_oChartCreator.SetRotation(bciRotated.Checked)
            Case "ShowRange"
                rngMain.Visible = _plotSettings.ShowRange
        End Select
    End Sub

End Class
