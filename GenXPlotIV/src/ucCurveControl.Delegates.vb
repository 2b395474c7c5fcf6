Imports DevExpress.Charts.Model
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors.ButtonsPanelControl
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraNavBar
Imports CurveDisplayAttribute = SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cDisplayAttribute
Imports System.CodeDom.Compiler

Partial Public Class ucCurveControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handlers report through the ByRef bAllowable, which the raiser reads back after the call;
    ''' when several handlers are attached, they share the same variable, so the last one to assign
    ''' it decides.
    ''' </summary>
    Public Delegate Sub CheckAttributeEventHandler(sender As Object, oYAttribute As CurveDisplayAttribute, ByRef bAllowable As Boolean)
    Public Delegate Sub ShowClassifierPropertiesEventHandler(oAttribute As CurveDisplayAttribute)
    ''' <summary>
    ''' The results arrive as a plain IEnumerable, so a handler that needs them more than once
    ''' should copy them first.
    ''' </summary>
    Public Delegate Sub ShowStatisticalAnalysisEventHandler(dataDescription As DataDescription, data As IEnumerable(Of SOLVEREX.Libraries.PlotAnythingCommon.PluginBase.IPlotDataResult))
    ''' <summary>
    ''' The event carries no arguments, so handlers must read the current trends from the control
    ''' itself.
    ''' </summary>
    Public Delegate Sub TrendsChangedEventHandler()

End Class
