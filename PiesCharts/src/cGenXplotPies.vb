Imports DevExpress.XtraBars.Controls
Imports SOLVEREX.Libraries.GenXPlotCommon
Imports SOLVEREX.Libraries.GenXToolsCommon
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates

Imports SOLVEREX.Libraries.PlotAnythingCommon.PluginBase


''' <summary>
''' Plug-in entry class the host works with through the cPluginBase overrides below, each of which
''' returns a fixed value.
''' </summary>
Public Class cGenXplotPies
    Inherits cPluginBase

    ''' <summary>
    ''' PluginId returns this constant, so changing the string changes the identity the plug-in
    ''' reports.
    ''' </summary>
    Public Const GENXPLOTPIES_PLUGINID As String = "A9F51477-483F-4BF4-B303-9584C417C3D7"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides ReadOnly Property PluginId As String
        Get
            Return GENXPLOTPIES_PLUGINID
        End Get
    End Property

    Public Overrides ReadOnly Property PluginType As ePluginType
        Get
            Return ePluginType.Plot
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Create an assorment of Pie charts."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayName As String
        Get
            Return "Pie Charts"
        End Get
    End Property

    Public Overrides ReadOnly Property ToolboxIcon As Image
        Get
            Return My.Resources.chart
        End Get
    End Property

    Public Overrides ReadOnly Property IsLegacy As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Builds frmMain from the selected table, data source manager, this plug-in instance, template
    ''' manager and demo flag, then hands it back through the ByRef oMainForm parameter.
    ''' </summary>
    Public Overrides Sub InternalCreateMainForm(ByRef oMainForm As frmPlotAnythingBase, frmParent As Form, sSelectedTableName As String, oDataMan As XToolsDataSources.DataSourceManager, oTemplateMan As TemplateManagerBase, bDemoMode As Boolean)
        oMainForm = New frmMain(sSelectedTableName, oDataMan, Me, oTemplateMan, bDemoMode)
        ' Makes the chart window an MDI child of frmParent; Windows Forms throws if frmParent is
        ' not an MDI container. The form is not shown here.
        oMainForm.MdiParent = frmParent
    End Sub

End Class
