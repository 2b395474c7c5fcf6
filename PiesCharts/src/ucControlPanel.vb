Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports SOLVEREX.Libraries.GenXToolsCommon
Imports SOLVEREX.Libraries.GenXToolsCommon.CustomProperties
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
Imports SOLVEREX.Libraries.PlotAnythingCommon
Imports XPlotCommon.PlotAnything.AbstractedPlots

''' <summary>
''' Panel that edits a cPlotSettings instance in place: dropped attributes, filters, slider and
''' toggle values go straight into the settings object, while classifier editing is handed to the
''' host through ShowClassifierProperties.
''' </summary>
Public Class ucControlPanel


    #Region "Events"

    ''' <summary>
    ''' Handlers set bAllowable by reference to accept or refuse an attribute being dropped; only
    ''' the slice and value panels relay their checks through this event.
    ''' </summary>
    Public Delegate Sub CheckAttributeEventHandler(oXAttribute As XToolsAttributes.cDisplayAttribute, ByRef bAllowable As Boolean)
    Public Event CheckAttribute As CheckAttributeEventHandler

    ''' <summary>
    ''' Raised by the Classification menu items with the slice or group attribute held in the
    ''' settings, not the one shown by the panel.
    ''' </summary>
    Public Delegate Sub ShowClassifierPropertiesEventHandler(oAttribute As XToolsAttributes.cDisplayAttribute)
    Public Event ShowClassifierProperties As ShowClassifierPropertiesEventHandler

    #End Region

    ' current plot settings
    Private _plotSettings As cPlotSettings

    Public Sub New()

        InitializeComponent()

    End Sub

#Region "Setup"

    ''' <summary>
    ''' The value must not be Nothing, because the setter dereferences it at once. _plotSettings is
    ''' assigned before the trackbars and toggle are loaded, so their change handlers pass the null
    ''' guard and write the same values back into the settings.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property PlotSettings As cPlotSettings
        Get
            Return _plotSettings
        End Get
        Set(ByVal value As cPlotSettings)
            _plotSettings = value

            AddHandler _plotSettings.PropertyChanged, AddressOf PlotSettingsPropertyChanged
            pacSliceAttr.InitializeButton(_plotSettings.Slice.Attribute, _plotSettings.Slice.FilterDefinition, _plotSettings.Slice.ApplyLocalFilter)
            pacValues.InitializeButton(_plotSettings.Value.Attribute, _plotSettings.Value.FilterDefinition, _plotSettings.Value.ApplyLocalFilter)
            pacGroup.InitializeButton(_plotSettings.Group.Attribute, _plotSettings.Group.FilterDefinition, _plotSettings.Group.ApplyLocalFilter)

            ' The designer limits tbRadius to 0–80 and tbExplosion to 0–50, with ticks every 10.
            tbRadius.Value = _plotSettings.InsideRadius
            tbExplosion.Value = _plotSettings.ExplodePercentage
            tglNesting.IsOn = _plotSettings.Nested
        End Set
    End Property

#End Region

#Region "Slices"
    ''' <summary>
    ''' Read from the drop panel rather than from PlotSettings; the two agree only after
    ''' AttributeChanged has been handled.
    ''' </summary>
    Public ReadOnly Property SliceAttribute As XToolsAttributes.cDisplayAttribute
        Get
            Return pacSliceAttr.Attribute
        End Get
    End Property

    Private Sub acbSlice_CheckAttribute(oAttribute As XToolsAttributes.cDisplayAttribute, ByRef bAllowable As Boolean) Handles pacSliceAttr.CheckAttribute
        RaiseEvent CheckAttribute(oAttribute, bAllowable)
    End Sub

    ''' <summary>
    ''' A drop or a clear on the panel replaces the slice attribute in the settings object directly.
    ''' </summary>
    Private Sub acbSlice_AttributeChanged() Handles pacSliceAttr.AttributeChanged
        _plotSettings.Slice.Attribute = pacSliceAttr.Attribute

    End Sub

    ''' <summary>
    ''' The filter definition and its enabled flag are set between BeginUpdate and EndUpdate(False),
    ''' so both are applied as one change. The value and group handlers follow the same pattern.
    ''' </summary>
    Private Sub acbSlice_FilterChanged() Handles pacSliceAttr.FilterChanged
        _plotSettings.Slice.BeginUpdate()
        _plotSettings.Slice.FilterDefinition = pacSliceAttr.FilterDefinition
        _plotSettings.Slice.ApplyLocalFilter = pacSliceAttr.FilterEnabled
        _plotSettings.Slice.EndUpdate(False)
    End Sub

    Private Sub kcmSLicesClass_Execute(sender As Object, e As ItemClickEventArgs) Handles bbiSliceClass.ItemClick
        RaiseEvent ShowClassifierProperties(_plotSettings.Slice.Attribute)
    End Sub


    ''' <summary>
    ''' Opens the slice attribute's colour lookup editor and passes a callback that calls
    ''' Slice.EndUpdate(False), the same call that closes a filter change.
    ''' </summary>
    Private Sub kcmSlicesColors_Execute(sender As Object, e As ItemClickEventArgs) Handles bbiSliceColor.ItemClick
        _plotSettings.Slice.Attribute.ColorLookup.EditCollection(Sub() _plotSettings.Slice.EndUpdate(False))
    End Sub

#End Region

#Region "Values"
    Public ReadOnly Property ValueAttribute As XToolsAttributes.cDisplayAttribute
        Get
            Return pacValues.Attribute
        End Get
    End Property

    Private Sub acbValue_CheckAttribute(oAttribute As XToolsAttributes.cDisplayAttribute, ByRef bAllowable As Boolean) Handles pacValues.CheckAttribute
        RaiseEvent CheckAttribute(oAttribute, bAllowable)
    End Sub

    Private Sub acbValue_AttributeChanged() Handles pacValues.AttributeChanged
        _plotSettings.Value.Attribute = pacValues.Attribute
    End Sub

    Private Sub acbValue_FilterChanged() Handles pacValues.FilterChanged
        _plotSettings.Value.BeginUpdate()
        _plotSettings.Value.FilterDefinition = pacValues.FilterDefinition
        _plotSettings.Value.ApplyLocalFilter = pacValues.FilterEnabled
        _plotSettings.Value.EndUpdate(False)
    End Sub
#End Region

#Region "Group"
    Public ReadOnly Property GroupAttribute As XToolsAttributes.cDisplayAttribute
        Get
            Return pacGroup.Attribute
        End Get
    End Property

    Private Sub acbGroup_AttributeChanged() Handles pacGroup.AttributeChanged
        _plotSettings.Group.Attribute = pacGroup.Attribute
    End Sub

    Private Sub acbGroup_FilterChanged() Handles pacGroup.FilterChanged
        _plotSettings.Group.BeginUpdate()
        _plotSettings.Group.FilterDefinition = pacGroup.FilterDefinition
        _plotSettings.Group.ApplyLocalFilter = pacGroup.FilterEnabled
        _plotSettings.Group.EndUpdate(False)
    End Sub

    Private Sub kcmGroupCLass_Execute(sender As Object, e As ItemClickEventArgs) Handles bbiGroupClass.ItemClick
        RaiseEvent ShowClassifierProperties(_plotSettings.Group.Attribute)
    End Sub

    Private Sub kcmGroupColor_Execute(sender As Object, e As ItemClickEventArgs) Handles bbiGroupColor.ItemClick
        _plotSettings.Group.Attribute.ColorLookup.EditCollection(Sub() _plotSettings.Group.EndUpdate(False))

    End Sub


#End Region

    ''' <summary>
    ''' The null guard covers value changes raised before PlotSettings has been assigned.
    ''' </summary>
    Private Sub tbRadius_ValueChanged(sender As Object, e As EventArgs) Handles tbRadius.ValueChanged
        If _plotSettings IsNot Nothing Then
            _plotSettings.InsideRadius = tbRadius.Value
        End If
    End Sub

    ''' <summary>
    ''' PlotSettings returns _plotSettings, so writing through the property reaches the same object
    ''' that the guard checks.
    ''' </summary>
    Private Sub ktbExplosion_ValueChanged(sender As Object, e As EventArgs) Handles tbExplosion.ValueChanged
        If _plotSettings IsNot Nothing Then
            PlotSettings.ExplodePercentage = tbExplosion.Value
        End If
    End Sub

    Private Sub tglNesting_Toggled(sender As Object, e As EventArgs) Handles tglNesting.Toggled
        If _plotSettings IsNot Nothing Then
            PlotSettings.Nested = tglNesting.IsOn
        End If
    End Sub

    ''' <summary>
    ''' The offset is in the button's client coordinates and is then converted to screen
    ''' coordinates. Example: Width 268 gives x = 248, and a height of 30 with a 200-pixel
    ''' form gives y = -170. The dialog's bottom edge therefore lines up with the button's bottom,
    ''' and the dialog starts 20 pixels before the button's right end. The dialog is modal and is
    ''' disposed when the Using block ends.
    ''' </summary>
    Private Sub ddbLabels_Click(sender As Object, e As EventArgs) Handles ddbLabels.Click
        Using oFrm As New frmDataLabels
            Dim pt As Point = New Point(ddbLabels.Width - 20, ddbLabels.Size.Height - oFrm.Height)
            pt = ddbLabels.PointToScreen(pt)
            oFrm.Location = pt
            oFrm.Initialize(_plotSettings.LabelSettings)
            oFrm.ShowDialog()
        End Using
    End Sub

    Private Sub PlotSettingsPropertyChanged(sender As Object, e As ComponentModel.PropertyChangedEventArgs)

    End Sub
End Class
