Imports System.ComponentModel
Imports Melvevan.Libraries.VelviTia
Imports Melvevan.Libraries.VelviTia.Extensions.CommonExtensions
Imports GenXPlotIV.Enums
Partial Public Class ucCurveControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Backs one row of the options check list. Flag is the CurveOptions bit that the row sets or
    ''' clears, and Description is the text shown for it.
    ''' </summary>
    Private Class OptionsBinder
        Inherits NotifyPropertyChangedHelper
        ''' <summary>
        ''' SetOptionsList writes this from the curve's current Options. It records whether Flag is
        ''' set there; it does not decide whether the row can be clicked, which IsValidOption does.
        ''' </summary>
        Property Enabled As Boolean
        Property Flag As CurveOptions
        ReadOnly Property Description As String
            Get
                ' Computed from Flag on every read, so the caption always follows the flag's
                ' description and is never stored.
                Return Flag.GetDescription
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Sets which menus and buttons can be used, based on AllowYSort and the runtime type of the
    ''' selected Y attribute, then updates the options list. The sort controls depend only on
    ''' AllowYSort, so they can be enabled even when no Y attribute is chosen.
    ''' </summary>
    Private Sub SetUIState()
        ddbSorting.Enabled = AllowYSort
        bciSortAsc.Enabled = AllowYSort
        bciSortNone.Enabled = AllowYSort
        bciSortDescending.Enabled = AllowYSort
        ' The aggregation and graph type menus need a Y attribute because their popups and
        ' captions read the Main attribute. When acbY has no attribute, both menus are disabled.
        If Not IsNothing(acbY.Attribute) Then
            ddbAgg.Enabled = True
            ddbGraphType.Enabled = True
        Else
            ddbAgg.Enabled = False
            ddbGraphType.Enabled = False
        End If
        ' A numeric Y attribute enables the analysis menu and all six plot types. A string Y
        ' attribute disables the analysis menu but keeps the plot types. An attribute of any other
        ' type, or none, matches neither branch, so these controls keep the state they already
        ' had.
        If TypeOf acbY.Attribute Is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cNumericAttribute Then
            ddbAnalysisOpts.Enabled = True
            bbiPlotScatter.Enabled = True
            bbiPlotLine.Enabled = True
            bbiPlotCurves.Enabled = True
            bbiPlotCurvedArea.Enabled = True
            bbiPlotArea.Enabled = True
            bbiPlotBars.Enabled = True
        ElseIf TypeOf acbY.Attribute Is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cStringAttribute Then
            ddbAnalysisOpts.Enabled = False
            bbiPlotScatter.Enabled = True
            bbiPlotLine.Enabled = True
            bbiPlotCurves.Enabled = True
            bbiPlotCurvedArea.Enabled = True
            bbiPlotArea.Enabled = True
            bbiPlotBars.Enabled = True
        End If
        ' Runs last because IsValidOption reads acbY.Attribute. Refreshing the list here makes the
        ' rows pick up the new Y attribute type.
        SetOptionsList()
    End Sub

    ''' <summary>
    ''' Copies each binder's Enabled from HasFlag on the curve's Options. It then refreshes the list
    ''' so the rows are drawn again and GetItemEnabled is asked again. For example, if Options is
    ''' ShowAverage Or ShowConnectionLines, those two binders read True and all others False. A
    ''' binder whose Flag is None always reads True, because HasFlag on a zero value is always true.
    ''' _curveSettings must be assigned before this is called.
    ''' </summary>
    Private Sub SetOptionsList()
        For Each o In m_lstOptions
            o.Enabled = _curveSettings.Options.HasFlag(o.Flag)

        Next
        ' Refresh makes the list redraw, so lstOptions_GetItemEnabled runs again with the current
        ' curve state.
        lstOptions.Refresh()
    End Sub


#Region "Events"

#Region "Y Attribute"

    ''' <summary>
    ''' Hidden from designer serialization, so the curve object is never written into the designer's
    ''' initialization code. The setter stores the curve and subscribes to its changes. It then
    ''' loads the track index and the four attribute buttons from the curve's Main, Color, Symbol
    ''' and Size parts, and finally runs the same UI refresh that a user's Y selection would
    ''' trigger.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Curve As CurveProperties
        Get
            Return _curveSettings
        End Get
        Set(value As CurveProperties)
            If _curveSettings IsNot Nothing Then RemoveHandler _curveSettings.PropertyChanged, AddressOf YAxisSettingsPropertyChanged
            _curveSettings = value
            AddHandler _curveSettings.PropertyChanged, AddressOf YAxisSettingsPropertyChanged
            ' Changing EditValue leads to seTrackIndex_EditValueChanged, which writes the value
            ' back to AssignedTrackIndex. That is why _curveSettings is assigned before this line:
            ' without it the guard in that handler would skip the write.
            seTrackIndex.EditValue = _curveSettings.AssignedTrackIndex
            ' Each button gets its part's attribute, filter definition and local-filter flag, so a
            ' button shows the curve's saved selection rather than a default.
            acbY.InitializeButton(_curveSettings.Main.Attribute, _curveSettings.Main.FilterDefinition, _curveSettings.Main.ApplyLocalFilter)
            acbColor.InitializeButton(_curveSettings.Color.Attribute, _curveSettings.Color.FilterDefinition, _curveSettings.Color.ApplyLocalFilter)
            acbSymbol.InitializeButton(_curveSettings.Symbol.Attribute, _curveSettings.Symbol.FilterDefinition, _curveSettings.Symbol.ApplyLocalFilter)
            pacSizeAttr.InitializeButton(_curveSettings.Size.Attribute, _curveSettings.Size.FilterDefinition, _curveSettings.Size.ApplyLocalFilter)
            SetOptionsList()
            ' Called directly, not through the button event. It writes acbY's attribute back to
            ' Main, sets the enable states and fills the graph type, aggregate and sort captions
            ' for the newly assigned curve.
            acbY_AttributeChanged()
            ' Whether the symbol and size buttons are enabled depends on GraphType. The setter
            ' does not change GraphType, so this has to be applied explicitly here.
            SetUIForGraphType()
        End Set
    End Property

    ''' <summary>
    ''' Reads the button, not _curveSettings, so it returns whatever is currently selected in the
    ''' editor.
    ''' </summary>
    Public ReadOnly Property YAttribute As SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cDisplayAttribute
        Get
            Return acbY.Attribute
        End Get
    End Property

    ''' <summary>
    ''' Stores the new Y selection in Main.Attribute, then sets the enable states again and resets
    ''' the three dropdown captions from the curve's current enum values. Unlike the colour, symbol
    ''' and size handlers, this one also changes the UI, because the available menus depend on the Y
    ''' attribute's type.
    ''' </summary>
    Private Sub acbY_AttributeChanged() Handles acbY.AttributeChanged
        _curveSettings.Main.Attribute = acbY.Attribute
        SetUIState()
        ddbGraphType.Text = _curveSettings.GraphType.GetDescription
        ddbAgg.Text = _curveSettings.AggregateType.GetDescription
        ddbSorting.Text = _curveSettings.SortOrder.GetDescription
    End Sub

    ''' <summary>
    ''' All four attribute buttons forward their check to the one CheckAttribute event with Me as
    ''' sender. A handler sees the candidate attribute and the bAllowable flag, but cannot tell
    ''' which of the four buttons is asking.
    ''' </summary>
    Private Sub acbY_CheckAttribute(oAttribute As SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cDisplayAttribute, ByRef bAllowable As Boolean) Handles acbY.CheckAttribute
        RaiseEvent CheckAttribute(Me, oAttribute, bAllowable)
    End Sub
#End Region

#Region "Color Attribute"

    Public ReadOnly Property ColorAttribute As SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cDisplayAttribute
        Get
            Return acbColor.Attribute
        End Get
    End Property
    ''' <summary>
    ''' Only updates the curve's Color part. No menus here depend on the colour attribute type, so
    ''' no UI refresh follows.
    ''' </summary>
    Private Sub acbColor_AttributeChanged() Handles acbColor.AttributeChanged
        _curveSettings.Color.Attribute = acbColor.Attribute
    End Sub

    Private Sub acbColor_CheckAttribute(oAttribute As SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cDisplayAttribute, ByRef bAllowable As Boolean) Handles acbColor.CheckAttribute
        RaiseEvent CheckAttribute(Me, oAttribute, bAllowable)
    End Sub

    ''' <summary>
    ''' Opens the collection editor for the colour attribute's data visibility. The callback calls
    ''' Color.EndUpdate when the edit ends, so the curve takes in the change. It reads
    ''' acbColor.Attribute directly, so a colour attribute must already be selected.
    ''' </summary>
    Private Sub kcmColorVis_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiColorVis.ItemClick
        acbColor.Attribute.DataVisibility.EditCollection(Sub() _curveSettings.Color.EndUpdate())
    End Sub

    ''' <summary>
    ''' Leaves the classifier display to whoever handles ShowClassifierProperties. This control
    ''' passes only the colour attribute.
    ''' </summary>
    Private Sub kcmColorClass_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiColorClass.ItemClick
        RaiseEvent ShowClassifierProperties(acbColor.Attribute)
    End Sub

    Private Sub kcmColors_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiColorColors.ItemClick
        ' Same edit pattern as the visibility command, applied to the colour lookup. The edit is
        ' also finished through Color.EndUpdate.
        acbColor.Attribute.ColorLookup.EditCollection(Sub() _curveSettings.Color.EndUpdate())
    End Sub


    Private Sub kcmColorDisplayOrder_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiColorDisplayOrder.ItemClick
        acbColor.Attribute.DisplayIndexLookup.EditCollection(Sub() _curveSettings.Color.EndUpdate())
    End Sub


    ''' <summary>
    ''' Edits the colour attribute's TrackIndexLookup. Track assignment from this menu therefore
    ''' depends on the colour selection, not on the Y attribute, and it is finished through
    ''' Color.EndUpdate.
    ''' </summary>
    Private Sub bbiTracks_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiTracks.ItemClick
        acbColor.Attribute.TrackIndexLookup.EditCollection(Sub() _curveSettings.Color.EndUpdate())
    End Sub

#End Region

#Region "Symbol Attribute"

    Public ReadOnly Property SymbolAttribute As SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cDisplayAttribute
        Get
            Return acbSymbol.Attribute
        End Get
    End Property

    ''' <summary>
    ''' Only updates the curve's Symbol part. Whether the symbol button is enabled comes from
    ''' SetUIForGraphType, not from this handler.
    ''' </summary>
    Private Sub acbSymbol_AttributeChanged() Handles acbSymbol.AttributeChanged
        _curveSettings.Symbol.Attribute = acbSymbol.Attribute
    End Sub

    Private Sub acbSymbol_CheckAttribute(oAttribute As SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cDisplayAttribute, ByRef bAllowable As Boolean) Handles acbSymbol.CheckAttribute
        RaiseEvent CheckAttribute(Me, oAttribute, bAllowable)
    End Sub

    Private Sub kcmSymbolClass_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiSymbolClass.ItemClick
        RaiseEvent ShowClassifierProperties(acbSymbol.Attribute)
    End Sub

    Private Sub kcmSymbolVisi_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiSymbolVis.ItemClick
        ' Edits the symbol attribute's visibility collection and finishes through
        ' Symbol.EndUpdate. A symbol attribute must be selected.
        acbSymbol.Attribute.DataVisibility.EditCollection(Sub() _curveSettings.Symbol.EndUpdate())
    End Sub

    Private Sub kmnuSymbolShape_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiSymSymbols.ItemClick
        ' Edits the symbol attribute's shape lookup and finishes through Symbol.EndUpdate, in the
        ' same way as the visibility command.
        acbSymbol.Attribute.SymbolLookup.EditCollection(Sub() _curveSettings.Symbol.EndUpdate())
    End Sub

#End Region

#Region "Size Attribute"

    Public ReadOnly Property SizeAttribute As SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cDisplayAttribute
        Get
            Return pacSizeAttr.Attribute
        End Get
    End Property

    ''' <summary>
    ''' Only stores the size attribute. The caption with its aggregate suffix is rebuilt in
    ''' YAxisSettingsPropertyChanged when Size or SizeAggregate changes.
    ''' </summary>
    Private Sub acbSize_AttributeChanged() Handles pacSizeAttr.AttributeChanged
        _curveSettings.Size.Attribute = pacSizeAttr.Attribute
    End Sub

    Private Sub acbSize_CheckAttribute(oAttribute As SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cDisplayAttribute, ByRef bAllowable As Boolean) Handles pacSizeAttr.CheckAttribute
        RaiseEvent CheckAttribute(Me, oAttribute, bAllowable)
    End Sub

    ''' <summary>
    ''' Sets the check marks from SizeAggregate every time the menu opens, so they always match the
    ''' curve. Sum and Average need a numeric size attribute, while None, Count, Min and Max stay
    ''' available. For example, with a string size attribute and SizeAggregate Max, Max is checked
    ''' and Sum and Average are greyed out.
    ''' </summary>
    Private Sub pmSize_BeforePopup(sender As Object, e As CancelEventArgs) Handles pmSize.BeforePopup
        bciSizeNoAgg.Checked = _curveSettings.SizeAggregate = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.None
        bciSizeCount.Checked = _curveSettings.SizeAggregate = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Count
        bciSizeSum.Checked = _curveSettings.SizeAggregate = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Sum
        bciSizeMin.Checked = _curveSettings.SizeAggregate = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Min
        bciSizeMax.Checked = _curveSettings.SizeAggregate = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Max
        bciSizeAverage.Checked = _curveSettings.SizeAggregate = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Average

        bciSizeNoAgg.Enabled = True
        bciSizeCount.Enabled = True
        bciSizeSum.Enabled = TypeOf _curveSettings.Size.Attribute Is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cNumericAttribute
        bciSizeMin.Enabled = True
        bciSizeMax.Enabled = True
        bciSizeAverage.Enabled = TypeOf _curveSettings.Size.Attribute Is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cNumericAttribute
    End Sub

    ''' <summary>
    ''' Passes pacSizeAttr only as a token that tells SetAggregate to write SizeAggregate rather
    ''' than AggregateType.
    ''' </summary>
    Private Sub kcmSizeAggNone_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSizeNoAgg.ItemClick
        SetAggregate(pacSizeAttr, SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.None)
    End Sub

    Private Sub kcmSizeAggCount_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSizeCount.ItemClick
        SetAggregate(pacSizeAttr, SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Count)
    End Sub

    Private Sub kcmSizeAggSum_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSizeSum.ItemClick
        SetAggregate(pacSizeAttr, SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Sum)
    End Sub

    Private Sub kcmSizeAggMin_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSizeMin.ItemClick
        SetAggregate(pacSizeAttr, SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Min)
    End Sub

    Private Sub kcmSizeAggMax_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSizeMax.ItemClick
        SetAggregate(pacSizeAttr, SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Max)
    End Sub

    Private Sub kcmSizeAggAverage_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSizeAverage.ItemClick
        SetAggregate(pacSizeAttr, SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Average)
    End Sub

#End Region


#Region "Sorting properties"

    ''' <summary>
    ''' Marks exactly one of the three sort items, matching the curve's SortOrder, each time the
    ''' menu opens.
    ''' </summary>
    Private Sub pmSorting_BeforePopup(sender As Object, e As CancelEventArgs) Handles pmSorting.BeforePopup
        bciSortNone.Checked = _curveSettings.SortOrder = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.SortOrderEnum.None
        bciSortAsc.Checked = _curveSettings.SortOrder = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.SortOrderEnum.Ascending
        bciSortDescending.Checked = _curveSettings.SortOrder = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.SortOrderEnum.Descending
    End Sub

    Private Sub bciSortAsc_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSortAsc.ItemClick
        ' Only writes SortOrder. The dropdown caption is updated by the "SortOrder" case in
        ' YAxisSettingsPropertyChanged.
        _curveSettings.SortOrder = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.SortOrderEnum.Ascending
    End Sub

    Private Sub bciSortDescending_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSortDescending.ItemClick
        _curveSettings.SortOrder = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.SortOrderEnum.Descending
    End Sub

    Private Sub bciSortNone_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciSortNone.ItemClick
        _curveSettings.SortOrder = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.SortOrderEnum.None
    End Sub

#End Region

#Region "Value properties"
    ''' <summary>
    ''' Shared by the aggregate menu and the custom Y menu. Unlike the size menu it also offers
    ''' Accum. Sum, Average and Accum need a numeric Main attribute, so for a string Y attribute
    ''' only None, Count, Min and Max can be chosen.
    ''' </summary>
    Private Sub kcmnuAgg_Opening(sender As Object, e As CancelEventArgs) Handles pmAggregate.BeforePopup, pmCustomYMenu.BeforePopup
        bciYAggNone.Checked = _curveSettings.AggregateType = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.None
        bciYAggCount.Checked = _curveSettings.AggregateType = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Count
        bciYAggSum.Checked = _curveSettings.AggregateType = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Sum
        bciYAggMin.Checked = _curveSettings.AggregateType = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Min
        bciYAggMax.Checked = _curveSettings.AggregateType = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Max
        bciYAggAverage.Checked = _curveSettings.AggregateType = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Average
        bciYAggAccum.Checked = _curveSettings.AggregateType = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Accumulate

        bciYAggNone.Enabled = True
        bciYAggCount.Enabled = True
        bciYAggSum.Enabled = TypeOf _curveSettings.Main.Attribute Is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cNumericAttribute
        bciYAggMin.Enabled = True
        bciYAggMax.Enabled = True
        bciYAggAverage.Enabled = TypeOf _curveSettings.Main.Attribute Is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cNumericAttribute
        bciYAggAccum.Enabled = TypeOf _curveSettings.Main.Attribute Is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cNumericAttribute
    End Sub

    Private Sub kcmAggNone_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciYAggNone.ItemClick
        ' Passes ddbAgg as the token that sends the value to AggregateType.
        SetAggregate(ddbAgg, SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.None)
    End Sub

    Private Sub bciYAggCount_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciYAggCount.ItemClick
        SetAggregate(ddbAgg, SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Count)
    End Sub

    Private Sub kcmAggSum_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciYAggSum.ItemClick
        SetAggregate(ddbAgg, SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Sum)
    End Sub

    Private Sub kcmAggMin_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciYAggMin.ItemClick
        SetAggregate(ddbAgg, SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Min)
    End Sub

    Private Sub kcmAggMax_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciYAggMax.ItemClick
        SetAggregate(ddbAgg, SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Max)
    End Sub

    Private Sub kcmAggAverage_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciYAggAverage.ItemClick
        SetAggregate(ddbAgg, SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Average)
    End Sub

    Private Sub kcmAggAccum_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bciYAggAccum.ItemClick
        SetAggregate(ddbAgg, SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.Accumulate)
    End Sub

    ''' <summary>
    ''' The sender is compared by reference against the two known controls. ddbAgg writes
    ''' AggregateType and pacSizeAttr writes SizeAggregate. Any other object matches neither, and
    ''' the call changes nothing.
    ''' </summary>
    Private Sub SetAggregate(sender As Object, eEnum As SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType)
        If sender Is ddbAgg Then
            _curveSettings.AggregateType = eEnum
        ElseIf sender Is pacSizeAttr Then
            _curveSettings.SizeAggregate = eEnum
        End If
    End Sub

#End Region

#Region "Graph type"

    Private Sub kcmScatterPlot_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiPlotScatter.ItemClick
        ' Only writes GraphType. The caption and the symbol and size enable states follow through
        ' the "GraphType" case in YAxisSettingsPropertyChanged.
        _curveSettings.GraphType = GraphType.Scatter
    End Sub

    Private Sub kcmLine_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiPlotLine.ItemClick
        _curveSettings.GraphType = GraphType.Lines
    End Sub

    Private Sub kcmCurves_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiPlotCurves.ItemClick
        _curveSettings.GraphType = GraphType.Curves
    End Sub

    Private Sub kcmArea_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiPlotArea.ItemClick
        _curveSettings.GraphType = GraphType.Area
    End Sub

    Private Sub kcmCurvedArea_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiPlotCurvedArea.ItemClick
        _curveSettings.GraphType = GraphType.CurvedArea
    End Sub

    Private Sub kcmBars_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiPlotBars.ItemClick
        _curveSettings.GraphType = GraphType.Bars
    End Sub

    ''' <summary>
    ''' Disables symbol and size first, then turns on only what the graph type supports. Bars gets
    ''' neither. Line and Curves get symbol. ScatterPlot gets symbol and size. Area, CurvedArea and
    ''' any other type get symbol only. The size attribute can therefore be used only with
    ''' ScatterPlot.
    ''' </summary>
    Private Sub SetUIForGraphType()

        pacSizeAttr.Enabled = False
        acbSymbol.Enabled = False
        Select Case _curveSettings.GraphType
            ' This branch is left empty on purpose so that both buttons stay disabled for bars.
            Case GraphType.Bars
            Case GraphType.Lines, GraphType.Curves
                acbSymbol.Enabled = True
            Case GraphType.Scatter
                acbSymbol.Enabled = True
                pacSizeAttr.Enabled = True
            Case Else
                acbSymbol.Enabled = True
        End Select
    End Sub
#End Region

#Region "Other Options"

    ''' <summary>
    ''' Decides whether a check list row can be clicked. None is never valid. When no curve is
    ''' assigned, every other option counts as valid. ShowConnectionLines needs Line or Curves.
    ''' UseAggregateSize needs a size attribute plus ScatterPlot, Line or Curves. ShowAverage needs
    ''' a numeric Y attribute, and DisplayStackCumulative also needs Stacked. Options not listed are
    ''' always valid. For example, Bars with a size attribute makes UseAggregateSize invalid.
    ''' </summary>
    Private Function IsValidOption(e As Enums.CurveOptions) As Boolean
        Select Case e
            Case Enums.CurveOptions.None
                Return False
            Case Enums.CurveOptions.ShowStackedTotals
                If _curveSettings Is Nothing Then Return True 'for designer
                Return (_curveSettings.Stacked AndAlso TypeOf acbY.Attribute Is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cNumericAttribute)
            Case Else
                Return True
        End Select
    End Function


    ''' <summary>
    ''' Maps the row back to its binder and sets or clears that flag on the curve. Only Checked
    ''' passes True, so an indeterminate state clears the flag.
    ''' </summary>
    Private Sub lstOptions_ItemCheck(sender As Object, e As DevExpress.XtraEditors.Controls.ItemCheckEventArgs) Handles lstOptions.ItemCheck
        Dim oOptions = DirectCast(lstOptions.GetItem(e.Index), OptionsBinder)
        _curveSettings.SetFlag(oOptions.Flag, e.State = System.Windows.Forms.CheckState.Checked)
    End Sub

    Private Sub lstOptions_GetItemEnabled(sender As Object, e As DevExpress.XtraEditors.Controls.GetItemEnabledEventArgs) Handles lstOptions.GetItemEnabled
        Dim oOptions = DirectCast(lstOptions.GetItem(e.Index), OptionsBinder)
        ' The list asks this for each row as it draws, so a row's enabled state follows
        ' IsValidOption at the last refresh.
        e.Enabled = IsValidOption(oOptions.Flag)
    End Sub


#End Region

#Region "Tracks"


    Private Function GetButton(tag As Integer) As DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton
        ' Returns the header button whose Tag equals tag. First throws InvalidOperationException
        ' when no button matches.
        Return grpTracks.CustomHeaderButtons.Cast(Of DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton).First(Function(x) x.Tag = tag)
    End Function

    Private Sub seTrackIndex_EditValueChanged(sender As Object, e As EventArgs) Handles seTrackIndex.EditValueChanged
        ' The spin editor can raise this before any curve is assigned, so without the guard the
        ' next line would dereference Nothing. An empty EditValue becomes 0 through CInt.
        If _curveSettings Is Nothing Then Exit Sub
        _curveSettings.AssignedTrackIndex = CInt(seTrackIndex.EditValue)
    End Sub

#End Region


    Private Sub kcmManageTrends_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiTrends.ItemClick
        Dim oFrm As New frmAppliedTrends
        ' Subscribed before the modal ShowDialog, so every change made while the dialog is open is
        ' passed on as this control's TrendsChanged.
        AddHandler oFrm.TrendsChanged, Sub() RaiseEvent TrendsChanged()
        ' The dialog is given the curve's own Trends reference.
        oFrm.ExistingTrends = _curveSettings.Trends
        oFrm.ShowDialog()
        oFrm.Dispose()
    End Sub

    Private Sub kcmAnalysis_Execute(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiStatAnalysis.ItemClick
        ' The data of the curve lives with the plot form that hosts this control.
        Dim axisDataMan = TryCast(FindForm(), frmPlot)?.GetAxisDataManager(_curveSettings.UUID)
        If axisDataMan IsNot Nothing Then RaiseEvent ShowStatisticalAnalysis(DataDescription.CreateBasic(_curveSettings), axisDataMan.CurrentPlotData)
    End Sub

#End Region
    ''' <summary>
    ''' Keeps the controls in step with the curve by matching property name strings. These must
    ''' match the names the curve raises exactly, and a renamed property would silently stop
    ''' updating its control. Changes to Color and Symbol are not handled here.
    ''' </summary>
    Private Sub YAxisSettingsPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case "Options"
                SetOptionsList()
            Case "Main"
                SetUIState()
            Case "AggregateType"
                ddbAgg.Text = _curveSettings.AggregateType.GetDescription
            Case "SortOrder"
                ddbSorting.Text = _curveSettings.SortOrder.GetDescription
            Case "GraphType"
                ddbGraphType.Text = _curveSettings.GraphType.GetDescription
                SetUIForGraphType()
            Case "Size", "SizeAggregate"
                ' Builds the suffix for the size caption. For example, SizeAggregate Sum gives
                ' "Size Attribute (Sum)", while None leaves just "Size Attribute".
                Dim sAgg = If(_curveSettings.SizeAggregate = SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.EnumsBase.AggregateType.None, "", $" ({_curveSettings.SizeAggregate.ToString})")
                pacSizeAttr.AttributeCaption = $"Size Attribute{sAgg}"
        End Select
    End Sub

End Class
