Imports DevExpress.XtraCharts

''' <summary>
''' Runs an action on chart series chosen by name prefix, passing each one with the chart's single
''' diagram. The ForEachSeries wrappers batch the work between BeginInit and EndInit.
''' </summary>
Module Extensions

    Public Sub ForEachMatchingSeries(chrt As ChartControl, sInternalName As String, sIgnoredPrefix As String, fMethod As Action(Of Diagram, Series))
        ' Matches are collected first, so the action never runs while chrt.Series is being
        ' enumerated.
        Dim oDsm As New Dictionary(Of Series, Diagram)

        'gather up the matching series (they may be in different diagrams)
        For Each s As Series In chrt.Series
            ' A series is kept when its name lacks the ignored prefix and starts with the internal
            ' name; an empty or Nothing filter matches every name.
            If String.IsNullOrEmpty(sIgnoredPrefix) OrElse Not (s.Name.StartsWith(sIgnoredPrefix)) Then
                If String.IsNullOrEmpty(sInternalName) OrElse s.Name.StartsWith(sInternalName) Then
                    oDsm.Add(s, chrt.Diagram)
                End If
            End If
        Next

        'apply the method to the matching series
        For Each kvp As KeyValuePair(Of Series, Diagram) In oDsm
            fMethod.Invoke(kvp.Value, kvp.Key)
        Next
    End Sub

    Private Sub ForEachSeries(chrt As ChartControl, fMethod As Action(Of Diagram, Series))
        chrt.BeginInit()
        ForEachMatchingSeries(chrt, Nothing, Nothing, fMethod)
        chrt.EndInit()
    End Sub

    Public Sub ForEachSeries(chrt As ChartControl, sIgnoredPrefix As String, fMethod As Action(Of Diagram, Series))
        chrt.BeginInit()
        ForEachMatchingSeries(chrt, Nothing, sIgnoredPrefix, fMethod)
        chrt.EndInit()
    End Sub

End Module
