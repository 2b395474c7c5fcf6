Imports SOLVEREX.Libraries.GenXPlotCommon

''' <summary>
''' Extends the shared plot enums with ChartOptions, bit flags combinable with Or.
''' </summary>
Public Class Enums
    Inherits XPlotEnumsCommon


    <Flags>
    Public Enum ChartOptions
        None = 0
        Use3D = 2
        ShowMainTitle = 4
        ShowLegend = 8
    End Enum

End Class
