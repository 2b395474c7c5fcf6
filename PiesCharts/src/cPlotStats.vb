Imports SOLVEREX.Libraries.PlotAnythingCommon.PluginBase

''' <summary>
''' Plot statistics for this plug-in, adding the group role to the base class's attribute stats.
''' </summary>
Public Class cPlotStats
    Inherits cPlotStatsBase

    Public Sub New()
        MyBase.New
    End Sub

    Protected Overrides Sub BuildRequiredAttributes()
        AddAttributeStat(Constants.DATA_GROUP)
    End Sub
End Class
