Imports SOLVEREX.Libraries.PlotAnythingCommon.PluginBase
''' <summary>
''' Adds a Group value to the base result; the other five arguments pass unchanged to
''' BasePlotDataResult.
''' </summary>
Friend Class PlotDataResult
    Inherits BasePlotDataResult
    Public Property Group As Object

    Public Sub New(pk As Long, x As Object, y As Object, yCount As Long, sort As Object, groupValue As Object)
        MyBase.New(pk, x, y, yCount, sort)
        Group = groupValue
    End Sub
End Class
