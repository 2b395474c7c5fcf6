Imports SOLVEREX.Libraries.GenXPlotCommon

''' <summary>
''' Plot constants for the plug-in, adding the group data-role key.
''' </summary>
Public Class Constants
    Inherits XPlotConstantsCommon

    Public Const DATA_GROUP As String = "Group"
End Class
