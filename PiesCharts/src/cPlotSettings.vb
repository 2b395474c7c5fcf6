Imports Melvevan.Libraries.VelviTia
Imports SOLVEREX.Libraries.GenXPlotCommon

''' <summary>
''' Holds the user's pie chart choices: slice, value and group attributes, legend and label
''' settings, hole size, explode distance and nesting. Changes are reported through the base class's
''' SetField. Each child settings object's own changes are raised again under the parent property's
''' name, so a listener on this object hears about edits made inside it. ConfigureAxisDataManager
''' turns the three attributes into the X, Y and Group roles whose column names the chart creator
''' binds to.
''' </summary>
<Serializable>
Public Class cPlotSettings
    Inherits PlotSettingsBase

#Region "Members"
    ''' <summary>
    ''' Read by cChartCreator as the doughnut hole size in percent.
    ''' </summary>
    Private m_iInsideRadius As Integer = 0
    ''' <summary>
    ''' Used as the explode distance only when it is above 1.
    ''' </summary>
    Private m_iExplosionPerc As Integer = 0
    Private m_bNested As Boolean = False
    Private m_bUse3D As Boolean = False
    Private m_bOutsideLabels As Boolean = True

    Private _slice As PlotAttributeSetting
    Private _value As PlotAttributeSetting
    Private _group As PlotAttributeSetting
    Public _legendSettings As LegendSettings
    Public _labelSettings As LabelSettings
#End Region

#Region "Properties"
    ''' <summary>
    ''' Every child setting is created here, so none is Nothing after construction; the legend
    ''' starts hidden.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Slice = New PlotAttributeSetting
        Value = New PlotAttributeSetting
        Group = New PlotAttributeSetting
        LegendSettings = New SOLVEREX.Libraries.GenXPlotCommon.LegendSettings With {.Visible = False}
        LabelSettings = New LabelSettings
    End Sub

    Public Property Slice As PlotAttributeSetting
        Get
            Return _slice
        End Get
        Set(value As PlotAttributeSetting)
            ' When SetField returns True, the new object's PropertyChanged is forwarded as a
            ' change of Slice. The same pattern repeats for the other child settings below.
            If SetField(_slice, value, NameOf(Slice)) Then
                AddHandler _slice.PropertyChanged, Sub(s, e) OnPropertyChanged(NameOf(Slice))
            End If
        End Set
    End Property

    Public Property Value As PlotAttributeSetting
        Get
            Return _value
        End Get
        Set(oValue As PlotAttributeSetting)
            If SetField(_value, oValue, NameOf(Value)) Then
                AddHandler _value.PropertyChanged, Sub(s, e) OnPropertyChanged(NameOf(Value))
            End If
        End Set
    End Property

    Public Property Group As PlotAttributeSetting
        Get
            Return _group
        End Get
        Set(value As PlotAttributeSetting)
            If SetField(_group, value, NameOf(Group)) Then
                AddHandler _group.PropertyChanged, Sub(s, e) OnPropertyChanged(NameOf(Group))
            End If
        End Set
    End Property


    Public Property LegendSettings As LegendSettings
        Get
            Return _legendSettings
        End Get
        Set(value As LegendSettings)
            If SetField(_legendSettings, value, NameOf(LegendSettings)) Then
                AddHandler _legendSettings.PropertyChanged, Sub(s, e) OnPropertyChanged(NameOf(LegendSettings))
            End If
        End Set
    End Property


    Public Property LabelSettings As LabelSettings
        Get
            Return _labelSettings
        End Get
        Set(value As LabelSettings)
            If SetField(_labelSettings, value, NameOf(LabelSettings)) Then
                AddHandler _labelSettings.PropertyChanged, Sub(s, e) OnPropertyChanged(NameOf(LabelSettings))
            End If
        End Set
    End Property

    Public Property InsideRadius As Integer
        Get
            Return m_iInsideRadius
        End Get
        Set(value As Integer)
            SetField(m_iInsideRadius, value, NameOf(InsideRadius))
        End Set
    End Property

    Public Property ExplodePercentage As Integer
        Get
            Return m_iExplosionPerc
        End Get
        Set(value As Integer)
            SetField(m_iExplosionPerc, value, NameOf(ExplodePercentage))
        End Set
    End Property

    ''' <summary>
    ''' True makes AddPlotData use a nested doughnut view instead of one plain doughnut per series.
    ''' </summary>
    Public Property Nested As Boolean
        Get
            Return m_bNested
        End Get
        Set(value As Boolean)
            SetField(m_bNested, value, NameOf(Nested))
        End Set
    End Property
#End Region 'Attributes

    ''' <summary>
    ''' Clears earlier roles, then registers X, Y and Group, each with its attribute's filter; the
    ''' group attribute may be Nothing and is passed as it is. The role names must match the X, Y
    ''' and Group members AddPlotData binds. The JIT filter is copied across on every call.
    ''' </summary>
    Public Sub ConfigureAxisDataManager(oAxisDataMan As cAxisDataManager)
        oAxisDataMan.ClearAllAttributes()
        oAxisDataMan.CreatePlotAttribute("X", Slice.Attribute, Slice.FilterDefinition, Slice.ApplyLocalFilter)
        oAxisDataMan.CreatePlotAttribute("Y", Value.Attribute, Value.FilterDefinition, Value.ApplyLocalFilter)
        oAxisDataMan.CreatePlotAttribute(Constants.DATA_GROUP, Group.Attribute, Group.FilterDefinition, Group.ApplyLocalFilter)
        oAxisDataMan.JITSQLFilter = JITFilter
    End Sub
End Class
