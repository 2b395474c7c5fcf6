Imports SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
Imports System.Drawing
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates


''' <summary>
''' Gives the host fixed identity and display values through overridden read-only properties,
''' and builds the plot form when the host asks for it.
''' </summary>
Public Class cGenXplotIV
    Inherits cPluginBase


    ''' <summary>
    ''' PluginId returns this constant, so every instance reports the same identifier.
    ''' </summary>
    Public Const GENXPLOTIV_PLUGINID As String = "d213616b-37d5-4778-b84a-2ccf1e67271f"
    Public Overrides ReadOnly Property PluginId As String
        Get
            Return GENXPLOTIV_PLUGINID
        End Get
    End Property

    Public Overrides ReadOnly Property PluginType As ePluginType
        Get
            Return ePluginType.AnalysisTool
        End Get
    End Property


    Public Overrides ReadOnly Property Description As String
        Get
            Return "Generic Plotting supporting Multiple Y Axes, Colors, Shapes and Trends."
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayName As String
        Get
            Return "Multi-axis Plotting"
        End Get
    End Property

    Public Overrides ReadOnly Property ToolboxIcon As Image
        Get
            ' The icon comes from the project's embedded resources rather than from a file on
            ' disk.
            Return My.Resources.chart
        End Get
    End Property

    Public Overrides ReadOnly Property IsLegacy As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Hands the new form back through the ByRef parameter rather than as a return value;
    ''' frmParent is not used here.
    ''' </summary>
    Public Overrides Sub InternalCreateMainForm(ByRef oMainForm As frmPlotAnythingBase,
         frmParent As System.Windows.Forms.Form, sSelectedTableName As String,
         oDataMan As DataSourceManager,
         oTemplateMan As TemplateManagerBase, bDemoMode As Boolean)

        ' Passes this plug-in instance to the form along with the table name, both managers
        ' and the demo flag.
        oMainForm = New frmPlot(sSelectedTableName, oDataMan, Me, oTemplateMan, bDemoMode)

    End Sub
End Class
