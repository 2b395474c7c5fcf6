Imports System.IO
Imports Melvevan.Libraries.VelviTia.ApplicationFeedback
Imports SOLVEREX.Libraries.GenXConnectors
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources
Imports SOLVEREX.Libraries.GenXToolsCommon.XToolsTemplates
Imports SOLVEREX.Libraries.PlotAnythingCommon
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A data set with one source (sales per region and year) and the pie plug-in opened on it as the main window does.</summary>
Public MustInherit Class PieTestBase
    Implements IDisposable

    Protected Const SalesData As String = "Region" & vbTab & "Sales" & vbTab & "Year" & vbLf &
        "North" & vbTab & "10" & vbTab & "2023" & vbLf & "North" & vbTab & "5" & vbTab & "2024" & vbLf &
        "South" & vbTab & "20" & vbTab & "2023" & vbLf & "South" & vbTab & "7" & vbTab & "2024" & vbLf &
        "East" & vbTab & "3" & vbTab & "2023" & vbLf & "West" & vbTab & "" & vbTab & "2024" & vbLf

    Protected ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "pies" & Guid.NewGuid().ToString("N"))
    Protected Shared LastError As String
    Protected Data As DataSourceManager
    Protected Host As Form
    Private ReadOnly m_lstPlots As New List(Of frmMain)

    Shared Sub New()
        ExceptionHelper.Silent = True
        GetType(Logging).GetProperty("ProductName").SetValue(Nothing, "PiesCharts.Tests")
        AddHandler ExceptionHelper.CustomErrorHandler, Sub(s, e) LastError = e.E.ToString()
    End Sub

    Protected Sub New()
        Directory.CreateDirectory(Dir)
        LastError = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each oPlot In m_lstPlots
            oPlot.DoNotAskToSaveTemplate = True
        Next
        Host?.Dispose()
        Try
            Directory.Delete(Dir, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>Creates the data set and its source, then opens a plot (New menu, or a template).</summary>
    Protected Async Function OpenPlot(Optional bDemoMode As Boolean = False) As Task(Of frmMain)
        Data = New DataSourceManager()
        Data.CreateNewDataSet(Path.Combine(Dir, "set.xdb"))
        Dim sErrors As String = ""
        If Not Data.CreateDataTable("Sales", sErrors) Then Throw New InvalidOperationException(sErrors)
        Data.ConnectDataSource("Sales", New cTextClipBoardConnector With {.OriginalData = SalesData})
        Await Data.RefreshDataSourceAsync("Sales")
        Return Open(Nothing, bDemoMode)
    End Function

    Protected Function Open(oTemplate As cTemplate, Optional bDemoMode As Boolean = False) As frmMain
        ' The main window comes after the data set: with a form on this thread, awaits resume on a message loop that no test runs.
        If Host Is Nothing Then
            Host = New Form With {.IsMdiContainer = True, .Size = New Size(1000, 700)}
            Host.Show()
        End If
        Dim oPlot = CType(New cGenXplotPies().CreateMainForm(Host, "Sales", Data, Data.TemplateManager, bDemoMode), frmMain)
        AddHandler oPlot.RequestRefresh, Sub(f) f.ExternalRebuild()
        oPlot.RestoreTemplate(oTemplate)
        oPlot.Show()
        m_lstPlots.Add(oPlot)
        Return oPlot
    End Function

    Protected Function Attr(sColumn As String) As cDisplayAttribute
        Return Data.AttributeFromColumn("Sales", sColumn)
    End Function

    ''' <summary>Drops an attribute on a panel as the drag and drop does.</summary>
    Protected Shared Sub Drop(oPanel As PlotAttributeControlPanel, oAttr As cDisplayAttribute)
        oAttr.BeginUpdate()
        oPanel.InitializeButton(oAttr, Nothing, False)
        oAttr.EndUpdate(False)
    End Sub

    ''' <summary>Region slices with summed Sales.</summary>
    Protected Async Function OpenRegionSales(Optional bDemoMode As Boolean = False) As Task(Of frmMain)
        Dim oPlot = Await OpenPlot(bDemoMode)
        Drop(oPlot.ucControlPanel.pacSliceAttr, Attr("Region"))
        Drop(oPlot.ucControlPanel.pacValues, Attr("Sales"))
        Return oPlot
    End Function

    Protected Shared Function Slices(oPlot As frmMain, Optional iSeries As Integer = 0) As String()
        Return oPlot.chrt.Series(iSeries).Points.Select(Function(p) String.Format("{0}={1}", p.Argument, p.Values(0))).ToArray()
    End Function

    ''' <summary>Acts on the last shown form of type T that fits, once a modal loop shows it; after 10 s it closes such forms.</summary>
    Protected Shared Sub WhenShown(Of T As Form)(fAct As Action(Of T), Optional fFits As Func(Of T, Boolean) = Nothing)
        Dim oTimer As New Timer With {.Interval = 50}
        Dim iTicks As Integer = 0
        AddHandler oTimer.Tick, Sub()
                                    Dim lstForms = Application.OpenForms.OfType(Of T)().Where(Function(f) fFits Is Nothing OrElse fFits(f)).ToList()
                                    iTicks += 1
                                    If Not lstForms.Any(Function(f) f.Visible) AndAlso iTicks < 200 Then Exit Sub
                                    oTimer.Stop()
                                    If iTicks < 200 Then fAct(lstForms.Last(Function(f) f.Visible)) Else lstForms.ForEach(Sub(f) f.Close())
                                End Sub
        oTimer.Start()
    End Sub

    ''' <summary>Types a path into Mono's file dialog and accepts it.</summary>
    Protected Shared Sub WhenFileDialog(sPath As String, sAccept As String)
        WhenShown(Of Form)(Sub(f)
                               AllControls(f).OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = sPath
                               AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = sAccept).PerformClick()
                           End Sub, Function(f) f.GetType().FullName.Contains("CommonDialog"))
    End Sub

    Protected Shared Function AllControls(oRoot As Control) As IEnumerable(Of Control)
        Return oRoot.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Protected Shared Function Find(Of T As Control)(oRoot As Control, sName As String) As T
        Return CType(oRoot.Controls.Find(sName, True).First(), T)
    End Function

    ''' <summary>Lets the message loop run until the condition holds (at most 5 s).</summary>
    Protected Shared Function Pump(fDone As Func(Of Boolean)) As Boolean
        Dim dtEnd = DateTime.Now.AddSeconds(5)
        While Not fDone() AndAlso DateTime.Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return fDone()
    End Function
End Class
