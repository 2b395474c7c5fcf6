Imports DevExpress.XtraCharts

Module Extensions
    <System.Runtime.CompilerServices.Extension()> Public Sub ForEachMatchingSeries(chrt As ChartControl, sInternalName As String, sIgnoredPrefix As String, fMethod As Action(Of Diagram, Series))
        ' Matches are gathered before any action runs, so fMethod may add or remove chart
        ' series without disturbing the loop over chrt.Series; every entry carries the same
        ' chrt.Diagram.
        Dim dic As New Dictionary(Of Series, Diagram)
        For Each srs As Series In chrt.Series
            ' A Nothing prefix turns that filter off, and the exclusion is checked first, so
            ' with sInternalName "A" and sIgnoredPrefix "AB", "A1" is kept and "AB1" is
            ' skipped.
            If IsNothing(sIgnoredPrefix) OrElse Not srs.Name.StartsWith(sIgnoredPrefix) Then
                If IsNothing(sInternalName) OrElse srs.Name.StartsWith(sInternalName) Then
                    dic.Add(srs, chrt.Diagram)
                End If
            End If
        Next
        For Each kvp As KeyValuePair(Of Series, Diagram) In dic
            fMethod(kvp.Value, kvp.Key)
        Next
    End Sub
    ''' <summary>
    ''' Selects series whose Tag is this exact CurveProperties instance, compared by reference;
    ''' passing Nothing selects series with no Tag.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()> Public Sub ForEachMatchingSeries(chrt As ChartControl, sourceCurve As CurveProperties, fMethod As Action(Of Diagram, Series))
        Dim dic As New Dictionary(Of Series, Diagram)
        For Each srs As Series In chrt.Series
            If srs.Tag Is sourceCurve Then
                dic.Add(srs, chrt.Diagram)
            End If
        Next
        For Each kvp As KeyValuePair(Of Series, Diagram) In dic
            fMethod(kvp.Value, kvp.Key)
        Next
    End Sub
    Private Sub ForEachSeries(chrt As ChartControl, fMethod As Action(Of Diagram, Series))
        ' Both filters are Nothing, so every series is visited.
        ForEachMatchingSeries(chrt, Nothing, Nothing, fMethod)
    End Sub
    <System.Runtime.CompilerServices.Extension()> Public Sub ForEachSeries(chrt As ChartControl, sIgnoredPrefix As String, fMethod As Action(Of Diagram, Series))
        ForEachMatchingSeries(chrt, Nothing, sIgnoredPrefix, fMethod)
    End Sub
End Module
