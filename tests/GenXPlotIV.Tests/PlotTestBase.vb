Imports System.IO
Imports System.Reflection
Imports DevExpress.XtraCharts
Imports Melvevan.Libraries.VelviTia.ApplicationFeedback
Imports SOLVEREX.Libraries.GenXConnectors
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
Imports SOLVEREX.Libraries.PlotAnythingCommon.PluginBase

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A data set in a temporary folder with one source, "Wells", and the plot window opened on it the
''' way the main window's New menu opens a plug-in. Errors the code reports fail the test.
''' </summary>
Public MustInherit Class PlotTestBase
    Implements IDisposable

    Protected Const Rows As String =
        "Depth" & vbTab & "Rate" & vbTab & "Pressure" & vbTab & "Site" & vbTab & "Day" & vbLf &
        "100" & vbTab & "5" & vbTab & "20" & vbTab & "North" & vbTab & "2024-03-01" & vbLf &
        "110" & vbTab & "7" & vbTab & "22" & vbTab & "South" & vbTab & "2024-03-01" & vbLf &
        "120" & vbTab & "6" & vbTab & "25" & vbTab & "North" & vbTab & "2024-03-02" & vbLf &
        "130" & vbTab & "9" & vbTab & "24" & vbTab & "South" & vbTab & "2024-03-02" & vbLf &
        "140" & vbTab & "8" & vbTab & "30" & vbTab & "North" & vbTab & "2024-03-03" & vbLf &
        "150" & vbTab & "12" & vbTab & "28" & vbTab & "South" & vbTab & "2024-03-03" & vbLf

    Protected ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "gxp" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly DataMan As New DataSourceManager()
    Protected ReadOnly Errors As New List(Of Exception)
    Private ReadOnly _forms As New List(Of Form)

    Protected Sub New()
        Directory.CreateDirectory(Dir)
        ExceptionHelper.Silent = True
        AddHandler ExceptionHelper.CustomErrorHandler, AddressOf OnError
        DataMan.CreateNewDataSet(Path.Combine(Dir, "set.xdb"))
        Dim errs As String = ""
        If Not DataMan.CreateDataTable("Wells", errs) Then Throw New InvalidOperationException(errs)
        DataMan.ConnectDataSource("Wells", New cTextClipBoardConnector With {.OriginalData = Rows})
        DataMan.RefreshDataSourceAsync("Wells").Wait()
    End Sub

    Private Sub OnError(sender As Object, e As ErrorHandlerEventArgs)
        Errors.Add(e.E)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler ExceptionHelper.CustomErrorHandler, AddressOf OnError
        For Each f In _forms
            f.DoNotAskToSaveTemplate()
            f.Close()
            f.Dispose()
        Next
        Try
            Directory.Delete(Dir, True)
        Catch ex As IOException
        End Try
        If Errors.Count > 0 Then Throw New Xunit.Sdk.XunitException(String.Join(vbLf, Errors.Select(Function(x) x.ToString())))
    End Sub

    Protected Function Attr(column As String) As cDisplayAttribute
        Return DataMan.AttributeFromColumn("Wells", column)
    End Function

    ''' <summary>
    ''' Opens the plug-in's window as SetupNewPlot does: created by the plug-in, refresh requests
    ''' answered with a rebuild, the template (or none) restored, then shown.
    ''' </summary>
    Protected Function OpenPlot(Optional template As SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates.cTemplate = Nothing, Optional demo As Boolean = False) As frmPlot
        Dim plugin As New cGenXplotIV()
        Dim f = DirectCast(plugin.CreateMainForm(Nothing, "Wells", DataMan, DataMan.TemplateManager, demo), frmPlot)
        AddHandler f.RequestRefresh, Sub(p) p.ExternalRebuild()
        f.RestoreTemplate(template)
        f.Show()
        Application.DoEvents()
        _forms.Add(f)
        Return f
    End Function

    Protected Shared Function Field(Of T)(o As Object, name As String) As T
        Dim ty = o.GetType()
        Do
            Dim fi = ty.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            If fi IsNot Nothing Then Return CType(fi.GetValue(o), T)
            ty = ty.BaseType
        Loop
    End Function

    Protected Shared Function Invoke(o As Object, name As String, ParamArray args As Object()) As Object
        Return o.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(o, args)
    End Function

    Protected Shared Function Settings(f As frmPlot) As PlotSettings
        Return Field(Of PlotSettings)(f, "_plotSettings")
    End Function

    ''' <summary>
    ''' Depth on the argument axis and one axis with a curve of Y, as the drops on the argument axis
    ''' panel and on the empty tree do.
    ''' </summary>
    Protected Function OpenCrossPlot(y As String, Optional demo As Boolean = False) As frmPlot
        Dim f = OpenPlot(demo:=demo)
        Settings(f).XAxis.Main.Attribute = Attr("Depth")
        DropOnTree(f, y)
        Return f
    End Function

    ''' <summary>
    ''' Drops an attribute on the axes tree away from any node (as a Ctrl-drop does): a new axis.
    ''' </summary>
    Protected Sub DropOnTree(f As frmPlot, column As String)
        Dim a = Attr(column)
        Dim data As New DataObject(a.GetType().FullName, a)
        Invoke(f, "tlAxisStructure_DragDrop", f.tlAxisStructure, New DragEventArgs(data, 0, -5000, -5000, DragDropEffects.All, DragDropEffects.Copy))
    End Sub

    Protected Shared Function Diagram(f As frmPlot) As XYDiagram
        Return DirectCast(f.chrt.Diagram, XYDiagram)
    End Function

    ''' <summary>
    ''' The chart's data series, without the trend series.
    ''' </summary>
    Protected Shared Function DataSeries(f As frmPlot) As List(Of Series)
        Return f.chrt.Series.Cast(Of Series).Where(Function(s) Not s.Name.StartsWith("_t_")).ToList()
    End Function

    Protected Shared Function Curve(f As frmPlot, Optional axis As Integer = 0, Optional index As Integer = 0) As CurveProperties
        Return Settings(f).YAxes(axis).Curves(index)
    End Function

    ''' <summary>
    ''' Runs act on the first visible form that isIt picks, from a timer on the modal loop of the
    ''' dialog that the next call opens.
    ''' </summary>
    Protected Shared Sub WhenShown(isIt As Func(Of Form, Boolean), act As Action(Of Form))
        Dim timer As New Timer With {.Interval = 50}
        Dim ticks As Integer = 0
        AddHandler timer.Tick, Sub()
                                   ticks += 1
                                   Dim frm = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso isIt(x))
                                   If frm IsNot Nothing OrElse ticks > 200 Then
                                       timer.Stop()
                                       If frm IsNot Nothing Then act(frm) Else Application.OpenForms.Cast(Of Form).Last(Function(x) x.Visible).Close()
                                   End If
                               End Sub
        timer.Start()
    End Sub

    Protected Shared Function Find(Of T As Control)(root As Control, Optional match As Func(Of T, Boolean) = Nothing) As T
        Dim hit = TryCast(root, T)
        If hit IsNot Nothing AndAlso (match Is Nothing OrElse match(hit)) Then Return hit
        For Each c As Control In root.Controls
            Dim found = Find(Of T)(c, match)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Protected Shared Function Click(frm As Control, text As String) As Boolean
        Dim b = Find(Of Button)(frm, Function(x) x.Text.Replace("&", "") = text AndAlso x.Enabled)
        If b IsNot Nothing Then b.PerformClick()
        Return b IsNot Nothing
    End Function

    ''' <summary>
    ''' Answers the next file dialog (Mono's own) with path.
    ''' </summary>
    Protected Shared Sub AnswerFileDialog(path As String, accept As String)
        WhenShown(Function(x) x.GetType().FullName.Contains("CommonDialog"),
                  Sub(frm)
                      Find(Of ComboBox)(frm, Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                      Click(frm, accept)
                  End Sub)
    End Sub

    ''' <summary>
    ''' Focuses the curve in the axes tree, which puts its editor in the properties panel.
    ''' </summary>
    Protected Shared Function FocusCurve(f As frmPlot, Optional axis As Integer = 0, Optional index As Integer = 0) As ucCurveControl
        f.tlAxisStructure.FocusedNode = f.tlAxisStructure.Nodes(axis).Nodes(index)
        Return DirectCast(f.pnlProps.Controls(0), ucCurveControl)
    End Function

End Class

Friend Module FormExtensions
    <System.Runtime.CompilerServices.Extension()>
    Friend Sub DoNotAskToSaveTemplate(f As Form)
        Dim p = TryCast(f, frmPlotAnythingBase)
        If p IsNot Nothing Then p.DoNotAskToSaveTemplate = True
    End Sub
End Module
